' Thin wrappers over the kernel32 ini-file functions for reading and writing one key in one
' section of an ini file. The password routines use them with section "System" and key "Ps".
' PutIniString turns the API's non-zero success result into True.
Imports System.Text

Public Module Mdl_Ini

    ''' <summary>
    ''' Windows APIを定義するクラス
    ''' </summary>
    Public Class Win32API

        ' ini file read API
        <System.Runtime.InteropServices.DllImport("KERNEL32.DLL", EntryPoint:="GetPrivateProfileString", CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
        Public Shared Function GetPrivateProfileString( _
                ByVal lpAppName As String, _
                ByVal lpKeyName As String, _
                ByVal lpDefault As String, _
                ByVal lpReturnedString As StringBuilder, _
                ByVal nSize As Integer, _
                ByVal lpFileName As String) As Integer
        End Function

        ' ini file write API
        <System.Runtime.InteropServices.DllImport("KERNEL32.DLL", EntryPoint:="WritePrivateProfileString", CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
        Public Shared Function WritePrivateProfileString( _
            ByVal lpApplicationName As String, _
            ByVal lpKeyName As String, _
            ByVal lpString As String, _
            ByVal lpFileName As String) As Integer
        End Function

    End Class

    ''' <summary>
    ''' ini file read API
    ''' </summary>
    Public Function GetIniString(lpSection As String,
            lpKeyName As String,
            lpFileName As String, Optional defval As String = "") As String
        ' The buffer holds 1024 characters, so longer values come back truncated; when the key or
        ' file is missing the API copies defval into the buffer instead.
        Dim strRet As New StringBuilder(1024)
        ' ini file read
        Win32API.GetPrivateProfileString(lpSection, lpKeyName, defval, strRet, 1024, lpFileName)
        Return strRet.ToString()


    End Function

    ''' <summary>
    ''' ini file write API
    ''' </summary>
    Public Function PutIniString(ByVal lpSection As String, _
        ByVal lpKeyName As String, _
        ByVal lpValue As String, _
        ByVal lpFileName As String) As Boolean
        ' ini file write
        Return (Win32API.WritePrivateProfileString(lpSection, lpKeyName, lpValue, lpFileName) <> 0)
    End Function

End Module
