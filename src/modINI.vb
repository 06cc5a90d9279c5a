' Reads and writes single string values in INI-format files through the Unicode profile functions
' of the Windows kernel32 library. writeIni hands section, key and value straight to the API and
' raises an exception when it reports failure; ReadIni lets the API fill a padded buffer, falling
' back to the given default, then trims it to the reported length.
Option Explicit On
Imports System.Runtime.InteropServices 
Module modINI
 
    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringW" (ByVal lpApplicationName As String, _
                                                            ByVal lpKeyName As String, _
                                                            ByVal lpString As String, _
                                                            ByVal lpFileName As String) As Integer


    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringW" (ByVal lpApplicationName As String, _
                                                             ByVal lpKeyName As String, _
                                                             ByVal lpDefault As String, _
                                                             ByVal lpReturnedString As String, _
                                                             ByVal nSize As Int32, _
                                                             ByVal lpFileName As String) As Int32

    Public Sub writeIni(ByVal iniFileName As String, ByVal Section As String, ByVal ParamName As String, ByVal ParamVal As String)

        '# Edit Value in ini file
        If WritePrivateProfileString(Section, ParamName, ParamVal, iniFileName) = 0 Then Throw New ComponentModel.Win32Exception()
    End Sub

    Public Function ReadIni(ByVal IniFileName As String, ByVal Section As String, ByVal ParamName As String, ByVal ParamDefault As String) As String

        '# Get Value From Ini file
        Dim strTemp As String
        Dim lngStringLength As Long
        ' The 1024-space padding sets the buffer size, so longer values come back truncated.
        strTemp = Space(1024)

        lngStringLength = GetPrivateProfileString(Section, ParamName, ParamDefault, strTemp, Len(strTemp), IniFileName)

        ' The API returns the count of characters copied; for a stored value "abc" it returns 3,
        ' and Left drops the leftover padding.
        Return Left(strTemp, CInt(lngStringLength))
    End Function

End Module
