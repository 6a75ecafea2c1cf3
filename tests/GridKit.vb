Imports System.Reflection
Imports DevExpress.XtraGrid.Views.Grid
Imports TMS.GUI.Control
Imports TMS.Model

''' <summary>
''' What a user does on a shown grid: focus, select and edit cells, press keys, click the menu,
''' answer message boxes; and what they see in a cell.
''' </summary>
Friend Module GridKit

    Private ReadOnly Timers As New List(Of Timer)

    Public Function View(ByVal grid As CGridControl) As GridView
        Return DirectCast(grid.MainView, GridView)
    End Function

    Public Function Dgv(ByVal grid As CGridControl) As DataGridView
        Return DirectCast(grid.Controls(0), DataGridView)
    End Function

    Public Function Row(ByVal grid As CGridControl, ByVal h As Integer) As DataRow
        Return View(grid).GetDataRow(h)
    End Function

    ''' <summary>The DataGridView column that shows the field.</summary>
    Public Function DgvCol(ByVal grid As CGridControl, ByVal field As String) As DataGridViewColumn
        Dim gc As Object = View(grid).Columns(field)
        Return Dgv(grid).Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.Tag Is gc)
    End Function

    ''' <summary>The shown column headers, left to right.</summary>
    Public Function Headers(ByVal grid As CGridControl) As String()
        Return Dgv(grid).Columns.Cast(Of DataGridViewColumn)().OrderBy(Function(c) c.DisplayIndex).Select(Function(c) c.HeaderText).ToArray()
    End Function

    ''' <summary>Focuses the cell, coming from another row as a user moving there does.</summary>
    Public Sub FocusCell(ByVal grid As CGridControl, ByVal h As Integer, ByVal field As String)
        Dim gv As GridView = View(grid)
        gv.FocusedRowHandle = If(h = 0, 1, 0)
        gv.FocusedColumn = gv.Columns(field)
        gv.FocusedRowHandle = h
    End Sub

    ''' <summary>Selects only the given cells: pairs of row handle and field.</summary>
    Public Sub SelectCells(ByVal grid As CGridControl, ByVal ParamArray cells() As Object)
        Dim d As DataGridView = Dgv(grid)
        d.ClearSelection()
        For i As Integer = 0 To cells.Length - 1 Step 2
            d(DgvCol(grid, cells(i + 1)).Index, cells(i)).Selected = True
        Next
    End Sub

    ''' <summary>
    ''' Edits the cell: starts editing, types the text (or picks it from the list), commits.
    ''' False when the cell would not start editing.
    ''' </summary>
    Public Function EditCell(ByVal grid As CGridControl, ByVal h As Integer, ByVal field As String, ByVal text As String) As Boolean
        FocusCell(grid, h, field)
        Dim d As DataGridView = Dgv(grid)
        If Not d.BeginEdit(True) Then Return False
        Dim cb As ComboBox = TryCast(d.EditingControl, ComboBox)
        If cb IsNot Nothing AndAlso cb.DropDownStyle = ComboBoxStyle.DropDownList Then
            cb.SelectedIndex = cb.Items.IndexOf(text)
        Else
            d.EditingControl.Text = text
        End If
        d.EndEdit()
        Return True
    End Function

    ''' <summary>The items of the list a cell offers when it starts editing.</summary>
    Public Function EditList(ByVal grid As CGridControl, ByVal h As Integer, ByVal field As String) As String()
        FocusCell(grid, h, field)
        Dim d As DataGridView = Dgv(grid)
        d.BeginEdit(True)
        Dim items As String() = DirectCast(d.EditingControl, ComboBox).Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToArray()
        d.CancelEdit()
        d.EndEdit()
        Return items
    End Function

    ''' <summary>Delivers a key as it reaches the control (SendKeys does nothing here).</summary>
    Public Sub PressKey(ByVal c As Control, ByVal keys As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New KeyEventArgs(keys)})
    End Sub

    Public Sub MouseAt(ByVal grid As CGridControl, ByVal pt As Point)
        GetType(Control).GetMethod("OnMouseMove", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Dgv(grid), {New MouseEventArgs(MouseButtons.None, 0, pt.X, pt.Y, 0)})
    End Sub

    ''' <summary>The style a cell is painted with, as the grid formats it.</summary>
    Public Function Look(ByVal grid As CGridControl, ByVal h As Integer, ByVal field As String) As DataGridViewCellStyle
        Dim d As DataGridView = Dgv(grid)
        Dim idx As Integer = DgvCol(grid, field).Index
        Dim st As DataGridViewCellStyle = Nothing
        Dim hnd As DataGridViewCellFormattingEventHandler = Sub(s, e) If e.RowIndex = h AndAlso e.ColumnIndex = idx Then st = e.CellStyle.Clone()
        AddHandler d.CellFormatting, hnd
        Dim v As Object = d(idx, h).FormattedValue
        RemoveHandler d.CellFormatting, hnd
        Return st
    End Function

    ''' <summary>Clicks the context menu item with that text (also inside sub-menus).</summary>
    Public Sub ClickMenu(ByVal grid As CGridControl, ByVal text As String)
        MenuItem(grid.ContextMenuStrip.Items, text).PerformClick()
    End Sub

    Public Function MenuItem(ByVal items As ToolStripItemCollection, ByVal text As String) As ToolStripItem
        For Each it As ToolStripItem In items
            If it.Text = text Then Return it
            If TypeOf it Is ToolStripMenuItem Then
                Dim inner As ToolStripItem = MenuItem(DirectCast(it, ToolStripMenuItem).DropDownItems, text)
                If inner IsNot Nothing Then Return inner
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>Runs the action on the next shown form the test matches, from a timer.</summary>
    Public Sub OnNext(ByVal match As Func(Of Form, Boolean), ByVal action As Action(Of Form))
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub(s, e)
                                For Each f As Form In Application.OpenForms
                                    If f.Visible AndAlso match(f) Then
                                        tm.Stop()
                                        tm.Dispose()
                                        Timers.Remove(tm)
                                        action(f)
                                        Return
                                    End If
                                Next
                            End Sub
        Timers.Add(tm)
        tm.Start()
    End Sub

    ''' <summary>
    ''' Answers the next message boxes, one after another, each with its button (OK when none is
    ''' given); their texts are added to the list.
    ''' </summary>
    Public Function AnswerBox(ByVal ParamArray buttons As String()) As List(Of String)
        If buttons.Length = 0 Then buttons = {"OK"}
        Dim texts As New List(Of String)
        Dim isBox As Func(Of Form, Boolean) = Function(f) f.GetType().Name = "MessageBoxForm"
        Dim answer As Action(Of Form) = Nothing
        answer = Sub(f)
                     texts.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                     If texts.Count < buttons.Length Then OnNext(isBox, answer)
                     Press(f, buttons(texts.Count - 1))
                 End Sub
        OnNext(isBox, answer)
        Return texts
    End Function

    ''' <summary>Answers the next save dialog with the file and the filter of that index.</summary>
    Public Sub SaveAs(ByVal file As String, Optional ByVal kind As Integer = 0)
        OnNext(Function(f) f.Text = "Save As",
               Sub(f)
                   Dim boxes As List(Of ComboBox) = FindAll(Of ComboBox)(f).Where(Function(c) c.GetType() Is GetType(ComboBox)).ToList()
                   Dim filter As ComboBox = boxes.First(Function(c) c.Items.Cast(Of Object)().Any(Function(i) i.ToString().Contains("(*.")))
                   filter.SelectedIndex = kind
                   boxes.First(Function(c) c IsNot filter).Text = file
                   Press(f, "Save")
               End Sub)
    End Sub

    ''' <summary>A user of this test run only, so the layout files it saves are its own.</summary>
    Public Sub SignInLayoutUser()
        UserInfo.userName = "t" & Guid.NewGuid().ToString("N")
    End Sub

    Public ReadOnly Property LayoutDir As String
        Get
            Return Application.StartupPath & "/Layout/"
        End Get
    End Property

    ''' <summary>Stops waiting for dialogs, closes every form and deletes the test user's layouts.</summary>
    Public Sub CleanUp()
        For Each tm As Timer In Timers.ToList()
            tm.Dispose()
        Next
        Timers.Clear()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        If UserInfo.userName IsNot Nothing AndAlso UserInfo.userName.StartsWith("t") AndAlso IO.Directory.Exists(LayoutDir) Then
            For Each file As String In IO.Directory.GetFiles(LayoutDir, UserInfo.userName & "_*")
                IO.File.Delete(file)
            Next
        End If
    End Sub

End Module

''' <summary>A test class whose forms, dialogs and layout files go when each test ends.</summary>
Public MustInherit Class GridTest
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        CleanUp()
    End Sub
End Class
