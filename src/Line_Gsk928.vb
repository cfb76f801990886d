''' <summary>
''' Executes one parsed program line for a lathe dialect, building on Line_Gsk980 and its modal
''' state. Main splits cmdLine into words and hands any line with M97, M98 or M99 to M9897.
''' Otherwise it sets the rate on moveType, then drives moveType.main either once for a single move
''' or several times for a fixed cycle, or creates a G71, G72 or G75 cycle object. M9897 steers the
''' program by rewriting frmMain.frmPrg1.runNumber, and the four fields keep the jump and repeat
''' state it needs between lines.
''' </summary>
Public Class Line_Gsk928
    Inherits Line_Gsk980

    ''' <summary>
    ''' Number of M99 returns counted since the last L word; it is compared against tm.
    ''' </summary>
    Public doneTm As Short

    ''' <summary>
    ''' Repeat count taken from the L word. A value of 0 or 1 makes the first M99 return to the
    ''' caller.
    ''' </summary>
    Public tm As Short

    ''' <summary>
    ''' runNumber saved when a P word jumps, and restored once the repeats are used up.
    ''' </summary>
    Public oldRunnumber As Short

    ''' <summary>
    ''' Jump target, one less than what findN returns for the label. M99 reuses it to run the body
    ''' again.
    ''' </summary>
    Public newRunnumber As Short

    Public Sub New()

        MyBase.New()
    End Sub

    Public Sub New(ByVal _cmdLine As String)

        cmdLine = _cmdLine
        doCmdLine()

    End Sub

    Public Overrides Sub Main()
        LineAr = Split(cmdLine, " ")
        Dim N2 As Short
        Dim objClsG71 As ClsG71_928
        Dim objClsG72 As ClsG72_928
        Dim objClsG75 As ClsG75_928
        For N2 = 0 To UBound(LineAr)
            Select Case LineAr(N2)
                ' A call or return word ends the line here, so any other words on the same line
                ' are not handled by Main.
                Case "M98", "M97", "M99"
                    M9897()
                    Return
                Case "M99"
                Case "G26", "G27", "G29"
            End Select
            If mG_1 = "33" Or mG_1 = "92" Then
                ' Under 33 or 92, a P word sets the rate directly. An E word gives 25.4 divided by
                ' its value, so E8 gives 3.175.
                If LineAr(N2)(0) = "P" Then
                    moveType.Fm = CSng(LineAr(N2).Substring(1))
                End If
                If LineAr(N2)(0) = "E" Then
                    moveType.Fm = 25.4 / CSng(LineAr(N2).Substring(1))
                End If
            End If
        Next

        If mG_1 <> "33" And mG_1 <> "92" Then
            ' Under 99 the rate is mF times mS, so mF 0.2 with mS 500 gives 100.
            If mG_98 = "98" Then
                moveType.Fm = mF
            ElseIf mG_98 = "99" Then
                moveType.Fm = mF * mS
            End If
        End If

        ' Nothing runs, cycle objects included, unless the target differs from the current
        ' position in D or L.
        If moveType.Dnow <> moveType.Dnext Or moveType.Lnow <> moveType.Lnext Then
            If moveType.Dnow <> moveType.Dnext Or moveType.Lnow <> moveType.Lnext Then
                ' A pending G7X cycle skips the single moves and goes straight to its cycle
                ' object.
                If G7X > 0 Then GoTo LL

                Select Case mG_1
                    Case "00", "01", "02", "03"
                        moveType.mvType = CInt(mG_1)
                        ' G02 and G03 swap for the move only; the modal code stays as written.
                        If mG_1 = "02" Then moveType.mvType = 3
                        If mG_1 = "03" Then moveType.mvType = 2
                        ' Rc is set only for a positive mR, and mR is cleared after the move so
                        ' the value does not carry into the next line.
                        If mR > 0 Then moveType.Rc = mR
                        moveType.main()
                        mR = 0
                    Case "33"
                        moveType.mvType = 4
                        moveType.mS = mS
                        ' The message says threading needs a suitable spindle speed. The line
                        ' aborts before any motion.
                        If mS <= 0 Then
                            MsgBox("车螺纹必须有适当的主轴转速。")
                            Return
                        End If
                        moveType.main()
                    Case "90"
                        Dim X3, Z3 As Single
                        ' A nonzero mR shifts the first D target by mR, so the cut runs from mD+mR
                        ' to mD.
                        If mR <> 0 Then
                            moveType.Dnext = mD + mR
                        End If
                        ' The start point is saved so that the last two legs return to it. Esp is
                        ' checked after each leg to stop the cycle partway.
                        X3 = moveType.Dnow : Z3 = moveType.Lnow
                        moveType.mvType = mvG00 : moveType.Lnext = moveType.Lnow
                        moveType.main() : If Esp Then Exit Sub
                        moveType.mvType = mvG01 : moveType.Lnext = mL : moveType.Dnext = mD
                        moveType.main() : If Esp Then Exit Sub
                        moveType.mvType = mvG01 : moveType.Dnext = X3
                        moveType.main() : If Esp Then Exit Sub
                        moveType.mvType = mvG00 : moveType.Lnext = Z3
                        moveType.main() : If Esp Then Exit Sub
                    Case "94"
                        Dim X3, Z3 As Single
                        ' Mirrors 90 with the axes swapped. The first leg moves L at fixed D, and
                        ' mR offsets the L target.
                        If mR <> 0 Then
                            moveType.Lnext = mL + mR
                        End If
                        X3 = moveType.Dnow : Z3 = moveType.Lnow
                        moveType.mvType = mvG00 : moveType.Dnext = moveType.Dnow
                        moveType.main() : If Esp Then Exit Sub
                        moveType.mvType = mvG01 : moveType.Dnext = mD : moveType.Lnext = mL
                        moveType.main() : If Esp Then Exit Sub
                        moveType.mvType = mvG01 : moveType.Lnext = Z3
                        moveType.main() : If Esp Then Exit Sub
                        moveType.mvType = mvG00 : moveType.Dnext = X3
                        moveType.main() : If Esp Then Exit Sub
                    Case "92"
                        Dim X3, Z3 As Single
                        If mR <> 0 Then
                            moveType.Dnext = mD + mR
                        End If
                        X3 = moveType.Dnow : Z3 = moveType.Lnow
                        ' This check comes before the rapid leg, so a bad mS leaves the tool where
                        ' it was.
                        If mS <= 0 Then
                            MsgBox("车螺纹必须有适当的主轴转速。")
                            Return
                        End If
                        moveType.mvType = mvG00 : moveType.Lnext = moveType.Lnow
                        moveType.main() : If Esp Then Exit Sub
                        ' The threading leg uses mvType 4 with mS, as in case 33. Both retracts
                        ' are rapid.
                        moveType.mvType = 4
                        moveType.mS = mS
                        moveType.Lnext = mL : moveType.Dnext = mD

                        moveType.main() : If Esp Then Exit Sub

                        moveType.mvType = mvG00 : moveType.Dnext = X3
                        moveType.main() : If Esp Then Exit Sub
                        moveType.mvType = mvG00
                        moveType.Lnext = Z3
                        moveType.main() : If Esp Then Exit Sub
                End Select
            End If

LL:         If G7X > 0 Then
                ' Each cycle gets a fresh object. A G7X value other than 71, 72 or 75 stays set.
                Select Case G7X
                    Case 71
                        objClsG71 = New ClsG71_928
                        objClsG71.main()
                        G7X = 0 '完成后 关G71开关。用于M99主访。
                    Case 72
                        objClsG72 = New ClsG72_928
                        objClsG72.main()
                        G7X = 0
                    Case 75
                        objClsG75 = New ClsG75_928
                        objClsG75.main()
                        G7X = 0
                End Select
            End If

        End If
    End Sub

    Public Sub M9897()
        Dim bl As Boolean
        Dim oldGo As String
        Dim N2 As Short
        Dim s As String
        For N2 = 0 To UBound(LineAr)
            ' Tokens are handled in line order, so a P and an L on one line both take effect.
            s = LineAr(N2).Substring(1)
            Select Case LineAr(N2)(0)
                Case "P"c
                    oldGo = "N" & s
                    ' When ncType is 2, the label searched for uses a % prefix instead of N.
                    If ncType = 2 Then
                        oldGo = "%" & s
                    End If
                    oldRunnumber = frmMain.frmPrg1.runNumber
                    newRunnumber = ClsG71.findN(oldGo) - 1
                    frmMain.frmPrg1.runNumber = newRunnumber
                Case "L"c
                    tm = CInt(s)
                    doneTm = 0
                Case "M"c
                    ' With L3, the M99 returns give doneTm values of 1, 2 and 3. The first two
                    ' jump back and the third restores oldRunnumber, so the body runs three times.
                    If LineAr(N2) = "M99" Then
                        doneTm += 1
                        If doneTm < tm Then
                            frmMain.frmPrg1.runNumber = newRunnumber
                        Else
                            frmMain.frmPrg1.runNumber = oldRunnumber
                        End If

                    End If
                    If LineAr(N2) = "M97" Then
                        bl = True
                    End If
            End Select
        Next
    End Sub

End Class
