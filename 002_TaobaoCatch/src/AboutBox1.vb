Public Class AboutBox1
    ''' <summary>
    ''' The machine tag; _lastdate is the end of the service, left empty for the trial.
    ''' </summary>
    Public _tag As String = ""
    Public _lastdate As Date

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "关于 " & My.Application.Info.Title
        Me.lblTitle.Text = My.Application.Info.Title
        Me.lblVersion.Text = "版本 " & My.Application.Info.Version.ToString
        Me.lblTag.Text = "机器码：" & _tag
        If _lastdate = Nothing Then
            Me.lblLastDate.Text = "试用版"
        Else
            Me.lblLastDate.Text = "服务截止日期：" & _lastdate.ToShortDateString
        End If
    End Sub

    Private Sub btnok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnok.Click
        Me.Close()
    End Sub
End Class
