''' <summary>
''' Turns the roughing into facing: runG71 steps in Z by W1, each pass feeding in diameter from D0
''' to the contour at that Z, as found by calD, then retracting by R1 in Z. The contour replay with
''' U2 and W2 and the return to D0, L0 follow ClsG71, but runNumber is always set on the main
''' program.
''' </summary>
Public Class ClsG72
    Inherits ClsG71
    Public Overrides Sub runG71()
        Dim i, q, L As Single
        Dim j As Short
        L = G71Data_1(0).Ln + W2
        moveType.Dnow = D0 : moveType.Lnow = L0

        If G71Data_1(0).Dn > G71Data_1(UBound(G71Data_1)).Dn Then
            Inside = False
        Else
            Inside = True
        End If

        q = -W1

        ' Example: L0 2, W1 1.5, W2 0.2 and first contour Z -5 give L -4.8, and i runs 0.3, -1.2,
        ' -2.7, -4.2, so passes sit at Z i + W2 of 0.5, -1.0, -2.5 and -4.0.
        For i = L0 - W1 - W2 To L Step q
            moveType.mvType = mvG00 : moveType.Dnext = D0 : moveType.Lnext = i + W2 : moveType.main()
            moveType.mvType = mvG01 : moveType.Dnext = calD(i) + U2 : moveType.main()
            moveType.mvType = mvG01 : moveType.Lnext = i + W2 + R1 : moveType.main()
            moveType.mvType = mvG00 : moveType.Dnext = D0 : moveType.main()
        Next

        For j = 0 To UBound(G71Data_1)
            moveType.mvType = G71Data_1(j).Gcd
            moveType.Dnext = G71Data_1(j).Dn + U2 : moveType.Lnext = G71Data_1(j).Ln + W2
            moveType.Rc = G71Data_1(j).Rn
            moveType.main()

            Call doEsp()
        Next
        moveType.mvType = mvG00 : moveType.Dnext = D0 : moveType.Lnext = L0 : moveType.main()

        frmMain.frmPrg1.runNumber = endN : outG72 = True

    End Sub


    ''' <summary>
    ''' Returns the contour diameter at Z L from the first segment whose end Z is at or beyond L,
    ''' and the last diameter plus W2 past the contour's end. Example: from D 20 at Z -10 to D 40 at
    ''' Z 0, tanA is 1, and L -4 gives 40 - 4 * 1 * 2 = 32.
    ''' </summary>
    Function calD(ByVal L As Single) As Single
        Dim j As Short

        If L > G71Data_1(UBound(G71Data_1)).Ln Then
            Return G71Data_1(UBound(G71Data_1)).Dn + W2
        End If

        For j = 0 To UBound(G71Data_1)
            If L <= G71Data_1(j).Ln Then
                Select Case G71Data_1(j).Gcd
                    Case "00", "01" 'G01 & G00
                        If j > 0 Then
                            If G71Data_1(j).Ln = G71Data_1(j - 1).Ln Then
                                GoTo skip
                            End If
                            If G71Data_1(j).Dn = G71Data_1(j - 1).Dn Then
                                Return G71Data_1(j).Dn
                            End If
                            Dim tanA As Single
                            tanA = (G71Data_1(j).Dn - G71Data_1(j - 1).Dn) / 2 / (G71Data_1(j).Ln - G71Data_1(j - 1).Ln)
                            Return G71Data_1(j).Dn - (G71Data_1(j).Ln - L) * tanA * 2
                        End If
                    Case "03", "02" 'G03,G02
                        Dim Cs(3) As Single, RR, tmpResult As Single
                        RR = G71Data_1(j).Rn
                        If G71Data_1(j).Gcd = "03" Then Cs = calC.calCircle(G71Data_1(j - 1).Dn, G71Data_1(j).Dn, G71Data_1(j - 1).Ln, G71Data_1(j).Ln, RR, 3)
                        If G71Data_1(j).Gcd = "02" Then Cs = calC.calCircle(G71Data_1(j - 1).Dn, G71Data_1(j).Dn, G71Data_1(j - 1).Ln, G71Data_1(j).Ln, RR, 2)
                        tmpResult = Math.Sqrt(Math.Abs(RR * RR - (L - Cs(0)) ^ 2))
                        ' Arc cases also leave the arc's angles in moveType.startA and endA.
                        moveType.startA = Cs(2) : moveType.endA = Cs(3)
                        If G71Data_1(j).Gcd = "03" And moveType.startA >= CSng(Math.PI / 2) Then
                            Return (Cs(1) - tmpResult) * 2
                        End If
                        If G71Data_1(j).Gcd = "02" And moveType.startA <= CSng(Math.PI / 2) Then
                            Return (Cs(1) + tmpResult) * 2
                        End If
                        If G71Data_1(j).Gcd = "02" And moveType.endA >= CSng(Math.PI / 2) Then
                            Return (Cs(1) + tmpResult) * 2
                        End If
                End Select

            End If
skip:
        Next


    End Function
End Class
