''' <summary>
''' Reads and writes database connection settings in config.ini under a folder the caller gives,
''' through the INI class. Each public sub builds a new INI for that file and keeps it in the shared
''' ini field. The private helpers use that field, so they depend on a public sub having run first.
''' </summary>
Module CYMEREL_COMMON
    Private ini As INI
    Const FileName As String = "\config.ini"

    Public Structure DB_ACCESS_INFO_DEF 'ACCESSへアクセスするための情報
        Public DBPATH As String
        Public USERID As String
        Public PASS As String
    End Structure
    Public DB_ACCESS_INFO As DB_ACCESS_INFO_DEF 'ACCESSへアクセスするための情報
    Public Sub GetAllIniInfo(ByVal sFilePath As String)
        ini = New INI
        ini.IniFileName = sFilePath + FileName

        GetACCESSInfo()
    End Sub

    Public Sub WriteINI(ByVal sFilePath As String, ByVal Section As String, ByVal dbPath As String, ByVal userID As String, ByVal pass As String)
        ini = New INI
        ini.IniFileName = sFilePath + FileName

        WriteDBInfo(Section, dbPath, userID, pass)
    End Sub

    Private Sub GetACCESSInfo()
        DB_ACCESS_INFO.DBPATH = ini.GetStrValue("DB_INFO", "DBPATH")
        DB_ACCESS_INFO.PASS = ini.GetStrValue("DB_INFO", "PASS")
        DB_ACCESS_INFO.USERID = ini.GetStrValue("DB_INFO", "USERID")
    End Sub
    ''' <summary>
    ''' Writes go to the section the caller passes, but GetACCESSInfo reads only DB_INFO, so values
    ''' written to other sections are not loaded back.
    ''' </summary>
    Private Sub WriteDBInfo(ByVal section As String, ByVal DBpath As String, ByVal UserId As String, ByVal Pass As String)
        ini.SetStrValue(section, "DBPATH", DBpath)
        ini.SetStrValue(section, "USERID", UserId)
        ini.SetStrValue(section, "PASS", Pass)
    End Sub

End Module
