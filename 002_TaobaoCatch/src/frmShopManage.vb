' Lists the shop names in the caller-supplied _fnames and lets the user delete the checked shops
' or add one through frmAddUrl. Both actions change _fnames in place, so the caller sees the
' edited list after the form closes.
Imports TaoBaoDB

Public Class frmShopManage
    Public _fnames As List(Of String)

    Private Sub btnclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnclose.Click
        Me.Close()
    End Sub

    Private Sub frmShopManage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '添加列表
        Me.CheckedListBox1.Items.Clear()
        ' BeginUpdate and EndUpdate keep the list from redrawing after every added item.
        Me.CheckedListBox1.BeginUpdate()
        For i As Integer = 0 To _fnames.Count - 1
            Me.CheckedListBox1.Items.Add(_fnames(i))
        Next
        Me.CheckedListBox1.EndUpdate()
    End Sub

    Private Sub btndel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btndel.Click
        Try
            If Me.CheckedListBox1.CheckedItems.Count = 0 Then
                MessageBox.Show("您未选中要删除的店铺！", "提示", MessageBoxButtons.OK)
                Exit Sub
            End If
            If MessageBox.Show("您确定删除选中的店铺吗？", "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.OK Then
                ' The loop runs backwards because removing an item from Items also removes it from
                ' CheckedItems, and going from the end keeps the remaining lower indices valid.
                For i As Integer = Me.CheckedListBox1.CheckedItems.Count - 1 To 0 Step -1
                    ' If DeleteShop throws, the Catch ends the loop. Shops already handled stay
                    ' removed, and the failing shop stays in both lists.
                    TaoBaoDB.ShopManage.DeleteShop(Me.CheckedListBox1.CheckedItems(i))
                    _fnames.Remove(Me.CheckedListBox1.CheckedItems(i))
                    Me.CheckedListBox1.Items.Remove(Me.CheckedListBox1.CheckedItems(i))
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "提示")
        End Try
    End Sub

    Private Sub btnadd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnadd.Click
        Dim fm As New frmAddUrl
        fm.ShowDialog()
        ' An empty m_Ret adds nothing to either list.
        If fm.m_Ret.Length > 0 Then
            _fnames.Add(fm.m_Ret)
            Me.CheckedListBox1.Items.Add(fm.m_Ret)
        End If
    End Sub
End Class
