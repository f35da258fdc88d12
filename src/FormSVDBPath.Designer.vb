<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSVDBPath
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.lbDBPATH = New System.Windows.Forms.Label()
        Me.txbDBPATH = New System.Windows.Forms.TextBox()
        Me.txbUSERID = New System.Windows.Forms.TextBox()
        Me.lbUSERID = New System.Windows.Forms.Label()
        Me.lbPASS = New System.Windows.Forms.Label()
        Me.txbPASS = New System.Windows.Forms.TextBox()
        Me.btnChoose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(311, 147)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "キャンセル"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(230, 147)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 5
        Me.btnSave.Text = "OK"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'lbDBPATH
        '
        Me.lbDBPATH.AutoSize = True
        Me.lbDBPATH.Location = New System.Drawing.Point(23, 25)
        Me.lbDBPATH.Name = "lbDBPATH"
        Me.lbDBPATH.Size = New System.Drawing.Size(96, 12)
        Me.lbDBPATH.TabIndex = 19
        Me.lbDBPATH.Text = "Accessファイルパス"
        '
        'txbDBPATH
        '
        Me.txbDBPATH.Location = New System.Drawing.Point(25, 40)
        Me.txbDBPATH.MaxLength = 200
        Me.txbDBPATH.Name = "txbDBPATH"
        Me.txbDBPATH.Size = New System.Drawing.Size(280, 19)
        Me.txbDBPATH.TabIndex = 1
        '
        'txbUSERID
        '
        Me.txbUSERID.Location = New System.Drawing.Point(25, 102)
        Me.txbUSERID.MaxLength = 25
        Me.txbUSERID.Name = "txbUSERID"
        Me.txbUSERID.Size = New System.Drawing.Size(110, 19)
        Me.txbUSERID.TabIndex = 3
        '
        'lbUSERID
        '
        Me.lbUSERID.AutoSize = True
        Me.lbUSERID.Location = New System.Drawing.Point(23, 87)
        Me.lbUSERID.Name = "lbUSERID"
        Me.lbUSERID.Size = New System.Drawing.Size(57, 12)
        Me.lbUSERID.TabIndex = 22
        Me.lbUSERID.Text = "ユーザー名"
        '
        'lbPASS
        '
        Me.lbPASS.AutoSize = True
        Me.lbPASS.Location = New System.Drawing.Point(185, 87)
        Me.lbPASS.Name = "lbPASS"
        Me.lbPASS.Size = New System.Drawing.Size(52, 12)
        Me.lbPASS.TabIndex = 23
        Me.lbPASS.Text = "パスワード"
        '
        'txbPASS
        '
        Me.txbPASS.Location = New System.Drawing.Point(187, 102)
        Me.txbPASS.MaxLength = 20
        Me.txbPASS.Name = "txbPASS"
        Me.txbPASS.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txbPASS.Size = New System.Drawing.Size(118, 19)
        Me.txbPASS.TabIndex = 4
        '
        'btnChoose
        '
        Me.btnChoose.Location = New System.Drawing.Point(311, 38)
        Me.btnChoose.Name = "btnChoose"
        Me.btnChoose.Size = New System.Drawing.Size(75, 23)
        Me.btnChoose.TabIndex = 2
        Me.btnChoose.Text = "参照"
        Me.btnChoose.UseVisualStyleBackColor = True
        '
        'FormSVDBPath
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(398, 185)
        Me.Controls.Add(Me.btnChoose)
        Me.Controls.Add(Me.txbPASS)
        Me.Controls.Add(Me.lbPASS)
        Me.Controls.Add(Me.lbUSERID)
        Me.Controls.Add(Me.txbUSERID)
        Me.Controls.Add(Me.txbDBPATH)
        Me.Controls.Add(Me.lbDBPATH)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSVDBPath"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "保存先設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents lbDBPATH As System.Windows.Forms.Label
    Friend WithEvents txbDBPATH As System.Windows.Forms.TextBox
    Friend WithEvents txbUSERID As System.Windows.Forms.TextBox
    Friend WithEvents lbUSERID As System.Windows.Forms.Label
    Friend WithEvents lbPASS As System.Windows.Forms.Label
    Friend WithEvents txbPASS As System.Windows.Forms.TextBox
    Friend WithEvents btnChoose As System.Windows.Forms.Button
End Class
