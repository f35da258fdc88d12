''' <summary>
''' Covers the storage settings dialog and the INI reader and writer behind config.ini. The first
''' two tests point the dialog at the test folder, change or keep the values, and check what is
''' written and what a restart then reports. The last test works on a temporary file directly.
''' </summary>
Public Class SettingsTests
    <Fact>
    Public Sub SettingsAreWrittenToConfigIniAndReadBackAtStart()
        Using ui As New Ui()
            Dim shown As String = ""
            ui.Answer(Sub(f)
                          Dim dialog = CType(f, NetWorkKANRI.FormSVDBPath)
                          ' Points the dialog at the test folder, where this test's config.ini
                          ' lies.
                          Ui.SetField(dialog, "rootpath", Ui.Folder)
                          shown = dialog.txbDBPATH.Text
                          dialog.txbDBPATH.Text = "/srv/data/ネットワーク.accdb"
                          dialog.txbUSERID.Text = "admin"
                          dialog.txbPASS.Text = "secret"
                          dialog.btnSave.PerformClick()
                      End Sub, DialogResult.Yes)
            ui.Main.NW_SAVE_PATH.PerformClick()
            Assert.Equal(ui.DbPath, shown)
            Assert.Equal({"内容が変更されています。上書きしますか？", "変更が正常終了しました。" & vbCrLf & "プログラムを再起動することで変更が適用されます。"}, ui.Messages)

            NetWorkKANRI.CYMEREL_COMMON.GetAllIniInfo(Ui.Folder)
            Dim info = NetWorkKANRI.CYMEREL_COMMON.DB_ACCESS_INFO
            Assert.Equal({"/srv/data/ネットワーク.accdb", "admin", "secret"}, {info.DBPATH, info.USERID, info.PASS})

            ui.Messages.Clear()
            ' The new path does not exist, so the restart reports a missing file.
            ui.Restart()
            Assert.Equal("Accessファイルが見つかりませんでした。" & vbCrLf & "「保存先設定」から、設定内容を確認してください。", ui.Messages.Single())
        End Using
    End Sub

    <Fact>
    Public Sub SettingsDialogRefusesAnEmptyPathAndClosesUnchangedWithoutWriting()
        Using ui As New Ui()
            Dim config As String = Path.Combine(Ui.Folder, "config.ini")
            Dim before As String = File.ReadAllText(config)
            Dim result As DialogResult
            ui.Answer(Sub(f)
                          Dim dialog = CType(f, NetWorkKANRI.FormSVDBPath)
                          Dim path As String = dialog.txbDBPATH.Text
                          dialog.txbDBPATH.Text = ""
                          dialog.btnSave.PerformClick()
                          ' Saving the original path unchanged closes the dialog with OK and
                          ' leaves config.ini as it was.
                          dialog.txbDBPATH.Text = path
                          dialog.btnSave.PerformClick()
                          result = dialog.DialogResult
                      End Sub)
            ui.Main.NW_SAVE_PATH.PerformClick()
            Assert.Equal("保存先が入力されていません。" & vbCrLf & "入力内容を確認してください。", ui.Messages.Single())
            Assert.Equal(DialogResult.OK, result)
            Assert.Equal(before, File.ReadAllText(config))
        End Using
    End Sub

    <Fact>
    Public Sub ProfileReadsGiveEmptyForMissingKeysAndWritesKeepOtherLines()
        Dim file As String = Path.GetTempFileName()
        IO.File.WriteAllText(file, "; note" & vbCrLf & "[db_info]" & vbCrLf & "DBPATH = /a.accdb " & vbCrLf & "USERID=u" & vbCrLf & "[OTHER]" & vbCrLf & "DBPATH=x" & vbCrLf)
        Dim ini As New NetWorkKANRI.INI With {.IniFileName = file}
        ' Section names match regardless of case and values are trimmed; a missing key or section
        ' reads as empty.
        Assert.Equal("/a.accdb", ini.GetStrValue("DB_INFO", "DBPATH"))
        Assert.Equal("", ini.GetStrValue("DB_INFO", "PASS"))
        Assert.Equal("", ini.GetStrValue("NONE", "DBPATH"))

        ini.SetStrValue("DB_INFO", "DBPATH", "/b.accdb")
        ini.SetStrValue("DB_INFO", "PASS", "p")
        ini.SetStrValue("NEW", "KEY", "v")
        ' Writes replace a key in place without spaces, add a new key at the end of its section
        ' and a new section at the end of the file, and keep the comment and the other sections.
        Assert.Equal("; note" & vbCrLf & "[db_info]" & vbCrLf & "DBPATH=/b.accdb" & vbCrLf & "USERID=u" & vbCrLf & "PASS=p" & vbCrLf & "[OTHER]" & vbCrLf & "DBPATH=x" & vbCrLf & "[NEW]" & vbCrLf & "KEY=v" & vbCrLf, IO.File.ReadAllText(file))
        IO.File.Delete(file)
    End Sub
End Class
