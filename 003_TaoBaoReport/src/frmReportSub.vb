''' <summary>
''' Holds only the designer-built grid; callers fill, size and show it.
''' </summary>
Public Class frmReportSub

End Class
