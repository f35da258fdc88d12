''' <summary>
''' Drives saving, reloading, CSV export, deleting and the properties dialog through the main form
''' against each test's own SQLite file, and checks both the form's arrays and the tables.
''' SetProperties queues a handler for the modal properties dialog before clicking the menu, so the
''' handler fills and saves the dialog from inside it. LayOut uses it to build one small network
''' that several tests reuse. The failing cases check the refusal messages in the order the actions
''' ran, and check that the tables stay unchanged or are rolled back.
''' </summary>
Public Class DatabaseTests
    ''' <summary>Opens 編集→プロパティ on a cell and fills the dialog as a user does, then presses OK.</summary>
    Private Shared Sub SetProperties(ByVal ui As Ui, ByVal row As Integer, ByVal col As Integer, ByVal code As String, Optional ByVal ip As String = "", Optional ByVal layer As Integer = 0, Optional ByVal parent As String = Nothing, Optional ByVal inUse As Integer = 1, Optional ByVal present As Integer = 1, Optional ByVal listed As List(Of String) = Nothing)
        ' Selects the cell first, since the properties menu works on the selected cell; the
        ' handler must be queued before the click, which returns only when the dialog closes.
        ui.SelectCell(row, col)
        ui.Answer(Sub(f)
                      Dim prop = CType(f, NetWorkKANRI.FormProp)
                      ' Records the codes the dialog offers before one is chosen; the ?. skips
                      ' this when no list is passed.
                      listed?.AddRange(prop.cmbNODE_CD.Items.Cast(Of Object).Select(Function(i) i.ToString()))
                      prop.cmbNODE_CD.Text = code
                      If ip <> "" Then
                          Dim parts() As String = ip.Split("."c)
                          prop.txbIPadr1.Text = parts(0)
                          prop.txbIPadr2.Text = parts(1)
                          prop.txbIPadr3.Text = parts(2)
                          prop.txbIPadr4.Text = parts(3)
                      End If
                      prop.cmbLAYERID.SelectedIndex = layer
                      prop.cmbUSEFLG.SelectedIndex = inUse
                      prop.cmbEXISTS.SelectedIndex = present
                      If parent IsNot Nothing Then
                          ' The parent is picked by the text the combo shows, and First throws if
                          ' no item matches.
                          prop.cmbPARENTNO.SelectedItem = prop.cmbPARENTNO.Items.Cast(Of Object).First(Function(i) i.ToString() = parent)
                      End If
                      prop.btnSave.PerformClick()
                      prop.Close()
                  End Sub)
        ui.Main.PropMenuItem.PerformClick()
    End Sub

    ''' <summary>A place with network 003: a router with a fixed address, a PC under it and a decoration icon.</summary>
    Private Shared Sub LayOut(ByVal ui As Ui)
        Dim m = ui.Main
        m.cmbJIGYOSHO.Text = "本社"
        m.cmbNWCode.SelectedIndex = 2
        m.tbNW_NAME.Text = "本社LAN"
        ui.Drop(25, 0, 0)
        ui.Drop(21, 1, 1)
        ui.Drop(1, 2, 2)
        SetProperties(ui, 0, 0, "RT01", ip:="127.0.5.1", layer:=1)
        ' PC01 is left without an address, and it later reads back as automatic, not in use and
        ' not present.
        SetProperties(ui, 1, 1, "PC01", layer:=2, parent:="RT01", inUse:=0, present:=0)
    End Sub

    ''' <summary>
    ''' Setting SelectedIndex from code does not raise SelectionChangeCommitted, so the event is
    ''' invoked here as a user's choice would raise it.
    ''' </summary>
    Private Shared Sub Commit(ByVal box As ComboBox, ByVal index As Integer)
        box.SelectedIndex = index
        Ui.Invoke(box, "OnSelectionChangeCommitted", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub NetworkIsSavedReopenedExportedAndDeleted()
        Using ui As New Ui()
            LayOut(ui)
            Assert.Equal("RT01", ui.Main.nodeCD(0, 0))
            ui.Main.NW_SAVE.PerformClick()
            Assert.Equal("ネットワークの保存が正常終了しました。", ui.Messages.Single())
            ' Only the two devices reach NODE_MST, with divisions 5 and 1; the decoration icon has
            ' no code and is not stored.
            Assert.Equal({"5 RT01", "1 PC01"}, ui.Rows("SELECT DIVISION, NODE_CODE FROM NODE_MST").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString() & " " & r(1).ToString()))

            ui.Messages.Clear()
            ui.Restart()
            Dim m = ui.Main
            Assert.Equal({"-", "本社"}, m.cmbJIGYOSHO.Items.Cast(Of Object).Select(Function(i) i.ToString()))
            Assert.Equal({"001", "099"}, {m.cmbNWCode.Items(0).ToString(), m.cmbNWCode.Items(98).ToString()})
            ' The place is typed into the box's text field and Enter pressed, as a user does: the list's selection does not follow the text.
            CType(Ui.GetField(m.cmbJIGYOSHO, "textbox_ctrl"), TextBox).Text = "本社"
            Ui.Invoke(m.cmbJIGYOSHO, "OnKeyUp", New KeyEventArgs(Keys.Enter))
            Commit(m.cmbNWCode, 2)
            Assert.Empty(ui.Messages)
            Assert.Equal("本社LAN", m.tbNW_NAME.Text)
            Assert.Equal({25, 21, 1}, {m.imgID(0, 0), m.imgID(1, 1), m.imgID(2, 2)})
            Assert.Equal({"RT01", "PC01", ""}, {m.nodeCD(0, 0), m.nodeCD(1, 1), m.nodeCD(2, 2)})
            Assert.Equal({1, 2, 0}, {m.nodeNO(0, 0), m.nodeNO(1, 1), m.nodeNO(2, 2)})
            Assert.Equal({"5", "1", "0"}, {m.div(0, 0), m.div(1, 1), m.div(2, 2)})
            Assert.Equal({"1", "1"}, {m.parentNO(0, 0), m.parentNO(1, 1)})
            Assert.Equal({1, 2}, {m.layerID(0, 0), m.layerID(1, 1)})
            Assert.Equal({"127.0.5.1", ""}, {m.ipadr(0, 0), m.ipadr(1, 1)})
            Assert.Equal({1, 0, 1, 0, 1, 0}, {m.dhcpyn(0, 0), m.dhcpyn(1, 1), m.useFLG(0, 0), m.useFLG(1, 1), m.exists(0, 0), m.exists(1, 1)})
            Assert.NotNull(ui.Cell(2, 2).Image)

            Dim csv As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".csv")
            Dim suggested As String = ""
            ui.Answer(Sub(f)
                          ' Read before the path is chosen, so this is the name the program
                          ' proposes: the place and the network number without its zeros.
                          suggested = m.SaveFileDialog1.FileName
                          Ui.ChooseFile(m.SaveFileDialog1, csv)(f)
                      End Sub)
            m.outCSVMenuItem.PerformClick()
            Assert.Equal("本社(3)機器リスト.csv", suggested)
            Assert.Equal("CSV出力が完了しました。", ui.Messages.Single())
            ' The file holds a header and one quoted line per device, in UTF-8. The decoration
            ' gets no line, and stored codes turn into words such as 固定 or 使用中.
            Assert.Equal({"""機器番号"",""機器名"",""機器種別"",""親機器番号"",""階層番号"",""IPアドレス取得方法"",""IPアドレス"",""使用"",""存在""",
                          """1"",""RT01"",""ルーター"",""1"",""1"",""固定"",""127.0.5.1"",""使用中"",""存在する""",
                          """2"",""PC01"",""PC"",""1"",""2"",""自動取得"","""",""未使用"",""存在しない"""}, File.ReadAllLines(csv, Text.Encoding.UTF8))
            File.Delete(csv)

            ui.Messages.Clear()
            ui.Answer(DialogResult.Yes)
            m.NW_DEL.PerformClick()
            Assert.Equal("ネットワークを削除しました。", ui.Messages.Last())
            ' The network's rows are gone from all three tables, and with no network left the
            ' place list keeps only "-".
            Assert.Equal(0, ui.Rows("SELECT * FROM NODE_VIEW").Rows.Count + ui.Rows("SELECT * FROM NODE_LAYOUT").Rows.Count + ui.Rows("SELECT * FROM NODE_PROP").Rows.Count)
            Assert.Equal({"-"}, m.cmbJIGYOSHO.Items.Cast(Of Object).Select(Function(i) i.ToString()))
        End Using
    End Sub

    <Fact>
    Public Sub SaveRefusesMissingPlaceNameCodeOrDeviceAndPlaceNamesWithQuotes()
        Using ui As New Ui()
            Dim m = ui.Main
            ' Each save stops at its first failing check: first no place, then the name and the
            ' devices reported together, then a device without a code.
            m.NW_SAVE.PerformClick()
            m.cmbJIGYOSHO.Text = "本社"
            m.NW_SAVE.PerformClick()
            ui.Drop(21, 0, 0)
            m.tbNW_NAME.Text = "LAN"
            m.NW_SAVE.PerformClick()
            ' A place name with a semicolon is refused as soon as it is typed and the box returns
            ' to "-", so nothing is ever saved.
            m.cmbJIGYOSHO.Text = "本;社"
            Assert.Equal({"場所を選択してください。",
                          "ネットワーク名を入力してください。" & vbCrLf & "機器が1台も設置されていません。" & vbCrLf & "設定内容を確認してください。",
                          "1台目の機器コードが未設定です。" & vbCrLf & vbCrLf & "設定内容を確認してください。",
                          "場所名に[ ; ]を含めることはできません。" & vbCrLf}, ui.Messages)
            Assert.Equal("-", m.cmbJIGYOSHO.Text)
            Assert.Equal(0, ui.Rows("SELECT * FROM NODE_VIEW").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub PropertiesRefuseACodePlacedElsewhereOrOfAnotherDivision()
        Using ui As New Ui()
            ' PC09 is already laid out at another place, PC05 is free and SV01 belongs to division
            ' 2, while the dropped icon makes a division-1 device.
            ui.Exec("INSERT INTO NODE_MST VALUES (1, 'PC09', 'PC09'), (1, 'PC05', 'PC05'), (2, 'SV01', 'SV01');" &
                     "INSERT INTO NODE_LAYOUT VALUES ('PC09', '支店', '1', 1, '1', 0, '', 0);")
            ui.Main.cmbJIGYOSHO.Text = "本社"
            ui.Drop(21, 0, 0)
            Dim listed As New List(Of String)
            SetProperties(ui, 0, 0, "PC09", listed:=listed)
            SetProperties(ui, 0, 0, "SV01")
            ' Only the empty entry and PC05 are offered. The other two codes are typed in and
            ' refused, which leaves the cell without a code and the master table untouched.
            Assert.Equal({"", "PC05"}, listed)
            Assert.Equal({"PC09は別の場所で使用中のため、この場所では使用できません。", "SV01 は サーバー としてマスタに保存済みなので、使用できません。"}, ui.Messages)
            Assert.Equal("", ui.Main.nodeCD(0, 0))
            Assert.Equal(3, ui.Rows("SELECT * FROM NODE_MST").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub FailedSaveIsRolledBackAndAMissingDatabaseFailsSaveAndDelete()
        Using ui As New Ui()
            LayOut(ui)
            ui.Main.NW_SAVE.PerformClick()
            ' Dropping NODE_PROP makes the next save fail partway, after the overwrite question is
            ' answered Yes.
            ui.Exec("DROP TABLE NODE_PROP")
            ui.Main.tbNW_NAME.Text = "新LAN"
            ui.Answer(DialogResult.Yes)
            ui.Main.NW_SAVE.PerformClick()
            Assert.StartsWith("保存処理中に異常終了しました。", ui.Messages(2))
            Assert.Equal("ネットワークの保存が失敗しました。", ui.Messages(3))
            ' The failed save is rolled back, so the stored name stays the first one.
            Assert.Equal({"本社LAN"}, ui.Rows("SELECT DISTINCT NW_NAME FROM NODE_VIEW").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString()))

            ' With the database gone, the existence check cannot tell, so the save asks before
            ' overwriting and the delete tries; both then report their failure.
            File.Delete(ui.DbPath)
            ui.Messages.Clear()
            ui.Answer(DialogResult.Yes)
            ui.Main.NW_SAVE.PerformClick()
            ui.Answer(DialogResult.Yes)
            ui.Main.NW_DEL.PerformClick()
            ' Only the first line of each message is compared, since the failure messages add
            ' error detail after a carriage return.
            Assert.Equal({"ネットワークを上書き保存しますか？", "保存処理中に異常終了しました。:", "ネットワークの保存が失敗しました。",
                          "選択中のネットワークを削除しますか?", "保存処理中に異常終了しました。:", "ネットワークの削除に失敗しました。"}, ui.Messages.Select(Function(m) m.Split(ControlChars.Cr)(0)))
            Assert.Equal("RT01", ui.Main.nodeCD(0, 0))
        End Using
    End Sub

    <Fact>
    Public Sub StartReportsAMissingPathOrAFileThatIsNoDatabase()
        Using ui As New Ui(withDatabase:=False)
            Assert.Equal("使用するAccessファイルが設定されていません。" & vbCrLf & "「保存先設定」から、設定内容を確認してください。", ui.Messages.Single())
        End Using
        Using ui As New Ui()
            ' The file exists but is not a database, so opening it fails at the connection step
            ' rather than at the file check.
            File.WriteAllText(ui.DbPath, "これはデータベースではありません。これはデータベースではありません。これはデータベースではありません。")
            ui.Messages.Clear()
            ui.Restart()
            Assert.Equal("データベース接続に失敗しました。" & vbCrLf & "「保存先設定」から、設定内容を確認してください。", ui.Messages.Last())
        End Using
    End Sub
End Class
