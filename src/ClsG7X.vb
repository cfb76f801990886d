' Simulates lathe canned cycles by turning each cycle's parameters into a series of tool moves.
' There are four families: roughing along a stored profile (G72 stepping in L, and a
' parameter-driven cycle that reads its profile from a subprogram file), peck grooving (G75) and
' multi-pass threading (G76, in three parameter styles). Every move goes through the shared
' moveType in the same way: set mvType, Dnext, Lnext (and Rc or Fm when needed), then call main().
' Each cycle reads the start position from moveType.Dnow/Lnow before its first move, and most
' cycles end by returning there.
Option Explicit On
''' <summary>
''' Overrides runG71 so that roughing steps along L with depth W1, instead of stepping in D.
''' </summary>
Public Class ClsG72_Hnc
    Inherits ClsG71_Hnc

    ''' <summary>
    ''' 固定循环 
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub runG71()

        Dim X0 As Single
        ' MyG71 is used only for calD(y); that result plus U2 becomes each pass's D target.
        Dim MyG71 As New ClsG72

        MyG71.G71Data_1 = G71Data_1

        ' The loop stops at the first profile point's L plus the L allowance W2.
        X0 = G71Data_1(0).Ln + W2

        ' Seeds moveType's current position with the cycle start, so the first rapid is taken from
        ' D0/L0.
        moveType.Dnow = D0
        moveType.Lnow = L0

        '判断加工方向
        If G71Data_1(0).Dn > G71Data_1(UBound(G71Data_1)).Dn Then
            Inside = False
        Else
            Inside = True
        End If

        ' While firstCut is true, runG71_3 follows the profile to its end instead of to the
        ' previous pass's plunge point.
        firstCut = True


        ' Example: L0=0, W1=2, W2=0.5, first Ln=-10, so X0=-9.5. y runs -2.5, -4.5, -6.5, -8.5,
        ' then stops because -10.5 is past X0. Each pass rapids to L=y+W2, feeds in D, follows the
        ' profile, retracts R1 in L and rapids back to D0.
        For y As Single = L0 - W1 - W2 To X0 Step -W1

            moveType.mvType = mvG00
            moveType.Dnext = D0
            moveType.Lnext = y + W2
            moveType.main()
            moveType.mvType = mvG01
            moveType.Dnext = MyG71.calD(y) + U2
            moveType.main()
            ' Keeps the previous pass's segment index before runG71_3 overwrites reachY, so the
            ' two can be compared.
            lastReachY = reachY
            runG71_3(y)
            moveType.mvType = mvG01
            moveType.Lnext = moveType.Lnow + R1
            moveType.main()
            moveType.mvType = mvG00
            moveType.Dnext = D0
            moveType.main()
            ' Records this pass's plunge point; the next pass ends its profile walk here.
            lastL = y + W2
            lastD = MyG71.calD(y) + U2

            firstCut = False

        Next
    End Sub

    ''' <summary>
    ''' 粗加工路径
    ''' </summary>
    ''' <param name="y"></param>
    ''' <remarks></remarks>
    Private Sub runG71_3(ByVal y As Single)

        '找到数组中能够到达y的值，保存其数组下标到reachY;
        Dim i As Short
        ' Finds the first entry whose Ln is at or beyond y in the cut direction. If no entry
        ' matches, reachY keeps its old value.
        For i = 0 To UBound(G71Data_1) Step 1
            If (y >= G71Data_1(i).Ln And Inside = True) Or (y <= G71Data_1(i).Ln And Inside = False) Then
                reachY = i
                Exit For
            End If
        Next
        ' A zero lastReachY is treated as no previous segment, so the walk runs to the last entry.
        ' If the reach is also the last entry, the target becomes that point's coordinates without
        ' allowance.
        If lastReachY = 0 Then
            lastReachY = UBound(G71Data_1)
            If reachY = UBound(G71Data_1) Then
                lastL = G71Data_1(reachY).Ln
                lastD = G71Data_1(reachY).Dn
            End If
        End If

        ' The pass lies inside the same segment as the last one, so a single move goes straight to
        ' the previous plunge point.
        If reachY = lastReachY Then
            moveType.mvType = G71Data_1(reachY).Gcd
            moveType.Lnext = lastL
            moveType.Dnext = lastD
            moveType.Rc = G71Data_1(reachY).Rn
            moveType.main()

        Else

            ' Walks each segment from reachY to lastReachY, adding W2 and U2 to every point. After
            ' the first pass, the final point is replaced by the previous plunge point.
            For i = reachY To lastReachY
                moveType.mvType = G71Data_1(i).Gcd
                moveType.Lnext = G71Data_1(i).Ln + W2
                moveType.Dnext = G71Data_1(i).Dn + U2
                moveType.Rc = G71Data_1(i).Rn
                If i = lastReachY And Not firstCut Then
                    moveType.mvType = G71Data_1(i).Gcd
                    moveType.Lnext = lastL 'think 模拟GSK928系统的BUG
                    moveType.Dnext = lastD 'think 模拟GSK928系统的BUG
                    moveType.Rc = G71Data_1(i).Rn
                End If
                moveType.main()
            Next
        End If
    End Sub

End Class
''' <summary>
''' Roughing and finishing cycle whose parameters come from hzV and whose contour is read from the
''' subprogram file cName.SPF.
''' </summary>
Public Class ClsG71_Sms
    Inherits ClsG71_Hnc

    ''' <summary>
    ''' Selects the work: 0 is roughing only, 1 is finishing only, 3 is roughing then finishing.
    ''' </summary>
    Private cutType As Short

    Public Overrides Sub main()

        ' The start position is saved here so the cycle can return to it at the end.
        D0 = moveType.Dnow
        L0 = moveType.Lnow

        getData()
        ' getData sets Esp when the file can't be read; no moves are made then.
        If Esp Then Exit Sub
        U1 = hzV(108)
        R1 = hzV(110)
        U2 = hzV(106)
        ' The same value is used as the allowance in both D and L.
        W2 = hzV(106)

        ' In mode "94" the feed is used as given; in mode "95" it is scaled by Line_Gsk980.mS. Any
        ' other mode leaves moveType.Fm as it was.
        If mG_98 = "94" Then
            moveType.Fm = hzV(111)

        ElseIf mG_98 = "95" Then
            moveType.Fm = hzV(111) * Line_Gsk980.mS
        End If


        ' For the 72 cases Inside is not set here, because ClsG72_Hnc.runG71 works it out from the
        ' profile. Values that are not listed leave cutType and G7X unchanged.
        Select Case hzV(105)
            Case 1
                cutType = 0
                G7X = 71
                Inside = False

            Case 2
                cutType = 0
                G7X = 72

            Case 3
                cutType = 0
                G7X = 71
                Inside = True

            Case 5
                cutType = 1
                G7X = 71
                Inside = False

            Case 6
                cutType = 1
                G7X = 72

            Case 7
                cutType = 1
                G7X = 71
                Inside = True

            Case 9
                cutType = 3
                G7X = 71
                Inside = False

            Case 10
                cutType = 3
                G7X = 72


            Case 11
                cutType = 3
                G7X = 71
                Inside = True
            Case 4, 8, 12
                MsgBox("本软件不支持LCYC95横向内部加工")
                frmMain.ext()
                Exit Sub

        End Select

        ' For inside profiles the D allowance is applied on the other side, so 0.5 becomes -0.5.
        If Inside Then U2 = -U2

        mF = hzV(111)
        If G7X = 71 Then
            Select Case cutType
                Case 0
                    runG71()
                Case 1
                    runG70()
                Case 3
                    runG71()
                    runG70()
            End Select
        End If

        ' G72 roughing is delegated to a new ClsG72_Hnc. U1 becomes its L step W1, and finishing
        ' still uses this object's runG70.
        If G7X = 72 Then
            Dim MyG72 As New ClsG72_Hnc
            MyG72.G71Data_1 = G71Data_1
            MyG72.W1 = U1
            MyG72.U2 = U2
            MyG72.R1 = R1
            MyG72.W2 = W2
            MyG72.D0 = D0
            MyG72.L0 = L0
            Select Case cutType
                Case 0
                    MyG72.runG71()
                    MyG72 = Nothing
                Case 1
                    runG70()
                Case 3
                    MyG72.runG71()
                    MyG72 = Nothing
                    runG70()
            End Select

        End If

        ' Every path that gets this far ends with a rapid back to the saved start.
        moveType.Dnext = D0
        moveType.Lnext = L0
        moveType.mvType = mvG00
        moveType.main()

    End Sub

    ''' <summary>
    ''' Builds the subprogram path from the main program's folder plus cName and ".SPF". Each line
    ''' is then parsed by lineCode into one G71Data_1 entry.
    ''' </summary>
    Sub getData()

        Try
            Dim dirFullname As String
            Dim fullname As String
            Dim MyLine As lineCode
            dirFullname = frmMain.frmPrg1.prgFileName
            Dim dir As IO.FileInfo
            dir = My.Computer.FileSystem.GetFileInfo(dirFullname)
            Dim g1Dir As String
            g1Dir = dir.DirectoryName

            fullname = g1Dir + "\" + cName + ".SPF"


            frmMain.frmPrg_sub = New frmPrg(fullname)
            ' CRLF is turned into LF before splitting, so files with either line ending give the
            ' same lines.
            Dim prgs() As String = Split(Replace(frmMain.frmPrg_sub.prgLines, vbCrLf, vbLf), vbLf)
            ReDim G71Data_1(UBound(prgs))

            G71Data_1(0).Ln = moveType.Lnow
            MyLine = New lineCode
            Dim i As Short
            For i = 0 To UBound(prgs)
                MyLine.cmdLine = prgs(i)
                MyLine.main()
                G71Data_1(i).Gcd = MyLine.GM
                If G71Data_1(i).Gcd.Length = 1 Then
                    ' One-character codes get a leading zero, so "1" becomes "01".
                    G71Data_1(i).Gcd = "0" + G71Data_1(i).Gcd
                End If
                G71Data_1(i).Dn = MyLine.D
                G71Data_1(i).Ln = MyLine.L
                G71Data_1(i).Rn = MyLine.R
            Next

            '去掉最后一行
            If prgs(UBound(prgs)) = "M2" Or prgs(UBound(prgs)) = "M02" Or prgs(UBound(prgs)) = "M17" Or prgs(UBound(prgs)) = "M30" Or prgs(UBound(prgs)) = "RET" Then
                ' The last line must match exactly, so trailing spaces or a blank final line keep
                ' the terminator as a data entry.
                ReDim Preserve G71Data_1(UBound(prgs) - 1)

            End If

        Catch ex As Exception
            ' On a read error the message is shown and the run stops.
            MsgBox(ex.Message.ToString)
            Esp = True
        End Try
    End Sub

    ''' <summary>
    ''' The finishing pass follows every profile entry once at its own coordinates with no
    ''' allowance, using the feed from hzV(112).
    ''' </summary>
    Private Sub runG70()

        If mG_98 = "94" Then
            moveType.Fm = hzV(112)

        ElseIf mG_98 = "95" Then
            moveType.Fm = hzV(112) * Line_Gsk980.mS
        End If


        Dim j As Integer


        Dim i As Short
        For i = 0 To UBound(G71Data_1)
            j = i
            moveType.Dnext = G71Data_1(j).Dn
            moveType.Lnext = G71Data_1(j).Ln
            moveType.Rc = G71Data_1(j).Rn
            ' The stored code is turned into the move type, so "01" becomes 1.
            moveType.mvType = CInt(G71Data_1(j).Gcd)
            moveType.main()
        Next

    End Sub

End Class

'****************************************************G75****************************************************
Public Class ClsG75

    Protected R1 As Single
    Protected R2 As Single
    Protected P2 As Short  ''退刀百分比
    Protected Q2 As Short  '' 最大切深  
    Protected F2 As Short   '' 退刀量
    Protected D2 As Single
    Protected L2 As Single
    Protected D0 As Single
    Protected L0 As Single
    Protected Inside As Boolean

    Public Sub main()

        G75Data()

        ' Q2 is given in thousandths, so Q2=2500 gives a step of 2.5.
        Dim du As Single = Q2 / 1000

        L0 = moveType.Lnow
        D0 = moveType.Dnow

        ' Example: L0=0, L2=-6, du=2.5 gives plunges at 0, -2.5 and -5. Each plunge rapids to D0,
        ' feeds to D2, then rapids back to D0. If L2 lies above L0, the loop does not run.
        For y As Single = L0 To L2 Step -du
            moveType.mvType = mvG00
            moveType.Dnext = D0
            moveType.Lnext = y
            moveType.main()
            moveType.mvType = mvG01
            moveType.Dnext = D2
            moveType.Lnext = y
            moveType.main()
            moveType.mvType = mvG00
            moveType.Dnext = D0
            moveType.Lnext = y
            moveType.main()
            ClsG71.doEsp()
        Next

        ' Adds a last plunge at L2 when the stepping did not land exactly on it, as with -5
        ' against -6 above.
        If moveType.Lnext <> L2 Then
            moveType.mvType = mvG00
            moveType.Dnext = D0
            moveType.Lnext = L2
            moveType.main()
            moveType.mvType = mvG01
            moveType.Dnext = D2
            moveType.Lnext = L2
            moveType.main()
            moveType.mvType = mvG00
            moveType.Dnext = D0
            moveType.Lnext = L2
            moveType.main()
            ClsG71.doEsp()
        End If
        moveType.mvType = mvG00
        moveType.Dnext = D0
        moveType.Lnext = L0
        moveType.main()

    End Sub

    Public Overridable Sub G75Data()
        Dim cmdRunLines() As String
        ' Parameters come from the line after the current one, taken from the subprogram under
        ' M98. Each space-separated word is an address letter followed by its value.
        cmdRunLines = Split(frmMain.frmPrg1.prgLns(frmMain.frmPrg1.runNumber + 1), " ")
        If M98 = True Then
            cmdRunLines = Split(frmMain.frmPrg_sub.prgLns(frmMain.frmPrg_sub.runNumber + 1), " ")
        End If
        D0 = moveType.Dnow
        L0 = moveType.Lnow
        Dim str1 As String
        Dim i As Short
        For i = 0 To UBound(cmdRunLines)
            str1 = cmdRunLines(i).Substring(1)
            Select Case (cmdRunLines(i).Chars(0))

                Case "X"
                    D2 = CSng(str1)
                Case "Z"
                    L2 = CSng(str1)
                Case "P"
                    P2 = CInt(str1)
                Case "Q"
                    Q2 = CInt(str1)
                Case "F"
                    F2 = CInt(str1)
            End Select
        Next
        ' A missing Z makes the plunge at the current L. A Q of zero becomes 1, so the Step is
        ' never zero.
        If L2 = 0 Then
            L2 = L0
        End If
        If Q2 = 0 Then
            Q2 = 1
        End If
    End Sub

End Class


Public Class ClsG75_928
    Inherits ClsG75

    Public Overrides Sub G75Data()
        Dim cmdRunLines() As String
        ' Reads the current line instead of the next one. E gives the peck depth in length units,
        ' so E2.5 is stored as Q2=2500 and main turns it back into 2.5.
        cmdRunLines = Split(frmMain.frmPrg1.prgLns(frmMain.frmPrg1.runNumber), " ")

        D0 = moveType.Dnow
        L0 = moveType.Lnow
        Dim str1 As String
        Dim i As Short
        Dim mj As Single
        For i = 0 To UBound(cmdRunLines)
            str1 = cmdRunLines(i).Substring(1)
            Select Case (cmdRunLines(i).Chars(0))

                Case "X"
                    D2 = CSng(str1)
                Case "Z"
                    L2 = CSng(str1)
                Case "E"
                    mj = CSng(str1)
                    Q2 = mj * 1000
                Case "F"
                    F2 = CInt(str1)
            End Select
        Next
        ' As in ClsG75: a missing Z plunges at the current Z, and a missing E does not stop the
        ' loop.
        If L2 = 0 Then L2 = L0
        If Q2 = 0 Then Q2 = 1

    End Sub

End Class

'****************************************************G76****************************************************
Public Class ClsG76
    Protected P1 As String
    Protected Q1 As Single
    Protected R1 As Single
    Protected D2 As Single
    Protected L2 As Single
    Protected R2 As Single
    Protected P2 As Single
    Protected Q2 As Single
    Protected F2 As Single
    Protected D0 As Single
    Protected L0 As Single
    Protected nn As Short
    Protected CutMin As Single
    Protected Hx As Single
    Protected Rd As Single
    Protected firstCut As Single
    Protected Fs As Single
    Protected inSide As Boolean

    Public Overridable Sub main()
        Dim cmdRunLines() As String
        Dim cmdRunLines2() As String
        ' Parameters span two lines: P, Q, R on the current one, X, Z, R, P, Q, F on the next;
        ' under M98 both are taken from the subprogram.
        Dim prg As frmPrg = frmMain.frmPrg1
        If M98 Then prg = frmMain.frmPrg_sub
        cmdRunLines = Split(prg.prgLns(prg.runNumber), " ")
        cmdRunLines2 = Split(prg.prgLns(prg.runNumber + 1), " ")
        D0 = moveType.Dnow
        L0 = moveType.Lnow
        Dim str1 As String
        Dim str2 As String
        Dim i As Short
        For i = 0 To UBound(cmdRunLines)
            str1 = cmdRunLines(i).Substring(1)
            Select Case cmdRunLines(i).Chars(0)

                Case "P"

                    P1 = str1

                Case "Q"
                    Q1 = CSng(str1)
                Case "R"
                    R1 = CSng(str1)
            End Select
        Next

        Dim j As Short
        For j = 0 To UBound(cmdRunLines2)
            str2 = cmdRunLines2(j).Substring(1)
            Select Case cmdRunLines2(j).Chars(0)
                Case "X"
                    D2 = CSng(str2)
                Case "Z"
                    L2 = CSng(str2)
                Case "R"
                    R2 = CSng(str2)
                Case "P"
                    P2 = CSng(str2) / 1000
                Case "Q"
                    Q2 = CSng(str2)
                Case "F"
                    F2 = CSng(str2)
            End Select
        Next
        ' The first two characters of P1 give the finishing pass count, so a P1 of "021060" gives
        ' nn=2.
        nn = CInt(Left(P1, 2))
        CutMin = Q1 / 1000
        ' Q1 and Q2 are in thousandths. Q2 is doubled because the passes are measured as
        ' diameters.
        firstCut = Q2 * 2 / 1000

        ' 赋值

        D0 = moveType.Dnow
        L0 = moveType.Lnow

        '判断加工方向

        Dim n As Short = 1
        Dim Dx2 As Single   '每半层递加的D值
        Dim Dx1 As Single   '精加工
        Dim cutStep As Single
        Dim DX2pre As Single
        Dim FirstTimeFinished As Boolean

        ' For inside threads firstCut, P2 and CutMin change sign, so the same formulas move D the
        ' other way.
        If D0 > D2 Then
            inSide = False
        Else
            inSide = True
            firstCut = -firstCut
            P2 = -P2
            CutMin = -CutMin

        End If

        Do
            ' The depth grows with the square root of the pass number. Example: D2=20, P2=1.2,
            ' firstCut=0.7 gives 21.7, 21.41 and 21.188.
            Dx2 = D2 + 2 * P2 - firstCut * Math.Sqrt(n)
            ' When the step falls below 2*CutMin, the fixed step is used instead. With CutMin=0.1,
            ' pass 4 would be 21.0 (a step of 0.188 < 0.2), so it becomes 20.988.
            If n > 1 And (Math.Abs(DX2pre - Dx2) < Math.Abs(2 * CutMin)) Then

                Dx2 = DX2pre - 2 * CutMin
            End If
            n = n + 1
            DX2pre = Dx2


            ' doG92 runs each pass from these Line_Gsk980 and moveType values.
            Line_Gsk980.mR = R2

            Line_Gsk980.mD = Dx2
            Line_Gsk980.mL = L2

            moveType.Fm = F2
            moveType.mS = Line_Gsk980.mS
            doG92()

            ClsG71.doEsp()

            ' The check comes after the pass, so at least one roughing pass always runs. Roughing
            ' stops once D is within 2*R1 of D2.
            If inSide Then
                If Dx2 >= D2 - 2 * R1 Then
                    FirstTimeFinished = True
                End If
            Else
                If Dx2 <= D2 + 2 * R1 Then
                    FirstTimeFinished = True
                End If
            End If
        Loop While Not FirstTimeFinished

        ' Finishing splits 2*R1 into nn equal steps and ends exactly on D2. With R1=0.1 and nn=2
        ' the passes are 20.1 and then 20.0.
        cutStep = R1 * 2 / nn
        If inSide Then cutStep = -cutStep
        Dx1 = D2 + (nn - 1) * cutStep

        For j = 1 To nn

            Line_Gsk980.mR = R2

            Line_Gsk980.mD = Dx1
            Line_Gsk980.mL = L2

            moveType.Fm = F2
            moveType.mS = Line_Gsk980.mS
            doG92()
            ClsG71.doEsp()
            Dx1 = Dx1 - cutStep

        Next
        ' Resets the direction so the next call starts from outside.
        inSide = False
    End Sub

End Class
Public Class ClsG76_Hnc
    Inherits ClsG76


    Public Overrides Sub main()
        Dim cmdRunLines() As String
        cmdRunLines = Split(frmMain.frmPrg1.prgLns(frmMain.frmPrg1.runNumber), " ")
        D0 = moveType.Dnow
        L0 = moveType.Lnow

        Dim str1 As String
        Dim i As Short
        For i = 0 To UBound(cmdRunLines)
            str1 = cmdRunLines(i).Substring(1)
            Select Case cmdRunLines(i).Chars(0)
                Case "C"
                    nn = CShort(str1)

                Case "X"
                    D2 = CSng(str1)
                Case "Z"
                    L2 = CSng(str1)
                Case "I"
                    R2 = CSng(str1)
                Case "K"
                    P2 = CSng(str1)
                Case "U"

                    R1 = CSng(str1)
                Case "V"

                    Q1 = CSng(str1)
                Case "Q"

                    Q2 = CSng(str1)
                Case "F"

                    F2 = CSng(str1)
            End Select
        Next

        ' These values are used without the /1000 scaling of the base class. Q is still doubled to
        ' give a diameter.
        CutMin = Q1
        firstCut = Q2 * 2

        ' 赋值
        D0 = moveType.Dnow
        L0 = moveType.Lnow

        '判断加工方向
        Dim n As Short = 1
        Dim Dx2 As Single   '每半层递加的D值
        Dim Dx1 As Single   '精加工
        Dim cutStep As Single
        Dim DX2pre As Single
        Dim FirstTimeFinished As Boolean

        If D0 > D2 Then
            inSide = False
        Else
            inSide = True
            firstCut = -firstCut
            P2 = -P2
            CutMin = -CutMin
        End If

        Do
            Dx2 = D2 + 2 * P2 - firstCut * Math.Sqrt(n)
            If n > 1 And (Math.Abs(DX2pre - Dx2) < Math.Abs(2 * CutMin)) Then
                Dx2 = DX2pre - 2 * CutMin
            End If
            n = n + 1
            DX2pre = Dx2

            Line_Gsk980.mR = R2
            Line_Gsk980.mD = Dx2
            Line_Gsk980.mL = L2

            moveType.Fm = F2
            moveType.mS = Line_Gsk980.mS
            doG92()

            ClsG71.doEsp()

            If inSide Then
                If Dx2 >= D2 - 2 * R1 Then
                    FirstTimeFinished = True
                End If
            Else
                If Dx2 <= D2 + 2 * R1 Then
                    FirstTimeFinished = True
                End If
            End If
        Loop While Not FirstTimeFinished

        cutStep = R1 * 2 / nn
        If inSide Then cutStep = -cutStep
        Dx1 = D2 + (nn - 1) * cutStep

        For j As Short = 1 To nn

            Line_Gsk980.mR = R2
            Line_Gsk980.mD = Dx1
            Line_Gsk980.mL = L2

            moveType.Fm = F2
            moveType.mS = Line_Gsk980.mS

            doG92()
            ClsG71.doEsp()

            Dx1 = Dx1 - cutStep


        Next
        inSide = False
    End Sub


End Class

''' <summary>
''' Threading whose parameters all come from hzV; each pass is made as explicit moves instead of
''' through doG92.
''' </summary>
Public Class ClsG76_Sms
    Inherits ClsG76

    Public Overrides Sub main()
        ' Chosen so that after hzV(113) passes the depth reaches hzV(111)-hzV(106). Example: 1.2,
        ' 0.2 and 4 give 0.5, so the depths are 0.5, 0.707, 0.866 and 1.0, and the extra final
        ' pass goes to 1.2.
        firstCut = (hzV(111) - hzV(106)) / Math.Sqrt(hzV(113))
        L0 = hzV(101) + hzV(109)
        D0 = moveType.Dnow
        D2 = hzV(102)
        L2 = hzV(103) - hzV(110)
        R2 = (hzV(102) - hzV(100)) / 2
        P2 = hzV(104)

        ' For any other value a message is shown, but the cycle still runs with inSide unchanged.
        If hzV(105) = 1 Then
            inSide = False
        ElseIf hzV(105) = 2 Then
            inSide = True
        Else
            MsgBox("R105取值错误！")
        End If

        Dim aa, a2 As Single

        aa = hzV(102)
        a2 = hzV(100)

        moveType.Lnext = L0

        ' Starts 2 units clear of the hzV(100) diameter, on the outer or inner side.
        If inSide Then
            moveType.Dnext = a2 - 2
        Else
            moveType.Dnext = a2 + 2
        End If

        moveType.mvType = mvG00
        moveType.main()


        ' Runs hzV(113)+1 passes. Each moves in D at L0 (still mvG00 from the previous move),
        ' makes a type 4 move to L2 at feed P2, rapids 2 units clear of hzV(102), then returns to
        ' L0.
        For j As Short = 1 To hzV(113) + 1
            If inSide Then
                moveType.Dnext = a2 + 2 * (firstCut * Math.Sqrt(j))
            Else
                moveType.Dnext = a2 - 2 * (firstCut * Math.Sqrt(j))
            End If
            ' The last pass uses the full depth hzV(111) instead of the square-root depth.
            If j = hzV(113) + 1 Then
                If inSide Then
                    moveType.Dnext = a2 + 2 * hzV(111)
                Else
                    moveType.Dnext = a2 - 2 * hzV(111)
                End If
            End If
            moveType.main()

            If inSide Then
                ' The same depth is applied at both ends, so the pass follows the change from
                ' hzV(100) to hzV(102).
                moveType.Dnext = aa + 2 * (firstCut * Math.Sqrt(j))
            Else
                moveType.Dnext = aa - 2 * (firstCut * Math.Sqrt(j))
            End If
            If j = hzV(113) + 1 Then
                If inSide Then
                    moveType.Dnext = aa + 2 * hzV(111)
                Else
                    moveType.Dnext = aa - 2 * hzV(111)
                End If
            End If
            moveType.Lnext = L2
            moveType.Fm = P2
            moveType.mS = Line_Gsk980.mS
            moveType.mvType = 4
            moveType.main()

            If inSide Then
                moveType.Dnext = hzV(102) - 2
            Else
                moveType.Dnext = hzV(102) + 2

            End If
            moveType.mvType = mvG00
            moveType.main()

            moveType.Lnext = L0
            moveType.mvType = mvG00
            moveType.main()

        Next
        ' Resets the direction for the next call.
        inSide = False

    End Sub


End Class
