Imports System.Drawing.Drawing2D
Imports System.Math
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraCharts
Imports DevExpress.XtraPivotGrid
Imports DevExpress.XtraPivotGrid.Data
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports TMS.GUI.LogixConnector
Imports TMS.Model
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns

''' <summary>
''' Grid control whose columns, summaries, editors, conditional colours and formulas come from
''' configuration rows keyed by BizType. OnCreateControl calls InitGrid, which builds the context
''' menu, loads GRID_CAR rows into ds and MathDt and GRID_COLOR rows into dtColor, and creates the
''' columns; it then restores the user's saved layout. Edits pass through columnValueChanged into
''' AutoCalc. Editability combines the ZD_ row settings, the B_EDIT column setting and LOCK_ID
''' columns. Most members cast MainView to GridView without checking, so the view must be a GridView
''' or a subclass of it.
''' </summary>
Public Class CGridControl
    ''' <summary>
    ''' Win32 keybd_event import, used by KeyEnter to synthesise key presses for the window that has
    ''' focus.
    ''' </summary>
    Private Declare Auto Sub keybd_event Lib "user32.dll" _
       Alias "keybd_event" _
       (ByVal bVk As Byte, _
        ByVal bScan As Byte, _
        ByVal dwFlags As Int32, _
        ByVal dwExtraInfo As Int32)
    ''' <summary>
    ''' Chart window last opened by goChart. Opening it again disposes this one before a new one is
    ''' created, so repeated clicks replace the window rather than stacking windows.
    ''' </summary>
    Private frmChart As frmChart
    ''' <summary>
    ''' Name of the custom layout last saved or loaded. Empty means the per-BizType default layout
    ''' is in use. cmsOpening shows it in the context-menu label, and saveZDYlayout prefills its
    ''' dialog with it.
    ''' </summary>
    Private ZDYname As String = ""

    ''' <summary>
    ''' Backing fields for the designer-visible properties below. InitGrid reads _CanExport once to
    ''' decide whether the export item is added. Changing it after InitGrid has run does not alter
    ''' the menu.
    ''' </summary>
    Private _CanPrint As Boolean = False
    Private _CanExport As Boolean = True
    Private _CanF1Copy As Boolean = False
    Private _QuickUpdateView As Boolean = False
    Private _showRowNumber As Boolean = False
    Private _bizType As String = ""

    ''' <summary>
    ''' InitGrid fills these from the GRID_BIZ_TYPE row for BizType, and the read-only SQL and
    ''' BizTable properties expose them. _sql is BIZ_SQL, with BIZ_SQL2 appended when the result has
    ''' that column.
    ''' </summary>
    Private _sql As String = ""
    Private _biz_table As String = ""
    ''' <summary>
    ''' After InitGrid this is the same table as ds.Tables(0): one GRID_CAR row per configured
    ''' column. Its COL_FIELD, MATH_SEQ, CALC_MATH, CALC_SQL, AUTO_FIELD, B_AUTO_MATH, B_AUTO_SQL,
    ''' DROP_SQL and B_CHK_RPT values drive the formula passes, per-row dropdowns and duplicate
    ''' checks. Nothing until InitGrid runs with a non-empty BizType.
    ''' </summary>
    Public MathDt As DataTable
    ''' <summary>
    ''' Sends Enter key-down and then key-up (flag &amp;H2) to whichever window has keyboard focus.
    ''' </summary>
    Private Sub KeyEnter()
        keybd_event(Keys.Enter, 0, 0, 0)
        keybd_event(Keys.Enter, 0, &H2, 0)
    End Sub
    ''' <summary>
    ''' Context-menu handler that puts the focused cell's text on the clipboard. The clipboard is
    ''' cleared first, so a null or empty cell leaves it empty rather than holding the previous
    ''' copy.
    ''' </summary>
    Private Sub copyValue(ByVal sender As Object, ByVal e As System.EventArgs)
        Clipboard.Clear()
        If DirectCast(MainView, GridView).FocusedValue IsNot Nothing Then
            Dim str As String = DirectCast(MainView, GridView).FocusedValue.ToString()
            If str <> "" Then
                Clipboard.SetText(str)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Saves the whole view layout, including column options and appearance, to
    ''' Layout/&lt;userName&gt;_&lt;BizType&gt;.xml under the application folder. LoadLayout and
    ''' DeleteLayout build the same path, so the naming pattern must stay identical in all three.
    ''' </summary>
    Private Sub SaveLayout(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The Layout folder is created on demand so the save always has a target directory.
        If Not IO.Directory.Exists(Application.StartupPath + "/Layout/") Then
            IO.Directory.CreateDirectory(Application.StartupPath + "/Layout/")
        End If
        Dim layoutOptions As OptionsLayoutGrid = New OptionsLayoutGrid()
        layoutOptions.Columns.StoreAllOptions = True
        layoutOptions.Columns.StoreAppearance = True
        layoutOptions.Columns.StoreLayout = True
        MainView.SaveLayoutToXml(Application.StartupPath + "/Layout/" + UserInfo.userName + "_" + BizType + ".xml", layoutOptions)
        MessageBox.Show("已保存个性化布局，下次打开模块会默认加载此布局")
    End Sub
    ''' <summary>
    ''' Restores the per-user, per-BizType layout when its file exists and otherwise keeps the
    ''' current layout silently. OnCreateControl calls it after InitGrid because InitGrid clears and
    ''' rebuilds the column collection, so a restore done earlier would be lost. It is also bound to
    ''' a menu item.
    ''' </summary>
    Private Sub LoadLayout(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not IO.Directory.Exists(Application.StartupPath + "/Layout/") Then
            IO.Directory.CreateDirectory(Application.StartupPath + "/Layout/")
        End If
        ' These options match SaveLayout's exactly, so everything written there, including
        ' appearance, is read back.
        Dim layoutOptions As OptionsLayoutGrid = New OptionsLayoutGrid()
        layoutOptions.Columns.StoreAllOptions = True
        layoutOptions.Columns.StoreAppearance = True
        layoutOptions.Columns.StoreLayout = True
        If IO.File.Exists(Application.StartupPath + "/Layout/" + UserInfo.userName + "_" + BizType + ".xml") Then
            MainView.RestoreLayoutFromXml(Application.StartupPath + "/Layout/" + UserInfo.userName + "_" + BizType + ".xml", layoutOptions)
        End If
    End Sub
    ''' <summary>
    ''' Deletes the saved default layout file. The on-screen layout stays as it is; the default
    ''' returns only when the module is reopened. Nothing is shown when no file exists.
    ''' </summary>
    Private Sub DeleteLayout(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not IO.Directory.Exists(Application.StartupPath + "/Layout/") Then
            IO.Directory.CreateDirectory(Application.StartupPath + "/Layout/")
        End If
        Dim sPath As String = Application.StartupPath + "/Layout/" + UserInfo.userName + "_" + BizType + ".xml"
        If IO.File.Exists(sPath) Then
            IO.File.Delete(sPath)
            MessageBox.Show("已删除个性化布局，重新打开本模块会加载默认布局")
        End If
    End Sub

    ''' <summary>
    ''' Sets the back colour of every cell in the focused column from the frmColor dialog. The
    ''' change lives only in the view until a layout is saved, and the saved layout includes it
    ''' because StoreAppearance is set.
    ''' </summary>
    Private Sub setBackgroundColor(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frm As New frmColor
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            DirectCast(MainView, GridView).FocusedColumn.AppearanceCell.BackColor = frm.edtColor.Color
        End If
    End Sub
    ''' <summary>
    ''' Same as setBackgroundColor, but for the text colour of the focused column.
    ''' </summary>
    Private Sub setForeColor(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frm As New frmColor
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            DirectCast(MainView, GridView).FocusedColumn.AppearanceCell.ForeColor = frm.edtColor.Color
        End If
    End Sub
    ''' <summary>
    ''' Opens frmChart over the grid's DataSource, the GridView and the column configuration set ds.
    ''' DataSource is read into a DataTable variable, so this expects a DataTable source. Any
    ''' exception, including a failed conversion, is shown as a message box.
    ''' </summary>
    Private Sub goChart(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim dt As DataTable = DataSource
            If Not frmChart Is Nothing Then
                frmChart.Dispose()
            End If
            frmChart = New frmChart()
            frmChart.dtOri = dt
            frmChart.grv = DirectCast(MainView, GridView)
            frmChart.dsGrid = ds
            frmChart.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Column configuration set loaded by InitGrid from GRID_CAR for BizType and ordered by
    ''' COL_SEQ. Its first table is MathDt, and other methods look it up by the name GRID_CAR. It is
    ''' Nothing until InitGrid runs with a non-empty BizType.
    ''' </summary>
    Dim ds As DataSet
    ''' <summary>
    ''' Resets the focused column's caption to its configured COL_CAPTION after the user confirms.
    ''' Does nothing when the field has no GRID_CAR row. Needs ds to be loaded.
    ''' </summary>
    Private Sub colResetName(ByVal sender As Object, ByVal e As System.EventArgs)
        If ds.Tables(0).Select("COL_FIELD = '" + DirectCast(MainView, GridView).FocusedColumn.FieldName + "'").Length > 0 Then
            Dim cap As String = ds.Tables(0).Select("COL_FIELD = '" + DirectCast(MainView, GridView).FocusedColumn.FieldName + "'")(0).Item("COL_CAPTION").ToString()
            If MessageBox.Show("是否要将列名 [" + DirectCast(MainView, GridView).FocusedColumn.Caption + "] 重置为 [" + cap + "] ？", "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.OK Then
                DirectCast(MainView, GridView).FocusedColumn.Caption = cap
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps a caption shown on screen, possibly renamed by the user, back to the configured
    ''' COL_CAPTION. It finds the view column with that caption and then looks up its field in ds.
    ''' If several columns share the caption, the last one wins. If none matches, the lookup runs
    ''' with an empty field name, and the method returns an empty string whenever no configuration
    ''' row is found.
    ''' </summary>
    Public Function GetColCaption(ByVal zdy_caption As String) As String
        Dim fieldName As String = ""
        For Each column As GridColumn In DirectCast(MainView, GridView).Columns
            If column.Caption = zdy_caption Then
                fieldName = column.FieldName
            End If
        Next
        If ds.Tables(0).Select("COL_FIELD = '" + fieldName + "'").Length > 0 Then
            Dim cap As String = ds.Tables(0).Select("COL_FIELD = '" + fieldName + "'")(0).Item("COL_CAPTION").ToString()
            Return cap
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Inverse of GetColCaption: finds the COL_FIELD for a configured caption, then returns the
    ''' caption currently shown for that field. Example: configured "Amount" renamed on screen to
    ''' "Total" returns "Total". The input comes back unchanged when the caption is not configured
    ''' or the field has no column in the view.
    ''' </summary>
    Public Function GetZDYcaption(ByVal caption As String) As String
        If ds.Tables(0).Select("COL_CAPTION = '" + caption + "'").Length > 0 Then
            Dim field As String = ds.Tables(0).Select("COL_CAPTION = '" + caption + "'")(0).Item("COL_FIELD").ToString()
            For Each col As GridColumn In DirectCast(MainView, GridView).Columns
                If col.FieldName = field Then
                    Return col.Caption
                End If
            Next


        End If
        Return caption
    End Function
    ''' <summary>
    ''' Saves the current layout under a name the user chooses, as
    ''' Layout/&lt;userName&gt;_&lt;name&gt;_&lt;BizType&gt;.xml. The extra name segment keeps it
    ''' apart from the default file that SaveLayout writes. A blank name cancels the save. The
    ''' dialog is prefilled with ZDYname, so saving again under the same name keeps the current
    ''' layout's name.
    ''' </summary>
    Private Sub saveZDYlayout(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frm As New DialogText
        frm.Text = "请输入自定义名称"
        frm.CTextEdit1.Text = ZDYname
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            If frm.CTextEdit1.Text.Trim() = "" Then
                MessageBox.Show("名称为空，已取消保存", "提示", MessageBoxButtons.OK)
                Exit Sub
            End If
            Dim layoutName As String = frm.CTextEdit1.Text.Trim()
            If Not IO.Directory.Exists(Application.StartupPath + "/Layout/") Then
                IO.Directory.CreateDirectory(Application.StartupPath + "/Layout/")
            End If
            Dim layoutOptions As OptionsLayoutGrid = New OptionsLayoutGrid()
            layoutOptions.Columns.StoreAllOptions = True
            layoutOptions.Columns.StoreAppearance = True
            layoutOptions.Columns.StoreLayout = True
            MainView.SaveLayoutToXml(Application.StartupPath + "/Layout/" + UserInfo.userName + "_" + layoutName + "_" + BizType + ".xml", layoutOptions)
            ZDYname = layoutName
            MessageBox.Show("已保存为自定义布局：" + layoutName)
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a saved custom layout in frmSelectLayout, which receives BizType, and
    ''' restores it. ZDYname takes the chosen name only when the matching file exists, so the
    ''' context-menu label keeps naming what is actually shown.
    ''' </summary>
    Private Sub readZDYlayout(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not IO.Directory.Exists(Application.StartupPath + "/Layout/") Then
            IO.Directory.CreateDirectory(Application.StartupPath + "/Layout/")
        End If
        Dim layoutOptions As OptionsLayoutGrid = New OptionsLayoutGrid()
        layoutOptions.Columns.StoreAllOptions = True
        layoutOptions.Columns.StoreAppearance = True
        layoutOptions.Columns.StoreLayout = True

        Dim frm As New frmSelectLayout
        frm.bizType = BizType
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The path is built with the same pattern saveZDYlayout writes: user, chosen name,
            ' BizType.
            If IO.File.Exists(Application.StartupPath + "/Layout/" + UserInfo.userName + "_" + frm.lbcList.SelectedItem.ToString() + "_" + BizType + ".xml") Then
                ZDYname = frm.lbcList.SelectedItem.ToString()
                MainView.RestoreLayoutFromXml(Application.StartupPath + "/Layout/" + UserInfo.userName + "_" + frm.lbcList.SelectedItem.ToString() + "_" + BizType + ".xml", layoutOptions)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Renames the focused column only in the view; the configured COL_CAPTION stays untouched.
    ''' colResetName and the "original name" label in cmsOpening compare against that configured
    ''' caption. A blank entry sets an empty caption.
    ''' </summary>
    Private Sub colRename(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frm As New DialogText
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            DirectCast(MainView, GridView).FocusedColumn.Caption = frm.CTextEdit1.Text.Trim()
        End If
    End Sub
    ''' <summary>
    ''' setLeft, setRight and CancelSet pin the focused column to the left edge, the right edge or
    ''' nowhere. The setting lasts beyond the session only if a layout is saved afterwards.
    ''' </summary>
    Private Sub setLeft(ByVal sender As Object, ByVal e As System.EventArgs)
        DirectCast(MainView, GridView).FocusedColumn.Fixed = FixedStyle.Left
    End Sub
    Private Sub setRight(ByVal sender As Object, ByVal e As System.EventArgs)
        DirectCast(MainView, GridView).FocusedColumn.Fixed = FixedStyle.Right
    End Sub
    Private Sub CancelSet(ByVal sender As Object, ByVal e As System.EventArgs)
        DirectCast(MainView, GridView).FocusedColumn.Fixed = FixedStyle.None
    End Sub
    ''' <summary>
    ''' Runs when the control is created. It builds the menu and columns through InitGrid, applies
    ''' the saved layout, then forces the fixed visual style and hooks hot-tracking. The style
    ''' settings come after LoadLayout, so they override row height, fonts and row colours from a
    ''' saved layout. A BandedGridView is also a GridView. Any other kind of view stops here with no
    ''' initialisation.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        Dim grdView As GridView
        If TypeOf MainView Is DevExpress.XtraGrid.Views.Grid.GridView Then
            grdView = DirectCast(MainView, GridView)
        ElseIf TypeOf MainView Is DevExpress.XtraGrid.Views.BandedGrid.BandedGridView Then
            grdView = DirectCast(MainView, DevExpress.XtraGrid.Views.BandedGrid.BandedGridView)
        Else
            Exit Sub
        End If
        ' Printing keeps the on-screen column widths instead of shrinking columns to fit the page.
        grdView.OptionsPrint.AutoWidth = False
        InitGrid()
        LoadLayout(Nothing, Nothing)

        grdView.RowHeight = 28
        grdView.GroupRowHeight = 28
        ' Forced row height, font, focus, selection and odd-row colours. They are set after the
        ' layout restore so every grid looks the same whatever layout was saved.
        grdView.Appearance.Row.ForeColor = Color.FromArgb(33, 33, 33)
        grdView.BorderStyle = BorderStyles.UltraFlat
        grdView.Appearance.Row.Font = New Font("微软雅黑", 9, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        grdView.Appearance.FocusedRow.Font = New Font("微软雅黑", 9, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        grdView.Appearance.FocusedRow.BackColor = Color.FromArgb(30, 144, 255)
        grdView.Appearance.SelectedRow.BackColor = Color.FromArgb(30, 144, 255)
        grdView.Appearance.HideSelectionRow.BackColor = Color.FromArgb(30, 144, 255)

        grdView.OptionsView.EnableAppearanceOddRow = True
        grdView.Appearance.OddRow.BackColor = Color.FromArgb(230, 240, 255)
        ' The hot-tracking pair: MouseMove records the row under the pointer in currentRowHandle,
        ' and RowStyle paints that row. ExportToExcel detaches and reattaches exactly these two
        ' handlers.
        AddHandler grdView.MouseMove, AddressOf hotTrackMouseMove
        AddHandler grdView.RowStyle, AddressOf hotTrackRowStyle

    End Sub

    ''' <summary>
    ''' Public entry for the print preview, also bound to the "print" menu item.
    ''' </summary>
    Public Sub PrintGrid()
        ShowPrintPreview()
    End Sub
    ''' <summary>
    ''' Exports to .xlsx or .xls depending on the filter chosen. Before exporting it detaches
    ''' hot-tracking, turns off the focused-cell, focused-row, odd-row and hidden-selection
    ''' appearances, and clears the selection, so highlight colours are not carried into the file.
    ''' The Finally restores the appearances and handlers even if the export throws; the selection
    ''' is not restored. Any exception is reported as the file being held by another program.
    ''' </summary>
    Public Sub ExportToExcel()
        Dim saveDialog As New SaveFileDialog
        saveDialog.Filter = "Excel2007/2010文件(*.xlsx)|*.xlsx|Excel2003文件(*.xls)|*.xls"
        If saveDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            Try

                Dim grdView As GridView
                If TypeOf MainView Is DevExpress.XtraGrid.Views.Grid.GridView Then
                    grdView = DirectCast(MainView, GridView)

                ElseIf TypeOf MainView Is DevExpress.XtraGrid.Views.BandedGrid.BandedGridView Then
                    grdView = DirectCast(MainView, DevExpress.XtraGrid.Views.BandedGrid.BandedGridView)
                Else
                    Exit Sub
                End If
                Try

                    ' The handlers are removed here and added again in the Finally, so the count
                    ' of attached handlers stays at one each.
                    RemoveHandler grdView.MouseMove, AddressOf hotTrackMouseMove
                    RemoveHandler grdView.RowStyle, AddressOf hotTrackRowStyle
                    grdView.OptionsSelection.EnableAppearanceFocusedCell = False
                    grdView.OptionsSelection.EnableAppearanceFocusedRow = False
                    grdView.OptionsView.EnableAppearanceOddRow = False
                    grdView.OptionsSelection.EnableAppearanceHideSelection = False

                    grdView.CancelSelection()
                    grdView.ClearSelection()
                    grdView.RefreshData()

                    ' FilterIndex is 1-based: 1 is the first filter entry (xlsx) and 2 is the
                    ' second (xls).
                    If saveDialog.FilterIndex = 2 Then
                        ExportToXls(saveDialog.FileName)
                    Else

                        ExportToXlsx(saveDialog.FileName)
                    End If

                Finally
                    grdView.OptionsSelection.EnableAppearanceFocusedCell = True
                    grdView.OptionsSelection.EnableAppearanceFocusedRow = True
                    grdView.OptionsView.EnableAppearanceOddRow = True
                    grdView.OptionsSelection.EnableAppearanceHideSelection = True
                    AddHandler grdView.MouseMove, AddressOf hotTrackMouseMove
                    AddHandler grdView.RowStyle, AddressOf hotTrackRowStyle
                End Try

            Catch ex As Exception
                MessageBox.Show("文件" + saveDialog.FileName + "被其他程序占用，请关闭占用它的程序!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' F1 shows the BizType that drives this grid's configuration. Nothing is shown when it is
    ''' blank.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            If BizType.Trim() <> "" Then
                MessageBox.Show("表格自定义类型：" & BizType)
            End If
        End If
    End Sub
    <Browsable(True)> _
    Public Property CanPrint() As Boolean
        Get
            Return _CanPrint
        End Get
        Set(ByVal value As Boolean)
            _CanPrint = value
        End Set
    End Property
    ''' <summary>
    ''' InitGrid reads this only while building the menu. Changing it later has no effect unless
    ''' InitGrid runs again.
    ''' </summary>
    <Browsable(True)> _
    Public Property CanExport() As Boolean
        Get
            Return _CanExport
        End Get
        Set(ByVal value As Boolean)
            _CanExport = value
        End Set
    End Property
    <Browsable(True)> _
    Public Property CanF1Copy() As Boolean
        Get
            Return _CanF1Copy
        End Get
        Set(ByVal value As Boolean)
            _CanF1Copy = value
        End Set
    End Property
    ''' <summary>
    ''' At design time, setting this to True centres the header and cell text of every existing
    ''' column. At run time only the flag is stored.
    ''' </summary>
    <Browsable(True)> _
    Public Property QuickUpdateView() As Boolean
        Get
            Return _QuickUpdateView
        End Get
        Set(ByVal value As Boolean)
            _QuickUpdateView = value
            If Me.IsDesignMode AndAlso value Then
                If TypeOf MainView Is GridView Then
                    For Each Column As DevExpress.XtraGrid.Columns.GridColumn In DirectCast(MainView, GridView).Columns
                        Column.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Center
                        Column.AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Center
                    Next
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Setting this to True widens the indicator to 40 pixels when it is still at the default -1,
    ''' and attaches drawRowNumber to write row numbers. Each True assignment attaches the handler
    ''' again. Setting False only stores the flag.
    ''' </summary>
    <Browsable(True)> _
    Public Property ShowRowNumber() As Boolean
        Get
            Return _showRowNumber
        End Get
        Set(ByVal value As Boolean)
            _showRowNumber = value
            If value Then
                If DirectCast(MainView, GridView).IndicatorWidth = -1 Then
                    DirectCast(MainView, GridView).IndicatorWidth = 40
                End If
                If TypeOf MainView Is DevExpress.XtraGrid.Views.Grid.GridView Then
                    AddHandler DirectCast(MainView, GridView).CustomDrawRowIndicator, AddressOf drawRowNumber
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Key into GRID_BIZ_TYPE, GRID_CAR and GRID_COLOR, and part of every layout file name. It must
    ''' be set before the control is created, because InitGrid reads it once. An empty value leaves
    ''' only the copy, export and print menu items and skips all configuration loading.
    ''' </summary>
    <Browsable(True)> _
    Public Property BizType() As String
        Get
            Return _bizType
        End Get
        Set(ByVal value As String)
            _bizType = value

        End Set
    End Property
    ''' <summary>
    ''' Row handles are 0-based, and the text written is handle + 1: handle 0 shows 1 and handle 9
    ''' shows 10. Only indicator cells are changed.
    ''' </summary>
    Public Sub drawRowNumber(ByVal sender As Object, ByVal e As RowIndicatorCustomDrawEventArgs)
        If e.Info.IsRowIndicator Then
            e.Info.DisplayText = (e.RowHandle + 1).ToString()
        End If
    End Sub
    Public ReadOnly Property SQL() As String
        Get
            Return _sql
        End Get
    End Property
    Public ReadOnly Property BizTable() As String
        Get
            Return _biz_table
        End Get
    End Property
#Region "批量录入"
    ''' <summary>
    ''' Bulk entry. frmMutiInput(BizType) lists radio buttons whose Tag holds each field's GRID_CAR
    ''' row. For the checked field, the value dialog depends on configuration: a date picker when
    ''' DATA_TYPE is 日期, a dropdown when DROP_CODE or DROP_CODE2 is set, and free text otherwise.
    ''' The value is written to the selected rows when chkSelect is checked, or to every non-deleted
    ''' source row when chkAll is checked, and then the matching recalculation runs. Cancelling the
    ''' value dialog ends the method.
    ''' </summary>
    Public Sub MutiInput()
        If Not DirectCast(MainView, GridView).OptionsBehavior.Editable Then
            MessageBox.Show("表格为不可编辑状态，无法批量录入!")
            Exit Sub
        End If
        Dim frmInput As frmMutiInput = New frmMutiInput(BizType)
        If frmInput.ShowDialog = Windows.Forms.DialogResult.OK Then

            For Each c As System.Windows.Forms.Control In frmInput.FlowLayoutPanel1.Controls
                If TypeOf c Is RadioButton Then
                    If DirectCast(c, RadioButton).Checked Then
                        ' Each control's Tag is the field's GRID_CAR configuration row. Its
                        ' COL_FIELD names the DataRow column to write and its DATA_TYPE chooses
                        ' the dialog.
                        If DirectCast(c.Tag, DataRow).Item("DATA_TYPE").ToString() = "日期" Then
                            Dim frm As New DialogDate
                            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                                If frmInput.chkSelect.Checked Then
                                    ' GetMultiSelectedDataRow returns Nothing for an empty grid or
                                    ' no selection. The method then ends without writing anything
                                    ' or recalculating.
                                    Dim dr As DataRow() = GetMultiSelectedDataRow(Me)
                                    If dr Is Nothing OrElse dr.Length = 0 Then
                                        Exit Sub
                                    End If
                                    For Each row As DataRow In dr
                                        ' Deleted rows are skipped because reading or writing the
                                        ' items of a deleted DataRow throws.
                                        If row.RowState = DataRowState.Deleted Then
                                            Continue For
                                        End If
                                        ' A Nothing editor value is stored as DBNull, so the cell
                                        ' is cleared whatever the column type.
                                        If frm.CDateEdit1.EditValue Is Nothing Then
                                            row.Item(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString()) = System.DBNull.Value
                                        Else
                                            row.Item(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString()) = frm.CDateEdit1.EditValue
                                        End If
                                    Next
                                    ' DoCalcSelectedRows reruns the formulas over the same
                                    ' selection so that dependent columns follow the new value. It
                                    ' uses the field checkboxes as frmAutoCalcQuest sets them when
                                    ' it loads, without asking the user.
                                    DoCalcSelectedRows()
                                ElseIf frmInput.chkAll.Checked Then
                                    ' A DataView source is walked through its DataRowViews, so
                                    ' only rows that pass that view's filter get the value. A
                                    ' DataTable source covers all its rows.
                                    If TypeOf DataSource Is DataView Then
                                        For Each drv As DataRowView In DirectCast(DataSource, DataView)
                                            If drv.Row.RowState = DataRowState.Deleted Then
                                                Continue For
                                            End If
                                            If frm.CDateEdit1.EditValue Is Nothing Then
                                                drv.Item(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString()) = System.DBNull.Value
                                            Else
                                                drv.Item(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString()) = frm.CDateEdit1.EditValue
                                            End If
                                        Next
                                        DoCalcAllRows()
                                    ElseIf TypeOf DataSource Is DataTable Then
                                        Dim dt As DataTable = DataSource
                                        ' An empty table ends the method without recalculating.
                                        If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                                            Exit Sub
                                        End If
                                        For Each row As DataRow In dt.Rows
                                            If row.RowState = DataRowState.Deleted Then
                                                Continue For
                                            End If
                                            If frm.CDateEdit1.EditValue Is Nothing Then
                                                row.Item(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString()) = System.DBNull.Value
                                            Else
                                                row.Item(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString()) = frm.CDateEdit1.EditValue
                                            End If
                                        Next
                                        DoCalcAllRows()
                                    End If
                                End If
                            Else
                                Exit Sub
                            End If
                        ElseIf DirectCast(c.Tag, DataRow).Item("DROP_CODE").ToString().Trim() <> "" OrElse DirectCast(c.Tag, DataRow).Item("DROP_CODE2").ToString().Trim() <> "" Then
                            Dim frm As New DialogDrop
                            If DirectCast(c.Tag, DataRow).Item("DROP_CODE").ToString().Trim() <> "" Then
                                frm.dropCode = DirectCast(c.Tag, DataRow).Item("DROP_CODE").ToString().Trim()
                            Else
                                frm.dropCode2 = DirectCast(c.Tag, DataRow).Item("DROP_CODE2").ToString().Trim()
                            End If

                            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                                If frmInput.chkSelect.Checked Then
                                    Dim dr As DataRow() = GetMultiSelectedDataRow(Me)
                                    If dr Is Nothing OrElse dr.Length = 0 Then
                                        Exit Sub
                                    End If
                                    For Each row As DataRow In dr
                                        If row.RowState = DataRowState.Deleted Then
                                            Continue For
                                        End If
                                        If frm.edtComboBox.EditValue Is Nothing Then
                                            row.Item(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString()) = System.DBNull.Value
                                        Else
                                            row.Item(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString()) = frm.edtComboBox.EditValue
                                        End If
                                    Next
                                    DoCalcSelectedRows()
                                ElseIf frmInput.chkAll.Checked Then
                                    ' The same two targets as the date case: the selection through
                                    ' chkSelect, or every row of the DataView or DataTable through
                                    ' chkAll, followed by the matching recalculation.
                                    Dim dt As DataTable = Nothing
                                    If TypeOf DataSource Is DataView Then
                                        For Each drv As DataRowView In DirectCast(DataSource, DataView)
                                            If drv.Row.RowState = DataRowState.Deleted Then
                                                Continue For
                                            End If
                                            If frm.edtComboBox.EditValue Is Nothing Then
                                                drv.Item(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString()) = System.DBNull.Value
                                            Else
                                                drv.Item(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString()) = frm.edtComboBox.EditValue
                                            End If
                                        Next
                                        DoCalcAllRows()
                                    ElseIf TypeOf DataSource Is DataTable Then
                                        dt = DataSource
                                        If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                                            Exit Sub
                                        End If
                                        For Each row As DataRow In dt.Rows
                                            If row.RowState = DataRowState.Deleted Then
                                                Continue For
                                            End If
                                            If frm.edtComboBox.EditValue Is Nothing Then
                                                row.Item(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString()) = System.DBNull.Value
                                            Else
                                                row.Item(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString()) = frm.edtComboBox.EditValue
                                            End If
                                        Next
                                        DoCalcAllRows()
                                    End If
                                Else
                                    Exit Sub
                                End If
                            End If
                        Else
                            ' Any other field uses the plain text dialog. Its EditValue is
                            ' assigned as it is, so the DataRow column's own type conversion
                            ' applies when the column is not text.
                            Dim frm As New DialogText
                            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                                If frmInput.chkSelect.Checked Then
                                    Dim dr As DataRow() = GetMultiSelectedDataRow(Me)
                                    If dr Is Nothing OrElse dr.Length = 0 Then
                                        Exit Sub
                                    End If
                                    For Each row As DataRow In dr
                                        If row.RowState = DataRowState.Deleted Then
                                            Continue For
                                        End If
                                        If frm.CTextEdit1.EditValue Is Nothing Then
                                            row.Item(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString()) = System.DBNull.Value
                                        Else
                                            row.Item(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString()) = frm.CTextEdit1.EditValue
                                        End If
                                    Next
                                    DoCalcSelectedRows()
                                ElseIf frmInput.chkAll.Checked Then
                                    Dim dt As DataTable = Nothing
                                    If TypeOf DataSource Is DataView Then
                                        For Each drv As DataRowView In DirectCast(DataSource, DataView)
                                            If drv.Row.RowState = DataRowState.Deleted Then
                                                Continue For
                                            End If
                                            If frm.CTextEdit1.EditValue Is Nothing Then
                                                drv.Item(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString()) = System.DBNull.Value
                                            Else
                                                drv.Item(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString()) = frm.CTextEdit1.EditValue
                                            End If
                                        Next
                                        DoCalcAllRows()
                                    ElseIf TypeOf DataSource Is DataTable Then
                                        dt = DataSource
                                        If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                                            Exit Sub
                                        End If
                                        For Each row As DataRow In dt.Rows
                                            If row.RowState = DataRowState.Deleted Then
                                                Continue For
                                            End If
                                            If frm.CTextEdit1.EditValue Is Nothing Then
                                                row.Item(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString()) = System.DBNull.Value
                                            Else
                                                row.Item(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString()) = frm.CTextEdit1.EditValue
                                            End If
                                        Next
                                        DoCalcAllRows()
                                    End If
                                End If
                            Else
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            Next
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Recalculates the selected rows for the fields ticked in frmAutoCalcQuest. The form is shown
    ''' and hidden at once so its controls exist and its load logic fills the checkbox list without
    ''' user input. sqlCache is replaced so SQL results from an earlier run are not reused, and
    ''' b_testEnded is cleared so test prompts can appear again. When b_ZD is set, rows failing
    ''' GetRowEditable are skipped.
    ''' </summary>
    Public Sub DoCalcSelectedRows()
        If Not DirectCast(MainView, GridView).OptionsBehavior.Editable Then
            MessageBox.Show("表格为不可编辑状态，无法执行计算!")
            Exit Sub
        End If
        Dim frm As New frmAutoCalcQuest(BizType)
        frm.Show()
        frm.Hide()
        sqlCache = New Hashtable
        b_testEnded = False
        Dim fieldList As New ArrayList()
        ' Each ticked checkbox contributes the COL_FIELD of the GRID_CAR row in its Tag. AutoCalc2
        ' applies only formulas whose field is in this list.
        For Each c As System.Windows.Forms.Control In frm.FlowLayoutPanel1.Controls
            If TypeOf c Is CheckBox Then
                If DirectCast(c, CheckBox).Checked Then

                    fieldList.Add(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString())
                End If

            End If
        Next
        Dim drs() As DataRow = GetMultiSelectedDataRow(Me)
        If drs Is Nothing OrElse drs.Length = 0 Then
            Exit Sub
        End If
        ' The wait dialog caption shows progress as i/n; on the third of ten rows it reads 3/10.
        ' Deleted rows still advance the count.
        Dim wd As New DevExpress.Utils.WaitDialogForm("0/" + drs.Length.ToString(), "请稍后")
        Try
            Dim i As Integer = 0
            For Each dr As DataRow In drs
                i += 1
                wd.Caption = i.ToString() + "/" + drs.Length.ToString()
                If dr.RowState = DataRowState.Deleted Then
                    Continue For
                End If
                ' With b_ZD on, the calculation respects the same row locks as manual editing:
                ' approval and check fields, and ownership.
                If b_ZD Then
                    If GetRowEditable(dr) Then
                        AutoCalc2(dr, fieldList, frm.chkTest.Checked)
                    End If
                Else
                    AutoCalc2(dr, fieldList, frm.chkTest.Checked)
                End If
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            wd.Close()
            wd.Dispose()
        End Try

    End Sub
    '计算所有行
    Public Sub DoCalcAllRows()
        ' Same as DoCalcSelectedRows but over every row of DataSource. It never uses test mode
        ' (b_test is False) and does not reset b_testEnded. A DataView is walked through its
        ' visible rows and a DataTable through all rows; any other source does nothing. Errors
        ' inside a loop are shown, and anything else is swallowed by the outer Try.
        If Not DirectCast(MainView, GridView).OptionsBehavior.Editable Then
            MessageBox.Show("表格为不可编辑状态，无法执行计算!")
            Exit Sub
        End If
        Dim frm As New frmAutoCalcQuest(BizType)
        frm.Show()
        frm.Hide()
        sqlCache = New Hashtable
        Dim fieldList As New ArrayList
        For Each c As System.Windows.Forms.Control In frm.FlowLayoutPanel1.Controls
            If TypeOf c Is CheckBox Then
                If DirectCast(c, CheckBox).Checked Then

                    fieldList.Add(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString())
                End If

            End If
        Next
        Dim dt As DataTable = Nothing
        Try

            If TypeOf DataSource Is DataView Then
                Dim wd As New DevExpress.Utils.WaitDialogForm("0/" + DirectCast(DataSource, DataView).Count.ToString(), "请稍后")
                Try
                    Dim i As Integer = 0
                    For Each drv As DataRowView In DirectCast(DataSource, DataView)
                        i += 1
                        wd.Caption = i.ToString() + "/" + DirectCast(DataSource, DataView).Count.ToString()
                        If drv.Row.RowState = DataRowState.Deleted Then
                            Continue For
                        End If
                        If b_ZD Then
                            If GetRowEditable(drv.Row) Then
                                AutoCalc2(drv.Row, fieldList, False)
                            End If
                        Else
                            AutoCalc2(drv.Row, fieldList, False)
                        End If


                    Next

                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                Finally
                    wd.Close()
                    wd.Dispose()

                End Try

            ElseIf TypeOf DataSource Is DataTable Then
                dt = DataSource
                Dim wd As New DevExpress.Utils.WaitDialogForm("0/" + dt.Rows.Count.ToString(), "请稍后")
                Try
                    Dim i As Integer = 0
                    For Each row As DataRow In dt.Rows
                        i += 1
                        wd.Caption = i.ToString() + "/" + dt.Rows.Count.ToString()
                        If row.RowState = DataRowState.Deleted Then
                            Continue For
                        End If
                        If b_ZD Then
                            If GetRowEditable(row) Then
                                AutoCalc2(row, fieldList, False)
                            End If
                        Else
                            AutoCalc2(row, fieldList, False)
                        End If
                    Next
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                Finally
                    wd.Close()
                    wd.Dispose()

                End Try

            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Interactive recalculation. The user ticks fields in frmAutoCalcQuest and chooses either the
    ''' selection (chkSelect) or all rows. Test mode (chkTest) is passed to AutoCalc2 only for the
    ''' selection. The all-rows branches follow the same DataView or DataTable split as
    ''' DoCalcAllRows. Cancelling the form does nothing.
    ''' </summary>
    Public Sub DoCalc()
        If Not DirectCast(MainView, GridView).OptionsBehavior.Editable Then
            MessageBox.Show("表格为不可编辑状态，无法执行计算!")
            Exit Sub
        End If
        Dim frm As New frmAutoCalcQuest(BizType)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            sqlCache = New Hashtable
            b_testEnded = False
            Dim fieldList As New ArrayList
            For Each c As System.Windows.Forms.Control In frm.FlowLayoutPanel1.Controls
                If TypeOf c Is CheckBox Then
                    If DirectCast(c, CheckBox).Checked Then

                        fieldList.Add(DirectCast(c.Tag, DataRow).Item("COL_FIELD").ToString())
                    End If

                End If
            Next
            If frm.chkSelect.Checked Then
                Dim drs() As DataRow = GetMultiSelectedDataRow(Me)
                If drs Is Nothing OrElse drs.Length = 0 Then
                    Exit Sub
                End If
                Dim wd As New DevExpress.Utils.WaitDialogForm("0/" + drs.Length.ToString(), "请稍后")
                Try
                    Dim i As Integer = 0
                    For Each dr As DataRow In drs
                        i += 1
                        wd.Caption = i.ToString() + "/" + drs.Length.ToString()
                        If dr.RowState = DataRowState.Deleted Then
                            Continue For
                        End If
                        If b_ZD Then
                            If GetRowEditable(dr) Then
                                AutoCalc2(dr, fieldList, frm.chkTest.Checked)
                            End If
                        Else
                            AutoCalc2(dr, fieldList, frm.chkTest.Checked)
                        End If


                    Next

                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                Finally
                    wd.Close()
                    wd.Dispose()
                End Try
            ElseIf TypeOf DataSource Is DataView Then

                Dim wd As New DevExpress.Utils.WaitDialogForm("0/" + DirectCast(DataSource, DataView).Count.ToString(), "请稍后")
                Try
                    Dim i As Integer = 0
                    For Each drv As DataRowView In DirectCast(DataSource, DataView)
                        i += 1
                        wd.Caption = i.ToString() + "/" + DirectCast(DataSource, DataView).Count.ToString()
                        If drv.Row.RowState = DataRowState.Deleted Then
                            Continue For
                        End If
                        If b_ZD Then
                            If GetRowEditable(drv.Row) Then
                                AutoCalc2(drv.Row, fieldList, False)
                            End If
                        Else
                            AutoCalc2(drv.Row, fieldList, False)
                        End If

                    Next

                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                Finally
                    wd.Close()
                    wd.Dispose()
                End Try
            ElseIf TypeOf DataSource Is DataTable Then
                ' The conversion to DataTable is guarded separately, so a failure ends the method
                ' before any wait dialog opens.
                Dim dt As DataTable
                Try
                    dt = DataSource
                Catch ex As Exception
                    Exit Sub
                End Try
                Dim wd As New DevExpress.Utils.WaitDialogForm("0/" + dt.Rows.Count.ToString(), "请稍后")
                Try

                    Dim i As Integer = 0
                    For Each row As DataRow In dt.Rows
                        i += 1
                        wd.Caption = i.ToString() + "/" + dt.Rows.Count.ToString()
                        If row.RowState = DataRowState.Deleted Then
                            Continue For
                        End If

                        If b_ZD Then
                            If GetRowEditable(row) Then
                                AutoCalc2(row, fieldList, False)
                            End If
                        Else
                            AutoCalc2(row, fieldList, False)
                        End If

                    Next
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                Finally
                    wd.Close()
                    wd.Dispose()
                End Try


            End If
        End If


    End Sub
    ''' <summary>
    ''' Memo of CALC_SQL results for one calculation run, keyed by the final SQL text after value
    ''' substitution. Rows that produce the same query text share one round trip. Each DoCalc* run
    ''' replaces it; AutoCalc does not use it.
    ''' </summary>
    Dim sqlCache As Hashtable
    ''' <summary>
    ''' Set from frmCalcTest.b_end. Once True, the remaining queries of the run execute without
    ''' showing the test dialog.
    ''' </summary>
    Dim b_testEnded As Boolean = False

    ''' <summary>
    ''' Tests whether colField is in the ticked-field list, comparing with the = operator.
    ''' </summary>
    Private Function b_InArray(ByVal colField As String, ByVal fieldList As ArrayList) As Boolean
        For Each item As String In fieldList
            If item.ToString() = colField Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Applies MathDt formulas to one row in MATH_SEQ order, so a field computed earlier feeds
    ''' later formulas in the same pass. It uses only rows whose COL_FIELD is in fieldList, whose
    ''' field passes the row and LOCK_ID checks, and whose AUTO_FIELD is empty; AutoCalc handles the
    ''' rows that have an AUTO_FIELD. If a row has both CALC_MATH and CALC_SQL, the math result is
    ''' written first and then overwritten by the SQL result. Each written field is added to
    ''' ChangedColumns in upper case.
    ''' </summary>
    Private Sub AutoCalc2(ByVal row As DataRow, ByVal fieldList As ArrayList, Optional ByVal b_test As Boolean = False)
        Dim dv As DataView = New DataView(MathDt)
        ' The order of the pass depends on this sort, which follows MATH_SEQ's column type. If the
        ' values are text they sort as strings, so "10" comes before "2".
        dv.Sort = "MATH_SEQ"

        For Each dr As DataRow In dv.ToTable().Rows
            If b_InArray(dr("COL_FIELD").ToString(), fieldList) Then
                If Not getCellEditableByRowAndLockID(row, dr("COL_FIELD").ToString()) Then
                    Continue For
                End If
                If dr("CALC_MATH").ToString() <> "" AndAlso dr("AUTO_FIELD").ToString() = "" Then
                    If row.RowState = DataRowState.Deleted Then
                        Continue For
                    End If
                    ' ReplaceMath turns [Caption] tokens into numbers, and Eval computes the
                    ' result. A failed expression gives DBNull, which clears the target field.
                    Dim str As String = ReplaceMath(dr("CALC_MATH").ToString(), row)
                    row.Item(dr("COL_FIELD").ToString()) = Eval(str)
                    If Not ChangedColumns.Contains(dr("COL_FIELD").ToString().ToUpper()) Then
                        ChangedColumns.Add(dr("COL_FIELD").ToString().ToUpper())
                    End If

                End If

                If dr("CALC_SQL").ToString() <> "" AndAlso dr("AUTO_FIELD").ToString() = "" Then
                    If row.RowState = DataRowState.Deleted Then
                        Continue For
                    End If
                    ' Field values are substituted with single quotes doubled, so it's becomes
                    ' it''s inside a quoted SQL literal. The resulting text is also the cache key.
                    Dim str As String = ReplaceSQLValues(dr("CALC_SQL").ToString(), row)
                    Dim result As String = ""
                    If Not sqlCache.ContainsKey(str) Then
                        ' In test mode, each new query is shown in frmCalcTest before it runs,
                        ' until the user ends testing for the rest of the run.
                        If b_test And Not b_testEnded Then
                            Dim calcTest As New frmCalcTest
                            calcTest.edtSql.Text = str
                            calcTest.ShowDialog()
                            b_testEnded = calcTest.b_end
                        End If
                        result = UIProxy.GetSingleValBySQL(str)
                        sqlCache.Add(str, result)
                    Else
                        result = sqlCache(str).ToString()

                    End If
                    ' An empty result is stored as DBNull. Anything else is assigned as text and
                    ' converted by the target column's type.
                    If result = "" Then
                        row.Item(dr("COL_FIELD").ToString()) = System.DBNull.Value
                    Else
                        row.Item(dr("COL_FIELD").ToString()) = result
                    End If
                    If Not ChangedColumns.Contains(dr("COL_FIELD").ToString().ToUpper()) Then
                        ChangedColumns.Add(dr("COL_FIELD").ToString().ToUpper())
                    End If

                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Expects month as "yyyy-MM" and builds a whole-month range in yyyyMMddHHmmss form. For a
    ''' February in a leap year, DaysInMonth gives 29, so stime ends in 0201000000 and etime in
    ''' 0229235959. The month part must be two digits because the digits are concatenated as given.
    ''' It posts getMeters to the GpsUrl service and returns the mileage of the first data item when
    ''' code is "1", or empty otherwise. Network and parse errors propagate to the caller.
    ''' </summary>
    Public Function getMonthMeters(ByVal month As String, ByVal carid As String) As String
        Dim dayCount As Integer
        Dim yearNum As Integer
        yearNum = month.Split("-")(0)
        dayCount = Date.DaysInMonth(yearNum, month.Split("-")(1))
        month = month.Replace("-", "")
        Dim stime As String = month + "01000000"
        Dim etime As String = month + dayCount.ToString() + "235959"
        Dim httpReqs As System.Net.HttpWebRequest
        Dim httpResp As System.Net.HttpWebResponse
        Dim json As String
        Dim reader As IO.StreamReader
        Dim rstream As System.IO.Stream
        Dim requestUri As New Uri(My.Settings.GpsUrl + "?fun=getMeters&car_id=" + carid + "&stime=" + stime + "&etime=" + etime)
        httpReqs = System.Net.HttpWebRequest.CreateDefault(requestUri)
        httpReqs.Method = "POST"
        httpResp = httpReqs.GetResponse()
        rstream = httpResp.GetResponseStream()
        reader = New IO.StreamReader(rstream)
        json = reader.ReadToEnd()
        rstream.Close()
        Dim jsonSerializer As New System.Web.Script.Serialization.JavaScriptSerializer
        Dim dcRet As Dictionary(Of String, Object) = jsonSerializer.DeserializeObject(json)
        ' code is compared as text, so only a value whose text is exactly "1" counts as success.
        If dcRet("code").ToString().ToUpper() <> "1" Then
            Return ""
        Else
            Dim readings As Object() = dcRet("data")
            If readings.Length < 1 Then
                Return ""
            Else
                ' Only the first element of data is read, even when the service returns several
                ' readings.
                Return dcRet("data")(0)("mileage").ToString()
            End If
        End If


    End Function
    ''' <summary>
    ''' Truck list built by LoadCarData, with columns ID, NAME (the service's carno) and CAR_ID.
    ''' getCarID searches it.
    ''' </summary>
    Public dtGPS As DataTable
    ''' <summary>
    ''' Returns the CAR_ID of the first dtGPS row whose NAME equals truckNo. It returns empty when
    ''' no row matches, when dtGPS is not loaded, or when the filter text fails to parse, for
    ''' example because truckNo contains a quote; all of these raise exceptions that are caught
    ''' here.
    ''' </summary>
    Public Function getCarID(ByVal truckNo As String) As String
        Try
            Return dtGPS.Select("NAME='" + truckNo + "'")(0)("CAR_ID").ToString()
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Dim gpsID As String
    Private key As String
    ''' <summary>
    ''' Fetches the car list for group gpsID from the GpsUrl service and rebuilds dtGPS from it.
    ''' dtGPS is replaced only when the reply has code "1" and at least one car, so a failed or
    ''' empty reply keeps the previous table. All exceptions are swallowed.
    ''' </summary>
    Public Sub LoadCarData()
        Try
            Dim httpReqs As System.Net.HttpWebRequest
            Dim httpResp As System.Net.HttpWebResponse
            Dim json As String
            Dim reader As IO.StreamReader
            Dim rstream As System.IO.Stream
            Dim requestUri As New Uri(My.Settings.GpsUrl + "?fun=getGroupCar&gid=" + gpsID)
            httpReqs = System.Net.HttpWebRequest.CreateDefault(requestUri)
            httpReqs.Method = "POST"
            httpResp = httpReqs.GetResponse()
            rstream = httpResp.GetResponseStream()
            reader = New IO.StreamReader(rstream)
            json = reader.ReadToEnd()
            rstream.Close()
            Dim jsonSerializer As New System.Web.Script.Serialization.JavaScriptSerializer
            Dim dcRet As Dictionary(Of String, Object) = jsonSerializer.DeserializeObject(json)
            If dcRet("code").ToString().ToUpper() <> "1" Then
                Exit Sub
            End If
            Dim cars As Object() = dcRet("data")
            If cars.Length < 1 Then
                Exit Sub
            Else

                InitDt()
                For Each car As Object In cars
                    Dim row As DataRow = dtGPS.NewRow
                    ' Each row gets a fresh ID from UIProxy.GetPKID, stored in the Integer ID
                    ' column. NAME and CAR_ID take the carno and id fields of the car entry as
                    ' text.
                    row("ID") = UIProxy.GetPKID()
                    row("NAME") = car("carno").ToString()
                    row("CAR_ID") = car("id").ToString()
                    dtGPS.Rows.Add(row)
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Creates an empty dtGPS with the three columns LoadCarData and getCarID use, discarding any
    ''' earlier table.
    ''' </summary>
    Public Sub InitDt()
        dtGPS = New DataTable
        dtGPS.Columns.Add("ID", GetType(Integer))
        dtGPS.Columns.Add("NAME")
        dtGPS.Columns.Add("CAR_ID")

    End Sub
    ''' <summary>
    ''' Per-edit recalculation, called from columnValueChanged with the edited field in upper case.
    ''' It stops at once if the edited field is locked for this row. Otherwise it walks MathDt in
    ''' MATH_SEQ order and applies CALC_MATH when B_AUTO_MATH is "1" and CALC_SQL when B_AUTO_SQL is
    ''' "1", each only when AUTO_FIELD is empty or equals the edited field. SQL results are fetched
    ''' every time, without sqlCache.
    ''' </summary>
    Public Sub AutoCalc(ByVal row As DataRow, ByVal fieldName As String)


        Dim dv As DataView = New DataView(MathDt)
        dv.Sort = "MATH_SEQ"
        If Not getCellEditableByRowAndLockID(row, fieldName) Then
            Exit Sub
        End If
        For Each dr As DataRow In dv.ToTable().Rows

            ' AUTO_FIELD is compared with the upper-cased field name, so it must be stored in
            ' upper case to match. An empty AUTO_FIELD fires on any edit.
            If dr("CALC_MATH").ToString() <> "" AndAlso dr("B_AUTO_MATH").ToString() = "1" AndAlso (dr("AUTO_FIELD").ToString() = "" OrElse dr("AUTO_FIELD").ToString() = fieldName) Then
                If row.RowState = DataRowState.Deleted Then
                    Continue For
                End If
                Dim str As String = ReplaceMath(dr("CALC_MATH").ToString(), row)
                row.Item(dr("COL_FIELD").ToString()) = Eval(str)
                If Not ChangedColumns.Contains(dr("COL_FIELD").ToString().ToUpper()) Then
                    ChangedColumns.Add(dr("COL_FIELD").ToString().ToUpper())
                End If
            End If
            ' As in AutoCalc2, a SQL formula runs after the math formula of the same row and
            ' overwrites its result.
            If dr("CALC_SQL").ToString() <> "" Then

                If Not (dr("B_AUTO_SQL").ToString() = "1" AndAlso (dr("AUTO_FIELD").ToString() = "" OrElse dr("AUTO_FIELD").ToString() = fieldName)) Then
                    Continue For
                End If
                If row.RowState = DataRowState.Deleted Then
                    Continue For
                End If
                Dim str As String = ReplaceSQLValues(dr("CALC_SQL").ToString(), row)
                Dim result As String = UIProxy.GetSingleValBySQL(str)
                If result = "" Then
                    row.Item(dr("COL_FIELD").ToString()) = System.DBNull.Value
                Else
                    row.Item(dr("COL_FIELD").ToString()) = result
                End If
                If Not ChangedColumns.Contains(dr("COL_FIELD").ToString().ToUpper()) Then
                    ChangedColumns.Add(dr("COL_FIELD").ToString().ToUpper())
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Replaces each [ColumnName] token with the row's raw value text, unquoted. RowCellStyle uses
    ''' it so a colour rule can compare against another field of the same row: VAL1 "[QTY]" with QTY
    ''' 5 becomes "5". String.Replace is case-sensitive, so a token must match the column name's
    ''' case exactly, and tokens that match no column stay as literal text.
    ''' </summary>
    Public Function ReplaceSQL(ByVal calcMath As String, ByVal row As DataRow) As String
        Dim str As String = calcMath
        For Each dc As DataColumn In row.Table.Columns
            str = str.Replace("[" & dc.ColumnName & "]", row.Item(dc.ColumnName).ToString())
        Next

        Return str
    End Function
    ''' <summary>
    ''' Same substitution as ReplaceSQL, but single quotes are doubled so values can sit inside
    ''' quoted SQL literals. Used for CALC_SQL and DROP_SQL.
    ''' </summary>
    Private Function ReplaceSQLValues(ByVal calcSql As String, ByVal row As DataRow) As String
        Dim str As String = calcSql
        For Each dc As DataColumn In row.Table.Columns
            str = str.Replace("[" & dc.ColumnName & "]", row.Item(dc.ColumnName).ToString().Replace("'", "''"))
        Next

        Return str
    End Function
    ''' <summary>
    ''' Puts the logged-in user name into [USER_NAME]. InitGrid applies it to the S_DROP query text.
    ''' </summary>
    Public Function ReplaceInfo(ByVal str As String) As String
        Return str.Replace("[USER_NAME]", UserInfo.userName)
    End Function
    ''' <summary>
    ''' Tokens here are view column captions, not field names. Each [Caption] becomes Val of the row
    ''' value, so text becomes its leading number and empty or null becomes 0. Example:
    ''' "[Price]*[Qty]" with 2.5 and 4 becomes "2.5*4". After the user renames a column, formulas
    ''' written against the old caption no longer match. Row values are read by the upper-cased
    ''' field name.
    ''' </summary>
    Public Function ReplaceMath(ByVal calcMath As String, ByVal row As DataRow) As String
        Dim str As String = calcMath
        For Each col As GridColumn In DirectCast(MainView, GridView).Columns
            str = str.Replace("[" & col.Caption & "]", Val(row.Item(col.FieldName.ToUpper()).ToString()))
        Next

        Return str
    End Function
    ''' <summary>
    ''' Evaluates the expression with DataTable.Compute, which accepts DataColumn expression syntax;
    ''' "2.5*4" gives 10. Any parse or evaluation error returns DBNull, which the callers write into
    ''' the field.
    ''' </summary>
    Public Function Eval(ByVal str As String) As Object
        Try
            Return New DataTable().Compute(str, "")
        Catch ex As Exception
            Return DBNull.Value
        End Try

    End Function
    Public ReadOnly Property gridDs() As DataSet
        Get
            Return ds
        End Get
    End Property
    ''' <summary>
    ''' DateTime columns keep their current filter popup; the list mode applies only to other column
    ''' types. The type name is upper-cased before the comparison.
    ''' </summary>
    Private Sub setColList(ByVal sender As Object, ByVal e As System.EventArgs)
        If DirectCast(MainView, GridView).FocusedColumn.ColumnType.Name.ToUpper() = "DATETIME" Then
            Exit Sub
        End If
        DirectCast(MainView, GridView).FocusedColumn.OptionsFilter.FilterPopupMode = DevExpress.XtraGrid.Columns.FilterPopupMode.List
    End Sub
    Private Sub setColChecklist(ByVal sender As Object, ByVal e As System.EventArgs)
        If DirectCast(MainView, GridView).FocusedColumn.ColumnType.Name.ToUpper() = "DATETIME" Then
            Exit Sub
        End If
        DirectCast(MainView, GridView).FocusedColumn.OptionsFilter.FilterPopupMode = DevExpress.XtraGrid.Columns.FilterPopupMode.CheckedList
    End Sub
    ''' <summary>
    ''' These three set the date-style filter popups on the focused column whatever its type.
    ''' </summary>
    Private Sub setColDate(ByVal sender As Object, ByVal e As System.EventArgs)
        DirectCast(MainView, GridView).FocusedColumn.OptionsFilter.FilterPopupMode = DevExpress.XtraGrid.Columns.FilterPopupMode.Date
    End Sub
    Private Sub setColDate2(ByVal sender As Object, ByVal e As System.EventArgs)
        DirectCast(MainView, GridView).FocusedColumn.OptionsFilter.FilterPopupMode = DevExpress.XtraGrid.Columns.FilterPopupMode.DateAlt
    End Sub
    Private Sub setColDate3(ByVal sender As Object, ByVal e As System.EventArgs)
        DirectCast(MainView, GridView).FocusedColumn.OptionsFilter.FilterPopupMode = DevExpress.XtraGrid.Columns.FilterPopupMode.DateSmart
    End Sub

    ''' <summary>
    ''' Handlers are attached by index right after each Add, so the indices 0 and 1 must stay in
    ''' step with the order of the Adds.
    ''' </summary>
    Private Sub AddFilterModeMenu(ByRef cms As ContextMenuStrip)
        Dim filterModeMenu As New ToolStripMenuItem("设置筛选模式")
        filterModeMenu.DropDownItems.Add("标准模式")
        AddHandler filterModeMenu.DropDownItems(0).Click, AddressOf setColList
        filterModeMenu.DropDownItems.Add("勾选模式")
        AddHandler filterModeMenu.DropDownItems(1).Click, AddressOf setColChecklist
        cms.Items.Add(filterModeMenu)
    End Sub
    ''' <summary>
    ''' The separator at index 1 shifts rename, reset and save to indices 2, 3 and 4. Inserting
    ''' another item means updating those indices.
    ''' </summary>
    Private Sub AddZdyLayoutMenu(ByRef cms As ContextMenuStrip)
        cms.Items.Add(New ToolStripSeparator)
        Dim layoutMenu As New ToolStripMenuItem("自定义布局")
        layoutMenu.DropDownItems.Add("读取我的自定义布局")
        AddHandler layoutMenu.DropDownItems(0).Click, AddressOf readZDYlayout
        layoutMenu.DropDownItems.Add(New ToolStripSeparator)
        layoutMenu.DropDownItems.Add("更改列名")
        AddHandler layoutMenu.DropDownItems(2).Click, AddressOf colRename
        layoutMenu.DropDownItems.Add("重置列名")
        AddHandler layoutMenu.DropDownItems(3).Click, AddressOf colResetName
        layoutMenu.DropDownItems.Add("保存为自定义布局", My.Resources.Save)
        AddHandler layoutMenu.DropDownItems(4).Click, AddressOf saveZDYlayout
        cms.Items.Add(layoutMenu)
    End Sub
    ''' <summary>
    ''' Runs when the menu opens. It places a label with the current layout name at index 9, and a
    ''' label at index 10 with the focused column's caption plus its configured name when renamed.
    ''' The labels from the last opening are removed first so they do not accumulate; index 10 goes
    ''' before index 9 so the first removal does not shift the second. The fixed positions assume
    ''' the item order built by InitGrid for a non-empty BizType.
    ''' </summary>
    Private Sub cmsOpening(sender As Object, e As System.EventArgs)
        If BizType = "" Then
            Exit Sub
        End If
        If cms.Items.Count > 10 Then
            If cms.Items(10).Text.StartsWith("当前列") Then
                cms.Items.RemoveAt(10)

            End If
            If cms.Items(9).Text.StartsWith("当前布局") Then
                cms.Items.RemoveAt(9)
            End If
        End If

        Dim lb As New ToolStripLabel()
        lb.ForeColor = Color.Blue
        If ZDYname <> "" Then
            lb.Text = "当前布局：自定义 - " + ZDYname
        Else
            lb.Text = "当前布局：默认布局"
        End If
        cms.Items.Insert(9, lb)
        ' If the focused column has no configuration row, or there is no focused column, the
        ' exception skips the column label and only the layout label is shown.
        Try
            Dim cap As String = ds.Tables(0).Select("COL_FIELD = '" + DirectCast(MainView, GridView).FocusedColumn.FieldName + "'")(0).Item("COL_CAPTION").ToString()
            Dim lb2 As New ToolStripLabel()
            If DirectCast(MainView, GridView).FocusedColumn.Caption <> cap Then
                lb2.Text = "当前列：" + DirectCast(MainView, GridView).FocusedColumn.Caption + "（原列名：" + cap + "）"
            Else
                lb2.Text = "当前列：" + DirectCast(MainView, GridView).FocusedColumn.Caption

            End If
            cms.Items.Insert(10, lb2)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' On close, removes the first menu item only when that item is a label.
    ''' </summary>
    Private Sub cmsClose(sender As Object, e As System.EventArgs)
        If TypeOf cms.Items(0) Is ToolStripLabel Then
            cms.Items.RemoveAt(0)
        End If
    End Sub
    ''' <summary>
    ''' Builds everything that comes from configuration, in order: the context menu (whose items
    ''' depend on CanExport, Editable and BizType), the GRID_BIZ_TYPE view options, the GRID_CAR
    ''' rows in ds and MathDt, the GRID_COLOR rules in dtColor, then the columns and the view event
    ''' handlers. Skipped entirely in design mode. With an empty BizType only the basic menu and the
    ''' ValidatingEditor hook are installed. Each call attaches the view handlers again.
    ''' </summary>
    Public Sub InitGrid()
        If IsDesignMode Then
            Exit Sub
        End If
        cms = New ContextMenuStrip
        cms.Items.Add("复制选中单元格", My.Resources.Resources.复制)
        AddHandler cms.Items(0).Click, AddressOf copyValue


        If CanExport Then
            cms.Items.Add("导出为Excel", My.Resources.Resources.导出)
            ' Index 1 is right only because export is the second item added.
            AddHandler cms.Items(1).Click, AddressOf ExportToExcel
        End If
        cms.Items.Add("打印表格", My.Resources.print2)
        ' Count - 1 addresses the item just added, whether or not the export item exists.
        AddHandler cms.Items(cms.Items.Count - 1).Click, AddressOf PrintGrid
        AddHandler cms.Opened, AddressOf cmsOpening
        AddHandler cms.Closed, AddressOf cmsClose
        ' ValidateRow1 turns empty editor values into DBNull before they reach the data row.
        AddHandler DirectCast(MainView, GridView).ValidatingEditor, AddressOf ValidateRow1
        ' Quick calculation and bulk entry are offered only when the grid is editable and has
        ' configuration to work from.
        If DirectCast(MainView, GridView).OptionsBehavior.Editable AndAlso BizType <> "" Then
            cms.Items.Add(New ToolStripSeparator)
            cms.Items.Add("快捷计算", My.Resources.calc)
            AddHandler cms.Items(cms.Items.Count - 1).Click, AddressOf DoCalc
            cms.Items.Add("批量录入", My.Resources.Edit2)
            AddHandler cms.Items(cms.Items.Count - 1).Click, AddressOf MutiInput
        End If

        If BizType <> "" Then
            cms.Items.Add(New ToolStripSeparator)
            cms.Items.Add("数据透视", My.Resources.柱状图)
            AddHandler cms.Items(cms.Items.Count - 1).Click, AddressOf goChart
            cms.Items.Add(New ToolStripSeparator)
            Dim fixMenu As New ToolStripMenuItem("列固定", My.Resources.固定_固定)
            fixMenu.DropDownItems.Add("固定在左侧", My.Resources.固定左边)
            AddHandler fixMenu.DropDownItems(0).Click, AddressOf setLeft
            fixMenu.DropDownItems.Add("固定在右侧", My.Resources.固定右边)
            AddHandler fixMenu.DropDownItems(1).Click, AddressOf setRight
            fixMenu.DropDownItems.Add("取消固定", My.Resources.固定_取消固定)
            AddHandler fixMenu.DropDownItems(2).Click, AddressOf CancelSet
            cms.Items.Add(fixMenu)
            cms.Items.Add("设置列的字体颜色", My.Resources.字体颜色)
            AddHandler cms.Items(cms.Items.Count - 1).Click, AddressOf setForeColor
            cms.Items.Add("设置列的背景色", My.Resources.背景色)
            AddHandler cms.Items(cms.Items.Count - 1).Click, AddressOf setBackgroundColor
            cms.Items.Add("保存当前布局", My.Resources.Save)
            AddHandler cms.Items(cms.Items.Count - 1).Click, AddressOf SaveLayout
            cms.Items.Add("读取个性化布局", My.Resources.布局)
            AddHandler cms.Items(cms.Items.Count - 1).Click, AddressOf LoadLayout
            cms.Items.Add("删除个性化布局")
            AddHandler cms.Items(cms.Items.Count - 1).Click, AddressOf DeleteLayout
            AddFilterModeMenu(cms)
            AddZdyLayoutMenu(cms)
        End If
        Me.ContextMenuStrip = cms

        If Not Me.IsDesignMode AndAlso BizType = "" Then
            Exit Sub
        End If
        ' Staff row of the logged-in user. Its TITLE and DEPARTMENT later decide which DATA_GROUP
        ' columns are shown. Rows(0) throws if the user code has no S_STAFF row.
        Dim userDr As DataRow = UIProxy.GetDataSet("S_STAFF", " and STAFF_CODE='" + UserInfo.userCode + "'").Tables(0).Rows(0)
        Dim bizTypeDs As DataSet = UIProxy.GetDataSet("GRID_BIZ_TYPE", " AND BIZ_TYPE='" & BizType & "' ")
        _sql = bizTypeDs.Tables(0).Rows(0).Item("BIZ_SQL").ToString()
        If bizTypeDs.Tables(0).Columns.Contains("BIZ_SQL2") Then
            _sql = bizTypeDs.Tables(0).Rows(0).Item("BIZ_SQL").ToString() & bizTypeDs.Tables(0).Rows(0).Item("BIZ_SQL2").ToString()
        End If

        _biz_table = bizTypeDs.Tables(0).Rows(0).Item("BIZ_TABLE").ToString()

        If TypeOf MainView Is GridView Then
            Dim gv As GridView = DirectCast(MainView, GridView)
            Dim autow As String = bizTypeDs.Tables(0).Rows(0).Item("AUTO_WIDTH").ToString()

            ' AUTO_WIDTH "1" fits all columns to the view width. Any other value keeps the
            ' configured widths and lets the view scroll horizontally.
            If autow = "1" Then
                gv.OptionsView.ColumnAutoWidth = True
            Else
                gv.OptionsView.ColumnAutoWidth = False
            End If

            Dim showFooter As String = bizTypeDs.Tables(0).Rows(0).Item("SHOW_FOOTER").ToString()
            If showFooter = "1" Then
                gv.OptionsView.ShowFooter = True
            Else
                gv.OptionsView.ShowFooter = False
            End If
            Dim showCaption As String = bizTypeDs.Tables(0).Rows(0).Item("SHOW_CAPTION").ToString()
            If showCaption = "1" Then
                gv.OptionsView.ShowViewCaption = True
                gv.ViewCaption = bizTypeDs.Tables(0).Rows(0).Item("VIEW_CAPTION").ToString()
            Else
                gv.OptionsView.ShowViewCaption = False
            End If
        End If
        ' Ordered by COL_SEQ, so MathDt rows and the created columns follow the configured
        ' sequence.
        ds = UIProxy.GetDataSet("GRID_CAR", " AND BIZ_TYPE='" & BizType & "' ORDER BY COL_SEQ ")
        MathDt = ds.Tables(0)
        ' Joins each colour rule to its column's COL_FIELD, so RowCellStyle can filter the rules
        ' by the field being drawn.
        Dim colors_sql As String = "select grid_color.*,grid_car.col_field from grid_color,grid_car where grid_color.col_id = grid_car.inter_id and GRID_CAR.biz_type = '" & BizType & "'"
        dtColor = UIProxy.ExecuteQuery("CommonBiz", "GetDataBySql", colors_sql).Tables(0)
        If TypeOf MainView Is GridView Then

            Dim grv As GridView = DirectCast(MainView, GridView)

            ' Removes any designer-defined columns. LoadLayout then applies a saved layout over
            ' the rebuilt set.
            grv.Columns.Clear()
            ' Any column with a COL_FOOT value turns the footer on, even when SHOW_FOOTER is not
            ' "1".
            If ds.Tables(0).Select("COL_FOOT IS NOT NULL").Length > 0 Then
                grv.OptionsView.ShowFooter = True
            End If
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim col As New GridColumn

                col.Caption = dr.Item("COL_CAPTION").ToString()
                col.FieldName = dr.Item("COL_FIELD").ToString()
                ' COL_SEQ and COL_WIDTH go through Val, so empty or non-numeric values become 0.
                col.VisibleIndex = Val(dr.Item("COL_SEQ").ToString())
                col.Width = Val(dr.Item("COL_WIDTH").ToString())
                ' Columns with DATA_TYPE 日期时间 get a date editor that shows and edits with the "f"
                ' pattern, full date with short time, and lets the time be edited in the dropdown.
                If dr.Item("DATA_TYPE").ToString() = "日期时间" Then
                    Dim dateEdit As New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit

                    dateEdit.DisplayFormat.FormatString = "f"
                    dateEdit.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime

                    dateEdit.EditFormat.FormatString = "f"
                    dateEdit.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime

                    dateEdit.Mask.EditMask = "f"
                    dateEdit.ShowToday = True
                    dateEdit.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.True
                    dateEdit.VistaEditTime = DevExpress.Utils.DefaultBoolean.True
                    col.ColumnEdit = dateEdit
                End If

                ' B_GROUP is 1-based grouping order: 1 gives GroupIndex 0 and 2 gives GroupIndex
                ' 1. Empty or 0 gives Val - 1 = -1, so the column is not grouped. Any grouped
                ' column shows the group panel.
                If Val(dr.Item("B_GROUP").ToString()) - 1 >= 0 Then
                    col.GroupIndex = Val(dr.Item("B_GROUP").ToString()) - 1
                    grv.OptionsView.ShowGroupPanel = True
                End If
                ' B_EDIT 可编辑 or 只读 sets AllowEdit here; other values keep the default.
                ' focusedColumnChanged and focusedRowChanged later recompute AllowEdit for each
                ' focused cell anyway.
                Dim editMode As String = dr.Item("B_EDIT").ToString()
                If editMode = "可编辑" Then
                    col.OptionsColumn.AllowEdit = True
                ElseIf editMode = "只读" Then
                    col.OptionsColumn.AllowEdit = False
                End If

                ' COL_FOOT picks the footer summary type. B_SUM_HEAD "1" adds a group summary
                ' shown in the group row, with the caption prefixed to the format. B_SUM_FOOT "1"
                ' adds one shown in the group footer under this column. A format is applied only
                ' when it contains {0}: with caption Amount and format {0:N2}, the group row shows
                ' Amount：{0:N2} filled in. Counting, maximum, minimum and average repeat this
                ' shape.
                If dr.Item("COL_FOOT").ToString() = "求和" Then
                    col.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                    If dr.Item("B_SUM_HEAD").ToString() = "1" Then
                        Dim groupSummary As New GridGroupSummaryItem
                        groupSummary.SummaryType = DevExpress.Data.SummaryItemType.Sum
                        If dr.Item("COL_FOOT_FORMAT").ToString() <> "" AndAlso dr.Item("COL_FOOT_FORMAT").ToString().Contains("{0}") Then
                            groupSummary.DisplayFormat = dr.Item("COL_CAPTION").ToString() + "：" + dr.Item("COL_FOOT_FORMAT").ToString()
                        End If

                        groupSummary.FieldName = dr.Item("COL_FIELD").ToString()

                        grv.GroupSummary.Add(groupSummary)


                    End If
                    If dr.Item("B_SUM_FOOT").ToString() = "1" Then
                        Dim groupSummary As New GridGroupSummaryItem
                        groupSummary.SummaryType = DevExpress.Data.SummaryItemType.Sum
                        If dr.Item("COL_FOOT_FORMAT").ToString() <> "" AndAlso dr.Item("COL_FOOT_FORMAT").ToString().Contains("{0}") Then
                            groupSummary.DisplayFormat = dr.Item("COL_FOOT_FORMAT").ToString()
                        End If

                        groupSummary.FieldName = dr.Item("COL_FIELD").ToString()
                        groupSummary.ShowInGroupColumnFooter = col
                        grv.GroupSummary.Add(groupSummary)
                    End If

                ElseIf dr.Item("COL_FOOT").ToString() = "计数" Then
                    col.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Count
                    If dr.Item("B_SUM_HEAD").ToString() = "1" Then
                        Dim groupSummary As New GridGroupSummaryItem
                        groupSummary.SummaryType = DevExpress.Data.SummaryItemType.Count
                        If dr.Item("COL_FOOT_FORMAT").ToString() <> "" AndAlso dr.Item("COL_FOOT_FORMAT").ToString().Contains("{0}") Then
                            groupSummary.DisplayFormat = dr.Item("COL_CAPTION").ToString() + "：" + dr.Item("COL_FOOT_FORMAT").ToString()
                        End If

                        groupSummary.FieldName = dr.Item("COL_FIELD").ToString()
                        grv.GroupSummary.Add(groupSummary)


                    End If
                    If dr.Item("B_SUM_FOOT").ToString() = "1" Then
                        Dim groupSummary As New GridGroupSummaryItem
                        groupSummary.SummaryType = DevExpress.Data.SummaryItemType.Count

                        If dr.Item("COL_FOOT_FORMAT").ToString() <> "" AndAlso dr.Item("COL_FOOT_FORMAT").ToString().Contains("{0}") Then
                            groupSummary.DisplayFormat = dr.Item("COL_FOOT_FORMAT").ToString()
                        End If

                        groupSummary.FieldName = dr.Item("COL_FIELD").ToString()
                        groupSummary.ShowInGroupColumnFooter = col
                        grv.GroupSummary.Add(groupSummary)
                    End If
                ElseIf dr.Item("COL_FOOT").ToString() = "最大值" Then
                    col.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Max
                    If dr.Item("B_SUM_HEAD").ToString() = "1" Then
                        Dim groupSummary As New GridGroupSummaryItem
                        groupSummary.SummaryType = DevExpress.Data.SummaryItemType.Max
                        If dr.Item("COL_FOOT_FORMAT").ToString() <> "" AndAlso dr.Item("COL_FOOT_FORMAT").ToString().Contains("{0}") Then
                            groupSummary.DisplayFormat = dr.Item("COL_CAPTION").ToString() + "：" + dr.Item("COL_FOOT_FORMAT").ToString()
                        End If

                        groupSummary.FieldName = dr.Item("COL_FIELD").ToString()
                        grv.GroupSummary.Add(groupSummary)


                    End If
                    If dr.Item("B_SUM_FOOT").ToString() = "1" Then
                        Dim groupSummary As New GridGroupSummaryItem
                        groupSummary.SummaryType = DevExpress.Data.SummaryItemType.Max
                        If dr.Item("COL_FOOT_FORMAT").ToString() <> "" AndAlso dr.Item("COL_FOOT_FORMAT").ToString().Contains("{0}") Then
                            groupSummary.DisplayFormat = dr.Item("COL_FOOT_FORMAT").ToString()
                        End If

                        groupSummary.FieldName = dr.Item("COL_FIELD").ToString()
                        groupSummary.ShowInGroupColumnFooter = col
                        grv.GroupSummary.Add(groupSummary)
                    End If
                ElseIf dr.Item("COL_FOOT").ToString() = "最小值" Then
                    col.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Min
                    If dr.Item("B_SUM_HEAD").ToString() = "1" Then
                        Dim groupSummary As New GridGroupSummaryItem
                        groupSummary.SummaryType = DevExpress.Data.SummaryItemType.Min
                        If dr.Item("COL_FOOT_FORMAT").ToString() <> "" AndAlso dr.Item("COL_FOOT_FORMAT").ToString().Contains("{0}") Then
                            groupSummary.DisplayFormat = dr.Item("COL_CAPTION").ToString() + "：" + dr.Item("COL_FOOT_FORMAT").ToString()
                        End If

                        groupSummary.FieldName = dr.Item("COL_FIELD").ToString()
                        grv.GroupSummary.Add(groupSummary)


                    End If
                    If dr.Item("B_SUM_FOOT").ToString() = "1" Then
                        Dim groupSummary As New GridGroupSummaryItem
                        groupSummary.SummaryType = DevExpress.Data.SummaryItemType.Min
                        If dr.Item("COL_FOOT_FORMAT").ToString() <> "" AndAlso dr.Item("COL_FOOT_FORMAT").ToString().Contains("{0}") Then
                            groupSummary.DisplayFormat = dr.Item("COL_FOOT_FORMAT").ToString()
                        End If

                        groupSummary.FieldName = dr.Item("COL_FIELD").ToString()
                        groupSummary.ShowInGroupColumnFooter = col
                        grv.GroupSummary.Add(groupSummary)
                    End If
                ElseIf dr.Item("COL_FOOT").ToString() = "平均值" Then
                    col.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Average
                    If dr.Item("B_SUM_HEAD").ToString() = "1" Then
                        Dim groupSummary As New GridGroupSummaryItem
                        groupSummary.SummaryType = DevExpress.Data.SummaryItemType.Average
                        If dr.Item("COL_FOOT_FORMAT").ToString() <> "" AndAlso dr.Item("COL_FOOT_FORMAT").ToString().Contains("{0}") Then
                            groupSummary.DisplayFormat = dr.Item("COL_CAPTION").ToString() + "：" + dr.Item("COL_FOOT_FORMAT").ToString()
                        End If

                        groupSummary.FieldName = dr.Item("COL_FIELD").ToString()
                        grv.GroupSummary.Add(groupSummary)


                    End If
                    If dr.Item("B_SUM_FOOT").ToString() = "1" Then
                        Dim groupSummary As New GridGroupSummaryItem
                        groupSummary.SummaryType = DevExpress.Data.SummaryItemType.Average
                        If dr.Item("COL_FOOT_FORMAT").ToString() <> "" AndAlso dr.Item("COL_FOOT_FORMAT").ToString().Contains("{0}") Then
                            groupSummary.DisplayFormat = dr.Item("COL_FOOT_FORMAT").ToString()
                        End If

                        groupSummary.FieldName = dr.Item("COL_FIELD").ToString()
                        groupSummary.ShowInGroupColumnFooter = col
                        grv.GroupSummary.Add(groupSummary)
                    End If
                End If
                ' The column footer uses COL_FOOT_FORMAT only when it contains a {0} placeholder.
                ' Otherwise the summary's default format stays.
                If dr.Item("COL_FOOT_FORMAT").ToString() <> "" AndAlso dr.Item("COL_FOOT_FORMAT").ToString().Contains("{0}") Then
                    col.SummaryItem.DisplayFormat = dr.Item("COL_FOOT_FORMAT").ToString()
                End If
                ' COL_FIX 左 pins the column left and 右 pins it right. Other values leave the
                ' column unpinned.
                If dr.Item("COL_FIX").ToString().Trim() = "左" Then
                    col.Fixed = FixedStyle.Left
                ElseIf dr.Item("COL_FIX").ToString().Trim() = "右" Then
                    col.Fixed = FixedStyle.Right
                End If

                ' DROP_CODE columns get their items from S_SYS_CODE in SEQ_NO order. When
                ' S_SYSCODE_TYPE.B_EDIT is "1", the editor is an MRU edit that also accepts typed
                ' text; otherwise it is a combo with the text box hidden, so values can only be
                ' picked. A blank first item lets a cell be cleared. Any failure leaves the column
                ' with its default editor.
                If dr.Item("DROP_CODE").ToString() <> "" Then
                    Try

                        Dim editflag As String = UIProxy.GetSingleValBySQL("SELECT B_EDIT FROM S_SYSCODE_TYPE where type_code = '" + dr.Item("DROP_CODE").ToString() + "'")
                        Dim dt As DataTable = UIProxy.GetDataSet("S_SYS_CODE", " AND TYPE_CODE='" + dr.Item("DROP_CODE").ToString() + "' ORDER BY SEQ_NO").Tables(0)
                        If editflag = "1" Then
                            Dim edit As New DevExpress.XtraEditors.Repository.RepositoryItemMRUEdit()

                            edit.TextEditStyle = TextEditStyles.Standard
                            ' The editor is registered in the control's RepositoryItems before it
                            ' is assigned to the column.
                            Me.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {edit})
                            edit.Items.Clear()
                            edit.Items.Add("")
                            For Each item As DataRow In dt.Rows
                                edit.Items.Add(item.Item("CODE_VALUE").ToString())
                            Next
                            col.ColumnEdit = edit
                        Else
                            Dim edit As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox

                            edit.TextEditStyle = TextEditStyles.HideTextEditor
                            Me.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {edit})
                            edit.Items.Clear()
                            edit.Items.Add("")
                            For Each item As DataRow In dt.Rows
                                edit.Items.Add(item.Item("CODE_VALUE").ToString())
                            Next
                            col.ColumnEdit = edit
                        End If
                    Catch ex As Exception

                    End Try

                ElseIf dr.Item("DROP_CODE2").ToString() <> "" Then
                    Try
                        Dim dt As DataTable = UIProxy.GetDataSet("S_DROP", " AND TYPE_CODE='" + dr.Item("DROP_CODE2").ToString() + "'").Tables(0)
                        Dim dt2 As DataTable = UIProxy.ExecuteQuery("CommonBiz", "GetDataBySql", ReplaceInfo(dt.Rows(0).Item("SQL").ToString())).Tables(0)
                        If dt.Rows(0).Item("B_EDIT").ToString() = "1" Then
                            Dim edit As New DevExpress.XtraEditors.Repository.RepositoryItemMRUEdit()

                            edit.TextEditStyle = TextEditStyles.Standard
                            Me.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {edit})
                            edit.Items.Clear()
                            edit.Items.Add("")
                            For Each item As DataRow In dt2.Rows
                                edit.Items.Add(item.Item(0).ToString())
                            Next
                            col.ColumnEdit = edit
                        Else
                            Dim edit As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox

                            edit.TextEditStyle = TextEditStyles.HideTextEditor
                            Me.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {edit})
                            edit.Items.Clear()
                            edit.Items.Add("")
                            For Each item As DataRow In dt2.Rows
                                edit.Items.Add(item.Item(0).ToString())
                            Next
                            col.ColumnEdit = edit
                        End If
                    Catch ex As Exception

                    End Try

                End If

                ' DATA_GROUP limits who sees the column. Users whose TITLE is 个人, empty or 全部 see
                ' it. 部门 and 公司高管 see it only when their DEPARTMENT equals DATA_GROUP, and any
                ' other title never sees it. Continue For skips Columns.Add, so a hidden column is
                ' left out of the view entirely.
                If dr.Item("DATA_GROUP").ToString().Trim() <> "" Then
                    If userDr.Item("TITLE").ToString() = "个人" OrElse userDr.Item("TITLE").ToString() = "" Then

                    ElseIf userDr.Item("TITLE").ToString() = "部门" OrElse userDr.Item("TITLE").ToString() = "公司高管" Then
                        If dr.Item("DATA_GROUP").ToString().Trim() <> userDr.Item("DEPARTMENT").ToString().Trim() Then
                            Continue For
                        End If
                    ElseIf userDr.Item("TITLE").ToString() = "全部" Then

                    Else
                        Continue For
                    End If
                End If
                ' POPUP_MODE 勾选 gives a checked-list filter and 日期 gives the alternative date
                ' filter. Other values keep the default popup.
                If dr.Item("POPUP_MODE").ToString().Trim() = "勾选" Then
                    col.OptionsFilter.FilterPopupMode = FilterPopupMode.CheckedList
                ElseIf dr.Item("POPUP_MODE").ToString().Trim() = "日期" Then
                    col.OptionsFilter.FilterPopupMode = FilterPopupMode.DateAlt
                End If
                grv.Columns.Add(col)
                ' Header and cell alignment both default to centred when the setting is empty.
                ' Values other than the three recognised ones leave the grid's default alignment.
                If dr.Item("HEAD_POS").ToString().Trim() = "" OrElse dr.Item("HEAD_POS").ToString().Trim() = "居中" Then
                    col.AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Center
                ElseIf dr.Item("HEAD_POS").ToString().Trim() = "居左" Then
                    col.AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Near
                ElseIf dr.Item("HEAD_POS").ToString().Trim() = "居右" Then
                    col.AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Far
                End If

                If dr.Item("CELL_POS").ToString().Trim() = "" OrElse dr.Item("CELL_POS").ToString().Trim() = "居中" Then
                    col.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Center
                ElseIf dr.Item("CELL_POS").ToString().Trim() = "居左" Then
                    col.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Near
                ElseIf dr.Item("CELL_POS").ToString().Trim() = "居右" Then
                    col.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                End If

            Next
        End If
        ' These handlers tie edits to AutoCalc, draw the dtColor rules, and recompute AllowEdit
        ' whenever the focused cell changes.
        AddHandler DirectCast(MainView, GridView).CellValueChanged, AddressOf columnValueChanged
        AddHandler DirectCast(MainView, GridView).RowCellStyle, AddressOf RowCellStyle
        AddHandler DirectCast(MainView, GridView).FocusedRowChanged, AddressOf focusedRowChanged
        AddHandler DirectCast(MainView, GridView).FocusedColumnChanged, AddressOf focusedColumnChanged
        AddHandler DirectCast(MainView, GridView).CustomRowCellEditForEditing, AddressOf customRowCell
    End Sub

    ''' <summary>
    ''' Empty override that does not call the base method, so key-press processing from this control
    ''' goes no further.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
    End Sub
    ''' <summary>
    ''' Colour rules loaded by InitGrid, one row per rule, carrying COL_FIELD, SEQ, COL, STR1, VAL1,
    ''' BK_COLOR, FORE_COLOR and B_BOLD. RowCellStyle reads them.
    ''' </summary>
    Dim dtColor As DataTable
    ''' <summary>
    ''' Spreadsheet-style keys. Ctrl+C with exactly one selected cell copies its focused value; with
    ''' several cells it only turns on column headers for clipboard copies. Delete sets every
    ''' selected cell that passes getCellEditable to DBNull. Ctrl+V pastes in one of three modes
    ''' described below. The base handler runs first.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.Control AndAlso e.KeyCode = Keys.C Then
            Dim selectedCells() As DevExpress.XtraGrid.Views.Base.GridCell = DirectCast(MainView, GridView).GetSelectedCells()
            If selectedCells.Length = 1 Then
                Dim str As String = DirectCast(MainView, GridView).GetFocusedValue().ToString()
                Clipboard.Clear()
                If str <> "" Then
                    Clipboard.SetText(str)
                End If
            Else
                DirectCast(MainView, GridView).OptionsBehavior.CopyToClipboardWithColumnHeaders = True
            End If

        ElseIf e.KeyCode = Keys.Delete Then
            Dim selectedCells() As DevExpress.XtraGrid.Views.Base.GridCell = DirectCast(MainView, GridView).GetSelectedCells()
            For Each dc As DevExpress.XtraGrid.Views.Base.GridCell In selectedCells
                If getCellEditable(DirectCast(MainView, GridView).GetDataRow(dc.RowHandle), dc) Then
                    DirectCast(MainView, GridView).SetRowCellValue(dc.RowHandle, dc.Column.FieldName, System.DBNull.Value)
                End If

            Next

        ElseIf e.Control AndAlso e.KeyCode = Keys.V Then

            Dim selectedCells() As DevExpress.XtraGrid.Views.Base.GridCell = DirectCast(MainView, GridView).GetSelectedCells()
            Dim pasteDate As DateTime
            ' Multi-line clipboard text is pasted down the column of the first selected cell, one
            ' line per row. Lines "a", "b", "c" with that cell at row handle 5 go to handles 5, 6
            ' and 7. Each line is trimmed. Lines past the last row are dropped, because GetDataRow
            ' yields no row there and getCellEditable rejects it.
            If Clipboard.GetText().Trim().Split(vbNewLine).Length > 1 Then
                Dim cell As DevExpress.XtraGrid.Views.Base.GridCell = selectedCells(0)
                Dim rowOffset As Integer = 0
                For Each item As String In Clipboard.GetText().Trim().Split(vbNewLine)
                    If getCellEditable(DirectCast(MainView, GridView).GetDataRow(cell.RowHandle + rowOffset), New DevExpress.XtraGrid.Views.Base.GridCell(cell.RowHandle + rowOffset, cell.Column)) Then
                        DirectCast(MainView, GridView).SetRowCellValue(cell.RowHandle + rowOffset, cell.Column.FieldName, item.Trim())
                    End If
                    rowOffset = rowOffset + 1
                Next
            ElseIf DateTime.TryParse(Clipboard.GetText(), pasteDate) Then
                For Each dc As DevExpress.XtraGrid.Views.Base.GridCell In selectedCells
                    If getCellEditable(DirectCast(MainView, GridView).GetDataRow(dc.RowHandle), dc) Then
                        If DirectCast(MainView, GridView).Columns(dc.Column.FieldName).ColumnType.Name = "DateTime" Then

                            DirectCast(MainView, GridView).SetRowCellValue(dc.RowHandle, dc.Column.FieldName, pasteDate)
                        End If
                    End If
                Next
            Else
                For Each dc As DevExpress.XtraGrid.Views.Base.GridCell In selectedCells
                    If getCellEditable(DirectCast(MainView, GridView).GetDataRow(dc.RowHandle), dc) Then
                        If DirectCast(MainView, GridView).Columns(dc.Column.FieldName).ColumnType.Name <> "DateTime" Then
                            DirectCast(MainView, GridView).SetRowCellValue(dc.RowHandle, dc.Column.FieldName, Clipboard.GetText().Trim())
                        End If
                    End If
                Next
            End If


        End If
    End Sub

    ''' <summary>
    ''' Gives the focused cell a per-row dropdown when its column has DROP_SQL. [Field] tokens are
    ''' filled from the current row with quotes doubled, so the list can depend on other values in
    ''' the row. The first result column becomes the items, after a blank entry. Cells that are not
    ''' focused keep their normal editor. Any failure, including a field without a configuration
    ''' row, leaves the default editor.
    ''' </summary>
    Private Sub customRowCell(sender As Object, e As CustomRowCellEditEventArgs)
        If DirectCast(MainView, GridView).FocusedColumn IsNot e.Column Then
            Exit Sub
        End If
        Try
            Dim dr As DataRow = MathDt.Select("COL_FIELD='" & e.Column.FieldName & "'")(0)
            If dr("DROP_SQL").ToString() = "" Then
                Exit Sub
            End If
            Dim row As DataRow = DirectCast(MainView, GridView).GetDataRow(e.RowHandle)
            Dim dropSql As String = ReplaceSQLValues(dr("DROP_SQL").ToString(), row)
            Dim dt As DataTable = UIProxy.ExecuteQuery("CommonBiz", "GetDataBySql", dropSql).Tables(0)

            Dim rpi As New DevExpress.XtraEditors.Repository.RepositoryItemMRUEdit()
            Me.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {rpi})
            rpi.Items.Clear()
            rpi.Items.Add("")
            For Each item As DataRow In dt.Rows
                rpi.Items.Add(item.Item(0).ToString())
            Next
            rpi.TextEditStyle = TextEditStyles.Standard
            rpi.AllowRemoveMRUItems = False
            e.RepositoryItem = rpi
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' The focused cell is editable only if its row passes GetRowEditable, its column's B_EDIT is
    ''' not 只读, and none of its LOCK_ID fields is filled in that row.
    ''' </summary>
    Private Function getFocusedEditable() As Boolean
        If Not GetRowEditable(DirectCast(MainView, GridView).GetFocusedDataRow()) Then
            Return False
        End If
        Dim col As GridColumn = DirectCast(MainView, GridView).FocusedColumn
        Return checkColEditable(col.FieldName) AndAlso checkRowCellEditableByLOCK(col.FieldName, DirectCast(MainView, GridView).FocusedRowHandle)
    End Function
    ''' <summary>
    ''' The same three checks as getFocusedEditable, applied to an arbitrary cell for Delete and
    ''' paste. A missing row or cell is never editable.
    ''' </summary>
    Private Function getCellEditable(ByVal row As DataRow, ByVal cell As DevExpress.XtraGrid.Views.Base.GridCell) As Boolean
        If Not GetRowEditable(row) Then
            Return False
        End If
        If cell Is Nothing Then
            Return False
        End If

        Return checkColEditable(cell.Column.FieldName) AndAlso checkRowCellEditableByLOCK(cell.Column.FieldName, cell.RowHandle)
    End Function
    ''' <summary>
    ''' Lock check for calculation passes, working on a DataRow directly instead of a view handle.
    ''' LOCK_ID is a "/"-separated list of field names, and any of them holding a value locks the
    ''' field. With LOCK_ID "APPROVED_BY/CHECK_DATE" and APPROVED_BY set, this returns False. The
    ''' field must have a GRID_CAR row, otherwise indexing with (0) throws.
    ''' </summary>
    Private Function getCellEditableByRowAndLockID(ByVal row As DataRow, ByVal fieldName As String) As Boolean
        If Not GetRowEditable(row) Then
            Return False
        End If
        Dim colConfig As DataRow = ds.Tables("GRID_CAR").Select("COL_FIELD='" & fieldName & "'")(0)
        If colConfig("LOCK_ID").ToString() <> "" Then

            Dim locks As String = colConfig("LOCK_ID").ToString()
            For Each lock As String In locks.Split("/")
                If row(lock).ToString() <> "" Then
                    Return False
                End If
            Next
        End If

        Return True

    End Function
    ''' <summary>
    ''' A field without configuration, or a grid whose ds is not loaded yet, is not editable. Any
    ''' B_EDIT value other than 只读, empty included, allows editing.
    ''' </summary>
    Private Function checkColEditable(ByVal fieldName As String) As Boolean
        If ds Is Nothing Then
            Return False
        End If
        If ds.Tables("GRID_CAR").Select("COL_FIELD='" & fieldName & "'").Length > 0 Then
            Return ds.Tables("GRID_CAR").Select("COL_FIELD='" & fieldName & "'")(0).Item("B_EDIT").ToString() <> "只读"
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' LOCK_ID check through a view row handle. A handle with no DataRow, such as a group row,
    ''' counts as locked.
    ''' </summary>
    Private Function checkRowCellEditableByLOCK(ByVal fieldName As String, ByVal RowHandle As Integer) As Boolean
        Dim row As DataRow = DirectCast(MainView, GridView).GetDataRow(RowHandle)
        If row Is Nothing Then
            Return False
        End If
        Dim colConfig As DataRow = ds.Tables("GRID_CAR").Select("COL_FIELD='" & fieldName & "'")(0)
        If colConfig("LOCK_ID").ToString() <> "" Then

            Dim locks As String = colConfig("LOCK_ID").ToString()
            For Each lock As String In locks.Split("/")
                If row(lock).ToString() <> "" Then
                    Return False
                End If
            Next
        End If

        Return True

    End Function
    ''' <summary>
    ''' Decides row-level editability. The approval and easy-check fields are tested before the
    ''' admin list, so a filled value locks the row even for admins. Admins listed in ZD_ADMIN_USER
    ''' then skip the ownership rule. Under that rule the row is editable only when its
    ''' ZD_CREATE_BY_CODE column equals UserInfo.userName, the user name rather than the user code.
    ''' </summary>
    Private Function GetRowEditable(ByVal row As DataRow) As Boolean
        If row Is Nothing Then
            Return False
        End If
        If Not DirectCast(MainView, GridView).OptionsBehavior.Editable Then
            Return False
        End If
        If ZD_APPROVE_FIELD <> "" Then
            If row.Table.Columns.Contains(ZD_APPROVE_FIELD) Then
                If row(ZD_APPROVE_FIELD).ToString() <> "" Then
                    Return False
                End If
            End If
        End If
        If ZD_EASY_CHECK <> "" Then
            If row.Table.Columns.Contains(ZD_EASY_CHECK) Then
                If row(ZD_EASY_CHECK).ToString() <> "" Then
                    Return False
                End If
            End If
        End If
        ' ZD_ADMIN_USER is a "/"-separated list compared with UserInfo.userCode. A match makes the
        ' row editable at once.
        If ZD_ADMIN_USER IsNot Nothing AndAlso ZD_ADMIN_USER.Split("/").Length > 0 Then
            For Each adminCode As String In ZD_ADMIN_USER.Split("/")
                If UserInfo.userCode = adminCode Then
                    Return True
                End If
            Next
        End If
        If ZD_B_OWN AndAlso ZD_CREATE_BY_CODE <> "" Then
            Return row(ZD_CREATE_BY_CODE).ToString() = UserInfo.userName
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' AllowEdit is recomputed for the newly focused column each time focus moves. Per-row locks
    ''' such as approval, LOCK_ID and ownership are enforced by toggling the column's AllowEdit
    ''' instead of by a fixed column setting.
    ''' </summary>
    Public Sub focusedColumnChanged(ByVal sender As Object, ByVal e As FocusedColumnChangedEventArgs)

        If MainView Is Nothing Then
            Exit Sub
        End If
        If DirectCast(MainView, GridView).FocusedColumn Is Nothing Then
            Exit Sub
        End If
        DirectCast(MainView, GridView).FocusedColumn.OptionsColumn.AllowEdit = getFocusedEditable()
    End Sub
    ''' <summary>
    ''' Moving to another row reapplies the same per-cell check, because row locks change the answer
    ''' for the same column.
    ''' </summary>
    Public Sub focusedRowChanged(ByVal sender As Object, ByVal e As FocusedRowChangedEventArgs)
        Dim r As DataRow = DirectCast(MainView, GridView).GetFocusedDataRow()
        If r Is Nothing Then
            Exit Sub
        End If
        If DirectCast(MainView, GridView).FocusedColumn Is Nothing Then
            Exit Sub
        End If
        DirectCast(MainView, GridView).FocusedColumn.OptionsColumn.AllowEdit = getFocusedEditable()
    End Sub
    ''' <summary>
    ''' Public row-lock settings read by GetRowEditable. ZD_APPROVE_FIELD and ZD_EASY_CHECK name
    ''' columns whose non-empty value locks a row. ZD_ADMIN_USER lists user codes exempt from
    ''' ownership. ZD_B_OWN together with ZD_CREATE_BY_CODE limits editing to rows created by the
    ''' current user. b_ZD makes the calculation loops skip rows that fail these checks.
    ''' </summary>
    Public ZD_CREATE_BY_CODE As String = ""
    Public ZD_ADMIN_USER As String = ""
    Public ZD_APPROVE_FIELD As String = ""
    Public ZD_B_OWN As Boolean = False
    Public ZD_EASY_CHECK As String = ""
    Public b_ZD As Boolean = False
    ''' <summary>
    ''' An empty editor value is stored as DBNull instead of an empty string. Numeric and date
    ''' columns then accept a cleared cell, and the empty tests elsewhere see it as having no value.
    ''' </summary>
    Public Sub ValidateRow1(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.BaseContainerValidateEditorEventArgs)
        If e.Value Is Nothing OrElse e.Value.ToString() = "" Then
            e.Value = System.DBNull.Value
        End If

    End Sub
    ''' <summary>
    ''' Conditional colouring from dtColor. For the field being drawn, rules are tried in SEQ order;
    ''' the first rule that matches sets the back colour, the fore colour and optionally bold, then
    ''' stops. COL names the field tested, defaulting to the cell's own field, so one column can be
    ''' coloured by another column's value. Selected cells are left unstyled so the selection
    ''' highlight shows.
    ''' </summary>
    Public Sub RowCellStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs)
        Dim gv As GridView = DirectCast(MainView, GridView)
        If gv.GetDataRow(e.RowHandle) Is Nothing Then
            Exit Sub
        End If
        Dim dr As DataRow = gv.GetDataRow(e.RowHandle)
        For Each c As GridCell In gv.GetSelectedCells()
            If c.RowHandle = e.RowHandle AndAlso c.Column.FieldName = e.Column.FieldName Then
                Exit Sub
            End If
        Next

        If Not dtColor Is Nothing AndAlso Not dr Is Nothing Then
            For Each dr1 As DataRow In dtColor.Select("COL_FIELD='" & e.Column.FieldName & "'", "SEQ")
                Dim colName As String = dr1.Item("COL").ToString()
                If colName = "" Then
                    colName = e.Column.FieldName
                End If
                ' STR1 無条件-style rules, 无条件 or empty, apply unconditionally. Colours are stored as
                ' ARGB integers read through Val: -65536 (&HFFFF0000) gives opaque red.
                If dr1.Item("STR1").ToString() = "无条件" OrElse dr1.Item("STR1").ToString() = "" Then
                    e.Appearance.BackColor = Color.FromArgb(Val(dr1.Item("BK_COLOR").ToString()))
                    e.Appearance.ForeColor = Color.FromArgb(Val(dr1.Item("FORE_COLOR").ToString()))
                    If dr1.Item("B_BOLD").ToString() = "1" Then
                        e.Appearance.Font = New Font(e.Appearance.Font.FontFamily, e.Appearance.Font.Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                    End If
                    Exit Sub
                ElseIf dr1.Item("STR1").ToString() = "为空" AndAlso dr.Item(colName).ToString().Trim() = "" Then
                    e.Appearance.BackColor = Color.FromArgb(Val(dr1.Item("BK_COLOR").ToString()))
                    e.Appearance.ForeColor = Color.FromArgb(Val(dr1.Item("FORE_COLOR").ToString()))
                    If dr1.Item("B_BOLD").ToString() = "1" Then
                        e.Appearance.Font = New Font(e.Appearance.Font.FontFamily, e.Appearance.Font.Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                    End If
                    Exit Sub
                ElseIf dr1.Item("STR1").ToString() = "不为空" AndAlso dr.Item(colName).ToString().Trim() <> "" Then
                    e.Appearance.BackColor = Color.FromArgb(Val(dr1.Item("BK_COLOR").ToString()))
                    e.Appearance.ForeColor = Color.FromArgb(Val(dr1.Item("FORE_COLOR").ToString()))
                    If dr1.Item("B_BOLD").ToString() = "1" Then
                        e.Appearance.Font = New Font(e.Appearance.Font.FontFamily, e.Appearance.Font.Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                    End If
                    Exit Sub
                ElseIf dr1.Item("STR1").ToString() = "不为空且不为0" AndAlso dr.Item(colName).ToString().Trim() <> "" AndAlso Val(dr.Item(colName).ToString()) <> 0 Then
                    e.Appearance.BackColor = Color.FromArgb(Val(dr1.Item("BK_COLOR").ToString()))
                    e.Appearance.ForeColor = Color.FromArgb(Val(dr1.Item("FORE_COLOR").ToString()))
                    If dr1.Item("B_BOLD").ToString() = "1" Then
                        e.Appearance.Font = New Font(e.Appearance.Font.FontFamily, e.Appearance.Font.Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                    End If
                    Exit Sub
                ElseIf dr1.Item("STR1").ToString() = "为空或为0" AndAlso Val(dr.Item(colName).ToString()) = 0 Then
                    e.Appearance.BackColor = Color.FromArgb(Val(dr1.Item("BK_COLOR").ToString()))
                    e.Appearance.ForeColor = Color.FromArgb(Val(dr1.Item("FORE_COLOR").ToString()))
                    If dr1.Item("B_BOLD").ToString() = "1" Then
                        e.Appearance.Font = New Font(e.Appearance.Font.FontFamily, e.Appearance.Font.Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                    End If
                    Exit Sub
                ElseIf dr1.Item("STR1").ToString() = "等于" AndAlso dr.Item(colName).ToString() = ReplaceSQL(dr1.Item("VAL1").ToString(), dr) Then
                    e.Appearance.BackColor = Color.FromArgb(Val(dr1.Item("BK_COLOR").ToString()))
                    e.Appearance.ForeColor = Color.FromArgb(Val(dr1.Item("FORE_COLOR").ToString()))
                    If dr1.Item("B_BOLD").ToString() = "1" Then
                        e.Appearance.Font = New Font(e.Appearance.Font.FontFamily, e.Appearance.Font.Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                    End If
                    Exit Sub
                ElseIf dr1.Item("STR1").ToString() = "不等于" AndAlso dr.Item(colName).ToString() <> ReplaceSQL(dr1.Item("VAL1").ToString(), dr) Then
                    e.Appearance.BackColor = Color.FromArgb(Val(dr1.Item("BK_COLOR").ToString()))
                    e.Appearance.ForeColor = Color.FromArgb(Val(dr1.Item("FORE_COLOR").ToString()))
                    If dr1.Item("B_BOLD").ToString() = "1" Then
                        e.Appearance.Font = New Font(e.Appearance.Font.FontFamily, e.Appearance.Font.Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                    End If
                    Exit Sub
                ElseIf dr1.Item("STR1").ToString() = "在范围内" Then
                    Try

                        For Each item As String In dr1.Item("VAL1").ToString().Split(",")
                            If item = dr.Item(colName).ToString() Then
                                e.Appearance.BackColor = Color.FromArgb(Val(dr1.Item("BK_COLOR").ToString()))
                                e.Appearance.ForeColor = Color.FromArgb(Val(dr1.Item("FORE_COLOR").ToString()))
                                If dr1.Item("B_BOLD").ToString() = "1" Then
                                    e.Appearance.Font = New Font(e.Appearance.Font.FontFamily, e.Appearance.Font.Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                                End If
                                Exit Sub
                            End If
                        Next
                    Catch ex As Exception

                    End Try

                ElseIf dr1.Item("STR1").ToString() = "不在范围内" Then
                    Try

                        For Each item As String In dr1.Item("VAL1").ToString().Split(",")
                            If item = dr.Item(colName).ToString() Then
                                Exit Try
                            End If
                        Next
                        e.Appearance.BackColor = Color.FromArgb(Val(dr1.Item("BK_COLOR").ToString()))
                        e.Appearance.ForeColor = Color.FromArgb(Val(dr1.Item("FORE_COLOR").ToString()))
                        If dr1.Item("B_BOLD").ToString() = "1" Then
                            e.Appearance.Font = New Font(e.Appearance.Font.FontFamily, e.Appearance.Font.Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                        End If
                        Exit Sub
                    Catch ex As Exception

                    End Try

                ElseIf dr1.Item("STR1").ToString() = "大于" AndAlso Val(dr.Item(colName).ToString()) > Val(ReplaceSQL(dr1.Item("VAL1").ToString(), dr)) Then
                    e.Appearance.BackColor = Color.FromArgb(Val(dr1.Item("BK_COLOR").ToString()))
                    e.Appearance.ForeColor = Color.FromArgb(Val(dr1.Item("FORE_COLOR").ToString()))
                    If dr1.Item("B_BOLD").ToString() = "1" Then
                        e.Appearance.Font = New Font(e.Appearance.Font.FontFamily, e.Appearance.Font.Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                    End If
                    Exit Sub
                ElseIf dr1.Item("STR1").ToString() = "大于等于" AndAlso Val(dr.Item(colName).ToString()) >= Val(ReplaceSQL(dr1.Item("VAL1").ToString(), dr)) Then
                    e.Appearance.BackColor = Color.FromArgb(Val(dr1.Item("BK_COLOR").ToString()))
                    e.Appearance.ForeColor = Color.FromArgb(Val(dr1.Item("FORE_COLOR").ToString()))
                    If dr1.Item("B_BOLD").ToString() = "1" Then
                        e.Appearance.Font = New Font(e.Appearance.Font.FontFamily, e.Appearance.Font.Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                    End If
                    Exit Sub
                ElseIf dr1.Item("STR1").ToString() = "小于" AndAlso Val(dr.Item(colName).ToString()) < Val(ReplaceSQL(dr1.Item("VAL1").ToString(), dr)) Then
                    e.Appearance.BackColor = Color.FromArgb(Val(dr1.Item("BK_COLOR").ToString()))
                    e.Appearance.ForeColor = Color.FromArgb(Val(dr1.Item("FORE_COLOR").ToString()))
                    If dr1.Item("B_BOLD").ToString() = "1" Then
                        e.Appearance.Font = New Font(e.Appearance.Font.FontFamily, e.Appearance.Font.Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                    End If
                    Exit Sub
                ElseIf dr1.Item("STR1").ToString() = "小于等于" AndAlso Val(dr.Item(colName).ToString()) <= Val(ReplaceSQL(dr1.Item("VAL1").ToString(), dr)) Then
                    e.Appearance.BackColor = Color.FromArgb(Val(dr1.Item("BK_COLOR").ToString()))
                    e.Appearance.ForeColor = Color.FromArgb(Val(dr1.Item("FORE_COLOR").ToString()))
                    If dr1.Item("B_BOLD").ToString() = "1" Then
                        e.Appearance.Font = New Font(e.Appearance.Font.FontFamily, e.Appearance.Font.Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                    End If
                    Exit Sub
                ElseIf dr1.Item("STR1").ToString() = "长度大于等于" AndAlso Val(dr.Item(colName).ToString().Length) >= Val(dr1.Item("VAL1").ToString()) Then
                    e.Appearance.BackColor = Color.FromArgb(Val(dr1.Item("BK_COLOR").ToString()))
                    e.Appearance.ForeColor = Color.FromArgb(Val(dr1.Item("FORE_COLOR").ToString()))
                    If dr1.Item("B_BOLD").ToString() = "1" Then
                        e.Appearance.Font = New Font(e.Appearance.Font.FontFamily, e.Appearance.Font.Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                    End If
                    Exit Sub
                ElseIf dr1.Item("STR1").ToString() = "长度小于等于" AndAlso Val(dr.Item(colName).ToString().Length) <= Val(dr1.Item("VAL1").ToString()) Then
                    e.Appearance.BackColor = Color.FromArgb(Val(dr1.Item("BK_COLOR").ToString()))
                    e.Appearance.ForeColor = Color.FromArgb(Val(dr1.Item("FORE_COLOR").ToString()))
                    If dr1.Item("B_BOLD").ToString() = "1" Then
                        e.Appearance.Font = New Font(e.Appearance.Font.FontFamily, e.Appearance.Font.Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                    End If
                    Exit Sub
                ElseIf dr1.Item("STR1").ToString() = "相似于" AndAlso ReplaceSQL(dr1.Item("VAL1").ToString(), dr).ToString().Contains(dr.Item(colName).ToString()) Then
                    e.Appearance.BackColor = Color.FromArgb(Val(dr1.Item("BK_COLOR").ToString()))
                    e.Appearance.ForeColor = Color.FromArgb(Val(dr1.Item("FORE_COLOR").ToString()))
                    If dr1.Item("B_BOLD").ToString() = "1" Then
                        e.Appearance.Font = New Font(e.Appearance.Font.FontFamily, e.Appearance.Font.Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                    End If
                    Exit Sub
                ElseIf dr1.Item("STR1").ToString() = "不相似于" AndAlso Not ReplaceSQL(dr1.Item("VAL1").ToString(), dr).ToString().Contains(dr.Item(colName).ToString()) Then
                    e.Appearance.BackColor = Color.FromArgb(Val(dr1.Item("BK_COLOR").ToString()))
                    e.Appearance.ForeColor = Color.FromArgb(Val(dr1.Item("FORE_COLOR").ToString()))
                    If dr1.Item("B_BOLD").ToString() = "1" Then
                        e.Appearance.Font = New Font(e.Appearance.Font.FontFamily, e.Appearance.Font.Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                    End If
                    Exit Sub
                Else
                    ' The date rules add VAL1 days to the cell's date and compare the sum with
                    ' today. A date ten days back with VAL1 10 lands on today and satisfies both
                    ' rules. Empty or unparseable dates fall into the Catch, and the loop moves on
                    ' to the next rule.
                    Try
                        If dr1.Item("STR1").ToString() = "日期+X天大于等于今天" Then
                            If Not dr.Item(colName).ToString() = "" AndAlso Date.Compare(Convert.ToDateTime(dr.Item(colName).ToString()).AddDays(Val(dr1.Item("VAL1").ToString())), Date.Today) >= 0 Then
                                e.Appearance.BackColor = Color.FromArgb(Val(dr1.Item("BK_COLOR").ToString()))
                                e.Appearance.ForeColor = Color.FromArgb(Val(dr1.Item("FORE_COLOR").ToString()))
                                If dr1.Item("B_BOLD").ToString() = "1" Then
                                    e.Appearance.Font = New Font(e.Appearance.Font.FontFamily, e.Appearance.Font.Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                                End If
                                Exit Sub
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                    Try
                        If dr1.Item("STR1").ToString() = "日期+X天小于等于今天" Then
                            If Not dr.Item(colName).ToString() = "" AndAlso Date.Compare(Convert.ToDateTime(dr.Item(colName).ToString()).AddDays(Val(dr1.Item("VAL1").ToString())), Date.Today) <= 0 Then
                                e.Appearance.BackColor = Color.FromArgb(Val(dr1.Item("BK_COLOR").ToString()))
                                e.Appearance.ForeColor = Color.FromArgb(Val(dr1.Item("FORE_COLOR").ToString()))
                                If dr1.Item("B_BOLD").ToString() = "1" Then
                                    e.Appearance.Font = New Font(e.Appearance.Font.FontFamily, e.Appearance.Font.Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                                End If
                                Exit Sub
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Row handle under the mouse for hot-tracking. It is -999 before the first move and -1 once
    ''' the pointer leaves the rows.
    ''' </summary>
    Dim currentRowHandle As Integer = -999

    ''' <summary>
    ''' Only data rows (handle 0 or above) run AutoCalc, so the new-item row, whose handle is
    ''' negative, is not recalculated. The edited field is still recorded in ChangedColumns.
    ''' </summary>
    Private Sub columnValueChanged(sender As Object, e As CellValueChangedEventArgs)
        If e.RowHandle >= 0 Then
            Dim row As DataRow = DirectCast(MainView, GridView).GetDataRow(e.RowHandle)
            If row Is Nothing Then
                Exit Sub
            End If
            AutoCalc(row, e.Column.FieldName.ToUpper())
        End If

        If Not ChangedColumns.Contains(e.Column.FieldName.ToUpper()) Then
            ChangedColumns.Add(e.Column.FieldName.ToUpper())
        End If

    End Sub
    ''' <summary>
    ''' Upper-case names of fields edited or recalculated. No method of this class clears it.
    ''' isChangeColumn compares exactly, so callers must pass names in upper case.
    ''' </summary>
    Public ChangedColumns As New ArrayList()
    Public Function isChangeColumn(ByVal col As String) As Boolean
        Return ChangedColumns.Contains(col)
    End Function
    ''' <summary>
    ''' Turns the selected row handles into DataRows. Returns Nothing for an empty grid, an empty
    ''' selection or any exception. Handles of group rows have no DataRow, so they give Nothing
    ''' entries in the array.
    ''' </summary>
    Private Function GetMultiSelectedDataRow(ByVal grd As GridControl) As DataRow()
        Try
            Dim grv As GridView = grd.MainView
            If grv.RowCount = 0 Then
                Return Nothing
            End If
            Dim selectedHandles() As Integer = grv.GetSelectedRows()

            If selectedHandles.Length <> 0 Then
                Dim drs(selectedHandles.Length - 1) As DataRow
                For i As Integer = 0 To selectedHandles.Length - 1
                    drs(i) = grv.GetDataRow(selectedHandles(i))
                Next
                Return drs
            Else
                Return Nothing
            End If

        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Tracks the row under the mouse and refreshes only the rows whose highlight changes: the old
    ''' and new rows when the pointer moves between rows, or the last tracked row when it leaves the
    ''' rows. Nothing is refreshed while an editor is open. If the pointer leaves during editing,
    ''' currentRowHandle keeps its old value.
    ''' </summary>
    Private Sub hotTrackMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim grdView As GridView = DirectCast(MainView, GridView)
        Dim hitInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = grdView.CalcHitInfo(e.Location)
        Dim isRowChanged As Boolean = False

        ' A change counts only for a real data row (handle 0 or above) that differs from the
        ' tracked one. Hovering over group rows therefore never moves the highlight.
        If currentRowHandle <> hitInfo.RowHandle AndAlso hitInfo.RowHandle >= 0 Then
            isRowChanged = True
        End If

        Dim oldRowHandle As Integer

        If hitInfo.InRow Then
            oldRowHandle = currentRowHandle
            currentRowHandle = hitInfo.RowHandle
        Else
            If grdView.IsEditing Then
                Exit Sub
            End If
            grdView.RefreshRow(currentRowHandle)
            currentRowHandle = -1
        End If

        If isRowChanged Then
            If grdView.IsEditing Then
                Exit Sub
            End If
            grdView.RefreshRow(oldRowHandle)
            grdView.RefreshRow(currentRowHandle)
        End If
    End Sub

    ''' <summary>
    ''' Paints the hovered row with one colour when it is also selected, with white text, and with
    ''' another colour otherwise. HighPriority lets these colours win over the odd-row and focus
    ''' appearances.
    ''' </summary>
    Private Sub hotTrackRowStyle(ByVal sender As Object, ByVal e As RowStyleEventArgs)
        Dim grdView As GridView = DirectCast(MainView, GridView)

        If e.RowHandle = currentRowHandle AndAlso grdView.IsRowSelected(currentRowHandle) Then
            e.Appearance.BackColor = Color.FromArgb(65, 105, 225)
            e.Appearance.ForeColor = Color.White
            e.HighPriority = True
        ElseIf e.RowHandle = currentRowHandle Then
            e.Appearance.BackColor = Color.FromArgb(0, 206, 209)
            e.HighPriority = True
        End If
    End Sub
    ''' <summary>
    ''' Duplicate check. The B_CHK_RPT fields of each added or modified row are concatenated without
    ''' a separator into one key: values "X1" and "20" give "X120". The key is matched against every
    ''' non-deleted row, where a second match means an in-memory duplicate, then against the
    ''' database table named by dt.TableName, excluding the row's own keyCode value. Returns the
    ''' first message, an exception message, or empty when no duplicate is found.
    ''' </summary>
    Public Function CheckRptData(ByVal keyCode As String) As String
        Dim dt As DataTable
        Try
            dt = DataSource
        Catch ex As Exception
            Return ""
        End Try
        If MathDt Is Nothing Then
            Return ""
        End If
        Dim wd As New DevExpress.Utils.WaitDialogForm("0/" + dt.Rows.Count.ToString(), "请稍后")
        Dim i As Integer = 0
        Dim colRptList As String = ""

        ' colRptList joins the flagged field names with ||, so the database query concatenates the
        ' same fields before comparing them with the in-memory key.
        For Each dr As DataRow In MathDt.Rows
            If dr.Item("B_CHK_RPT").ToString() = "1" Then
                If colRptList = "" Then
                    colRptList = dr.Item("COL_FIELD").ToString()
                Else
                    colRptList = colRptList + "||" + dr.Item("COL_FIELD").ToString()
                End If
            End If
        Next
        Try
            For Each dr As DataRow In dt.Rows
                i += 1
                wd.Caption = i.ToString() + "/" + dt.Rows.Count.ToString()
                If dr.RowState = DataRowState.Deleted Then
                    Continue For
                End If
                ' Unchanged rows are not checked themselves, but the inner loop still counts them
                ' as matches for other rows.
                If dr.RowState = DataRowState.Unchanged Then
                    Continue For
                End If
                Dim rptval As String = ""
                For Each chkCol As DataRow In MathDt.Rows
                    If chkCol.Item("B_CHK_RPT").ToString() = "1" Then
                        rptval = rptval + dr.Item(chkCol.Item("COL_FIELD").ToString()).ToString()
                    End If
                Next
                ' A row whose flagged fields are all empty yields an empty key and is not checked.
                If rptval = "" Then
                    Continue For
                End If
                Dim matchCount As Integer = 0
                For Each dr2 As DataRow In dt.Rows
                    If dr2.RowState = DataRowState.Deleted Then
                        Continue For
                    End If
                    Dim rptval2 As String = ""
                    For Each chkCol As DataRow In MathDt.Rows
                        If chkCol.Item("B_CHK_RPT").ToString() = "1" Then
                            rptval2 = rptval2 + dr2.Item(chkCol.Item("COL_FIELD").ToString()).ToString()
                        End If
                    Next
                    If rptval2 = rptval Then
                        matchCount = matchCount + 1
                    End If
                    ' The row always matches itself once, so a count of 2 means some other row has
                    ' the same key.
                    If matchCount = 2 Then
                        Return "检测到重复信息【" + rptval + "】，请检查，并避免重复数据！"
                    End If
                Next

                ' The keyCode value is inserted without quotes, so keyCode must name a column
                ' whose value can stand unquoted in SQL, such as a number.
                Dim existsql As String = "select count(*) from " + dt.TableName + " where " + colRptList + "='" + rptval.Replace("'", "''") + "' and " + keyCode + " <> " + dr(keyCode).ToString()
                Dim exists As String = UIProxy.GetSingleValBySQL(existsql)
                If Val(exists) > 0 Then
                    Return "检测到数据库有重复信息【" + rptval + "】，请检查，并避免重复录入！"
                End If
            Next
        Catch ex As Exception
            Return ex.Message
        Finally
            wd.Close()
            wd.Dispose()
        End Try
        Return ""

    End Function
    ''' <summary>
    ''' Context menu built by InitGrid. cmsOpening inserts and removes its label items at fixed
    ''' indices 9 and 10.
    ''' </summary>
    Dim cms As ContextMenuStrip
End Class
