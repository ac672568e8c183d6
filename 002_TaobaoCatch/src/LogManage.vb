' Writes text lines to log files in a folder under the current directory, with one subfolder per
' caller-given name and one .log file per nick. CreateSubFolder must run for a subname before
' AppendLog uses it, since AppendLog opens the file but creates no folders. Appends are serialized
' by locking on the shared path string.
Imports System.Threading

Public Class LogManage
    Private Shared strpath As String = IO.Directory.GetCurrentDirectory() & "\下载日记"
    Public Shared Sub CreateSubFolder(ByVal name As String)
        If Not IO.Directory.Exists(strpath) Then
            IO.Directory.CreateDirectory(strpath)
        End If
        If Not IO.Directory.Exists(strpath & "\" & name) Then
            IO.Directory.CreateDirectory(strpath & "\" & name)
        End If
    End Sub

    Public Shared Sub AppendLog(ByVal subname As String, ByVal nick As String, ByVal strInfo As String)
        ' The lock is taken on the one shared string instance, so only one append at a time runs
        ' through this class.
        Monitor.Enter(strpath)
        Dim dtime As DateTime = DateTime.Now
        Dim filePath As String = strpath & "\" & subname & "\" & nick & ".log"
        Dim file As IO.StreamWriter = Nothing
        Try
            ' AppendText creates a missing file but throws if the subfolder does not exist yet.
            file = IO.File.AppendText(filePath)
            file.WriteLine(strInfo)
        Finally
            ' Also when the file cannot be opened or written, so other threads are not blocked.
            If file IsNot Nothing Then file.Close()
            Monitor.Exit(strpath)
        End Try
    End Sub
End Class
