Imports TaoBaoCommon
''' <summary>
''' Writes the data file of the site stand-in that the test command started (its path is in
''' TAOBAO_SITE_DATA), in JSON written with ' for ", and fetches its pages through the proxy.
''' </summary>
Public Module SiteData
    Public Const ShopUrl As String = "http://shop1001.taobao.com/"

    Public Sub Write(ByVal json As String)
        IO.File.WriteAllText(Environment.GetEnvironmentVariable("TAOBAO_SITE_DATA"), json.Replace("'", """"))
    End Sub

    ''' <summary>
    ''' One shop, 小白 at ShopUrl, with the items given; the first busy requests get the busy page.
    ''' </summary>
    Public Sub WriteShop(ByVal busy As Integer, ByVal ParamArray items As String())
        Write("{'busy':" & busy & ",'shops':[{'nick':'小白','url':'" & ShopUrl & "','items':[" & String.Join(",", items) & "]}]}")
    End Sub

    ''' <summary>
    ''' Item id, listed id minutes after 12/1/2026 (a higher id is newer), with id collections and
    ''' 2 × id views.
    ''' </summary>
    Public Function Item(ByVal id As Integer, ByVal ParamArray trades As String()) As String
        Return String.Format("{{'id':{0},'title':'宝贝{0}','price':10.5,'priceType':'一口价','remain':'6天','start':'{1:yyyy-MM-dd HH:mm:ss}'," & _
                             "'end':'2026-12-08 10:00:00','collections':{0},'views':{2},'trades':[{3}]}}", _
                             id, #12/1/2026#.AddMinutes(id), id * 2, String.Join(",", trades))
    End Function

    Public Function Trade(ByVal buyer As String, ByVal time As Date, Optional ByVal amount As Integer = 1) As String
        Return String.Format("{{'buyer':'{0}','level':'3心','price':10.5,'amount':{1},'time':'{2:yyyy-MM-dd HH:mm:ss}'}}", buyer, amount, time)
    End Function

    Public Function Fetch(ByVal url As String) As String
        Return CatchWebContent.GetContent(url)
    End Function
End Module
