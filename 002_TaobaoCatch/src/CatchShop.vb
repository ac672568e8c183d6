' Downloads a shop's item listings, item pages, view counts and trade records into its database.
' It works on a copy in the temp folder and copies it back only after summarizing and compacting.
' CatchShopGoodsData walks the listing pages and hands each scraped item to CatchItem. CatchItem
' matches the item to the stored items by url, updates or inserts it, and calls CatchTrades to
' page through trade records newer than the last one stored. Pages that CheckTaobao flags are
' fetched again after waits that grow each time, and progress goes out through the shared
' OnReportInfo event.
Imports JetOleDb
Imports TaoBaoCommon.CatchWebContent
Imports TaoBaoDB
Imports TaoBaoDB.CatchData
Public Class CatchShop
    ''' <summary>
    ''' When False, CatchShopGoodsData stops after the page on which its running item count reaches
    ''' 100; whole pages are processed, so the count can pass 100.
    ''' </summary>
    Public Shared _blnPower As Boolean = False
    Public Shared Event OnReportInfo(ByVal Info As String)
    Public Shared Event OnReportErr(ByVal strErr As String)
    ''' <summary>
    ''' Takes the first 年 in the fetched page and keeps eleven characters starting four before it,
    ''' so the year digits are included. It then cuts that text after the first 日 and parses the
    ''' result with CDate.
    ''' </summary>
    Public Shared Function GetDate() As DateTime
        Dim strContent, strDate As String
        Dim idx As Integer
        strDate = "http://www.time.ac.cn/stime.asp"
        Try
            strContent = GetContent(strDate)
        Catch exp As Exception
            ' The download error is replaced by a fixed message, so its original text is lost.
            Throw New Exception("请跟开发人员联系，获取时间有错误(下载)！")
        End Try
        idx = strContent.IndexOf("年")
        If (idx < 0) Then Throw (New Exception("请跟开发人员联系，获取时间有错误(年)！"))
        strDate = strContent.Substring(idx - 4, 11)
        idx = strDate.IndexOf("日")
        strDate = strDate.Substring(0, idx + 1)
        Return (CDate(strDate))
    End Function
    ''' <summary>
    ''' Working on a copy in temp leaves the original file untouched until every step has succeeded.
    ''' Any exception inside is reported through OnReportInfo and not rethrown, so a caller never
    ''' sees the failure; a failed run leaves the temp copy for the next run to delete.
    ''' </summary>
    Public Shared Sub CatchShopGoodsData(ByVal fname As String)
        Dim conn As OleDbConnection = Nothing
        Dim taobaoshop As TaoBaoCommon.TaoBaoShop
        Dim sw As New Stopwatch()
        sw.Start()
        Try
            Dim i, j As Integer
            Dim maxItemid As Long
            Dim CurrURL As String
            Dim strHTML As String
            Dim Childitems As List(Of TaoBaoCommon.TaoBaoItem)
            Dim TaoBaoItems As List(Of TaoBaoCommon.TaoBaoItem)
            Dim CurtaobaoItemCount As Long

            Try

                ' Removes a leftover copy from an earlier run before copying.
                TaoBaoDB.ShopManage.DeleteShop("temp\" + fname)
                RaiseEvent OnReportInfo(fname + " 正在复制文件．．．")
                TaoBaoDB.ShopManage.CopyShop(fname, "temp\" + fname)
                conn = TaoBaoDB.ShopManage.OpenShop("temp\" + fname)

                taobaoshop = TaoBaoDB.ShopManage.GetShop(conn)

                TaoBaoItems = TaoBaoDB.TaoBaoItemManage.GetTaoBaoItems(conn)

                j = 1
                ' With an empty database the id counter stays at 1, and since CatchItem increments
                ' before assigning, the first new item gets id 2.
                maxItemid = 1
                CurtaobaoItemCount = 0
                If TaoBaoItems.Count > 0 Then
                    maxItemid = TaoBaoDB.TaoBaoItemManage.GetMaxItemid(conn)
                End If
                RaiseEvent OnReportInfo(fname + "  " + "数据开始下载．．．")
                Do

                    ''读出某页的数据
                    RaiseEvent OnReportInfo("第" + CStr(j) + "页  " + "商品数据正在下载")
                    ' Pages are requested sorted by time, starting at pageNum=1.
                    CurrURL = taobaoshop.url + "?search=y&price1=&price2=&pageNum=" & j & "&scid=&keyword=&orderType=_time&viewType=&isNew=&ends="
                    strHTML = GetContent(CurrURL)
                    i = 0
                    ' The n-th retry sleeps 2n seconds, so waits go 2, 4, 6 seconds and so on with
                    ' no upper limit.
                    Do While CheckTaobao(strHTML)
                        i += 1
                        Threading.Thread.Sleep(2000 * i)
                        RaiseEvent OnReportInfo("淘宝控制访问次数,正在等待" + CStr(i * 2) + "秒后再访问．．．")
                        strHTML = GetContent(CurrURL)
                    Loop
                    ' This marker on an empty page is the only way out of the loop when _blnPower
                    ' is True.
                    If strHTML.IndexOf("没有对应的宝贝") >= 0 Then Exit Do
                    Childitems = TaoBaoDB.CatchData.CatchItems(strHTML)
                    ' Throwing here skips compaction and copy-back, so the original database keeps
                    ' its earlier contents.
                    If Childitems Is Nothing Then Throw New Exception("  　　正在下载<" + CurrURL + ">网页时出错！")
                    For i = 0 To Childitems.Count - 1
                        RaiseEvent OnReportInfo("商品  " + Childitems(i).title + "正在下载")
                        ' CatchItem may append to TaoBaoItems and raise maxItemid, so items on
                        ' later pages see both changes.
                        CatchItem(conn, TaoBaoItems, Childitems(i), maxItemid)
                    Next
                    CurtaobaoItemCount += Childitems.Count
                    If _blnPower = False Then
                        If CurtaobaoItemCount >= 100 Then Exit Do
                    End If
                    j += 1
                Loop
                sw.Stop()
                RaiseEvent OnReportInfo("  　　正在汇总数据．．．")

                '===1.计算交易次数
                TaoBaoDB.ShopManage.UpdateShop(conn)
                TaoBaoDB.TaoBaoTradeManage.UpdateTradeAmount30(conn)

                ' The temp database must be closed before it can be compacted and copied.
                If conn IsNot Nothing AndAlso conn.State = ConnectionState.Open Then conn.Close()
                RaiseEvent OnReportInfo("  　　正在压缩数据库．．．")
                CompactDB(TaoBaoDB.ShopManage._DBPath + "\temp\" + fname + ".yyy")
                Try
                    ' Deleting the original fails while another program holds it open. The user
                    ' may close that program and retry once, or cancel, which rethrows into the
                    ' outer handler and reports the download as failed.
                    TaoBaoDB.ShopManage.DeleteShop(fname)

                Catch exp As Exception
                    If MessageBox.Show("店铺已打开（分析服务等），请关闭后按确定！", "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.OK Then
                        TaoBaoDB.ShopManage.DeleteShop(fname)
                    Else
                        Throw (exp)
                    End If
                End Try
                RaiseEvent OnReportInfo("  　　正在复制文件．．．")
                TaoBaoDB.ShopManage.CopyShop("temp\" + fname, fname)
                TaoBaoDB.ShopManage.DeleteShop("temp\" + fname)
                ' TaoBaoItems.Count includes items added during this run. The seconds figure keeps
                ' its fraction and was fixed by the earlier sw.Stop, so summarizing and compacting
                ' are not counted.
                RaiseEvent OnReportInfo(fname + "下载成功," + "此次共增加或更新" + CStr(CurtaobaoItemCount) + "个商品," + "数据库中共" + CStr(TaoBaoItems.Count) + "个商品,共" + CStr(sw.ElapsedMilliseconds / 1000) + "秒！")
            Catch exp As Exception
                RaiseEvent OnReportInfo(fname + "下载失败，报错:" + exp.Message)
            End Try
        Finally
            sw.Stop()
            ' The connection is closed here on every path, including when the download fails part
            ' way.
            If conn IsNot Nothing AndAlso conn.State = ConnectionState.Open Then conn.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Compacts into temp.yyy beside the database and then swaps it in. The destination is deleted
    ''' first because compaction needs a path that does not exist yet. A copy of the database is
    ''' kept in tmpPath1, and put back if compacting or swapping fails.
    ''' </summary>
    Public Shared Sub CompactDB(ByVal dbPath As String)
        Dim tmpPath As String = Left(dbPath, InStrRev(dbPath, "\")) + "temp.yyy"
        ' The backup name is appended to the full temp path, so for a database at d\temp\a.yyy the
        ' files are d\temp\temp.yyy and d\temp\temp.yyytemp1.yyy.
        Dim tmpPath1 As String = tmpPath + "temp1.yyy"
        System.IO.File.Delete(tmpPath)
        System.IO.File.Delete(tmpPath1)
        System.IO.File.Copy(dbPath, tmpPath1)

        Dim objJetDB As Object
        Try
            ' Late binding to the JRO engine through COM; the call below compacts the source into
            ' the new file named in the second connection string.
            objJetDB = CreateObject("JRO.JetEngine")
            objJetDB.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + dbPath + ";", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + tmpPath + ";")
            System.IO.File.Delete(dbPath)
            System.IO.File.Move(tmpPath, dbPath)
        Catch exp As Exception
            System.IO.File.Delete(dbPath)
            System.IO.File.Move(tmpPath1, dbPath)
        End Try
        ' After success tmpPath has already been moved, and after failure tmpPath1 has.
        ' File.Delete does nothing for a missing file, so whichever remains is removed.
        System.IO.File.Delete(tmpPath)
        System.IO.File.Delete(tmpPath1)

    End Sub

    ''' <summary>
    ''' Fills in an item's details from its page and saves it. MaxItemid is ByRef so new ids carry
    ''' over between calls, and items is extended so later calls treat this item as stored.
    ''' </summary>
    Private Shared Sub CatchItem(ByVal conn As OleDbConnection, ByVal items As List(Of TaoBaoCommon.TaoBaoItem), ByVal item As TaoBaoCommon.TaoBaoItem, ByRef MaxItemid As Long)
        Dim i, j As Integer
        Dim lasttradedate As DateTime
        Dim strHTML, strViewURL As String

        ''======检查该item是否在数据库中
        For i = 0 To items.Count - 1
            If item.url = items(i).url Then
                item.itemid = items(i).itemid
                item.TradeUrl = items(i).TradeUrl
                Exit For
            End If
        Next
        ''获取主内容
        strHTML = GetContent(item.url)
        j = 0
        Do While CheckTaobao(strHTML)
            j += 1
            Threading.Thread.Sleep(2000 * j)
            RaiseEvent OnReportInfo("淘宝控制访问次数,正在等待" + CStr(j * 2) + "秒后再访问．．．")
            strHTML = GetContent(item.url)
        Loop

        ''获取成交链接
        If item.TradeUrl.Length = 0 Then
            item.TradeUrl = CatchTradeUrl(strHTML)
            If item.TradeUrl Is Nothing Then Throw New Exception("在获取销售地址时出错：" + item.url)
            If i < items.Count And item.TradeUrl.Length > 0 Then items(i).TradeUrl = item.TradeUrl
        End If

        ''获取收藏量
        item.CollectionCount = CatchCollectionCount(strHTML)

        ''获取浏览开始日期和结束日期
        item.UpdateDate = CatchStartDate(strHTML)
        item.lastUpdate = CatchEndDate(strHTML)

        ''获取浏览量*********
        strViewURL = CatchViewUrl(strHTML)
        ' An empty view url leaves ViewCount unchanged.
        If strViewURL.Length > 0 Then
            j = 0
            strHTML = GetContent(strViewURL)
            Do While CheckTaobao(strHTML)
                j += 1
                Threading.Thread.Sleep(2000 * j)
                RaiseEvent OnReportInfo("淘宝控制访问次数,正在等待" + CStr(j * 2) + "秒后再访问．．．")
                strHTML = GetContent(strViewURL)
            Loop
            item.ViewCount = CatchViewCount(strHTML)

        End If

        ''先获取最后成交日期
        lasttradedate = New DateTime(1990, 1, 1)
        If i < items.Count Then
            TaoBaoItemManage.UpdateTaobaoItem(conn, item)
            ' Stored items with a trade url take only trades after their latest saved trade date.
            If item.TradeUrl.Length > 0 Then lasttradedate = TaoBaoTradeManage.GetLastTradeDate(conn, item.itemid)
        Else
            MaxItemid += 1
            item.itemid = MaxItemid
            TaoBaoItemManage.InsertTaobaoItem(conn, item)
            items.Add(item)
        End If

        ''获取成交数据
        If item.TradeUrl.Length > 0 Then CatchTrades(conn, item.itemid, item.TradeUrl, lasttradedate)
    End Sub

    ''获取新的成交记录
    Private Shared Sub CatchTrades(ByVal conn As OleDbConnection, ByVal itemid As Long, ByVal TradeUrl As String, ByVal lasttradedate As DateTime)
        Dim urlAnalyse As New TaoBaoCommon.UrlAnalyse()
        Dim strHTML, currUrl As String
        Dim tao_Trades As List(Of TaoBaoCommon.TaoBaoTrade)
        Dim k, p, i As Integer
        urlAnalyse.Analyse(TradeUrl)
        p = 1
        i = 0
        k = 0
        urlAnalyse.SetParamValue("is_start", "true")
        While True
            urlAnalyse.SetParamValue("bid_page", CStr(p))
            RaiseEvent OnReportInfo("      成交记录 第" + CStr(p) + "页 " + "正在下载")
            i = 0
            strHTML = ""
            currUrl = urlAnalyse.url
' A failed download is retried with a wait of i seconds. It throws only when the attempt count is
' a multiple of 200, that is on the 200th failure.
Catchagain:
            Try
                i += 1
                strHTML = GetContent(currUrl)
            Catch exp As Exception
                If (i Mod 200 = 0) Then
                    '尝试200次都不成功，报错
                    Throw New Exception("在下载销售数据时尝试200次，还是出错：" + currUrl)
                End If
                RaiseEvent OnReportInfo("淘宝不响应,正在等待" + CStr(i) + "秒...")
                Threading.Thread.Sleep(i * 1000)
                GoTo Catchagain
            End Try

            i = 0
Tryagain:
            ' An empty or throttled page is fetched again after 2i seconds. Download errors here
            ' count as an empty page, so this loop has no limit.
            If (strHTML.Length = 0) Or CheckTaobao(strHTML) Then
                i += 1
                RaiseEvent OnReportInfo("淘宝控制访问次数,正在等待" + CStr(i * 2) + "秒后再访问．．．")
                Threading.Thread.Sleep(i * 2000)
                Try
                    strHTML = GetContent(currUrl)
                Catch exp As Exception
                    strHTML = ""
                End Try
                GoTo Tryagain
            End If

            tao_Trades = CatchData.CatchTrades(strHTML)
            If (tao_Trades Is Nothing) Then Throw New Exception("正在下载<" + currUrl + ">网页时出错！")
            If (tao_Trades.Count = 0) Then
                If k = 0 Then
                    RaiseEvent OnReportInfo("      成交记录　无新记录！")
                    Exit While
                Else
                    RaiseEvent OnReportInfo("      成交记录　共增加" + CStr(k) + "条记录！")
                    Exit While
                End If
            End If
            ' Trades are taken in page order and insertion stops at the first one not newer than
            ' lasttradedate, which assumes newest trades come first.
            For i = 0 To tao_Trades.Count - 1
                If tao_Trades(i).tradedate <= lasttradedate Then Exit For
                TaoBaoTradeManage.InsertTaobaoTrade(conn, itemid, tao_Trades(i))
                k += 1
            Next
            ' i below the count means the loop stopped early at an old trade, so later pages hold
            ' no new ones and paging ends.
            If i < tao_Trades.Count Then
                If k = 0 Then
                    RaiseEvent OnReportInfo("      成交记录　无新记录！")
                    Exit While
                Else
                    RaiseEvent OnReportInfo("      成交记录　共增加" + CStr(k) + "条记录！")
                    Exit While
                End If
            End If
            p += 1
        End While
    End Sub

End Class
