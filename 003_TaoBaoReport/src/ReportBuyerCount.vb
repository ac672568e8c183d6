' Reports how many buyers made each number of purchases, then lets the user drill into the buyers
' behind a count. ShowData fills the host grid and stores both the grid and the connection in
' fields for the handlers; ClearData unhooks what ShowData hooked. Choosing a row opens a modal
' list of buyers with exactly that trade count. From that list, a buyer's full trade history opens
' in a further modal dialog. _dgvsub refers to the buyer-list grid only while that dialog is open.
Imports System.Data
Imports JetOleDb
Imports TaoBaoCommon
Public Class ReportBuyerCount
    Implements IReport
    Private _dgv As DataGridView
    Private _Conn As OleDbConnection
    ''' <summary>
    ''' Non-Nothing only while the buyer-list dialog is open; copydatasub_Click and viewBuyer_Click
    ''' exit when it is Nothing.
    ''' </summary>
    Private _dgvsub As DataGridView
    Public Sub ShowData(ByVal conn As JetOleDb.OleDbConnection, ByVal dgv As System.Windows.Forms.DataGridView) Implements IReport.ShowData
        Dim cmd As New OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = conn
        ' The inner query counts trades per buyer nick, and the outer one counts nicks per trade
        ' count. With buyers having 3, 1 and 3 trades, the rows are count 1 with 1 buyer and count
        ' 3 with 2 buyers. The label column builds its text from the count with Jet's & operator.
        cmd.CommandText = "select buyercount, '购买' &  buyercount & '次的买家' as 购买次数,count(*) as 人数 " _
                        & "from (select count(*) as buyercount from  tblTaoBaoTrade  group by buyernick) " _
                        & "group by buyercount"
        da.SelectCommand = cmd
        da.Fill(ds)
        dgv.DataSource = ds.Tables(0)
        ' The raw count stays bound but hidden because viewdata_Click reads it by name.
        dgv.Columns(0).Visible = False
        dgv.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Each call adds one subscription and ClearData removes one, so the two calls should
        ' alternate.
        AddHandler dgv.MouseClick, AddressOf dgv_MouseClick
        AddHandler dgv.DoubleClick, AddressOf dgv_DoubleClick
        _dgv = dgv
        _Conn = conn

    End Sub

    Public Sub ClearData() Implements IReport.ClearData
        RemoveHandler _dgv.MouseClick, AddressOf dgv_MouseClick
        RemoveHandler _dgv.DoubleClick, AddressOf dgv_DoubleClick
    End Sub

    Private Sub dgv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Does the same as the menu's first item; viewdata_Click ignores its arguments.
        viewdata_Click(Nothing, Nothing)
    End Sub

    Private Sub dgv_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim view As New MenuItem("查看买家(&V)...")
            Dim sep As MenuItem = New MenuItem("-")
            Dim copy As New MenuItem("复制当前选中的单元格(&C)...", AddressOf copydata_Click)
            copy.Shortcut = Shortcut.CtrlC
            AddHandler view.Click, AddressOf viewdata_Click
            Dim cm As New ContextMenu
            cm.MenuItems.Add(view)
            cm.MenuItems.Add(sep)
            cm.MenuItems.Add(copy)
            cm.Show(_dgv, e.Location)
        End If
    End Sub


    Private Sub copydata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _dgv Is Nothing Then Exit Sub
        If _dgv.SelectedCells.Count = 0 Then Exit Sub
        Clipboard.SetDataObject(_dgv.GetClipboardContent)

    End Sub

    Private Sub viewdata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _dgv.CurrentRow Is Nothing Then
            Exit Sub
        End If
        ' The hidden count becomes the HAVING value below, so the list holds exactly the buyers
        ' counted in the chosen row.
        Dim buyercount As Integer = _dgv.CurrentRow.Cells("buyercount").Value
        Dim cmd As New OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = _Conn
        ' Counts per nick alone, as ShowData does; a buyer whose trades carry several levels is
        ' listed once, with the largest of them as text.
        cmd.CommandText = "select buyernick as 买家,max(buyernickLevel) as 信誉级别 " _
                        & " from  tblTaoBaoTrade " _
                        & " group by buyernick" _
                        & " having count(*)=" & buyercount
        da.SelectCommand = cmd
        da.Fill(ds)
        Dim frm As New frmReportSub
        frm.Text = "购买" & buyercount & "次的买家"
        frm.dgv.DataSource = ds.Tables(0)
        ' Set before the handlers are hooked and cleared after ShowDialog returns, since the sub
        ' handlers reach the grid only through this field.
        _dgvsub = frm.dgv
        AddHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        AddHandler _dgvsub.DoubleClick, AddressOf dgvsub_DoubleClick
        frm.ShowDialog()
        RemoveHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        RemoveHandler _dgvsub.DoubleClick, AddressOf dgvsub_DoubleClick
        _dgvsub = Nothing
        frm.Dispose()
    End Sub

    Private Sub dgvsub_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The buyer list offers no other drill-down, so a double-click anywhere opens the buyer's
        ' history.
        viewBuyer_Click(Nothing, Nothing)
    End Sub

    Private Sub dgvsub_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim viewbuyer As New MenuItem("查看买家所有成交记录(&B)...", AddressOf viewBuyer_Click)
            Dim sep As MenuItem = New MenuItem("-")
            Dim copy As New MenuItem("复制当前选中的单元格(&C)...", AddressOf copydatasub_Click)
            copy.Shortcut = Shortcut.CtrlC
            Dim cm As New ContextMenu
            cm.MenuItems.Add(viewbuyer)
            cm.MenuItems.Add(sep)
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
        ' Read by the alias that the buyer-list query gives. The history query joins trades to
        ' items, so a trade whose itemid has no item row is not listed.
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
        ' Indexes follow the select order: title, buyer, level, price, amount, time.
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

End Class
