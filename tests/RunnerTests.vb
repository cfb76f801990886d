Public Class RunnerTests

    <Fact>
    Sub EmergencyStopInsideRoughingCycleEndsTheRun()
        Dim f As frmMain = Lathe.Ready(0)
        f.Command3.PerformClick()
        Try
            Dim m = Lathe.Run("G71 U2 R1" & vbLf & "G71 P10 Q20 U0.5 W0.2 F100" & vbLf & "N10 G00 X40" & vbLf & "G01 Z-30" & vbLf & "N20 X82")
            Assert.Empty(m)
            Assert.StartsWith("程序紧急停止", f.TextBox2.Text)
            Assert.Equal(0, Line_Gsk980.G7X)
        Finally
            f.Command3.PerformClick()
        End Try
        Assert.False(Esp)
    End Sub

    <Fact>
    Sub KndIsPickedAndShownAgain()
        Lathe.Start()
        Dim l As frmLathe = My.MyProject.Forms.frmLathe
        l.Show()
        l._Option3_6.Checked = True
        Assert.Equal(6, ncType)
        Assert.Equal(6, My.Settings.nctype)
        l.Close()
        ncType = 0
        l = My.MyProject.Forms.frmLathe
        l.Show()
        Assert.True(l._Option3_6.Checked)
        l.Close()
    End Sub

    <Fact>
    Sub TypedProgramIsSavedWithCrLfAndRunsEveryLine()
        Dim f As frmMain = Lathe.Ready(0)
        Dim p As New frmPrg
        p.Show()
        p.prgFileName = IO.Path.GetTempFileName()
        p.Button1.PerformClick()
        p.TextBox1.Text = "g00x90z2" & vbLf & "g01 x70 f200" & vbLf & "z-10"
        Lathe.Messages(Sub() p.Button2.PerformClick())
        Dim saved As String = "G00 X90 Z2" & vbCrLf & "G01 X70 F200" & vbCrLf & "Z-10"
        Assert.Equal(saved, IO.File.ReadAllText(p.prgFileName))
        Assert.Equal(saved, p.prgLines)
        f.frmPrg1 = p
        Lathe.Messages(Sub() p.runPrg())
        Assert.Equal(70, moveType.Dnow, 1)
        Assert.Equal(-10, moveType.Lnow, 1)
        p.Close()
    End Sub
End Class
