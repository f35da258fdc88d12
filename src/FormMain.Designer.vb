<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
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
        Me.components = New System.ComponentModel.Container()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmbJIGYOSHO = New System.Windows.Forms.ComboBox()
        Me.cmbNWCode = New System.Windows.Forms.ComboBox()
        Me.tbNW_NAME = New System.Windows.Forms.TextBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CutPasteTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.DELETEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NW_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.NW_DEL = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.outCSVMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CLOSE_MENU = New System.Windows.Forms.ToolStripMenuItem()
        Me.HenshuMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PropMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CellDelMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CONCHECKMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CONCHECKALLMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HELPMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MANUALMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.VerInfoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.NW_SAVE_PATH = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.ListView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListView1.GridLines = True
        Me.ListView1.HotTracking = True
        Me.ListView1.HoverSelection = True
        Me.ListView1.Location = New System.Drawing.Point(12, 119)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(160, 372)
        Me.ListView1.TabIndex = 4
        Me.ListView1.TileSize = New System.Drawing.Size(60, 60)
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(8, 8)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoScroll = True
        Me.Panel1.AutoScrollMargin = New System.Drawing.Size(10, 10)
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Location = New System.Drawing.Point(189, 42)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel1.Size = New System.Drawing.Size(765, 449)
        Me.Panel1.TabIndex = 13
        '
        'cmbJIGYOSHO
        '
        Me.cmbJIGYOSHO.DropDownWidth = 150
        Me.cmbJIGYOSHO.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbJIGYOSHO.FormattingEnabled = True
        Me.cmbJIGYOSHO.Location = New System.Drawing.Point(13, 42)
        Me.cmbJIGYOSHO.MaxLength = 10
        Me.cmbJIGYOSHO.Name = "cmbJIGYOSHO"
        Me.cmbJIGYOSHO.Size = New System.Drawing.Size(159, 20)
        Me.cmbJIGYOSHO.TabIndex = 1
        '
        'cmbNWCode
        '
        Me.cmbNWCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNWCode.FormattingEnabled = True
        Me.cmbNWCode.Location = New System.Drawing.Point(13, 68)
        Me.cmbNWCode.Name = "cmbNWCode"
        Me.cmbNWCode.Size = New System.Drawing.Size(41, 20)
        Me.cmbNWCode.TabIndex = 2
        '
        'tbNW_NAME
        '
        Me.tbNW_NAME.Location = New System.Drawing.Point(13, 94)
        Me.tbNW_NAME.MaxLength = 25
        Me.tbNW_NAME.Name = "tbNW_NAME"
        Me.tbNW_NAME.Size = New System.Drawing.Size(159, 19)
        Me.tbNW_NAME.TabIndex = 3
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutPasteTool, Me.DELETEToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(137, 48)
        '
        'CutPasteTool
        '
        Me.CutPasteTool.Name = "CutPasteTool"
        Me.CutPasteTool.Size = New System.Drawing.Size(136, 22)
        Me.CutPasteTool.Text = "切り取り"
        '
        'DELETEToolStripMenuItem
        '
        Me.DELETEToolStripMenuItem.Name = "DELETEToolStripMenuItem"
        Me.DELETEToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.DELETEToolStripMenuItem.Text = "要素の削除"
        '
        'Timer1
        '
        Me.Timer1.Interval = 300
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenuItem, Me.HenshuMenuItem, Me.ToolMenuItem, Me.HELPMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(966, 26)
        Me.MenuStrip1.TabIndex = 15
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileMenuItem
        '
        Me.FileMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NW_SAVE, Me.ToolStripSeparator1, Me.NW_DEL, Me.ToolStripSeparator4, Me.outCSVMenuItem, Me.ToolStripMenuItem1, Me.CLOSE_MENU})
        Me.FileMenuItem.Name = "FileMenuItem"
        Me.FileMenuItem.Size = New System.Drawing.Size(85, 22)
        Me.FileMenuItem.Text = "ファイル(&F)"
        '
        'NW_SAVE
        '
        Me.NW_SAVE.Name = "NW_SAVE"
        Me.NW_SAVE.Size = New System.Drawing.Size(184, 22)
        Me.NW_SAVE.Text = "ネットワークの保存"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(181, 6)
        '
        'NW_DEL
        '
        Me.NW_DEL.Name = "NW_DEL"
        Me.NW_DEL.Size = New System.Drawing.Size(184, 22)
        Me.NW_DEL.Text = "ネットワークの削除"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(181, 6)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(181, 6)
        '
        'outCSVMenuItem
        '
        Me.outCSVMenuItem.Name = "outCSVMenuItem"
        Me.outCSVMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.outCSVMenuItem.Text = "CSV出力"
        '
        'CLOSE_MENU
        '
        Me.CLOSE_MENU.Name = "CLOSE_MENU"
        Me.CLOSE_MENU.Size = New System.Drawing.Size(184, 22)
        Me.CLOSE_MENU.Text = "閉じる(&X)"
        '
        'HenshuMenuItem
        '
        Me.HenshuMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PropMenuItem, Me.ToolStripSeparator2, Me.CellDelMenuItem})
        Me.HenshuMenuItem.Name = "HenshuMenuItem"
        Me.HenshuMenuItem.Size = New System.Drawing.Size(61, 22)
        Me.HenshuMenuItem.Text = "編集(&E)"
        '
        'PropMenuItem
        '
        Me.PropMenuItem.Name = "PropMenuItem"
        Me.PropMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.PropMenuItem.Text = "プロパティ"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(133, 6)
        '
        'CellDelMenuItem
        '
        Me.CellDelMenuItem.Name = "CellDelMenuItem"
        Me.CellDelMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.CellDelMenuItem.Text = "要素の削除"
        '
        'ToolMenuItem
        '
        Me.ToolMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CONCHECKMenuItem, Me.CONCHECKALLMenuItem, Me.ToolStripSeparator5, Me.NW_SAVE_PATH})
        Me.ToolMenuItem.Name = "ToolMenuItem"
        Me.ToolMenuItem.Size = New System.Drawing.Size(74, 22)
        Me.ToolMenuItem.Text = "ツール(&T)"
        '
        'CONCHECKMenuItem
        '
        Me.CONCHECKMenuItem.Name = "CONCHECKMenuItem"
        Me.CONCHECKMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CONCHECKMenuItem.Text = "通信確認"
        '
        'CONCHECKALLMenuItem
        '
        Me.CONCHECKALLMenuItem.Name = "CONCHECKALLMenuItem"
        Me.CONCHECKALLMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CONCHECKALLMenuItem.Text = "一斉確認"
        '
        'HELPMenuItem
        '
        Me.HELPMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MANUALMenuItem, Me.ToolStripSeparator3, Me.VerInfoMenuItem})
        Me.HELPMenuItem.Name = "HELPMenuItem"
        Me.HELPMenuItem.Size = New System.Drawing.Size(75, 22)
        Me.HELPMenuItem.Text = "ヘルプ(&H)"
        '
        'MANUALMenuItem
        '
        Me.MANUALMenuItem.Name = "MANUALMenuItem"
        Me.MANUALMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.MANUALMenuItem.Text = "使い方"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(157, 6)
        '
        'VerInfoMenuItem
        '
        Me.VerInfoMenuItem.Name = "VerInfoMenuItem"
        Me.VerInfoMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.VerInfoMenuItem.Text = "バージョン情報"
        '
        'NW_SAVE_PATH
        '
        Me.NW_SAVE_PATH.Name = "NW_SAVE_PATH"
        Me.NW_SAVE_PATH.Size = New System.Drawing.Size(152, 22)
        Me.NW_SAVE_PATH.Text = "環境設定"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(149, 6)
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(966, 512)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.cmbNWCode)
        Me.Controls.Add(Me.cmbJIGYOSHO)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.tbNW_NAME)
        Me.DoubleBuffered = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ネットワーク管理"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmbJIGYOSHO As System.Windows.Forms.ComboBox
    Friend WithEvents cmbNWCode As System.Windows.Forms.ComboBox
    Friend WithEvents tbNW_NAME As System.Windows.Forms.TextBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DELETEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NW_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CLOSE_MENU As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HenshuMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PropMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CellDelMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CONCHECKMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CONCHECKALLMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HELPMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MANUALMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerInfoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutPasteTool As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents outCSVMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents NW_DEL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NW_SAVE_PATH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator

End Class
