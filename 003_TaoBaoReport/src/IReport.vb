' Contract for reports that fill a grid and later detach from it.
Imports JetOleDb
Public Interface IReport
    Sub ShowData(ByVal conn As OleDbConnection, ByVal dgv As DataGridView)
    Sub ClearData()
End Interface
