' Stand-in for the DevExpress WinForms suite, written from the library's callers: appearances,
' formats, the wait dialog, skins and look-and-feel (kept, not rebuilt), and the data controller flag.
Imports System.ComponentModel

Namespace DevExpress.Utils

    Public Enum HorzAlignment
        [Default]
        Near
        Center
        Far
    End Enum

    Public Enum FormatType
        None
        DateTime
    End Enum

    Public Enum DefaultBoolean
        [True]
        [Default]
    End Enum

    Public Class FormatInfo
        Public Property FormatString As String = ""
        Public Property FormatType As FormatType = FormatType.None
    End Class

    Public Class AppearanceOptions
        Public Property UseBackColor As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseBorderColor As Boolean
        Public Property UseFont As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    Public Class TextOptions
        Public Property HAlignment As HorzAlignment = HorzAlignment.Default
    End Class

    ''' <summary>
    ''' Colours and font of a part; Changed tells the owner to show them.
    ''' </summary>
    Public Class AppearanceObject
        Private _backColor As Color = Color.Empty
        Private _foreColor As Color = Color.Empty
        Private _borderColor As Color = Color.Empty
        Private _font As Font
        Public Event Changed As EventHandler
        Public ReadOnly Property Options As New AppearanceOptions
        Public ReadOnly Property TextOptions As New TextOptions

        ''' <summary>
        ''' Setting a colour or the font here only stores it and raises Changed, and the Options
        ''' flags stay as they are. The library turns on the matching Use flag when the value is
        ''' set.
        ''' </summary>
        Public Property BackColor As Color
            Get
                Return _backColor
            End Get
            Set(value As Color)
                _backColor = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property ForeColor As Color
            Get
                Return _foreColor
            End Get
            Set(value As Color)
                _foreColor = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property BorderColor As Color
            Get
                Return _borderColor
            End Get
            Set(value As Color)
                _borderColor = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
        ''' <summary>
        ''' The font set, else the default control font.
        ''' </summary>
        Public Property Font As Font
            Get
                Return If(_font, Control.DefaultFont)
            End Get
            Set(value As Font)
                _font = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
        Public ReadOnly Property FontSet As Boolean
            Get
                Return _font IsNot Nothing
            End Get
        End Property
        Public Function Clone() As AppearanceObject
            Dim a As New AppearanceObject
            a._backColor = _backColor
            a._foreColor = _foreColor
            a._borderColor = _borderColor
            a._font = _font
            a.TextOptions.HAlignment = TextOptions.HAlignment
            Return a
        End Function
    End Class

    ''' <summary>
    ''' A small window telling the user to wait. It is shown only on a thread that runs a message
    ''' loop, so a background thread may create it safely.
    ''' </summary>
    Public Class WaitDialogForm
        Inherits Form
        Private lbl As New Label
        Public Sub New(ByVal caption As String, ByVal title As String)
            Text = title
            FormBorderStyle = FormBorderStyle.FixedToolWindow
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(260, 60)
            lbl.Dock = DockStyle.Fill
            lbl.TextAlign = ContentAlignment.MiddleCenter
            Controls.Add(lbl)
            Me.Caption = caption
            If Application.MessageLoop Then
                Show()
                Refresh()
            End If
        End Sub
        Public Property Caption As String
            Get
                Return lbl.Text
            End Get
            Set(value As String)
                lbl.Text = value
                If Visible Then lbl.Refresh()
            End Set
        End Property
    End Class

End Namespace

Namespace DevExpress.Data

    Public Enum SummaryItemType
        Sum
        Min
        Max
        Count
        Average
        Custom
        None
    End Enum

    Public Class CurrencyDataController
        ''' <summary>
        ''' This flag is only stored, since nothing in this stub checks threads. In the library it
        ''' turns off detection of data changes made from other threads.
        ''' </summary>
        Public Shared Property DisableThreadingProblemsDetection As Boolean
    End Class

End Namespace

Namespace DevExpress.LookAndFeel

    Public Class UserLookAndFeel
        Public Property UseDefaultLookAndFeel As Boolean = True
        Public Property SkinName As String = ""
    End Class

    Public Class DefaultLookAndFeel
        Inherits Component
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
        Public Sub New(ByVal container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
    End Class

End Namespace

Namespace DevExpress.Skins
    Public Class SkinManager
        ''' <summary>
        ''' This is empty here. The library turns on skinning of form borders and title bars.
        ''' </summary>
        Public Shared Sub EnableFormSkins()
        End Sub
    End Class
End Namespace

Namespace DevExpress.UserSkins
    ''' <summary>
    ''' Register is empty in both classes here. In the library each one registers its assembly's
    ''' skins so that their names can be used.
    ''' </summary>
    Public Class OfficeSkins
        Public Shared Sub Register()
        End Sub
    End Class
    Public Class BonusSkins
        Public Shared Sub Register()
        End Sub
    End Class
End Namespace
