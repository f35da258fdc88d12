<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProp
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
        Me.txbPLC_CD = New System.Windows.Forms.TextBox()
        Me.txbNW_CD = New System.Windows.Forms.TextBox()
        Me.lbNODE_CD = New System.Windows.Forms.Label()
        Me.lbPLC_CD = New System.Windows.Forms.Label()
        Me.lbNW_CD = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lbDIVISION = New System.Windows.Forms.Label()
        Me.txbDIVISION = New System.Windows.Forms.TextBox()
        Me.lbUSE = New System.Windows.Forms.Label()
        Me.lbEXISTS = New System.Windows.Forms.Label()
        Me.cmbUSEFLG = New System.Windows.Forms.ComboBox()
        Me.cmbEXISTS = New System.Windows.Forms.ComboBox()
        Me.cmbNODE_CD = New System.Windows.Forms.ComboBox()
        Me.lbIPadr = New System.Windows.Forms.Label()
        Me.txbIPadr1 = New System.Windows.Forms.TextBox()
        Me.txbIPadr2 = New System.Windows.Forms.TextBox()
        Me.txbIPadr3 = New System.Windows.Forms.TextBox()
        Me.txbIPadr4 = New System.Windows.Forms.TextBox()
        Me.dot = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbPARENTNO = New System.Windows.Forms.ComboBox()
        Me.lbPARENTNO = New System.Windows.Forms.Label()
        Me.chkAUTOIP = New System.Windows.Forms.CheckBox()
        Me.lbLAYERID = New System.Windows.Forms.Label()
        Me.cmbLAYERID = New System.Windows.Forms.ComboBox()
        Me.chkAddMST = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'txbPLC_CD
        '
        Me.txbPLC_CD.Location = New System.Drawing.Point(107, 31)
        Me.txbPLC_CD.MaxLength = 8
        Me.txbPLC_CD.Name = "txbPLC_CD"
        Me.txbPLC_CD.ReadOnly = True
        Me.txbPLC_CD.Size = New System.Drawing.Size(100, 19)
        Me.txbPLC_CD.TabIndex = 1
        '
        'txbNW_CD
        '
        Me.txbNW_CD.Location = New System.Drawing.Point(312, 31)
        Me.txbNW_CD.MaxLength = 3
        Me.txbNW_CD.Name = "txbNW_CD"
        Me.txbNW_CD.ReadOnly = True
        Me.txbNW_CD.Size = New System.Drawing.Size(69, 19)
        Me.txbNW_CD.TabIndex = 2
        '
        'lbNODE_CD
        '
        Me.lbNODE_CD.AutoSize = True
        Me.lbNODE_CD.Location = New System.Drawing.Point(22, 114)
        Me.lbNODE_CD.Name = "lbNODE_CD"
        Me.lbNODE_CD.Size = New System.Drawing.Size(56, 12)
        Me.lbNODE_CD.TabIndex = 4
        Me.lbNODE_CD.Text = "機器コード"
        '
        'lbPLC_CD
        '
        Me.lbPLC_CD.AutoSize = True
        Me.lbPLC_CD.Location = New System.Drawing.Point(22, 34)
        Me.lbPLC_CD.Name = "lbPLC_CD"
        Me.lbPLC_CD.Size = New System.Drawing.Size(29, 12)
        Me.lbPLC_CD.TabIndex = 5
        Me.lbPLC_CD.Text = "場所"
        '
        'lbNW_CD
        '
        Me.lbNW_CD.AutoSize = True
        Me.lbNW_CD.Location = New System.Drawing.Point(222, 34)
        Me.lbNW_CD.Name = "lbNW_CD"
        Me.lbNW_CD.Size = New System.Drawing.Size(84, 12)
        Me.lbNW_CD.TabIndex = 6
        Me.lbNW_CD.Text = "ネットワークコード"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(224, 225)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 15
        Me.btnSave.Text = "OK"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(313, 225)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 16
        Me.btnClose.Text = "キャンセル"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lbDIVISION
        '
        Me.lbDIVISION.AutoSize = True
        Me.lbDIVISION.Location = New System.Drawing.Point(22, 76)
        Me.lbDIVISION.Name = "lbDIVISION"
        Me.lbDIVISION.Size = New System.Drawing.Size(53, 12)
        Me.lbDIVISION.TabIndex = 16
        Me.lbDIVISION.Text = "機器種別"
        '
        'txbDIVISION
        '
        Me.txbDIVISION.Location = New System.Drawing.Point(107, 73)
        Me.txbDIVISION.Name = "txbDIVISION"
        Me.txbDIVISION.ReadOnly = True
        Me.txbDIVISION.Size = New System.Drawing.Size(100, 19)
        Me.txbDIVISION.TabIndex = 3
        '
        'lbUSE
        '
        Me.lbUSE.AutoSize = True
        Me.lbUSE.Location = New System.Drawing.Point(22, 250)
        Me.lbUSE.Name = "lbUSE"
        Me.lbUSE.Size = New System.Drawing.Size(29, 12)
        Me.lbUSE.TabIndex = 20
        Me.lbUSE.Text = "使用"
        Me.lbUSE.Visible = False
        '
        'lbEXISTS
        '
        Me.lbEXISTS.AutoSize = True
        Me.lbEXISTS.Location = New System.Drawing.Point(22, 218)
        Me.lbEXISTS.Name = "lbEXISTS"
        Me.lbEXISTS.Size = New System.Drawing.Size(29, 12)
        Me.lbEXISTS.TabIndex = 21
        Me.lbEXISTS.Text = "存在"
        Me.lbEXISTS.Visible = False
        '
        'cmbUSEFLG
        '
        Me.cmbUSEFLG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUSEFLG.FormattingEnabled = True
        Me.cmbUSEFLG.Location = New System.Drawing.Point(107, 247)
        Me.cmbUSEFLG.Name = "cmbUSEFLG"
        Me.cmbUSEFLG.Size = New System.Drawing.Size(83, 20)
        Me.cmbUSEFLG.TabIndex = 14
        Me.cmbUSEFLG.Visible = False
        '
        'cmbEXISTS
        '
        Me.cmbEXISTS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEXISTS.FormattingEnabled = True
        Me.cmbEXISTS.Location = New System.Drawing.Point(107, 215)
        Me.cmbEXISTS.Name = "cmbEXISTS"
        Me.cmbEXISTS.Size = New System.Drawing.Size(83, 20)
        Me.cmbEXISTS.TabIndex = 13
        Me.cmbEXISTS.Visible = False
        '
        'cmbNODE_CD
        '
        Me.cmbNODE_CD.FormattingEnabled = True
        Me.cmbNODE_CD.Location = New System.Drawing.Point(107, 111)
        Me.cmbNODE_CD.MaxLength = 50
        Me.cmbNODE_CD.Name = "cmbNODE_CD"
        Me.cmbNODE_CD.Size = New System.Drawing.Size(156, 20)
        Me.cmbNODE_CD.TabIndex = 4
        '
        'lbIPadr
        '
        Me.lbIPadr.AutoSize = True
        Me.lbIPadr.Location = New System.Drawing.Point(24, 153)
        Me.lbIPadr.Name = "lbIPadr"
        Me.lbIPadr.Size = New System.Drawing.Size(51, 12)
        Me.lbIPadr.TabIndex = 25
        Me.lbIPadr.Text = "IPアドレス"
        '
        'txbIPadr1
        '
        Me.txbIPadr1.Location = New System.Drawing.Point(107, 150)
        Me.txbIPadr1.Margin = New System.Windows.Forms.Padding(0)
        Me.txbIPadr1.MaxLength = 3
        Me.txbIPadr1.Name = "txbIPadr1"
        Me.txbIPadr1.Size = New System.Drawing.Size(40, 19)
        Me.txbIPadr1.TabIndex = 7
        Me.txbIPadr1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txbIPadr2
        '
        Me.txbIPadr2.Location = New System.Drawing.Point(155, 150)
        Me.txbIPadr2.Margin = New System.Windows.Forms.Padding(0)
        Me.txbIPadr2.MaxLength = 3
        Me.txbIPadr2.Name = "txbIPadr2"
        Me.txbIPadr2.Size = New System.Drawing.Size(40, 19)
        Me.txbIPadr2.TabIndex = 8
        Me.txbIPadr2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txbIPadr3
        '
        Me.txbIPadr3.Location = New System.Drawing.Point(204, 150)
        Me.txbIPadr3.Margin = New System.Windows.Forms.Padding(0)
        Me.txbIPadr3.MaxLength = 3
        Me.txbIPadr3.Name = "txbIPadr3"
        Me.txbIPadr3.Size = New System.Drawing.Size(40, 19)
        Me.txbIPadr3.TabIndex = 9
        Me.txbIPadr3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txbIPadr4
        '
        Me.txbIPadr4.Location = New System.Drawing.Point(253, 150)
        Me.txbIPadr4.Margin = New System.Windows.Forms.Padding(0)
        Me.txbIPadr4.MaxLength = 3
        Me.txbIPadr4.Name = "txbIPadr4"
        Me.txbIPadr4.Size = New System.Drawing.Size(40, 19)
        Me.txbIPadr4.TabIndex = 10
        Me.txbIPadr4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'dot
        '
        Me.dot.AutoSize = True
        Me.dot.Location = New System.Drawing.Point(147, 157)
        Me.dot.Margin = New System.Windows.Forms.Padding(0)
        Me.dot.Name = "dot"
        Me.dot.Size = New System.Drawing.Size(7, 12)
        Me.dot.TabIndex = 30
        Me.dot.Text = "."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(195, 157)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(7, 12)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(244, 157)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(7, 12)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "."
        '
        'cmbPARENTNO
        '
        Me.cmbPARENTNO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPARENTNO.FormattingEnabled = True
        Me.cmbPARENTNO.Location = New System.Drawing.Point(107, 185)
        Me.cmbPARENTNO.Name = "cmbPARENTNO"
        Me.cmbPARENTNO.Size = New System.Drawing.Size(100, 20)
        Me.cmbPARENTNO.TabIndex = 11
        '
        'lbPARENTNO
        '
        Me.lbPARENTNO.AutoSize = True
        Me.lbPARENTNO.Location = New System.Drawing.Point(22, 188)
        Me.lbPARENTNO.Name = "lbPARENTNO"
        Me.lbPARENTNO.Size = New System.Drawing.Size(41, 12)
        Me.lbPARENTNO.TabIndex = 36
        Me.lbPARENTNO.Text = "親機器"
        '
        'chkAUTOIP
        '
        Me.chkAUTOIP.AutoSize = True
        Me.chkAUTOIP.Location = New System.Drawing.Point(309, 152)
        Me.chkAUTOIP.Name = "chkAUTOIP"
        Me.chkAUTOIP.Size = New System.Drawing.Size(72, 16)
        Me.chkAUTOIP.TabIndex = 6
        Me.chkAUTOIP.Text = "自動取得"
        Me.chkAUTOIP.UseVisualStyleBackColor = True
        '
        'lbLAYERID
        '
        Me.lbLAYERID.AutoSize = True
        Me.lbLAYERID.Location = New System.Drawing.Point(227, 188)
        Me.lbLAYERID.Name = "lbLAYERID"
        Me.lbLAYERID.Size = New System.Drawing.Size(53, 12)
        Me.lbLAYERID.TabIndex = 34
        Me.lbLAYERID.Text = "階層番号"
        '
        'cmbLAYERID
        '
        Me.cmbLAYERID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLAYERID.FormattingEnabled = True
        Me.cmbLAYERID.Location = New System.Drawing.Point(286, 185)
        Me.cmbLAYERID.Name = "cmbLAYERID"
        Me.cmbLAYERID.Size = New System.Drawing.Size(41, 20)
        Me.cmbLAYERID.TabIndex = 12
        '
        'chkAddMST
        '
        Me.chkAddMST.AutoSize = True
        Me.chkAddMST.Checked = True
        Me.chkAddMST.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAddMST.Location = New System.Drawing.Point(279, 113)
        Me.chkAddMST.Name = "chkAddMST"
        Me.chkAddMST.Size = New System.Drawing.Size(102, 16)
        Me.chkAddMST.TabIndex = 37
        Me.chkAddMST.Text = "マスタに保存する"
        Me.chkAddMST.UseVisualStyleBackColor = True
        Me.chkAddMST.Visible = False
        '
        'FormProp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(405, 258)
        Me.Controls.Add(Me.chkAddMST)
        Me.Controls.Add(Me.chkAUTOIP)
        Me.Controls.Add(Me.lbPARENTNO)
        Me.Controls.Add(Me.cmbPARENTNO)
        Me.Controls.Add(Me.lbLAYERID)
        Me.Controls.Add(Me.cmbLAYERID)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dot)
        Me.Controls.Add(Me.txbIPadr4)
        Me.Controls.Add(Me.txbIPadr3)
        Me.Controls.Add(Me.txbIPadr2)
        Me.Controls.Add(Me.txbIPadr1)
        Me.Controls.Add(Me.lbIPadr)
        Me.Controls.Add(Me.cmbNODE_CD)
        Me.Controls.Add(Me.cmbEXISTS)
        Me.Controls.Add(Me.cmbUSEFLG)
        Me.Controls.Add(Me.lbEXISTS)
        Me.Controls.Add(Me.lbUSE)
        Me.Controls.Add(Me.txbDIVISION)
        Me.Controls.Add(Me.lbDIVISION)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.lbNW_CD)
        Me.Controls.Add(Me.lbPLC_CD)
        Me.Controls.Add(Me.lbNODE_CD)
        Me.Controls.Add(Me.txbNW_CD)
        Me.Controls.Add(Me.txbPLC_CD)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FormProp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "機器属性"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txbPLC_CD As System.Windows.Forms.TextBox
    Friend WithEvents txbNW_CD As System.Windows.Forms.TextBox
    Friend WithEvents lbNODE_CD As System.Windows.Forms.Label
    Friend WithEvents lbPLC_CD As System.Windows.Forms.Label
    Friend WithEvents lbNW_CD As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lbDIVISION As System.Windows.Forms.Label
    Friend WithEvents txbDIVISION As System.Windows.Forms.TextBox
    Friend WithEvents lbUSE As System.Windows.Forms.Label
    Friend WithEvents lbEXISTS As System.Windows.Forms.Label
    Friend WithEvents cmbUSEFLG As System.Windows.Forms.ComboBox
    Friend WithEvents cmbEXISTS As System.Windows.Forms.ComboBox
    Friend WithEvents cmbNODE_CD As System.Windows.Forms.ComboBox
    Friend WithEvents lbIPadr As System.Windows.Forms.Label
    Friend WithEvents txbIPadr1 As System.Windows.Forms.TextBox
    Friend WithEvents txbIPadr2 As System.Windows.Forms.TextBox
    Friend WithEvents txbIPadr3 As System.Windows.Forms.TextBox
    Friend WithEvents txbIPadr4 As System.Windows.Forms.TextBox
    Friend WithEvents dot As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbPARENTNO As System.Windows.Forms.ComboBox
    Friend WithEvents lbPARENTNO As System.Windows.Forms.Label
    Friend WithEvents chkAUTOIP As System.Windows.Forms.CheckBox
    Friend WithEvents lbLAYERID As System.Windows.Forms.Label
    Friend WithEvents cmbLAYERID As System.Windows.Forms.ComboBox
    Friend WithEvents chkAddMST As System.Windows.Forms.CheckBox
End Class
