Imports TaoBaoCommon
Imports TaoBaoDB

Public Class ShopManageTests
    Inherits ShopFolderTest

    <Fact>
    Public Sub ShopFilesAreCreatedListedCopiedAndDeleted()
        ' b-shop is created before a-shop so that the listed order has to come from sorting.
        ShopManage.CreateShop("b-shop", "http://shop2.taobao.com/")
        ShopManage.CreateShop("a-shop", "http://shop1.taobao.com/")
        Assert.True(ShopManage.ExistsShop("a-shop"))
        Assert.False(ShopManage.ExistsShop("c-shop"))
        ShopManage.CopyShop("a-shop", "temp\a-shop")
        ' The temp copy exists but stays out of GetShopFileNames, which searches only the top
        ' folder.
        Assert.True(ShopManage.ExistsShop("temp\a-shop"))
        Assert.Equal({"a-shop", "b-shop"}, ShopManage.GetShopFileNames())

        ShopManage.DeleteShop("temp\a-shop")
        ShopManage.DeleteShop("b-shop")
        ' c-shop was never created; File.Delete does not throw for a missing file.
        ShopManage.DeleteShop("c-shop")
        Assert.Equal({"a-shop"}, ShopManage.GetShopFileNames())
        Assert.False(ShopManage.ExistsShop("temp\a-shop"))
    End Sub

    <Fact>
    Public Sub ANewShopIsNotDownloadedAndUpdateShopCountsItsItems()
        ShopManage.CreateShop("小白", "http://shop1.taobao.com/")
        Dim conn = ShopManage.OpenShop("小白")
        Dim shop As TaoBaoShop = ShopManage.GetShop(conn)
        Assert.Equal("小白", shop.nick)
        Assert.Equal("http://shop1.taobao.com/", shop.url)
        ' A new shop has the never-downloaded date, today's creation date and no items.
        Assert.Equal(#1/1/1990#, shop.lastUpdate)
        Assert.Equal(Date.Today, shop.UpdateDate.Date)
        Assert.Equal(0, shop.ItemCount)

        TaoBaoItemManage.InsertTaobaoItem(conn, New TaoBaoItem With {.itemid = 2, .url = "u2"})
        TaoBaoItemManage.InsertTaobaoItem(conn, New TaoBaoItem With {.itemid = 3, .url = "u3"})
        ' UpdateShop counts the rows of tblTaoBaoItem, so the two inserts give ItemCount 2.
        ShopManage.UpdateShop(conn)
        shop = ShopManage.GetShop(conn)
        conn.Close()
        Assert.Equal(2, shop.ItemCount)
        Assert.Equal(Date.Today, shop.lastUpdate.Date)
    End Sub

    <Fact>
    Public Sub OpenShopRefusesAMissingFile()
        ' OpenShop is expected to refuse a missing file with FileNotFoundException.
        Assert.Throws(Of IO.FileNotFoundException)(Function() ShopManage.OpenShop("c-shop"))
    End Sub
End Class

Public Class TaoBaoItemManageTests
    Inherits ShopFolderTest

    <Fact>
    Public Sub ItemsAreInsertedUpdatedAndReadBack()
        ShopManage.CreateShop("小白", "http://shop1.taobao.com/")
        Dim conn = ShopManage.OpenShop("小白")
        ' An empty item table is expected to give 0.
        Assert.Equal(0L, TaoBaoItemManage.GetMaxItemid(conn))
        ' The title carries "&" to show that it is stored and read back unchanged.
        Dim item As New TaoBaoItem With {.itemid = 7, .url = "http://item.taobao.com/item.htm?id=7", .title = "茶杯 & 茶壶", _
            .Price = 10.5, .pricetype = "一口价", .remaindate = "6天", .lastUpdate = #12/8/2026 10:00:00 AM#, .UpdateDate = #12/1/2026#}
        TaoBaoItemManage.InsertTaobaoItem(conn, item)
        TaoBaoItemManage.InsertTaobaoItem(conn, New TaoBaoItem With {.itemid = 3, .url = "u3", .title = "碗"})
        ' Item 3 is inserted after item 7 and the result is still 7, so this is the largest
        ' itemid, not the last one inserted.
        Assert.Equal(7L, TaoBaoItemManage.GetMaxItemid(conn))

        item.Price = 9.9
        item.remaindate = "5天"
        item.TradeUrl = "http://item.taobao.com/detail_bid.htm?item_id=7&bid_page=1&is_start=false"
        item.ViewCount = 12
        ' Price, remaindate, TradeUrl and ViewCount are changed before the update; the read-back
        ' shows all of them stored.
        TaoBaoItemManage.UpdateTaobaoItem(conn, item)
        Dim items As List(Of TaoBaoItem) = TaoBaoItemManage.GetTaoBaoItems(conn)
        conn.Close()

        Assert.Equal(2, items.Count)
        Dim stored As TaoBaoItem = items.Find(Function(i) i.itemid = 7)
        Assert.Equal({"http://item.taobao.com/item.htm?id=7", "茶杯 & 茶壶", "一口价", "5天", item.TradeUrl}, _
                     {stored.url, stored.title, stored.pricetype, stored.remaindate, stored.TradeUrl})
        Assert.Equal(9.9, stored.Price)
        ' CollectionCount was never set, so it stays 0 while ViewCount takes the updated 12.
        Assert.Equal({"12|0"}, Query("小白", "select ViewCount,CollectionCount from tblTaoBaoItem where itemid=7"))
        ' lastUpdate and UpdateDate are stored as the item gave them, not stamped with the current
        ' time.
        Assert.Equal({"2026-12-08 10:00:00|2026-12-01 00:00:00"}, Query("小白", "select lastUpdate,UpdateDate from tblTaoBaoItem where itemid=7"))
    End Sub
End Class

Public Class TaoBaoTradeManageTests
    Inherits ShopFolderTest

    ''' <summary>
    ''' Only the date and amount vary, so distinct rows show that the other fields are stored
    ''' unchanged.
    ''' </summary>
    Private Shared Function Trade(ByVal tradedate As Date, ByVal amount As Integer) As TaoBaoTrade
        Return New TaoBaoTrade With {.buyernick = "买家甲", .buyernickLevel = "3心", .price = 10.5, .amount = amount, .tradedate = tradedate}
    End Function

    <Fact>
    Public Sub GetLastTradeDateGivesTheNewestTrade()
        ShopManage.CreateShop("小白", "http://shop1.taobao.com/")
        Dim conn = ShopManage.OpenShop("小白")
        ' No trades gives the same never-downloaded date that CreateShop writes.
        Assert.Equal(#1/1/1990#, TaoBaoTradeManage.GetLastTradeDate(conn, 2))
        TaoBaoTradeManage.InsertTaobaoTrade(conn, 2, Trade(#12/31/2025 11:00:00 PM#, 1))
        TaoBaoTradeManage.InsertTaobaoTrade(conn, 2, Trade(#1/5/2026 9:30:00 AM#, 1))
        TaoBaoTradeManage.InsertTaobaoTrade(conn, 2, Trade(#2/10/2025#, 1))
        TaoBaoTradeManage.InsertTaobaoTrade(conn, 3, Trade(#3/1/2026#, 1))
        ' The result is the newest date for item 2, whatever the insert order. Item 3's later
        ' trade is left out because the lookup is per item.
        Assert.Equal(#1/5/2026 9:30:00 AM#, TaoBaoTradeManage.GetLastTradeDate(conn, 2))
        conn.Close()
        Assert.Equal({"买家甲|3心|10.5|1"}, Query("小白", "select distinct buyernick,buyernickLevel,Price,amount from tblTaoBaoTrade"))
    End Sub

    <Fact>
    Public Sub UpdateTradeAmount30CountsTheLast30Days()
        ShopManage.CreateShop("小白", "http://shop1.taobao.com/")
        Dim conn = ShopManage.OpenShop("小白")
        For id As Integer = 2 To 4
            TaoBaoItemManage.InsertTaobaoItem(conn, New TaoBaoItem With {.itemid = id, .url = "u" & id})
        Next
        TaoBaoTradeManage.InsertTaobaoTrade(conn, 2, Trade(Date.Today.AddDays(-30), 2))
        TaoBaoTradeManage.InsertTaobaoTrade(conn, 2, Trade(Date.Now, 1))
        TaoBaoTradeManage.InsertTaobaoTrade(conn, 2, Trade(Date.Today.AddDays(-31).AddHours(23), 5))
        ' Item 3's only trade is 31 days back, so it counts 0; item 4 has no trades and also shows
        ' 0.
        TaoBaoTradeManage.InsertTaobaoTrade(conn, 3, Trade(Date.Today.AddDays(-31), 4))
        TaoBaoTradeManage.UpdateTradeAmount30(conn)
        conn.Close()
        ' Item 2 counts 2 (today−30 at midnight) + 1 (now) = 3. The trade at today−31 plus 23
        ' hours is left out, so the window starts at the beginning of day today−30.
        Assert.Equal({"3", "0", "0"}, Query("小白", "select tradecount3 from tblTaoBaoItem order by itemid"))
    End Sub
End Class
