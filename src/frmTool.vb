''' <summary>
''' Shows the tool numbers with their types and sets the sizes that ClsTool builds the outlines
''' from.
''' </summary>
Public Class frmTool

    Private Sub frmTool_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For i As Short = 0 To UBound(ClsTool.selTools)
            ListBox1.Items.Add("T0" & (i + 1) & " " & ClsTool.selTools(i))
        Next
        txtB1.Text = ClsTool.tB1
        txtB2.Text = ClsTool.tB2
        txtL1.Text = ClsTool.tL1
        txtL2.Text = ClsTool.tL2
        txtB3.Text = ClsTool.tB3
        txtdrD.Text = ClsTool.drD
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The old outline is wiped from the picture before the new one is drawn.
        If frmMain.gr IsNot Nothing Then frmMain.clstool1.hideTool(moveType.mT, moveType.Dnow, moveType.Lnow)
        ClsTool.tB1 = Val(txtB1.Text)
        ClsTool.tB2 = Val(txtB2.Text)
        ClsTool.tL1 = Val(txtL1.Text)
        ClsTool.tL2 = Val(txtL2.Text)
        ClsTool.tB3 = Val(txtB3.Text)
        ClsTool.drD = Val(txtdrD.Text)
        frmMain.clstool1.setTools()
        If frmMain.gr IsNot Nothing Then
            frmMain.clstool1.showTool(moveType.mT, moveType.Dnow, moveType.Lnow)
            frmMain.PictureBox1.Refresh()
        End If
        Me.Hide()
    End Sub
End Class
