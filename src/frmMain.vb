''' <summary>
''' Main window of a CNC turning simulation: it draws the stock blank into an off-screen bitmap
''' shown in PictureBox1, jogs the tool with the arrow keys in manual mode, and sends the run button
''' either to a single typed G-code line or to the program form's run loop, depending on workType.
''' The Shared fields hold the blank sizes, the drawing scale and the offsets that map model units
''' to pixels. Command2 must switch the NC system on before the mode options, Command1 and Command4
''' are enabled. The running counter and the quitting flag let ext postpone closing until every
''' nested Command4 click has returned.
''' </summary>
Public Class frmMain
    Public paintDo As Boolean
    Dim xx As Single 'x座标位置

    Public clstool1 As New ClsTool
    Public frmPrg1 As frmPrg
    Public frmPrg_sub As frmPrg
    Public subPrg_980_1 As subPrg_980

    ''' <summary>
    ''' bDn and bLn are the outer diameter and length of the blank, and bDn_in and bLn_in the inner
    ''' bore; drawWk draws the bore flush with the right-hand end of the blank.
    ''' </summary>
    Public Shared bDn, bLn,  bDn_in, bLn_in As Single 'picture 毛坯
    ''' <summary>
    ''' Model units are multiplied by per to get pixels in drawWk and divided by it in the
    ''' mouse-click conversion.
    ''' </summary>
    Public Shared per As Single '绘图比例
    '毛坯
    Public Shared offHD As Single
    ''' <summary>
    ''' offL is subtracted after scaling, so a pixel column X maps to Z = X/per - offL.
    ''' </summary>
    Public Shared offL As Single '画布面原偏移量
    Public Shared D, hD, L As Single '绘图毛坯直径
    Public Shared Dnow As Single '当前直径
    Public Shared Lnow As Single '当前长度
    Public Shared Xp, Yp As Single ' x,y绘图比例。pic比例=Xp:Yp
    Public Shared Xpnow, Ypnow As Single '当前绘图面坐标 公式=(D-Dnow)*Yp-(D-L)*per
    ''' <summary>
    ''' drawWk rebuilds gr (drawing into bm) and gr1 (drawing straight onto the PictureBox) each
    ''' time it runs, and disposes the previous pair first.
    ''' </summary>
    Public Shared gr As System.Drawing.Graphics   '定义一个对象
    Public Shared bm As System.Drawing.Bitmap  '创建一张图
    Public Shared gr1 As System.Drawing.Graphics '设定屏幕上的绘图图面

    ''' <summary>
    ''' The Option1 handler sets this from the last digit of the radio button's name, and Command4
    ''' acts on the values 0 to 3.
    ''' </summary>
    Public Shared workType As Short '系统工作状态 0面板手动 1gsk980G指令操作 2几何三角G指令操作
    Public Shared Ready As Boolean 'NC系统启动
    Public Shared Dref, Lref As Single '刀具参考点直径

    ''' <summary>
    ''' This holds the previous key so that KeyDown can skip the first event of each new key.
    ''' </summary>
    Private lastKeyCode As Short '上面一键码
    Private running As Short, quitting As Boolean ' Run's clicks on the way (单段 nests them); ext waits for them


    Private Sub m11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m11.Click
        ' Form2 opens only after a login has set Log or tmpLog; otherwise the login form is shown.
        If Log Or tmpLog Then
            Form2.Show()
        Else
            MsgBox("请在登录窗口登录！")
            frmlog.Show()
        End If
    End Sub
    ''' <summary>
    ''' The blank is drawn into a fresh bitmap sized to the PictureBox. Example: bDn=50, offHD=40,
    ''' per=2 gives hh1=15, so the black rectangle starts at y=30 px, is 100 px tall and is centred
    ''' on y=80 = offHD*per.
    ''' </summary>
    Public Sub drawWk()
        ' drawWk is called again before each run, so the Graphics objects from the previous call
        ' are released before new ones replace them.
        If gr IsNot Nothing Then gr.Dispose()
        If gr1 IsNot Nothing Then gr1.Dispose()
        bm = New Bitmap(PictureBox1.ClientSize.Width, PictureBox1.ClientSize.Height)
        gr = Graphics.FromImage(bm)  '将bm和gr建立链接

        gr1 = PictureBox1.CreateGraphics()   '设定屏幕上的绘图图面

        ' If either outer dimension is zero, the new bitmap stays blank and PictureBox1.Image is
        ' not replaced.
        If bLn > 0 And bDn > 0 Then

            Dim hh1, DD1 As Single
            DD1 = bDn
            hh1 = offHD - 0.5 * bDn
            Dim hh2, DD2 As Single
            DD2 = bDn_in
            hh2 = offHD - 0.5 * bDn_in

            gr.FillRectangle(Brushes.Black, 0, hh1 * per, bLn * per, DD1 * per) '外圆柱区
            Dim c As Color = Color.FromArgb(255, 192, 255, 255) '内圆柱区色
            Dim b1 As New SolidBrush(c)
            ' The bore starts at (bLn - bLn_in)*per. Example: bLn=100, bLn_in=30, per=2 gives
            ' x=140 px and a width of 59 px, because one pixel is taken off the width.
            gr.FillRectangle(b1, (bLn - bLn_in) * per, hh2 * per, bLn_in * per - 1, DD2 * per)
            b1.Dispose()

            PictureBox1.Image = bm
        End If
    End Sub

    ''' <summary>
    ''' Jogging works only in manual mode (workType 0). Each accepted key event asks moveType for a
    ''' rapid move of 0.5, or of 2 with Shift held.
    ''' </summary>
    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim keyVal As Short
        keyVal = e.KeyCode
        '定义光标键控制车座

        If workType <> 0 Then Exit Sub
        ' The first event of a new key only records the key and pumps messages, so no move
        ' happens. Holding Left therefore moves nothing on the first event, and each auto-repeat
        ' event after that moves 0.5.
        If keyVal <> lastKeyCode Then
            '按下键不放的低重复处理
            lastKeyCode = keyVal
            Dim i As Short
            For i = 0 To 20
                Application.DoEvents()
            Next i
            Exit Sub
        End If

        ' mvType is set before Lnext or Dnext so that moveType.main carries out the step as a G00
        ' move.
        moveType.mvType = mvG00
        ' Shift gives a step of 2, otherwise 0.5.
        ' Up and Down change the diameter, Left and Right the length.
        Select Case keyVal
            ' Left and Right change the length (Lnow), and Up and Down change the diameter (Dnow);
            ' Up and Left make the value smaller.
            Case Keys.Left '←轴右
                If e.Shift Then
                    moveType.Lnext = moveType.Lnow - 2
                    Call moveType.main()
                Else
                    moveType.Lnext = moveType.Lnow - 0.5
                    Call moveType.main()
                End If
            Case Keys.Up '车头方向↑
                If e.Shift Then
                    moveType.Dnext = moveType.Dnow - 2
                    Call moveType.main()
                Else
                    moveType.Dnext = moveType.Dnow - 0.5
                    Call moveType.main()
                End If
            Case Keys.Right '→轴左
                If e.Shift Then
                    moveType.Lnext = moveType.Lnow + 2
                    Call moveType.main()
                Else
                    moveType.Lnext = moveType.Lnow + 0.5
                    Call moveType.main()
                End If
            Case Keys.Down '车头方向↓
                If e.Shift Then
                    moveType.Dnext = moveType.Dnow + 2
                    Call moveType.main()
                Else
                    moveType.Dnext = moveType.Dnow + 0.5
                    Call moveType.main()
                End If
        End Select
        lastKeyCode = keyVal
    End Sub

    ''' <summary>
    ''' The window needs a working area at least 800 wide. The nctype setting stored in ncType later
    ''' chooses the line parser in Command4 and the system caption in the Option1 handler.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '检查分辨率自动显示全屏
        Dim dect As System.Drawing.Rectangle
        dect = My.Computer.Screen.WorkingArea
        If dect.Width < 800 Then
            MsgBox("屏幕分辨率至少应设置为800X600，也可设置为1024X768")
            Application.Exit()
            Exit Sub
        End If

        ' Only work areas 1024 or more wide set is_1024 and make the form 700 high.
        If dect.Width >= 1024 Then
            is_1024 = True '1024分辨率系统
            '作适应画布的改动
            Me.Height = 700

        End If

        ncType = My.Settings.nctype
        logfile()
        lblLine.Visible = False
    End Sub

    ''' <summary>
    ''' On Error Resume Next makes each failing Dispose, Close or field clear below fall through to
    ''' the next statement, so shutdown still reaches Application.Exit.
    ''' </summary>
    Public Sub ext()
        On Error Resume Next
        Dim i As Integer
        ' A run, or its wait in 单段 or 暂停, stops as at an emergency stop; the forms close once
        ' Run's click has returned, which calls ext again.
        Esp = True : m_Pause = False : quitting = True
        ' While a Command4 click is on the stack, ext only raises the stop flags and returns.
        ' Command4 calls ext again once its counter is back to zero.
        If running > 0 Then Exit Sub
        Form2.Dispose()
        frmTool.Dispose()
        frmLathe.Dispose()
        frmPrg.Dispose()
        frmAbout.Dispose()
        FrmHelp.Dispose()
        frmlog.Dispose()
        frmVar.Dispose()

        Form2.Close()
        frmTool.Close()
        frmLathe.Close()
        frmPrg.Close()
        frmAbout.Close()
        FrmHelp.Close()
        frmlog.Close()
        frmVar.Close()

        clstool1 = Nothing
        ' frmPrg1 may never have been created; these lines then raise an error, which On Error
        ' Resume Next steps over.
        frmPrg1.prgLines = Nothing
        frmPrg1.prgLns = Nothing
        hzV = Nothing
        Me.Dispose()
        Me.Close()
        Application.Exit()

    End Sub

    Private Sub mend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mend.Click
        Call ext()
    End Sub
    Private Sub m12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m12.Click
        frmTool.Show()
    End Sub

    ''' <summary>
    ''' Toggles Ready. Switching off disables the mode options and both run buttons. Switching on
    ''' clears Esp and enables the options.
    ''' </summary>
    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        If Ready Then
            Ready = False
            Option1(0).Enabled = False
            Option1(1).Enabled = False
            Option1(2).Enabled = False
            Option1(3).Enabled = False
            Command2.Text = "数控系统启动"
            Command2.BackColor = Color.Lime
            Command1.Enabled = False
            Command1.BackColor = Color.LightGray
            Command4.Enabled = False
            Command4.BackColor = Color.LightGray
        Else
            ' With no blank defined, a logged-in user gets Form2 and the system still starts; a
            ' user who is not logged in is sent to the login form and the system stays off.
            If bLn = 0 Or bDn = 0 Then
                If Log Or tmpLog Then
                    Form2.Show()
                Else
                    MsgBox("请在登录窗口登录！")
                    frmlog.Show()
                    Exit Sub
                End If
            End If
            Ready = True
            Option1(0).Enabled = True
            Option1(1).Enabled = True
            Option1(2).Enabled = True
            Option1(3).Enabled = True
            Command2.Text = "数控系统关闭"
            Command2.BackColor = Color.Fuchsia
            Esp = False
            ' Command4 is enabled here only for the program modes 2 and 3; modes 0 and 1 get it
            ' from the Option1 handler.
            If workType = 2 Or workType = 3 Then
                Command4.Enabled = True
                Command4.BackColor = Color.Lime
            End If

            ' This uses Or, so one non-zero blank dimension is enough to enable the
            ' reference-point button.
            If bLn > 0 Or bDn > 0 Then
                Command1.Enabled = True
                Command1.BackColor = Color.Lime
            End If
            txtDnow.BackColor = Color.White
            txtLnow.BackColor = Color.White
        End If

    End Sub

    ''' <summary>
    ''' The reference point is set at 90% of the picture's height and width, converted to model
    ''' coordinates. Example: height 400, per=2, offHD=40 gives Dref=(180-40)*2=280; width 600 with
    ''' offL=10 gives Lref=270-10=260.
    ''' </summary>
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click

        Dref = ((0.9 * PictureBox1.Size.Height) / per - offHD) * 2 '刀具参考点直径
        Lref = 0.9 * PictureBox1.Size.Width / per - offL '刀具参考点Z

        ' A tool that already has a position moves to the reference point by G00, with tool "01"
        ' when none is set. Otherwise tool 01 is only drawn there.
        If moveType.Dnow <> 0 Or moveType.Lnow <> 0 Then
            moveType.Dnext = Dref
            moveType.Lnext = Lref
            If moveType.mT = "" Then moveType.mT = "01"
            moveType.mvType = mvG00
            moveType.main()
        Else
            clstool1.showTool("01", Dref, Lref)
            If highSpeed = False Then
                PictureBox1.Refresh()
            End If
        End If




        ' Whichever branch ran, the current and target positions are then forced to the reference
        ' point and dataErr is cleared, so the next move starts from here.
        txtDnow.Text = Dref
        txtLnow.Text = Lref
        moveType.Dnow = Dref
        moveType.Lnow = Lref
        moveType.Dnext = Dref
        moveType.Lnext = Lref
        dataErr = False
        If frmPrg1 Is Nothing Then
        Else
            ' runNumber is reset to 0 whenever a program form exists.
            frmPrg1.runNumber = 0
        End If
    End Sub

    Private Sub Command4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click
        ' This counter stays raised for the whole click, including any nested clicks during
        ' runPrg, so ext cannot close the forms under a running program.
        running += 1

        ' When the Form2 checkbox is ticked, the blank and the tool are redrawn before the run,
        ' except in single-line mode or while a program is already running.
        If Form2.CheckBox1.Checked And workType <> 1 Then
            If frmPrg1 Is Nothing Then
                Call drawWk()
                clstool1.showTool(moveType.mT, moveType.Dnow, moveType.Lnow)
            Else
                If frmPrg1.isRunning = False Then
                    Call drawWk()
                    clstool1.showTool(moveType.mT, moveType.Dnow, moveType.Lnow)
                End If
            End If
        End If

        endPrg = False
        Select Case workType
            Case 0
            Case 1
                Command4.Enabled = False
                Command4.BackColor = Color.LightGray
                ' gLine is late-bound, so any parser class with a Main method fits. ncType 4,
                ' ncType 5 and unknown values all use the GSK980 parser.
                Dim gLine As Object
                Select Case ncType
                    Case 0 'GSK980
                        gLine = New Line_Gsk980(TextBox1.Text)
                    Case 1 'GSK928
                        gLine = New Line_Gsk928(TextBox1.Text)
                    Case 2 'hnc
                        gLine = New line_Hnc(TextBox1.Text)
                    Case 3 'siemens
                        gLine = New line_Siemens(TextBox1.Text)
                    Case 4 'FANUC-0
                        gLine = New Line_Gsk980(TextBox1.Text)
                    Case 5 'KND
                        gLine = New Line_Gsk980(TextBox1.Text)
                    Case Else
                        gLine = New Line_Gsk980(TextBox1.Text)
                End Select
                gLine.Main()
                gLine = Nothing
                Command4.Enabled = True
                Command4.BackColor = Color.Lime
            ' When no program is running, the click starts runPrg with Waiting set to True. If
            ' runPrg returns with endPrg still False, the button stays disabled. A click while the
            ' program is running sets Waiting to False and re-enables the button.
            Case 2
                If frmPrg1 Is Nothing Then
                    MsgBox("请先选择要运行的程序文件！")
                Else
                    If frmPrg1.prgFileName = "" Then
                        MsgBox("请先选择要运行的程序文件！")
                    Else
                        If frmPrg1.isRunning = False Then
                            frmPrg1.Waiting = True
                            '启动运行
                            frmPrg1.runPrg()
                            If endPrg = False Then
                                Command4.Enabled = False '中间停下来
                                Command4.BackColor = Color.LightGray
                            End If
                        Else
                            frmPrg1.Waiting = False
                            Command4.Enabled = True '中间停下来
                            Command4.BackColor = Color.Lime
                        End If
                    End If
                End If
            ' Mode 3 keeps the button disabled for the whole runPrg call and re-enables it when
            ' the call returns.
            Case 3
                If frmPrg1 Is Nothing Then
                    MsgBox("请先选择要运行的程序文件！")
                Else
                    If frmPrg1.prgFileName = "" Then
                        MsgBox("请先选择要运行的程序文件！")
                    Else

                        Command4.Enabled = False '中间停下来
                        Command4.BackColor = Color.LightGray
                        frmPrg1.runPrg()

                        Command4.Enabled = True
                        Command4.BackColor = Color.Lime

                    End If

                End If
        End Select
        ' If ext was asked for during this click, it is called again now and completes once
        ' running has reached zero.
        running -= 1
        If quitting Then ext()
        
    End Sub
    Private Sub Command6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command6.Click

        ' Toggles m_Pause; the caption and colour are set through late binding on sender.
        If Not m_Pause Then

            m_Pause = True
            sender.text = "继续"
            sender.backcolor = Color.Lime
        Else
            m_Pause = False
            sender.text = "暂停"
            sender.backcolor = Color.Pink
        End If
    End Sub

    ''' <summary>
    ''' A right click shows the X value as a diameter, taken from the vertical pixel, and Z from the
    ''' horizontal pixel. Example: Y=200, per=2, offHD=40 gives X=(100-40)*2=120. This works
    ''' whatever the state of the cursor menu item.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim X, Y As Single
            Y = e.Location.Y
            X = e.Location.X

            Y = (Y / per - offHD) * 2
            X = (X / per - offL)
            MsgBox("当前光标位置 Ｘ坐标：" & Y & " ； Ｚ坐标：" & X)

        End If
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Dim redBrush As Brush
        redBrush = Brushes.Red
        If paintDo Then
            ' The rectangle is 25 by 50 pixels at fixed y=250, in screen pixels and not in model
            ' units.
            e.Graphics.FillRectangle(redBrush, xx, 250, 25, 50)
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all four radio buttons. Unchecked events are ignored, and for
    ''' "_Option1_2" the value Val("2") makes workType 2.
    ''' </summary>
    Private Sub _Option1_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Option1_2.CheckedChanged, _Option1_3.CheckedChanged, _Option1_0.CheckedChanged, _Option1_1.CheckedChanged
        If sender.checked = True Then
            workType = Val(Strings.Right(sender.name.ToString, 1))

            ' The line-entry box appears only in single-line mode (1). Modes 2 and 3 show the NC
            ' system caption chosen by ncType.
            If workType = 1 Then
                TextBox1.Visible = True
            Else
                TextBox1.Visible = False
            End If
            If workType > 1 Then
                TextBox2.Visible = True
                Label2.Visible = True
                lblLine.Visible = True
                Select Case ncType
                    Case 0 'GSK980
                        TextBox2.Text = "当前数控系统：GSK980"
                    Case 1 'GSK928
                        TextBox2.Text = "当前数控系统：GSK928"
                    Case 2 'hnc
                        TextBox2.Text = "当前数控系统：华中世纪星HNC"
                    Case 3 'siemens
                        TextBox2.Text = "当前数控系统：西门子801/802"
                    Case 4 'FANUC-0
                        TextBox2.Text = "当前数控系统：FANUC-0"
                    Case 5 'KND
                        TextBox2.Text = "当前数控系统：凯恩帝KND"
                    Case Else
                        TextBox2.Text = "当前数控系统：符合ISO标准的常规数控系统"
                End Select
            Else
                TextBox2.Visible = False
                Label2.Visible = False
                lblLine.Visible = False
            End If
            Command4.Enabled = True
            Command4.BackColor = Color.Lime
        End If
    End Sub

    ''' <summary>
    ''' Any existing program form is closed and replaced, so frmPrg1 always refers to a newly
    ''' created form.
    ''' </summary>
    Private Sub mf1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mf1.Click
        If frmPrg1 Is Nothing Then
            frmPrg1 = New frmPrg
            frmPrg1.Show()
        Else
            frmPrg1.Close()
            frmPrg1 = New frmPrg
            frmPrg1.Show()
        End If
    End Sub

    ''' <summary>
    ''' Works like mf1, and then shows the file-open step on the new form.
    ''' </summary>
    Private Sub mf2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mf2.Click
        If frmPrg1 Is Nothing Then
            frmPrg1 = New frmPrg
            frmPrg1.Show()
            frmPrg1.openFile()
        Else
            frmPrg1.Close()
            frmPrg1 = New frmPrg
            frmPrg1.Show()
            frmPrg1.openFile()
        End If
    End Sub

    Private Sub m13a_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m13a.Click
        frmLathe.Show()
    End Sub

    ''' <summary>
    ''' Toggles the emergency stop Esp. Releasing it also re-enables Command4.
    ''' </summary>
    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        If Esp = False Then
            Esp = True
            Command3.Text = "恢复"
            Command3.BackColor = Color.Lime
            Command3.ForeColor = Color.Black
        Else
            Esp = False
            Command3.Text = "急停"
            Command3.BackColor = Color.Fuchsia
            Command3.ForeColor = Color.Black
            Command4.Enabled = True
            Command4.BackColor = Color.Lime
        End If
    End Sub

    Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click
        calC.calCircle(0, 110, 0, -55, 55, 3)
    End Sub

    Private Sub 测量ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 测量ToolStripMenuItem.Click

    End Sub

    Private Sub 右击显示光标点坐标ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 右击显示光标点坐标ToolStripMenuItem.Click
        ' Only the check mark and the cursor shape change; the right-click readout in
        ' PictureBox1_MouseClick does not depend on them.
        If 右击显示光标点坐标ToolStripMenuItem.Checked Then
            右击显示光标点坐标ToolStripMenuItem.Checked = False
            PictureBox1.Cursor = Cursors.Default
        Else
            右击显示光标点坐标ToolStripMenuItem.Checked = True
            PictureBox1.Cursor = Cursors.Cross
        End If
    End Sub

  
    Private Sub gnrl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gnrl.Click
        simperG.Show()
    End Sub

    Private Sub m52_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m52.Click
        frmAbout.Show()
    End Sub

  
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' When Log is False, the message is shown and ext is called, and ext waits for any running
        ' Command4 click before closing.
        If Not Log Then
            MsgBox("限时版使用时间已到")
            Call Me.ext()
        End If
    End Sub

    Private Sub m10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m10.Click
        frmlog.Show()
    End Sub

    Private Sub m51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m51.Click
        FrmHelp.Show()
    End Sub

    Private Sub MainMenu1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MainMenu1.ItemClicked

    End Sub

    Private Sub 宏变量值ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 宏变量值ToolStripMenuItem.Click
        frmVar.Show()
    End Sub

    Private Sub m13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m13.Click

        ' Only the displayed image is cleared. bm and gr are kept until the next drawWk call.
        Me.PictureBox1.Image = Nothing

    End Sub

End Class
