' Checks at startup that config.ini and the PIC folder exist beside the executable, and cancels
' startup with an error message if either is missing.
Option Explicit On

Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            'ルートパス取得
            Dim DirPath As String = My.Application.Info.DirectoryPath()
            Dim ErrMessage As String = ""
            'IniファイルとPICフォルダがあるの確認
            If Not System.IO.File.Exists(DirPath & "\config.ini") Then
                ErrMessage &= "設定ファイルが見つかりません。" & vbCrLf
            End If
            If Not System.IO.Directory.Exists(DirPath & "\PIC") Then
                ErrMessage &= "機器画像フォルダが見つかりません。" & vbCrLf
            End If

            ' Both checks run before this test, so a missing file and a missing folder are
            ' reported together, and setting e.Cancel stops the application before the main form
            ' opens.
            If ErrMessage = "" Then
            Else
                '起動エラー。終了する。
                MessageBox.Show(ErrMessage & "起動に失敗しました。", "起動失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End If
        End Sub

    End Class

End Namespace
