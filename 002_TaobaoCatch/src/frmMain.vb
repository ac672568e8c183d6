' The main window of a shop-data downloader. On load it reads the stored shop file names and sets
' the shared CatchShop._blnPower membership flag from lic.key. When the user starts a download,
' the chosen shops are processed one by one on a worker thread through
' CatchShop.CatchShopGoodsData. Messages raised by the cs instance are timestamped, shown
' newest-first in txtinfo and appended to a log keyed by the date and the current shop. _fname is
' non-empty while a run is in progress, and both ways of closing the window check it.
Imports System.Threading

Public Class frmMain
    Private WithEvents cs As CatchShop
    Private _fnames As List(Of String)
    ''' <summary>
    ''' Date string used as the log subfolder name. CatchShops refreshes it before each shop, so a
    ''' run that passes midnight writes to the new day's folder.
    ''' </summary>
    Private _logSubName As String = Date.Now.ToShortDateString
    ''' <summary>
    ''' Holds the shop being downloaded, or "" when idle. It also names the log file that the cs
    ''' event handlers append to.
    ''' </summary>
    Private _fname As String = ""  '店铺文件名
    Public _tag As String = ""
    Public _lastdate As Date = Date.Today
    Public _tag1 As String = ""
    ''' <summary>
    ''' Comes from the selection dialog's radio buttons. When true, the end of a run shows
    ''' frmAutoCloseComputer instead of the completion message.
    ''' </summary>
    Private blnCloseComputer As Boolean = False

    Public Sub New()

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Cancels any close while a run is active. _fname is cleared only after the last shop, so
    ''' closing stays blocked between shops too.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _fname.Length > 0 Then
            MsgBox("无法退出系统，正在下载数据", MsgBoxStyle.OkOnly, "提示")
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' An exception shows its message and skips the remaining steps, so later fields may keep
        ' their initial values.
        Try
            cs = New CatchShop
            _fnames = TaoBaoDB.ShopManage.GetShopFileNames  '现用店铺文件名
            _tag1 = TagManage.GetTag
            Dim strVerifyFilePath As String
            strVerifyFilePath = Application.StartupPath & "\lic.key"
            '标记为非会员
            CatchShop._blnPower = False
            If IO.File.Exists(strVerifyFilePath) Then
                TagManage.GetLic(strVerifyFilePath, _tag, _lastdate)
                '验证是否有效的会员
                If TagManage.CheckTag(_tag, _tag1) AndAlso DateDiff(DateInterval.Day, Date.Today, _lastdate) > 0 Then
                    CatchShop._blnPower = True
                End If
            End If
            If CatchShop._blnPower Then
                Me.PictureBox1.Image = My.Resources.主界面
            End If
            Me.txtinfo.Visible = False
            Me.PictureBox1.Visible = True
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
    End Sub

    Private Sub 退出EToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 退出EToolStripMenuItem.Click
        If _fname.Length > 0 Then
            MsgBox("无法退出系统，正在下载数据", MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        Me.Close()
    End Sub

    Private Sub 开ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 开ToolStripMenuItem.Click
        Dim frmShopListSelect As New frmShopListSelect
        frmShopListSelect._fnames = _fnames
        frmShopListSelect.ShowDialog()
        Dim fnameSelected As List(Of String) = frmShopListSelect._Selectedfnames
        ' If neither radio button is checked, the previous value of blnCloseComputer is kept.
        If frmShopListSelect.RadioButton1.Checked Then
            blnCloseComputer = False
        End If
        If frmShopListSelect.RadioButton2.Checked Then
            blnCloseComputer = True
        End If
        If fnameSelected.Count > 0 Then
            If MsgBox("您选中了" & fnameSelected.Count & "个店铺，你确定开始下载吗？", MsgBoxStyle.OkCancel, "提示") = MsgBoxResult.Ok Then
                '检查是否试用版
                If CatchShop._blnPower Then
                    ' Only members are rechecked, here against CatchShop.GetDate rather than the
                    ' local clock. A negative DateDiff means the expiry is before that date. For
                    ' example, expiry on the 9th against the 10th gives -1 and refuses; the same
                    ' day gives 0 and proceeds.
                    Dim datServer As Date = CatchShop.GetDate()
                    If DateDiff(DateInterval.Day, datServer, _lastdate) < 0 Then
                        MsgBox("无法下载，已超过服务期，请重新购买！", MsgBoxStyle.OkOnly, "提示")
                        Exit Sub
                    End If
                End If
                Me.txtinfo.Visible = True
                Me.PictureBox1.Visible = False
                ' The list is passed as the thread argument. The menu item stays disabled until
                ' CatchShops re-enables it through setopenmenuitemenable.
                Dim trd1 As Thread = New Thread(New ParameterizedThreadStart(AddressOf CatchShops))
                trd1.Start(fnameSelected)
                开ToolStripMenuItem.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs on the worker thread, so every UI change goes through the Invoke helpers below. _fname
    ''' and _logSubName are set before each shop so that event messages are logged under the right
    ''' shop.
    ''' </summary>
    Private Sub CatchShops(ByVal fnames As List(Of String))
        For i = 0 To fnames.Count - 1
            _fname = fnames(i)
            _logSubName = Date.Now.ToShortDateString
            setstatuslabeltext("正在下载" & _fname & "店铺数据...")
            LogManage.CreateSubFolder(_logSubName)
            CatchShop.CatchShopGoodsData(fnames(i))
        Next
        setstatuslabeltext("就绪")
        ' Clearing _fname is what allows the form to close again.
        _fname = ""
        setopenmenuitemenable(True)
        If blnCloseComputer Then
            Dim frmAutoCloseComputer As New frmAutoCloseComputer
            ' Shown on the UI thread, so that it is modal over this form.
            Me.Invoke(New MethodInvoker(AddressOf frmAutoCloseComputer.ShowDialog))
        Else
            MsgBox("下载完成！", MsgBoxStyle.OkOnly, "提示")
        End If
    End Sub
    Delegate Sub setmenuitemenable(ByVal value As Boolean)
    ''' <summary>
    ''' When called from the worker thread, it re-invokes itself on the UI thread through the
    ''' delegate.
    ''' </summary>
    Public Sub setopenmenuitemenable(ByVal value As Boolean)
        If Me.InvokeRequired Then
            Dim sd As New setmenuitemenable(AddressOf setopenmenuitemenable)
            Me.Invoke(sd, value)
        Else
            开ToolStripMenuItem.Enabled = value
        End If
    End Sub
    Public Sub setstatuslabeltext(ByVal value As String)
        If Me.InvokeRequired Then
            ' Reuses dgReportLog because the signature (one String) matches.
            Me.Invoke(New dgReportLog(AddressOf setstatuslabeltext), value)
        Else
            ToolStripStatusLabel1.Text = value
        End If
    End Sub
    Private Sub cs_OnReportErr(ByVal strErr As String) Handles cs.OnReportErr
        Dim datNow As Date = Date.Now
        ' The time prefix is not zero-padded, so 09:05:03 becomes "9:5:3".
        strErr = datNow.Hour & ":" & datNow.Minute & ":" & datNow.Second & " " & strErr
        OnReportLog(strErr)
        LogManage.AppendLog(_logSubName, _fname, strErr)
    End Sub

    Private Sub cs_OnReportInfo(ByVal Info As String) Handles cs.OnReportInfo
        Dim datNow As Date = Date.Now
        Info = datNow.Hour & ":" & datNow.Minute & ":" & datNow.Second & " " & Info
        OnReportLog(Info)
        LogManage.AppendLog(_logSubName, _fname, Info)
    End Sub
    Delegate Sub dgReportLog(ByVal strmsg As String)
    ''' <summary>
    ''' The newest message goes on top. Once the existing text exceeds 30 * 1024 = 30720 characters,
    ''' it is replaced by a one-line clear-screen notice before the new message is prepended.
    ''' </summary>
    Private Sub OnReportLog(ByVal strmsg As String)
        If Me.txtinfo.InvokeRequired Then
            Dim d As New dgReportLog(AddressOf OnReportLog)
            Me.txtinfo.Invoke(d, New Object() {strmsg})
        Else
            Dim _strInfo As String = txtinfo.Text
            If _strInfo.Length > 30 * 1024 Then
                _strInfo = Date.Now.Hour & ":" & Date.Now.Minute & ":" & Date.Now.Second & " " & "显示的信息太长,已清屏!"
            End If
            _strInfo = strmsg & vbCrLf & _strInfo
            txtinfo.Text = _strInfo
        End If
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        ' At least one stored shop is required before the analysis program may start.
        If _fnames.Count = 0 Then
            MsgBox("请在店铺管理中增加店铺,然后下载店铺数据!", MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        ' The path is built from the current working directory, not from Application.StartupPath
        ' as lic.key is.
        Dim filePath As String = IO.Directory.GetCurrentDirectory & "\数据分析服务.exe"
        If Not IO.File.Exists(filePath) Then
            MsgBox("数据分析服务.exe文件不存在！", MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        Process.Start(filePath)
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Minimizing hides the window. A double-click on NotifyIcon1 brings it back.
        If Me.WindowState = FormWindowState.Minimized Then
            Me.Hide()
        Else
            Me.Show()
            Exit Sub
        End If
    End Sub

    Private Sub 增加店铺AToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 增加店铺AToolStripMenuItem.Click
        Dim frmShopManage As New frmShopManage
        frmShopManage._fnames = _fnames
        frmShopManage.ShowDialog()
        ' The dialog shares the same list, and its possibly replaced list is read back after the
        ' dialog closes.
        _fnames = frmShopManage._fnames
    End Sub

    Private Sub 关于AToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 关于AToolStripMenuItem.Click
        Dim frmAboutBox As New AboutBox1
        frmAboutBox._tag = _tag1
        ' The expiry date reaches the About box only while the licence is still valid. With And,
        ' both conditions are always evaluated.
        If DateDiff(DateInterval.Day, Date.Today, _lastdate) > 0 And TagManage.CheckTag(_tag, _tag1) Then
            frmAboutBox._lastdate = _lastdate
        End If
        frmAboutBox.ShowDialog()
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        Me.Show()
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        Dim frmLinkBox As New frmLink
        frmLinkBox.ShowDialog()
    End Sub

    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick

        ' Three click areas share the band 165 to 217 on Y (exclusive bounds). X runs 47–180 for
        ' shop management, 241–371 for download and 434–562 for analysis. Each area calls its menu
        ' handler with Nothing arguments.
        If e.X > 46 And e.X < 181 AndAlso e.Y > 164 And e.Y < 218 Then
            增加店铺AToolStripMenuItem_Click(Nothing, Nothing)
            Exit Sub
        End If
        If e.X > 240 And e.X < 372 AndAlso e.Y > 164 And e.Y < 218 Then
            开ToolStripMenuItem_Click(Nothing, Nothing)
            Exit Sub
        End If
        If e.X > 433 And e.X < 563 AndAlso e.Y > 164 And e.Y < 218 Then
            ToolStripMenuItem1_Click(Nothing, Nothing)
            Exit Sub
        End If
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        ' Uses the same three rectangles as the click handler to show hint text; anywhere else
        ' resets the status label to "就绪".
        If e.X > 46 And e.X < 181 AndAlso e.Y > 164 And e.Y < 218 Then
            ToolStripStatusLabel1.Text = "增加、删除店铺"
            Exit Sub
        End If
        If e.X > 240 And e.X < 372 AndAlso e.Y > 164 And e.Y < 218 Then
            ToolStripStatusLabel1.Text = "下载所选择的店铺数据"
            Exit Sub
        End If
        If e.X > 433 And e.X < 563 AndAlso e.Y > 164 And e.Y < 218 Then
            ToolStripStatusLabel1.Text = "分析店铺数据"
            Exit Sub
        End If
        ToolStripStatusLabel1.Text = "就绪"
    End Sub
End Class
