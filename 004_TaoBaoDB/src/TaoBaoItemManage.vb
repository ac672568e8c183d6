' Reads, inserts and updates rows of tblTaoBaoItem over an OleDb connection that the caller
' supplies and must already have opened. GetTaoBaoItems loads every row into TaoBaoItem objects,
' and GetMaxItemid returns the highest itemid. The update and insert methods each write one item,
' mixing values concatenated into the SQL text with positional ? parameters. None of the methods
' opens or closes the connection.
Imports TaoBaoCommon
Imports JetOleDb
Public Class TaoBaoItemManage
    Public Shared Function GetTaoBaoItems(ByVal conn As OleDbConnection) As List(Of TaoBaoCommon.TaoBaoItem)
        Dim comm As New OleDbCommand
        comm.CommandText = "select * from tblTaoBaoItem"
        comm.CommandType = CommandType.Text
        comm.Connection = conn
        Dim drItem As OleDbDataReader

        Dim list As New List(Of TaoBaoCommon.TaoBaoItem)
        Dim item As TaoBaoCommon.TaoBaoItem
        item = Nothing
        drItem = comm.ExecuteReader
        While (drItem.Read)
            item = New TaoBaoCommon.TaoBaoItem
            With item
                .itemid = drItem("itemid")
                .title = drItem("title")
                .Price = drItem("price")
                .pricetype = drItem("priceType")
                .remaindate = drItem("remaindate")
                ' Concatenating with an empty string turns a DBNull URL into "", while the other
                ' columns are assigned directly and so must not be null.
                .TradeUrl = drItem("TradeUrl") & ""
                .url = drItem("url") & ""
            End With
            list.Add(item)
        End While
        ' The reader is closed before returning because the caller's connection stays open and is
        ' used for later commands.
        drItem.Close()
        comm.Dispose()
        Return list
    End Function
    Public Shared Function GetMaxItemid(ByVal conn As OleDbConnection) As Long
        Dim comm As New OleDbCommand
        comm.CommandText = "select max(itemid) as itemid from tblTaoBaoItem"
        comm.CommandType = CommandType.Text
        comm.Connection = conn
        Dim dr As OleDbDataReader
        dr = comm.ExecuteReader
        Dim maxId As Long = 0
        If dr.Read Then
            ' On an empty table MAX still returns one row holding null; dr(0) & "" is then "", so
            ' the method returns 0 instead of failing the conversion to Long.
            If dr(0) & "" <> "" Then
                maxId = dr(0)
            Else
                maxId = 0
            End If
        End If
        dr.Close()
        comm.Dispose()
        Return maxId
    End Function
    Public Shared Sub UpdateTaobaoItem(ByVal conn As OleDbConnection, ByVal item As TaoBaoItem)
        Dim comm As New OleDbCommand
        comm.CommandText = "update  tblTaoBaoItem  set price=" & item.Price & ",pricetype=?" & _
                           ",remaindate=?,TradeUrl=?,ViewCount=" & item.ViewCount & _
                           ",CollectionCount=" & item.CollectionCount & ",lastUpdate='" & item.lastUpdate & "',UpdateDate='" & item.UpdateDate & "' where itemid=" & item.itemid
        ' OleDb binds ? placeholders by position, so these must be added in the order pricetype,
        ' remaindate, TradeUrl to match the SQL; a Nothing string is sent as an empty string.
        comm.Parameters.AddWithValue("@pricetype", If(item.pricetype, ""))
        comm.Parameters.AddWithValue("@remaindate", If(item.remaindate, ""))
        comm.Parameters.AddWithValue("@TradeUrl", If(item.TradeUrl, ""))
        comm.CommandType = CommandType.Text
        comm.Connection = conn
        comm.ExecuteNonQuery()
    End Sub
    Public Shared Sub InsertTaobaoItem(ByVal conn As OleDbConnection, ByVal item As TaoBaoItem)
        Dim comm As New OleDbCommand
        comm.CommandText = "Insert into tblTaoBaoItem (itemid,url,title,Price,priceType,remaindate,TradeUrl,ViewCount,CollectionCount,State,lastUpdate,UpdateDate) values('" & item.itemid & _
                            "',?,?," & _
                            item.Price & ",?,?,?," & item.ViewCount & "," & item.CollectionCount & ",'上架','" & item.lastUpdate & "','" & item.UpdateDate & "')"
        ' Parameters are added as url, title, priceType, remaindate, TradeUrl to match the five ?
        ' marks; State is always written as the fixed literal in the SQL.
        comm.Parameters.AddWithValue("@url", If(item.url, ""))
        comm.Parameters.AddWithValue("@title", If(item.title, ""))
        comm.Parameters.AddWithValue("@priceType", If(item.pricetype, ""))
        comm.Parameters.AddWithValue("@remaindate", If(item.remaindate, ""))
        comm.Parameters.AddWithValue("@TradeUrl", If(item.TradeUrl, ""))
        comm.CommandType = CommandType.Text
        comm.Connection = conn
        comm.ExecuteNonQuery()
    End Sub
End Class
