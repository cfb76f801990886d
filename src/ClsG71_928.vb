' Runs the inherited roughing for a one-line cycle format whose contour is the L lines directly
' after it. Each main parses its own words and puts a synthesized rapid point into element 0. It
' then parses the contour lines with a Line_Gsk928 instance into elements 1 onward, swapping G02
' and G03, and clears the finishing allowance. Finally it calls the inherited runG71: ClsG71's
' diameter passes for ClsG71_928, and ClsG72's Z passes for ClsG72_928.
Option Strict Off
Option Explicit On 
Imports System.Math
Public Class ClsG71_928
    Inherits ClsG71

    Public Overrides Sub main()
        Dim scrLns() As String
        scrLns = Split(frmMain.frmPrg1.prgLns(frmMain.frmPrg1.runNumber))

        D0 = moveType.Dnow : L0 = moveType.Lnow

        Dim Ln As Line_Gsk928
        Dim Dn As Single
        Dim myPrgLns() As String
        Dim i As Short, Pmas As Short, chrO As Char, tempS As String, Lns As Short
        For i = 0 To UBound(scrLns)
            chrO = scrLns(i).Chars(0) : tempS = scrLns(i).Substring(1)
            Select Case chrO.ToString
                Case "I" : U1 = CType(tempS, Single) / 2
                Case "X" : Dn = CType(tempS, Single)
                Case "K" : R1 = CType(tempS, Single)
                Case "L" : Lns = CType(tempS, Integer)
                Case "F"
                Case "T"
                Case "S"
            End Select
        Next

        Ln = New Line_Gsk928
        startN = frmMain.frmPrg1.runNumber + 1
        endN = startN + Lns - 1
        ReDim G71Data_1(endN - startN + 1)
        myPrgLns = frmMain.frmPrg1.prgLns

        G71Data_1(0).Gcd = "00" : G71Data_1(0).Dn = Dn : G71Data_1(0).Ln = L0

        Dim savedG7X As Short = Line_Gsk980.G7X
        Line_Gsk980.G7X = 0 : isPQ = True

        For Pmas = startN To endN
            Ln.cmdLine = myPrgLns(Pmas)
            Ln.doCmdLine()

            G71Data_1(Pmas - startN + 1).Gcd = Line_Gsk980.mG_1
            ' Arc codes are stored swapped, so both the root choice in do_CalZ or calD and the
            ' move type replayed through moveType use the opposite direction to the parsed line.
            If Line_Gsk980.mG_1 = "02" Then G71Data_1(Pmas - startN + 1).Gcd = "03"
            If Line_Gsk980.mG_1 = "03" Then G71Data_1(Pmas - startN + 1).Gcd = "02"
            G71Data_1(Pmas - startN + 1).Dn = Line_Gsk980.mD
            G71Data_1(Pmas - startN + 1).Ln = Line_Gsk980.mL
            G71Data_1(Pmas - startN + 1).Rn = Line_Gsk980.mR
        Next
        Line_Gsk980.G7X = savedG7X

        ' This format has no finishing allowance, so passes and replay follow the contour as
        ' parsed.
        isPQ = False : U2 = 0 : W2 = 0
        Call runG71()
    End Sub
End Class


Public Class ClsG72_928
    Inherits ClsG72
    Public Shared Zmin As Single, Ln As Short
    Public Overrides Sub main()
        Dim scrlns() As String
        scrlns = Split(frmMain.frmPrg1.prgLns(frmMain.frmPrg1.runNumber))

        D0 = moveType.Dnow : L0 = moveType.Lnow

        Dim lnClass As Line_Gsk928, i As Short, chrO As Char, tempS As String
        For i = 0 To UBound(scrlns)
            chrO = scrlns(i).Chars(0) : tempS = scrlns(i).Substring(1)
            Select Case chrO.ToString
                Case "I" : W1 = CType(tempS, Single)
                Case "Z" : Zmin = CType(tempS, Single)
                Case "K" : R1 = CType(tempS, Single)
                Case "L" : Ln = CType(tempS, Integer)
                Case "F" : moveType.Fm = CType(tempS, Single)
                Case "T"
                Case "S"
            End Select
        Next

        lnClass = New Line_Gsk928
        startN = frmMain.frmPrg1.runNumber + 1
        endN = startN + Ln - 1
        ReDim G71Data_1(endN - startN + 1)
        Dim myGprogram() As String
        myGprogram = frmMain.frmPrg1.prgLns

        ' Element 0 sits at Zmin and the start diameter; ClsG72.runG71 faces from L0 toward this
        ' Z.
        G71Data_1(0).Gcd = "00" : G71Data_1(0).Ln = Zmin : G71Data_1(0).Dn = D0

        Dim Pmas As Short

        Dim savedG7X As Short = Line_Gsk980.G7X
        Line_Gsk980.G7X = 0 : isPQ = True

        For Pmas = startN To endN
            lnClass.cmdLine = myGprogram(Pmas)
            lnClass.doCmdLine()

            G71Data_1(Pmas - startN + 1).Gcd = Line_Gsk980.mG_1
            If Line_Gsk980.mG_1 = "02" Then G71Data_1(Pmas - startN + 1).Gcd = "03"
            If Line_Gsk980.mG_1 = "03" Then G71Data_1(Pmas - startN + 1).Gcd = "02"
            G71Data_1(Pmas - startN + 1).Dn = Line_Gsk980.mD
            G71Data_1(Pmas - startN + 1).Ln = Line_Gsk980.mL
            G71Data_1(Pmas - startN + 1).Rn = Line_Gsk980.mR
        Next
        Line_Gsk980.G7X = savedG7X

        isPQ = False : U2 = 0 : W2 = 0
        Call runG71()
    End Sub
End Class
