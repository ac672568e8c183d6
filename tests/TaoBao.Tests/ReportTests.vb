Imports TaoBaoCommon
Imports TaoBaoDB
Imports TaoBaoReport

''' <summary>
''' The constructor's trades fix the expected numbers. Today has 2 trades, 乙 at 00:10 and 丙 at
''' 09:45; yesterday has 3; two days ago has 2.
''' </summary>
Public Class ReportTests
    Inherits ShopFolderTest

    ''' <summary>
    ''' Buyers 甲 (3心) and 乙 (1钻) with 3 trades each, 丙 (3心) with 1, over three days; items 2 and
    ''' 3 sold, item 4 not.
    ''' </summary>
    Public Sub New()
        ShopManage.CreateShop("小白", ShopUrl)
        Dim conn = ShopManage.OpenShop("小白")
        For Each goods In {New TaoBaoItem With {.itemid = 2, .title = "茶杯", .Price = 10.5}, _
                          New TaoBaoItem With {.itemid = 3, .title = "茶壶", .Price = 3}, _
                          New TaoBaoItem With {.itemid = 4, .title = "茶盘", .Price = 45}}
            TaoBaoItemManage.InsertTaobaoItem(conn, goods)
        Next
        AddTrade(conn, 2, "甲", "3心", 10.5, 2, Date.Today.AddDays(-2).AddHours(9))
        AddTrade(conn, 3, "乙", "1钻", 3, 1, Date.Today.AddDays(-2).AddHours(21))
        AddTrade(conn, 2, "甲", "3心", 10.5, 1, Date.Today.AddDays(-1).AddMinutes(9 * 60 + 30))
        AddTrade(conn, 3, "甲", "3心", 3, 1, Date.Today.AddDays(-1).AddHours(10))
        AddTrade(conn, 2, "乙", "1钻", 10.5, 1, Date.Today.AddDays(-1).AddMinutes(21 * 60 + 15))
        AddTrade(conn, 2, "乙", "1钻", 10.5, 1, Date.Today.AddMinutes(10))
        AddTrade(conn, 2, "丙", "3心", 10.5, 3, Date.Today.AddMinutes(9 * 60 + 45))
        ' This fills tblTaoBaoItem.tradecount3, so the item report has 30-day sales to order by.
        TaoBaoTradeManage.UpdateTradeAmount30(conn)
        conn.Close()
    End Sub

    Private Shared Sub AddTrade(ByVal conn As JetOleDb.OleDbConnection, ByVal itemid As Long, ByVal buyer As String, ByVal level As String, ByVal price As Double, ByVal amount As Integer, ByVal tradedate As Date)
        TaoBaoTradeManage.InsertTaobaoTrade(conn, itemid, New TaoBaoTrade With {.buyernick = buyer, .buyernickLevel = level, .price = price, .amount = amount, .tradedate = tradedate})
    End Sub

    ''' <summary>
    ''' The grid's rows, each row's cells joined by "|", dates as yyyy-MM-dd.
    ''' </summary>
    Private Shared Function Rows(ByVal dgv As DataGridView) As List(Of String)
        Dim list As New List(Of String)
        For Each row As DataGridViewRow In dgv.Rows
            ' The grid's empty row for new entries is skipped.
            If row.IsNewRow Then Continue For
            Dim cells As New List(Of String)
            For Each cell As DataGridViewCell In row.Cells
                cells.Add(If(TypeOf cell.Value Is Date, CDate(cell.Value).ToString("yyyy-MM-dd"), cell.Value.ToString))
            Next
            list.Add(String.Join("|", cells))
        Next
        Return list
    End Function

    ''' <summary>
    ''' Shows the report in a grid on a shown form, as the main form does, and gives the grid's rows.
    ''' </summary>
    Private Function Show(ByVal report As IReport, Optional ByVal open As String = Nothing) As List(Of String)
        Using frm As New Form, conn = ShopManage.OpenShop("小白")
            Dim dgv As New DataGridView With {.Dock = DockStyle.Fill}
            frm.Controls.Add(dgv)
            frm.Show()
            report.ShowData(conn, dgv)
            Dim shown As List(Of String) = Rows(dgv)
            If open IsNot Nothing Then shown = DoubleClick(dgv, shown.FindIndex(Function(r) r.StartsWith(open)))
            ' The report's data is cleared before the form and connection are disposed at the end
            ' of Using.
            report.ClearData()
            Return shown
        End Using
    End Function

    ''' <summary>
    ''' Double-clicks a row of the grid as a user does, and gives the rows of the dialog that opens.
    ''' </summary>
    Private Shared Function DoubleClick(ByVal dgv As DataGridView, ByVal row As Integer) As List(Of String)
        Dim shown As List(Of String) = Nothing
        ' This timer can only tick while OnDoubleClick has not returned, since it is disposed
        ' right after. The helper therefore relies on the double-click showing frmReportSub
        ' modally and on that modal loop pumping the ticks.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each dialog As Form In Application.OpenForms
                                       If TypeOf dialog Is frmReportSub Then
                                           timer.Stop()
                                           shown = Rows(CType(dialog.Controls.Find("dgv", True)(0), DataGridView))
                                           dialog.Close()
                                           Exit For
                                       End If
                                   Next
                               End Sub
        dgv.CurrentCell = dgv.Rows(row).Cells(1)
        timer.Start()
        ' OnDoubleClick is protected, so reflection raises the grid's DoubleClick event as a
        ' user's double-click would.
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv, {EventArgs.Empty})
        timer.Dispose()
        Return shown
    End Function

    Private Shared Function Day(ByVal days As Integer) As String
        ' Dates are formatted the same way Rows formats them, so expected rows can be built from
        ' offsets against today.
        Return Date.Today.AddDays(days).ToString("yyyy-MM-dd")
    End Function

    <Fact>
    Public Sub TheMainFormShowsTheChosenReportOfTheChosenShop()
        ShopManage.CreateShop("阿里", "http://shop2002.taobao.com/")
        Using frm As New frmReport
            frm.Show()
            Dim shops = CType(frm.Controls.Find("cboShop", True)(0), ComboBox)
            Dim reports = CType(frm.Controls.Find("lstReport", True)(0), ListBox)
            Dim dgv = CType(frm.Controls.Find("dgv", True)(0), DataGridView)
            ' Shops are listed in GetShopFileNames' sorted order.
            Assert.Equal(New Object() {"小白", "阿里"}, shops.Items.Cast(Of Object))
            Assert.Equal(5, reports.Items.Count)
            ' Choosing a shop alone shows nothing, because ShowReport waits until a report is
            ' chosen as well.
            shops.SelectedIndex = 0
            reports.SelectedIndex = 0
            Assert.Equal(3, Rows(dgv).Count)
            reports.SelectedIndex = 2
            ' Report 2 is ReportBuyerCount: one row for buyers with 3 trades and one for buyers
            ' with 1.
            Assert.Equal(2, Rows(dgv).Count)
            shops.SelectedIndex = 1
            ' Switching to 阿里 reopens the connection for that shop, which has no trades, so the
            ' grid is empty.
            Assert.Empty(Rows(dgv))
        End Using
    End Sub

    <Fact>
    Public Sub DailyTotalsHaveOneRowADayNewestFirst()
        ' Each row gives the trade count and the sum of price times amount. Today: 10.5*1 + 10.5*3
        ' = 42. Yesterday: 10.5 + 3 + 10.5 = 24. Two days ago: 10.5*2 + 3 = 24.
        Assert.Equal({Day(0) & "|2|42", Day(-1) & "|3|24", Day(-2) & "|2|24"}, Show(New ReportBaseInfo))
    End Sub

    <Fact>
    Public Sub ItemsAreOrderedBy30DaySalesAndListedWithoutTrades()
        Dim rows As List(Of String) = Show(New ReportTaoBaoItemInfo)
        ' Only columns 2–3 and 6–7 of each row are compared. 茶杯's amounts are 2+1+1+1+3 = 8, and 8
        ' * 10.5 = 84. 茶壶 sold 2 at 3, giving 6. 茶盘 has no trades, so its last two cells are
        ' empty.
        Assert.Equal({"茶杯|8|8|84", "茶壶|2|2|6", "茶盘|0||"}, rows.ConvertAll(Function(r) String.Join("|", r.Split("|"c), 2, 2) & "|" & String.Join("|", r.Split("|"c), 6, 2)))
    End Sub

    <Fact>
    Public Sub BuyerCountsGroupBuyersByTheirNumberOfTrades()
        Dim rows As List(Of String) = Show(New ReportBuyerCount)
        rows.Sort()
        ' 甲 and 乙 have 3 trades each and 丙 has 1; the rows are sorted as strings because no order
        ' is relied on.
        Assert.Equal({"1|购买1次的买家|1", "3|购买3次的买家|2"}, rows)
    End Sub

    <Fact>
    Public Sub TheBuyersOfACountAreListedAsTheSummaryCountsThem()
        Dim conn = ShopManage.OpenShop("小白")
        AddTrade(conn, 3, "丁", "1心", 3, 1, Date.Today.AddDays(-3))
        AddTrade(conn, 3, "丁", "2心", 3, 1, Date.Today.AddMinutes(30))
        conn.Close()
        ' 丁 is the only buyer with 2 trades. The drill-down is expected to show 丁 with 2心, the
        ' level of the later trade.
        Assert.Equal({"丁|2心"}, Show(New ReportBuyerCount, "2|"))
    End Sub

    <Fact>
    Public Sub BuyerLevelsCountEachBuyerOnce()
        Dim rows As List(Of String) = Show(New ReportBuyerLevel)
        rows.Sort()
        ' 甲 and 丙 are both 3心, so that level counts 2 buyers, not 4 trades.
        Assert.Equal({"1钻|1钻|1", "3心|3心|2"}, rows)
    End Sub

    <Fact>
    Public Sub TradesAreCountedPerHourOfDay()
        Dim rows As List(Of String) = Show(New ReportTradeDateTime)
        rows.Sort()
        ' By hour: 0 has 乙's 00:10; 9 has 09:00, 09:30 and 09:45; 10 has 10:00; 21 has 21:00 and
        ' 21:15. The rows are sorted as strings, so "9|3" comes last.
        Assert.Equal({"0|1", "10|1", "21|2", "9|3"}, rows)
    End Sub
End Class
