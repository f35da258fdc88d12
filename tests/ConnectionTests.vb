''' <summary>
''' Pings go through stubs/cmd to this machine's loopback; in the test namespace only the addresses
''' in tests/hosts answer.
''' </summary>
Public Class ConnectionTests
    ''' <summary>Places a device with the code and address that 編集→プロパティ would give it.</summary>
    Private Shared Sub Device(ByVal ui As Ui, ByVal icon As Integer, ByVal row As Integer, ByVal col As Integer, ByVal code As String, ByVal ip As String, Optional ByVal fixedIp As Integer = 1)
        ' Sets the arrays directly instead of going through the properties dialog; fixedIp 1 marks
        ' a fixed address and 0 an automatic one, and the checks treat the two differently.
        ui.Drop(icon, row, col)
        ui.Main.nodeCD(row, col) = code
        ui.Main.ipadr(row, col) = ip
        ui.Main.dhcpyn(row, col) = fixedIp
    End Sub

    ''' <summary>
    ''' Gives one column's values from every grid row as strings, in row order, so a whole column
    ''' can be compared in one assertion.
    ''' </summary>
    Private Shared Function Cells(ByVal grid As DataGridView, ByVal column As String) As String()
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(column).Value)).ToArray()
    End Function

    <Fact>
    Public Sub DoubleClickOrMenuChecksOneDeviceAndPaintsItsCell()
        Using ui As New Ui()
            Device(ui, 25, 0, 0, "RT01", "127.0.5.1")
            Device(ui, 21, 0, 1, "PC09", "127.0.5.99")
            ui.SelectCell(2, 2)
            ' A single click followed at once by a second one on 0,0 falls inside the double-click
            ' timer, so RT01 is checked by double-click. SelectCell then waits out the timer, so
            ' the click on 0,1 only selects.
            ui.SelectCell(0, 0)
            ui.Click(0, 0)
            ui.SelectCell(0, 1)
            ui.Main.CONCHECKMenuItem.PerformClick()
            Assert.Equal({"RT01(127.0.5.1)　の通信状態は正常です。" & vbCrLf, "PC09(127.0.5.99)　の通信状態が確認出来ませんでした。" & vbCrLf}, ui.Messages)
            ' A cell that answered stays white, and one that did not is painted red.
            Assert.Equal({Color.White, Color.Red}, {ui.Cell(0, 0).BackColor, ui.Cell(0, 1).BackColor})
        End Using
    End Sub

    <Fact>
    Public Sub ChecksNeedAnAddressADeviceAndCodes()
        Using ui As New Ui()
            ' With nothing placed, the check-all is refused first. After that, an
            ' automatic-address device, a fixed device without an address and the check-all after
            ' a code is blanked each give their own message, in this order.
            ui.Main.CONCHECKALLMenuItem.PerformClick()
            Device(ui, 21, 0, 0, "PC01", "", fixedIp:=0)
            Device(ui, 22, 0, 1, "SV01", "")
            ui.SelectCell(0, 0)
            ui.Main.CONCHECKMenuItem.PerformClick()
            ui.SelectCell(0, 1)
            ui.Main.CONCHECKMenuItem.PerformClick()
            ui.Main.nodeCD(0, 1) = ""
            ui.Main.CONCHECKALLMenuItem.PerformClick()
            Assert.Equal({"機器が一台も設置されていないため、通信確認できません。",
                          "選択中の機器はIPアドレスが自動取得に設定されています。" & vbCrLf & "通信状態を確認するには、「一斉確認」画面から操作してください。",
                          "選択中の機器にはIPアドレスが設定されていません。",
                          "機器コードが未設定の機器が存在するため、通信確認できません。"}, ui.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub StatusListChecksEveryFixedAddressAndOneRow()
        Using ui As New Ui()
            Device(ui, 25, 0, 0, "RT01", "127.0.5.1")
            Device(ui, 22, 1, 0, "SV01", "127.0.5.21")
            Device(ui, 21, 0, 1, "PC09", "127.0.5.99")
            Device(ui, 21, 1, 1, "PC01", "", fixedIp:=0)
            Dim listed As String() = Nothing, addresses As String() = Nothing, statuses As String() = Nothing, afterRow As String() = Nothing
            ' The handler runs inside the modal status dialog that the check-all below opens,
            ' reading and working its grid before closing it.
            ui.Answer(Sub(f)
                          Dim status = CType(f, NetWorkKANRI.FormStatus)
                          Dim grid = status.dgvPINGSTATUS
                          listed = Cells(grid, "NODE_CD")
                          addresses = Cells(grid, "IP_ADR")
                          status.btnGETPING.PerformClick()
                          statuses = Cells(grid, "STATUS")
                          ' Blanking row 0 shows that a double-click on it checks that one row
                          ' again and writes ○ back. Row 3 has no fixed address and only reports
                          ' that.
                          grid.Rows(0).Cells("STATUS").Value = ""
                          For Each row As Integer In {0, 3}
                              Dim cell As Rectangle = grid.GetCellDisplayRectangle(0, row, False)
                              Ui.Invoke(grid, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, row))
                              ' Both the cell and the mouse double-click events are raised, as a
                              ' real double-click raises both; the point lies 5 pixels inside the
                              ' cell of column 0.
                              Ui.Invoke(grid, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, cell.X + 5, cell.Y + 5, 0))
                          Next
                          afterRow = Cells(grid, "STATUS")
                          status.btnClose.PerformClick()
                      End Sub)
            ui.Main.CONCHECKALLMenuItem.PerformClick()
            Assert.Equal({"RT01", "SV01", "PC09", "PC01"}, listed)
            Assert.Equal({"127.0.5.1", "127.0.5.21", "127.0.5.99", "自動取得"}, addresses)
            Assert.Equal({"○", "○", "×", ""}, statuses)
            Assert.Equal({"○", "○", "×", ""}, afterRow)
            ' One update message comes from the button and one from the double-click on row 0; the
            ' last comes from row 3.
            Assert.Equal({"通信状態を更新しました。", "通信状態を更新しました。", "PC01はIPアドレスが不明です。"}, ui.Messages)
            Assert.Equal({Color.White, Color.Red, Color.White}, {ui.Cell(0, 0).BackColor, ui.Cell(0, 1).BackColor, ui.Cell(1, 0).BackColor})
        End Using
    End Sub

    <Fact>
    Public Sub AddressSearchScansTheFirstFixedRoutersSegmentAndMatchesNames()
        Using ui As New Ui()
            Device(ui, 25, 0, 0, "RT00", "", fixedIp:=0)
            Device(ui, 25, 0, 1, "RT01", "127.0.5.1")
            Device(ui, 25, 0, 2, "RT02", "127.0.6.1")
            Device(ui, 21, 1, 0, "PC01", "", fixedIp:=0)
            Device(ui, 21, 1, 1, "PC02", "", fixedIp:=0)
            Dim addresses As String() = Nothing
            ui.Answer(Sub(f)
                          Dim status = CType(f, NetWorkKANRI.FormStatus)
                          ' The address search runs on the background worker, so the grid is read
                          ' and the dialog closed only once the search completes.
                          AddHandler status.BackgroundWorker1.RunWorkerCompleted,
                              Sub()
                                  addresses = Cells(status.dgvPINGSTATUS, "IP_ADR")
                                  status.btnClose.PerformClick()
                              End Sub
                          status.btnSerchIP.PerformClick()
                      End Sub)
            ui.Main.CONCHECKALLMenuItem.PerformClick()
            Assert.Equal({"不明", "127.0.5.1", "127.0.6.1", "127.0.5.20", "不明"}, addresses)
            Assert.StartsWith("IPアドレス取得処理が終了しました", ui.Messages.Single())
        End Using
    End Sub
End Class
