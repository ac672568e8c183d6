' Stores trades in tblTaoBaoTrade and derives per-item figures from them, using a connection that
' the caller has opened. InsertTaobaoTrade adds one trade, and GetLastTradeDate finds an item's
' newest trade date. UpdateTradeAmount30 rewrites the tradecount3 column of tblTaoBaoItem from
' recent trades.
Imports TaoBaoCommon
Imports JetOleDb
Public Class TaoBaoTradeManage
    Public Shared Sub InsertTaobaoTrade(ByVal conn As OleDbConnection, ByVal itemid As Long, ByVal Trade As TaoBaoTrade)
        Dim comm As New OleDbCommand
        comm.CommandText = "Insert into tblTaoBaoTrade (itemid,buyernick,Price,amount,tradedate,buyernickLevel) values(" & itemid & _
                            ",?," & _
                            Trade.price & "," & Trade.amount & ",'" & Trade.tradedate & "',?)"
        ' buyernick is added first because it fills the first ? in the SQL text.
        comm.Parameters.AddWithValue("@buyernick", If(Trade.buyernick, ""))
        comm.Parameters.AddWithValue("@buyernickLevel", If(Trade.buyernickLevel, ""))
        comm.CommandType = CommandType.Text
        comm.Connection = conn
        comm.ExecuteNonQuery()
    End Sub
    Public Shared Function GetLastTradeDate(ByVal conn As OleDbConnection, ByVal itemid As Long) As Date
        Dim comm As New OleDbCommand
        comm.CommandType = CommandType.Text
        comm.Connection = conn
        comm.CommandText = "select top 1 tradedate from tblTaoBaoTrade where itemid=" & itemid & " order by tradedate desc"
        Dim dr As OleDbDataReader = comm.ExecuteReader
        ' If the item has no trades, 1/1/1990 is returned as the fallback date.
        Dim tradedate As Date = #1/1/1990#
        If dr.Read Then
            tradedate = dr("tradedate")
        End If
        dr.Close()
        comm.Dispose()
        Return tradedate
    End Function

    Public Shared Sub UpdateTradeAmount30(ByVal conn As OleDbConnection)
        Dim comm As New OleDbCommand
        comm.CommandType = CommandType.Text
        comm.Connection = conn
        ' A second command runs the per-item updates while comm's reader is still open.
        Dim comm2 As New OleDbCommand
        comm2.CommandType = CommandType.Text
        comm2.Connection = conn
        ' Every item is zeroed first, so items with no trade in the window end at 0, since the
        ' loop below only touches items returned by the query.
        comm.CommandText = "update tbltaobaoitem  set tradecount3=0"
        comm.ExecuteNonQuery()
        ' A trade 30 days before today gives a datediff of 30 and counts; one 31 days back does
        ' not.
        comm.CommandText = "select itemid,sum(amount) as tradecount3 from  tbltaobaotrade where datediff('d',tradedate,'" & Date.Today & "')<=30 group by itemid"
        Dim dr As OleDbDataReader = comm.ExecuteReader
        Try
            While dr.Read
                comm2.CommandText = "update tbltaobaoitem  set tradecount3=" & dr("tradecount3") & " where itemid=" & dr("Itemid")
                comm2.ExecuteNonQuery()
            End While
        Finally
            dr.Close()
            comm.Dispose()
            comm2.Dispose()
        End Try
    End Sub
End Class
