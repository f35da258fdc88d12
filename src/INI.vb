' Wraps the Win32 private profile functions so that one INI file, named by IniFileName, can be
' read and written by section and entry. Set IniFileName to a full path before calling any
' accessor, because the Win32 calls look in the Windows directory when given a bare file name.
Imports System.Runtime.InteropServices
Imports System.Text

Public Class INI

    ''' <summary>
    ''' Copies at most nSize characters, including the terminating null, into lpReturnedString and
    ''' returns the count copied.
    ''' </summary>
    <DllImport("KERNEL32.DLL", CharSet:=CharSet.Auto)> _
    Public Shared Function GetPrivateProfileString(ByVal lpAppName As String, _
                                                   ByVal lpKeyName As String, _
                                                   ByVal lpDefault As String, _
                                                   ByVal lpReturnedString As StringBuilder, _
                                                   ByVal nSize As Integer, _
                                                   ByVal lpFileName As String) As Integer
    End Function
    ''' <summary>
    ''' CharSet.Auto, as for the reads, so written text does not pass through the system code page.
    ''' </summary>
    <DllImport("KERNEL32.DLL", CharSet:=CharSet.Auto)> _
    Public Shared Function WritePrivateProfileString(ByVal lpAppName As String, _
                                                     ByVal lpKeyName As String, _
                                                     ByVal lpString As String, _
                                                     ByVal lpFileName As String) As Integer
    End Function
    ''' <summary>
    ''' Returns nDefault when the key is missing; otherwise it parses the value as an integer.
    ''' </summary>
    <DllImport("KERNEL32.DLL", CharSet:=CharSet.Auto)> _
    Public Shared Function GetPrivateProfileInt(ByVal lpAppName As String, _
                                                ByVal lpKeyName As String, _
                                                ByVal nDefault As Integer, _
                                                ByVal lpFileName As String) As Integer
    End Function

    'IniFileName [R/W]
    Private _IniFileName As String
    Public Property IniFileName() As String
        Get
            Return _IniFileName
        End Get
        Set(ByVal Value As String)
            _IniFileName = Value
        End Set
    End Property

    Public Function GetStrValue(ByVal Section As String, _
                                ByVal Entry As String) As String
        ' A value longer than 511 characters comes back truncated, and a missing section or entry
        ' yields the empty default.
        Dim sb As New StringBuilder(512)
        GetPrivateProfileString(Section, Entry, "", sb, 512, IniFileName)
        Return sb.ToString
    End Function
    Public Sub SetStrValue(ByVal Section As String, _
                           ByVal Entry As String, _
                           ByVal Value As String)
        ' The Win32 return value is discarded, so callers get no sign of whether the write
        ' succeeded.
        WritePrivateProfileString(Section, Entry, Value, IniFileName)
    End Sub

    Public Function GetIniValue(ByVal Section As String, _
                                ByVal Entry As String) As Integer
        ' Missing keys read as 0, which cannot be told apart from a stored 0.
        Return GetPrivateProfileInt(Section, Entry, 0, IniFileName)
    End Function
End Class
