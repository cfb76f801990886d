<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTool
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtB1 = New System.Windows.Forms.TextBox
        Me.txtB2 = New System.Windows.Forms.TextBox
        Me.txtL1 = New System.Windows.Forms.TextBox
        Me.txtL2 = New System.Windows.Forms.TextBox
        Me.txtB3 = New System.Windows.Forms.TextBox
        Me.txtdrD = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.ItemHeight = 12
        Me.ListBox1.Location = New System.Drawing.Point(12, 12)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(150, 172)
        Me.ListBox1.TabIndex = 0
        '
        'Label1 .. Label6
        '
        Me.Label1.Location = New System.Drawing.Point(172, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 16)
        Me.Label1.Text = "刀片宽"
        Me.Label2.Location = New System.Drawing.Point(172, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 16)
        Me.Label2.Text = "刀头宽"
        Me.Label3.Location = New System.Drawing.Point(172, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 16)
        Me.Label3.Text = "刀头长"
        Me.Label4.Location = New System.Drawing.Point(172, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 16)
        Me.Label4.Text = "刀杆长"
        Me.Label5.Location = New System.Drawing.Point(172, 123)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 16)
        Me.Label5.Text = "刀头边宽"
        Me.Label6.Location = New System.Drawing.Point(172, 150)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(70, 16)
        Me.Label6.Text = "内孔直径"
        '
        'txtB1, txtB2, txtL1, txtL2, txtB3, txtdrD
        '
        Me.txtB1.Location = New System.Drawing.Point(248, 12)
        Me.txtB1.Name = "txtB1"
        Me.txtB1.Size = New System.Drawing.Size(60, 21)
        Me.txtB1.TabIndex = 1
        Me.txtB2.Location = New System.Drawing.Point(248, 39)
        Me.txtB2.Name = "txtB2"
        Me.txtB2.Size = New System.Drawing.Size(60, 21)
        Me.txtB2.TabIndex = 2
        Me.txtL1.Location = New System.Drawing.Point(248, 66)
        Me.txtL1.Name = "txtL1"
        Me.txtL1.Size = New System.Drawing.Size(60, 21)
        Me.txtL1.TabIndex = 3
        Me.txtL2.Location = New System.Drawing.Point(248, 93)
        Me.txtL2.Name = "txtL2"
        Me.txtL2.Size = New System.Drawing.Size(60, 21)
        Me.txtL2.TabIndex = 4
        Me.txtB3.Location = New System.Drawing.Point(248, 120)
        Me.txtB3.Name = "txtB3"
        Me.txtB3.Size = New System.Drawing.Size(60, 21)
        Me.txtB3.TabIndex = 5
        Me.txtdrD.Location = New System.Drawing.Point(248, 147)
        Me.txtdrD.Name = "txtdrD"
        Me.txtdrD.Size = New System.Drawing.Size(60, 21)
        Me.txtdrD.TabIndex = 6
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Lime
        Me.Button1.Location = New System.Drawing.Point(248, 178)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(60, 25)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "确定"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'frmTool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(320, 214)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtB1)
        Me.Controls.Add(Me.txtB2)
        Me.Controls.Add(Me.txtL1)
        Me.Controls.Add(Me.txtL2)
        Me.Controls.Add(Me.txtB3)
        Me.Controls.Add(Me.txtdrD)
        Me.Controls.Add(Me.Button1)
        Me.Name = "frmTool"
        Me.Text = "设置刀具"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtB1 As System.Windows.Forms.TextBox
    Friend WithEvents txtB2 As System.Windows.Forms.TextBox
    Friend WithEvents txtL1 As System.Windows.Forms.TextBox
    Friend WithEvents txtL2 As System.Windows.Forms.TextBox
    Friend WithEvents txtB3 As System.Windows.Forms.TextBox
    Friend WithEvents txtdrD As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
