''' <summary>
''' Runs the macro part of one tokenized line held in cmdLine: assignments, IF tests, THEN actions,
''' GOTO jumps and WHILE/END loops. ismacro scans the tokens left to right and stops at the first
''' jump, loop or THEN keyword. It reports through isMcr whether the line was treated as a macro. A
''' jump or loop return sets runNumber to one less than its target line. That runNumber belongs to
''' the subprogram view when Line_Gsk980.M98 is set and to the main program view otherwise.
''' </summary>
Public Class MacroFnc
    Inherits MacroHz

    Public Shared Sub ismacro(ByRef isMcr As Boolean)
        Dim i As Short
        Dim tmpFml As myCal
        Dim strLine As String
        Dim cVar, j, k As Short
        Dim str, ln As String
        Dim [cStr] As String
        For i = 0 To UBound(cmdLine)
            str = cmdLine(i)
            If str = "=" Then
                ' The variable number is the token before "=" without its first character, so "#12
                ' = ..." stores into hzV(12). The scan then carries on over the formula tokens,
                ' and a plain assignment ends with isMcr False.
                cVar = CInt(cmdLine(i - 1).Substring(1))
                strLine = ""
                For k = i + 1 To UBound(cmdLine)
                    strLine = strLine & cmdLine(k)
                Next
                tmpFml = New myCal
                tmpFml.strFamular = strLine
                tmpFml.calMain()
                hzV(cVar) = tmpFml.result
            ElseIf str = "IF" Then
                isMcr = True
                ln = ""
                ' Joins the three tokens after IF, each with a leading space, so "IF [#1 GT 5]
                ' GOTO 10" gives " [#1 GT 5]". A false test exits with isMcr already True. A true
                ' test lets the scan reach THEN or GOTO.
                For j = i + 1 To i + 3
                    ln = ln & " " & cmdLine(j)
                Next
                If IfExpr(ln) = False Then Exit Sub

            ElseIf str = "THEN" Then
                ln = ""
                For j = (i + 1) To UBound(cmdLine)
                    If j = (i + 1) Then
                        ln = ln & cmdLine(j)
                    Else
                        ln = ln & " " & cmdLine(j)
                    End If
                Next
                ' The rest of the line is run as an ordinary line, and isMcr keeps whatever value
                ' it already had.
                doThen(ln)
                Exit Sub
            ElseIf str = "GOTO" Then
                If Line_Gsk980.M98 Then
                    frmMain.frmPrg_sub.runNumber = gotoMark(cmdLine(i + 1)) - 1
                Else
                    frmMain.frmPrg1.runNumber = gotoMark(cmdLine(i + 1)) - 1
                End If
                isMcr = True
                Exit Sub

            ElseIf str = "WHILE" Then
                If Line_Gsk980.M98 Then
                    firstP_W = frmMain.frmPrg_sub.runNumber
                Else
                    firstP_W = frmMain.frmPrg1.runNumber
                End If
                DoWhile()
                isMcr = True
                Exit Sub
            ElseIf str = "END" Then
                DoEndW()
                isMcr = True
                Exit Sub

            End If

            ' Exact END and GOTO tokens are handled above, so these checks catch only fused forms
            ' such as END1 or GOTO20. A fused END does not stop the scan.
            If Microsoft.VisualBasic.Left(cmdLine(i), 3) = "END" Then
                DoEndW()
            End If

            If Microsoft.VisualBasic.Left(cmdLine(i), 4) = "GOTO" And cmdLine(i).Length > 4 Then
                [cStr] = Microsoft.VisualBasic.Right(cmdLine(i), cmdLine(i).Length - 4)

                If Line_Gsk980.M98 Then
                    frmMain.frmPrg_sub.runNumber = gotoMark([cStr]) - 1
                Else
                    frmMain.frmPrg1.runNumber = gotoMark([cStr]) - 1
                End If
                isMcr = True
                Exit Sub
            End If
        Next
        isMcr = False
    End Sub
    Private Shared Function gotoMark(ByVal strtmp) As Short
        Dim str As String
        str = "N" & strtmp
        ' oldRunnumber always comes from the main program view, even for a jump inside a
        ' subprogram.
        oldRunnumber = frmMain.frmPrg1.runNumber
        Return ClsG71.findN(str)
    End Function
    Private Shared Sub doThen(ByVal pLine As String)
        Dim thenLine As New Line_Fanuc(pLine)
        thenLine.doCmdLine()
        thenLine.Main()
    End Sub
    Shared Sub DoEndW()
        ' Acts only while isLoop is set and clears it, so a second END does nothing. The run
        ' position becomes one less than the line stored by WHILE.
        If isLoop = True Then
            If Line_Gsk980.M98 Then
                frmMain.frmPrg_sub.runNumber = firstP_W - 1
            Else
                frmMain.frmPrg1.runNumber = firstP_W - 1
            End If
            isLoop = False
        End If

    End Sub
End Class
