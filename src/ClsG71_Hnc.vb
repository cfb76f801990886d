' Simulates a lathe roughing cycle: main parses the cycle block's address words, loads the contour
' lines between the P and Q sequence numbers into G71Data_1 as one row of G code, D, L and R each,
' and then drives moveType pass by pass. runG71 steps the cut depth by 2*U1 from the start D
' toward the first contour row; each pass feeds along L to calZ, then runG71_3 walks the rows
' between the row reached this pass and the one reached the pass before, then retracts by R1. When
' the block uses E instead of X, data_Au first inserts extra points into arcs, runG71 cuts the
' outer profile, and cutAu finds each groove and cuts it with doCutAu, which alternates
' runG71_3Right and runG71_3Left on the groove's two walls. The fields reachY, lastReachY, lastD,
' lastL, lastD_L, lastL_L and lastreachYR carry each pass's end point into the next pass, so these
' routines depend on the order in which main and doCutAu call them.
Imports SimuNCLathe2009.calC

Public Class ClsG71_Hnc
    Inherits ClsG71

    ''' <summary>
    ''' True when the cycle block gave the depth word as E rather than X; selects groove tracking in
    ''' main and the dMax rule in calZ.
    ''' </summary>
    Public G71Au As Boolean
    ''' <summary>
    ''' Index of the contour row the current pass stopped at; reachY and lastReachY are this pass's
    ''' and the previous pass's rows, and runG71_3 draws the rows between them.
    ''' </summary>
    Public reachY As Short = 0
    Public lastReachY As Short = 0
    ''' <summary>
    ''' The same pair for runG71_3Right; doCutAu seeds lastreachYR with the row after the groove's
    ''' start row.
    ''' </summary>
    Public reachYR As Short
    Public lastreachYR As Short
    ''' <summary>
    ''' With lastL, the point where the previous pass ended; runG71_3 moves back to it when a pass
    ''' stays on the same row.
    ''' </summary>
    Protected lastD As Single  '上一刀的下切值
    Protected lastL As Single
    Protected lastR As Single '空刀的退刀量
    ''' <summary>
    ''' With lastL_L, the end point of the second-wall trace in a groove; doCutAu starts it at the
    ''' groove's end row and after each pass moves it to where that pass met the wall.
    ''' </summary>
    Protected lastD_L As Single  '斜线终止点
    Protected lastL_L As Single
    Protected firstCut As Boolean  '第一刀的标志 – true是, false不是
    Dim G71Data_Au() As G71Data  '跟踪凹槽的G71数据
    ''' <summary>
    ''' Set by data_Au to the Dn of the last row that rises above its predecessor, or the first
    ''' row's Dn if none does; rows 10, 30, 20, 25 give 25. calZ and calZ_Au return the last row's L
    ''' for any depth above it.
    ''' </summary>
    Dim dMax As Single
    ''' <summary>
    ''' Per contour row, filled by cutAu: 2 marks a groove's start row, 1 a bottom row, 0 anything
    ''' else.
    ''' </summary>
    Dim markAu() As Short

    ''' <summary>
    ''' D0 and L0 are read from the current tool position before parsing, so they are the cycle's
    ''' start point and the place every pass rapids back to.
    ''' </summary>
    Overrides Sub main()
        ' Under M98 the cycle line and its contour are taken from the subprogram.
        Dim prg As frmPrg = frmMain.frmPrg1
        If Line_Gsk980.M98 Then prg = frmMain.frmPrg_sub
        ' Words are split on spaces and dispatched on their first letter; the rest of each word is
        ' converted implicitly to the target field, and S and T words are read but ignored.
        Dim cmdLines() As String = Split(prg.prgLns(prg.runNumber))
        Dim t As String
        D0 = moveType.Dnow
        L0 = moveType.Lnow

        For i As Short = 0 To UBound(cmdLines)
            t = cmdLines(i).Substring(1)
            Select Case cmdLines(i)(0)
                Case "U"c  'U
                    U1 = t
                Case "W"c 'W
                    W1 = t
                Case "X"c '到D
                    U2 = t
                    G71Au = False
                Case "E"c '到D
                    U2 = t
                    G71Au = True
                Case "Z"c '到L
                    W2 = t
                Case "R"c
                    R1 = t
                Case "P"c  '运行起止
                    Pn = "N" & t
                Case "Q"c
                    Qn = "N" & t
                Case "F"c
                    moveType.Fm = t
                Case "S"c '运行转速
                Case "T"c '所换刀具号
            End Select
        Next
        '' 查找G7X起始行，据P指令或者Pn为第一行非空程序
        startN = findN(Pn)
        '' 查找G7X结束行，据Q指令或者Pn为第一行非空程序
        endN = findN(Qn)
        '储存G71程序的数据
        ReDim G71Data_1(endN - startN)
        ' G71Data_1 holds one row per line from startN to endN inclusive, so its upper bound is
        ' endN - startN.
        Dim all_prg() As String = prg.prgLns
        Dim cmdCode As New lineCode
        For i As Short = startN To endN
            cmdCode.cmdLine = all_prg(i)
            cmdCode.main()
            G71Data_1(i - startN).Gcd = cmdCode.GM
            ' Single-digit codes are padded to two digits, so 1 becomes 01 and arcs match the 02
            ' and 03 tests in data_Au.
            If G71Data_1(i - startN).Gcd.Length = 1 Then G71Data_1(i - startN).Gcd = "0" + G71Data_1(i - startN).Gcd
            G71Data_1(i - startN).Dn = cmdCode.D
            G71Data_1(i - startN).Ln = cmdCode.L
            G71Data_1(i - startN).Rn = cmdCode.R
            ' On the first contour row a zero coordinate is filled from the start point: D for
            ' G72, L for G71.
            If i = startN Then
                ' 利用前面的到起点
                If Line_Gsk980.G7X = 72 And G71Data_1(i - startN).Dn = 0 Then G71Data_1(i - startN).Dn = D0
                If Line_Gsk980.G7X = 71 And G71Data_1(i - startN).Ln = 0 Then G71Data_1(i - startN).Ln = L0
            End If
        Next

        ' Groove path: the contour is rebuilt with inserted arc points, the outer profile is
        ' roughed, each groove is cut, then the tool rapids to D0 and only then to L0.
        If G71Au Then  '跟踪凹槽
            data_Au()
            ReDim G71Data_1(UBound(G71Data_Au))
            G71Data_1 = G71Data_Au
            runG71()
            cutAu()
            moveType.Dnext = D0
            moveType.mvType = mvG00
            moveType.main()
            moveType.Lnext = L0
            moveType.mvType = mvG00
            moveType.main()
        Else
            runG71()
        End If
    End Sub

    ''' <summary>
    ''' The side of D0 the first row's D lies on decides the direction: outside, U1 is negated so
    ''' passes step toward smaller D; inside, R1 is negated so the retract goes the other way. Both
    ''' sign changes stay in the fields after the call, and doCutAu steps by this signed U1.
    ''' </summary>
    Overrides Sub runG71()
        Dim x As Single
        Dim i As Single
        x = G71Data_1(0).Dn + U2
        moveType.Dnow = D0
        moveType.Lnow = L0
        If x < D0 Then
            U1 = -1 * U1  'U
            Inside = False
        Else
            R1 = -1 * R1  '内部的F为负
            Inside = True
        End If
        ' Before the first pass the return point is the last row's L, with D set to the first pass
        ' depth or the last row's D, whichever is larger.
        lastL = G71Data_1(UBound(G71Data_1)).Ln
        If D0 + (U1 * 2) >= G71Data_1(UBound(G71Data_1)).Dn Then lastD = D0 + U1 * 2 Else lastD = G71Data_1(UBound(G71Data_1)).Dn
        firstCut = True

        ' The counter i leaves out the allowance U2 and every move adds it back. Outside example:
        ' D0 50, U1 1 (negated to -1), U2 0.5 and first row D 20 give i = 47.5, 45.5 ... 21.5,
        ' cutting at D 48 down to 22.
        For i = D0 + U1 * 2 - U2 To G71Data_1(0).Dn Step U1 * 2
            moveType.mvType = mvG00
            moveType.Dnext = i + U2
            moveType.Lnext = L0
            moveType.main()

            ' Feed along L to where this depth meets the contour, shifted by W2.
            moveType.mvType = mvG01
            moveType.Lnext = calZ(i) + W2
            moveType.main()
            ' Hands the previous pass's row to runG71_3 before reachY is overwritten.
            lastReachY = reachY
            runG71_3(i) '输入X
            moveType.mvType = mvG01
            moveType.Dnext = moveType.Dnow + R1
            moveType.main()
            moveType.mvType = mvG00
            moveType.Lnext = L0
            moveType.main()
            doEsp() '处理变量的反射
            ' This pass's end becomes the return point for the next pass's runG71_3.
            lastD = i + U2
            lastL = calZ(i) + W2
            firstCut = False
        Next
        ' And binds tighter than Or. After the loop i is one step past its last value, so i - 2*U1
        ' + U2 is the D of the last pass: in the example 19.5 + 2 + 0.5 = 22, still above 20.5
        ' outside, so one more pass is cut exactly at the first row's D plus U2.
        If i - U1 * 2 + U2 > G71Data_1(0).Dn + U2 And Not Inside Or (i - U1 * 2 + U2 <= G71Data_1(0).Dn + U2 And Inside) Then
            i = G71Data_1(0).Dn + U2
            moveType.mvType = mvG00
            moveType.Dnext = G71Data_1(0).Dn + U2
            moveType.Lnext = L0
            moveType.main()

            moveType.mvType = mvG01
            moveType.Lnext = calZ(i) + W2
            moveType.main()
            lastReachY = reachY
            runG71_3(i)
            moveType.mvType = mvG01
            moveType.Dnext = moveType.Dnow + R1
            moveType.main()
            moveType.mvType = mvG00
            moveType.Lnext = L0
            moveType.main()
            doEsp()
            lastD = i + U2
            lastL = calZ(i) + W2
        End If
    End Sub

    ''' <summary>
    ''' Finds the first row this depth has reached (Dn &lt;= y inside, Dn &gt; y outside) and stores
    ''' it in reachY. If none matches while reachY is still 0, reachY becomes the last row and
    ''' nothing is drawn; if none matches otherwise, reachY keeps its earlier value.
    ''' </summary>
    Private Sub runG71_3(ByVal y As Single)
        Dim i As Short
        For i = 0 To UBound(G71Data_1)
            If y >= G71Data_1(i).Dn And Inside Or y < G71Data_1(i).Dn And Not Inside Then
                reachY = i
                Exit For
            Else
                If i = UBound(G71Data_1) And reachY = 0 Then
                    reachY = UBound(G71Data_1)
                    Exit Sub
                End If
            End If
        Next
        '记录上次到达的参考点
        If lastReachY = 0 Then
            lastReachY = UBound(G71Data_1)
            If reachY = UBound(G71Data_1) Then
                lastL = G71Data_1(reachY).Ln
                lastD = G71Data_1(reachY).Dn
            End If
        End If
        '画代码
        If reachY = lastReachY Then
            moveType.mvType = G71Data_1(reachY).Gcd
            moveType.Lnext = lastL
            moveType.Dnext = lastD
            moveType.Rc = G71Data_1(reachY).Rn
            moveType.main()
        Else
            ' Otherwise walk rows reachY to lastReachY, emitting each row point plus W2 and U2
            ' while its D is at least reachY's D outside (at most inside); at the first row that
            ' fails, feed to the contour at the current D and stop.
            For j As Short = reachY To lastReachY
                If G71Data_1(j).Dn >= G71Data_1(reachY).Dn And Not Inside Or G71Data_1(j).Dn <= G71Data_1(reachY).Dn And Inside Then
                    moveType.mvType = G71Data_1(j).Gcd
                    moveType.Lnext = G71Data_1(j).Ln + W2
                    moveType.Dnext = G71Data_1(j).Dn + U2
                    moveType.Rc = G71Data_1(j).Rn
                    moveType.main()
                Else
                    moveType.mvType = mvG01
                    moveType.Dnext = moveType.Dnow
                    moveType.Lnext = calZ(moveType.Dnow)
                    moveType.main()
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Variant of runG71_3 for a groove's second wall that searches only rows beginI to endI, and
    ''' outside matches Dn &gt;= y. Its return point is lastD_L/lastL_L, updated after a same-row
    ''' move; in the walk the row equal to lastReachY is replaced by that point, and a row that
    ''' fails the D test gets a feed at the current D without ending the walk.
    ''' </summary>
    Private Sub runG71_3Left(ByVal y As Single, ByVal beginI As Short, ByVal endI As Short)
        Dim i As Short
        For i = beginI To endI  '在此处所给的范围中寻找
            If y >= G71Data_1(i).Dn And Inside Or y <= G71Data_1(i).Dn And Not Inside Then
                reachY = i
                Exit For
            Else
                ' This fallback fires only when the searched range reaches the array's last row.
                If i = UBound(G71Data_1) Then
                    reachY = UBound(G71Data_1)
                    Exit Sub
                End If
            End If
        Next
        '记录上次到达的参考点
        If lastReachY = 0 Then
            lastReachY = UBound(G71Data_1)
            If reachY = UBound(G71Data_1) Then
                lastL = G71Data_1(reachY).Ln
                lastD = G71Data_1(reachY).Dn
            End If
        End If
        '画代码
        If reachY = lastReachY Then
            moveType.mvType = G71Data_1(reachY).Gcd
            moveType.Dnext = lastD_L
            moveType.Lnext = lastL_L
            moveType.Rc = G71Data_1(reachY).Rn
            moveType.main()
            lastD_L = moveType.Dnow
            lastL_L = moveType.Lnow
        Else
            For j As Short = reachY To lastReachY
                If G71Data_1(j).Dn >= G71Data_1(reachY).Dn And Not Inside Or G71Data_1(j).Dn <= G71Data_1(reachY).Dn And Inside Then
                    moveType.mvType = G71Data_1(j).Gcd
                    moveType.Lnext = G71Data_1(j).Ln + W2
                    moveType.Dnext = G71Data_1(j).Dn + U2
                    moveType.Rc = G71Data_1(j).Rn
                    If j = lastReachY Then
                        moveType.mvType = G71Data_1(j).Gcd
                        moveType.Lnext = lastL_L
                        moveType.Dnext = lastD_L
                        moveType.Rc = G71Data_1(j).Rn
                    End If
                    moveType.main()
                Else
                    moveType.mvType = mvG01
                    moveType.Dnext = moveType.Dnow
                    moveType.Lnext = calZ(moveType.Dnow)
                    moveType.main()
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Traces a groove's first wall to depth y: reachYR is the first row in beginI to endI with Dn
    ''' &lt;= y, kept unchanged if none matches. From lastreachYR up to reachYR each row's L and D
    ''' plus U2 is emitted, and the final move ends at calZ_AuRight's L for y; with no row change
    ''' only that final move is made.
    ''' </summary>
    Private Sub runG71_3Right(ByVal y As Single, ByVal beginI As Short, ByVal endI As Short)
        Dim i As Short
        For i = beginI To endI  '在此处所给的范围中寻找
            If y >= G71Data_1(i).Dn Then
                reachYR = i
                Exit For
            End If
        Next
        '画代码
        If reachYR = lastreachYR Then
            moveType.mvType = G71Data_1(reachYR).Gcd
            moveType.Lnext = calZ_AuRight(y, beginI, endI)
            moveType.Dnext = y + U2
            moveType.Rc = G71Data_1(reachYR).Rn
            moveType.main()
        Else
            For j As Short = lastreachYR To reachYR
                If j = reachYR Then
                    moveType.mvType = G71Data_1(j).Gcd
                    moveType.Lnext = calZ_AuRight(y, beginI, endI)
                    moveType.Dnext = y + U2
                    moveType.Rc = G71Data_1(j).Rn
                Else
                    moveType.mvType = G71Data_1(j).Gcd
                    moveType.Lnext = G71Data_1(j).Ln
                    moveType.Dnext = G71Data_1(j).Dn + U2
                    moveType.Rc = G71Data_1(j).Rn
                End If
                moveType.main()
            Next
        End If
    End Sub

    ''' <summary>
    ''' For each G03 row, calCircle's c(0) is compared with this row's and the previous row's L;
    ''' when it lies between them (for G02 the previous L must also exceed it by 0.1 times the
    ''' radius) a point at L c(0) and D (c(1) + r) * 2 for G03 or (c(1) - r) * 2 for G02 is inserted
    ''' before the row.
    ''' </summary>
    Sub data_Au()   ' 根据Au生成新的G71数据
        Dim c(3) As Single
        Dim oriI As Short
        G71Data_Au = G71Data_1
        oriI = UBound(G71Data_Au)
        Dim addI As Short
        Dim xc1 As Single, xc2 As Single, zc1 As Single, zc2 As Single, r As Single
        addI = 0
        For i As Short = 0 To UBound(G71Data_1)
            If G71Data_1(i).Gcd = "03" Then
                xc1 = G71Data_1(i - 1).Dn : xc2 = G71Data_1(i).Dn
                zc1 = G71Data_1(i - 1).Ln : zc2 = G71Data_1(i).Ln
                r = G71Data_1(i).Rn
                c = calCircle(xc1, xc2, zc1, zc2, r, 3)
                If G71Data_1(i).Ln < c(0) And G71Data_1(i - 1).Ln > c(0) Then  '编程点一个在凹槽内部，一个在外部，意味可能存在Au
                    ReDim Preserve G71Data_Au(oriI + 1)
                    ' addI tracks where source row i sits in G71Data_Au: it rises once per source
                    ' row at the loop's end and once per insertion. After the shift, slot addI - 1
                    ' still holds a copy of row i, so the inserted point keeps row i's G code and
                    ' radius and only its D and L are overwritten.
                    addI = addI + 1 '作为临时的计数器
                    For j As Short = UBound(G71Data_Au) To addI Step -1
                        G71Data_Au(j) = G71Data_Au(j - 1)
                    Next
                    G71Data_Au(addI - 1).Dn = (c(1) + r) * 2
                    G71Data_Au(addI - 1).Ln = c(0)
                    oriI = UBound(G71Data_Au) '重新定位数据大小
                End If
            ElseIf G71Data_1(i).Gcd = "02" Then
                xc1 = G71Data_1(i - 1).Dn : xc2 = G71Data_1(i).Dn
                zc1 = G71Data_1(i - 1).Ln : zc2 = G71Data_1(i).Ln
                r = G71Data_1(i).Rn
                c = calCircle(xc1, xc2, zc1, zc2, r, 2)
                '考虑加工结束部分加工余量问题
                If G71Data_1(i).Ln < c(0) And G71Data_1(i - 1).Ln > c(0) + 0.1 * G71Data_1(i).Rn Then  '编程点一个在凹槽内部，一个在外部，意味可能存在Au
                    ReDim Preserve G71Data_Au(oriI + 1)
                    addI = addI + 1 '作为临时的计数器
                    For j As Short = UBound(G71Data_Au) To addI Step -1
                        G71Data_Au(j) = G71Data_Au(j - 1)
                    Next
                    G71Data_Au(addI - 1).Dn = (c(1) - r) * 2
                    G71Data_Au(addI - 1).Ln = c(0)
                    oriI = UBound(G71Data_Au) '重新定位数据大小
                End If
            End If
            addI = addI + 1 '作为临时的计数器
        Next

        ' dMax changes only when a row rises over its predecessor; it is never compared with its
        ' own running value.
        For i As Short = 0 To UBound(G71Data_Au)
            If i = 0 Then
                dMax = G71Data_Au(i).Dn
            ElseIf G71Data_Au(i).Dn > G71Data_Au(i - 1).Dn Then
                dMax = G71Data_Au(i).Dn
            End If
        Next

        ReDim G71Data_1(UBound(G71Data_Au))
        G71Data_1 = G71Data_Au
    End Sub

    ''' <summary>
    ''' A row is marked 2 when it is above the next row and not below the previous one, and 1 when
    ''' it is below the next row and either below the previous row, or level with it and under the
    ''' last start row's D. Example: D 40, 40, 30, 36, 40 marks row 1 as 2 and row 2 as 1.
    ''' </summary>
    Sub cutAu()
        '分析凹槽的位置
        Dim beginAu As Short, endAu As Short, minDNum As Short
        Dim minD As Single, d As Single
        ReDim markAu(UBound(G71Data_1))
        'mark Au标记出所有的凹槽, 1为最深点，2为凹槽上的起点
        For i As Short = 1 To UBound(G71Data_1) - 1
            If G71Data_1(i).Dn > G71Data_1(i + 1).Dn And G71Data_1(i).Dn >= G71Data_1(i - 1).Dn Then  '由于要加工完整，所以一般两边会比较高
                markAu(i) = 2
                minD = G71Data_1(i).Dn
            End If
            If G71Data_1(i).Dn < G71Data_1(i + 1).Dn And G71Data_1(i).Dn < G71Data_1(i - 1).Dn Then  '最低点
                markAu(i) = 1
            End If
            If G71Data_1(i).Dn < G71Data_1(i + 1).Dn And G71Data_1(i).Dn <= G71Data_1(i - 1).Dn Then
                If minD > G71Data_1(i).Dn Then markAu(i) = 1
            End If
        Next
        'cut Au Begin
        For i As Short = 0 To UBound(G71Data_1)
            If markAu(i) = 2 Then
                beginAu = i
                ' The groove ends at the first later row whose D is back up to the start row's D,
                ' row 4 in the example; with no such row endAu stays 0 and then becomes the last
                ' row.
                For j As Short = i + 1 To UBound(G71Data_1)
                    If G71Data_1(j).Dn >= G71Data_1(i).Dn Then
                        endAu = j
                        Exit For
                    End If
                Next
                If endAu = 0 Then endAu = UBound(G71Data_1)
                minD = 0
                ' Among rows marked 1 strictly inside the groove, the one with the largest D
                ' becomes the bottom (minD at minDNum): row 2 with D 30 in the example.
                For j As Short = beginAu + 1 To endAu - 1
                    If markAu(j) = 1 Then d = G71Data_1(j).Dn Else d = 0
                    If d > minD Then
                        minD = d
                        minDNum = j
                    End If
                Next
                ' With no marked bottom, the last row in the groove with positive D is taken
                ' instead.
                If minD = 0 And minDNum = 0 Then
                    For j As Short = beginAu + 1 To endAu
                        d = G71Data_1(j).Dn
                        If d > 0 Then
                            minD = d
                            minDNum = j
                        End If
                    Next
                End If
                doCutAu(beginAu, endAu, minD, minDNum)
                ' Reset so the next groove's endAu = 0 test and bottom search start fresh.
                beginAu = 0 : endAu = 0 : minD = 0 : minDNum = 0
            End If
        Next
    End Sub
    ''' <summary>
    ''' After rapids to the start row's D plus U2 and then its L, each pass at depth e, stepping by
    ''' 2*U1 toward minD, traces the first wall with runG71_3Right, feeds along L to the second wall
    ''' at calZ_Au, traces that wall with runG71_3Left back to where the previous pass met it, and
    ''' rapids back to the first-wall point.
    ''' </summary>
    Private Sub doCutAu(ByVal beginAu As Short, ByVal endAu As Short, ByVal minD As Single, ByVal minDNum As Short)
        '首先到最大的X处 to Dn(beginAu), minDNum为最深点， beginAu为起始点, endAu为终止点
        '第一刀
        moveType.Dnext = G71Data_1(beginAu).Dn + U2
        moveType.mvType = mvG00
        moveType.main()
        moveType.Lnext = G71Data_1(beginAu).Ln
        moveType.mvType = mvG00
        moveType.main()
        ' Seed the trace state: the first wall starts after the start row, the second wall ends at
        ' the end row.
        lastreachYR = beginAu + 1
        lastReachY = endAu
        lastD_L = G71Data_1(endAu).Dn + U2
        lastL_L = G71Data_1(endAu).Ln
        For e As Single = moveType.Dnow + U1 * 2 To minD Step U1 * 2
            Dim eDn As Single, eLn As Single
            runG71_3Right(e, beginAu, minDNum) '画出右边的
            lastD = moveType.Dnow
            lastL = moveType.Lnow
            ' Keep the first-wall point so the pass can rapid back to it.
            eDn = moveType.Dnow : eLn = moveType.Lnow
            moveType.mvType = mvG00
            moveType.Lnext = calZ_Au(e, minDNum, endAu)
            ' The G01 replaces the G00 just set, so this crossing is a feed.
            moveType.mvType = mvG01 : moveType.main()
            Dim tDn As Single, tLn As Single
            tDn = moveType.Dnow : tLn = moveType.Lnow
            runG71_3Left(e, minDNum, endAu)
            ' The next pass's second-wall trace ends where this pass met the wall, replacing what
            ' runG71_3Left stored.
            lastD_L = tDn : lastL_L = tLn
            moveType.Lnext = eLn : moveType.Dnext = eDn
            moveType.mvType = mvG00 : moveType.main()
        Next
    End Sub
    ''' <summary>
    ''' Returns the L where depth y meets the contour: the first row from index 1 on that y has
    ''' reached (Dn &lt;= y inside, Dn &gt; y outside) is passed to do_CalZ, skipping rows level
    ''' with their predecessor. Depths beyond dMax in groove mode, or beyond the last row's D
    ''' otherwise, give the last row's L; if no row matches the result is 0.
    ''' </summary>
    Overrides Function calZ(ByVal y As Single) As Single
        If G71Au Then
            If y > dMax Then
                calZ = G71Data_1(UBound(G71Data_1)).Ln
                Exit Function
            End If
        Else
            If (y < G71Data_1(UBound(G71Data_1)).Dn And Inside) Or (y > G71Data_1(UBound(G71Data_1)).Dn And Not Inside) Then
                calZ = G71Data_1(UBound(G71Data_1)).Ln
                Exit Function
            End If
        End If

        For i As Short = 1 To UBound(G71Data_1)
            If (y >= G71Data_1(i).Dn And Inside) Or (y < G71Data_1(i).Dn And Not Inside) Then
                If G71Data_1(i).Dn = G71Data_1(i - 1).Dn Then Continue For '处理凹槽的情况
                calZ = do_CalZ(y, i)
                Exit Function
            End If
        Next
    End Function

    ''' <summary>
    ''' Like calZ but limited to rows beginI to endI of a groove wall, scanning from whichever end
    ''' has the smaller D and taking the first row with Dn &gt;= y. Above dMax it returns the last
    ''' row's L plus W2, and above endI's D it returns endI's L.
    ''' </summary>
    Function calZ_Au(ByVal y As Single, ByVal beginI As Short, ByVal endI As Short) As Single
        Dim oriI As Short, endI1 As Short, way As Short
        If y > dMax Then
            calZ_Au = G71Data_1(UBound(G71Data_1)).Ln + W2
            Exit Function
        End If
        If G71Data_1(endI).Dn > G71Data_1(beginI).Dn Then  '根据增减z向，确定正方向
            oriI = beginI : endI1 = endI : way = 1
        Else
            oriI = endI : endI1 = beginI : way = -1
        End If
        If y > G71Data_1(endI).Dn Then
            calZ_Au = G71Data_1(endI).Ln
            Exit Function
        Else
            For i = oriI To endI1 Step way
                If y <= G71Data_1(i).Dn Then
                    If G71Data_1(i).Dn = G71Data_1(i - 1).Dn Then Continue For '处理凹槽的情况
                    calZ_Au = do_CalZ(y, i)
                    Exit Function
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Scans from endI down to beginI for the first row with Dn &gt;= y whose next row is not level
    ''' with it, and passes that next row's index to do_CalZ; returns 0 if no row matches.
    ''' </summary>
    Function calZ_AuRight(ByVal y As Single, ByVal beginI As Short, ByVal endI As Short) As Single
        For i = endI To beginI Step -1
            If y <= G71Data_1(i).Dn Then
                If G71Data_1(i + 1).Dn = G71Data_1(i).Dn Then Continue For
                calZ_AuRight = do_CalZ(y, i + 1)
                Exit Function
            End If
        Next
    End Function

End Class
