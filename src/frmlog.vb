''' <summary>
''' User login. A guest works for the ten minutes of frmMain.Timer1; a registered user needs the
''' author's password, which is not held here, so any other user is refused. Log is set only by
''' UserLog.logfile.
''' </summary>
Public Class frmlog

    Private Sub frmlog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblSN.Text = "序列号：" & sNumber
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Trim(txtUser.Text) = "" Then
            MsgBox("请输入用户名！")
        ElseIf Trim(txtUser.Text) = "guest" Then
            tmpLog = True
            frmMain.Timer1.Start()
            Me.Close()
        Else
            MsgBox("用户名或口令错误！请向作者索取口令，并告知序列号" & sNumber)
        End If
    End Sub
End Class
