Module MdlVar
    Public is_1024 As Boolean 'true-1024*768分辨率-small
    Public highSpeed As Boolean 'true-hsc, true-No high speed cuting
    Public speedStep As Int16 = 5   'the step by press up down key
    Public scrawSpeed As Single = 4
    ''' <summary>
    ''' Holds 200 macro variables, indices 0 to 199. MacroHz writes letter values into 0 to 25, and
    ''' 30 and 32 on each subprogram call.
    ''' </summary>
    Public hzV(199) As Single
    Public dataErr As Boolean  ' ncType gotCmds
    Public Esp As Boolean 'the operation  of pause =true  or exit=false
    Public endPrg As Boolean ' true- the progress is end
    Public ncType As Int16 '1-mitu,2--fanuc ,4--siemens
    Public m_Pause As Boolean '代表程序执行过程是否存在暂停命令
    Public hindTool As Boolean '是否隐藏工件、夹具一死刀头之外的刀具
    Public Log As Boolean 'true--show gsk980 logical when siemens prgram run.
    Public tmpLog As Boolean 'the temp varible of Log
    Public subprgSms As Boolean 'true--the subprogram call from siemens
End Module
