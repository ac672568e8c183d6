' Counts distinct buyers at each credit level from the trade table and shows them in a grid passed
' in by the caller. ShowData runs the summary query, attaches mouse handlers to that grid and
' stores the grid and connection in fields. The handlers read those fields later, so ShowData must
' run before any handler fires or ClearData is called. A double-click or the context menu opens a
' modal sub-form listing the buyers of the selected level. That sub-grid has its own copy menu,
' wired only while the dialog is open.
Imports TaoBaoDB
Imports JetOleDb

Public Class ReportBuyerLevel
    Implements IReport
    Private _dgv As DataGridView
    Private _dgvsub As DataGridView
    Private _Conn As OleDbConnection


    Public Sub ShowData(ByVal conn As JetOleDb.OleDbConnection, ByVal dgv As System.Windows.Forms.DataGridView) Implements IReport.ShowData
        Dim cmd As New OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = conn
        ' The inner query reduces trades to one row per buyer and level, so count(*) counts
        ' buyers, not trades: a buyer with three trades at one level adds 1. Column 0 is the raw
        ' level, later read by name as the lookup key; column 1 repeats it under the display
        ' header.
        cmd.CommandText = "select buyernickLevel, buyernickLevel as 信誉级别,count(*) as 人数  from    (select buyernick,buyernickLevel from tblTaoBaoTrade   group by buyernick,buyernickLevel) group by buyernickLevel"
        da.SelectCommand = cmd
        da.Fill(ds)
        dgv.DataSource = ds.Tables(0)
        ' Column 0 is hidden but still read by viewdata_Click; column 2 is the count.
        dgv.Columns(0).Visible = False
        dgv.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Every ShowData call adds one more subscription, and ClearData removes one, so calls
        ' should be paired or each click runs the handler once per extra subscription.
        AddHandler dgv.MouseClick, AddressOf dgv_MouseClick
        AddHandler dgv.DoubleClick, AddressOf dgv_DoubleClick
        _dgv = dgv
        _Conn = conn
    End Sub
    Public Sub ClearData() Implements IReport.ClearData
        ' Relies on _dgv from ShowData; before ShowData it is Nothing and this line throws.
        RemoveHandler _dgv.MouseClick, AddressOf dgv_MouseClick
        RemoveHandler _dgv.DoubleClick, AddressOf dgv_DoubleClick
    End Sub
    Private Sub dgv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' viewdata_Click ignores its arguments and works on _dgv.CurrentRow.
        viewdata_Click(Nothing, Nothing)
    End Sub
    Private Sub dgv_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A new menu is built on every right-click; other buttons do nothing.
        If e.Button = MouseButtons.Right Then
            Dim popupMenu1 As ContextMenu
            Dim menu_Item_Check As MenuItem
            menu_Item_Check = New MenuItem("查看买家(&V)...")
            Dim menuItemSpace As MenuItem
            menuItemSpace = New MenuItem("-")
            Dim menu_Item_Copy As MenuItem
            menu_Item_Copy = New MenuItem("复制当前选中的单元格(&C)...", New EventHandler(AddressOf copydata_Click))
            menu_Item_Copy.Shortcut = Shortcut.CtrlC
            '将定制好的菜项添加到菜单中。
            AddHandler menu_Item_Check.Click, AddressOf viewdata_Click
            popupMenu1 = New ContextMenu()
            popupMenu1.MenuItems.Add(menu_Item_Check)
            popupMenu1.MenuItems.Add(menuItemSpace)
            popupMenu1.MenuItems.Add(menu_Item_Copy)
            popupMenu1.Show(_dgv, e.Location)
        End If
    End Sub
    Private Sub copydata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv Is Nothing Then Exit Sub
        If _dgv.SelectedCells.Count = 0 Then Exit Sub
        ' Copies only the selected cells, in the grid's clipboard format.
        Clipboard.SetDataObject(_dgv.GetClipboardContent)
    End Sub
    Private Sub viewdata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv.CurrentRow Is Nothing Then Exit Sub
        Dim buyernickLevel As String = _dgv.CurrentRow.Cells("buyernickLevel").Value
        Dim cmd As New OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = _Conn
        ' Grouping by buyer returns each buyer once for the chosen level.
        cmd.CommandText = "select buyernick as 买家,buyernickLevel as 信誉级别 from  tblTaoBaoTrade  where   buyernickLevel=? group by buyernick,buyernickLevel"
        ' The OLE DB "?" placeholder is positional; a Nothing level is sent as an empty string.
        cmd.Parameters.AddWithValue("?", If(buyernickLevel, ""))
        da.SelectCommand = cmd
        da.Fill(ds)

        Dim frmSub As New frmReportSub
        frmSub.Text = "信誉级别为" & _dgv.CurrentRow.Cells("信誉级别").Value & "的买家"
        _dgvsub = frmSub.dgv
        ' _dgvsub is set before the handler is attached so copydatasub_Click finds the sub-grid;
        ' after the modal ShowDialog returns, the handler and field are cleared before the form is
        ' disposed.
        AddHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        frmSub.dgv.DataSource = ds.Tables(0)
        frmSub.ShowDialog()
        RemoveHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        _dgvsub = Nothing
        frmSub.Dispose()
    End Sub
    Private Sub dgvsub_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            Dim popupMenu1 As ContextMenu
            Dim menu_Item_Copy As MenuItem
            menu_Item_Copy = New MenuItem("复制当前选中的单元格(&C)...", New EventHandler(AddressOf copydatasub_Click))
            menu_Item_Copy.Shortcut = Shortcut.CtrlC
            popupMenu1 = New ContextMenu()
            popupMenu1.MenuItems.Add(menu_Item_Copy)
            popupMenu1.Show(_dgvsub, e.Location)
        End If
    End Sub
    Private Sub copydatasub_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgvsub Is Nothing Then Exit Sub
        If _dgvsub.SelectedCells.Count = 0 Then Exit Sub
        Clipboard.SetDataObject(_dgvsub.GetClipboardContent)
    End Sub

End Class
