Imports TaoBaoDB
Imports JetOleDb
''' <summary>
''' Choosing a shop and a report shows the report in the grid; the drill-downs are the reports' own.
''' </summary>
Public Class frmReport
    ''' <summary>
    ''' The reports in the order of lstReport's items.
    ''' </summary>
    Private _reports As IReport() = {New ReportBaseInfo, New ReportTaoBaoItemInfo, New ReportBuyerCount, New ReportBuyerLevel, New ReportTradeDateTime}
    ''' <summary>
    ''' The report whose ShowData ran last, and the shop whose connection is open.
    ''' </summary>
    Private _report As IReport
    Private _shop As String = ""
    Private _conn As OleDbConnection

    Private Sub frmReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.cboShop.Items.AddRange(ShopManage.GetShopFileNames.ToArray)
    End Sub

    Private Sub ShowReport(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboShop.SelectedIndexChanged, lstReport.SelectedIndexChanged
        If Me.cboShop.SelectedIndex < 0 OrElse Me.lstReport.SelectedIndex < 0 Then Exit Sub
        Try
            If _report IsNot Nothing Then _report.ClearData()
            _report = Nothing
            If _shop <> Me.cboShop.Text Then
                If _conn IsNot Nothing Then _conn.Close()
                _conn = ShopManage.OpenShop(Me.cboShop.Text)
                _shop = Me.cboShop.Text
            End If
            _reports(Me.lstReport.SelectedIndex).ShowData(_conn, Me.dgv)
            _report = _reports(Me.lstReport.SelectedIndex)
        Catch ex As Exception
            MsgBox(ex.Message, , "提示")
        End Try
    End Sub
End Class
