''' <summary>
''' Repeats the whole contour R1 times, starting offset by 2 * U1 in diameter and W1 in Z and
''' closing that offset by equal steps, so the last pass leaves only U2 and W2; here R1 counts
''' passes rather than giving a retract.
''' </summary>
Public Class ClsG73
    Inherits ClsG71

    Public Overrides Sub runG71()
        Dim i As Short, q, D, L, t As Single
        Dim j As Short

        L = G71Data_1(0).Ln + W2

        moveType.Dnow = D0 : moveType.Lnow = L0

        If U1 > 0 Then
            Inside = False
        Else
            Inside = True
        End If

        moveType.mvType = mvG00 : moveType.Dnext = D0 + 2 * U1 : moveType.Lnext = L0 + W1 : moveType.main()
        q = U1 / R1
        t = W1 / R1

        For i = 1 To R1
            ' Example: U1 3 and R1 3 give q 1 and diameter offsets of 4, 2 and 0, plus U2.
            D = (U1 - q * i) * 2 + U2
            L = W1 - t * i + W2

            For j = 0 To UBound(G71Data_1)
                moveType.mvType = G71Data_1(j).Gcd
                moveType.Dnext = G71Data_1(j).Dn + D : moveType.Lnext = G71Data_1(j).Ln + L
                moveType.Rc = G71Data_1(j).Rn
                moveType.main()
                Call doEsp()
            Next
            moveType.mvType = mvG00 : moveType.Dnext = D0 + (U1 - i * q) * 2 : moveType.Lnext = L0 + W1 - i * t : moveType.main()
        Next

        moveType.mvType = mvG00 : moveType.Dnext = D0 : moveType.Lnext = L0 : moveType.main()

        If Line_Gsk980.M98 Then frmMain.frmPrg_sub.runNumber = endN Else frmMain.frmPrg1.runNumber = endN
        outG71 = True
    End Sub

End Class
