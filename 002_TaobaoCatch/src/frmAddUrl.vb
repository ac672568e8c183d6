' Dialog that registers a new shop from a typed address. It checks the address form, downloads the
' page, extracts the shop url and nick, refuses a nick already stored, and creates the shop
' database. On success m_Ret holds the nick and the form closes; every failure shows a message and
' leaves m_Ret empty.
Imports TaoBaoCommon.CatchWebContent
Public Class frmAddUrl
    ''' <summary>
    ''' Stays empty unless a shop was created, so the caller can read it after the dialog closes to
    ''' learn which shop was added.
    ''' </summary>
    Public m_Ret As String = ""
    Private Sub btncancle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncancle.Click
        Close()
    End Sub

    Private Sub btnok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnok.Click
        Try
            Dim strHTML As String
            Dim strAuthor, shopUrl As String

            Dim url As String = Trim(txturl.Text).ToLower
            If url.Length = 0 Then
                MsgBox("店铺地址不能为空！", Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "提示")
                Exit Sub
            End If
            If url.StartsWith("http://") = False Then
                MsgBox("店铺地址不正确，没有以http://开头！", Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "提示")
                Exit Sub
            End If
            If url.IndexOf("taobao.com") < 0 Then
                MsgBox("店铺地址不是淘宝网址！", Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "提示")
                Exit Sub
            End If

            strHTML = ""
            Me.Cursor = Cursors.WaitCursor
            Try
                strHTML = GetContent(url)
            Catch exp As Exception
                MsgBox("无法打开店铺地址，请检查店铺地址正确性,及是否可以打开,还有本地网络情况.错误消息:" + exp.Message + "！", MsgBoxStyle.OkOnly, "提示")
                Me.Cursor = Cursors.Default
                Exit Sub
            End Try

            shopUrl = TaoBaoDB.CatchData.CatchShopUrl(strHTML)
            strAuthor = TaoBaoDB.CatchData.CatchShopNick(strHTML)
            ' An empty url or nick means the page did not match the layout the extractors expect.
            If shopUrl.Length = 0 Or strAuthor.Length = 0 Then
                MsgBox("店铺的数据格式可能改变，请联系开发人员！", Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "提示")
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            ' Existence is checked by nick, so two different addresses for the same shop are
            ' caught here.
            If TaoBaoDB.ShopManage.ExistsShop(strAuthor) Then
                MsgBox(strAuthor & "店铺已存在！", Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "提示")
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            TaoBaoDB.ShopManage.CreateShop(strAuthor, shopUrl)

            Me.Cursor = Cursors.Default
            m_Ret = strAuthor
            Close()
        Catch exp As Exception
            Me.Cursor = Cursors.Default
            MsgBox(exp.Message)
        End Try

    End Sub

    Private Sub frmAddUrl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
