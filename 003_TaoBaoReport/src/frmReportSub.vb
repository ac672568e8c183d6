''' <summary>
''' Holds only the designer-built grid; callers fill, size and show it.
''' </summary>
Public Class frmReportSub
    Public Sub New()
        InitializeComponent()
        ' Mono binds a grid again when its handle is made, which drops the columns' widths and
        ' visibility that callers set before ShowDialog; made here, the handle comes first.
        Dim handle As IntPtr = Me.dgv.Handle
    End Sub
End Class
