Option Strict On
Option Explicit On


Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' 应用程序的StartupNextInstance事件，当我们第二次运行应用程序的时候，
        ''' 此事件发生在第一个实例中
        ''' </summary>
        ''' <param name="sender">发生此事件的对象</param>
        ''' <param name="e">对事件的参数包含输入命令行参数</param>
        ''' <remarks></remarks>
        Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            'do something action on First Instance 
            Microsoft.VisualBasic.MsgBox("SimuNCLathe2009已经运行！")

        End Sub
    End Class


End Namespace
