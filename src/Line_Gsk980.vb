''' <summary>
''' Interprets one line of a lathe NC program by splitting it into words and updating modal state,
''' then carries out the motion that state calls for. The constructor that takes a line runs
''' doCmdLine at once; Main then acts on the result. Most state is Shared, so modal codes, feed,
''' speed, R and the cycle flags carry over from one line's instance to the next. doCmdLine resolves
''' # variables and passes G words to findG. Main handles M98/M99 and the feed value, runs the
''' single-line moves and the G90/G94/G92 cycles, then the G71–G76 cycles, G70 finishing and G65
''' macros.
''' </summary>
Public Class Line_Gsk980

    ''' <summary>
    ''' Modal group-1 code as a two-digit string; findG maps "1" and "01" alike to "01".
    ''' </summary>
    Public Shared mG_1 As String = "00"
    Public Shared mG_98 As String = Nothing
    ''' <summary>
    ''' Number of the pending G71–G76 cycle, or 0. While it is non-zero, U and W words are not
    ''' treated as incremental moves.
    ''' </summary>
    Public Shared G7X As Short = 0
    Public Shared mF As Single
    Public Shared mS As Short
    Public Shared mD As Single
    Public Shared mL As Single
    Public Shared mR As Single
    Public LineAr() As String
    Public cmdLine As String
    Public Shared MEnd As Boolean
    Public Shared M98, isG70, isG65, isG65_Oi As Boolean
    ''' <summary>
    ''' The T word's tool number as two digits. Main compares it with mT so that the tool is changed
    ''' only when it differs.
    ''' </summary>
    Public Tnext As String = "01"

    Dim clsG71_1 As New ClsG71
    Dim clsG72_1 As New ClsG72
    Dim clsG73_1 As New ClsG73

    Public Sub New()
    End Sub

    Public Sub New(ByVal _cmdLine As String)
        cmdLine = _cmdLine
        doCmdLine()
    End Sub

    Public Overridable Sub doCmdLine()
        Dim varNo As Short
        LineAr = Split(cmdLine, " ")
        ' For ncType 2, a line that begins with # and contains = is a variable assignment and
        ' updates no state here.
        If ncType = 2 Then If Left(cmdLine, 1) = "#" And InStr(cmdLine, "=") > 0 Then Exit Sub

        For y As Short = 0 To UBound(LineAr)
            If LineAr(y) = "" Then
            Else
                If ncType = 2 Then
                    ' Once a WHILE, ENDW, IF, ENDIF or ELSE word appears, the rest of the line is
                    ' left alone.
                    If LineAr(y) = "WHILE" Or LineAr(y) = "ENDW" Or LineAr(y) = "IF" Or LineAr(y) = "ENDIF" Or LineAr(y) = "ELSE" Then Exit Sub
                End If
                ' Signal is the word without its address letter, e.g. "X25.5" gives "25.5".
                Dim Signal As String = LineAr(y).Substring(1)

                If Left(Signal, 1) = "#" Or Left(Signal, 2) = "[#" Or Left(Signal, 2) = "[-" Then
                    If LineAr(y)(0) = "X" Or LineAr(y)(0) = "Z" Or LineAr(y)(0) = "R" Or LineAr(y)(0) = "U" Or LineAr(y)(0) = "W" Or LineAr(y)(0) = "F" Or LineAr(y)(0) = "I" Then
                        If ncType = 0 Or ncType = 5 Or ncType = 6 Then varNo = CInt(Signal.Substring(1))
                        If ncType = 2 Or ncType = 4 Then
                            ' For ncType 2 and 4 the outer brackets are stripped and the
                            ' expression is evaluated by myCal; a plain "#12" is evaluated as is.
                            If Left(Signal, 1) = "[" Then Signal = Mid(Signal, 2, Signal.Length - 2)
                            Dim temp_Mycal As New myCal
                            temp_Mycal.strFamular = Signal
                            temp_Mycal.calMain()
                            Signal = temp_Mycal.result
                            temp_Mycal = Nothing
                        End If
                        If ncType = 0 Or ncType = 5 Or ncType = 6 Then
                            ' Only the last two digits select the hzV entry, e.g. #112 gives varNo
                            ' 112, hundreds 100, index 12.
                            Dim hundreds As Short = (varNo \ 100) * 100
                            Signal = hzV(varNo - hundreds)
                        End If
                    End If
                End If

                Select Case LineAr(y)(0)
                    Case "G"c : findG(Signal)
                    Case "T"c
                        ' "T0202" has Signal length 4, so Tnext is "02". "T2" has length 1, so
                        ' Tnext is "02". A Signal of five or more characters leaves Tnext as it
                        ' was.
                        Select Case Signal.Length() - 1
                            Case 3
                                Tnext = Left(Signal, 2)
                            Case 0, 1, 2
                                Tnext = "0" & Left(Signal, 1)
                        End Select
                        If Tnext <> mT Then changeTool(Tnext)
                    Case "X"c : Dnext = Signal : mD = Signal
                    Case "Z"c : Lnext = Signal : mL = Signal
                    Case "R"c
                        ' The R word of a G65 line is its operand, read by ClsG65.doR.
                        If Not isG65 Then mR = Signal
                    Case "U"c
                        If G7X = 0 Then
                            ' Incremental diameter. Normally it is added to Dnow. When ClsG71.isPQ
                            ' is set, it is added to the running mD instead, so U words stack up
                            ' along a cycle profile.
                            If ClsG71.isPQ Then mD = CSng(Signal) + mD Else Dnext = CSng(Signal) + Dnow : mD = CSng(Signal) + Dnow
                        End If
                    Case "W"c
                        If G7X = 0 Then
                            If ClsG71.isPQ Then mL = CSng(Signal) + mL Else Lnext = CSng(Signal) + Lnow : mL = CSng(Signal) + Lnow
                        End If
                    Case "M"c
                        ' M30 or M02 sets endPrg, and any words after it on the line are ignored.
                        If LineAr(y) = "M30" Or LineAr(y) = "M02" Then endPrg = True : Exit Sub
                    Case "F"c : mF = CSng(Signal)
                    Case "S"c : mS = CInt(Signal)
                End Select
            End If
        Next
    End Sub

    Public Overridable Sub findG(ByVal Gcode As String)
        Select Case Gcode
            Case "00", "0" : mG_1 = "00"
            Case "01", "1" : mG_1 = "01"
            Case "02", "2" : mG_1 = "02"
            Case "03", "3" : mG_1 = "03"
            Case "32", "33", "90", "92" : mG_1 = Gcode
            Case "80", "81", "82" : mG_1 = Gcode
            Case "98", "99" : mG_98 = Gcode
            Case "94", "95"
                ' In ncType 2 and 3, G94 and G95 are feed modes; elsewhere G94 is the face cycle.
                If ncType = 2 Or ncType = 3 Then mG_98 = Gcode Else If Gcode = "94" Then mG_1 = Gcode
            Case "71", "72", "73", "75", "76" : G7X = CInt(Gcode)
            Case "70" : isG70 = True
            Case "65"
                ' ncType 4 sets isG65_Oi, which Main does not act on, rather than isG65.
                If ncType = 4 Then isG65_Oi = True Else isG65 = True
        End Select
        ' R is kept only for the G90/G92/G94 cycles. An R word read before the G word on the same
        ' line is cleared when the modal code is another one.
        If mG_1 <> "90" And mG_1 <> "92" And mG_1 <> "94" Then mR = Nothing
    End Sub

    ''' <summary>
    ''' The tool is drawn out at the old tool number and drawn in at the new one, at the current
    ''' Dnow/Lnow. The picture is refreshed only when highSpeed is off.
    ''' </summary>
    Public Sub changeTool(ByVal t As String)
        frmMain.clstool1.hideTool(mT, Dnow, Lnow)
        mT = t
        frmMain.clstool1.showTool(mT, Dnow, Lnow)
        If Not highSpeed Then frmMain.PictureBox1.Refresh()
    End Sub

    Public Overridable Sub Main()
        Dim PrgName As String
        Dim PrgTime As Short
        LineAr = Split(cmdLine, " ")
        For y As Short = 0 To UBound(LineAr)
            Select Case LineAr(y)
                Case "M98"
                    If y < UBound(LineAr) AndAlso Left(LineAr(y + 1), 1) = "P" Then
                        Dim Signal As String = LineAr(y + 1).Substring(1)
                        Select Case LineAr(y + 1).Length()
                            ' Length includes the P. "P20010" gives Signal "20010", so PrgTime is
                            ' 2 and PrgName is "O0010". "P12" has length 3 and gives "O0012".
                            Case Is > 5 : PrgTime = CInt(Left(Signal, Signal.Length - 4)) : PrgName = "O" & Right(Signal, 4)
                            Case 5 : PrgTime = 1 : PrgName = "O" & Signal
                            Case 4 : PrgTime = 1 : PrgName = "O0" & Signal
                            Case 3 : PrgTime = 1 : PrgName = "O00" & Signal
                            Case 2 : PrgTime = 1 : PrgName = "O000" & Signal
                        End Select
                    End If
                    frmMain.subPrg_980_1 = New subPrg_980
                    frmMain.subPrg_980_1.prgTimes = PrgTime
                    frmMain.subPrg_980_1.prgName = PrgName
                    frmMain.subPrg_980_1.main()
                Case "M99"
                    If M98 = False Then frmMain.frmPrg1.runNumber = -1 ' 執行下一行
            End Select

            If (mG_1 = "32" Or mG_1 = "92") And LineAr(y) <> "" Then
                If LineAr(y)(0) = "F" Then Fm = CSng(LineAr(y).Substring(1))
                If LineAr(y)(0) = "I" Then Fm = 25.4 / CSng(LineAr(y).Substring(1))
            End If
        Next

        If mG_1 <> "32" And mG_1 <> "92" Then
            If mG_98 = "98" Then
                Fm = mF
            ElseIf mG_98 = "99" Then
                ' In G99 the feed is per revolution, so F0.2 at S500 gives Fm 100.
                Fm = mF * mS
            End If
        End If
        ' Motion is produced only when the target differs from the current position.
        If Dnow <> Dnext Or Lnow <> Lnext Then ' 座標有所變更時.....
            If ClsG71.outG71 = False And ClsG71.outG72 = False Then
                ' Lines that set up a G7X cycle or G70 produce no direct move unless ClsG71 is
                ' already outputting a G71 or G72 path.
                If G7X > 0 Or isG70 = True Then GoTo Skip_G00_G03
            End If
            If isG65 = True Then GoTo Skip_G00_G03
            Select Case mG_1
                Case "00", "01", "02", "03"
                    mvType = CInt(mG_1)
                    ' Rc is set only for a positive R, so an arc with R0 or a negative R leaves Rc
                    ' unchanged.
                    If mR > 0 Then Rc = mR
                    moveType.main()
                    mR = Nothing
                Case "32"
                    mvType = 4
                    moveType.mS = mS  ' 設為主軸轉速
                    If mS <= 0 Then MsgBox("车螺纹必须有适当的主轴转速。") : Exit Sub
                    moveType.main()
                Case "90"
                    ' R is a radius and D a diameter, hence the doubling. X40 R-2 starts the cut
                    ' at diameter 36.
                    If mR <> Nothing Then Dnext = mD + (mR * 2)
                    Dim Dnow_old As Single = Dnow
                    Dim Lnow_old As Single = Lnow

                    ' The G90 box is run as four moves: rapid in X to the start diameter, feed to
                    ' the X/Z end point, feed back out to the old diameter, then rapid back to the
                    ' old Z. Esp after any step abandons the rest.
                    mvType = mvG00
                    Lnext = Lnow
                    moveType.main() : If Esp Then Exit Sub

                    mvType = mvG01
                    Lnext = mL : Dnext = mD
                    moveType.main() : If Esp Then Exit Sub

                    mvType = mvG01
                    Dnext = Dnow_old
                    moveType.main() : If Esp Then Exit Sub

                    mvType = mvG00
                    Lnext = Lnow_old
                    moveType.main() : If Esp Then Exit Sub
                Case "94"
                    ' For G94 the taper is applied on Z without doubling. The four moves run Z
                    ' first, then return along Z before the final X rapid.
                    If mR <> Nothing Then Lnext = mL + mR
                    Dim Dnow_old As Single = Dnow
                    Dim Lnow_old As Single = Lnow

                    mvType = mvG00
                    Dnext = Dnow
                    moveType.main() : If Esp Then Exit Sub

                    mvType = mvG01
                    Dnext = mD : Lnext = mL
                    moveType.main() : If Esp Then Exit Sub

                    mvType = mvG01
                    Lnext = Lnow_old
                    moveType.main() : If Esp Then Exit Sub

                    mvType = mvG00
                    Dnext = Dnow_old
                    moveType.main() : If Esp Then Exit Sub
                Case "92"
                    doG92()
            End Select
        End If
Skip_G00_G03:
        If G7X > 0 Then
            Select Case G7X
                Case 71 ' G71
                    ' A roughing cycle runs only while not in G70 and not already outputting. G73
                    ' checks the same outG71 flag as G71.
                    If isG70 = False And ClsG71.outG71 = False Then clsG71_1.main()
                Case 72 ' G72
                    If isG70 = False And ClsG71.outG72 = False Then clsG72_1.main()
                Case 73 ' G73
                    If isG70 = False And ClsG71.outG71 = False Then clsG73_1.main()
                Case 75
                    ' G75 and G76 run in full at once, then the cycle is cleared. The run index of
                    ' the main program or the subprogram is then advanced by one extra line.
                    Dim clsG75_1 As New ClsG75() : clsG75_1.main() : G7X = 0
                    If Not M98 Then frmMain.frmPrg1.runNumber += 1
                    ' Inside a subprogram its own run index moves past the parameter line.
                    If M98 Then frmMain.frmPrg_sub.runNumber += 1
                Case 76
                    Dim clsG76_1 As New ClsG76() : clsG76_1.main() : G7X = 0
                    If Not M98 Then frmMain.frmPrg1.runNumber += 1
                    If M98 Then frmMain.frmPrg_sub.runNumber += 1
            End Select
        End If
        If isG70 Then
            ' G7X still holds the last roughing cycle here, so G70 finishes the profile that cycle
            ' recorded before G7X is reset.
            If G7X = "71" Then clsG71_1.G70()
            If G7X = "72" Then clsG72_1.G70()
            If G7X = "73" Then clsG73_1.G70()
            G7X = 0 : isG70 = False
        End If
        If isG65 Then
            Dim tmp_Mymacro As New ClsG65
            ' The macro reads the whole word array. When it asks for a jump, the main or
            ' subprogram run index is set to gotoIndex - 1, depending on M98.
            tmp_Mymacro.cmdLine = LineAr : tmp_Mymacro.doCmdLn() : tmp_Mymacro.main()
            If tmp_Mymacro.Skip Then
                If Not M98 Then frmMain.frmPrg1.runNumber = tmp_Mymacro.gotoIndex - 1
                If M98 Then frmMain.frmPrg_sub.runNumber = tmp_Mymacro.gotoIndex - 1
            End If
            isG65 = False : tmp_Mymacro.Skip = False
            ' mR is cleared so that the macro's R operand is not carried into a later cycle.
            mR = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The G92 threading cycle. It is Shared and works only from the Shared mD/mL/mR/mS and the
    ''' global position. R tapers the start diameter the same way as in G90.
    ''' </summary>
    Public Shared Sub doG92()
        If mR <> Nothing Then
            Dnext = mD + (mR * 2)
        Else
            Dnext = mD
        End If
        Dim Dnow_old As Single = Dnow
        Dim Lnow_old As Single = Lnow
        ' The spindle speed is checked before any move, so the tool stays at its start point.
        If mS <= 0 Then MsgBox("车螺纹必须有适当的主轴转速。") : Exit Sub

        mvType = mvG00
        Lnext = Lnow
        moveType.main() : If Esp Then Exit Sub

        ' Only the cutting stroke uses the threading move type (4), with the spindle speed passed
        ' on. The retract and return are rapids.
        mvType = 4
        moveType.mS = mS  ' 設為主軸轉速

        Lnext = mL : Dnext = mD
        moveType.main() : If Esp Then Exit Sub

        mvType = mvG00
        Dnext = Dnow_old
        moveType.main() : If Esp Then Exit Sub

        mvType = mvG00
        Lnext = Lnow_old
        moveType.main() : If Esp Then Exit Sub
    End Sub

End Class
