Imports System.Reflection
Imports System.Threading
Imports TaobaoCatch
Imports TaoBaoDB

''' <summary>
''' Each test starts from a fresh 小白 shop file that CatchShop downloads.
''' </summary>
Public Class CatchShopTests
    Inherits ShopFolderTest
    Private ReadOnly Reports As New List(Of String)

    Public Sub New()
        ShopManage.CreateShop("小白", ShopUrl)
    End Sub

    Private Sub Download()
        ' OnReportInfo is a shared event, so the handler is removed after the run; otherwise a
        ' later test's download would keep adding to this instance's list.
        Dim report As CatchShop.OnReportInfoEventHandler = AddressOf Reports.Add
        AddHandler CatchShop.OnReportInfo, report
        ' The assertions follow right after this call, so they rely on the download having
        ' finished when it returns.
        CatchShop.CatchShopGoodsData("小白")
        RemoveHandler CatchShop.OnReportInfo, report
    End Sub

    Private Shared Function Trades(ByVal count As Integer) As String()
        Dim list As New List(Of String)
        For i As Integer = 1 To count
            ' Mod binds tighter than &, so the buyers cycle through 买家1, 买家2, 买家0. Trade i is
            ' placed i hours into yesterday with amount i, so count trades sum to
            ' count*(count+1)/2: 16 gives 136 and 2 gives 3.
            list.Add(Trade("买家" & i Mod 3, Date.Today.AddDays(-1).AddHours(i), i))
        Next
        Return list.ToArray
    End Function

    <Fact>
    Public Sub ADownloadStoresTheItemsAndTradesThenOnlyNewTrades()
        WriteShop(0, Item(5, Trades(2)), Item(6), Item(7, Trades(16)))
        Download()
        Assert.Contains(Reports, Function(r) r.StartsWith("小白下载成功"))
        ' The rows are ordered by itemid and item 7 comes first, so itemids follow the list page's
        ' order. The expected values give a collection count equal to the page id, a view count of
        ' twice the page id, and tradecount3 equal to each item's summed amount.
        Assert.Equal({"http://item.taobao.com/item.htm?id=7|宝贝7|10.5|一口价|6天|7|14|2026-12-01 00:07:00|2026-12-08 10:00:00|136", _
                      "http://item.taobao.com/item.htm?id=6|宝贝6|10.5|一口价|6天|6|12|2026-12-01 00:06:00|2026-12-08 10:00:00|0", _
                      "http://item.taobao.com/item.htm?id=5|宝贝5|10.5|一口价|6天|5|10|2026-12-01 00:05:00|2026-12-08 10:00:00|3"}, _
                     Query("小白", "select url,title,Price,priceType,remaindate,CollectionCount,ViewCount,UpdateDate,lastUpdate,tradecount3 from tblTaoBaoItem order by itemid"))
        ' itemid 2 is item 7 with 16 trades totalling 136, and itemid 4 is item 5 with 2 trades
        ' totalling 3. Item 6 has no trades, so it has no row here.
        Assert.Equal({"2|16|136", "4|2|3"}, Query("小白", "select itemid,count(*),sum(amount) from tblTaoBaoTrade group by itemid"))
        ' The newest trade is i=16: 16 Mod 3 = 1 gives 买家1, with amount 16 at yesterday plus 16
        ' hours.
        Assert.Equal({"买家1|3心|10.5|16|" & Date.Today.AddDays(-1).AddHours(16).ToString("yyyy-MM-dd HH:mm:ss")}, _
                     Query("小白", "select top 1 buyernick,buyernickLevel,Price,amount,tradedate from tblTaoBaoTrade order by tradedate desc"))
        Assert.Equal(Date.Today, CDate(Query("小白", "select lastUpdate from tblTaoBaoShop")(0)).Date)

        ' Only 买家9's trade, dated today, is newer than item 5's stored trades. The second run
        ' therefore takes item 5 from 2 trades totalling 3 to 3 trades totalling 7, leaves item 7
        ' unchanged and adds no items.
        WriteShop(0, Item(5, Trades(2).Concat({Trade("买家9", Date.Today, 4)}).ToArray), Item(6), Item(7, Trades(16)))
        Download()
        Assert.Equal({"2|16|136", "4|3|7"}, Query("小白", "select itemid,count(*),sum(amount) from tblTaoBaoTrade group by itemid"))
        Assert.Equal({"3"}, Query("小白", "select count(*) from tblTaoBaoItem"))
    End Sub

    <Fact>
    Public Sub ABusyPageIsWaitedOut()
        ' The busy page is served first; the run must report it and still store the single trade.
        WriteShop(1, Item(5, Trades(1)))
        Download()
        Assert.Contains(Reports, Function(r) r.StartsWith("淘宝控制访问次数"))
        Assert.Equal({"1"}, Query("小白", "select count(*) from tblTaoBaoTrade"))
    End Sub

    <Fact>
    Public Sub TheUnlicensedRunStopsAfterThePageThatReaches100Items()
        Dim items As New List(Of String)
        For id As Integer = 1 To 110
            items.Add(Item(id))
        Next
        WriteShop(0, items.ToArray)
        Assert.False(CatchShop._blnPower)
        Download()
        ' With 110 items listed highest id first, the run keeps 100 of them: ids 110 down to 11.
        ' That is why the smallest collection count is 11.
        Assert.Equal({"100|11"}, Query("小白", "select count(*),min(CollectionCount) from tblTaoBaoItem"))
    End Sub

    <Fact>
    Public Sub AShopTheSiteDoesNotKnowFailsAndKeepsItsFile()
        WriteShop(0, Item(5))
        ShopManage.DeleteShop("小白")
        ShopManage.CreateShop("小白", "http://shop9999.taobao.com/")
        ' The file as CreateShop left it; the failed download must not change a single byte.
        Dim before As Byte() = IO.File.ReadAllBytes(Folder & "/小白.yyy")
        Download()
        Assert.Contains(Reports, Function(r) r.StartsWith("小白下载失败"))
        Assert.Equal(before, IO.File.ReadAllBytes(Folder & "/小白.yyy"))
    End Sub

    <Fact>
    Public Sub AFailedCompactionKeepsTheDatabase()
        Dim path As String = Folder & "\坏.yyy"
        IO.File.WriteAllText(path, "不是数据库")
        ' The file is not a Jet database, so compaction fails and the original content must
        ' survive.
        CatchShop.CompactDB(path)
        Assert.Equal("不是数据库", IO.File.ReadAllText(path))
    End Sub

    <Fact>
    Public Sub ALogThatCannotBeWrittenDoesNotBlockTheNext()
        Assert.ThrowsAny(Of IO.IOException)(Sub() LogManage.AppendLog("没有的文件夹", "小白", "一"))
        Dim other As New Thread(Sub()
                                    Try
                                        LogManage.AppendLog("没有的文件夹", "小白", "二")
                                    Catch exp As IO.IOException
                                    End Try
                                End Sub) With {.IsBackground = True}
        other.Start()
        ' Join returns False after 5 seconds. That would happen if the failed first call had left
        ' the log blocked for another thread.
        Assert.True(other.Join(5000))
    End Sub

    ''' <summary>
    ''' Runs the main form's download of 小白 with 关机 chosen, on a worker thread as its menu does,
    ''' and notes what the status text and the shutdown dialog do on any other thread than the form's.
    ''' </summary>
    <Fact>
    Public Sub TheMainFormDownloadsAndShowsItsProgressOnItsOwnThread()
        WriteShop(0, Item(5))
        ' Points LogManage's private shared log folder at this test's folder.
        GetType(LogManage).GetField("strpath", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Folder)
        Using frm As New frmMain
            frm.Show()
            ' Asking for shutdown makes the download end in frmAutoCloseComputer, whose countdown
            ' would run shutdown.exe if the dialog stayed open.
            GetType(frmMain).GetField("blnCloseComputer", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, True)
            Dim status As ToolStripItem = CType(frm.Controls.Find("StatusStrip1", True)(0), StatusStrip).Items("ToolStripStatusLabel1")
            Dim onWorker As New List(Of String)
            Dim ui As Thread = Thread.CurrentThread
            ' Only text changes raised off the form's thread are recorded, so an empty list means
            ' every change ran on the form's thread.
            AddHandler status.TextChanged, Sub() If Thread.CurrentThread IsNot ui Then onWorker.Add(status.Text)
            Dim dialogs As Integer = 0
            Dim timer As New Windows.Forms.Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each dialog As Form In Application.OpenForms
                                           If TypeOf dialog Is frmAutoCloseComputer Then
                                               dialogs += 1
                                               ' This timer ticks on the form's thread, so
                                               ' InvokeRequired is true only when the dialog was
                                               ' created on another thread.
                                               If dialog.InvokeRequired Then onWorker.Add(dialog.Text)
                                               ' Closing the dialog as soon as it appears stops its
                                               ' countdown before it reaches the shutdown. The
                                               ' timer stops after the first dialog, so the count
                                               ' can only reach 1.
                                               dialog.BeginInvoke(New MethodInvoker(AddressOf dialog.Close))
                                               timer.Stop()
                                               Exit For
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            Dim catchShops As MethodInfo = GetType(frmMain).GetMethod("CatchShops", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim worker As New Thread(Sub() catchShops.Invoke(frm, {New List(Of String) From {"小白"}})) With {.IsBackground = True}
            worker.Start()
            Dim sw As Stopwatch = Stopwatch.StartNew
            ' The form's thread keeps pumping messages while the worker runs, so that marshalled
            ' calls and the timer can run, giving up after 30 seconds.
            Do While worker.IsAlive And sw.ElapsedMilliseconds < 30000
                Application.DoEvents()
                Thread.Sleep(10)
            Loop
            timer.Dispose()
            ' Detaches the form from CatchShop's shared events, which the later tests raise.
            GetType(frmMain).GetProperty("cs", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, Nothing)
            Assert.False(worker.IsAlive)
            Assert.Equal({"1"}, Query("小白", "select count(*) from tblTaoBaoItem"))
            Assert.Equal(1, dialogs)
            Assert.Empty(onWorker)
            Assert.Equal("就绪", status.Text)
        End Using
    End Sub
End Class
