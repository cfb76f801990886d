''' <summary>
''' Runs one macro line already split into tokens in cmdLine. doCmdLn finds the first known H code,
''' stores it and reads its operands into private fields. main then uses those fields either to
''' write a result into hzV(Pnumber) or to set gotoIndex and Skip for a jump found through
''' ClsG71.findN. Call doCmdLn before main on the same instance, because main reads only what
''' doCmdLn stored. Operands are read by position: P is the token after the H code, Q is two after
''' and R is three after.
''' </summary>
Public Class ClsG65
    'Class Name :: ClsG65 C    -- Class Name not only ,Save too! --
    '宏程序处理

    Public cmdLine() As String '命令行字符串

    ''' <summary>
    ''' Set to True when a jump is taken. The conditional codes set it to False when the jump is not
    ''' taken, but H80 and the arithmetic codes leave it as it was.
    ''' </summary>
    Public Skip As Boolean 'Skip转向目标指令的标记

    ''' <summary>
    ''' Holds whatever ClsG71.findN returns for NMark, so it only matters after Skip has been set to
    ''' True.
    ''' </summary>
    Public gotoIndex As Short

    Private Pnumber As Short '变量P目标号/运算结果号
    Private Qnumber As Short '变量Q号
    Private Rnumber As Short '变量R号
    Private Qvalue As Single '变量Q值
    Private Rvalue As Single '变量R值

    Private hundreds As Short '变量号的百位
    Private Htype As String '宏指令代号
    ''' <summary>
    ''' Built from the P token of a jump, for example "P40" becomes "N40".
    ''' </summary>
    Private NMark As String '目标标识号

    Public Sub doCmdLn()
        Dim cmdLn As Short
        For cmdLn = 0 To UBound(cmdLine)
            ' Htype takes every token that starts with "H", including unknown ones, so it holds
            ' the last H token reached before a known code ends the loop.
            If Left(cmdLine(cmdLn), 1) = "H" Then
                Htype = cmdLine(cmdLn)
            End If
            ' Each known code leaves the loop at once, so a line runs at most one macro, and the
            ' operand offsets count from that code's position.
            Select Case cmdLine(cmdLn)
                Case "H01", "H21"   '?设量
                    doPv(cmdLn)
                    doQ(cmdLn)
                    Exit For

                Case "H02", "H03", "H04" 'Q(+-*)R = P
                    doPv(cmdLn)
                    doQ(cmdLn)
                    doR(cmdLn)
                    Exit For

                Case "H05" 'Q/R = P
                    doPv(cmdLn)
                    doQ(cmdLn)
                    doR(cmdLn)
                    Exit For

                Case "H31", "H32", "H33" 'Qsin、cos、tan =P(R)
                    doPv(cmdLn)
                    doQ(cmdLn)
                    doR(cmdLn)
                    Exit For

                Case "H80"  '无条件转移
                    ' H80 reads only the target, so Qvalue and Rvalue keep the values from earlier
                    ' lines.
                    If Left(cmdLine(cmdLn + 1), 1) = "P" Then
                        NMark = "N" & cmdLine(cmdLn + 1).Substring(1)
                    End If
                    Exit For

                Case "H81", "H82", "H83", "H84", "H85", "H86" ' IF Qvalue EQ GT LT NE GE LE Rvalue GOTO P
                    If Left(cmdLine(cmdLn + 1), 1) = "P" Then
                        NMark = "N" & cmdLine(cmdLn + 1).Substring(1)
                    End If
                    doQ(cmdLn)
                    doR(cmdLn)
                    Exit For

            End Select
        Next
    End Sub

    Private Sub doPv(ByVal i As Short)
        If Left(cmdLine(i + 1), 2) = "P#" Then
            ' Only the last three characters count and the hundreds digit is dropped: "P#123"
            ' gives hundreds 100 and Pnumber 23.
            Dim num As Short = CInt(Right(cmdLine(i + 1), 3))

            ' hundreds is shared by doPv, doQ and doR, and each one overwrites it.
            hundreds = (num \ 100) * 100
            Pnumber = num - hundreds
        End If
    End Sub
    Private Sub doQ(ByVal i As Short)
        Dim num As Short
        ' Three forms are accepted. "Q-#105" gives Qnumber 5 and Qvalue = -hzV(5). "Q2.5" takes
        ' the text after the first character, giving 2.5. A token matching none of these leaves
        ' Qvalue as it was.
        If Left(cmdLine(i + 2), 2) = "Q#" Then
            num = CInt(Right(cmdLine(i + 2), 3))

            hundreds = (num \ 100) * 100
            Qnumber = CInt(Right(cmdLine(i + 2), 3)) - hundreds

            ' Writes the token with Qnumber as the category, and only when debug output is active.
            System.Diagnostics.Debug.WriteLine(cmdLine(i + 2), CStr(Qnumber))

            Qvalue = hzV(Qnumber)
        ElseIf Left(cmdLine(i + 2), 3) = "Q-#" Then
            hundreds = (CInt(Right(cmdLine(i + 2), 3)) \ 100) * 100
            Qnumber = CInt(Right(cmdLine(i + 2), 3)) - hundreds
            Qvalue = -1 * hzV(Qnumber)

        ElseIf IsNumeric(cmdLine(i + 2).Substring(1)) Then
            Qvalue = cmdLine(i + 2).Substring(1)
        End If
    End Sub
    Private Sub doR(ByVal i As Short)
        Dim num As Short
        ' If Log is False, R is not parsed, Esp is set, and main still runs with the old Rvalue.
        If Log = False Then
            MsgBox("guest用户使用宏程序表达式功能受限制，请向作者免费索取口令！")
            Esp = True
        ElseIf Left(cmdLine(i + 3), 2) = "R#" Then
            num = CInt(Right(cmdLine(i + 3), 3))

            hundreds = (num \ 100) * 100
            Rnumber = CInt(Right(cmdLine(i + 3), 3)) - hundreds

            Rvalue = hzV(Rnumber)
        ElseIf Left(cmdLine(i + 3), 3) = "R-#" Then
            hundreds = (CInt(Right(cmdLine(i + 3), 3)) \ 100) * 100
            Rnumber = CInt(Right(cmdLine(i + 3), 3)) - hundreds
            Rvalue = -1 * hzV(Rnumber)

        ElseIf IsNumeric(cmdLine(i + 3).Substring(1)) Then
            Rvalue = cmdLine(i + 3).Substring(1)
        End If
    End Sub
    ''' <summary>
    ''' Acts on the Htype, P, Q, R and NMark values left by the last doCmdLn call.
    ''' </summary>
    Public Sub main()
        'H4,5,*,/+-
        Select Case Htype
            Case "H01"  '?设量
                hzV(Pnumber) = Qvalue
            Case "H02"     'Q(+-*)R = P
                hzV(Pnumber) = Qvalue + Rvalue

            Case "H03"
                hzV(Pnumber) = Qvalue - Rvalue

            Case "H04"
                hzV(Pnumber) = Qvalue * Rvalue

            Case "H05" 'Q/R = P
                ' A zero divisor leaves hzV(Pnumber) unchanged and raises dataErr instead.
                If Rvalue <> 0 Then
                    hzV(Pnumber) = Qvalue / Rvalue
                Else
                    MsgBox("错误：除数为0！")
                    dataErr = True
                End If

            Case "H21"   '初等函数
                ' H21 uses only Q, because doCmdLn never reads R for it. A negative Qvalue gives
                ' NaN.
                hzV(Pnumber) = Math.Sqrt(Qvalue) '开平方，其他类同

            Case "H31"   '三角函数 'Qsin、cos、tan =P(R)
                ' R is in degrees and is turned into radians with pi/180, then scaled by Q. For
                ' example, Q 10 and R 30 give about 5.
                hzV(Pnumber) = Qvalue * Math.Sin(Rvalue * pi / 180)

            Case "H32"
                hzV(Pnumber) = Qvalue * Math.Cos(Rvalue * pi / 180)

            Case "H33"
                hzV(Pnumber) = Qvalue * Math.Tan(Rvalue * pi / 180)

            Case "H80"  '无条件转移
                ' Always jumps. If NMark was never set on any line, findN receives whatever was
                ' left in it, or Nothing.
                gotoIndex = ClsG71.findN(NMark)
                Skip = True

            Case "H81" ' IF Qvalue EQ Rvalue GOTO P  '判别转移
                ' Compares the Single values exactly, so two results that differ only by rounding
                ' count as not equal.
                If Qvalue = Rvalue Then
                    gotoIndex = ClsG71.findN(NMark)
                    Skip = True

                Else
                    Skip = False
                End If

            Case "H82" 'NE
                If Qvalue <> Rvalue Then
                    gotoIndex = ClsG71.findN(NMark)
                    Skip = True

                Else
                    Skip = False
                End If

            Case "H83" 'GT
                If Qvalue > Rvalue Then
                    gotoIndex = ClsG71.findN(NMark)
                    Skip = True

                Else
                    Skip = False
                End If

            Case "H84" 'LT
                If Qvalue < Rvalue Then
                    gotoIndex = ClsG71.findN(NMark)
                    Skip = True

                Else
                    Skip = False
                End If

            Case "H85" 'GE
                If Qvalue >= Rvalue Then
                    gotoIndex = ClsG71.findN(NMark)
                    Skip = True

                Else
                    Skip = False
                End If

            Case "H86" 'LE
                If Qvalue <= Rvalue Then
                    gotoIndex = ClsG71.findN(NMark)
                    Skip = True

                Else
                    Skip = False
                End If

        End Select
    End Sub
End Class
