' Keeps a per-machine usage record that decides whether the simulator may start without a login.
' logfile creates or reads a text file in the Windows system folder, which it finds through
' GetFolderPath. A registry value read beforehand lets wreg tell a first start apart from a
' deleted file. The file's first line holds a serial, SN plus six digits. Its last line is either
' one of several fixed marker strings or a counter that grows by 64 on each start. The result is
' left in the public flags Log, Used100 and NeedntLog.
Imports Microsoft.VisualBasic.Compatibility

Module UserLog

    Public Used100, NeedntLog As Boolean
    Public sNumber As String
    Public regKey As String
    Private lostLog As Boolean
    ''' <summary>
    ''' Shell folder ids for SHGetFolderPath; only CSIDL_SYSTEM is used here.
    ''' </summary>
    Private Const CSIDL_ADMINTOOLS As Integer = 48
    Private Const CSIDL_ALTSTARTUP As Integer = 29
    Private Const CSIDL_APPDATA As Integer = 26
    Private Const CSIDL_BITBUCKET As Integer = 10
    Private Const CSIDL_CONTROLS As Integer = 3
    Private Const CSIDL_COOKIES As Integer = 33
    Private Const CSIDL_DESKTOP As Integer = 0
    Private Const CSIDL_DESKTOPDIRECTORY As Integer = 16
    Private Const CSIDL_FAVORITES As Integer = 6
    Private Const CSIDL_FONTS As Integer = 20
    Private Const CSIDL_HISTORY As Integer = 34
    Private Const CSIDL_INTERNET As Integer = 1
    Private Const CSIDL_INTERNET_CACHE As Integer = 32
    Private Const CSIDL_LOCAL_APPDATA As Integer = 28
    Private Const CSIDL_DRIVES As Integer = 17
    Private Const CSIDL_MYPICTURES As Integer = 39
    Private Const CSIDL_NETHOOD As Integer = 19
    Private Const CSIDL_NETWORK As Integer = 18
    Private Const CSIDL_PRINTERS As Integer = 4
    Private Const CSIDL_PRINTHOOD As Integer = 27
    Private Const CSIDL_PERSONAL As Integer = 5
    Private Const CSIDL_PROGRAM_FILES As Integer = 38
    Private Const CSIDL_PROGRAM_FILESX86 As Integer = 42
    Private Const CSIDL_PROGRAMS As Integer = 2
    Private Const CSIDL_PROGRAM_FILES_COMMON As Integer = 43
    Private Const CSIDL_PROGRAM_FILES_COMMONX86 As Integer = 44
    Private Const CSIDL_RECENT As Integer = 8
    Private Const CSIDL_SENDTO As Integer = 9
    Private Const CSIDL_STARTMENU As Integer = 11
    Private Const CSIDL_STARTUP As Integer = 7
    Private Const CSIDL_SYSTEM As Integer = 37
    Private Const CSIDL_SYSTEMX86 As Integer = 41
    Private Const CSIDL_TEMPLATES As Integer = 21
    Private Const CSIDL_PROFILE As Integer = 40
    Private Const CSIDL_WINDOWS As Integer = 36
    Private Const CSIDL_COMMON_ADMINTOOLS As Integer = 47
    Private Const CSIDL_COMMON_ALTSTARTUP As Integer = 30
    Private Const CSIDL_COMMON_APPDATA As Integer = 35
    Private Const CSIDL_COMMON_DESKTOPDIRECTORY As Integer = 25
    Private Const CSIDL_COMMON_DOCUMENTS As Integer = 46
    Private Const CSIDL_COMMON_FAVORITES As Integer = 31
    Private Const CSIDL_COMMON_PROGRAMS As Integer = 23
    Private Const CSIDL_COMMON_STARTMENU As Integer = 22
    Private Const CSIDL_COMMON_STARTUP As Integer = 24
    Private Const CSIDL_COMMON_TEMPLATES As Integer = 45
    Private Const CSIDL_FLAG_Create As Integer = &H8000
    Private Const CSIDL_FLAG_DONT_VERIFY As Short = &H4000
    Private Const CSIDL_FLAG_MASK As Short = &HFF00S
    Private Const SHGFP_TYPE_CURRENT As Short = 0
    Private Const SHGFP_TYPE_DEFAULT As Short = 1
    Declare Function SHGetFolderPath Lib "shfolder.dll" Alias "SHGetFolderPathA" (ByVal hWndOwner As Integer, ByVal nFolder As Integer, ByVal hToken As Integer, ByVal dwReserved As Integer, ByVal lpszPath As String) As Integer
    Function GetFolderPath(ByRef hWndOwner As Integer, ByRef CSIDL As Integer) As String
        ' The ANSI entry point fills a fixed 255-character buffer. On a zero result the path is
        ' cut at the first null character. On any other result the function returns Nothing.
        Dim fxdPath As New VB6.FixedLengthString(255)
        Dim lResult As Integer
        lResult = SHGetFolderPath(hWndOwner, CSIDL, 0, 0, fxdPath.Value)
        If lResult = 0 Then
            GetFolderPath = Microsoft.VisualBasic.Left(fxdPath.Value, InStr(fxdPath.Value, vbNullChar) - 1)
        End If

    End Function
    Sub logfile()
        Dim Line_input As String, sNum
        On Error GoTo Err_file


        Randomize()

        ' Str puts a space before a positive number, so Trim leaves up to six digits. The padding
        ' below makes them six, so 4321 becomes 004321 and then SN004321.
        sNumber = Trim(Left(Str(Int(Rnd(1) * 1000000)), 7))
        If Len(sNumber) = 5 Then
            sNumber = "0" & sNumber
        End If
        If Len(sNumber) = 4 Then
            sNumber = "00" & sNumber
        End If
        If Len(sNumber) = 3 Then
            sNumber = "000" & sNumber
        End If
        If Len(sNumber) = 2 Then
            sNumber = "0000" & sNumber
        End If
        If Len(sNumber) = 1 Then
            sNumber = "00000" & sNumber
        End If
        sNumber = "SN" & sNumber 'SNxxxxxx
        Dim FileRule
        FileRule = GetFolderPath(0, CSIDL_SYSTEM) & "\simunc.log"
        ' regKey is "nowrite" only if the registry value was never written.
        regKey = GetSetting("simunclathe", "main", "ncname", "nowrite")
        If Dir(FileRule) = "" Then  'dir(path)= " " means that the file not exist
            ' With no file, a first start creates it. A start where the registry value already
            ' exists is refused through lostLog.
            wreg()
            If lostLog = True Then
                Log = False
            Else
                Log = True

                sNum = "Don't forget these years:"
                FileOpen(1, FileRule, OpenMode.Append) 'fileOpen
                PrintLine(1, sNumber)
                PrintLine(1, sNum)
                PrintLine(1, "**********1957*********************************")
                PrintLine(1, "**************1958*****************************")
                WriteLine(1, "******************1959*************************")
                PrintLine(1, "**********************1960*********************")
                PrintLine(1, "**************************1966-1976************")
                PrintLine(1, "***********************************1989********")
                ' The counter starts at 64, the smallest value the existing-file branch accepts.
                PrintLine(1, 64)
                FileClose(1) 'fileclose

            End If
        Else
            FileOpen(2, FileRule, OpenMode.Input)
            ' The serial from the file replaces the generated one, and the loop leaves only the
            ' last line in Line_input.
            Line_input = LineInput(2)
            sNumber = Line_input
            Do While Not EOF(2)
                Line_input = LineInput(2)
            Loop
            FileClose(2) 'fileclose
            ' A last line equal to one of these fixed strings skips counting and allows full use
            ' without a login.
            If (Line_input <> "Don't forget the day:June 4 1989") And _
                (Line_input <> "Spring in 1989") And _
                (Line_input <> "June 4,1989") And _
                (Line_input <> "1989/6/4") And _
                (Line_input <> "19890604") And _
                (Line_input <> "1989/06/04") And _
                (Line_input <> "1989.6.4") And _
                (Line_input <> "1989年6月4日") And _
                (Line_input <> "Remember the day:June 4,1989") And _
                (Line_input <> "难忘的1989") Then
                If IsNumeric(Line_input) = False Then
                    MsgBox("登录文件损坏，可按guest用户登录，有问题请与作者联系") : Log = False : Exit Sub
                Else
                    ' The counter must be a positive multiple of 64, so a value such as 100 or 0
                    ' is reported as a damaged file.
                    If (CDbl(Line_input) Mod 64 <> 0) Or (CDbl(Line_input) < 64) Then
                        MsgBox("登录文件损坏，可按guest用户登录，有问题请与作者联系") : Log = False : Exit Sub
                    End If

                    Dim sNum1 As Integer
                    ' The file is rewritten with the counter raised by 64, so 128 becomes 192. The
                    ' value read on a start is 64 times the number of earlier starts.
                    sNum1 = CInt(CDbl(Line_input) + 64)
                    FileOpen(2, FileRule, OpenMode.Output)
                    PrintLine(2, sNumber)
                    PrintLine(2, "Don't forget these years:")
                    PrintLine(2, "**********1957*********************************")
                    PrintLine(2, "**************1958*****************************")
                    PrintLine(2, "******************1959*************************")
                    PrintLine(2, "**********************1960*********************")
                    PrintLine(2, "**************************1966-1976************")
                    PrintLine(2, "***********************************1989********")
                    PrintLine(2, sNum1)
                    FileClose(2) 'fileclose

                    ' 5120 is 80 steps of 64, so a login is needed from the 82nd start on. The
                    ' notice appears only when the value read is 5184 or 5248, and later starts
                    ' are silent.
                    If CDbl(Line_input) > 5120 Then
                        Used100 = True
                        If CDbl(Line_input) <= 5248 Then
                            MsgBox("你使用本软件已超过80次，希望你对这个软件提出宝贵意见，同时向作者索取登录资料，" + vbCr + "现在起要求登录后使用，（你也可以采用guest方式登录）")
                        End If
                        Log = False

                    Else
                        Log = True
                        Used100 = False

                    End If
                    NeedntLog = False


                End If
            Else

                NeedntLog = True
                Used100 = True
                Log = True
                MsgBox("欢迎使用数控车床通用模拟工具")
            End If
        End If

        Exit Sub
' Any runtime error in logfile, such as a missing or unreadable line, ends here with Log False.
Err_file:
        MsgBox("登录文件损坏，可按guest用户登录，有问题请与作者联系")
        Log = False
    End Sub
    Sub wreg()

        On Error GoTo errReg
        ' If the registry value exists while the file is missing, the file was removed after an
        ' earlier start, so lostLog is set. Otherwise this is the first start, and the values
        ' written here make later starts take the first branch.
        If regKey <> "nowrite" Then
            MsgBox("登录文件丢失！可按guest用户登录，有问题请与作者联系")
            lostLog = True
        Else
            SaveSetting("simunclathe", "main", "ncname", "gsk980")
            SaveSetting("simunclathe", "main", "Beijing", "19890604")
        End If
        Exit Sub
errReg:
        ' A failed registry write ends the whole application through End.
        MsgBox("系统设置失败！请暂时关闭防毒程序后重试")
        End

    End Sub

End Module
