' Lists every item with its stored statistics and totals computed from trade records, most sold in
' 30 days first. ShowData fills and formats the caller's grid, attaches click handlers and keeps
' the grid and connection for them. The context menu and double-click lead to a modal list of one
' item's trades. Another menu item opens the item's page in the default handler. Hidden columns
' carry the item id and URL that these handlers read by name.
Imports TaoBaoDB
Imports JetOleDb

Public Class ReportTaoBaoItemInfo
    Implements IReport
    Private _dgv As DataGridView
    Private _Conn As OleDbConnection
    Private _dgvsub As DataGridView

    Public Sub ShowData(ByVal conn As JetOleDb.OleDbConnection, ByVal dgv As System.Windows.Forms.DataGridView) Implements IReport.ShowData
        Dim cmd As New OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = conn
        ' The left join keeps items with no trades, whose 成交数量 and 成交额 come back null. 成交额
        ' multiplies amount by the trade price before summing: 2 at 9.99 plus 1 at 5 gives 24.98
        ' after rounding to two places.
        cmd.CommandText = "select b.itemid, b.url,b.title as 商品名称,b.tradecount3 as 30天成交数量,ViewCount as 浏览次数,CollectionCount as 收藏人气,a.成交数量,a.成交额,lastUpdate as 下架时间,b.price as 价格 from tblTaoBaoItem as b left join(select itemid,sum(amount) as 成交数量,round(sum(amount*price),2) as 成交额 from  tblTaoBaoTrade group by itemid) as a on a.itemid=b.itemid order by b.tradecount3 desc"
        da.SelectCommand = cmd
        da.Fill(ds)
        dgv.DataSource = ds.Tables(0)
        ' Columns 0 (itemid) and 1 (url) are hidden yet read by name in viewdata_Click and
        ' ie_Click; the numeric columns 3–7 and 9 are right-aligned, while column 8 keeps the
        ' default width and alignment.
        dgv.Columns(0).Visible = False
        dgv.Columns(1).Visible = False
        dgv.Columns(2).Width = 150
        dgv.Columns(3).Width = 88
        dgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(4).Width = 60
        dgv.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(5).Width = 60
        dgv.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(6).Width = 60
        dgv.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(7).Width = 50
        dgv.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(9).Width = 50
        dgv.Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Each ShowData adds one subscription and ClearData removes one, so the calls must stay
        ' paired.
        AddHandler dgv.MouseClick, AddressOf dgv_MouseClick
        AddHandler dgv.DoubleClick, AddressOf dgv_DoubleClick
        _dgv = dgv
        _Conn = conn
    End Sub
    Public Sub ClearData() Implements IReport.ClearData
        ' Needs _dgv from ShowData; it is Nothing before that.
        RemoveHandler _dgv.MouseClick, AddressOf dgv_MouseClick
        RemoveHandler _dgv.DoubleClick, AddressOf dgv_DoubleClick
    End Sub
    Private Sub dgv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' viewdata_Click ignores sender and e.
        viewdata_Click(Nothing, Nothing)
    End Sub
    Private Sub dgv_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            Dim popupMenu1 As ContextMenu
            Dim menu_Item_Check As MenuItem
            menu_Item_Check = New MenuItem("查看详细成交记录(&V)...")
            Dim menuItemSpace As MenuItem
            menuItemSpace = New MenuItem("-")
            Dim menu_Item_Open As MenuItem
            menu_Item_Open = New MenuItem("打开网页查看(&P)...")
            Dim menuItemSpace1 As MenuItem
            menuItemSpace1 = New MenuItem("-")
            Dim menu_Item_Copy As MenuItem
            menu_Item_Copy = New MenuItem("复制当前选中的单元格(&C)...", New EventHandler(AddressOf copydata_Click))
            menu_Item_Copy.Shortcut = Shortcut.CtrlC
            '将定制好的菜项添加到菜单中。
            AddHandler menu_Item_Check.Click, AddressOf viewdata_Click
            ' The view item and the open item act on the current row, not on the clicked cell.
            AddHandler menu_Item_Open.Click, AddressOf ie_Click
            popupMenu1 = New ContextMenu()
            popupMenu1.MenuItems.Add(menu_Item_Check)
            popupMenu1.MenuItems.Add(menuItemSpace)
            popupMenu1.MenuItems.Add(menu_Item_Open)
            popupMenu1.MenuItems.Add(menuItemSpace1)
            popupMenu1.MenuItems.Add(menu_Item_Copy)
            popupMenu1.Show(_dgv, e.Location)
        End If
    End Sub
    Private Sub copydata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv Is Nothing Then Exit Sub
        If _dgv.SelectedCells.Count = 0 Then Exit Sub
        Clipboard.SetDataObject(_dgv.GetClipboardContent)
    End Sub
    Private Sub ie_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv.CurrentRow Is Nothing Then Exit Sub
        Dim url As String = _dgv.CurrentRow.Cells("url").Value
        Dim target As Uri = Nothing
        ' Relative or malformed URLs are dropped without any message.
        If Not Uri.TryCreate(url, UriKind.Absolute, target) Then Exit Sub
        ' Only http and https reach Process.Start; other schemes, such as file, are ignored.
        If target.Scheme <> Uri.UriSchemeHttp AndAlso target.Scheme <> Uri.UriSchemeHttps Then Exit Sub
        ' Process.Start with a URL hands it to the shell's default handler.
        Process.Start(target.AbsoluteUri)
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
    Private Sub viewdata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv.CurrentRow Is Nothing Then Exit Sub
        ' The id is converted to Integer before it is joined into the query text, so only a number
        ' is inserted; a value that cannot convert throws here.
        Dim itemid As Integer = _dgv.CurrentRow.Cells("itemid").Value
        Dim cmd As New OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = _Conn
        ' Newest trades first; each trade is a separate row, not grouped by buyer.
        cmd.CommandText = "select buyernick as 买家,buyernickLevel as 买家信誉级别, price as 价格,amount as 数量,tradedate as 成交时间  from  tblTaoBaoTrade  where  itemid=" & itemid & " order by tradedate desc"
        da.SelectCommand = cmd
        da.Fill(ds)

        Dim frmSub As New frmReportSub
        frmSub.Text = _dgv.CurrentRow.Cells("商品名称").Value & "的详细成交记录"
        ' The field is set before the handler is attached, so copydatasub_Click can reach the
        ' sub-grid while the dialog is open.
        _dgvsub = frmSub.dgv
        AddHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        frmSub.dgv.DataSource = ds.Tables(0)
        ' Columns 2 and 3 are price and quantity.
        frmSub.dgv.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frmSub.dgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frmSub.ShowDialog()
        ' After the modal dialog closes, the handler and field are cleared before the form is
        ' disposed.
        RemoveHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        _dgvsub = Nothing
        frmSub.Dispose()
    End Sub

End Class
