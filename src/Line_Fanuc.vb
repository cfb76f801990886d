''' <summary>
''' Interprets one space-separated Fanuc-style lathe program line on top of the inherited
''' Line_Gsk980 state, in two stages. The string constructor runs doCmdLine at once: it stores the
''' words into shared fields, resolving #n variables and bracket expressions from hzV. Main is
''' expected to run afterwards. It sets moveType.Fm from the feed mode and launches M98 or G65 calls
''' through a new frmMain.subPrg_980_1. It then drives moveType for plain moves and for the G90,
''' G94, G32 and G92 cycles, and finally runs a G71, G72 or G76 cycle object when G7X names one. Esp
''' is checked after each move of a cycle, so an abort stops the rest of that cycle.
''' </summary>
Public Class Line_Fanuc
    Inherits Line_Gsk980
    Public Sub New()

    End Sub
    Public Sub New(ByVal _cmdLine As String)
        cmdLine = _cmdLine
        doCmdLine()
    End Sub
    Public Overrides Sub doCmdLine()

        ' Cleared on every line, so state from an earlier line cannot keep the F word below from
        ' being stored.
        isG65_Oi = False

        LineAr = Split(cmdLine, " ")
        Dim i, varNo As Int16
        Dim value As String
        Dim calVar As myCal
        Dim varFamule As String

        ' Lines that start with # and contain = are not parsed as words here at all.
        If Strings.Left(cmdLine, 1) = "#" And InStr(cmdLine, "=") > 0 Then
            Exit Sub
        End If

        For i = 0 To UBound(LineAr)
            ' Empty words come from doubled spaces, and indexing their first character below would
            ' fail on them.
            If LineAr(i) = "" Then GoTo suiv1
            ' Control words end parsing of the rest of the line, so no later word on it is stored.
            If LineAr(i) = "WHILE" Or Strings.Left(LineAr(i), 3) = "END" Or LineAr(i) = "IF" Or Strings.Left(LineAr(i), 4) = "GOTO" Then Exit Sub

            ' The address letter is dropped, so "X12.5" leaves "12.5".
            value = LineAr(i).Substring(1)

            If LineAr(i)(0) = "X" Or LineAr(i)(0) = "Z" Or LineAr(i)(0) = "R" Or LineAr(i)(0) = "U" Or LineAr(i)(0) = "W" Or LineAr(i)(0) = "F" Or LineAr(i)(0) = "I" Then
                '用宏变量
                If Strings.Left(value, 1) = "#" Then
                    ' For example, "#5" gives varNo 5, and the word takes the current value of
                    ' hzV(5).
                    varNo = CInt(value.Substring(1))
                    value = hzV(varNo)
                End If
                If Strings.Left(value, 2) = "-#" Then
                    varNo = CInt(value.Substring(2))
                    value = hzV(varNo) * -1
                End If
                ' For "[#1+2]" (length 6), Mid takes 4 characters from position 2, so "#1+2" is
                ' handed to myCal, and its result replaces the word value.
                If ((Strings.Left(value, 2) = "[#") Or (Strings.Left(value, 1) = "[")) And (Strings.Right(value, 1) = "]") Then
                    varFamule = Mid(value, 2, value.Length - 2)
                    calVar = New myCal
                    calVar.strFamular = varFamule
                    calVar.calMain()
                    value = calVar.result
                    calVar = Nothing
                End If

            End If

            Select Case LineAr(i)(0)
                Case "G"
                    findG(value)

                Case "T"
                    ' The digit count chooses the tool number: "0101" gives Tnext "01", while one
                    ' to three digits give "0" plus the first digit, so "101" gives "01". Five or
                    ' more digits leave Tnext unchanged.
                    Select Case value.Length - 1
                        Case 3
                            Tnext = Strings.Left(value, 2)
                        Case 2, 1, 0
                            Tnext = "0" & Strings.Left(value, 1)
                    End Select
                    ' changeTool is called only when the requested tool differs from moveType.mT.
                    If Tnext <> moveType.mT Then changeTool(Tnext)
                Case "X"
                    moveType.Dnext = value
                    mD = value
                Case "Z"
                    moveType.Lnext = value
                    mL = value
                Case "R"
                    mR = value
                Case "U"
                    ' Incremental words are ignored while a G7X cycle is pending. Inside a G71 PQ
                    ' block they only accumulate into mD. Otherwise they are added to the current
                    ' position, so Dnow 40 with U-2 gives Dnext 38.
                    If G7X = 0 Then
                        If ClsG71.isPQ Then
                            mD = CSng(value) + mD
                        Else
                            moveType.Dnext = CSng(value) + moveType.Dnow
                            mD = CSng(value) + moveType.Dnow
                        End If
                    End If
                Case "W"
                    If G7X = 0 Then
                        If ClsG71.isPQ Then
                            mL = CSng(value) + mL
                        Else
                            moveType.Lnext = CSng(value) + moveType.Lnow
                            mL = CSng(value) + moveType.Lnow
                        End If
                    End If
                Case "M"
                    ' The end-of-program words set endPrg and stop parsing the line.
                    If LineAr(i) = "M30" Or LineAr(i) = "M02" Then endPrg = True : Exit Sub
                Case "F"
                    If Not isG65_Oi Then mF = CSng(value)
                Case "S"
                    mS = CInt(value)
            End Select
suiv1:
        Next

    End Sub
    Public Overrides Sub Main()

        Dim macroactive As Boolean
        ' MacroHz receives the same words before ismacro runs, and Main leaves at once when
        ' macroactive comes back True.
        MacroHz.cmdLine = Split(cmdLine, " ")

        ismacro(macroactive)

        Dim i As Int16
        Dim tmp As String
        Dim subPrgTimes As Int16
        Dim subPrgName As String
        Dim j As Int16
        Dim pWordLength As Integer
        Dim argValue As String
        Dim varNo As Int16
        Dim macroTimes As Int16
        Dim macroName As String
        If macroactive Then Exit Sub

        Dim chamfer, radius As Single

        Dim g71 As ClsG71_Hnc
        Dim g72 As ClsG72_Hnc

        Dim g76 As ClsG76_Hnc

        'FanucOi作一定程度修正
        If mG_1 <> "32" And mG_1 <> "92" Then
            ' Under G99 the value is per revolution and is scaled by mS. For example, F0.2 at S800
            ' gives Fm 160, and any value above 5 is refused with Esp set. G32 and G92 keep the
            ' raw value, and the thread loop below may overwrite it.
            If mG_98 = "98" Then '每分钟进刀量
                moveType.Fm = mF
            ElseIf mG_98 = "99" Then
                If mF > 5 Then
                    MsgBox("每转进刀量太大了！")
                    Esp = True
                    Exit Sub
                End If
                moveType.Fm = mF * mS
            End If
        Else
            moveType.Fm = mF
        End If

        LineAr = Split(cmdLine, " ")
        For i = 0 To UBound(LineAr)
            tmp = LineAr(i)
            If tmp = "M98" Then
                ' Only the next word is read as P. For "P30010" (length 6), the leading digits "3"
                ' become the repeat count and "O0010" the name. Shorter P words are padded with
                ' zeros to four digits and run once, while a bare "P" leaves the name empty.
                If i < UBound(LineAr) AndAlso Strings.Left(LineAr(i + 1), 1) = "P" Then
                    subPrgName = LineAr(i + 1).Substring(1)
                    pWordLength = LineAr(i + 1).Length
                    If pWordLength > 5 Then
                        subPrgTimes = CInt(Strings.Left(subPrgName, subPrgName.Length - 4))
                        subPrgName = "O" & Strings.Right(subPrgName, 4)
                    ElseIf pWordLength = 5 Then
                        subPrgTimes = 1
                        subPrgName = "O" & subPrgName
                    ElseIf pWordLength = 4 Then
                        subPrgTimes = 1
                        subPrgName = "O0" & subPrgName
                    ElseIf pWordLength = 3 Then
                        subPrgTimes = 1
                        subPrgName = "O00" & subPrgName
                    ElseIf pWordLength = 2 Then
                        subPrgTimes = 1
                        subPrgName = "O000" & subPrgName
                    Else
                        subPrgName = ""
                    End If
                End If
                ' Each call replaces the subprogram object held on frmMain, and times and name
                ' must be set before main runs it.
                frmMain.subPrg_980_1 = New subPrg_980
                frmMain.subPrg_980_1.prgTimes = subPrgTimes
                frmMain.subPrg_980_1.prgName = subPrgName
                frmMain.subPrg_980_1.main()
            ElseIf tmp = "G65" Then
                '宏调用（只允许能带字符的宏）
                macroTimes = 1

                ' Every word of the line is scanned, including G65 itself. Letters with no case,
                ' such as G and P, are ignored.
                For j = 0 To UBound(LineAr)
                    argValue = LineAr(j).Substring(1)
                    Select Case LineAr(j)(0)
                        Case "A"c To "C"c, "M"c, "Q"c To "Z"c
                            ' A to C map to 1 to 3, M maps to 13, and Q to Z map to 17 to 26.
                            varNo = Asc(LineAr(j)(0)) - 64
                            hzV(varNo) = CSng(argValue)
                        Case "I"c To "K"c
                            varNo = Asc(LineAr(j)(0)) - 69
                            hzV(varNo) = CSng(argValue)
                        Case "D"c To "F"c
                            ' D to F map to 7 to 9, so F lands in hzV(9).
                            varNo = Asc(LineAr(j)(0)) - 61
                            hzV(varNo) = CSng(argValue)
                            If varNo = 9 Then mF = 0.15 'F此时用 到 于螺距累加
                        Case "H"c
                            varNo = 11
                            hzV(varNo) = CSng(argValue)
                        Case "L"c
                            macroTimes = CInt(argValue)
                        Case "O"c
                            macroName = "O" & argValue
                    End Select
                Next
                frmMain.subPrg_980_1 = New subPrg_980
                frmMain.subPrg_980_1.prgTimes = macroTimes
                frmMain.subPrg_980_1.prgName = macroName
                frmMain.subPrg_980_1.main()
            ElseIf tmp = "M99" Then
                ' An M99 reached when M98 is not set sets frmPrg1.runNumber to -1.
                If Not M98 Then
                    frmMain.frmPrg1.runNumber = -1
                End If
            End If

            '宏固定循环G32,G92螺纹数据
            If (mG_1 = "32" Or mG_1 = "92") And tmp <> "" Then
                If LineAr(i)(0) = "F" Then moveType.Fm = LineAr(i).Substring(1)
                If LineAr(i)(0) = "I" Then moveType.Fm = 25.4 / CSng(LineAr(i).Substring(1))
            End If
        Next

        For i = 0 To UBound(LineAr)
            tmp = LineAr(i)
            ' Empty words from doubled spaces are skipped, as doCmdLine skips them.
            If tmp = "" Then Continue For
            If tmp <> "M98" And tmp <> "M99" Then
                If tmp = "G26" Or tmp = "G27" Or tmp = "G29" Then
                End If
            End If

            If LineAr(i)(0) = "R" And mG_1 = "01" Then
                radius = LineAr(i).Substring(1)
            End If
            '倒角
            If LineAr(i)(0) = "C" And mG_1 = "01" Then
                chamfer = LineAr(i).Substring(1)
            End If
            'G82数据
            If mG_1 = "82" Then
                If LineAr(i)(0) = "F" Then moveType.Fm = LineAr(i).Substring(1)
                If LineAr(i)(0) = "J" Then moveType.Fm = 25.4 / CSng(LineAr(i).Substring(1))

            End If
            'G90数据
            If mG_1 = "90" Or mG_1 = "92" Or mG_1 = "94" Then
                If LineAr(i)(0) = "I" Then mR = LineAr(i).Substring(1)
            End If
        Next

        ' Motion is issued only when the target differs from the current position in X or Z.
        If moveType.Dnow <> moveType.Dnext Or moveType.Lnow <> moveType.Lnext Then
            ' While a roughing cycle, G70 or G65 is pending, direct moves are skipped, and control
            ' goes to the cycle dispatch.
            If G7X > 0 Or isG70 Or isG65 Then GoTo next5
            Select Case mG_1
                Case "00", "01", "02", "03"
                    moveType.mvType = CInt(mG_1)
                    ' Rc is passed only for a positive mR, and mR is cleared after the move so it
                    ' cannot carry into the next block.
                    If mR > 0 Then moveType.Rc = mR
                    moveType.main()
                    mR = 0
                Case "32"
                    moveType.mvType = 4
                    moveType.mS = mS
                    ' moveType.mS is copied before the check, and with no spindle speed the line
                    ' ends without moving.
                    If mS <= 0 Then
                        MsgBox("车螺纹必须有适当的主轴转速。")
                        Exit Sub
                    End If
                    moveType.main()
                Case "90"
                    ' For a start at X50 Z2 and a target of X40 Z-20, the box is G00 to X40 Z2,
                    ' G01 to X40 Z-20, G01 to X50 Z-20, then G00 back to X50 Z2. With a non-zero
                    ' mR, the first X target is offset by twice mR in diameter, which gives the
                    ' taper.
                    If mR <> 0 Then moveType.Dnext = mD + mR * 2
                    Dim x, z As Single
                    x = moveType.Dnow
                    z = moveType.Lnow
                    moveType.mvType = mvG00
                    moveType.Lnext = moveType.Lnow
                    moveType.main()
                    If Esp Then Exit Sub

                    moveType.mvType = mvG01
                    moveType.Lnext = mL
                    moveType.Dnext = mD
                    moveType.main()
                    If Esp Then Exit Sub

                    moveType.mvType = mvG01
                    moveType.Dnext = x
                    moveType.main()
                    If Esp Then Exit Sub
                    moveType.mvType = mvG00
                    moveType.Lnext = z
                    moveType.main()
                    If Esp Then Exit Sub
                Case "94"
                    ' G94 is the face version of the same box: Z moves first, and mR shifts only
                    ' that first Z target.
                    If mR <> 0 Then moveType.Lnext = mL + mR
                    Dim x, z As Single
                    x = moveType.Dnow
                    z = moveType.Lnow
                    moveType.mvType = mvG00
                    moveType.Dnext = moveType.Dnow
                    moveType.main()
                    If Esp Then Exit Sub

                    moveType.mvType = mvG01
                    moveType.Dnext = mD
                    moveType.Lnext = mL
                    moveType.main()
                    If Esp Then Exit Sub

                    moveType.mvType = mvG01
                    moveType.Lnext = z
                    moveType.main()
                    If Esp Then Exit Sub
                    moveType.mvType = mvG00
                    moveType.Dnext = x
                    moveType.main()
                    If Esp Then Exit Sub

                Case "92"
                    doG92()


            End Select
        End If
next5:

        If G7X > 0 Then
            ' G7X minus 70 selects the cycle class (71, 72 or 76), and G7X is cleared after it
            ' runs. Any other value is left unchanged.
            Select Case G7X - 70
                Case 1
                    g71 = New ClsG71_Hnc
                    g71.main()
                    G7X = 0
                    g71 = Nothing
                Case 2
                    g72 = New ClsG72_Hnc
                    g72.main()
                    G7X = 0
                    g72 = Nothing
                Case 6
                    g76 = New ClsG76_Hnc
                    g76.main()
                    G7X = 0
                    g76 = Nothing
            End Select
        End If
        '该程序段已被运行，G70 P Q命令取消！！
        If isG70 Then G7X = 0 : isG70 = False

    End Sub


End Class
