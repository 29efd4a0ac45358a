''' <summary>
''' Declares entry points of the native RWA_LogFile library for Platform Invoke calls, plus bit
''' constants for open options. There are two families: the LF functions and the RWA_LF functions,
''' whose open calls also take integers for an output pattern and off and on cycle limits. Each open
''' function returns an Integer, and the close, print, flush and enable functions take an Integer
''' nHandle. No Ansi, Unicode or Auto modifier is given, so every String argument is marshalled as
''' an ANSI string.
''' </summary>
Module RWA_LogFile
    Public Declare Function LFOpen Lib "RWA_LogFile" (ByVal nFName As String, ByVal nFileCountMax As Integer, ByVal nFileSizeMax As Integer) As Integer
    ''' <summary>
    ''' Unlike LFOpen, the count and size arguments here are strings, passed along with a section
    ''' name and nProfile instead of as numbers.
    ''' </summary>
    Public Declare Function LFOpenFromProfile Lib "RWA_LogFile" (ByVal nSection As String, ByVal nFName As String, ByVal nFileCountMaxEntry As String, ByVal nFileSizeMaxEntry As String, ByVal nProfile As String) As Integer
    Public Declare Function LFClose Lib "RWA_LogFile" (ByVal nHandle As Integer) As Integer
    Public Declare Function LFIsOpen Lib "RWA_LogFile" (ByVal nHandle As Integer) As Integer
    Public Declare Function LFPrint Lib "RWA_LogFile" (ByVal nHandle As Integer, ByVal nString As String) As Integer
    Public Declare Function LFFlush Lib "RWA_LogFile" (ByVal nHandle As Integer) As Integer
    Public Declare Function LFEnableFlush Lib "RWA_LogFile" (ByVal nHandle As Integer, ByVal nEnable As Integer) As Integer
    Public Declare Function LFEnableMilliseconds Lib "RWA_LogFile" (ByVal nHandle As Integer, ByVal nEnable As Integer) As Integer
    Public Declare Function LFEnableExclusionAccess Lib "RWA_LogFile" (ByVal nHandle As Integer, ByVal nEnable As Integer) As Integer
    Public Declare Function LFSetBufferLength Lib "RWA_LogFile" (ByVal nHandle As Integer, ByVal nLength As Integer) As Integer
    ''' <summary>
    ''' nOptions is a bit mask built from the LF_OPEN constants below; for example
    ''' LF_OPEN_DISABLEFLUSH Or LF_OPEN_ENABLEMILLISECONDS gives 1 Or 2 = 3.
    ''' </summary>
    Public Declare Function LFOpenEx Lib "RWA_LogFile" (ByVal nFName As String, ByVal nFileCountMax As Integer, ByVal nFileSizeMax As Integer, ByVal nOptions As Integer) As Integer
    Public Declare Function LFOpenFromProfileEx Lib "RWA_LogFile" (ByVal nSection As String, ByVal nFName As String, ByVal nFileCountMaxEntry As String, ByVal nFileSizeMaxEntry As String, ByVal nOptionsEntry As String, ByVal nProfile As String) As Integer
    Public Declare Function RWA_LFOpen Lib "RWA_LogFile" (ByVal nFName As String, ByVal nFileCountMax As Integer, ByVal nFileSizeMax As Integer, ByVal nOptions As Integer, ByVal nOutputPattern As Integer, ByVal nOffCycleMax As Integer, ByVal nOnCycleMax As Integer) As Integer
    Public Declare Function RWA_LFOpenFromProfile Lib "RWA_LogFile" (ByVal nSection As String, ByVal nFName As String, ByVal nFileCountMaxEntry As String, ByVal nFileSizeMaxEntry As String, ByVal nOptionsEntry As String, ByVal nOutputPatternEntry As String, ByVal nOffCycleMaxEntry As String, ByVal nOnCycleMaxEntry As String, ByVal nProfile As String) As Integer
    Public Declare Function RWA_LFClose Lib "RWA_LogFile" (ByVal nHandle As Integer) As Integer
    ''' <summary>
    ''' Only nHandle and nPatternNo must be supplied; omitted arguments pass -1, -1 and an empty
    ''' string. The MarshalAs attribute states ANSI pointer marshalling for nString explicitly.
    ''' </summary>
    Public Declare Function RWA_LFPrint Lib "RWA_LogFile" (ByVal nHandle As Integer, ByVal nPatternNo As Integer, Optional ByVal nMessageID As Integer = -1, Optional ByVal nFlag As Integer = -1, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> Optional ByVal nString As String = "") As Integer
    Public Declare Function RWA_LFIsOpen Lib "RWA_LogFile" (ByVal nHandle As Integer) As Integer
    Public Declare Function RWA_LFFlush Lib "RWA_LogFile" (ByVal nHandle As Integer) As Integer
    Public Declare Function RWA_LFEnableFlush Lib "RWA_LogFile" (ByVal nHandle As Integer, ByVal nEnable As Integer) As Integer
    Public Declare Function RWA_LFEnableMilliseconds Lib "RWA_LogFile" (ByVal nHandle As Integer, ByVal nEnable As Integer) As Integer
    Public Declare Function RWA_LFEnableExclusionAccess Lib "RWA_LogFile" (ByVal nHandle As Integer, ByVal nEnable As Integer) As Integer
    Public Declare Function RWA_LFSetBufferLength Lib "RWA_LogFile" (ByVal nHandle As Integer, ByVal nLength As Integer) As Integer
    ''' <summary>
    ''' Each constant is a distinct single bit (1, 2, 4, 65536, 131072), so they combine with Or
    ''' without overlap. The Short ones widen to Integer when passed as nOptions.
    ''' </summary>
    Public Const LF_OPEN_DISABLEFLUSH As Short = 1
    Public Const LF_OPEN_ENABLEMILLISECONDS As Short = 2
    Public Const LF_OPEN_DISABLEEXCLUSIONACCESS As Short = 4
    ''' <summary>
    ''' 65536 and 131072 exceed the Short maximum of 32767, so these two must be Integer.
    ''' </summary>
    Public Const LF_OPEN_ENABLECOMPUTERNAME As Integer = 65536
    Public Const LF_OPEN_ENABLEUSERNAME As Integer = 131072
End Module
