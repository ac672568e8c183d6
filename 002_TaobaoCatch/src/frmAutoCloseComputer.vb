Public Class frmAutoCloseComputer
    ''' <summary>
    ''' Seconds left before the computer is shut down.
    ''' </summary>
    Private _seconds As Integer = 60

    Private Sub frmAutoCloseComputer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.lblinfo.Text = "下载完成，" & _seconds & "秒后将自动关机．．．"
        Me.Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        _seconds -= 1
        Me.lblinfo.Text = "下载完成，" & _seconds & "秒后将自动关机．．．"
        If _seconds = 0 Then
            Me.Timer1.Stop()
            Process.Start("shutdown.exe", "-s -t 0")
            Me.Close()
        End If
    End Sub

    Private Sub btncancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncancel.Click
        Me.Close()
    End Sub

    Private Sub frmAutoCloseComputer_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' A closed dialog is not disposed, so its timer is stopped here.
        Me.Timer1.Stop()
    End Sub
End Class
