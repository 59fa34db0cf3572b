<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTorviRen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTorviRen))
        Me.scMain = New System.Windows.Forms.SplitContainer()
        Me.ToolStripPanel1 = New System.Windows.Forms.ToolStripPanel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.tsmipFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiAddHTML = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiReloadTemp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiResetTemp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmipEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmipIndication = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiBrowser = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFixedKey = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmipConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPanorama = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiTorviRenConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbAddHtml = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbUpdate = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbReloadTemp = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbResetTemp = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbPanorama = New System.Windows.Forms.ToolStripButton()
        Me.tsbFixedKey = New System.Windows.Forms.ToolStripButton()
        Me.tsbBrowser = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbClose = New System.Windows.Forms.ToolStripButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.scEdit = New System.Windows.Forms.SplitContainer()
        Me.rtbHtml = New System.Windows.Forms.RichTextBox()
        Me.dgvFixedKey = New System.Windows.Forms.DataGridView()
        Me.tsmipHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiManual = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.scMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scMain.Panel1.SuspendLayout()
        Me.scMain.Panel2.SuspendLayout()
        Me.scMain.SuspendLayout()
        Me.ToolStripPanel1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.scEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scEdit.Panel1.SuspendLayout()
        Me.scEdit.Panel2.SuspendLayout()
        Me.scEdit.SuspendLayout()
        CType(Me.dgvFixedKey, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'scMain
        '
        Me.scMain.BackColor = System.Drawing.Color.Transparent
        Me.scMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.scMain.IsSplitterFixed = True
        Me.scMain.Location = New System.Drawing.Point(0, 0)
        Me.scMain.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.scMain.Name = "scMain"
        Me.scMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scMain.Panel1
        '
        Me.scMain.Panel1.Controls.Add(Me.ToolStripPanel1)
        '
        'scMain.Panel2
        '
        Me.scMain.Panel2.Controls.Add(Me.TabControl1)
        Me.scMain.Size = New System.Drawing.Size(1008, 730)
        Me.scMain.SplitterDistance = 89
        Me.scMain.SplitterWidth = 1
        Me.scMain.TabIndex = 0
        '
        'ToolStripPanel1
        '
        Me.ToolStripPanel1.Controls.Add(Me.MenuStrip1)
        Me.ToolStripPanel1.Controls.Add(Me.ToolStrip1)
        Me.ToolStripPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripPanel1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripPanel1.Name = "ToolStripPanel1"
        Me.ToolStripPanel1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.ToolStripPanel1.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ToolStripPanel1.Size = New System.Drawing.Size(1008, 89)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.Transparent
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmipFile, Me.tsmipEdit, Me.tsmipIndication, Me.tsmipConfig, Me.tsmipHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1008, 26)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'tsmipFile
        '
        Me.tsmipFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiAddHTML, Me.tsmiReloadTemp, Me.tsmiResetTemp, Me.tsmiClose})
        Me.tsmipFile.Name = "tsmipFile"
        Me.tsmipFile.ShortcutKeyDisplayString = ""
        Me.tsmipFile.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.tsmipFile.Size = New System.Drawing.Size(85, 22)
        Me.tsmipFile.Text = "ファイル(&F)"
        '
        'tsmiAddHTML
        '
        Me.tsmiAddHTML.Image = CType(resources.GetObject("tsmiAddHTML.Image"), System.Drawing.Image)
        Me.tsmiAddHTML.Name = "tsmiAddHTML"
        Me.tsmiAddHTML.ShortcutKeyDisplayString = ""
        Me.tsmiAddHTML.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.tsmiAddHTML.Size = New System.Drawing.Size(207, 22)
        Me.tsmiAddHTML.Text = "保存"
        '
        'tsmiReloadTemp
        '
        Me.tsmiReloadTemp.Image = CType(resources.GetObject("tsmiReloadTemp.Image"), System.Drawing.Image)
        Me.tsmiReloadTemp.Name = "tsmiReloadTemp"
        Me.tsmiReloadTemp.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.tsmiReloadTemp.Size = New System.Drawing.Size(207, 22)
        Me.tsmiReloadTemp.Text = "リロード"
        '
        'tsmiResetTemp
        '
        Me.tsmiResetTemp.Image = CType(resources.GetObject("tsmiResetTemp.Image"), System.Drawing.Image)
        Me.tsmiResetTemp.Name = "tsmiResetTemp"
        Me.tsmiResetTemp.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.tsmiResetTemp.Size = New System.Drawing.Size(207, 22)
        Me.tsmiResetTemp.Text = "初期化"
        '
        'tsmiClose
        '
        Me.tsmiClose.Image = CType(resources.GetObject("tsmiClose.Image"), System.Drawing.Image)
        Me.tsmiClose.Name = "tsmiClose"
        Me.tsmiClose.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.tsmiClose.Size = New System.Drawing.Size(207, 22)
        Me.tsmiClose.Text = "戻る"
        '
        'tsmipEdit
        '
        Me.tsmipEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiDelete})
        Me.tsmipEdit.Name = "tsmipEdit"
        Me.tsmipEdit.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.tsmipEdit.Size = New System.Drawing.Size(61, 22)
        Me.tsmipEdit.Text = "編集(&E)"
        '
        'tsmiDelete
        '
        Me.tsmiDelete.Image = CType(resources.GetObject("tsmiDelete.Image"), System.Drawing.Image)
        Me.tsmiDelete.Name = "tsmiDelete"
        Me.tsmiDelete.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.tsmiDelete.Size = New System.Drawing.Size(185, 22)
        Me.tsmiDelete.Text = "削除"
        '
        'tsmipIndication
        '
        Me.tsmipIndication.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiUpdate, Me.tsmiBrowser, Me.tsmiFixedKey})
        Me.tsmipIndication.Name = "tsmipIndication"
        Me.tsmipIndication.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.tsmipIndication.Size = New System.Drawing.Size(62, 22)
        Me.tsmipIndication.Text = "表示(&V)"
        '
        'tsmiUpdate
        '
        Me.tsmiUpdate.Image = CType(resources.GetObject("tsmiUpdate.Image"), System.Drawing.Image)
        Me.tsmiUpdate.Name = "tsmiUpdate"
        Me.tsmiUpdate.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.tsmiUpdate.Size = New System.Drawing.Size(232, 22)
        Me.tsmiUpdate.Text = "更新"
        '
        'tsmiBrowser
        '
        Me.tsmiBrowser.Image = CType(resources.GetObject("tsmiBrowser.Image"), System.Drawing.Image)
        Me.tsmiBrowser.Name = "tsmiBrowser"
        Me.tsmiBrowser.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.tsmiBrowser.Size = New System.Drawing.Size(232, 22)
        Me.tsmiBrowser.Text = "ブラウザ表示"
        '
        'tsmiFixedKey
        '
        Me.tsmiFixedKey.Image = CType(resources.GetObject("tsmiFixedKey.Image"), System.Drawing.Image)
        Me.tsmiFixedKey.Name = "tsmiFixedKey"
        Me.tsmiFixedKey.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.tsmiFixedKey.Size = New System.Drawing.Size(232, 22)
        Me.tsmiFixedKey.Text = "固定キー表示"
        '
        'tsmipConfig
        '
        Me.tsmipConfig.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiPanorama, Me.tsmiTorviRenConfig})
        Me.tsmipConfig.Name = "tsmipConfig"
        Me.tsmipConfig.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.tsmipConfig.Size = New System.Drawing.Size(62, 22)
        Me.tsmipConfig.Text = "設定(&C)"
        '
        'tsmiPanorama
        '
        Me.tsmiPanorama.Image = CType(resources.GetObject("tsmiPanorama.Image"), System.Drawing.Image)
        Me.tsmiPanorama.Name = "tsmiPanorama"
        Me.tsmiPanorama.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.tsmiPanorama.Size = New System.Drawing.Size(208, 22)
        Me.tsmiPanorama.Text = "画像選択"
        '
        'tsmiTorviRenConfig
        '
        Me.tsmiTorviRenConfig.Name = "tsmiTorviRenConfig"
        Me.tsmiTorviRenConfig.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.tsmiTorviRenConfig.Size = New System.Drawing.Size(208, 22)
        Me.tsmiTorviRenConfig.Text = "表示設定"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbAddHtml, Me.ToolStripSeparator1, Me.tsbUpdate, Me.ToolStripSeparator2, Me.tsbReloadTemp, Me.ToolStripSeparator3, Me.tsbResetTemp, Me.ToolStripSeparator4, Me.tsbDelete, Me.ToolStripSeparator5, Me.tsbPanorama, Me.tsbFixedKey, Me.tsbBrowser, Me.ToolStripSeparator6, Me.tsbClose})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 26)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1008, 59)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 1
        '
        'tsbAddHtml
        '
        Me.tsbAddHtml.ForeColor = System.Drawing.Color.Black
        Me.tsbAddHtml.Image = CType(resources.GetObject("tsbAddHtml.Image"), System.Drawing.Image)
        Me.tsbAddHtml.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbAddHtml.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAddHtml.Name = "tsbAddHtml"
        Me.tsbAddHtml.Padding = New System.Windows.Forms.Padding(15, 5, 15, 5)
        Me.tsbAddHtml.Size = New System.Drawing.Size(66, 56)
        Me.tsbAddHtml.Text = "保存"
        Me.tsbAddHtml.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.ForeColor = System.Drawing.Color.Black
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Padding = New System.Windows.Forms.Padding(5)
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 59)
        '
        'tsbUpdate
        '
        Me.tsbUpdate.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tsbUpdate.ForeColor = System.Drawing.Color.Black
        Me.tsbUpdate.Image = CType(resources.GetObject("tsbUpdate.Image"), System.Drawing.Image)
        Me.tsbUpdate.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbUpdate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbUpdate.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.tsbUpdate.Name = "tsbUpdate"
        Me.tsbUpdate.Padding = New System.Windows.Forms.Padding(15, 5, 15, 5)
        Me.tsbUpdate.Size = New System.Drawing.Size(66, 56)
        Me.tsbUpdate.Text = "更新"
        Me.tsbUpdate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.ForeColor = System.Drawing.Color.Black
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Padding = New System.Windows.Forms.Padding(5)
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 59)
        '
        'tsbReloadTemp
        '
        Me.tsbReloadTemp.ForeColor = System.Drawing.Color.Black
        Me.tsbReloadTemp.Image = CType(resources.GetObject("tsbReloadTemp.Image"), System.Drawing.Image)
        Me.tsbReloadTemp.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbReloadTemp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReloadTemp.Name = "tsbReloadTemp"
        Me.tsbReloadTemp.Padding = New System.Windows.Forms.Padding(10, 5, 10, 5)
        Me.tsbReloadTemp.Size = New System.Drawing.Size(80, 56)
        Me.tsbReloadTemp.Text = "リロード"
        Me.tsbReloadTemp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.ForeColor = System.Drawing.Color.Black
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Padding = New System.Windows.Forms.Padding(5)
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 59)
        '
        'tsbResetTemp
        '
        Me.tsbResetTemp.ForeColor = System.Drawing.Color.Black
        Me.tsbResetTemp.Image = CType(resources.GetObject("tsbResetTemp.Image"), System.Drawing.Image)
        Me.tsbResetTemp.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbResetTemp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbResetTemp.Name = "tsbResetTemp"
        Me.tsbResetTemp.Padding = New System.Windows.Forms.Padding(15, 5, 15, 5)
        Me.tsbResetTemp.Size = New System.Drawing.Size(78, 56)
        Me.tsbResetTemp.Text = "初期化"
        Me.tsbResetTemp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.ForeColor = System.Drawing.Color.Black
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Padding = New System.Windows.Forms.Padding(5)
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 59)
        '
        'tsbDelete
        '
        Me.tsbDelete.ForeColor = System.Drawing.Color.Black
        Me.tsbDelete.Image = CType(resources.GetObject("tsbDelete.Image"), System.Drawing.Image)
        Me.tsbDelete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDelete.Name = "tsbDelete"
        Me.tsbDelete.Padding = New System.Windows.Forms.Padding(15, 5, 15, 5)
        Me.tsbDelete.Size = New System.Drawing.Size(66, 56)
        Me.tsbDelete.Text = "削除"
        Me.tsbDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Padding = New System.Windows.Forms.Padding(5)
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 59)
        '
        'tsbPanorama
        '
        Me.tsbPanorama.ForeColor = System.Drawing.Color.Black
        Me.tsbPanorama.Image = CType(resources.GetObject("tsbPanorama.Image"), System.Drawing.Image)
        Me.tsbPanorama.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbPanorama.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPanorama.Name = "tsbPanorama"
        Me.tsbPanorama.Padding = New System.Windows.Forms.Padding(5)
        Me.tsbPanorama.Size = New System.Drawing.Size(70, 56)
        Me.tsbPanorama.Text = "画像選択"
        Me.tsbPanorama.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsbFixedKey
        '
        Me.tsbFixedKey.ForeColor = System.Drawing.Color.Black
        Me.tsbFixedKey.Image = CType(resources.GetObject("tsbFixedKey.Image"), System.Drawing.Image)
        Me.tsbFixedKey.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbFixedKey.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFixedKey.Name = "tsbFixedKey"
        Me.tsbFixedKey.Padding = New System.Windows.Forms.Padding(5)
        Me.tsbFixedKey.Size = New System.Drawing.Size(70, 56)
        Me.tsbFixedKey.Text = "固定キー"
        Me.tsbFixedKey.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsbBrowser
        '
        Me.tsbBrowser.ForeColor = System.Drawing.Color.Black
        Me.tsbBrowser.Image = CType(resources.GetObject("tsbBrowser.Image"), System.Drawing.Image)
        Me.tsbBrowser.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbBrowser.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBrowser.Name = "tsbBrowser"
        Me.tsbBrowser.Padding = New System.Windows.Forms.Padding(5)
        Me.tsbBrowser.Size = New System.Drawing.Size(70, 56)
        Me.tsbBrowser.Text = "ブラウザ"
        Me.tsbBrowser.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Padding = New System.Windows.Forms.Padding(5)
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 59)
        '
        'tsbClose
        '
        Me.tsbClose.ForeColor = System.Drawing.Color.Black
        Me.tsbClose.Image = CType(resources.GetObject("tsbClose.Image"), System.Drawing.Image)
        Me.tsbClose.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbClose.Name = "tsbClose"
        Me.tsbClose.Padding = New System.Windows.Forms.Padding(15, 5, 15, 5)
        Me.tsbClose.Size = New System.Drawing.Size(66, 56)
        Me.tsbClose.Text = "戻る"
        Me.tsbClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1008, 640)
        Me.TabControl1.TabIndex = 0
        Me.TabControl1.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TabPage1.Controls.Add(Me.WebBrowser1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 27)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage1.Size = New System.Drawing.Size(1000, 609)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "HTMLページ"
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(3, 4)
        Me.WebBrowser1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(23, 30)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(994, 601)
        Me.WebBrowser1.TabIndex = 0
        Me.WebBrowser1.TabStop = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TabPage2.Controls.Add(Me.scEdit)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage2.Size = New System.Drawing.Size(1000, 614)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "デザインソース"
        '
        'scEdit
        '
        Me.scEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scEdit.Location = New System.Drawing.Point(3, 4)
        Me.scEdit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.scEdit.Name = "scEdit"
        '
        'scEdit.Panel1
        '
        Me.scEdit.Panel1.Controls.Add(Me.rtbHtml)
        '
        'scEdit.Panel2
        '
        Me.scEdit.Panel2.Controls.Add(Me.dgvFixedKey)
        Me.scEdit.Size = New System.Drawing.Size(994, 606)
        Me.scEdit.SplitterDistance = 783
        Me.scEdit.SplitterWidth = 1
        Me.scEdit.TabIndex = 0
        '
        'rtbHtml
        '
        Me.rtbHtml.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbHtml.Location = New System.Drawing.Point(0, 0)
        Me.rtbHtml.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.rtbHtml.Name = "rtbHtml"
        Me.rtbHtml.Size = New System.Drawing.Size(783, 606)
        Me.rtbHtml.TabIndex = 0
        Me.rtbHtml.Text = ""
        Me.rtbHtml.WordWrap = False
        '
        'dgvFixedKey
        '
        Me.dgvFixedKey.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFixedKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvFixedKey.Location = New System.Drawing.Point(0, 0)
        Me.dgvFixedKey.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.dgvFixedKey.Name = "dgvFixedKey"
        Me.dgvFixedKey.RowTemplate.Height = 21
        Me.dgvFixedKey.Size = New System.Drawing.Size(210, 606)
        Me.dgvFixedKey.TabIndex = 1
        Me.dgvFixedKey.TabStop = False
        '
        'tsmipHelp
        '
        Me.tsmipHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiManual})
        Me.tsmipHelp.Name = "tsmipHelp"
        Me.tsmipHelp.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.tsmipHelp.Size = New System.Drawing.Size(75, 22)
        Me.tsmipHelp.Text = "ヘルプ(&H)"
        '
        'tsmiManual
        '
        Me.tsmiManual.Image = CType(resources.GetObject("tsmiManual.Image"), System.Drawing.Image)
        Me.tsmiManual.Name = "tsmiManual"
        Me.tsmiManual.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.tsmiManual.Size = New System.Drawing.Size(222, 22)
        Me.tsmiManual.Text = "マニュアル"
        '
        'frmTorviRen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.scMain)
        Me.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "frmTorviRen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "TorviRen"
        Me.scMain.Panel1.ResumeLayout(False)
        Me.scMain.Panel1.PerformLayout()
        Me.scMain.Panel2.ResumeLayout(False)
        CType(Me.scMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scMain.ResumeLayout(False)
        Me.ToolStripPanel1.ResumeLayout(False)
        Me.ToolStripPanel1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.scEdit.Panel1.ResumeLayout(False)
        Me.scEdit.Panel2.ResumeLayout(False)
        CType(Me.scEdit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scEdit.ResumeLayout(False)
        CType(Me.dgvFixedKey, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents scMain As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripPanel1 As System.Windows.Forms.ToolStripPanel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents scEdit As System.Windows.Forms.SplitContainer
    Friend WithEvents rtbHtml As System.Windows.Forms.RichTextBox
    Friend WithEvents dgvFixedKey As System.Windows.Forms.DataGridView
    Friend WithEvents tsbUpdate As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbFixedKey As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbBrowser As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbAddHtml As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbResetTemp As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPanorama As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmipFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAddHTML As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmipEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmipConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPanorama As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiTorviRenConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmipIndication As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiResetTemp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiBrowser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFixedKey As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiReloadTemp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbReloadTemp As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmipHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiManual As System.Windows.Forms.ToolStripMenuItem

End Class
