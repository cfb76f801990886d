''' <summary>
''' Checks startup logging and two cycles: starting writes a log under HOME ending in 64, logfile
''' makes it 128, and its first line must equal sNumber.
''' </summary>
Public Class StartTests

    <Fact>
    Sub FirstStartsCountInTheLogFileUnderHome()
        Lathe.Start()
        Dim log As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "simunc.log")
        Dim lines() As String = IO.File.ReadAllLines(log)
        Assert.Equal("64", Trim(lines(UBound(lines))))
        Assert.True(MdlVar.Log)
        UserLog.logfile()
        lines = IO.File.ReadAllLines(log)
        Assert.Equal("128", Trim(lines(UBound(lines))))
        Assert.Equal(lines(0), UserLog.sNumber)
    End Sub

    <Fact>
    Sub ThreadCycleTakesTheSWord()
        Lathe.Ready(0)
        Lathe.Run("G00 X60 Z2" & vbLf & "S300" & vbLf & "G76 P010060 Q100 R0.1" & vbLf & "G76 X56 Z-20 P1000 Q500 F2")
        Assert.Equal(300, moveType.mS)
        Assert.Equal(60, moveType.Dnow, 1)
    End Sub

    <Fact>
    Sub Gsk928TurningCycleEndsAtItsStart()
        Lathe.Ready(1, True)
        ' G90 cuts to X76 Z-40 and must end back at its start X84 Z2, cutting X78 Z-20.
        Lathe.Run("G00 X84 Z2" & vbLf & "G01 F100" & vbLf & "G90 X76 Z-40")
        Assert.Equal(84, moveType.Dnow, 1)
        Assert.Equal(2, moveType.Lnow, 1)
        Assert.Equal(Lathe.Cut, Lathe.Pixel(78, -20))
    End Sub
End Class
