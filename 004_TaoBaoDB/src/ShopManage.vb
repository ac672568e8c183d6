Imports TaoBaoCommon
Imports JetOleDb
''' <summary>
''' One database file per shop, named after the shop's nick with the extension .yyy, in _DBPath;
''' CatchShop works on a copy in its temp folder.
''' </summary>
Public Class ShopManage
    ''' <summary>
    ''' Computed once, from the working directory at the class's first use, so a later change of the
    ''' working directory does not move it. Every path FilePath builds hangs under this folder.
    ''' </summary>
    Public Shared _DBPath As String = IO.Directory.GetCurrentDirectory() & "\店铺数据"

    ''' <summary>
    ''' CreateShop runs these in order on a fresh file only, so a column added here exists only in
    ''' shop files created afterwards. tblTaoBaoShop is meant to hold the single row that GetShop
    ''' reads and UpdateShop rewrites.
    ''' </summary>
    Private Shared ReadOnly Schema As String() = { _
        "create table tblTaoBaoShop (nick varchar(255),url varchar(255),title varchar(255),lastUpdate datetime,UpdateDate datetime,ItemCount integer,TotalPrice double,TotalPrice1 double)", _
        "create table tblTaoBaoItem (itemid integer,url varchar(255),title varchar(255),Price double,priceType varchar(50),remaindate varchar(50),TradeUrl varchar(255),ViewCount integer,CollectionCount integer,State varchar(50),lastUpdate datetime,UpdateDate datetime,tradecount3 integer)", _
        "create table tblTaoBaoTrade (itemid integer,buyernick varchar(255),Price double,amount integer,tradedate datetime,buyernickLevel varchar(50))"}

    ''' <summary>
    ''' The file of a shop (or of "temp\" and a shop); the folders are made when missing.
    ''' </summary>
    Private Shared Function FilePath(ByVal name As String) As String
        ' Creating the temp subfolder also creates _DBPath when it is missing, and does nothing
        ' when both exist. Only these two folders are made, so a name that points into any other
        ' subfolder needs that folder to exist already.
        IO.Directory.CreateDirectory(_DBPath & "\temp")
        ' Example: "temp\小白" gives _DBPath\temp\小白.yyy. This is how CopyShop reaches the temp
        ' copy.
        Return _DBPath & "\" & name & ".yyy"
    End Function

    Public Shared Function GetShopFileNames() As List(Of String)
        Dim names As New List(Of String)
        IO.Directory.CreateDirectory(_DBPath & "\temp")
        ' Only the top folder is searched, so the copies in temp are never listed. With a
        ' three-letter extension the pattern also matches longer extensions that start with yyy.
        For Each fname As String In IO.Directory.GetFiles(_DBPath, "*.yyy")
            names.Add(IO.Path.GetFileNameWithoutExtension(fname))
        Next
        ' The default string sort is culture-aware. The shop combo in frmReport shows the names in
        ' this order.
        names.Sort()
        Return names
    End Function

    Public Shared Function ExistsShop(ByVal nick As String) As Boolean
        ' Goes through FilePath, so even this check creates the folders when they are missing.
        Return IO.File.Exists(FilePath(nick))
    End Function

    ''' <summary>
    ''' A new shop has never been downloaded: its lastUpdate is 1/1/1990.
    ''' </summary>
    Public Shared Sub CreateShop(ByVal nick As String, ByVal url As String)
        ' ADOX is late-bound here and writes an empty Jet file. Creating over an existing file
        ' fails, so a shop is deleted before it is made again.
        CreateObject("ADOX.Catalog").Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FilePath(nick))
        Dim conn As OleDbConnection = OpenShop(nick)
        Dim comm As New OleDbCommand
        comm.CommandType = CommandType.Text
        comm.Connection = conn
        For Each ddl As String In Schema
            comm.CommandText = ddl
            comm.ExecuteNonQuery()
        Next
        ' OleDb binds "?" by position, not by the names given below, so the AddWithValue calls
        ' must follow this column order. The three counters start at 0 as literals.
        comm.CommandText = "insert into tblTaoBaoShop (nick,url,title,lastUpdate,UpdateDate,ItemCount,TotalPrice,TotalPrice1) values(?,?,?,?,?,0,0,0)"
        comm.Parameters.AddWithValue("@nick", nick)
        comm.Parameters.AddWithValue("@url", url)
        comm.Parameters.AddWithValue("@title", nick)
        ' 1/1/1990 marks a shop that has never been downloaded. GetLastTradeDate returns the same
        ' date for an item with no trades.
        comm.Parameters.AddWithValue("@lastUpdate", #1/1/1990#)
        comm.Parameters.AddWithValue("@UpdateDate", Date.Now)
        comm.ExecuteNonQuery()
        comm.Dispose()
        ' Nothing stays open after creation, so the file can be copied or deleted at once.
        conn.Close()
    End Sub

    Public Shared Sub DeleteShop(ByVal name As String)
        IO.File.Delete(FilePath(name))
    End Sub

    Public Shared Sub CopyShop(ByVal fromName As String, ByVal toName As String)
        IO.File.Copy(FilePath(fromName), FilePath(toName), True)
    End Sub

    Public Shared Function OpenShop(ByVal name As String) As OleDbConnection
        ' The caller owns the opened connection and must close it; frmReport keeps one open for
        ' each chosen shop.
        Dim conn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FilePath(name))
        conn.Open()
        Return conn
    End Function

    Public Shared Function GetShop(ByVal conn As OleDbConnection) As TaoBaoShop
        Dim comm As New OleDbCommand
        comm.CommandText = "select * from tblTaoBaoShop"
        comm.CommandType = CommandType.Text
        comm.Connection = conn
        Dim dr As OleDbDataReader = comm.ExecuteReader
        Dim shop As New TaoBaoShop
        ' Only the first row is read. With no row, a TaoBaoShop with default fields is returned.
        If dr.Read Then
            shop.nick = dr("nick")
            shop.url = dr("url")
            shop.title = dr("title")
            shop.lastUpdate = dr("lastUpdate")
            shop.UpdateDate = dr("UpdateDate")
            shop.ItemCount = dr("ItemCount")
            shop.TotalPrice = dr("TotalPrice")
            shop.TotalPrice1 = dr("TotalPrice1")
        End If
        dr.Close()
        comm.Dispose()
        Return shop
    End Function

    ''' <summary>
    ''' After a download: lastUpdate becomes now and ItemCount the number of items.
    ''' </summary>
    Public Shared Sub UpdateShop(ByVal conn As OleDbConnection)
        Dim comm As New OleDbCommand
        comm.CommandType = CommandType.Text
        comm.Connection = conn
        comm.CommandText = "select count(*) from tblTaoBaoItem"
        Dim dr As OleDbDataReader = comm.ExecuteReader
        dr.Read()
        ' count(*) comes back as the first column of the single row; it is read before the reader
        ' closes, because the same command is reused for the update.
        Dim count As Integer = dr(0)
        dr.Close()
        ' There is no where clause, so every row of tblTaoBaoShop is updated, which is the single
        ' row CreateShop inserted. The parameters are positional, as in CreateShop. The connection
        ' stays open for the caller.
        comm.CommandText = "update tblTaoBaoShop set lastUpdate=?,ItemCount=?"
        comm.Parameters.AddWithValue("@lastUpdate", Date.Now)
        comm.Parameters.AddWithValue("@ItemCount", count)
        comm.ExecuteNonQuery()
        comm.Dispose()
    End Sub
End Class
