''' <summary>
''' Lets the user edit the database path, user ID and password held in DB_ACCESS_INFO. Load copies
''' the current values into the boxes. Save runs INPUT_CHECK, then MODIFIED_CHECK, then asks before
''' overwriting, and passes the box values to WriteINI under section DB_INFO of config.ini in the
''' startup folder. DB_ACCESS_INFO itself is never assigned here, so a saved change applies only
''' after a restart. Choose fills the path box from a file dialog.
''' </summary>
Public Class FormSVDBPath
    '実行ファイル保存場所
    Dim rootpath As String = Application.StartupPath

    ''' <summary>
    ''' フォームロード処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FormSVDBPath_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        '各テキストボックスに現在の値を表示する
        txbDBPATH.Text = DB_ACCESS_INFO.DBPATH
        txbUSERID.Text = DB_ACCESS_INFO.USERID
        txbPASS.Text = DB_ACCESS_INFO.PASS
    End Sub

    ''' <summary>
    ''' OKボタンクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        Dim insertflg As Boolean = False
        Dim inputcheck As Boolean = False

        Dim iniSection As String = "DB_INFO"

        '入力値チェック
        inputcheck = INPUT_CHECK()
        ' INPUT_CHECK has already shown its message, so the dialog simply stays open.
        If inputcheck = False Then
            Exit Sub
        End If

        '内容に変更があるか？
        inputcheck = MODIFIED_CHECK()
        ' True means all three boxes still equal DB_ACCESS_INFO, so an unchanged dialog closes
        ' with OK and writes nothing.
        If inputcheck = True Then
            DialogResult = DialogResult.OK
            Exit Sub
        Else
            If MessageBox.Show("内容が変更されています。上書きしますか？", "保存先設定", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then
                Exit Sub
            End If
        End If

        'iniファイルがあるかチェック
        If System.IO.File.Exists(rootpath & "\config.ini") Then
            Try
                'INIファイルに書き込み
                WriteINI(rootpath, iniSection, txbDBPATH.Text, txbUSERID.Text, txbPASS.Text)
                ' Reached only if WriteINI returns without throwing; on an exception the message
                ' is shown and the dialog stays open.
                insertflg = True
            Catch ex As Exception
                'INIファイルの編集でエラー
                MessageBox.Show("変更が失敗しました。" & vbCrLf & ex.Message, "保存先設定", _
                      MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try

            If insertflg = True Then
                '編集完了
                MessageBox.Show("変更が正常終了しました。" & vbCrLf & "プログラムを再起動することで変更が適用されます。", "保存先設定", MessageBoxButtons.OK, MessageBoxIcon.Information)

                ' On a form shown with ShowDialog, setting DialogResult closes it.
                DialogResult = DialogResult.OK
            End If
        Else
            '設定ファイルがない場合は、値をセットできないので終了
            MessageBox.Show("設定ファイルが見つからなかったため、変更できませんでした。" & vbCrLf & "実行フォルダ内に""config.ini""があるか確認してください。", "保存先設定", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' 入力値チェック処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function INPUT_CHECK()
        Dim msgstring As String = ""

        Dim retcode As Boolean = False

        ' Only an empty path is rejected; a path made only of spaces passes.
        If txbDBPATH.Text = "" Then
            msgstring &= "保存先が入力されていません。" & vbCrLf
        End If

        If msgstring <> "" Then
            MessageBox.Show(msgstring & "入力内容を確認してください。", "入力内容確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            retcode = True
        End If

        Return retcode
    End Function

    ''' <summary>
    ''' テキストボックスの内容に変更があるかチェックする処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MODIFIED_CHECK()
        ' Starts True and drops to False if any box differs. The comparison is exact, so a change
        ' in letter case alone counts as a change.
        Dim retcode As Boolean = True

        If txbDBPATH.Text <> DB_ACCESS_INFO.DBPATH Then
            retcode = False
        End If
        If txbUSERID.Text <> DB_ACCESS_INFO.USERID Then
            retcode = False
        End If
        If txbPASS.Text <> DB_ACCESS_INFO.PASS Then
            retcode = False
        End If

        Return retcode
    End Function

    ''' <summary>
    ''' キャンセルボタンクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnChoose_Click(sender As System.Object, e As System.EventArgs) Handles btnChoose.Click
        Dim diaOFD As OpenFileDialog
        Dim selectfilename As String

        selectfilename = ""

        diaOFD = New OpenFileDialog()

        '保存先既定ディレクトリ指定
        If DB_ACCESS_INFO.DBPATH <> "" Then
            ' Starts in the folder of the saved path, not the text box; for example,
            ' C:\data\app.accdb opens C:\data. With no saved path it uses the startup folder.
            diaOFD.InitialDirectory = System.IO.Path.GetDirectoryName(DB_ACCESS_INFO.DBPATH)
        Else
            diaOFD.InitialDirectory = rootpath
        End If

        diaOFD.FileName = "" 'デフォルトのファイル名
        diaOFD.Filter = "Accessファイル(*accdb,*.mdb)|*.accdb;*.mdb" 'ファイルフィルタ
        diaOFD.FilterIndex = 1 'デフォルトのファイルフィルタインデックス
        diaOFD.Title = "Accessファイルを選択してください" 'タイトル

        If diaOFD.ShowDialog() = Windows.Forms.DialogResult.OK Then 'ダイアログを表示
            selectfilename = System.IO.Path.GetFileName(diaOFD.FileName)
            ' The check ignores case, so DATA.MDB passes. A typed name that gets past the filter
            ' is rejected here and the box is left unchanged.
            If System.IO.Path.GetExtension(selectfilename).ToLower() = ".mdb" OrElse _
               System.IO.Path.GetExtension(selectfilename).ToLower() = ".accdb" Then
                txbDBPATH.Text = System.IO.Path.GetFullPath(diaOFD.FileName)
            Else
                MessageBox.Show("Accessファイルを選択してください。", "ファイル選択エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Disposed here because the early exit skips the Dispose at the end, which also
                ' runs when the user cancels.
                diaOFD.Dispose()
                Exit Sub
            End If
        End If
        diaOFD.Dispose()
    End Sub

End Class
