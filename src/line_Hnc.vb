Public Class line_Hnc
    Inherits Line_Gsk928

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The base constructor runs implicitly first; cmdLine is set before doCmdLine is called.
    ''' </summary>
    Public Sub New(ByVal _cmdLine As String)
        cmdLine = _cmdLine
        doCmdLine()
    End Sub

    Public Overrides Sub Main()
        Dim isMacro As Boolean
        ' The split here only feeds the macro check; when isMacro is True after ismacro, Main does
        ' nothing else for this line.
        MacroHz.cmdLine = Split(cmdLine, " ")
        MacroHz.ismacro(isMacro)
        Dim Ln As Short
        Dim radius As Single, chamfer As Single
        Dim g71hnc As ClsG71_Hnc, g72hnc As ClsG72_Hnc, g76hnc As ClsG76_Hnc
        Dim g65x As ClsG65

        If Not isMacro Then
            ' Outside G32 and G82 the feed depends on G94/G95: under 95, F is per revolution and
            ' is scaled by S, so F0.2 with S500 gives Fm = 100. If mG_98 is neither value, Fm
            ' keeps its previous value.
            If mG_1 <> "32" And mG_1 <> "82" Then
                If mG_98 = "94" Then
                    moveType.Fm = mF
                ElseIf mG_98 = "95" Then
                    moveType.Fm = mF * mS
                End If
            Else
                moveType.Fm = mF
            End If
            LineAr = Split(cmdLine, " ")
            For Ln = 0 To UBound(LineAr)
                ' Character 0 is read from each token, so empty tokens from a double space are
                ' skipped.
                If LineAr(Ln) = "" Then Continue For
                ' R and C words are acted on only under G01, during the scan and before the
                ' ordinary move below. The Substring is converted to Single implicitly, so a
                ' non-numeric value throws InvalidCastException.
                If LineAr(Ln)(0) = "R" And mG_1 = "01" Then
                    radius = LineAr(Ln).Substring(1)
                    G01_r(radius)
                End If
                If LineAr(Ln)(0) = "C" And mG_1 = "01" Then
                    chamfer = LineAr(Ln).Substring(1)
                    G01_c(chamfer)
                End If
                If mG_1 = "82" Then
                    If LineAr(Ln)(0) = "F" Then
                        moveType.Fm = LineAr(Ln).Substring(1)
                    End If

                    ' For G82, J is taken per inch and turned into millimetres: J8 gives 25.4 / 8
                    ' = 3.175. A J after an F on the same line overrides it.
                    If LineAr(Ln)(0) = "J" Then
                        moveType.Fm = 25.4 / CSng(LineAr(Ln).Substring(1))
                    End If
                End If
                If (mG_1 = "80" Or mG_1 = "81" Or mG_1 = "82") Then
                    If LineAr(Ln)(0) = "I" Then
                        mR = LineAr(Ln).Substring(1)
                    End If
                End If
            Next
            ' Ordinary motion happens only when the target differs from the current position, and
            ' only when no G7X, G70 or G65 is pending. The cycle handling further down is outside
            ' this test.
            If (moveType.Dnow <> moveType.Dnext) Or (moveType.Lnow <> moveType.Lnext) Then
                If G7X > 0 Or isG70 Or isG65 Then

                Else
                    Select Case mG_1
                        Case "00", "01", "02", "03"
                            ' G00 to G03 map straight onto mvType 0 to 3. A positive mR becomes
                            ' the arc radius and is cleared after the move.
                            moveType.mvType = CInt(mG_1)
                            If mR > 0 Then moveType.Rc = mR
                            moveType.main()
                            mR = 0
                        Case "32"
                            moveType.mvType = 4
                            moveType.mS = mS
                            ' The thread move needs a positive spindle speed. Otherwise a message
                            ' box is shown and Main returns before any move or cycle handling.
                            If mS <= 0 Then
                                MsgBox("车螺纹必须有适当的主轴转速。")
                                Exit Sub
                            End If
                            moveType.main()
                        Case "80"
                            ' Four moves are made: rapid in D only to the start diameter, feed to
                            ' (mD, mL), feed back out to the old D, then rapid back to the old L.
                            ' With mD 30 and I -2, the start is D 26, which gives a taper. Esp is
                            ' checked after each move and ends the sequence.
                            If mR <> 0 Then moveType.Dnext = mD + mR * 2
                            Dim Dnow_old As Single = moveType.Dnow
                            Dim Lnow_old As Single = moveType.Lnow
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
                            moveType.Dnext = Dnow_old
                            moveType.main()
                            If Esp Then Exit Sub
                            moveType.mvType = mvG00
                            moveType.Lnext = Lnow_old
                            moveType.main()
                            If Esp Then Exit Sub
                        Case "81"
                            ' This mirrors G80 with the axes swapped: rapid in L only to mL + mR,
                            ' feed to (mD, mL), feed back to the old L, then rapid to the old D.
                            If mR <> 0 Then moveType.Lnext = mL + mR
                            Dim Dnow_old As Single = moveType.Dnow
                            Dim Lnow_old As Single = moveType.Lnow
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
                            moveType.Lnext = Lnow_old
                            moveType.main()
                            If Esp Then Exit Sub
                            moveType.mvType = mvG00
                            moveType.Dnext = Dnow_old
                            moveType.main()
                            If Esp Then Exit Sub
                        Case "82"
                            doG92()
                    End Select
                End If
            End If
            ' Each cycle object runs once, and G7X is reset so that the following line does not
            ' enter the cycle again.
            If G7X > 0 Then
                Select Case G7X
                    Case 71
                        g71hnc = New ClsG71_Hnc()
                        g71hnc.main()
                        G7X = 0
                        g71hnc = Nothing
                    Case 72
                        g72hnc = New ClsG72_Hnc()
                        g72hnc.main()
                        G7X = 0
                        g72hnc = Nothing
                    Case 76
                        g76hnc = New ClsG76_Hnc()
                        g76hnc.main()
                        G7X = 0
                        g76hnc = Nothing
                End Select
            End If
            ' G70 produces no motion here; it only clears G7X and its own flag.
            If isG70 Then G7X = 0 : isG70 = False
            If isG65 Then
                g65x = New ClsG65()
                ' The G65 object receives the whole token array, not the raw text.
                g65x.cmdLine = LineAr
                g65x.doCmdLn()
                g65x.main()
                ' On Skip, runNumber of the program that is running, the M98 subprogram or the
                ' main one, is set to gotoIndex - 1. The flags are cleared whether or not Skip was
                ' set.
                If g65x.Skip Then
                    If Not M98 Then
                        frmMain.frmPrg1.runNumber = g65x.gotoIndex - 1
                    End If
                    If M98 Then
                        frmMain.frmPrg_sub.runNumber = g65x.gotoIndex - 1
                    End If
                End If
                isG65 = False : g65x.Skip = False
                mR = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cuts a chamfer of length cf at the corner between this G01 and the next program line (of
    ''' the subprogram under M98). The next line must exist, because its X and Z decide the
    ''' corner's direction.
    ''' </summary>
    Sub G01_c(ByVal cf As Single)
        Dim nextD As Single, nextL As Single
        Dim prg As frmPrg = frmMain.frmPrg1
        If M98 Then prg = frmMain.frmPrg_sub
        ' prgLns(runNumber + 1) is the line after the current one. On the last line this index is
        ' past the end.
        Dim nextLine As String = prg.prgLns(prg.runNumber + 1)
        With New lineCode(nextLine)
            nextD = .D
            nextL = .L
        End With

        ' This test checks only the diameter, so any move to a larger D takes this branch,
        ' whatever the next line does. The move stops 2*cf short on diameter, then runs diagonally
        ' to mD while stepping cf back in L. With Dnext 40 and cf 2, it stops at D 36.
        If mD > moveType.Dnow Then
            moveType.mvType = mvG01
            moveType.Dnext -= (cf * 2)
            moveType.main()
            moveType.mvType = mvG01
            moveType.Dnext = mD
            moveType.Lnext -= cf
            moveType.main()
        ElseIf (mD = moveType.Dnow And mL < moveType.Lnow And nextD > mD) Then
            moveType.mvType = mvG01
            moveType.Lnext += cf
            moveType.main()
            moveType.mvType = mvG01
            moveType.Dnext += (cf * 2)
            moveType.Lnext -= cf
            moveType.main()
        ElseIf (mD < moveType.Dnow And mL = moveType.Lnow And nextL < mL) Then
            moveType.mvType = mvG01
            moveType.Dnext += (cf * 2)
            moveType.main()
            moveType.mvType = mvG01
            moveType.Dnext = mD
            moveType.Lnext -= cf
            moveType.main()
        ElseIf (mD = moveType.Dnow And mL < moveType.Lnow And nextD < mD) Then
            moveType.mvType = mvG01
            moveType.Lnext += cf
            moveType.main()
            moveType.mvType = mvG01
            moveType.Dnext -= (cf * 2)
            moveType.Lnext -= cf
            moveType.main()
        ElseIf (mD = moveType.Dnow And mL > moveType.Lnow And nextD < mD) Then
            moveType.mvType = mvG01
            moveType.Lnext -= cf
            moveType.main()
            moveType.mvType = mvG01
            moveType.Dnext -= (cf * 2)
            moveType.Lnext += cf
            moveType.main()
        ElseIf (mD < moveType.Dnow And mL = moveType.Lnow And nextL > mL) Then
            moveType.mvType = mvG01
            moveType.Dnext += (cf * 2)
            moveType.main()
            moveType.mvType = mvG01
            moveType.Dnext = mD
            moveType.Lnext += cf
            moveType.main()
        Else
        End If
    End Sub

    ''' <summary>
    ''' Rounds the corner with radius cf. It uses the same lookahead and the same six cases and stop
    ''' points as G01_c, but the second move is an arc with Rc = cf instead of a straight diagonal.
    ''' </summary>
    Sub G01_r(ByVal cf As Single)
        Dim nextD As Single, nextL As Single
        Dim prg As frmPrg = frmMain.frmPrg1
        If M98 Then prg = frmMain.frmPrg_sub
        Dim nextLine As String = prg.prgLns(prg.runNumber + 1)
        With New lineCode(nextLine)
            nextD = .D
            nextL = .L
        End With

        If mD > moveType.Dnow Then
            moveType.mvType = mvG01
            moveType.Dnext -= (cf * 2)
            moveType.main()
            ' The arc direction is chosen per case: 3 here and in the fourth and sixth cases, and
            ' 2 in the others.
            moveType.mvType = 3
            moveType.Rc = cf
            moveType.Dnext = mD
            moveType.Lnext -= cf
            moveType.main()
        ElseIf (mD = moveType.Dnow And mL < moveType.Lnow And nextD > mD) Then
            moveType.mvType = mvG01
            moveType.Lnext += cf
            moveType.main()
            moveType.mvType = 2
            moveType.Rc = cf
            moveType.Dnext += (cf * 2)
            moveType.Lnext -= cf
            moveType.main()
        ElseIf (mD < moveType.Dnow And mL = moveType.Lnow And nextL < mL) Then
            moveType.mvType = mvG01
            moveType.Dnext += (cf * 2)
            moveType.main()
            moveType.mvType = 2
            moveType.Rc = cf
            moveType.Dnext = mD
            moveType.Lnext -= cf
            moveType.main()
        ElseIf (mD = moveType.Dnow And mL < moveType.Lnow And nextD < mD) Then
            moveType.mvType = mvG01
            moveType.Lnext += cf
            moveType.main()
            moveType.mvType = 3
            moveType.Rc = cf
            moveType.Dnext -= (cf * 2)
            moveType.Lnext -= cf
            moveType.main()
        ElseIf (mD = moveType.Dnow And mL > moveType.Lnow And nextD < mD) Then
            moveType.mvType = mvG01
            moveType.Lnext -= cf
            moveType.main()
            moveType.mvType = 2
            moveType.Rc = cf
            moveType.Dnext -= (cf * 2)
            moveType.Lnext += cf
            moveType.main()
        ElseIf (mD < moveType.Dnow And mL = moveType.Lnow And nextL > mL) Then
            moveType.mvType = mvG01
            moveType.Dnext += (cf * 2)
            moveType.main()
            moveType.mvType = 3
            moveType.Rc = cf
            moveType.Dnext = mD
            moveType.Lnext += cf
            moveType.main()
        Else
        End If
    End Sub
End Class
