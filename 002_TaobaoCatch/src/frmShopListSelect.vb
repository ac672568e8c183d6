' Dialog that lists each shop name in _fnames, which the caller must set before showing it, along
' with the last update time read from that shop's database. Shops whose last update is at least
' one day old start checked. On download, the checked entries are mapped back to their names and
' placed in _Selectedfnames for the caller to read after the form closes. Closing with btnclose
' leaves _Selectedfnames unchanged.
Imports TaoBaoCommon
Imports TaoBaoDB

Public Class frmShopListSelect
    Public _fnames As List(Of String)

    Public _Selectedfnames As New List(Of String)

    Private Sub frmShopListSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim conn As JetOleDb.OleDbConnection = Nothing
        Try
            '载入店铺列表
            Me.CheckedListBox1.Items.Clear()
            Dim b As Boolean
            For i As Integer = 0 To _fnames.Count - 1
                ' Each shop's connection is closed after its data is read. On an error the loop
                ' stops, so later shops are not listed.
                conn = ShopManage.OpenShop(_fnames(i))
                Dim tmpshop As TaoBaoCommon.TaoBaoShop = ShopManage.GetShop(conn)
                ' For example, a last update three days ago gives 3 and the shop is checked, while
                ' a last update equal to now gives 0 and it is not.
                If DateDiff(DateInterval.Day, tmpshop.lastUpdate, Date.Now) >= 1 Then
                    b = True
                Else
                    b = False
                End If
                ' The text is the name followed by the date in parentheses, and btndownload
                ' depends on this format.
                Me.CheckedListBox1.Items.Add(_fnames(i) & "(" & tmpshop.lastUpdate & ")", b)
                conn.Close()
            Next
        Catch ex As Exception
            If conn IsNot Nothing Then conn.Close()
            MsgBox(ex.Message, , "提示")
        End Try
    End Sub

    Private Sub btnclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnclose.Click
        Me.Close()
    End Sub

    Private Sub btndownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btndownload.Click
        Me._Selectedfnames.Clear()
        For i As Integer = 0 To Me.CheckedListBox1.CheckedItems.Count - 1
            Dim tmp As String = Me.CheckedListBox1.CheckedItems(i)
            Dim itmp As Integer = tmp.IndexOf("(")
            ' Cutting at the first "(" removes the date part that the load step appended.
            tmp = tmp.Substring(0, itmp)
            For j As Integer = 0 To _fnames.Count - 1
                ' Only names that match an entry in _fnames are added, and Exit For adds at most
                ' one per checked item.
                If _fnames(j) = tmp Then
                    _Selectedfnames.Add(_fnames(j))
                    Exit For
                End If
            Next
        Next
        Me.Close()
    End Sub
End Class
