' Shows a daily sales summary in a host grid and lets the user drill into it through modal
' dialogs. ShowData fills the grid with one row per calendar day, newest first, keeps the grid and
' connection in fields, and hooks click handlers that ClearData later unhooks. Double-clicking a
' day or choosing the context-menu item opens that day's trades joined to item titles. While that
' dialog is open, _dgvsub points at its grid, and the sub handlers read its current row to open a
' buyer's or an item's full history, launch the item's url, or copy cells.
Imports JetOleDb
Imports TaoBaoCommon
Public Class ReportBaseInfo
    Implements IReport
    Private _dgv As DataGridView
    ''' <summary>
    ''' Set only while the day-detail dialog is open and reset to Nothing after it closes; the sub
    ''' handlers test it for Nothing before reading rows.
    ''' </summary>
    Private _dgvsub As DataGridView
    Private _Conn As OleDbConnection

    Public Sub ShowData(ByVal conn As JetOleDb.OleDbConnection, ByVal dgv As System.Windows.Forms.DataGridView) Implements IReport.ShowData
        Dim cmd As New OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = conn
        ' DateValue drops the time part, so all trades of one day fall into one group. For two
        ' trades that day, 2 at 1.5 and 1 at 3, the row shows count 2 and total 6. The select
        ' order makes columns 1 and 2 the count and the total that are right-aligned below.
        cmd.CommandText = "SELECT DateValue(tradedate) as 日期,count(*) as 成交次数,round(sum(amount*price),2) as 成交额  " _
                          & " from tblTaoBaoTrade group by  " _
                          & " DateValue(tradedate) order by  DateValue(tradedate) desc "
        da.SelectCommand = cmd
        da.Fill(ds)
        dgv.DataSource = ds.Tables(0)
        dgv.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Each call adds one subscription per event and ClearData removes one, so ShowData and
        ' ClearData need to alternate for a click to run each handler once.
        AddHandler dgv.MouseClick, AddressOf dgv_MouseClick
        AddHandler dgv.DoubleClick, AddressOf dgv_DoubleClick
        _dgv = dgv
        _Conn = conn

    End Sub

    Private Sub dgv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Takes the same path as the menu item; viewdata_Click ignores its arguments, so Nothing
        ' is passed.
        viewdata_Click(Nothing, Nothing)
    End Sub

    Private Sub dgv_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' A fresh menu is built on every right click and shown at the click point in grid
            ' coordinates.
            Dim mi As New MenuItem("查看详细成交记录(&V)...")
            AddHandler mi.Click, AddressOf viewdata_Click
            Dim sep As MenuItem = New MenuItem("-")
            Dim copy As New MenuItem("复制当前选中的单元格(&C)...", AddressOf copydata_Click)
            copy.Shortcut = Shortcut.CtrlC
            Dim cm As New ContextMenu
            cm.MenuItems.Add(mi)
            cm.MenuItems.Add(sep)
            cm.MenuItems.Add(copy)
            cm.Show(_dgv, e.Location)
        End If
    End Sub

    Private Sub copydata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _dgv Is Nothing Then Exit Sub
        If _dgv.SelectedCells.Count = 0 Then Exit Sub
        ' GetClipboardContent takes the selected cells; the count check above stops an empty
        ' selection before this call.
        Clipboard.SetDataObject(_dgv.GetClipboardContent)

    End Sub
    Private Sub viewdata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _dgv.CurrentRow Is Nothing Then
            Exit Sub
        End If
        ' The day cell is converted to a string here and sent as the query parameter; DateDiff in
        ' days being 0 then matches every trade on that calendar day, whatever its time.
        Dim strDate As String = _dgv.CurrentRow.Cells("日期").Value

        Dim cmd As New OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = _Conn
        ' url and itemid are selected only so that ie_Click and viewTrade_Click can read them by
        ' name; they are hidden after binding. The select order fixes the indexes used below:
        ' title, buyer, level, price, amount, time, url, itemid.
        cmd.CommandText = "select b.title as 商品名称,a.buyernick as 买家,a.buyernickLevel as 信誉级别" _
                    & " ,a.price as 价格,a.amount as 数量,a.tradedate as 时间,b.url,b.itemid" _
                    & " from (SELECT * FROM tblTaoBaoTrade where DateDiff('d',?,tradedate)=0" _
                    & " ) as a ,tblTaoBaoItem as b where a.itemid=b.itemid  order by a.tradedate"
        ' OleDb binds ? placeholders by position, so the parameter name is only a label.
        cmd.Parameters.AddWithValue("@tradedate", strDate)
        da.SelectCommand = cmd
        da.Fill(ds)

        Dim frm As New frmReportSub
        frm.Text = strDate & "的成交记录"
        ' Must be set before the dialog opens, since its handlers reach the grid only through this
        ' field.
        _dgvsub = frm.dgv
        _dgvsub.DataSource = ds.Tables(0)

        _dgvsub.Columns(0).Width = 300
        _dgvsub.Columns(1).Width = 98
        _dgvsub.Columns(2).Width = 80
        _dgvsub.Columns(3).Width = 60
        _dgvsub.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        _dgvsub.Columns(4).Width = 60
        _dgvsub.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        _dgvsub.Columns(5).Width = 100
        _dgvsub.Columns(6).Visible = False
        _dgvsub.Columns(7).Visible = False

        frm.Width = 800
        
        AddHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        AddHandler _dgvsub.DoubleClick, AddressOf dgvsub_DoubleClick
        ' ShowDialog blocks until the user closes the form, so the unhooking and the reset below
        ' run only then.
        frm.ShowDialog()

        RemoveHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        RemoveHandler _dgvsub.DoubleClick, AddressOf dgvsub_DoubleClick
        _dgvsub = Nothing
        frm.Dispose()

    End Sub

    Private Sub dgvsub_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgvsub.CurrentRow Is Nothing Then Exit Sub
        ' A double-click on the buyer column opens that buyer's history; on any other column it
        ' opens the item's history.
        If _dgvsub.Columns(_dgvsub.CurrentCell.ColumnIndex).Name = "买家" Then
            viewBuyer_Click(Nothing, Nothing)
        Else
            viewTrade_Click(Nothing, Nothing)
        End If

    End Sub
    Private Sub dgvsub_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then

            Dim open As New MenuItem("打开网页查看(&P)...", AddressOf ie_Click)
            Dim sep As MenuItem = New MenuItem("-")
            Dim viewtrade As New MenuItem("查看商品所有成交记录(&V)...", AddressOf viewTrade_Click)
            Dim viewbuyer As New MenuItem("查看买家所有成交记录(&B)...", AddressOf viewBuyer_Click)
            Dim sep2 As MenuItem = New MenuItem("-")
            Dim copy As New MenuItem("复制当前选中的单元格(&C)...", AddressOf copydatasub_Click)
            copy.Shortcut = Shortcut.CtrlC
            Dim cm As New ContextMenu
            cm.MenuItems.Add(viewtrade)
            cm.MenuItems.Add(viewbuyer)
            cm.MenuItems.Add(sep)
            cm.MenuItems.Add(open)
            cm.MenuItems.Add(sep2)
            cm.MenuItems.Add(copy)
            cm.Show(_dgvsub, e.Location)
        End If
    End Sub
    Private Sub copydatasub_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _dgvsub Is Nothing Then Exit Sub
        If _dgvsub.SelectedCells.Count = 0 Then Exit Sub
        Clipboard.SetDataObject(_dgvsub.GetClipboardContent)

    End Sub
    Private Sub viewBuyer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _dgvsub Is Nothing Then Exit Sub
        If _dgvsub.CurrentRow Is Nothing Then Exit Sub
        Dim frm As New frmReportSub
        Dim strBuyer As String
        ' The nick goes in as a parameter, and the result opens as a second modal dialog over the
        ' day detail.
        strBuyer = _dgvsub.CurrentRow.Cells("买家").Value
        frm.Text = strBuyer & "的所有成交记录"
        Dim cmd As New OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = _Conn
        cmd.CommandText = "select  title  as 商品名称, buyernick as 买家,buyernickLevel as 信誉级别, a.price as 价格,amount as 数量,tradedate as 成交时间" _
                    & " from (select * from tblTaoBaoTrade " _
                    & " where  buyernick=?) as a,tblTaoBaoItem as b" _
                    & " where a.itemid=b.itemid  order by tradedate"
        cmd.Parameters.AddWithValue("@buyernick", strBuyer)
        da.SelectCommand = cmd
        da.Fill(ds)
        frm.dgv.DataSource = ds.Tables(0)
        frm.dgv.Columns(0).Width = 300
        frm.dgv.Columns(1).Width = 98
        frm.dgv.Columns(2).Width = 80
        frm.dgv.Columns(3).Width = 60
        frm.dgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm.dgv.Columns(4).Width = 60
        frm.dgv.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm.dgv.Columns(5).Width = 100

        frm.Width = 760
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub viewTrade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _dgvsub Is Nothing Then Exit Sub
        If _dgvsub.CurrentRow Is Nothing Then Exit Sub
        Dim frm As New frmReportSub
        ' Read from the hidden itemid column. The query below lists the item's trades newest
        ' first, and in its select order columns 2 and 3 are price and amount.
        Dim intItemID As Integer = _dgvsub.CurrentRow.Cells("itemid").Value
        frm.Text = _dgvsub.CurrentRow.Cells("商品名称").Value & "的所有成交记录"
        Dim cmd As New OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = _Conn
        cmd.CommandText = "select buyernick as 买家,buyernickLevel as 信誉级别, price as 价格,amount as 数量,tradedate as 成交时间 " _
                            & " from  tblTaoBaoTrade  where  itemid=" & intItemID & " order by tradedate desc"
        da.SelectCommand = cmd
        da.Fill(ds)
        frm.dgv.DataSource = ds.Tables(0)
        frm.dgv.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm.dgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm.ShowDialog()
        frm.Dispose()

    End Sub
    Private Sub ie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _dgvsub Is Nothing Then Exit Sub
        ' Uses SelectedRows rather than CurrentRow, so nothing opens unless a whole row is
        ' selected; the url is then handed to Process.Start.
        If _dgvsub.SelectedRows.Count = 0 Then Exit Sub
        Dim url As String = _dgvsub.SelectedRows(0).Cells("url").Value
        System.Diagnostics.Process.Start(url)
    End Sub
    Public Sub ClearData() Implements IReport.ClearData
        ' Relies on ShowData having stored the grid in _dgv; if this runs before ShowData, _dgv is
        ' Nothing.
        RemoveHandler _dgv.MouseClick, AddressOf dgv_MouseClick
        RemoveHandler _dgv.DoubleClick, AddressOf dgv_DoubleClick
    End Sub

End Class
