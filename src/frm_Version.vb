''' <summary>
''' Builds a version label from fixed version strings and the owning form's caption and name, and
''' closes when the button is clicked.
''' </summary>
Public Class frm_Version

    Private Sub frm_Version_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim getflg As Boolean
        Dim strTitle As String
        Dim errName As String
        Dim prgName As String
        Dim prgVersion As String
        Dim accVersion As String
        Dim aTitle As String

        errName = "エラー"
        prgVersion = "0.1.0"
        accVersion = "0.1.0"

        Me.Visible = False

        'バージョン文字列取得
        getflg = True

        ' Owner must be set, as with Show(owner) or ShowDialog(owner); otherwise Me.Owner is
        ' Nothing and this line throws.
        aTitle = Me.Owner.Name
        prgName = Me.Owner.Text

        If getflg = True Then
            ' The owner name is upper-cased before FRM_ is removed, so an owner named frm_Main
            ' shows as MAIN Ver.0.1.0.
            strTitle = "ネットワーク管理" _
                     & vbCrLf & "NetWorkKANRI Ver." & prgVersion _
                     & vbCrLf & vbCrLf _
                     & prgName & vbCrLf _
                     & aTitle.ToUpper.Replace("FRM_", "") & " Ver." & accVersion
            Me.lbl_Version.Text = strTitle
        Else
            MessageBox.Show("バージョン情報の表示でエラーが発生しました。" _
            & vbCrLf & errName, "バージョン情報の表示", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.Close()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
