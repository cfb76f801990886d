Public Class moveType

    '******  Function : Cal class variable                              *******
    '****** Descript : moveType:move type                               *******
    '******         : Dnow:current Diameter L: current length          *******
    '******         : Dnext:next tool Diameter 
    '******         : Lnext:next tool length
    '******         : Fm:screw speed sp:motionSpeed
    '******         : Rc:arc radius  startA:start Angle  
    '******         : endA:arc end angle
    '******         : mT: no of moving tool; mS: no of moving screwobj
    '****** Resource : frmMain  NC Lathe Main Form
    '****** Version  : Version : 1 20090524

    Public Shared mvType As Short
    Public Const mvG00 As Short = 0, mvG01 As Short = 1 ' mvType codes of G00 and G01
    Public Shared Dnext, Lnext, Dnow, Lnow As Single 'Dnow:current Diameter; Lnow: current length
    Public Shared mT As String = "01" ' current moving  tool No
    Public Shared sp As Single '运动速度
    Public Shared Rc As Single '圆弧半径
    Public Shared Fm As Single 'screw speed 
    Public Const pi = 3.1415927! '圆常数
    Private Shared poX, poY As Single
    Public Shared startA, endA As Single '弧起始角，终止角
    Public Shared poL, poHD As Single
    Public Shared mS As Single 'no of moving screwObj
    Private Shared fV As Single = 1 / frmMain.per

    '******  Function : main                                      *******
    '****** Descript : set speed and move
    '****** Resource : frmMain  NC Lathe Main Form
    '****** Notice   : data has checked in frmMain before    
    '****** Version  : Version : 1 20090524

    Public Shared Sub main()
        ' Recomputed on every call so a change to frmMain.per takes effect; the field initializer
        ' runs only once.
        fV = 1 / frmMain.per
        Select Case Fm 'step the sp by the  screw speed Fm
            Case Is < 50
                sp = 1 / 2
            Case 50 To 100
                sp = 3 / 4
            Case Is <= 200
                sp = 1
            Case Is <= 300
                sp = 5 / 4
            Case Is <= 400
                sp = 3 / 2
            Case Is > 400
                sp = 2
        End Select

        Select Case mvType
            Case mvG00
                ' Rapid moves replace the feed-based speed set above.
                If Not highSpeed Then
                    sp = 9 / 4
                Else
                    sp = 2
                End If
                Move0()
            Case mvG01
                Move1()
            Case 2  
                Move2()
            Case 3  
                Move3()
            Case 4  
                Move4()
        End Select
        ' After an error or a stop the target is not copied into Dnow/Lnow; a stopped move has
        ' already stored where it stopped.
        If dataErr Then Exit Sub
        If Esp Then Exit Sub
        With frmMain
            .txtDnow.Text = Dnext
            .txtLnow.Text = Lnext
            If highSpeed Then .clstool1.showTool(mT, Dnext, Lnext)
            ' The reached target is the start of the next move.
            Dnow = Dnext : Lnow = Lnext
        End With
    End Sub

    '******  Function : Move0                                      *******
    '****** Descript : tool moving from fast speed
    '****** Resource : frmMain  NC Lathe Main Form    
    '****** Version  : Version : 1 20090524

    Public Shared Sub Move0()
        MoveLine(sp)
    End Sub

    '******  Function : Move1                                      *******
    '****** Descript : tool moving
    '****** Resource : frmMain  NC Lathe Main Form    
    '****** Version  : Version : 1 20090524

    Public Shared Sub Move1()
        MoveLine(sp)
    End Sub

    '******  Function : Move2                                      *******
    '****** Descript : tool moving by circle
    '****** Resource : frmMain  NC Lathe Main Form
    '****** Version  : Version : 1 20090524

    Public Shared Sub Move2()
        calCo(2)
        If dataErr Then Exit Sub
        drawR(sp)
    End Sub

    '******  Function : Move3                                      *******
    '****** Descript : tool moving by arc
    '****** Resource : frmMain  NC Lathe Main Form    
    '****** Version  : Version : 1 20090524

    Public Shared Sub Move3()
        calCo(3)
        If dataErr Then Exit Sub
        drawR(sp)
    End Sub

    '******  Function : Move4                                      *******
    '****** Descript : tool moving
    '****** Resource : frmMain  NC Lathe Main Form
    '****** Version  : Version : 1 20090524

    Public Shared Sub Move4()
        moveScrew()
    End Sub

    '******  Function : Move                                       *******
    '****** Descript : tool moving between 2 points
    '****** Resource : frmMain  NC Lathe Main Form
    '****** Version  : Version : 1 20090524

    Public Shared Sub MoveLine(ByVal sp1)
        Dim i As Single
        Dim v1, k1, L1, b1, v0, L0, Dnow1 As Single 'v1, v: speed L1 L0: pace k, b: line y=kx+y
        Dim sv As Single
        ' Within 0.05 an axis counts as unchanged, which also keeps k1 = v1/L1 below from dividing
        ' by zero.
        If Math.Abs(Dnext - Dnow) < 0.05 Then
            '平行x轴，速度不集中在L 
            sv = Math.Abs(Lnext - Lnow) / (Lnext - Lnow) * fV
            ' For stops before passing Lnext, so the last drawn point may fall short of it; main
            ' then writes the exact target.
            For i = Lnow To Lnext Step sv * sp1
                frmMain.clstool1.moveTool(mT, Dnext, i)
                frmMain.txtDnow.Text = Dnext
                frmMain.txtLnow.Text = i
                Adr.Pause()
                ' The stop point becomes the start of the next move.
                If Esp Then Lnow = i : Exit Sub 
            Next i
        ElseIf Math.Abs(Lnext - Lnow) < 0.05 Then
            '平行y轴  速度集中在D 
            sv = Math.Abs(Dnext - Dnow) / (Dnext - Dnow) * fV
            ' D is a diameter, so its step is doubled to move the same radial distance as an L
            ' step.
            For i = Dnow To Dnext Step sv * sp1 * 2
                frmMain.clstool1.moveTool(mT, i, Lnext)
                frmMain.txtDnow.Text = i
                frmMain.txtLnow.Text = Lnext
                Adr.Pause()
                If Esp Then Dnow = i : Exit Sub 
            Next i
        Else
            '一般情况
            v1 = (Dnext - Dnow) / 2
            L1 = Lnext - Lnow
            k1 = v1 / L1  
            v0 = fV * sp1 
            ' Steps run along the axis that changes most, so neither coordinate moves more than
            ' one step on the radius scale.
            If Math.Abs(k1) <= 1 Then  ' K1不大于1时采用 L-v
                ' For needs a negative step to count down toward a smaller target.
                If L1 <= 0 Then v0 = -v0
                For L0 = Lnow To Lnext Step v0
                    ' Dnow=20, Lnow=0, Dnext=30, Lnext=-10 give k1=-0.5, so at L0=-4, D=24.
                    Dnow1 = Dnow + (L0 - Lnow) * k1 * 2 'D=Dnow + (L-Lnow)* k * 2
                    frmMain.clstool1.moveTool(mT, Dnow1, L0)
                    frmMain.txtDnow.Text = Dnow1
                    frmMain.txtLnow.Text = L0
                    Adr.Pause()
                    If Esp Then Lnow = L0 : Dnow = Dnow1 : Exit Sub 
                Next L0
            Else 'K1 大于1时采用  v-L方式
                If v1 <= 0 Then v0 = -v0
                For b1 = Dnow To Dnext Step v0
                    L0 = Lnow + (b1 - Dnow) / 2 / k1
                    frmMain.clstool1.moveTool(mT, b1, L0)
                    frmMain.txtDnow.Text = b1
                    frmMain.txtLnow.Text = L0
                    Adr.Pause()
                    If Esp Then Dnow = b1 : Lnow = L0 : Exit Sub 
                Next b1
            End If
        End If
    End Sub


    '******  Function : drawR                                      *******
    '****** Descript : 过程：记录起始圆心，半径，起 始 角度，终止角度，插补时入口 *******
    '******         ：的角度，格式化成精确度相符的D-L坐标，作为平台 *******
    '******  Introduce: 方法：D=poHD + Rc * Math.Cos(a)   
    '******         ：      L=poL + Rc * Math.Sin(a)   
    '****** Resource : frmMain  NC Lathe Main Form    
    '****** Version  : Version : 1 20090524

    Public Shared Sub drawR(ByVal sp1)
        Dim d, l As Single 'd_L="当前的长度" ,d_hD="当前的服径"  
        Dim a, a0 As Single '角度
        ' The step angle is the step length over the radius, e.g. Rc=10, fV=0.1 and sp1=1 give
        ' 0.01 rad.
        a0 = 1 / Rc * fV * sp1 '单位时间内转过的角度值
        ' endA is shifted by 2π so the sweep runs the way the arc turns, e.g. mvType 3 with startA
        ' 1.5 and endA 0.5 sweeps up to about 6.78.
        If mvType = 3 And endA < startA Then endA = endA + 2 * pi 'for G03 clockWise
        If mvType = 2 And endA > startA Then endA = -1 * (2 * pi - endA) ' for G02 anticlockWise
        If startA > endA Then a0 = -a0
        For a = startA To endA Step a0
            With New Adr(a)
                l = .dL + poL '起始坐标D-L不能超过
                ' Centre and offset are radius values, doubled to give the diameter readout.
                d = (.dhD + poHD) * 2
            End With
            frmMain.clstool1.moveTool(mT, d, l)
            frmMain.txtDnow.Text = d
            frmMain.txtLnow.Text = l
            Adr.Pause()
            If Esp Then Lnow = l : Dnow = d : Exit Sub 
        Next
    End Sub

    '******  Function : moveScrew                                  *******
    '****** Descript : screw moving
    '****** Resource : frmMain  NC Lathe Main Form
    '****** Note     : not consider machinning speed ,looks like fi-speed
    '****** Version  : Version : 1 20090524


    Public Shared Sub moveScrew()
        Dim v1, k1, L1, b1, v0 As Single 'v1, v: speed L1 L0: pace k, b: line y=kx+y
        Dim L0, Dnow1 As Single
        Dim sv As Single
        Dim i As Double
        If Math.Abs(Dnext - Dnow) < 0.05 Then
            '平行x轴，速度不集中在L 
            sv = Math.Abs(Lnext - Lnow) / (Lnext - Lnow) * Fm
            ' Thread moves step by Fm itself rather than by fV*sp.
            For L0 = Lnow To Lnext Step sv
                frmMain.clstool1.showTool(mT, Dnext, L0)
                ' A larger scrawSpeed or a smaller mS gives a longer wait per step.
                i = 400000 * scrawSpeed / mS
                If Not highSpeed Then frmMain.PictureBox1.Refresh()
                ' The To bound is read once when the loop starts, so reusing i as the counter
                ' still gives 400000*scrawSpeed/mS DoEvents calls as the wait per step.
                For i = 0 To i
                    My.Application.DoEvents()
                Next
                frmMain.txtDnow.Text = Dnext
                frmMain.txtLnow.Text = L0
                ' Pause and stop work as in MoveLine; a stop keeps the point reached.
                Adr.Pause()
                If Esp Then Dnow = Dnext : Lnow = L0 : Exit Sub
                ' Erases the tool at the point where it was shown, so both calls must get equal
                ' coordinates.
                frmMain.clstool1.hideTool(mT, Dnext, L0)
            Next L0
        ElseIf Math.Abs(Lnext - Lnow) < 0.05 Then
            '平行y轴  速度集中在D 
            sv = Math.Abs(Dnext - Dnow) / (Dnext - Dnow) * Fm
            For b1 = Dnow To Dnext Step sv * 2
                frmMain.clstool1.showTool(mT, b1, Lnext)
                i = 400000 * scrawSpeed / mS
                If Not highSpeed Then frmMain.PictureBox1.Refresh()
                For i = 0 To i
                    My.Application.DoEvents()
                Next
                frmMain.txtDnow.Text = b1
                frmMain.txtLnow.Text = Lnext
                Adr.Pause()
                If Esp Then Dnow = b1 : Lnow = Lnext : Exit Sub
                frmMain.clstool1.hideTool(mT, b1, Lnext)
            Next b1
        Else
            '一般情况
            v1 = (Dnext - Dnow) / 2
            L1 = Lnext - Lnow
            k1 = v1 / L1
            v0 = Fm
            If Math.Abs(k1) <= 1 Then  ' K1不大于1时采用 L-v
                If L1 <= 0 Then v0 = -v0
                For L0 = Lnow To Lnext Step v0
                    Dnow1 = Dnow + (L0 - Lnow) * k1 * 2 'D=Dnow + (L-Lnow)* k * 2
                    frmMain.clstool1.showTool(mT, Dnow1, L0)
                    i = 400000 * scrawSpeed / mS
                    If Not highSpeed Then frmMain.PictureBox1.Refresh()
                    For i = 0 To i
                        My.Application.DoEvents()
                    Next
                    frmMain.txtDnow.Text = Dnow1
                    frmMain.txtLnow.Text = L0
                    Adr.Pause()
                    If Esp Then Dnow = Dnow1 : Lnow = L0 : Exit Sub
                    frmMain.clstool1.hideTool(mT, Dnow1, L0)
                Next L0
            Else 'K1 大于1时采用  v-L方式
                If v1 <= 0 Then v0 = -v0
                For b1 = Dnow To Dnext Step v0
                    L0 = Lnow + (b1 - Dnow) / 2 / k1
                    frmMain.clstool1.showTool(mT, b1, L0)
                    i = 400000 * scrawSpeed / mS
                    If Not highSpeed Then frmMain.PictureBox1.Refresh()
                    For i = 0 To i
                        My.Application.DoEvents()
                    Next
                    frmMain.txtDnow.Text = b1
                    frmMain.txtLnow.Text = L0
                    Adr.Pause()
                    If Esp Then Dnow = b1 : Lnow = L0 : Exit Sub
                    frmMain.clstool1.hideTool(mT, b1, L0)
                Next b1
            End If
        End If
    End Sub


    '******  Function : calCo                                      *******
    '****** Descript : Compute center point and inlet anlge        *******
    '****** Resource : frmMain  NC Lathe Main Form
    '****** Version  : Version : 1 20090524

    Public Shared Sub calCo(ByVal dr As Short) '计算圆心，入口角a
        Dim d2() As Single
        'd2 (0):L,d2(1):D,d2(2):ad_b,d2(3):ad_e
        d2 = calC.calCircle(Dnow, Dnext, Lnow, Lnext, Rc, dr)
        ' On Nothing the centre and angles keep their previous values; callers check dataErr.
        If d2 Is Nothing Then Exit Sub
        poL = d2(0) : poHD = d2(1)
        startA = d2(2) : endA = d2(3)
    End Sub

End Class



Public Class Adr 'angle direction value
    Public dhD, dL As Single
    Public Ang As Single
    Public Lth As Single
    Public Direction As Short
    Public Sub New(ByVal d_L As Single, ByVal d_hD As Single)
        dhD = d_hD
        dL = d_L
        ' Near-axis cases skip Atan. A zero dL gives an infinite first ratio and falls to the
        ' second test. Lth is the length of the component, whatever its sign.
        If Math.Abs(dhD) / Math.Abs(dL) < 0.0005 Then
            If dL > 0 Then Ang = 0 Else Ang = pi
            Lth = Math.Abs(dL)
        ElseIf Math.Abs(dL) / Math.Abs(dhD) < 0.0005 Then
            If dhD > 0 Then Ang = pi / 2 Else Ang = 3 * pi / 2
            Lth = Math.Abs(dhD)
        Else
            ' Atan covers only -π/2 to π/2; the quadrant offset brings Ang into 0 to 2π, e.g.
            ' dL=-1, dhD=1 give 3π/4.
            Select Case direct(d_L, d_hD)
                Case 1 : Ang = Math.Atan(d_hD / d_L)
                Case 2 : Ang = Math.Atan(d_hD / d_L) + pi
                Case 3 : Ang = Math.Atan(d_hD / d_L) + pi
                Case 4 : Ang = Math.Atan(d_hD / d_L) + 2 * pi
            End Select
            Lth = Math.Sqrt(d_L * d_L + d_hD * d_hD)
        End If
    End Sub

    ''' <summary>
    ''' Point on the arc at angle _ang from the centre, measured from +L toward +hD, with radius Rc.
    ''' </summary>
    Public Sub New(ByVal _ang As Single)
        Ang = _ang
        Lth = moveType.Rc
        dhD = Lth * Math.Sin(_ang)
        dL = Lth * Math.Cos(_ang)
    End Sub

    Private Shared Function direct(ByVal dL As Single, ByVal dHD As Single)
        If (dL >= 0) And (dHD >= 0) Then
            direct = 1
        ElseIf (dL < 0) And (dHD >= 0) Then
            direct = 2
        ElseIf (dL <= 0) And (dHD < 0) Then
            direct = 3
        ElseIf (dL >0) And (dHD < 0) Then
            direct = 4
        Else
            direct = 5
        End If
    End Function

   
    Public Shared Sub Pause()
        My.Application.DoEvents()
        ' DoEvents lets the form handle clicks that clear m_Pause or set Esp; the loop spins while
        ' paused.
        Do While m_Pause
            My.Application.DoEvents()
        Loop
    End Sub
End Class

Public Class calC
    Public Shared Function calCircle(ByVal D0 As Single, ByVal D1 As Single, ByVal L0 As Single, ByVal L1 As Single, ByVal R As Single, ByVal Dr As Short) As Single()
        Dim a, hd, hL As Single
        Dim a2, hd2, hL2 As Single
        Dim ad1 As Single
        Dim bd0, bd1 As Adr
        Dim d2(3) As Single
        hL = (L1 + L0) / 2
        ' Midpoint on the radius scale: diameters are halved, so (D1+D0)/4 is the mean radius.
        hd = (D1 + D0) / 4
        hd2 = (D1 - D0) / 2
        hL2 = L1 - L0
        With New Adr(hL2, hd2)
            ad1 = .Ang
            ' A chord longer than the diameter fits no circle of radius R; dataErr is set and
            ' calCircle returns Nothing.
            If .Lth > 2 * R Then
                MsgBox("园弧数据错误，请检查！")
                dataErr = True
                Exit Function
            End If
            a = 0.5 * .Lth
        End With

        ' The centre lies on the perpendicular to the chord, and Dr picks the side. Any other Dr
        ' leaves a2 at 0.
        If Dr = 3 Then a2 = ad1 + pi / 2 '顺时针
        If Dr = 2 Then a2 = ad1 - pi / 2 ' 逆时针
        If a2 > 2 * pi Then a2 = a2 - 2 * pi

        ' Distance from the chord midpoint to the centre by Pythagoras, e.g. R=5 and a chord of 8
        ' give a=4, b=3.
        Dim b As Single = Math.Sqrt(R * R - a * a) ' b is arc height
        hL2 = b * Math.Cos(a2)
        hd2 = b * Math.Sin(a2)
        d2(0) = hL + hL2 ' qiu pin point
        d2(1) = hd + hd2
        ' Start and end angles run from the centre to each end point, with D halved to a radius.
        hL = L0 - d2(0)
        hd = D0 / 2 - d2(1)
        bd0 = New Adr(hL, hd)
        d2(2) = bd0.Ang
        hL = L1 - d2(0)
        hd = D1 / 2 - d2(1)
        bd1 = New Adr(hL, hd)
        d2(3) = bd1.Ang
        bd0 = Nothing
        bd1 = Nothing
        Return d2
    End Function
End Class
