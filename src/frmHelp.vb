''' <summary>
''' A help window whose Load handler is empty and runs no setup.
''' </summary>
Public Class FrmHelp

    Private Sub FrmHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
