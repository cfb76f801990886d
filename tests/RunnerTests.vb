''' <summary>
''' Drives the simulated lathe end to end through its forms and a shared Lathe helper: each test
''' readies a main form, runs program text, then checks the messages returned, the shared position
''' fields moveType.Dnow and moveType.Lnow, or pixels of the drawn stock. Command3 is the emergency
''' stop; a second press clears Esp, as the first test checks. Timers ticking during a blocking Run
''' or Messages call are how a test acts mid-run, such as stopping inside a G71 cycle or a thread
''' move.
''' </summary>
Public Class RunnerTests

    <Fact>
    Sub EmergencyStopInsideRoughingCycleEndsTheRun()
        Dim f As frmMain = Lathe.Ready(0)
        ' Stop is set before the run starts, so the roughing cycle is cut off at once: the test
        ' expects no messages, the stop text in TextBox2, and G7X back at 0.
        f.Command3.PerformClick()
        Try
            Dim m = Lathe.Run("G71 U2 R1" & vbLf & "G71 P10 Q20 U0.5 W0.2 F100" & vbLf & "N10 G00 X40" & vbLf & "G01 Z-30" & vbLf & "N20 X82")
            Assert.Empty(m)
            Assert.StartsWith("程序紧急停止", f.TextBox2.Text)
            Assert.Equal(0, Line_Gsk980.G7X)
        Finally
            ' Releasing the stop in Finally leaves Esp clear for later tests even when an
            ' assertion fails.
            f.Command3.PerformClick()
        End Try
        Assert.False(Esp)
    End Sub

    <Fact>
    Sub KndIsPickedAndShownAgain()
        Lathe.Start()
        Dim l As frmLathe = My.MyProject.Forms.frmLathe
        l.Show()
        ' Checking this option must set both ncType and the saved nctype to 6; ncType is then
        ' reset to 0 so the reopened form has to restore the choice from the setting.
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
        ' Button2 saves the LF text; the test expects it upper-cased, words split by spaces and
        ' lines joined by CRLF, both on disk and in prgLines.
        Lathe.Messages(Sub() p.Button2.PerformClick())
        Dim saved As String = "G00 X90 Z2" & vbCrLf & "G01 X70 F200" & vbCrLf & "Z-10"
        Assert.Equal(saved, IO.File.ReadAllText(p.prgFileName))
        Assert.Equal(saved, p.prgLines)
        ' runPrg is wired to this main form through frmPrg1; ending at X70 Z-10 shows the last
        ' line ran.
        f.frmPrg1 = p
        Lathe.Messages(Sub() p.runPrg())
        Assert.Equal(70, moveType.Dnow, 1)
        Assert.Equal(-10, moveType.Lnow, 1)
        p.Close()
    End Sub

    <Fact>
    Sub RunAfterAnEmergencyStopInG71RoughsAgain()
        Dim f As frmMain = Lathe.Ready(0, True)
        Dim prg As String = Lathe.Lines("T0101", "M03 S500", "G00 X82 Z2", "G71 U2 R1", "G71 P10 Q20 U0.5 W0.2 F100", "N10 G00 X40",
                                        "G01 Z-30", "X60 Z-60", "N20 X82", "G70 P10 Q20", "G00 X100 Z50", "M30")
        Dim t As New Timer With {.Interval = 20}
        ' The first tick that sees G7X at 71 with Esp clear, that is inside G71 roughing, presses
        ' stop once and stops the timer.
        AddHandler t.Tick, Sub()
                               If Line_Gsk980.G7X = 71 And Not Esp Then f.Command3.PerformClick() : t.Stop()
                           End Sub
        t.Start()
        Lathe.Run(prg)
        t.Dispose()
        Assert.StartsWith("程序紧急停止", f.TextBox2.Text)
        ' Release the stop, reset the stock to 80 by 160 and press Command1; the rerun must rough
        ' again, cutting X50 Z-10 and ending at X100 Z50.
        f.Command3.PerformClick()
        Lathe.Stock(80, 160)
        f.Command1.PerformClick()
        Assert.Empty(Lathe.Run(prg))
        Assert.Equal(100, moveType.Dnow, 1)
        Assert.Equal(50, moveType.Lnow, 1)
        Assert.Equal(Lathe.Cut, Lathe.Pixel(50, -10))
    End Sub

    <Fact>
    Sub ProgramAndContourFilesWithLfRunEveryLine()
        Lathe.Ready(3, True)
        ' The contour subprogram is given by name with LF lines; LCYC95 finds it through _CNAME.
        Dim contour As New Collections.Generic.Dictionary(Of String, String) From {{"KONTUR.SPF", Lathe.Lines("G1 X40 Z0", "Z-30", "X42")}}
        Assert.Empty(Lathe.Run(Lathe.Lines("G0 X84 Z2", "_CNAME=""KONTUR""", "R105=1 R106=0.5 R108=2 R110=1 R111=0.2", "LCYC95", "G0 X90 Z10", ""), contour))
        Assert.Equal(90, moveType.Dnow, 1)
        Assert.Equal(10, moveType.Lnow, 1)
        ' Cut at X45 and black at X38 fall either side of the X40 contour.
        Assert.Equal(Lathe.Cut, Lathe.Pixel(45, -20))
        Assert.Equal(Lathe.Black, Lathe.Pixel(38, -20))
    End Sub

    <Fact>
    Sub OneLineProgramRuns()
        Lathe.Ready(0)
        Assert.Empty(Lathe.Run("G00 X60 Z2"))
        Assert.Equal(60, moveType.Dnow, 1)
        Assert.Equal(2, moveType.Lnow, 1)
    End Sub

    <Fact>
    Sub SubprogramKeepsTheCallersFeedMode()
        Lathe.Ready(4)
        ' G98 is set in the main program and O0011 feeds at F80 before M99; the run must return
        ' and end at X100 Z50 without messages.
        Dim m = Lathe.Run(Lathe.Lines("T0101", "M03 S500", "G98", "G00 X82 Z2", "G01 X70 F100", "Z-20", "G00 X82 Z2", "M98 P0011", "G00 X100 Z50", "M30"),
                          Lathe.File("O0011", "G01 X66 F80", "Z-15", "G00 X82", "Z2", "M99"))
        Assert.Empty(m)
        Assert.Equal(100, moveType.Dnow, 1)
        Assert.Equal(50, moveType.Lnow, 1)
    End Sub

    <Fact>
    Sub ExitEndsARunWaitingInSingleStep()
        Dim f As frmMain = Lathe.Ready(0)
        ' With this option the run waits between lines; a tick presses mend once frmPrg1 reports
        ' Waiting, then counts 50 ms ticks, so the 60-tick limit asserted below is about 3 s.
        f._Option1_2.Checked = True
        f.frmPrg1 = New frmPrg With {.prgLines = Lathe.Lines("G00 X90 Z2", "G00 X85"), .prgFileName = "temp"}
        Dim exited As Boolean, ticks As Integer
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               If exited Then ticks += 1
                               If Not exited And f.frmPrg1.Waiting Then exited = True : f.mend.PerformClick()
                               ' A run that 退出 left waiting is let go here, and the test fails.
                               If ticks = 60 Then Esp = True
                           End Sub
        t.Start()
        Dim m = Lathe.Messages(Sub() f.Command4.PerformClick())
        t.Dispose()
        Assert.True(exited And f.IsDisposed)
        ' The quit that 退出 posts closes a message box at once: a run ended by an error stays isRunning.
        Assert.False(f.frmPrg1.isRunning)
        Assert.True(ticks < 60)
        Assert.Empty(m)
        Lathe.AfterExit()
    End Sub

    <Fact>
    Sub EmergencyStopEndsAThreadMoveWhereItIs()
        Dim f As frmMain = Lathe.Ready(0)
        ' Each tick checks for move type 4 with the Z readout past -5; stopping there must leave
        ' Lnow between -5 and -29, short of the -30 end, with X still 60.
        scrawSpeed = 5
        Dim t As New Timer With {.Interval = 20}
        AddHandler t.Tick, Sub()
                               If moveType.mvType = 4 And Val(f.txtLnow.Text) < -5 Then t.Stop() : f.Command3.PerformClick()
                           End Sub
        t.Start()
        Lathe.Run(Lathe.Lines("G00 X60 Z2", "M03 S400", "G32 Z-30 F2", "G00 X100 Z50"))
        t.Dispose()
        Assert.True(Esp)
        Assert.InRange(moveType.Lnow, -29.0F, -5.0F)
        Assert.Equal(60, moveType.Dnow, 1)
        f.Command3.PerformClick()
    End Sub

    <Fact>
    Sub ArcLongerThanItsDiameterIsADataError()
        Lathe.Ready(0)
        ' From X40 Z0 to X40 Z-30 is a 30 mm chord, longer than the 20 mm diameter of an R10 arc,
        ' so the arc data error must be reported and dataErr set.
        Dim m = Lathe.Run(Lathe.Lines("G00 X40 Z0", "G02 X40 Z-30 R10"))
        Assert.Contains("园弧数据错误，请检查！", m)
        Assert.True(dataErr)
    End Sub

    <Fact>
    Sub NestedSubprogramsReturnToTheirCallers()
        Dim f As frmMain = Lathe.Ready(0)
        ' O0003 calls O0004 with M98 P0004, so each M99 must return to its own caller.
        Dim files = Lathe.File("O0003", "O0003", "G01 X76 F100", "M98 P0004", "G00 X82 Z2", "M99")
        files("O0004") = Lathe.Lines("O0004", "G01 Z-20", "G00 X82", "M99")
        ' A run that starts the main program again without end is stopped here, and the test fails.
        Dim t As New Timer With {.Interval = 10000}
        AddHandler t.Tick, Sub()
                               t.Stop() : f.Command3.PerformClick()
                           End Sub
        t.Start()
        ' P20003 calls O0003 twice; the run must reach X100 Z50 before the 10 s timer presses
        ' stop.
        Dim m = Lathe.Run(Lathe.Lines("T0101", "M03 S600", "G00 X82 Z2", "M98 P20003", "G00 X100 Z50", "M30"), files)
        t.Dispose()
        Assert.False(Esp)
        Assert.Empty(m)
        Assert.Equal(100, moveType.Dnow, 1)
        Assert.Equal(50, moveType.Lnow, 1)
    End Sub
End Class
