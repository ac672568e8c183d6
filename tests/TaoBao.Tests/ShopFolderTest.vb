Imports TaoBaoDB
''' <summary>
''' Gives each test a shop folder of its own as ShopManage._DBPath, and deletes it afterwards.
''' </summary>
Public MustInherit Class ShopFolderTest
    Implements IDisposable
    Protected ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())

    Public Sub New()
        ShopManage._DBPath = Folder
    End Sub

    ''' <summary>
    ''' Runs a query on the shop's own file and gives each row's values joined by "|", with dates
    ''' as yyyy-MM-dd HH:mm:ss.
    ''' </summary>
    Protected Function Query(ByVal shop As String, ByVal sql As String) As List(Of String)
        Dim conn As JetOleDb.OleDbConnection = ShopManage.OpenShop(shop)
        Dim da As New JetOleDb.OleDbDataAdapter
        da.SelectCommand = New JetOleDb.OleDbCommand With {.Connection = conn, .CommandText = sql}
        Dim ds As New DataSet
        da.Fill(ds)
        conn.Close()
        Dim rows As New List(Of String)
        For Each row As DataRow In ds.Tables(0).Rows
            rows.Add(String.Join("|", Array.ConvertAll(row.ItemArray, Function(v) If(TypeOf v Is Date, CDate(v).ToString("yyyy-MM-dd HH:mm:ss"), v.ToString))))
        Next
        Return rows
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(Folder, True)
    End Sub
End Class
