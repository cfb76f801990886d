''' <summary>
''' Holds a lathe setup form whose radio groups write shared settings: the tool side flag, a speed
''' mode with its step sizes, and the control type number ncType. ncType comes from the digit at the
''' end of the checked _Option3_n button's name and is copied into My.Settings as soon as it
''' changes. Load restores that choice from settings, which raises the same handler. Command2 writes
''' the settings to disk, and Button1 only hides the form.
''' </summary>
Public Class frmLathe

    ''' <summary>
    ''' Both buttons share this handler, so any toggle recomputes hindTool, which is True whenever
    ''' Option1 is unchecked.
    ''' </summary>
    Private Sub Option1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option2.CheckedChanged, Option1.CheckedChanged
        If Option1.Checked = True Then
            hindTool = False
        Else
            hindTool = True
        End If
    End Sub
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged, RadioButton0.CheckedChanged
        ' A switch raises CheckedChanged on the button losing the check and on the one gaining it,
        ' so only the newly checked sender is acted on.
        If sender.checked = True Then
            If sender.name = "RadioButton0" Then
                highSpeed = False
                speedStep = 500
                scrawSpeed = 8
            ElseIf sender.name = "RadioButton1" Then
                highSpeed = False
                speedStep = 5
                scrawSpeed = 4
            ElseIf sender.name = "RadioButton2" Then
                highSpeed = True
                speedStep = 150
                scrawSpeed = 2
            ElseIf sender.name = "RadioButton3" Then
                highSpeed = True
                speedStep = 5
                scrawSpeed = 1
            End If
        End If
    End Sub
    Private Sub _Option3_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Option3_0.CheckedChanged, _Option3_1.CheckedChanged, _Option3_2.CheckedChanged, _Option3_3.CheckedChanged, _Option3_4.CheckedChanged, _Option3_5.CheckedChanged, _Option3_6.CheckedChanged, _Option3_7.CheckedChanged

        If sender.name <> "" Then
            If sender.checked = True Then
                System.Diagnostics.Debug.WriteLine(sender.name.ToString)
                ' For example, "_Option3_5" gives Right "5", so ncType is 5; this only works while
                ' every suffix is one digit.
                ncType = CShort(Microsoft.VisualBasic.Right(Trim(CStr(sender.name)), 1))
                ' This changes the in-memory setting only; Command2 saves it.
                My.Settings.nctype = ncType
            End If
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ncType = 3 Then
            Line_Gsk980.mF = 0
        End If
        ' Hiding keeps the instance and its radio states, so showing it again restores the last
        ' choices.
        Me.Hide()

    End Sub
    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        ' ncType is copied again so the save stores the current selection.
        My.Settings.nctype = ncType
        My.Settings.Save()
    End Sub
    Private Sub frmLathe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Checked raises CheckedChanged only on change, so a stored 0 on the already checked
        ' default does not set ncType here; values outside 0 to 7 keep the designer default.
        Select Case My.Settings.nctype
            Case 0
                _Option3_0.Checked = True
            Case 1
                _Option3_1.Checked = True
            Case 2
                _Option3_2.Checked = True
            Case 3
                _Option3_3.Checked = True
            Case 4
                _Option3_4.Checked = True
            Case 5
                _Option3_5.Checked = True
            Case 6
                _Option3_6.Checked = True
            Case 7
                _Option3_7.Checked = True
        End Select


    End Sub
End Class
