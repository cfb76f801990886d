' An about dialog whose single label switches between two Chinese text blocks, a program
' description and an author profile. Each Command1 click swaps the block. Load fills in the
' program description first, and Command2 closes the form.
Option Strict Off
Option Explicit On
Friend Class frmAbout
    
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' The button caption is the only toggle state. Each branch must set the caption that the
		' other branch tests, or the toggle sticks on one text.
		If Command1.Text = "关于本软件" Then
			' This must match the text set in frmAbout_Load, so that clicking back restores what
			' the form opened with.
			Label1.Text = "数控车床通用模拟系统" & vbCr & "SimuNcLatheV3.1" & vbCr & "作者：李明" & vbCr & "欢迎提出宝贵意见。" & vbCr & "Email:author@mail.example" & vbCr & "http://blog.example/author" & vbCr & "QQ:10000000" & vbCr & "V1.0版完成日期：2008/3/18" & vbCr & "V3.0版完成日期：2009/9/2"
			Command1.Text = "关于作者"
		Else
			' Lines are separated by vbCr, as in the other text block.
			Label1.Text = "本软件作者简介：" & vbCr & "    李明，浙江嘉兴人，1944年出生" & vbCr & "，机械工程师，曾在杭州重型机械厂" & vbCr & "，嘉兴市秀洲区经贸局等单位工作，" & vbCr & "2005年退休，现受聘于某民营企业" & vbCr & "，从事数控教育，CAD设计等。" & vbCr & vbCr & "  作者的其他主要软件：" & vbCr & "*Autocad机械制图小工具(Acadtools)" & vbCr & "*Acad3Dtools(Autocad三维制图小工具)" & vbCr & "*SelidEdge工程图辅助工具" & vbCr & "*新世纪年历设计程序" & vbCr & "*数码相片浏览与编辑器"
			Command1.Text = "关于本软件"
		End If
	End Sub
	
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		Me.Close()
	End Sub
	
	Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' This is the same text as the first branch of Command1_Click, so edit both together.
		Label1.Text = "数控车床通用模拟系统" & vbCr & "SimuNcLatheV3.1" & vbCr & "作者：李明" & vbCr & "欢迎提出宝贵意见。" & vbCr & "Email:author@mail.example" & vbCr & "http://blog.example/author" & vbCr & "QQ:10000000" & vbCr & "V1.0版完成日期：2008/3/18" & vbCr & "V3.0版完成日期：2009/9/2"
	End Sub
End Class
