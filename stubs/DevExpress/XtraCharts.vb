' Stand-in for the DevExpress WinForms suite (charts), written from the library's callers: only the types and members they use.
Imports System.ComponentModel

Namespace DevExpress.XtraCharts

    Public Enum ViewType
        Bar
        Line
        StackedLine
        StackedBar
        Point
        Area
        StackedArea
        Pie
        Doughnut
    End Enum

    ''' <summary>Values is the default; the callers only set ArgumentAndValues.</summary>
    Public Enum PointView
        Values
        ArgumentAndValues
    End Enum

    ''' <summary>General is the default; the callers only set Percent.</summary>
    Public Enum NumericFormat
        General
        Percent
    End Enum

    ''' <summary>
    ''' A plain chart: keeps its series, data source and options, and draws each visible series
    ''' as bars (lines for Line and StackedLine) from the rows of DataSource.
    ''' </summary>
    Public Class ChartControl
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly _series As SeriesCollection
        ''' <summary>
        ''' This template is kept but never drawn. In the library it is the pattern for series that
        ''' the chart creates on its own from a series data member, which this stub does not have.
        ''' </summary>
        Private ReadOnly _seriesTemplate As New Series()
        Private _diagram As Diagram
        Private _dataSource As Object
        Private _initializing As Boolean

        Public Sub New()
            _series = New SeriesCollection(Me)
            BackColor = Color.White
            DoubleBuffered = True
            ResizeRedraw = True
        End Sub

        Public ReadOnly Property Series As SeriesCollection
            Get
                Return _series
            End Get
        End Property

        ''' <summary>What the designer assigns: replaces the series with the given ones.</summary>
        Public Property SeriesSerializable As Series()
            Get
                Return _series.ToArray()
            End Get
            Set(ByVal value As Series())
                _series.Clear()
                If value IsNot Nothing Then
                    For Each s As Series In value
                        _series.Add(s)
                    Next
                End If
            End Set
        End Property

        Public ReadOnly Property SeriesTemplate As Series
            Get
                Return _seriesTemplate
            End Get
        End Property

        Public Property Diagram As Diagram
            Get
                Return _diagram
            End Get
            Set(ByVal value As Diagram)
                _diagram = value
                Changed()
            End Set
        End Property

        ''' <summary>A DataView or a DataTable; anything else draws nothing.</summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(ByVal value As Object)
                _dataSource = value
                Changed()
            End Set
        End Property

        ''' <summary>Kept only; the drawing uses one plain palette.</summary>
        Public Property AppearanceName As String = ""

        Public Sub RefreshData()
            Changed()
        End Sub

        ''' <summary>Saves what the control shows, at the control's size, in the given format.</summary>
        Public Sub ExportToImage(ByVal fileName As String, ByVal format As System.Drawing.Imaging.ImageFormat)
            Using bmp As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
                DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
                bmp.Save(fileName, format)
            End Using
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            Changed()
        End Sub

        Friend Sub Changed()
            If Not _initializing Then Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            Dim shown As New List(Of Series)
            Dim pointsOf As New List(Of List(Of KeyValuePair(Of String, Decimal)))
            For Each s As Series In _series
                If s.Visible Then
                    shown.Add(s)
                    pointsOf.Add(s.GetPoints(_dataSource))
                End If
            Next
            Dim count As Integer = 0
            Dim top As Decimal = 0
            Dim bottom As Decimal = 0
            For Each pts As List(Of KeyValuePair(Of String, Decimal)) In pointsOf
                If pts.Count > count Then count = pts.Count
                For Each p As KeyValuePair(Of String, Decimal) In pts
                    top = Math.Max(top, p.Value)
                    bottom = Math.Min(bottom, p.Value)
                Next
            Next
            Dim area As New Rectangle(50, 20, Width - 60, Height - 45)
            If count = 0 OrElse area.Width <= 0 OrElse area.Height <= 0 Then Return
            If top = bottom Then top = bottom + 1
            Dim yOf As Func(Of Decimal, Single) = Function(v As Decimal) CSng(area.Bottom - (v - bottom) / (top - bottom) * area.Height)
            Dim slot As Single = CSng(area.Width / count)
            Dim palette() As Color = {Color.SteelBlue, Color.DarkOrange, Color.SeaGreen, Color.Firebrick, Color.MediumPurple, Color.Goldenrod}

            g.DrawLine(Pens.Gray, area.Left, area.Top, area.Left, area.Bottom)
            g.DrawLine(Pens.Gray, area.Left, yOf(0), area.Right, yOf(0))
            g.DrawString(top.ToString("0.##"), Font, Brushes.Black, 2, area.Top)
            g.DrawString(bottom.ToString("0.##"), Font, Brushes.Black, 2, area.Bottom - Font.Height)

            For si As Integer = 0 To shown.Count - 1
                Dim pts As List(Of KeyValuePair(Of String, Decimal)) = pointsOf(si)
                Dim tint As Color = palette(si Mod palette.Length)
                ' Only Line and StackedLine get lines. Every other kind, including Pie, Doughnut,
                ' Area and Point, is drawn as side-by-side bars. Stacked kinds are not added up
                ' either: each series is drawn from zero. The library draws each view type in its
                ' own form.
                If shown(si).Kind = ViewType.Line OrElse shown(si).Kind = ViewType.StackedLine Then
                    Dim line As New List(Of PointF)
                    For i As Integer = 0 To pts.Count - 1
                        line.Add(New PointF(area.Left + (i + 0.5F) * slot, yOf(pts(i).Value)))
                    Next
                    Using pen As New Pen(tint, 2)
                        If line.Count > 1 Then g.DrawLines(pen, line.ToArray())
                    End Using
                    Using brush As New SolidBrush(tint)
                        For Each p As PointF In line
                            g.FillEllipse(brush, p.X - 3, p.Y - 3, 6, 6)
                        Next
                    End Using
                Else
                    Dim barWidth As Single = slot * 0.8F / shown.Count
                    Using brush As New SolidBrush(tint)
                        For i As Integer = 0 To pts.Count - 1
                            Dim y As Single = yOf(pts(i).Value)
                            Dim y0 As Single = yOf(0)
                            g.FillRectangle(brush, area.Left + i * slot + slot * 0.1F + si * barWidth, Math.Min(y, y0), Math.Max(1, barWidth), Math.Max(1, Math.Abs(y0 - y)))
                        Next
                    End Using
                End If
                Using brush As New SolidBrush(tint)
                    g.DrawString(shown(si).Name, Font, brush, area.Left + 4 + si * 100, 2)
                End Using
            Next

            ' Arguments under the plot, taken from the series with the most points.
            Dim longest As List(Of KeyValuePair(Of String, Decimal)) = pointsOf(0)
            For Each pts As List(Of KeyValuePair(Of String, Decimal)) In pointsOf
                If pts.Count > longest.Count Then longest = pts
            Next
            Using sf As New StringFormat With {.Alignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
                For i As Integer = 0 To longest.Count - 1
                    g.DrawString(longest(i).Key, Font, Brushes.Black, New RectangleF(area.Left + i * slot, area.Bottom + 3, slot, Font.Height + 2), sf)
                Next
            End Using
        End Sub
    End Class

    Public Class SeriesCollection
        Implements IEnumerable

        Private ReadOnly _owner As ChartControl
        Private ReadOnly _items As New List(Of Series)

        Friend Sub New(ByVal owner As ChartControl)
            _owner = owner
        End Sub

        Public Sub Add(ByVal series As Series)
            series.Chart = _owner
            _items.Add(series)
            _owner.Changed()
        End Sub

        Public Sub Clear()
            For Each s As Series In _items
                s.Chart = Nothing
            Next
            _items.Clear()
            _owner.Changed()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function

        Friend Function ToArray() As Series()
            Return _items.ToArray()
        End Function
    End Class

    Public Class Series
        Implements ISupportInitialize

        Private _visible As Boolean = True
        Private ReadOnly _valueDataMembers() As String = {""}
        Private ReadOnly _pointOptions As New PointOptions()
        Private ReadOnly _topNOptions As TopNOptions
        Friend ReadOnly Kind As ViewType
        Friend Chart As ChartControl

        Public Sub New()
            Me.New("", ViewType.Bar)
        End Sub

        Public Sub New(ByVal name As String, ByVal viewType As ViewType)
            Me.Name = name
            Kind = viewType
            _topNOptions = New TopNOptions(Me)
        End Sub

        Public Property Name As String
        Public Property Label As SeriesLabelBase
        ''' <summary>
        ''' View and Label are only kept. The drawing reads Kind, which is fixed when the series is
        ''' constructed, so assigning a view such as SideBySideStackedBarSeriesView changes nothing
        ''' here. In the library the view decides how the series is drawn, and the label type
        ''' decides what is shown at each point.
        ''' </summary>
        Public Property View As SeriesViewBase
        Public Property ArgumentDataMember As String = ""

        ''' <summary>Only index 0 is read: the column holding the point values.</summary>
        Public ReadOnly Property ValueDataMembers As String()
            Get
                Return _valueDataMembers
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                Changed()
            End Set
        End Property

        ''' <summary>
        ''' No point labels are drawn here, so PointView and ValueNumericOptions.Format have no
        ''' effect. The library uses them to build each point's label text, for example showing
        ''' values as percentages.
        ''' </summary>
        Public ReadOnly Property PointOptions As PointOptions
            Get
                Return _pointOptions
            End Get
        End Property

        Public ReadOnly Property TopNOptions As TopNOptions
            Get
                Return _topNOptions
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Friend Sub Changed()
            If Chart IsNot Nothing Then Chart.Changed()
        End Sub

        ''' <summary>(argument, value) per row of a DataView or DataTable, cut by TopNOptions.</summary>
        Friend Function GetPoints(ByVal source As Object) As List(Of KeyValuePair(Of String, Decimal))
            Dim points As New List(Of KeyValuePair(Of String, Decimal))
            If TypeOf source Is DataTable Then source = CType(source, DataTable).DefaultView
            Dim view As DataView = TryCast(source, DataView)
            Dim valueMember As String = _valueDataMembers(0)
            If view Is Nothing OrElse view.Table Is Nothing OrElse String.IsNullOrEmpty(valueMember) OrElse Not view.Table.Columns.Contains(valueMember) Then Return points
            Dim hasArgument As Boolean = Not String.IsNullOrEmpty(ArgumentDataMember) AndAlso view.Table.Columns.Contains(ArgumentDataMember)
            For Each rv As DataRowView In view
                Dim argument As String = If(hasArgument, rv(ArgumentDataMember).ToString(), CStr(points.Count + 1))
                points.Add(New KeyValuePair(Of String, Decimal)(argument, ToDecimal(rv(valueMember))))
            Next
            Dim keep As Integer = Math.Max(0, _topNOptions.Count)
            If _topNOptions.Enabled AndAlso points.Count > keep Then
                points = points.OrderByDescending(Function(p) p.Value).ToList()
                Dim others As Decimal = 0
                For i As Integer = keep To points.Count - 1
                    others += points(i).Value
                Next
                points.RemoveRange(keep, points.Count - keep)
                If _topNOptions.ShowOthers Then points.Add(New KeyValuePair(Of String, Decimal)(_topNOptions.OthersArgument, others))
            End If
            Return points
        End Function

        Friend Shared Function ToDecimal(ByVal value As Object) As Decimal
            If value Is Nothing OrElse IsDBNull(value) Then Return 0
            Try
                Return Convert.ToDecimal(value)
            Catch ex As Exception
                Return CDec(Val(value.ToString()))
            End Try
        End Function
    End Class

    Public Class PointOptions
        Private ReadOnly _valueNumericOptions As New NumericOptions()

        Public Property PointView As PointView

        Public ReadOnly Property ValueNumericOptions As NumericOptions
            Get
                Return _valueNumericOptions
            End Get
        End Property
    End Class

    Public Class NumericOptions
        Public Property Format As NumericFormat
    End Class

    ''' <summary>When Enabled, only the Count largest points are drawn, largest first, plus OthersArgument holding the rest when ShowOthers.</summary>
    Public Class TopNOptions
        Private ReadOnly _series As Series
        Private _enabled As Boolean
        Private _count As Integer = 5
        Private _showOthers As Boolean
        Private _othersArgument As String = "Others"

        Friend Sub New(ByVal series As Series)
            _series = series
        End Sub

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As Boolean)
                _enabled = value
                _series.Changed()
            End Set
        End Property

        Public Property Count As Integer
            Get
                Return _count
            End Get
            Set(ByVal value As Integer)
                _count = value
                _series.Changed()
            End Set
        End Property

        Public Property ShowOthers As Boolean
            Get
                Return _showOthers
            End Get
            Set(ByVal value As Boolean)
                _showOthers = value
                _series.Changed()
            End Set
        End Property

        Public Property OthersArgument As String
            Get
                Return _othersArgument
            End Get
            Set(ByVal value As String)
                _othersArgument = value
                _series.Changed()
            End Set
        End Property
    End Class

    Public MustInherit Class Diagram
    End Class

    ''' <summary>Keeps its axis and scrolling/zooming options; the plain drawing does not use them.</summary>
    Public Class XYDiagram
        Inherits Diagram
        Implements ISupportInitialize

        Private ReadOnly _axisX As New Axis()
        Private ReadOnly _axisY As New Axis()

        Public ReadOnly Property AxisX As Axis
            Get
                Return _axisX
            End Get
        End Property

        Public ReadOnly Property AxisY As Axis
            Get
                Return _axisY
            End Get
        End Property

        Public Property EnableAxisXScrolling As Boolean
        Public Property EnableAxisXZooming As Boolean

        ''' <summary>The plain chart keeps no screen layout, so there is no point to give: returns Nothing.</summary>
        Public Function DiagramToPoint(ByVal argument As String, ByVal value As Double) As Object
            Return Nothing
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class Axis
        Private ReadOnly _range As New AxisRange()

        Public ReadOnly Property Range As AxisRange
            Get
                Return _range
            End Get
        End Property

        Public Property VisibleInPanesSerializable As String = ""
    End Class

    Public Class AxisRange
        Private ReadOnly _scrollingRange As New ScrollingRange()

        Public Property SideMarginsEnabled As Boolean

        Public ReadOnly Property ScrollingRange As ScrollingRange
            Get
                Return _scrollingRange
            End Get
        End Property
    End Class

    Public Class ScrollingRange
        Public Property SideMarginsEnabled As Boolean
    End Class

    ''' <summary>A part the designer initializes; it keeps nothing to draw.</summary>
    Public MustInherit Class ChartElement
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public MustInherit Class SeriesLabelBase
        Inherits ChartElement
    End Class

    Public Class SideBySideBarSeriesLabel
        Inherits SeriesLabelBase

        Public Property LineVisible As Boolean
    End Class

    Public Class StackedBarSeriesLabel
        Inherits SeriesLabelBase
    End Class

    Public MustInherit Class SeriesViewBase
        Inherits ChartElement
    End Class

    Public Class SideBySideStackedBarSeriesView
        Inherits SeriesViewBase

        Public Property StackedGroupSerializable As String = ""
    End Class

End Namespace
