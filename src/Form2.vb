''' <summary>
''' Sets the stock (diameter, length, bore) and the drawing frame that frmMain, ClsTool and
''' moveType read: per in pixels per mm, offHD for the axis and offL for Z0.
''' </summary>
Public Class Form2

    Private Sub Form2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtD.Text = frmMain.bDn
        txtL.Text = frmMain.bLn
        txtDin.Text = frmMain.bDn_in
        txtLin.Text = frmMain.bLn_in
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' frmMain takes a zero diameter or length for no stock.
        If Val(txtD.Text) <= 0 Or Val(txtL.Text) <= 0 Then
            MsgBox("请输入正确的毛坯直径和长度！")
            Exit Sub
        End If
        With frmMain
            .bDn = Val(txtD.Text)
            .bLn = Val(txtL.Text)
            .bDn_in = Val(txtDin.Text)
            .bLn_in = Val(txtLin.Text)
            Dim w As Single = .PictureBox1.ClientSize.Width
            Dim h As Single = .PictureBox1.ClientSize.Height
            ' The stock takes at most 60% of the picture each way, leaving room to its right and
            ' below for the reference point at 90% (Command1).
            .per = Math.Min(0.6 * h / .bDn, 0.6 * w / .bLn)
            ' The axis lies at mid-height and Z0 is the right face of the stock.
            .offHD = h / 2 / .per
            .offL = .bLn
            .clstool1.setTools()
            .drawWk()
        End With
        Me.Hide()
    End Sub
End Class
