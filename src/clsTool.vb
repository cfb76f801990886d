' Draws and erases turning-tool outlines on the main form's lathe picture. The constructor runs
' setTools, which turns the shared mm sizes into eight seven-corner outlines stored in toolData1.
' showTool picks one by number into pts and shifts it to the place given by a diameter and a
' length. It also builds the outline's mirror across the spindle axis. clearTool and hideTool
' reuse pts and the same shift to paint over that outline in bkcolor, so showTool must run before
' them, and moveTool chains show, pause and clear into one animation step.
Imports System.Drawing.Drawing2D

Public Class ClsTool
    ''' <summary>
    ''' Sizes in mm shared by all instances; a change reaches the outlines only when setTools runs
    ''' again, because the scaled points are stored.
    ''' </summary>
    Public Shared tB1 As Single = 3 '刀片宽
    Public Shared tB2 As Single = 3 '刀头宽
    Public Shared tL1 As Single = 30 '刀头长
    Public Shared tL2 As Single = 10 '刀杆长
    Public Shared tB3 As Single = 1 '刀头边宽
    Public Shared drD As Single = 20 '内孔直径
    ''' <summary>
    ''' Outline of the tool last chosen by showTool; clearTool and hideTool read it without looking
    ''' the tool up again.
    ''' </summary>
    Dim pts(6) As Point
    Dim movePts(6) As Point
    ''' <summary>
    ''' movePts reflected across the axis line y = offHD * per, so the same tool can appear on the
    ''' opposite side of the stock.
    ''' </summary>
    Dim movePtsMR(6) As Point
    Dim dx, dy As Single
    ''' <summary>
    ''' Erasing paints in this colour rather than restoring what was under the tool.
    ''' </summary>
    Dim bkcolor As Color = Color.FromArgb(255, 192, 255, 255)
    Friend Structure toolData
        Dim Numb As Short '刀号
        Dim Name As String '刀具名称
        Dim ArData() As Point '刀具坐标数据
    End Structure
    ''' <summary>
    ''' Thirteen slots, of which setTools fills the first eight, one per row of its table; Numb is
    ''' the one-based number that callers pass as t.
    ''' </summary>
    Friend toolData1(12) As toolData
    Friend Shared selTools() As String = {"90度外园刀", "60度螺纹刀", "外园切槽刀", _
                "90度内孔刀", "60度内螺纹刀", "90度反向外园刀", "内孔切槽刀", "端面切槽刀"}

    Public Sub New()
        setTools()
    End Sub
    ''' <summary>
    ''' Builds the outline of each type in selTools from the sizes in mm, in pixels at the stock's
    ''' scale (frmMain.per) from the tip at (0, 0).
    ''' Larger y is farther from the axis: outer tools reach away from it, inner ones towards it.
    ''' </summary>
    Sub setTools()
        Dim h As Single = tB2 * Math.Sqrt(3) ' height of a 60° point tB2 * 2 wide
        Dim b As Single = drD / 2 ' bar of the inner tools
        Dim x As Single = tL1 + tL2 ' reach of the inner tools out of the bore
        ' One row per entry of selTools in the same order, each 14 numbers forming seven (x, y)
        ' corners; rows with fewer corners pad with the tip (0, 0). With the default sizes, row
        ' one gives (0,0), (6,1), (16,1), (16,30), (3,30), (0,20), (0,1).
        Dim d()() As Single = { _
            New Single() {0, 0, 2 * tB2, tB3, 2 * tB2 + tL2, tB3, 2 * tB2 + tL2, tL1, tB2, tL1, 0, tL1 - tL2, 0, tB3}, _
            New Single() {0, 0, tB2, h, tB2, tL1, -tB2, tL1, -tB2, h, 0, 0, 0, 0}, _
            New Single() {0, 0, tB1, 0, tB1, tL1, tB1 + tL2, tL1, tB1 + tL2, tL1 + tL2, 0, tL1 + tL2, 0, 0}, _
            New Single() {0, 0, 2 * tB2, -tB3, x, -tB3, x, -b, 0, -b, 0, -tB3, 0, 0}, _
            New Single() {0, 0, tB2, -h, x, -h, x, -b, -tB2, -b, -tB2, -h, 0, 0}, _
            New Single() {0, 0, -2 * tB2, tB3, -2 * tB2 - tL2, tB3, -2 * tB2 - tL2, tL1, -tB2, tL1, 0, tL1 - tL2, 0, tB3}, _
            New Single() {0, 0, tB1, 0, tB1, -2 * tB2, x, -2 * tB2, x, -b, 0, -b, 0, 0}, _
            New Single() {0, 0, 0, tB1, tL1, tB1, tL1, tB1 + tL2, x, tB1 + tL2, x, 0, 0, 0}}
        For i As Short = 0 To UBound(d)
            toolData1(i).Numb = i + 1
            toolData1(i).Name = selTools(i)
            ReDim toolData1(i).ArData(6)
            For k As Short = 0 To 6
                ' Scaling by per and storing as Point rounds corners to whole pixels; with per = 2
                ' the corner (16, 30) becomes (32, 60).
                toolData1(i).ArData(k) = New Point(d(i)(2 * k) * frmMain.per, d(i)(2 * k + 1) * frmMain.per)
            Next
        Next
    End Sub
    Sub showTool(ByVal t As String, ByVal Dnow As Single, ByVal Lnow As Single)
        Dim j As Short = 0
        Do
            ' t is the tool number as text, so Val("3") - 1 selects selTools(2); t must give a
            ' number from 1 to 8, and if no entry matches, pts keeps the previous outline.
            If toolData1(j).Name = selTools(Val(t) - 1) Then
                pts = toolData1(j).ArData
                Exit Do
            End If
            j = j + 1
        Loop Until j > 11
        ' The tip sits at radius Dnow / 2 past offHD, scaled: with offHD = 50, per = 2 and Dnow =
        ' 40, dy = 140, and its mirror is 2 * 100 - 140 = 60.
        dy = (Dnow / 2 + frmMain.offHD) * frmMain.per
        dx = (Lnow + frmMain.offL) * frmMain.per
        For i As Short = 0 To UBound(movePts)
            movePts(i).X = pts(i).X + dx
            movePts(i).Y = pts(i).Y + dy
            movePtsMR(i).X = movePts(i).X
            movePtsMR(i).Y = frmMain.offHD * frmMain.per - (movePts(i).Y - frmMain.offHD * frmMain.per)
        Next
        ' Without hindTool the direct outline is filled red and the mirrored one is traced in
        ' bkcolor; with hindTool the two swap. The surface is gr when highSpeed is False and gr1
        ' otherwise.
        If Not hindTool Then
            If highSpeed = False Then
                frmMain.gr.FillPolygon(Brushes.Red, movePts)
                Dim p As Pen = New Pen(bkcolor, 2)
                If highSpeed = False Then
                    p.Alignment = PenAlignment.Inset
                    frmMain.gr.DrawPolygon(p, movePtsMR)
                Else
                    p.Alignment = PenAlignment.Outset
                    frmMain.gr1.DrawPolygon(p, movePtsMR)
                End If
                p.Dispose()
            Else
                frmMain.gr1.FillPolygon(Brushes.Red, movePts)
                Dim p As Pen = New Pen(bkcolor, 2)
                If highSpeed = False Then
                    p.Alignment = PenAlignment.Inset
                    frmMain.gr.DrawPolygon(p, movePtsMR)
                Else
                    p.Alignment = PenAlignment.Outset
                    frmMain.gr1.DrawPolygon(p, movePtsMR)
                End If
                p.Dispose()
            End If
        Else
            If highSpeed = False Then
                frmMain.gr.FillPolygon(Brushes.Red, movePtsMR)
                Dim p As Pen = New Pen(bkcolor, 2)
                If highSpeed = False Then
                    p.Alignment = PenAlignment.Inset
                    frmMain.gr.DrawPolygon(p, movePts)
                Else
                    p.Alignment = PenAlignment.Outset
                    frmMain.gr1.DrawPolygon(p, movePts)
                End If
                p.Dispose()
            Else
                frmMain.gr1.FillPolygon(Brushes.Red, movePtsMR)
                Dim p As Pen = New Pen(bkcolor, 2)
                If highSpeed = False Then
                    p.Alignment = PenAlignment.Inset
                    frmMain.gr.DrawPolygon(p, movePts)
                Else
                    p.Alignment = PenAlignment.Outset
                    frmMain.gr1.DrawPolygon(p, movePts)
                End If
                p.Dispose()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Traces in bkcolor over the outline that showTool filled, with a 3 px inset pen on gr
    ''' normally or a 2 px outset pen on gr1 at high speed. It uses pts as showTool left it, so Dnow
    ''' and Lnow must match that call to hit the same pixels.
    ''' </summary>
    Sub clearTool(ByVal t As String, ByVal Dnow As Single, ByVal Lnow As Single)
        dy = (Dnow / 2 + frmMain.offHD) * frmMain.per
        dx = (Lnow + frmMain.offL) * frmMain.per
        If Not hindTool Then
            For i As Short = 0 To UBound(movePts)
                movePts(i).X = pts(i).X + dx
                movePts(i).Y = pts(i).Y + dy
            Next
            Dim p As Pen
            If Not highSpeed Then
                p = New Pen(bkcolor, 3)
                p.Alignment = PenAlignment.Inset
            Else
                p = New Pen(bkcolor, 2)
                p.Alignment = PenAlignment.Outset
            End If
            If Not highSpeed Then frmMain.gr.DrawPolygon(p, movePts) Else frmMain.gr1.DrawPolygon(p, movePts)
            p.Dispose()
        Else
            For i As Short = 0 To UBound(movePts)
                movePts(i).X = pts(i).X + dx
                movePts(i).Y = pts(i).Y + dy
                movePtsMR(i).X = movePts(i).X
                movePtsMR(i).Y = frmMain.offHD * frmMain.per - (movePts(i).Y - frmMain.offHD * frmMain.per)
            Next
            Dim p As Pen
            If Not highSpeed Then
                p = New Pen(bkcolor, 3)
                p.Alignment = PenAlignment.Inset
            Else
                p = New Pen(bkcolor, 2)
                p.Alignment = PenAlignment.Outset
            End If
            If Not highSpeed Then frmMain.gr.DrawPolygon(p, movePtsMR) Else frmMain.gr1.DrawPolygon(p, movePtsMR)
            p.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' One animation frame: draw the tool, show it on PictureBox1 unless highSpeed, pump the
    ''' message loop speedStep + 1 times as a pause, then erase it at the same place.
    ''' </summary>
    Sub moveTool(ByVal t As String, ByVal Dnow As Single, ByVal Lnow As Single)
        showTool(t, Dnow, Lnow)
        If highSpeed = False Then frmMain.PictureBox1.Refresh()
        For i As Short = 0 To speedStep
            My.Application.DoEvents()
        Next
        clearTool(t, Dnow, Lnow)
    End Sub
    ''' <summary>
    ''' Fills the whole drawn outline with bkcolor instead of tracing its edge, so the tool's
    ''' interior is covered as well.
    ''' </summary>
    Sub hideTool(ByVal t As String, ByVal Dnow As Single, ByVal Lnow As Single)
        Dim bbush As SolidBrush
        dy = (Dnow / 2 + frmMain.offHD) * frmMain.per
        dx = (Lnow + frmMain.offL) * frmMain.per
        For i As Short = 0 To UBound(movePts)
            movePts(i).X = pts(i).X + dx
            movePts(i).Y = pts(i).Y + dy
            movePtsMR(i).X = movePts(i).X
            movePtsMR(i).Y = frmMain.offHD * frmMain.per - (movePts(i).Y - frmMain.offHD * frmMain.per)
        Next
        bbush = New SolidBrush(bkcolor)
        If Not hindTool Then
            If Not highSpeed Then frmMain.gr.FillPolygon(bbush, movePts) Else frmMain.gr1.FillPolygon(bbush, movePts)
        Else
            If Not highSpeed Then frmMain.gr.FillPolygon(bbush, movePtsMR) Else frmMain.gr1.FillPolygon(bbush, movePtsMR)
        End If
        bbush.Dispose()
    End Sub
    ''' <summary>
    ''' Gives the screen y that showTool uses for diameter dnc; with no declared return type the
    ''' result comes back as Object.
    ''' </summary>
    Function D2Y(ByVal dnc As Single)
        D2Y = (dnc / 2 + frmMain.offHD) * frmMain.per
    End Function
    ''' <summary>
    ''' Gives the screen x for length Lnc by the same formula as dx in showTool.
    ''' </summary>
    Function L2X(ByVal Lnc As Single)
        L2X = (Lnc + frmMain.offL) * frmMain.per
    End Function
End Class
