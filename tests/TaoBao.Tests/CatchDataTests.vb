Imports TaoBaoCommon
Imports TaoBaoDB

''' <summary>
''' The CatchData readers are run against pages returned by Fetch for the shop that the constructor
''' writes.
''' </summary>
Public Class CatchDataTests
    ''' <summary>
    ''' An item's id appended to this prefix gives the same address that CatchItems reads from the
    ''' list page.
    ''' </summary>
    Private Const ItemPage As String = "http://item.taobao.com/item.htm?id="

    Public Sub New()
        ' Item 5 gets two trades, the later one by 买家乙 with no amount given, so it is listed
        ' first. Item 6 gets none.
        WriteShop(0, Item(5, Trade("买家甲", #12/10/2026 9:15:00 AM#, 2), Trade("买家乙", #12/12/2026 2:05:00 PM#)), Item(6))
    End Sub

    <Fact>
    Public Sub ShopPageGivesAddressAndNick()
        Dim strHTML As String = Fetch(ShopUrl)
        Assert.Equal(ShopUrl, CatchData.CatchShopUrl(strHTML))
        Assert.Equal("小白", CatchData.CatchShopNick(strHTML))
        ' On a page without their markers, these readers give "" rather than Nothing.
        Assert.Equal("", CatchData.CatchShopUrl(Fetch(ItemPage & "5")))
        Assert.Equal("", CatchData.CatchShopNick(Fetch(ItemPage & "5")))
    End Sub

    <Fact>
    Public Sub ItemListGivesItemsNewestFirst()
        Dim items As List(Of TaoBaoItem) = CatchData.CatchItems(Fetch(ShopUrl & "?search=y&pageNum=1"))
        ' The item with the higher id comes first on the list page.
        Assert.Equal({ItemPage & "6", ItemPage & "5"}, items.ConvertAll(Function(i) i.url))
        Assert.Equal({"宝贝6", "10.5", "一口价", "6天"}, {items(0).title, CStr(items(0).Price), items(0).pricetype, items(0).remaindate})
        Assert.Contains("没有对应的宝贝", Fetch(ShopUrl & "?search=y&pageNum=2"))
        ' The shop's front page has no item-list block, so CatchItems answers Nothing rather than
        ' an empty list.
        Assert.Null(CatchData.CatchItems(Fetch(ShopUrl)))
    End Sub

    <Fact>
    Public Sub ItemPageGivesCountsDatesAndAddresses()
        Dim strHTML As String = Fetch(ItemPage & "5")
        Dim url As New UrlAnalyse
        url.Analyse(CatchData.CatchTradeUrl(strHTML))
        ' The trade address carries bid_page=1 and is_start=false.
        ' TradePagesGiveTradesNewestFirstThenNone replaces the first of these to reach page 2.
        Assert.Equal({"1", "false"}, {url.GetParamValue("bid_page"), url.GetParamValue("is_start")})
        Assert.Equal(5L, CatchData.CatchCollectionCount(strHTML))
        Assert.Equal(#12/1/2026 12:05:00 AM#, CatchData.CatchStartDate(strHTML))
        Assert.Equal(#12/8/2026 10:00:00 AM#, CatchData.CatchEndDate(strHTML))
        ' The view count needs a second fetch: the item page gives only the counter script's
        ' address.
        Assert.Equal(10L, CatchData.CatchViewCount(Fetch(CatchData.CatchViewUrl(strHTML))))

        ' Item 6 has no trades and gives "", while the shop page, which is not an item page, gives
        ' Nothing. CatchViewUrl has no such check, so it gives "" there.
        Assert.Equal("", CatchData.CatchTradeUrl(Fetch(ItemPage & "6")))
        Assert.Null(CatchData.CatchTradeUrl(Fetch(ShopUrl)))
        Assert.Equal("", CatchData.CatchViewUrl(Fetch(ShopUrl)))
    End Sub

    <Fact>
    Public Sub TradePagesGiveTradesNewestFirstThenNone()
        Dim tradeUrl As String = CatchData.CatchTradeUrl(Fetch(ItemPage & "5"))
        Dim trades As List(Of TaoBaoTrade) = CatchData.CatchTrades(Fetch(tradeUrl))
        Assert.Equal({"买家乙", "买家甲"}, trades.ConvertAll(Function(t) t.buyernick))
        ' trades(1) is 买家甲's older trade. Its level and price were not passed to Trade above, and
        ' its amount 2 was.
        Assert.Equal({"3心", "10.5", "2", "12/10/2026 09:15:00"}, _
                     {trades(1).buyernickLevel, CStr(trades(1).price), CStr(trades(1).amount), trades(1).tradedate.ToString("MM/dd/yyyy HH:mm:ss")})
        ' Page 2 lies past the last page, so the result is an empty list, not Nothing.
        Assert.Empty(CatchData.CatchTrades(Fetch(tradeUrl.Replace("bid_page=1", "bid_page=2"))))
        Assert.Null(CatchData.CatchTrades(Fetch(ItemPage & "5")))
    End Sub

    <Fact>
    Public Sub CheckTaobaoTellsTheBusyPage()
        ' With 1 passed to WriteShop, the first fetch is expected to be the busy page and the next
        ' one the normal page.
        WriteShop(1, Item(5))
        Assert.True(CatchData.CheckTaobao(Fetch(ShopUrl)))
        Assert.False(CatchData.CheckTaobao(Fetch(ShopUrl)))
    End Sub
End Class
