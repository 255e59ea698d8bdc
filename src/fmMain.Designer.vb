<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmMain))
        Me.menuMain = New System.Windows.Forms.MenuStrip()
        Me.tsmFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFileAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFolderAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.tss001 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSelectReset = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSelectRevers = New System.Windows.Forms.ToolStripMenuItem()
        Me.tss002 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDeleteAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.tss003 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmEnd = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOption = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHelpShow = New System.Windows.Forms.ToolStripMenuItem()
        Me.tss004 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmVersion = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolMain = New System.Windows.Forms.ToolStrip()
        Me.tsbFileAdd = New System.Windows.Forms.ToolStripButton()
        Me.tsbFolderAdd = New System.Windows.Forms.ToolStripButton()
        Me.tss101 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbDelete = New System.Windows.Forms.ToolStripButton()
        Me.tsbDeleteAll = New System.Windows.Forms.ToolStripButton()
        Me.tss102 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbRunType = New System.Windows.Forms.ToolStripSplitButton()
        Me.tsmRadioCalculate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAlbumCalculate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmRadioApply = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAlbumApply = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbCancel = New System.Windows.Forms.ToolStripButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblVolume2 = New System.Windows.Forms.Label()
        Me.nudVolume = New System.Windows.Forms.NumericUpDown()
        Me.lblVolume1 = New System.Windows.Forms.Label()
        Me.lsvMain = New System.Windows.Forms.ListView()
        Me.colhPath = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colhAlbum = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colhTrack = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colhVolume = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colhAlbumGain = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colhTrackGain = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmsRight = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmRFileAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRFolderAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssR01 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmRSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRSelectReset = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRSelectRevers = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssr02 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmRDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRDeleteAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.tssl1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tspb1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.tssl2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tspb2 = New System.Windows.Forms.ToolStripProgressBar()
        Me.menuMain.SuspendLayout()
        Me.toolMain.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.nudVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsRight.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'menuMain
        '
        Me.menuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFile, Me.tsmOption, Me.tsmHelp})
        Me.menuMain.Location = New System.Drawing.Point(0, 0)
        Me.menuMain.Name = "menuMain"
        Me.menuMain.Size = New System.Drawing.Size(784, 26)
        Me.menuMain.TabIndex = 0
        Me.menuMain.Text = "MenuStrip1"
        '
        'tsmFile
        '
        Me.tsmFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFileAdd, Me.tsmFolderAdd, Me.tss001, Me.tsmSelectAll, Me.tsmSelectReset, Me.tsmSelectRevers, Me.tss002, Me.tsmDelete, Me.tsmDeleteAll, Me.tss003, Me.tsmEnd})
        Me.tsmFile.Name = "tsmFile"
        Me.tsmFile.Size = New System.Drawing.Size(85, 22)
        Me.tsmFile.Text = "ファイル(&F)"
        '
        'tsmFileAdd
        '
        Me.tsmFileAdd.Name = "tsmFileAdd"
        Me.tsmFileAdd.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.tsmFileAdd.Size = New System.Drawing.Size(273, 22)
        Me.tsmFileAdd.Text = "ファイルの追加(&F)"
        '
        'tsmFolderAdd
        '
        Me.tsmFolderAdd.Name = "tsmFolderAdd"
        Me.tsmFolderAdd.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.tsmFolderAdd.Size = New System.Drawing.Size(273, 22)
        Me.tsmFolderAdd.Text = "フォルダの追加(&D)"
        '
        'tss001
        '
        Me.tss001.Name = "tss001"
        Me.tss001.Size = New System.Drawing.Size(270, 6)
        '
        'tsmSelectAll
        '
        Me.tsmSelectAll.Name = "tsmSelectAll"
        Me.tsmSelectAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.tsmSelectAll.Size = New System.Drawing.Size(273, 22)
        Me.tsmSelectAll.Text = "すべてのファイルを選択(&A)"
        '
        'tsmSelectReset
        '
        Me.tsmSelectReset.Name = "tsmSelectReset"
        Me.tsmSelectReset.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.tsmSelectReset.Size = New System.Drawing.Size(273, 22)
        Me.tsmSelectReset.Text = "ファイルの選択解除(&N)"
        '
        'tsmSelectRevers
        '
        Me.tsmSelectRevers.Name = "tsmSelectRevers"
        Me.tsmSelectRevers.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.tsmSelectRevers.Size = New System.Drawing.Size(273, 22)
        Me.tsmSelectRevers.Text = "ファイルの選択反転(&V)"
        '
        'tss002
        '
        Me.tss002.Name = "tss002"
        Me.tss002.Size = New System.Drawing.Size(270, 6)
        '
        'tsmDelete
        '
        Me.tsmDelete.Name = "tsmDelete"
        Me.tsmDelete.Size = New System.Drawing.Size(273, 22)
        Me.tsmDelete.Text = "選択したファイルの削除(&C)"
        '
        'tsmDeleteAll
        '
        Me.tsmDeleteAll.Name = "tsmDeleteAll"
        Me.tsmDeleteAll.Size = New System.Drawing.Size(273, 22)
        Me.tsmDeleteAll.Text = "すべてのファイルを削除(&L)"
        '
        'tss003
        '
        Me.tss003.Name = "tss003"
        Me.tss003.Size = New System.Drawing.Size(270, 6)
        '
        'tsmEnd
        '
        Me.tsmEnd.Name = "tsmEnd"
        Me.tsmEnd.Size = New System.Drawing.Size(273, 22)
        Me.tsmEnd.Text = "終了(&X)"
        '
        'tsmOption
        '
        Me.tsmOption.Name = "tsmOption"
        Me.tsmOption.Size = New System.Drawing.Size(99, 22)
        Me.tsmOption.Text = "オプション(&O)"
        '
        'tsmHelp
        '
        Me.tsmHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmHelpShow, Me.tss004, Me.tsmVersion})
        Me.tsmHelp.Name = "tsmHelp"
        Me.tsmHelp.Size = New System.Drawing.Size(75, 22)
        Me.tsmHelp.Text = "ヘルプ(&H)"
        '
        'tsmHelpShow
        '
        Me.tsmHelpShow.Name = "tsmHelpShow"
        Me.tsmHelpShow.Size = New System.Drawing.Size(178, 22)
        Me.tsmHelpShow.Text = "ヘルプの表示(&C)"
        '
        'tss004
        '
        Me.tss004.Name = "tss004"
        Me.tss004.Size = New System.Drawing.Size(175, 6)
        '
        'tsmVersion
        '
        Me.tsmVersion.Name = "tsmVersion"
        Me.tsmVersion.Size = New System.Drawing.Size(178, 22)
        Me.tsmVersion.Text = "バージョン情報(&A)"
        '
        'toolMain
        '
        Me.toolMain.BackColor = System.Drawing.SystemColors.Control
        Me.toolMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.toolMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbFileAdd, Me.tsbFolderAdd, Me.tss101, Me.tsbDelete, Me.tsbDeleteAll, Me.tss102, Me.tsbRunType, Me.tsbCancel})
        Me.toolMain.Location = New System.Drawing.Point(0, 26)
        Me.toolMain.Name = "toolMain"
        Me.toolMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.toolMain.Size = New System.Drawing.Size(784, 57)
        Me.toolMain.TabIndex = 1
        Me.toolMain.Text = "ToolStrip1"
        '
        'tsbFileAdd
        '
        Me.tsbFileAdd.Image = CType(resources.GetObject("tsbFileAdd.Image"), System.Drawing.Image)
        Me.tsbFileAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFileAdd.Name = "tsbFileAdd"
        Me.tsbFileAdd.Size = New System.Drawing.Size(96, 54)
        Me.tsbFileAdd.Text = "ファイルの追加"
        Me.tsbFileAdd.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.tsbFileAdd.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        Me.tsbFileAdd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbFileAdd.ToolTipText = "一覧へWAVEファイルを登録します。"
        '
        'tsbFolderAdd
        '
        Me.tsbFolderAdd.Image = CType(resources.GetObject("tsbFolderAdd.Image"), System.Drawing.Image)
        Me.tsbFolderAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFolderAdd.Name = "tsbFolderAdd"
        Me.tsbFolderAdd.Size = New System.Drawing.Size(96, 54)
        Me.tsbFolderAdd.Text = "フォルダの追加"
        Me.tsbFolderAdd.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.tsbFolderAdd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbFolderAdd.ToolTipText = "一覧へフォルダ内のWAVEファイルを登録します。"
        '
        'tss101
        '
        Me.tss101.Name = "tss101"
        Me.tss101.Size = New System.Drawing.Size(6, 57)
        '
        'tsbDelete
        '
        Me.tsbDelete.Image = CType(resources.GetObject("tsbDelete.Image"), System.Drawing.Image)
        Me.tsbDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDelete.Name = "tsbDelete"
        Me.tsbDelete.Size = New System.Drawing.Size(60, 54)
        Me.tsbDelete.Text = "   削除   "
        Me.tsbDelete.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.tsbDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbDelete.ToolTipText = "一覧から選択されたファイルの登録を削除します。"
        '
        'tsbDeleteAll
        '
        Me.tsbDeleteAll.Image = CType(resources.GetObject("tsbDeleteAll.Image"), System.Drawing.Image)
        Me.tsbDeleteAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDeleteAll.Name = "tsbDeleteAll"
        Me.tsbDeleteAll.Size = New System.Drawing.Size(72, 54)
        Me.tsbDeleteAll.Text = "すべて削除"
        Me.tsbDeleteAll.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.tsbDeleteAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbDeleteAll.ToolTipText = "一覧からファイルの登録をすべて削除します。"
        '
        'tss102
        '
        Me.tss102.Name = "tss102"
        Me.tss102.Size = New System.Drawing.Size(6, 57)
        '
        'tsbRunType
        '
        Me.tsbRunType.DropDownButtonWidth = 20
        Me.tsbRunType.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmRadioCalculate, Me.tsmAlbumCalculate, Me.ToolStripSeparator1, Me.tsmRadioApply, Me.tsmAlbumApply})
        Me.tsbRunType.Image = CType(resources.GetObject("tsbRunType.Image"), System.Drawing.Image)
        Me.tsbRunType.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRunType.Name = "tsbRunType"
        Me.tsbRunType.Size = New System.Drawing.Size(105, 54)
        Me.tsbRunType.Text = "トラック分析"
        Me.tsbRunType.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.tsbRunType.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsmRadioCalculate
        '
        Me.tsmRadioCalculate.Image = CType(resources.GetObject("tsmRadioCalculate.Image"), System.Drawing.Image)
        Me.tsmRadioCalculate.Name = "tsmRadioCalculate"
        Me.tsmRadioCalculate.Size = New System.Drawing.Size(160, 22)
        Me.tsmRadioCalculate.Text = "トラック分析"
        Me.tsmRadioCalculate.ToolTipText = "トラック単位での音量分析のみ行います。"
        '
        'tsmAlbumCalculate
        '
        Me.tsmAlbumCalculate.Image = CType(resources.GetObject("tsmAlbumCalculate.Image"), System.Drawing.Image)
        Me.tsmAlbumCalculate.Name = "tsmAlbumCalculate"
        Me.tsmAlbumCalculate.Size = New System.Drawing.Size(160, 22)
        Me.tsmAlbumCalculate.Text = "アルバム分析 "
        Me.tsmAlbumCalculate.ToolTipText = "アルバム単位での音量分析のみ行います。"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(157, 6)
        '
        'tsmRadioApply
        '
        Me.tsmRadioApply.Image = CType(resources.GetObject("tsmRadioApply.Image"), System.Drawing.Image)
        Me.tsmRadioApply.Name = "tsmRadioApply"
        Me.tsmRadioApply.Size = New System.Drawing.Size(160, 22)
        Me.tsmRadioApply.Text = "トラックゲイン"
        Me.tsmRadioApply.ToolTipText = "トラック単位で音量分析後、音量調整を書き込みます。"
        '
        'tsmAlbumApply
        '
        Me.tsmAlbumApply.Image = CType(resources.GetObject("tsmAlbumApply.Image"), System.Drawing.Image)
        Me.tsmAlbumApply.Name = "tsmAlbumApply"
        Me.tsmAlbumApply.Size = New System.Drawing.Size(160, 22)
        Me.tsmAlbumApply.Text = "アルバムゲイン"
        Me.tsmAlbumApply.ToolTipText = "アルバム単位で音量分析後、音量調整を書き込みます。"
        '
        'tsbCancel
        '
        Me.tsbCancel.Image = CType(resources.GetObject("tsbCancel.Image"), System.Drawing.Image)
        Me.tsbCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCancel.Name = "tsbCancel"
        Me.tsbCancel.Size = New System.Drawing.Size(60, 54)
        Me.tsbCancel.Text = "   中止   "
        Me.tsbCancel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.tsbCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbCancel.ToolTipText = "現在実行中の処理を中止します。"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.SystemColors.Control
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.lblVolume2, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.nudVolume, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblVolume1, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 82)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(784, 30)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'lblVolume2
        '
        Me.lblVolume2.AutoSize = True
        Me.lblVolume2.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblVolume2.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.lblVolume2.Location = New System.Drawing.Point(136, 5)
        Me.lblVolume2.Margin = New System.Windows.Forms.Padding(1, 5, 1, 5)
        Me.lblVolume2.Name = "lblVolume2"
        Me.lblVolume2.Size = New System.Drawing.Size(133, 20)
        Me.lblVolume2.TabIndex = 5
        Me.lblVolume2.Text = "dB (デフォルト 89.00)"
        Me.lblVolume2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudVolume
        '
        Me.nudVolume.AutoSize = False
        Me.nudVolume.DataBindings.Add(New System.Windows.Forms.Binding("Value", Global.WaveGainRapper.My.MySettings.Default, "Volume", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudVolume.DecimalPlaces = 2
        Me.nudVolume.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.nudVolume.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudVolume.Location = New System.Drawing.Point(69, 3)
        Me.nudVolume.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.nudVolume.Maximum = New Decimal(New Integer() {101, 0, 0, 0})
        Me.nudVolume.Minimum = New Decimal(New Integer() {77, 0, 0, 0})
        Me.nudVolume.Name = "nudVolume"
        Me.nudVolume.Size = New System.Drawing.Size(63, 25)
        Me.nudVolume.TabIndex = 4
        Me.nudVolume.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudVolume.Value = Global.WaveGainRapper.My.MySettings.Default.Volume
        '
        'lblVolume1
        '
        Me.lblVolume1.AutoSize = True
        Me.lblVolume1.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblVolume1.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.lblVolume1.Location = New System.Drawing.Point(5, 5)
        Me.lblVolume1.Margin = New System.Windows.Forms.Padding(5)
        Me.lblVolume1.Name = "lblVolume1"
        Me.lblVolume1.Size = New System.Drawing.Size(56, 20)
        Me.lblVolume1.TabIndex = 0
        Me.lblVolume1.Text = "目標音量"
        Me.lblVolume1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lsvMain
        '
        Me.lsvMain.AllowDrop = True
        Me.lsvMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsvMain.AutoArrange = False
        Me.lsvMain.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colhPath, Me.colhAlbum, Me.colhTrack, Me.colhVolume, Me.colhAlbumGain, Me.colhTrackGain})
        Me.lsvMain.ContextMenuStrip = Me.cmsRight
        Me.lsvMain.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.lsvMain.FullRowSelect = True
        Me.lsvMain.GridLines = True
        Me.lsvMain.HideSelection = False
        Me.lsvMain.Location = New System.Drawing.Point(3, 114)
        Me.lsvMain.Margin = New System.Windows.Forms.Padding(3, 3, 3, 30)
        Me.lsvMain.Name = "lsvMain"
        Me.lsvMain.Size = New System.Drawing.Size(778, 418)
        Me.lsvMain.TabIndex = 8
        Me.lsvMain.UseCompatibleStateImageBehavior = False
        Me.lsvMain.View = System.Windows.Forms.View.Details
        '
        'colhPath
        '
        Me.colhPath.DisplayIndex = 5
        Me.colhPath.Tag = Global.WaveGainRapper.My.Resources.Resources.HelpURL
        Me.colhPath.Text = "パス"
        Me.colhPath.Width = Global.WaveGainRapper.My.MySettings.Default.colhWidth00
        '
        'colhAlbum
        '
        Me.colhAlbum.DisplayIndex = 0
        Me.colhAlbum.Tag = Global.WaveGainRapper.My.Resources.Resources.HelpURL
        Me.colhAlbum.Text = "アルバム"
        Me.colhAlbum.Width = Global.WaveGainRapper.My.MySettings.Default.colhWidth01
        '
        'colhTrack
        '
        Me.colhTrack.DisplayIndex = 1
        Me.colhTrack.Tag = Global.WaveGainRapper.My.Resources.Resources.HelpURL
        Me.colhTrack.Text = "トラック"
        Me.colhTrack.Width = Global.WaveGainRapper.My.MySettings.Default.colhWidth02
        '
        'colhVolume
        '
        Me.colhVolume.DisplayIndex = 2
        Me.colhVolume.Tag = Global.WaveGainRapper.My.Resources.Resources.HelpURL
        Me.colhVolume.Text = "音量"
        Me.colhVolume.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colhVolume.Width = Global.WaveGainRapper.My.MySettings.Default.colhWidth03
        '
        'colhAlbumGain
        '
        Me.colhAlbumGain.DisplayIndex = 3
        Me.colhAlbumGain.Tag = Global.WaveGainRapper.My.Resources.Resources.HelpURL
        Me.colhAlbumGain.Text = "アルバムゲイン"
        Me.colhAlbumGain.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colhAlbumGain.Width = Global.WaveGainRapper.My.MySettings.Default.colhWidth04
        '
        'colhTrackGain
        '
        Me.colhTrackGain.DisplayIndex = 4
        Me.colhTrackGain.Tag = Global.WaveGainRapper.My.Resources.Resources.HelpURL
        Me.colhTrackGain.Text = "トラックゲイン"
        Me.colhTrackGain.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colhTrackGain.Width = Global.WaveGainRapper.My.MySettings.Default.colhWidth05
        '
        'cmsRight
        '
        Me.cmsRight.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmRFileAdd, Me.tsmRFolderAdd, Me.tssR01, Me.tsmRSelectAll, Me.tsmRSelectReset, Me.tsmRSelectRevers, Me.tssr02, Me.tsmRDelete, Me.tsmRDeleteAll})
        Me.cmsRight.Name = "cmsRight"
        Me.cmsRight.Size = New System.Drawing.Size(227, 170)
        '
        'tsmRFileAdd
        '
        Me.tsmRFileAdd.Name = "tsmRFileAdd"
        Me.tsmRFileAdd.Size = New System.Drawing.Size(226, 22)
        Me.tsmRFileAdd.Text = "ファイルの追加(&F)"
        '
        'tsmRFolderAdd
        '
        Me.tsmRFolderAdd.Name = "tsmRFolderAdd"
        Me.tsmRFolderAdd.Size = New System.Drawing.Size(226, 22)
        Me.tsmRFolderAdd.Text = "フォルダの追加(&D)"
        '
        'tssR01
        '
        Me.tssR01.Name = "tssR01"
        Me.tssR01.Size = New System.Drawing.Size(223, 6)
        '
        'tsmRSelectAll
        '
        Me.tsmRSelectAll.Name = "tsmRSelectAll"
        Me.tsmRSelectAll.Size = New System.Drawing.Size(226, 22)
        Me.tsmRSelectAll.Text = "すべてのファイルを選択(&A)"
        '
        'tsmRSelectReset
        '
        Me.tsmRSelectReset.Name = "tsmRSelectReset"
        Me.tsmRSelectReset.Size = New System.Drawing.Size(226, 22)
        Me.tsmRSelectReset.Text = "ファイルの選択解除(&N)"
        '
        'tsmRSelectRevers
        '
        Me.tsmRSelectRevers.Name = "tsmRSelectRevers"
        Me.tsmRSelectRevers.Size = New System.Drawing.Size(226, 22)
        Me.tsmRSelectRevers.Text = "ファイルの選択反転(&V)"
        '
        'tssr02
        '
        Me.tssr02.Name = "tssr02"
        Me.tssr02.Size = New System.Drawing.Size(223, 6)
        '
        'tsmRDelete
        '
        Me.tsmRDelete.Name = "tsmRDelete"
        Me.tsmRDelete.Size = New System.Drawing.Size(226, 22)
        Me.tsmRDelete.Text = "選択したファイルの削除(&C)"
        '
        'tsmRDeleteAll
        '
        Me.tsmRDeleteAll.Name = "tsmRDeleteAll"
        Me.tsmRDeleteAll.Size = New System.Drawing.Size(226, 22)
        Me.tsmRDeleteAll.Text = "すべてのファイルを削除(&L)"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.AddExtension = False
        Me.OpenFileDialog.DefaultExt = "wav"
        Me.OpenFileDialog.Filter = "wave ファイル (*.wav)|*.wav|すべてのファイル (*.*)|*.*"
        Me.OpenFileDialog.Multiselect = True
        Me.OpenFileDialog.SupportMultiDottedExtensions = True
        Me.OpenFileDialog.Title = "一覧へWAVEファイルを登録します。"
        '
        'FolderBrowserDialog
        '
        Me.FolderBrowserDialog.Description = "一覧へフォルダ内のWAVEファイルを登録します。"
        Me.FolderBrowserDialog.ShowNewFolderButton = False
        '
        'StatusStrip
        '
        Me.StatusStrip.AutoSize = False
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssl1, Me.tspb1, Me.tssl2, Me.tspb2})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 535)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(784, 27)
        Me.StatusStrip.TabIndex = 3
        '
        'tssl1
        '
        Me.tssl1.Name = "tssl1"
        Me.tssl1.Size = New System.Drawing.Size(32, 22)
        Me.tssl1.Text = "経過"
        '
        'tspb1
        '
        Me.tspb1.AutoSize = False
        Me.tspb1.Name = "tspb1"
        Me.tspb1.Size = New System.Drawing.Size(150, 21)
        Me.tspb1.Step = 1
        '
        'tssl2
        '
        Me.tssl2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.tssl2.Name = "tssl2"
        Me.tssl2.Size = New System.Drawing.Size(84, 22)
        Me.tssl2.Text = "ファイル更新"
        '
        'tspb2
        '
        Me.tspb2.AutoSize = False
        Me.tspb2.Name = "tspb2"
        Me.tspb2.Size = New System.Drawing.Size(100, 21)
        Me.tspb2.Step = 1
        '
        'fmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lsvMain)
        Me.Controls.Add(Me.toolMain)
        Me.Controls.Add(Me.menuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = Global.WaveGainRapper.My.MySettings.Default.FormLocation
        Me.MainMenuStrip = Me.menuMain
        Me.MinimumSize = New System.Drawing.Size(480, 260)
        Me.Name = "fmMain"
        Me.Tag = Global.WaveGainRapper.My.Resources.Resources.HelpURL
        Me.Text = "WaveGainRapper"
        Me.menuMain.ResumeLayout(False)
        Me.menuMain.PerformLayout()
        Me.toolMain.ResumeLayout(False)
        Me.toolMain.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.nudVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsRight.ResumeLayout(False)
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents menuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbFileAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbFolderAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tss101 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbRunType As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tss102 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDeleteAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents nudVolume As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblVolume1 As System.Windows.Forms.Label
    Friend WithEvents lblVolume2 As System.Windows.Forms.Label
    Friend WithEvents tsmRadioCalculate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmAlbumCalculate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmRadioApply As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmAlbumApply As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmFileAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmFolderAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tss001 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmEnd As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents lsvMain As System.Windows.Forms.ListView
    Friend WithEvents colhAlbum As System.Windows.Forms.ColumnHeader
    Friend WithEvents colhTrack As System.Windows.Forms.ColumnHeader
    Friend WithEvents colhAlbumGain As System.Windows.Forms.ColumnHeader
    Friend WithEvents colhTrackGain As System.Windows.Forms.ColumnHeader
    Friend WithEvents colhPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents tsmSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDeleteAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tss002 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents colhVolume As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents tsmSelectReset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSelectRevers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tss003 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents tssl1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tspb1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents tssl2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tspb2 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents cmsRight As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmRFileAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmRFolderAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssR01 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmRSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmRSelectReset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmRSelectRevers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssr02 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmRDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmRDeleteAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmHelpShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tss004 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmVersion As System.Windows.Forms.ToolStripMenuItem

End Class
