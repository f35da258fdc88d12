''' <summary>
''' Checks the two help-menu items. The manual must be a real PDF at the path under rootpath that
''' the viewer receives. The version dialog must show its picture and text and close without any
''' message box.
''' </summary>
Public Class HelpTests
    <Fact>
    Public Sub ManualIsAPdfBesideTheProgram()
        Using ui As New Ui()
            ' The path that ヘルプ→使い方 hands to the viewer.
            Dim manual As String = CStr(Ui.GetField(ui.Main, "rootpath")) & "\DOC\M_NWKanri.pdf"
            Assert.True(File.Exists(manual))
            ' A PDF file begins with the four ASCII bytes %PDF.
            Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(File.ReadAllBytes(manual), 0, 4))
        End Using
    End Sub

    <Fact>
    Public Sub VersionDialogShowsPictureAndVersions()
        Using ui As New Ui()
            Dim text As String = ""
            Dim picture As Size
            ui.Answer(Sub(f)
                          Dim version = CType(f, NetWorkKANRI.frm_Version)
                          text = version.lbl_Version.Text
                          picture = version.PictureBox1.Image.Size
                          version.Button1.PerformClick()
                      End Sub)
            ui.Main.VerInfoMenuItem.PerformClick()
            Assert.Equal("ネットワーク管理" & vbCrLf & "NetWorkKANRI Ver.0.1.0" & vbCrLf & vbCrLf & "ネットワーク管理" & vbCrLf & "FORMMAIN Ver.0.1.0", text)
            Assert.Equal(New Size(232, 79), picture)
            Assert.Empty(ui.Messages)
        End Using
    End Sub
End Class
