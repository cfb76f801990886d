''' <summary>
''' Lists the macro variables MdlVar.hzV, #0 to #199, read afresh each time the form is shown.
''' </summary>
Public Class frmVar

    Private Sub frmVar_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        ListBox1.Items.Clear()
        For i As Short = 0 To UBound(hzV)
            ListBox1.Items.Add("#" & i & " = " & hzV(i))
        Next
    End Sub
End Class
