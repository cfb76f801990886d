' Evaluates an arithmetic formula held in strFamular and leaves its value in result. calMain first
' runs addSpace so tokens are separated by spaces, splits the text, and replaces #n tokens (and Rn
' tokens when ncType is 3) with hzV values. Bracketed groups are reduced innermost first by calN0;
' each group, and finally the whole token array, goes through calN1_in, which applies functions,
' then * and / through MDcal, then + and - through AddCal_in. calA and eR are fields shared by all
' these steps, and an eR set by asmd keeps result from being stored.
Imports VB = Microsoft.VisualBasic
Class myCal
    ''' <summary>
    ''' addSpace overwrites this with the spaced form, so after calMain it no longer holds the
    ''' caller's text.
    ''' </summary>
    Public strFamular As String
    Dim strFml() As String
    Public result As Double
    ''' <summary>
    ''' True once a bracket token is found; chooses between direct evaluation and calN0.
    ''' </summary>
    Dim haveGH As Boolean
    ''' <summary>
    ''' Running accumulator and right operand shared by MDcal and AddCal_in; calMain resets calA to
    ''' 0 before each run.
    ''' </summary>
    Dim calA, calB As Double
    ''' <summary>
    ''' Refers to the same array calN1_in is reducing, so AddCal_in can read it without a parameter.
    ''' </summary>
    Dim strFmlM1() As String
    ''' <summary>
    ''' Set by asmd on division by zero or an unknown operator; calMain and calN0 check it before
    ''' storing result.
    ''' </summary>
    Dim eR As Boolean
    Public Sub calMain()
        Dim Ft As String, i16, varNo As Short
        ' Without Log the method sets Esp and returns before result is touched.
        If Log = False Then
            MsgBox("guest用户使用宏程序表达式功能受限制，请向作者免费索取口令！")
            Esp = True
            Exit Sub
        End If
        ' Clears an error left by a previous call so it cannot block this one.
        eR = False
        addSpace()
        Dim strFmlT() As String
        ' Splitting on a single space relies on addSpace having separated every token with spaces.
        strFmlT = Split(strFamular, Space(1))
        calA = 0
        strFml = strFmlT
        '对#号进行处理-------------------------------------------------------------------------------
        For i16 = 0 To UBound(strFml)
            '------------------＃号处理开始--------------------
            If strFml(i16).Chars(0) = "#" Then
                ' The digits after # become the variable number, e.g. "#12" gives varNo 12 and the
                ' token is replaced by hzV(12).
                varNo = VB.Right(strFml(i16), strFml(i16).Length - 1)
                strFml(i16) = hzV(varNo)
            End If
            ' addSpace keeps some minus signs attached, giving tokens like "-#3", which are
            ' replaced by the negated value.
            If VB.Left(strFml(i16), 2) = "-#" Then
                varNo = VB.Right(strFml(i16), strFml(i16).Length - 2)
                strFml(i16) = -hzV(varNo)
            End If
            If VB.Left(strFml(i16), 3) = "- #" Then
                varNo = VB.Right(strFml(i16), strFml(i16).Length - 3)
                strFml(i16) = -hzV(varNo)
            End If
            '------------------Ｒ号处理开始--------------------
            If ncType = 3 Then
                If strFml(i16).Chars(0) = "R" Then
                    varNo = VB.Right(strFml(i16), strFml(i16).Length - 1)
                    strFml(i16) = hzV(varNo)
                End If
                If VB.Left(strFml(i16), 2) = "-R" Then
                    varNo = VB.Right(strFml(i16), strFml(i16).Length - 2)
                    strFml(i16) = -hzV(varNo)
                End If
                If VB.Left(strFml(i16), 3) = "- R" Then
                    varNo = VB.Right(strFml(i16), strFml(i16).Length - 3)
                    strFml(i16) = -hzV(varNo)
                End If
            End If
            '------------------Ｒ号处理结束--------------------
        Next
        ' haveGH is rewritten for every token, so the loop exits on the first bracket to leave it
        ' True; parentheses count only when ncType is 3.
        For Each Ft In strFml
            Select Case Ft
                Case "[", "]"
                    haveGH = True
                    Exit For
                Case Else
                    haveGH = False
                    If ncType = 3 Then
                        Select Case Ft
                            Case "(", ")"
                                haveGH = True
                                Exit For
                            Case Else
                                haveGH = False
                        End Select
                    End If
            End Select
        Next
        ' Without brackets the whole list is reduced in place and element 0 holds the value.
        If haveGH = False Then
            calN1_in(strFml)
            If eR Then Exit Sub
            result = strFml(0)
        Else
            calN0()
        End If

    End Sub
    ''' <summary>
    ''' Repeatedly finds the first closing bracket and the last opening bracket before it, evaluates
    ''' the tokens between them with calN1_in, writes that value over the opening bracket and blanks
    ''' the rest of the group, then restarts. For example, "2 * [ 3 + 4 ]" becomes "2", "*", "7"
    ''' followed by blanks. Once no bracket remains, the whole list is evaluated into result; an
    ''' unpaired bracket stops it with a message.
    ''' </summary>
    Private Sub calN0()
        '对[]进行处理------------------------------------------------------
        Dim f1, f2, f3 As Short, haveF1 As Boolean, haveF2 As Boolean
        '------------------[]处理开始--------------------
        Dim n8 As Short, strFmlA() As String, ch8 As Short
STARTF:
        f1 = 0 : f2 = 0
        haveF1 = False : haveF2 = False
        For f3 = 0 To UBound(strFml)

            If strFml(f3) = "[" Or strFml(f3) = "(" Then
                f1 = f3
                haveF1 = True
            End If
            If strFml(f3) = "]" Or strFml(f3) = ")" Then
                f2 = f3
                haveF2 = True
                If f1 < f2 Then
                    ' Sized for the tokens strictly between the brackets: with f1 = 2 and f2 = 6,
                    ' indices 0 to 2 receive tokens 3 to 5.
                    ReDim strFmlA(f2 - f1 - 2)
                    For n8 = f1 + 1 To f2 - 1
                        strFmlA(n8 - f1 - 1) = strFml(n8)
                    Next
                    calN1_in(strFmlA)
                    strFml(f1) = strFmlA(0)
                    For ch8 = f1 + 1 To f2
                        ' Blank tokens are skipped by MDcal and AddCal_in, so the group collapses
                        ' to its value without shifting the array.
                        strFml(ch8) = ""
                    Next
                End If
                Exit For
            End If
        Next
        If (haveF1 = True And haveF2 = False) Or (haveF1 = False And haveF2 = True) Then
            MsgBox("计算式错误：括号不成对！")
            Exit Sub
        End If
        ' f2 > f1 only when a pair was just reduced; when no bracket is left both stay 0 and
        ' evaluation falls through.
        If f2 > f1 Then
            GoTo STARTF
        End If
        calN1_in(strFml)
        If eR Then Exit Sub
        result = strFml(0)
        '------------------[]处理结束--------------------
    End Sub
    ''' <summary>
    ''' Reduces a run of * and / in place, left to right. The first number seeds calA and its slot.
    ''' Each later number is combined with calA by the last * or / seen, then both it and the
    ''' operator before it are blanked and the running value is written back to the first slot. For
    ''' example, "2", "*", "3" becomes "6", "", "".
    ''' </summary>
    Sub MDcal(ByRef fml() As String)
        Dim bb2, L1 As Short, A1 As String, M As Boolean, mk As String
        For bb2 = 0 To UBound(fml)
            A1 = fml(bb2)
            If IsNumeric(fml(bb2)) Then
                If M = False Then
                    calA = A1
                    M = True
                    fml(bb2) = ""
                    L1 = bb2
                Else
                    calB = A1
                    If mk = "*" Or mk = "/" Then
                        calA = asmd(calA, calB, mk)
                        If eR Then Exit Sub
                        fml(bb2) = ""
                        fml(bb2 - 1) = ""
                        fml(L1) = CStr(calA)
                        M = True
                    End If
                End If
            Else
                If A1 = "*" Or A1 = "/" Then
                    mk = A1
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Applies + - * or / to two values; on division by zero or any other operator it shows a
    ''' message, sets eR and returns 0.
    ''' </summary>
    Function asmd(ByVal x1 As Double, ByVal x2 As Double, ByVal mk As String) As Double
        Select Case mk
            Case "+"
                asmd = x1 + x2
            Case "-"
                asmd = x1 - x2
            Case "*"
                asmd = x1 * x2
            Case "/"
                If x2 = 0 Then
                    MsgBox("除数不得为0！")
                    eR = True
                    Exit Function
                End If
                asmd = x1 / x2
            Case Else
                '-----------这不是四则运算!---------
                MsgBox("这不是四则运算！")
                eR = True
        End Select
    End Function
    ''' <summary>
    ''' Reduces a bracket-free token list to one value in element 0 and blanks the rest. Each
    ''' function name is first replaced by its value on the next token. Each stretch from the last
    ''' number before a * or / up to the next + or -, or the list end, goes to MDcal, and AddCal_in
    ''' then sums what remains. For "1 + 2 * 3 - 4" the stretch becomes "6" and the sum gives 3.
    ''' </summary>
    Private Sub calN1_in(ByRef strFmlM() As String)
        Dim i1, i2, J1, K1 As Short, L1 As Short
        Dim M2 As Boolean
        For i1 = 0 To UBound(strFmlM)
            If strFmlM(i1) = "SIN" Or strFmlM(i1) = "COS" Or strFmlM(i1) = "TAN" Or strFmlM(i1) = "ATAN" Or strFmlM(i1) = "SQRT" Then
                ' The argument must be the very next token, so a bracketed argument is reduced by
                ' calN0 before this runs.
                strFmlM(i1) = Fnct(strFmlM(i1), strFmlM(i1 + 1))
                strFmlM(i1 + 1) = ""
            End If
        Next
        '-----------先*,/-------------------
        For i2 = 0 To UBound(strFmlM)
            If M2 = False Then
                If IsNumeric(strFmlM(i2)) Then
                    ' K1 follows the latest number until a * or / is seen, marking where the
                    ' product starts.
                    K1 = i2
                End If
                If strFmlM(i2) = "*" Or strFmlM(i2) = "/" Then
                    M2 = True
                End If
            End If
            If M2 = True Then
                If strFmlM(i2) = "+" Or strFmlM(i2) = "-" Then
                    J1 = i2 - 1
                    M2 = False
                    ' Copies from K1 through the token before the + or -; with K1 = 2 and a - at 5
                    ' that is three tokens.
                    Dim strFmlN(J1 - K1) As String '这个数组用于计算*/
                    For L1 = 0 To UBound(strFmlN)
                        strFmlN(L1) = strFmlM(L1 + K1)
                    Next
                    MDcal(strFmlN)
                    For L1 = K1 To J1
                        strFmlM(L1) = strFmlN(L1 - K1)
                    Next
                    M2 = False
                End If
                ' A product that reaches the end of the list has no following + or -, so it is
                ' flushed here.
                If i2 = UBound(strFmlM) Then
                    J1 = i2
                    M2 = False
                    Dim strFmlN(J1 - K1) As String '这个数组用于计算*/
                    For L1 = 0 To UBound(strFmlN)
                        strFmlN(L1) = strFmlM(L1 + K1)
                    Next
                    MDcal(strFmlN)
                    For L1 = K1 To J1
                        strFmlM(L1) = strFmlN(L1 - K1)
                    Next
                    M2 = False
                End If
            End If
        Next
        ' Arrays are reference types, so strFmlM1 and strFmlM name the same array and the writes
        ' below change the caller's tokens.
        strFmlM1 = strFmlM
        strFmlM1(0) = AddCal_in()
        For i2 = 1 To UBound(strFmlM1)
            strFmlM1(i2) = ""
        Next
        strFmlM = strFmlM1
    End Sub
    ''' <summary>
    ''' Sums the non-blank tokens of strFmlM1 left to right using the latest + or - seen, leaving
    ''' the total in calA; a lone number is returned unchanged.
    ''' </summary>
    Private Function AddCal_in() As Double
        Dim L1, G1 As Short, A1 As String, M As Boolean, mk As String
        For G1 = 0 To UBound(strFmlM1)
            If strFmlM1(G1) = "" Then
                Continue For
            End If
            A1 = strFmlM1(G1)
            If IsNumeric(strFmlM1(G1)) Then
                If M = False Then
                    calA = A1
                    M = True
                    L1 = G1
                Else
                    calB = A1
                    If mk = "+" Or mk = "-" Then
                        calA = asmd(calA, calB, mk)
                        M = True
                    End If
                End If
            Else
                mk = A1
            End If
        Next
        AddCal_in = calA
    End Function
    ''' <summary>
    ''' SIN, COS and TAN take degrees and ATAN returns degrees, converted with pi. TAN of 45 and COS
    ''' of 90 are set to exactly 1 and 0, while TAN of 90 only shows a message before computing.
    ''' </summary>
    Private Function Fnct(ByRef name As String, ByRef vl As Single) As Double
        Select Case name
            Case "TAN"
                If vl = 90 Then
                    MsgBox("正切90度为无穷大！")
                End If
                Fnct = Math.Tan(vl * pi / 180)
                If vl = 45 Then Fnct = 1
            Case "SIN"
                Fnct = Math.Sin(vl * pi / 180)
            Case "COS"
                Fnct = Math.Cos(vl * pi / 180)
                If vl = 90 Then Fnct = 0
            Case "ATAN"
                Fnct = Math.Atan(vl) * 180 / pi
            Case "SQRT"
                Fnct = Math.Sqrt(vl)
        End Select
    End Function
    ''' <summary>
    ''' Removes every typed space, then rebuilds strFamular with operators, brackets and function
    ''' names split off by spaces. A minus after "(", "*", "/" or a space stays attached, and an
    ''' operator in first position gets no spaces. For example, "2*[3+4]" becomes "2 * [ 3 + 4 ]"
    ''' and "SIN30" becomes "SIN 30".
    ''' </summary>
    Private Sub addSpace()
        Dim Fmla, TF1, TF2 As String, i9, J9 As Short, isMN As Boolean
        Fmla = strFamular
        TF1 = ""
        For i9 = 1 To Len(Fmla)
            If Not Mid(Fmla, i9, 1) = Space(1) Then
                TF1 = TF1 & Mid(Fmla, i9, 1)
            End If
        Next
        Fmla = TF1
        TF2 = Space(0)
        For J9 = 1 To Len(Fmla)
            If Mid(Fmla, J9, 1) = "+" Or Mid(Fmla, J9, 1) = "-" Or Mid(Fmla, J9, 1) = "*" Or Mid(Fmla, J9, 1) = "/" Then
                If J9 > 1 Then
                    ' A minus right after "(", "*", "/", or anything that TF2 already ends with a
                    ' space ("[" or a function name), stays attached to its operand, so "2*-3"
                    ' splits into "2", "*", "-3" and later passes read "-3" as one number, not an
                    ' operator.
                    isMN = Mid(Fmla, J9, 1) = "-" And _
                          (Mid(Fmla, J9 - 1, 1) = "(" Or _
                          Mid(Fmla, J9 - 1, 1) = "*" Or _
                          Mid(Fmla, J9 - 1, 1) = "/" Or _
                          VB.Right(TF2, 1) = Space(1))
                    If isMN Then
                        TF2 = TF2 & Mid(Fmla, J9, 1)
                    Else
                        TF2 = TF2 & Space(1) & Mid(Fmla, J9, 1) & Space(1)
                    End If
                Else
                    TF2 = TF2 & Mid(Fmla, J9, 1)
                End If
            Else
                If Mid(Fmla, J9, 1) = "[" Or Mid(Fmla, J9, 1) = "(" Then
                    TF2 = TF2 & Mid(Fmla, J9, 1) & Space(1)
                Else
                    If Mid(Fmla, J9, 1) = "]" Or Mid(Fmla, J9, 1) = ")" Then
                        TF2 = TF2 & Space(1) & Mid(Fmla, J9, 1)
                    Else
                        ' Function names are copied whole and the index skips past them; "ATAN"
                        ' fails the three-letter test and is caught by the four-letter one.
                        If (Mid(Fmla, J9, 3) = "SIN") Or (Mid(Fmla, J9, 3) = "COS") Or (Mid(Fmla, J9, 3) = "TAN") Then
                            TF2 = TF2 & Mid(Fmla, J9, 3) & Space(1)
                            J9 = J9 + 2
                        Else
                            If (Mid(Fmla, J9, 4) = "ATAN") Or (Mid(Fmla, J9, 4) = "SQRT") Then
                                TF2 = TF2 & Mid(Fmla, J9, 4) & Space(1)
                                J9 = J9 + 3
                            Else
                                TF2 = TF2 & Mid(Fmla, J9, 1)
                            End If
                        End If
                    End If
                End If
            End If
        Next
        strFamular = TF2
    End Sub
End Class
Class myCal_old

End Class
