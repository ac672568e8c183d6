Imports TaoBaoCommon
Imports TaoBaoCommon.ContentAnalyse
''' <summary>
''' Reads the shop's, the item list's, the item's, the view counter's and the trade records' pages.
''' A function that finds no page of its kind returns Nothing (or "" where the caller checks Length).
''' </summary>
Public Class CatchData
    Public Shared Function CatchShopUrl(ByVal strHTML As String) As String
        Return ReadString(strHTML, "<a class=""shop-url"" href=""", """")
    End Function

    Public Shared Function CatchShopNick(ByVal strHTML As String) As String
        Return ReadString(strHTML, "<a class=""seller-nick"">", "</a>")
    End Function

    ''' <summary>
    ''' The items of one page of the shop's item list, in page order.
    ''' </summary>
    Public Shared Function CatchItems(ByVal strHTML As String) As List(Of TaoBaoItem)
        If strHTML.IndexOf("<ul class=""item-list"">") < 0 Then Return Nothing
        Dim items As New List(Of TaoBaoItem)
        For Each strItem As String In ReadStrings(strHTML, "<li class=""item"">", "</li>")
            Dim item As New TaoBaoItem
            item.url = ReadString(strItem, "href=""", """")
            item.title = ReadString(strItem, "href=""", """>", "</a>")
            item.Price = CDbl(ReadString(strItem, "<span class=""price"">", "</span>"))
            item.pricetype = ReadString(strItem, "<span class=""price-type"">", "</span>")
            item.remaindate = ReadString(strItem, "<span class=""remain"">", "</span>")
            items.Add(item)
        Next
        Return items
    End Function

    ''' <summary>
    ''' "" when the item has no trade records, Nothing when the page is no item page.
    ''' </summary>
    Public Shared Function CatchTradeUrl(ByVal strHTML As String) As String
        If strHTML.IndexOf("<div class=""detail"">") < 0 Then Return Nothing
        Return ReadString(strHTML, "<a class=""trade-link"" href=""", """")
    End Function

    Public Shared Function CatchCollectionCount(ByVal strHTML As String) As Long
        Return CLng(ReadString(strHTML, "收藏人气：<em>", "</em>"))
    End Function

    Public Shared Function CatchStartDate(ByVal strHTML As String) As DateTime
        Return CDate(ReadString(strHTML, "开始时间：<em>", "</em>"))
    End Function

    Public Shared Function CatchEndDate(ByVal strHTML As String) As DateTime
        Return CDate(ReadString(strHTML, "结束时间：<em>", "</em>"))
    End Function

    Public Shared Function CatchViewUrl(ByVal strHTML As String) As String
        Return ReadString(strHTML, "<script class=""counter"" src=""", """")
    End Function

    ''' <summary>
    ''' The view counter answers jsonp({"ICVT_7_itemid":count});
    ''' </summary>
    Public Shared Function CatchViewCount(ByVal strHTML As String) As Long
        Return CLng(ReadString(strHTML, """:", "}"))
    End Function

    ''' <summary>
    ''' One page of trade records, newest first; empty past the last page, Nothing when the page is
    ''' no trade page.
    ''' </summary>
    Public Shared Function CatchTrades(ByVal strHTML As String) As List(Of TaoBaoTrade)
        If strHTML.IndexOf("<table class=""bid-list"">") < 0 Then Return Nothing
        Dim trades As New List(Of TaoBaoTrade)
        For Each strTrade As String In ReadStrings(strHTML, "<tr class=""bid"">", "</tr>")
            Dim trade As New TaoBaoTrade
            trade.buyernick = ReadString(strTrade, "<td class=""buyer"">", "</td>")
            trade.buyernickLevel = ReadString(strTrade, "<td class=""rank"">", "</td>")
            trade.price = CDbl(ReadString(strTrade, "<td class=""price"">", "</td>"))
            trade.amount = CInt(ReadString(strTrade, "<td class=""amount"">", "</td>"))
            trade.tradedate = CDate(ReadString(strTrade, "<td class=""date"">", "</td>"))
            trades.Add(trade)
        Next
        Return trades
    End Function

    ''' <summary>
    ''' True for the page the site answers instead when it is visited too often.
    ''' </summary>
    Public Shared Function CheckTaobao(ByVal strHTML As String) As Boolean
        Return strHTML.IndexOf("您的访问过于频繁") >= 0
    End Function
End Class
