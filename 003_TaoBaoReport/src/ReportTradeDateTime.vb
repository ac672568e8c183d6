' Counts trade records per hour of day, from 0 to 23, and shows them in the caller's grid. Hours
' with no trades get no row, and each trade counts once even when buyers repeat. The grid keeps no
' handlers, so ClearData has nothing to undo.
Imports TaoBaoDB
Imports JetOleDb

Public Class ReportTradeDateTime
    Implements IReport

    Public Sub ShowData(ByVal conn As JetOleDb.OleDbConnection, ByVal dgv As System.Windows.Forms.DataGridView) Implements IReport.ShowData
        Dim cmd As New OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = conn
        cmd.CommandText = "select DatePart('h',tradedate) as 购买时间,count(*)  as 人数 from   tblTaoBaoTrade       group by DatePart('h',tradedate) "
        da.SelectCommand = cmd
        da.Fill(ds)
        dgv.DataSource = ds.Tables(0)
        dgv.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
    End Sub
    Public Sub ClearData() Implements IReport.ClearData
    End Sub
End Class
