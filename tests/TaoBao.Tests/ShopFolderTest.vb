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
    ''' Runs a query on the shop's own file and gives its first column, row by row.
    ''' </summary>
    Protected Function Query(ByVal shop As String, ByVal sql As String) As List(Of Object)
        Dim conn As JetOleDb.OleDbConnection = ShopManage.OpenShop(shop)
        Dim comm As New JetOleDb.OleDbCommand With {.Connection = conn, .CommandText = sql}
        Dim dr As JetOleDb.OleDbDataReader = comm.ExecuteReader
        Dim values As New List(Of Object)
        While dr.Read
            values.Add(dr(0))
        End While
        conn.Close()
        Return values
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(Folder, True)
    End Sub
End Class
