' Simulates a two-line lathe roughing cycle. main reads the cycle's words, finds the contour
' between the P and Q lines with findN and parses each contour line into G71Data_1. runG71 then
' cuts in diameter steps, using calZ and do_CalZ to find where each pass meets the contour,
' follows the contour offset by U2 and W2, and returns to the start point. G70 later replays the
' stored contour without that offset and then discards it. Every move is made by setting
' moveType's targets and calling moveType.main.
Option Strict Off
Option Explicit On 
Public Class ClsG71
    Public Shared isPQ As Boolean
    Public Shared outG71 As Boolean
    Public Shared outG72 As Boolean

    ''' <summary>
    ''' U1, W1 and R1 come from the cycle's first line, and U2 and W2 from its second; runG71 may
    ''' negate U1 or R1 in place to set the cutting direction.
    ''' </summary>
    Public U1 As Single
    Public W1 As Single
    Public R1 As Single
    Public U2 As Single
    Public W2 As Single
    Public startN As Short
    Public endN As Short
    Protected Pn As String
    Protected Qn As String
    ''' <summary>
    ''' Start position snapshot taken from moveType; runG71 and G70 both end with a rapid back to
    ''' D0, L0.
    ''' </summary>
    Public D0 As Single
    Public L0 As Single

    Protected Inside As Boolean
    Friend Structure G71Data
        Public Gcd As String
        Public Dn As Single
        Public Ln As Single
        Public Rn As Single
    End Structure

    Friend G71Data_1() As G71Data

    Public Overridable Sub main()
        Dim scrLns1() As String, scrLns2() As String
        ' The cycle takes two lines: this one carries U, W, R and F, and the next carries U, W, P
        ' and Q. Under M98 both, and the contour, are taken from the subprogram. Empty words from
        ' a double space are skipped.
        Dim prg As frmPrg = frmMain.frmPrg1
        If Line_Gsk980.M98 Then prg = frmMain.frmPrg_sub
        scrLns1 = Split(prg.prgLns(prg.runNumber))
        scrLns2 = Split(prg.prgLns(prg.runNumber + 1))

        D0 = moveType.Dnow : L0 = moveType.Lnow

        Dim Ln As Line_Gsk980

        Dim myPrgLns() As String
        Dim i As Short, Pmas As Short, chrO As Char, tempS As String
        For i = 0 To UBound(scrLns1)
            If scrLns1(i) = "" Then Continue For
            chrO = scrLns1(i).Chars(0) : tempS = scrLns1(i).Substring(1)
            Select Case chrO.ToString
                Case "U" : U1 = CType(tempS, Single)
                Case "W" : W1 = CType(tempS, Single)
                Case "R" : R1 = CType(tempS, Single)
                Case "F" : moveType.Fm = CType(tempS, Single)
                Case "T"
                Case "S"
            End Select
        Next
        For i = 0 To UBound(scrLns2)
            If scrLns2(i) = "" Then Continue For
            chrO = scrLns2(i).Chars(0) : tempS = scrLns2(i).Substring(1)
            Select Case chrO.ToString
                Case "U" : U2 = CType(tempS, Single)
                Case "W" : W2 = CType(tempS, Single)
                Case "P" : Pn = "N" + tempS
                Case "Q" : Qn = "N" + tempS
            End Select
        Next

        Ln = New Line_Gsk980
        startN = findN(Pn)
        endN = findN(Qn)

        ' One element per line from P to Q inclusive: P at index 10 and Q at 14 give elements 0 to
        ' 4.
        ReDim G71Data_1(endN - startN)
        myPrgLns = prg.prgLns

        Dim savedG7X As Short = Line_Gsk980.G7X
        ' G7X is cleared and isPQ set only while the contour lines are parsed. G7X is restored
        ' afterwards.
        Line_Gsk980.G7X = 0 : isPQ = True
        ' Each line is run through doCmdLine, and its move is read back from Line_Gsk980's shared
        ' mG_1, mD, mL and mR.
        For Pmas = startN To endN
            Ln.cmdLine = myPrgLns(Pmas)
            Ln.doCmdLine()

            G71Data_1(Pmas - startN).Gcd = Line_Gsk980.mG_1
            G71Data_1(Pmas - startN).Dn = Line_Gsk980.mD
            G71Data_1(Pmas - startN).Ln = Line_Gsk980.mL
            G71Data_1(Pmas - startN).Rn = Line_Gsk980.mR
        Next
        Line_Gsk980.G7X = savedG7X

        isPQ = False
        Call runG71()
    End Sub

    Public Shared Sub doEsp()
        Application.DoEvents()
        If dataErr Or Esp Then
            frmMain.frmPrg1.ln.G7X = 0
            frmMain.frmPrg1.ln.isG70 = False
        End If
    End Sub

    Public Overridable Sub runG71()
        Dim i, q, D As Single, j As Short
        ' D is the roughing limit. Example: D0 50, first Dn 30 and U2 0.5 give D 30.5, which is
        ' below D0, so U1 turns negative and passes step down. Otherwise R1 is negated, so the
        ' retract always runs opposite to the step.
        D = G71Data_1(0).Dn + U2

        moveType.Dnow = D0 : moveType.Lnow = L0

        If D < D0 Then
            Me.U1 = -1 * Me.U1
            Inside = False
        Else
            Me.R1 = -1 * Me.R1
            Inside = True
        End If

        q = 2 * U1
        ' Continuing with U1 2: q is -4 and i runs 45.5, 41.5, 37.5, 33.5, stopping before 29.5
        ' passes Dn 30. Passes therefore cut at diameters i + U2 of 46, 42, 38 and 34, each
        ' feeding to calZ's Z plus W2.
        For i = D0 + (U1 * 2) - U2 To G71Data_1(0).Dn Step q
            moveType.mvType = mvG00 : moveType.Dnext = i + U2 : moveType.Lnext = L0 : moveType.main()
            moveType.mvType = mvG01 : moveType.Lnext = calZ(i) + W2 : moveType.main()
            moveType.mvType = mvG01 : moveType.Dnext = i + R1 + U2 : moveType.main()
            moveType.mvType = mvG00 : moveType.Lnext = L0 : moveType.main()
            Call doEsp()
        Next
        For j = 0 To UBound(G71Data_1)
            moveType.mvType = G71Data_1(j).Gcd
            moveType.Dnext = G71Data_1(j).Dn + U2 : moveType.Lnext = G71Data_1(j).Ln + W2
            moveType.Rc = G71Data_1(j).Rn

            moveType.main()
            Call doEsp()
        Next

        moveType.mvType = mvG00 : moveType.Dnext = D0 : moveType.Lnext = L0 : moveType.main()

        If Line_Gsk980.M98 Then frmMain.frmPrg_sub.runNumber = endN Else frmMain.frmPrg1.runNumber = endN
        outG71 = True
    End Sub

    ''' <summary>
    ''' Needs G71Data_1, D0 and L0 from a preceding cycle's main; after the replay the contour is
    ''' erased, so each G70 uses one cycle's contour.
    ''' </summary>
    Public Sub G70()
        Dim j As Short
        For j = 0 To UBound(G71Data_1)
            moveType.mvType = G71Data_1(j).Gcd
            moveType.Dnext = G71Data_1(j).Dn
            moveType.Lnext = G71Data_1(j).Ln
            moveType.Rc = G71Data_1(j).Rn

            moveType.main()

            Call doEsp()
        Next
        moveType.mvType = mvG00 : moveType.Dnext = D0 : moveType.Lnext = L0 : moveType.main()
        Line_Gsk980.isG70 = False
        Erase G71Data_1
        outG71 = False : outG72 = False
    End Sub
    ''' <summary>
    ''' Returns the index of the first line, in the subprogram under M98 or else the main program,
    ''' whose first word equals NMark, such as "N20"; with no match it returns 0.
    ''' </summary>
    Public Shared Function findN(ByVal NMark As String) As Short
        Dim i As Short, tmpLn() As String, nmbrs() As String
        tmpLn = frmMain.frmPrg1.prgLns
        If Line_Gsk980.M98 Then
            tmpLn = frmMain.frmPrg_sub.prgLns
        End If
        For i = 0 To UBound(tmpLn)
            nmbrs = Split(tmpLn(i), " ")
            If nmbrs(0) = NMark Then
                Return i
            End If
        Next
    End Function
    Public Overridable Function calZ(ByVal y As Single) As Single
        Dim j As Short
        ' A pass beyond the last contour diameter runs to the contour's end Z; the caller adds W2.
        If y < G71Data_1(UBound(G71Data_1)).Dn And Inside Or y > G71Data_1(UBound(G71Data_1)).Dn And Not Inside Then
            Return G71Data_1(UBound(G71Data_1)).Ln
        End If
        ' Starts at 1 so each segment has a start point at j - 1; segments with no diameter change
        ' are skipped, since a constant-diameter pass cannot cross them.
        For j = 1 To UBound(G71Data_1)
            If (y >= G71Data_1(j).Dn And Inside) Or (y <= G71Data_1(j).Dn And Not Inside) Then
                If G71Data_1(j).Dn = G71Data_1(j - 1).Dn Then
                    GoTo skip
                End If
                Return do_CalZ(y, j)
            End If
skip:
        Next

    End Function
    Public Function do_CalZ(ByVal y As Single, ByVal i As Short)
        Select Case G71Data_1(i).Gcd
            Case "00", "01" 'G01 & G00
                If i > 0 Then
                    If G71Data_1(i).Ln = G71Data_1(i - 1).Ln Then
                        Return G71Data_1(i).Ln
                    End If
                    Dim tanA As Single
                    ' Example: from D 30 at Z 0 to D 40 at Z -10, tanA is 5 / -10 = -0.5, and y 34
                    ' gives Z = -10 - 3 / -0.5 = -4.
                    tanA = (G71Data_1(i).Dn - G71Data_1(i - 1).Dn) / 2 / (G71Data_1(i).Ln - G71Data_1(i - 1).Ln)
                    Return G71Data_1(i).Ln - (G71Data_1(i).Dn - y) / 2 / tanA
                End If
            Case "03", "02" 'G03,G02
                Dim Cs(3) As Single, RR, tmpResult As Single
                RR = G71Data_1(i).Rn
                ' Cs(0) is used as the arc centre's Z, Cs(1) as its radial coordinate, and Cs(2)
                ' and Cs(3) as start and end angles; the angles pick which of the two Z values at
                ' radius y / 2 lies on the arc.
                If G71Data_1(i).Gcd = "03" Then Cs = calC.calCircle(G71Data_1(i - 1).Dn, G71Data_1(i).Dn, G71Data_1(i - 1).Ln, G71Data_1(i).Ln, RR, 3)
                If G71Data_1(i).Gcd = "02" Then Cs = calC.calCircle(G71Data_1(i - 1).Dn, G71Data_1(i).Dn, G71Data_1(i - 1).Ln, G71Data_1(i).Ln, RR, 2)
                tmpResult = Math.Sqrt(Math.Abs(RR * RR - (y / 2 - Cs(1)) ^ 2))
                If G71Data_1(i).Gcd = "03" And Cs(3) <= CSng(Math.PI / 2) Then
                    Return Cs(0) + tmpResult
                End If
                If G71Data_1(i).Gcd = "03" And Cs(2) >= CSng(Math.PI / 2) Then
                    Return Cs(0) - tmpResult
                End If
                If G71Data_1(i).Gcd = "02" And Cs(3) < CSng(Math.PI * 3 / 2) Then
                    Return Cs(0) - tmpResult
                End If
                If G71Data_1(i).Gcd = "02" And Cs(3) >= CSng(Math.PI * 3 / 2) Then
                    Return Cs(0) + tmpResult
                End If
            Case Else
                MsgBox("精车轨迹代码错误！")
        End Select

    End Function
End Class
