<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormStatus
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.dgvPINGSTATUS = New System.Windows.Forms.DataGridView()
        Me.lbNW_CD = New System.Windows.Forms.Label()
        Me.lbPLC_CD = New System.Windows.Forms.Label()
        Me.txbNW_CD = New System.Windows.Forms.TextBox()
        Me.txbPLC_CD = New System.Windows.Forms.TextBox()
        Me.btnGETPING = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.btnSerchIP = New System.Windows.Forms.Button()
        Me.btnSerchCancel = New System.Windows.Forms.Button()
        CType(Me.dgvPINGSTATUS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvPINGSTATUS
        '
        Me.dgvPINGSTATUS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPINGSTATUS.Location = New System.Drawing.Point(12, 46)
        Me.dgvPINGSTATUS.Name = "dgvPINGSTATUS"
        Me.dgvPINGSTATUS.RowTemplate.Height = 21
        Me.dgvPINGSTATUS.Size = New System.Drawing.Size(475, 324)
        Me.dgvPINGSTATUS.TabIndex = 0
        '
        'lbNW_CD
        '
        Me.lbNW_CD.AutoSize = True
        Me.lbNW_CD.Location = New System.Drawing.Point(218, 15)
        Me.lbNW_CD.Name = "lbNW_CD"
        Me.lbNW_CD.Size = New System.Drawing.Size(84, 12)
        Me.lbNW_CD.TabIndex = 10
        Me.lbNW_CD.Text = "ネットワークコード"
        '
        'lbPLC_CD
        '
        Me.lbPLC_CD.AutoSize = True
        Me.lbPLC_CD.Location = New System.Drawing.Point(70, 15)
        Me.lbPLC_CD.Name = "lbPLC_CD"
        Me.lbPLC_CD.Size = New System.Drawing.Size(29, 12)
        Me.lbPLC_CD.TabIndex = 9
        Me.lbPLC_CD.Text = "場所"
        '
        'txbNW_CD
        '
        Me.txbNW_CD.Location = New System.Drawing.Point(308, 12)
        Me.txbNW_CD.MaxLength = 3
        Me.txbNW_CD.Name = "txbNW_CD"
        Me.txbNW_CD.ReadOnly = True
        Me.txbNW_CD.Size = New System.Drawing.Size(69, 19)
        Me.txbNW_CD.TabIndex = 8
        '
        'txbPLC_CD
        '
        Me.txbPLC_CD.Location = New System.Drawing.Point(105, 12)
        Me.txbPLC_CD.MaxLength = 8
        Me.txbPLC_CD.Name = "txbPLC_CD"
        Me.txbPLC_CD.ReadOnly = True
        Me.txbPLC_CD.Size = New System.Drawing.Size(100, 19)
        Me.txbPLC_CD.TabIndex = 7
        '
        'btnGETPING
        '
        Me.btnGETPING.Location = New System.Drawing.Point(398, 10)
        Me.btnGETPING.Name = "btnGETPING"
        Me.btnGETPING.Size = New System.Drawing.Size(75, 23)
        Me.btnGETPING.TabIndex = 11
        Me.btnGETPING.Text = "通信確認"
        Me.btnGETPING.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(412, 406)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 12
        Me.btnClose.Text = "OK"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(18, 406)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(268, 23)
        Me.ProgressBar1.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(239, 432)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 12)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "254/254"
        Me.Label1.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 432)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 12)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "255.255.255.255 :"
        Me.Label2.Visible = False
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'btnSerchIP
        '
        Me.btnSerchIP.Location = New System.Drawing.Point(308, 406)
        Me.btnSerchIP.Name = "btnSerchIP"
        Me.btnSerchIP.Size = New System.Drawing.Size(75, 23)
        Me.btnSerchIP.TabIndex = 18
        Me.btnSerchIP.Text = "IP取得"
        Me.btnSerchIP.UseVisualStyleBackColor = True
        '
        'btnSerchCancel
        '
        Me.btnSerchCancel.Enabled = False
        Me.btnSerchCancel.Location = New System.Drawing.Point(308, 406)
        Me.btnSerchCancel.Name = "btnSerchCancel"
        Me.btnSerchCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnSerchCancel.TabIndex = 19
        Me.btnSerchCancel.Text = "キャンセル"
        Me.btnSerchCancel.UseVisualStyleBackColor = True
        Me.btnSerchCancel.Visible = False
        '
        'FormStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(499, 458)
        Me.Controls.Add(Me.btnSerchCancel)
        Me.Controls.Add(Me.btnSerchIP)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnGETPING)
        Me.Controls.Add(Me.lbNW_CD)
        Me.Controls.Add(Me.lbPLC_CD)
        Me.Controls.Add(Me.txbNW_CD)
        Me.Controls.Add(Me.txbPLC_CD)
        Me.Controls.Add(Me.dgvPINGSTATUS)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormStatus"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "通信状態"
        CType(Me.dgvPINGSTATUS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvPINGSTATUS As System.Windows.Forms.DataGridView
    Friend WithEvents lbNW_CD As System.Windows.Forms.Label
    Friend WithEvents lbPLC_CD As System.Windows.Forms.Label
    Friend WithEvents txbNW_CD As System.Windows.Forms.TextBox
    Friend WithEvents txbPLC_CD As System.Windows.Forms.TextBox
    Friend WithEvents btnGETPING As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnSerchIP As System.Windows.Forms.Button
    Friend WithEvents btnSerchCancel As System.Windows.Forms.Button
End Class
