<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmOption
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
        Dim node01 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("入力設定")
        Dim node03 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("ファイル更新")
        Dim node04 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("ディザリング")
        Dim node05 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("リミッター")
        Dim node06 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("出力フォーマット")
        Dim node02 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("出力設定", New System.Windows.Forms.TreeNode() {node03, node04, node05, node06})
        Dim node07 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("システム")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmOption))
        Me.tlpForm = New System.Windows.Forms.TableLayoutPanel()
        Me.bOK = New System.Windows.Forms.Button()
        Me.bCancel = New System.Windows.Forms.Button()
        Me.trvOptions = New System.Windows.Forms.TreeView()
        Me.fbdDefPath = New System.Windows.Forms.FolderBrowserDialog()
        Me.fbdOutputBef = New System.Windows.Forms.FolderBrowserDialog()
        Me.ofdExePath = New System.Windows.Forms.OpenFileDialog()
        Me.tabOptions = New WaveGainRapper.NotTabControl()
        Me.tbpOption01 = New System.Windows.Forms.TabPage()
        Me.grpSubFolderScan = New System.Windows.Forms.GroupBox()
        Me.rdoSubFolderScan1 = New System.Windows.Forms.RadioButton()
        Me.rdoSubFolderScan0 = New System.Windows.Forms.RadioButton()
        Me.grpDefPath = New System.Windows.Forms.GroupBox()
        Me.tlpDefPath = New System.Windows.Forms.TableLayoutPanel()
        Me.txtDefPath = New System.Windows.Forms.TextBox()
        Me.btnDefPath = New System.Windows.Forms.Button()
        Me.rdoDefPath1 = New System.Windows.Forms.RadioButton()
        Me.rdoDefPath0 = New System.Windows.Forms.RadioButton()
        Me.tbpOption02 = New System.Windows.Forms.TabPage()
        Me.grpTimeStampReset = New System.Windows.Forms.GroupBox()
        Me.rdoTimeStampReset1 = New System.Windows.Forms.RadioButton()
        Me.rdoTimeStampReset0 = New System.Windows.Forms.RadioButton()
        Me.tbpOption03 = New System.Windows.Forms.TabPage()
        Me.grpOutputAft = New System.Windows.Forms.GroupBox()
        Me.rdoOutputAft1 = New System.Windows.Forms.RadioButton()
        Me.rdoOutputAft0 = New System.Windows.Forms.RadioButton()
        Me.grpOutputBef = New System.Windows.Forms.GroupBox()
        Me.tlpOutputBef = New System.Windows.Forms.TableLayoutPanel()
        Me.txtOutputBef = New System.Windows.Forms.TextBox()
        Me.btnOutputBef = New System.Windows.Forms.Button()
        Me.rdoOutputBef1 = New System.Windows.Forms.RadioButton()
        Me.rdoOutputBef0 = New System.Windows.Forms.RadioButton()
        Me.tbpOption04 = New System.Windows.Forms.TabPage()
        Me.grpDither = New System.Windows.Forms.GroupBox()
        Me.rdoDither4 = New System.Windows.Forms.RadioButton()
        Me.rdoDither3 = New System.Windows.Forms.RadioButton()
        Me.rdoDither2 = New System.Windows.Forms.RadioButton()
        Me.rdoDither1 = New System.Windows.Forms.RadioButton()
        Me.rdoDither0 = New System.Windows.Forms.RadioButton()
        Me.tbpOption05 = New System.Windows.Forms.TabPage()
        Me.grpNoClip = New System.Windows.Forms.GroupBox()
        Me.rdoNoClip1 = New System.Windows.Forms.RadioButton()
        Me.rdoNoClip0 = New System.Windows.Forms.RadioButton()
        Me.grpLimiter = New System.Windows.Forms.GroupBox()
        Me.rdoLimiter1 = New System.Windows.Forms.RadioButton()
        Me.rdoLimiter0 = New System.Windows.Forms.RadioButton()
        Me.tbpOption06 = New System.Windows.Forms.TabPage()
        Me.grpBits = New System.Windows.Forms.GroupBox()
        Me.rdoBits6 = New System.Windows.Forms.RadioButton()
        Me.rdoBits5 = New System.Windows.Forms.RadioButton()
        Me.rdoBits4 = New System.Windows.Forms.RadioButton()
        Me.rdoBits3 = New System.Windows.Forms.RadioButton()
        Me.rdoBits2 = New System.Windows.Forms.RadioButton()
        Me.rdoBits1 = New System.Windows.Forms.RadioButton()
        Me.rdoBits0 = New System.Windows.Forms.RadioButton()
        Me.tbpOption07 = New System.Windows.Forms.TabPage()
        Me.grpAddCmd = New System.Windows.Forms.GroupBox()
        Me.tlpAddCmd = New System.Windows.Forms.TableLayoutPanel()
        Me.txtAddCmd = New System.Windows.Forms.TextBox()
        Me.grpCopyStopSize = New System.Windows.Forms.GroupBox()
        Me.tlpCopyStopSize = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCopyStopSize1 = New System.Windows.Forms.Label()
        Me.lblCopyStopSize2 = New System.Windows.Forms.Label()
        Me.nupCopyStopSize = New System.Windows.Forms.NumericUpDown()
        Me.grpExePath = New System.Windows.Forms.GroupBox()
        Me.tlpExePath = New System.Windows.Forms.TableLayoutPanel()
        Me.txtExePath = New System.Windows.Forms.TextBox()
        Me.btnExePath = New System.Windows.Forms.Button()
        Me.tlpForm.SuspendLayout()
        Me.tabOptions.SuspendLayout()
        Me.tbpOption01.SuspendLayout()
        Me.grpSubFolderScan.SuspendLayout()
        Me.grpDefPath.SuspendLayout()
        Me.tlpDefPath.SuspendLayout()
        Me.tbpOption02.SuspendLayout()
        Me.grpTimeStampReset.SuspendLayout()
        Me.tbpOption03.SuspendLayout()
        Me.grpOutputAft.SuspendLayout()
        Me.grpOutputBef.SuspendLayout()
        Me.tlpOutputBef.SuspendLayout()
        Me.tbpOption04.SuspendLayout()
        Me.grpDither.SuspendLayout()
        Me.tbpOption05.SuspendLayout()
        Me.grpNoClip.SuspendLayout()
        Me.grpLimiter.SuspendLayout()
        Me.tbpOption06.SuspendLayout()
        Me.grpBits.SuspendLayout()
        Me.tbpOption07.SuspendLayout()
        Me.grpAddCmd.SuspendLayout()
        Me.tlpAddCmd.SuspendLayout()
        Me.grpCopyStopSize.SuspendLayout()
        Me.tlpCopyStopSize.SuspendLayout()
        CType(Me.nupCopyStopSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpExePath.SuspendLayout()
        Me.tlpExePath.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpForm
        '
        Me.tlpForm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpForm.ColumnCount = 2
        Me.tlpForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpForm.Controls.Add(Me.bOK, 0, 0)
        Me.tlpForm.Controls.Add(Me.bCancel, 1, 0)
        Me.tlpForm.Location = New System.Drawing.Point(423, 409)
        Me.tlpForm.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tlpForm.Name = "tlpForm"
        Me.tlpForm.RowCount = 1
        Me.tlpForm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpForm.Size = New System.Drawing.Size(200, 37)
        Me.tlpForm.TabIndex = 2
        '
        'bOK
        '
        Me.bOK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.bOK.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bOK.Location = New System.Drawing.Point(5, 4)
        Me.bOK.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.bOK.Name = "bOK"
        Me.bOK.Size = New System.Drawing.Size(90, 29)
        Me.bOK.TabIndex = 0
        Me.bOK.Text = "OK"
        '
        'bCancel
        '
        Me.bCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.bCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bCancel.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bCancel.Location = New System.Drawing.Point(105, 4)
        Me.bCancel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.bCancel.Name = "bCancel"
        Me.bCancel.Size = New System.Drawing.Size(90, 29)
        Me.bCancel.TabIndex = 1
        Me.bCancel.Text = "キャンセル"
        '
        'trvOptions
        '
        Me.trvOptions.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.trvOptions.HideSelection = False
        Me.trvOptions.Location = New System.Drawing.Point(8, 9)
        Me.trvOptions.Margin = New System.Windows.Forms.Padding(0)
        Me.trvOptions.Name = "trvOptions"
        node01.Name = "node01"
        node01.Tag = "0"
        node01.Text = "入力設定"
        node03.Name = "node03"
        node03.Tag = "2"
        node03.Text = "ファイル更新"
        node04.Name = "node04"
        node04.Tag = "3"
        node04.Text = "ディザリング"
        node05.Name = "node05"
        node05.Tag = "4"
        node05.Text = "リミッター"
        node06.Name = "node06"
        node06.Tag = "5"
        node06.Text = "出力フォーマット"
        node02.Name = "node02"
        node02.Tag = "1"
        node02.Text = "出力設定"
        node07.Name = "node07"
        node07.Tag = "6"
        node07.Text = "システム"
        Me.trvOptions.Nodes.AddRange(New System.Windows.Forms.TreeNode() {node01, node02, node07})
        Me.trvOptions.ShowLines = False
        Me.trvOptions.ShowRootLines = False
        Me.trvOptions.Size = New System.Drawing.Size(180, 396)
        Me.trvOptions.TabIndex = 0
        '
        'ofdExePath
        '
        Me.ofdExePath.DefaultExt = "exe"
        Me.ofdExePath.FileName = "WaveGain.exe"
        Me.ofdExePath.Filter = "アプリケーション (*.exe)|*.exe"
        Me.ofdExePath.Title = "WaveGain.exeファイルを指定して下さい。"
        '
        'tabOptions
        '
        Me.tabOptions.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.tabOptions.Controls.Add(Me.tbpOption01)
        Me.tabOptions.Controls.Add(Me.tbpOption02)
        Me.tabOptions.Controls.Add(Me.tbpOption03)
        Me.tabOptions.Controls.Add(Me.tbpOption04)
        Me.tabOptions.Controls.Add(Me.tbpOption05)
        Me.tabOptions.Controls.Add(Me.tbpOption06)
        Me.tabOptions.Controls.Add(Me.tbpOption07)
        Me.tabOptions.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.tabOptions.ItemSize = New System.Drawing.Size(1, 1)
        Me.tabOptions.Location = New System.Drawing.Point(191, 9)
        Me.tabOptions.Name = "tabOptions"
        Me.tabOptions.SelectedIndex = 0
        Me.tabOptions.Size = New System.Drawing.Size(432, 396)
        Me.tabOptions.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tabOptions.TabIndex = 1
        Me.tabOptions.TabStop = False
        '
        'tbpOption01
        '
        Me.tbpOption01.BackColor = System.Drawing.SystemColors.Menu
        Me.tbpOption01.Controls.Add(Me.grpSubFolderScan)
        Me.tbpOption01.Controls.Add(Me.grpDefPath)
        Me.tbpOption01.Location = New System.Drawing.Point(4, 4)
        Me.tbpOption01.Name = "tbpOption01"
        Me.tbpOption01.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpOption01.Size = New System.Drawing.Size(424, 387)
        Me.tbpOption01.TabIndex = 6
        Me.tbpOption01.Text = "入力設定"
        '
        'grpSubFolderScan
        '
        Me.grpSubFolderScan.Controls.Add(Me.rdoSubFolderScan1)
        Me.grpSubFolderScan.Controls.Add(Me.rdoSubFolderScan0)
        Me.grpSubFolderScan.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.grpSubFolderScan.Location = New System.Drawing.Point(6, 116)
        Me.grpSubFolderScan.Name = "grpSubFolderScan"
        Me.grpSubFolderScan.Padding = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.grpSubFolderScan.Size = New System.Drawing.Size(412, 75)
        Me.grpSubFolderScan.TabIndex = 4
        Me.grpSubFolderScan.TabStop = False
        Me.grpSubFolderScan.Text = "フォルダ追加時"
        '
        'rdoSubFolderScan1
        '
        Me.rdoSubFolderScan1.AutoSize = True
        Me.rdoSubFolderScan1.Location = New System.Drawing.Point(16, 47)
        Me.rdoSubFolderScan1.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoSubFolderScan1.Name = "rdoSubFolderScan1"
        Me.rdoSubFolderScan1.Size = New System.Drawing.Size(216, 22)
        Me.rdoSubFolderScan1.TabIndex = 1
        Me.rdoSubFolderScan1.TabStop = True
        Me.rdoSubFolderScan1.Text = "子フォルダの中も検索する。[規定]"
        Me.rdoSubFolderScan1.UseVisualStyleBackColor = True
        '
        'rdoSubFolderScan0
        '
        Me.rdoSubFolderScan0.AutoSize = True
        Me.rdoSubFolderScan0.Location = New System.Drawing.Point(16, 22)
        Me.rdoSubFolderScan0.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoSubFolderScan0.Name = "rdoSubFolderScan0"
        Me.rdoSubFolderScan0.Size = New System.Drawing.Size(134, 22)
        Me.rdoSubFolderScan0.TabIndex = 0
        Me.rdoSubFolderScan0.TabStop = True
        Me.rdoSubFolderScan0.Text = "ファイルのみ検索。"
        Me.rdoSubFolderScan0.UseVisualStyleBackColor = True
        '
        'grpDefPath
        '
        Me.grpDefPath.Controls.Add(Me.tlpDefPath)
        Me.grpDefPath.Controls.Add(Me.rdoDefPath1)
        Me.grpDefPath.Controls.Add(Me.rdoDefPath0)
        Me.grpDefPath.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.grpDefPath.Location = New System.Drawing.Point(6, 6)
        Me.grpDefPath.Name = "grpDefPath"
        Me.grpDefPath.Padding = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.grpDefPath.Size = New System.Drawing.Size(412, 104)
        Me.grpDefPath.TabIndex = 0
        Me.grpDefPath.TabStop = False
        Me.grpDefPath.Text = "ファイル選択"
        '
        'tlpDefPath
        '
        Me.tlpDefPath.ColumnCount = 2
        Me.tlpDefPath.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDefPath.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tlpDefPath.Controls.Add(Me.txtDefPath, 0, 0)
        Me.tlpDefPath.Controls.Add(Me.btnDefPath, 1, 0)
        Me.tlpDefPath.Location = New System.Drawing.Point(16, 72)
        Me.tlpDefPath.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpDefPath.Name = "tlpDefPath"
        Me.tlpDefPath.RowCount = 1
        Me.tlpDefPath.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDefPath.Size = New System.Drawing.Size(380, 25)
        Me.tlpDefPath.TabIndex = 2
        '
        'txtDefPath
        '
        Me.txtDefPath.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDefPath.Location = New System.Drawing.Point(18, 0)
        Me.txtDefPath.Margin = New System.Windows.Forms.Padding(18, 0, 0, 0)
        Me.txtDefPath.Name = "txtDefPath"
        Me.txtDefPath.Size = New System.Drawing.Size(335, 25)
        Me.txtDefPath.TabIndex = 0
        '
        'btnDefPath
        '
        Me.btnDefPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDefPath.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDefPath.Location = New System.Drawing.Point(353, 0)
        Me.btnDefPath.Margin = New System.Windows.Forms.Padding(0)
        Me.btnDefPath.Name = "btnDefPath"
        Me.btnDefPath.Size = New System.Drawing.Size(27, 25)
        Me.btnDefPath.TabIndex = 1
        Me.btnDefPath.Text = "..."
        Me.btnDefPath.UseVisualStyleBackColor = True
        '
        'rdoDefPath1
        '
        Me.rdoDefPath1.AutoSize = True
        Me.rdoDefPath1.Location = New System.Drawing.Point(16, 47)
        Me.rdoDefPath1.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoDefPath1.Name = "rdoDefPath1"
        Me.rdoDefPath1.Size = New System.Drawing.Size(182, 22)
        Me.rdoDefPath1.TabIndex = 1
        Me.rdoDefPath1.TabStop = True
        Me.rdoDefPath1.Text = "指定された場所を表示する。"
        Me.rdoDefPath1.UseVisualStyleBackColor = True
        '
        'rdoDefPath0
        '
        Me.rdoDefPath0.AutoSize = True
        Me.rdoDefPath0.Location = New System.Drawing.Point(16, 22)
        Me.rdoDefPath0.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoDefPath0.Name = "rdoDefPath0"
        Me.rdoDefPath0.Size = New System.Drawing.Size(240, 22)
        Me.rdoDefPath0.TabIndex = 0
        Me.rdoDefPath0.TabStop = True
        Me.rdoDefPath0.Text = "前回表示した場所を再表示する。[規定]"
        Me.rdoDefPath0.UseVisualStyleBackColor = True
        '
        'tbpOption02
        '
        Me.tbpOption02.BackColor = System.Drawing.SystemColors.Menu
        Me.tbpOption02.Controls.Add(Me.grpTimeStampReset)
        Me.tbpOption02.Location = New System.Drawing.Point(4, 4)
        Me.tbpOption02.Name = "tbpOption02"
        Me.tbpOption02.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpOption02.Size = New System.Drawing.Size(424, 387)
        Me.tbpOption02.TabIndex = 5
        Me.tbpOption02.Text = "出力設定"
        '
        'grpTimeStampReset
        '
        Me.grpTimeStampReset.Controls.Add(Me.rdoTimeStampReset1)
        Me.grpTimeStampReset.Controls.Add(Me.rdoTimeStampReset0)
        Me.grpTimeStampReset.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.grpTimeStampReset.Location = New System.Drawing.Point(6, 6)
        Me.grpTimeStampReset.Name = "grpTimeStampReset"
        Me.grpTimeStampReset.Padding = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.grpTimeStampReset.Size = New System.Drawing.Size(412, 75)
        Me.grpTimeStampReset.TabIndex = 3
        Me.grpTimeStampReset.TabStop = False
        Me.grpTimeStampReset.Text = "ファイルの作成日時、更新日時"
        '
        'rdoTimeStampReset1
        '
        Me.rdoTimeStampReset1.AutoSize = True
        Me.rdoTimeStampReset1.Location = New System.Drawing.Point(16, 47)
        Me.rdoTimeStampReset1.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoTimeStampReset1.Name = "rdoTimeStampReset1"
        Me.rdoTimeStampReset1.Size = New System.Drawing.Size(146, 22)
        Me.rdoTimeStampReset1.TabIndex = 1
        Me.rdoTimeStampReset1.TabStop = True
        Me.rdoTimeStampReset1.Text = "更新前の日時に戻す。"
        Me.rdoTimeStampReset1.UseVisualStyleBackColor = True
        '
        'rdoTimeStampReset0
        '
        Me.rdoTimeStampReset0.AutoSize = True
        Me.rdoTimeStampReset0.Location = New System.Drawing.Point(16, 22)
        Me.rdoTimeStampReset0.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoTimeStampReset0.Name = "rdoTimeStampReset0"
        Me.rdoTimeStampReset0.Size = New System.Drawing.Size(120, 22)
        Me.rdoTimeStampReset0.TabIndex = 0
        Me.rdoTimeStampReset0.TabStop = True
        Me.rdoTimeStampReset0.Text = "そのまま。[規定]"
        Me.rdoTimeStampReset0.UseVisualStyleBackColor = True
        '
        'tbpOption03
        '
        Me.tbpOption03.BackColor = System.Drawing.SystemColors.Menu
        Me.tbpOption03.Controls.Add(Me.grpOutputAft)
        Me.tbpOption03.Controls.Add(Me.grpOutputBef)
        Me.tbpOption03.Location = New System.Drawing.Point(4, 4)
        Me.tbpOption03.Name = "tbpOption03"
        Me.tbpOption03.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpOption03.Size = New System.Drawing.Size(424, 387)
        Me.tbpOption03.TabIndex = 0
        Me.tbpOption03.Text = "ファイル更新"
        '
        'grpOutputAft
        '
        Me.grpOutputAft.Controls.Add(Me.rdoOutputAft1)
        Me.grpOutputAft.Controls.Add(Me.rdoOutputAft0)
        Me.grpOutputAft.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.grpOutputAft.Location = New System.Drawing.Point(6, 116)
        Me.grpOutputAft.Margin = New System.Windows.Forms.Padding(0)
        Me.grpOutputAft.Name = "grpOutputAft"
        Me.grpOutputAft.Padding = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.grpOutputAft.Size = New System.Drawing.Size(412, 75)
        Me.grpOutputAft.TabIndex = 1
        Me.grpOutputAft.TabStop = False
        Me.grpOutputAft.Text = "ファイル更新後"
        '
        'rdoOutputAft1
        '
        Me.rdoOutputAft1.AutoSize = True
        Me.rdoOutputAft1.Location = New System.Drawing.Point(16, 47)
        Me.rdoOutputAft1.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoOutputAft1.Name = "rdoOutputAft1"
        Me.rdoOutputAft1.Size = New System.Drawing.Size(204, 22)
        Me.rdoOutputAft1.TabIndex = 1
        Me.rdoOutputAft1.TabStop = True
        Me.rdoOutputAft1.Text = "元のファイルは削除する。(移動)"
        Me.rdoOutputAft1.UseVisualStyleBackColor = True
        '
        'rdoOutputAft0
        '
        Me.rdoOutputAft0.AutoSize = True
        Me.rdoOutputAft0.Location = New System.Drawing.Point(16, 22)
        Me.rdoOutputAft0.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoOutputAft0.Name = "rdoOutputAft0"
        Me.rdoOutputAft0.Size = New System.Drawing.Size(226, 22)
        Me.rdoOutputAft0.TabIndex = 0
        Me.rdoOutputAft0.TabStop = True
        Me.rdoOutputAft0.Text = "元のファイルは残す。(コピー)[規定]"
        Me.rdoOutputAft0.UseVisualStyleBackColor = True
        '
        'grpOutputBef
        '
        Me.grpOutputBef.Controls.Add(Me.tlpOutputBef)
        Me.grpOutputBef.Controls.Add(Me.rdoOutputBef1)
        Me.grpOutputBef.Controls.Add(Me.rdoOutputBef0)
        Me.grpOutputBef.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.grpOutputBef.Location = New System.Drawing.Point(6, 6)
        Me.grpOutputBef.Margin = New System.Windows.Forms.Padding(0)
        Me.grpOutputBef.Name = "grpOutputBef"
        Me.grpOutputBef.Padding = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.grpOutputBef.Size = New System.Drawing.Size(412, 104)
        Me.grpOutputBef.TabIndex = 0
        Me.grpOutputBef.TabStop = False
        Me.grpOutputBef.Text = "ファイル更新前"
        '
        'tlpOutputBef
        '
        Me.tlpOutputBef.ColumnCount = 2
        Me.tlpOutputBef.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpOutputBef.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tlpOutputBef.Controls.Add(Me.txtOutputBef, 0, 0)
        Me.tlpOutputBef.Controls.Add(Me.btnOutputBef, 1, 0)
        Me.tlpOutputBef.Location = New System.Drawing.Point(16, 72)
        Me.tlpOutputBef.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpOutputBef.Name = "tlpOutputBef"
        Me.tlpOutputBef.RowCount = 1
        Me.tlpOutputBef.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpOutputBef.Size = New System.Drawing.Size(380, 25)
        Me.tlpOutputBef.TabIndex = 3
        '
        'txtOutputBef
        '
        Me.txtOutputBef.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOutputBef.Location = New System.Drawing.Point(18, 0)
        Me.txtOutputBef.Margin = New System.Windows.Forms.Padding(18, 0, 0, 0)
        Me.txtOutputBef.Name = "txtOutputBef"
        Me.txtOutputBef.Size = New System.Drawing.Size(335, 25)
        Me.txtOutputBef.TabIndex = 0
        '
        'btnOutputBef
        '
        Me.btnOutputBef.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOutputBef.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOutputBef.Location = New System.Drawing.Point(353, 0)
        Me.btnOutputBef.Margin = New System.Windows.Forms.Padding(0)
        Me.btnOutputBef.Name = "btnOutputBef"
        Me.btnOutputBef.Size = New System.Drawing.Size(27, 25)
        Me.btnOutputBef.TabIndex = 1
        Me.btnOutputBef.Text = "..."
        Me.btnOutputBef.UseVisualStyleBackColor = True
        '
        'rdoOutputBef1
        '
        Me.rdoOutputBef1.AutoSize = True
        Me.rdoOutputBef1.Location = New System.Drawing.Point(16, 47)
        Me.rdoOutputBef1.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoOutputBef1.Name = "rdoOutputBef1"
        Me.rdoOutputBef1.Size = New System.Drawing.Size(266, 22)
        Me.rdoOutputBef1.TabIndex = 1
        Me.rdoOutputBef1.TabStop = True
        Me.rdoOutputBef1.Text = "指定された場所にコピーを作成し更新する。"
        Me.rdoOutputBef1.UseVisualStyleBackColor = True
        '
        'rdoOutputBef0
        '
        Me.rdoOutputBef0.AutoSize = True
        Me.rdoOutputBef0.Location = New System.Drawing.Point(16, 22)
        Me.rdoOutputBef0.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoOutputBef0.Name = "rdoOutputBef0"
        Me.rdoOutputBef0.Size = New System.Drawing.Size(240, 22)
        Me.rdoOutputBef0.TabIndex = 0
        Me.rdoOutputBef0.TabStop = True
        Me.rdoOutputBef0.Text = "対象のファイルを直接更新する。[規定]"
        Me.rdoOutputBef0.UseVisualStyleBackColor = True
        '
        'tbpOption04
        '
        Me.tbpOption04.BackColor = System.Drawing.SystemColors.Menu
        Me.tbpOption04.Controls.Add(Me.grpDither)
        Me.tbpOption04.Location = New System.Drawing.Point(4, 4)
        Me.tbpOption04.Name = "tbpOption04"
        Me.tbpOption04.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpOption04.Size = New System.Drawing.Size(424, 387)
        Me.tbpOption04.TabIndex = 2
        Me.tbpOption04.Text = "ディザリング"
        '
        'grpDither
        '
        Me.grpDither.Controls.Add(Me.rdoDither4)
        Me.grpDither.Controls.Add(Me.rdoDither3)
        Me.grpDither.Controls.Add(Me.rdoDither2)
        Me.grpDither.Controls.Add(Me.rdoDither1)
        Me.grpDither.Controls.Add(Me.rdoDither0)
        Me.grpDither.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.grpDither.Location = New System.Drawing.Point(6, 6)
        Me.grpDither.Name = "grpDither"
        Me.grpDither.Padding = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.grpDither.Size = New System.Drawing.Size(412, 150)
        Me.grpDither.TabIndex = 1
        Me.grpDither.TabStop = False
        Me.grpDither.Text = "ディザリング"
        '
        'rdoDither4
        '
        Me.rdoDither4.AutoSize = True
        Me.rdoDither4.Location = New System.Drawing.Point(16, 122)
        Me.rdoDither4.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoDither4.Name = "rdoDither4"
        Me.rdoDither4.Size = New System.Drawing.Size(150, 22)
        Me.rdoDither4.TabIndex = 4
        Me.rdoDither4.TabStop = True
        Me.rdoDither4.Text = "ディザリング エコー高"
        Me.rdoDither4.UseVisualStyleBackColor = True
        '
        'rdoDither3
        '
        Me.rdoDither3.AutoSize = True
        Me.rdoDither3.Location = New System.Drawing.Point(16, 97)
        Me.rdoDither3.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoDither3.Name = "rdoDither3"
        Me.rdoDither3.Size = New System.Drawing.Size(150, 22)
        Me.rdoDither3.TabIndex = 3
        Me.rdoDither3.TabStop = True
        Me.rdoDither3.Text = "ディザリング エコー中"
        Me.rdoDither3.UseVisualStyleBackColor = True
        '
        'rdoDither2
        '
        Me.rdoDither2.AutoSize = True
        Me.rdoDither2.Location = New System.Drawing.Point(16, 72)
        Me.rdoDither2.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoDither2.Name = "rdoDither2"
        Me.rdoDither2.Size = New System.Drawing.Size(150, 22)
        Me.rdoDither2.TabIndex = 2
        Me.rdoDither2.TabStop = True
        Me.rdoDither2.Text = "ディザリング エコー低"
        Me.rdoDither2.UseVisualStyleBackColor = True
        '
        'rdoDither1
        '
        Me.rdoDither1.AutoSize = True
        Me.rdoDither1.Location = New System.Drawing.Point(16, 47)
        Me.rdoDither1.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoDither1.Name = "rdoDither1"
        Me.rdoDither1.Size = New System.Drawing.Size(162, 22)
        Me.rdoDither1.TabIndex = 1
        Me.rdoDither1.TabStop = True
        Me.rdoDither1.Text = "ディザリング エコーなし"
        Me.rdoDither1.UseVisualStyleBackColor = True
        '
        'rdoDither0
        '
        Me.rdoDither0.AutoSize = True
        Me.rdoDither0.Location = New System.Drawing.Point(16, 22)
        Me.rdoDither0.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoDither0.Name = "rdoDither0"
        Me.rdoDither0.Size = New System.Drawing.Size(216, 22)
        Me.rdoDither0.TabIndex = 0
        Me.rdoDither0.TabStop = True
        Me.rdoDither0.Text = "ディザリングを使用しない。[規定]"
        Me.rdoDither0.UseVisualStyleBackColor = True
        '
        'tbpOption05
        '
        Me.tbpOption05.BackColor = System.Drawing.SystemColors.Menu
        Me.tbpOption05.Controls.Add(Me.grpNoClip)
        Me.tbpOption05.Controls.Add(Me.grpLimiter)
        Me.tbpOption05.Location = New System.Drawing.Point(4, 4)
        Me.tbpOption05.Name = "tbpOption05"
        Me.tbpOption05.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpOption05.Size = New System.Drawing.Size(424, 387)
        Me.tbpOption05.TabIndex = 8
        Me.tbpOption05.Text = "リミッター"
        '
        'grpNoClip
        '
        Me.grpNoClip.Controls.Add(Me.rdoNoClip1)
        Me.grpNoClip.Controls.Add(Me.rdoNoClip0)
        Me.grpNoClip.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.grpNoClip.Location = New System.Drawing.Point(6, 87)
        Me.grpNoClip.Name = "grpNoClip"
        Me.grpNoClip.Padding = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.grpNoClip.Size = New System.Drawing.Size(412, 75)
        Me.grpNoClip.TabIndex = 3
        Me.grpNoClip.TabStop = False
        Me.grpNoClip.Text = "クリッピング防止"
        '
        'rdoNoClip1
        '
        Me.rdoNoClip1.AutoSize = True
        Me.rdoNoClip1.Location = New System.Drawing.Point(16, 47)
        Me.rdoNoClip1.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoNoClip1.Name = "rdoNoClip1"
        Me.rdoNoClip1.Size = New System.Drawing.Size(194, 22)
        Me.rdoNoClip1.TabIndex = 1
        Me.rdoNoClip1.TabStop = True
        Me.rdoNoClip1.Text = "クリッピング防止を解除する。"
        Me.rdoNoClip1.UseVisualStyleBackColor = True
        '
        'rdoNoClip0
        '
        Me.rdoNoClip0.AutoSize = True
        Me.rdoNoClip0.Location = New System.Drawing.Point(16, 22)
        Me.rdoNoClip0.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoNoClip0.Name = "rdoNoClip0"
        Me.rdoNoClip0.Size = New System.Drawing.Size(208, 22)
        Me.rdoNoClip0.TabIndex = 0
        Me.rdoNoClip0.TabStop = True
        Me.rdoNoClip0.Text = "クリッピング防止を行う。 [規定]"
        Me.rdoNoClip0.UseVisualStyleBackColor = True
        '
        'grpLimiter
        '
        Me.grpLimiter.Controls.Add(Me.rdoLimiter1)
        Me.grpLimiter.Controls.Add(Me.rdoLimiter0)
        Me.grpLimiter.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.grpLimiter.Location = New System.Drawing.Point(6, 6)
        Me.grpLimiter.Name = "grpLimiter"
        Me.grpLimiter.Padding = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.grpLimiter.Size = New System.Drawing.Size(412, 75)
        Me.grpLimiter.TabIndex = 2
        Me.grpLimiter.TabStop = False
        Me.grpLimiter.Text = "リミッター"
        '
        'rdoLimiter1
        '
        Me.rdoLimiter1.AutoSize = True
        Me.rdoLimiter1.Location = New System.Drawing.Point(16, 47)
        Me.rdoLimiter1.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoLimiter1.Name = "rdoLimiter1"
        Me.rdoLimiter1.Size = New System.Drawing.Size(216, 22)
        Me.rdoLimiter1.TabIndex = 1
        Me.rdoLimiter1.TabStop = True
        Me.rdoLimiter1.Text = "6dBハードリミッターを適用する。"
        Me.rdoLimiter1.UseVisualStyleBackColor = True
        '
        'rdoLimiter0
        '
        Me.rdoLimiter0.AutoSize = True
        Me.rdoLimiter0.Location = New System.Drawing.Point(16, 22)
        Me.rdoLimiter0.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoLimiter0.Name = "rdoLimiter0"
        Me.rdoLimiter0.Size = New System.Drawing.Size(266, 22)
        Me.rdoLimiter0.TabIndex = 0
        Me.rdoLimiter0.TabStop = True
        Me.rdoLimiter0.Text = "6dBハードリミッターを適用しない。 [規定]"
        Me.rdoLimiter0.UseVisualStyleBackColor = True
        '
        'tbpOption06
        '
        Me.tbpOption06.BackColor = System.Drawing.SystemColors.Menu
        Me.tbpOption06.Controls.Add(Me.grpBits)
        Me.tbpOption06.Location = New System.Drawing.Point(4, 4)
        Me.tbpOption06.Name = "tbpOption06"
        Me.tbpOption06.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpOption06.Size = New System.Drawing.Size(424, 387)
        Me.tbpOption06.TabIndex = 3
        Me.tbpOption06.Text = "出力フォーマット"
        '
        'grpBits
        '
        Me.grpBits.Controls.Add(Me.rdoBits6)
        Me.grpBits.Controls.Add(Me.rdoBits5)
        Me.grpBits.Controls.Add(Me.rdoBits4)
        Me.grpBits.Controls.Add(Me.rdoBits3)
        Me.grpBits.Controls.Add(Me.rdoBits2)
        Me.grpBits.Controls.Add(Me.rdoBits1)
        Me.grpBits.Controls.Add(Me.rdoBits0)
        Me.grpBits.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.grpBits.Location = New System.Drawing.Point(6, 6)
        Me.grpBits.Name = "grpBits"
        Me.grpBits.Padding = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.grpBits.Size = New System.Drawing.Size(412, 200)
        Me.grpBits.TabIndex = 2
        Me.grpBits.TabStop = False
        Me.grpBits.Text = "出力フォーマット"
        '
        'rdoBits6
        '
        Me.rdoBits6.AutoSize = True
        Me.rdoBits6.Location = New System.Drawing.Point(16, 172)
        Me.rdoBits6.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoBits6.Name = "rdoBits6"
        Me.rdoBits6.Size = New System.Drawing.Size(112, 22)
        Me.rdoBits6.TabIndex = 6
        Me.rdoBits6.TabStop = True
        Me.rdoBits6.Text = "16bit ""aif"" 形式"
        Me.rdoBits6.UseVisualStyleBackColor = True
        '
        'rdoBits5
        '
        Me.rdoBits5.AutoSize = True
        Me.rdoBits5.Location = New System.Drawing.Point(16, 147)
        Me.rdoBits5.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoBits5.Name = "rdoBits5"
        Me.rdoBits5.Size = New System.Drawing.Size(119, 22)
        Me.rdoBits5.TabIndex = 5
        Me.rdoBits5.TabStop = True
        Me.rdoBits5.Text = "32bit 浮動小数点"
        Me.rdoBits5.UseVisualStyleBackColor = True
        '
        'rdoBits4
        '
        Me.rdoBits4.AutoSize = True
        Me.rdoBits4.Location = New System.Drawing.Point(16, 122)
        Me.rdoBits4.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoBits4.Name = "rdoBits4"
        Me.rdoBits4.Size = New System.Drawing.Size(146, 22)
        Me.rdoBits4.TabIndex = 4
        Me.rdoBits4.TabStop = True
        Me.rdoBits4.Text = "32bit PCM (符号あり)"
        Me.rdoBits4.UseVisualStyleBackColor = True
        '
        'rdoBits3
        '
        Me.rdoBits3.AutoSize = True
        Me.rdoBits3.Location = New System.Drawing.Point(16, 97)
        Me.rdoBits3.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoBits3.Name = "rdoBits3"
        Me.rdoBits3.Size = New System.Drawing.Size(146, 22)
        Me.rdoBits3.TabIndex = 3
        Me.rdoBits3.TabStop = True
        Me.rdoBits3.Text = "24bit PCM (符号あり)"
        Me.rdoBits3.UseVisualStyleBackColor = True
        '
        'rdoBits2
        '
        Me.rdoBits2.AutoSize = True
        Me.rdoBits2.Location = New System.Drawing.Point(16, 72)
        Me.rdoBits2.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoBits2.Name = "rdoBits2"
        Me.rdoBits2.Size = New System.Drawing.Size(146, 22)
        Me.rdoBits2.TabIndex = 2
        Me.rdoBits2.TabStop = True
        Me.rdoBits2.Text = "16bit PCM (符号あり)"
        Me.rdoBits2.UseVisualStyleBackColor = True
        '
        'rdoBits1
        '
        Me.rdoBits1.AutoSize = True
        Me.rdoBits1.Location = New System.Drawing.Point(16, 47)
        Me.rdoBits1.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoBits1.Name = "rdoBits1"
        Me.rdoBits1.Size = New System.Drawing.Size(146, 22)
        Me.rdoBits1.TabIndex = 1
        Me.rdoBits1.TabStop = True
        Me.rdoBits1.Text = "08bit PCM (符号なし)"
        Me.rdoBits1.UseVisualStyleBackColor = True
        '
        'rdoBits0
        '
        Me.rdoBits0.AutoSize = True
        Me.rdoBits0.Location = New System.Drawing.Point(16, 22)
        Me.rdoBits0.Margin = New System.Windows.Forms.Padding(13, 3, 3, 3)
        Me.rdoBits0.Name = "rdoBits0"
        Me.rdoBits0.Size = New System.Drawing.Size(132, 22)
        Me.rdoBits0.TabIndex = 0
        Me.rdoBits0.TabStop = True
        Me.rdoBits0.Text = "変換しない。[規定]"
        Me.rdoBits0.UseVisualStyleBackColor = True
        '
        'tbpOption07
        '
        Me.tbpOption07.BackColor = System.Drawing.SystemColors.Menu
        Me.tbpOption07.Controls.Add(Me.grpAddCmd)
        Me.tbpOption07.Controls.Add(Me.grpCopyStopSize)
        Me.tbpOption07.Controls.Add(Me.grpExePath)
        Me.tbpOption07.Location = New System.Drawing.Point(4, 4)
        Me.tbpOption07.Name = "tbpOption07"
        Me.tbpOption07.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpOption07.Size = New System.Drawing.Size(424, 387)
        Me.tbpOption07.TabIndex = 7
        Me.tbpOption07.Text = "システム"
        '
        'grpAddCmd
        '
        Me.grpAddCmd.Controls.Add(Me.tlpAddCmd)
        Me.grpAddCmd.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.grpAddCmd.Location = New System.Drawing.Point(6, 126)
        Me.grpAddCmd.Name = "grpAddCmd"
        Me.grpAddCmd.Padding = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.grpAddCmd.Size = New System.Drawing.Size(412, 54)
        Me.grpAddCmd.TabIndex = 7
        Me.grpAddCmd.TabStop = False
        Me.grpAddCmd.Text = "追加コマンド"
        '
        'tlpAddCmd
        '
        Me.tlpAddCmd.ColumnCount = 1
        Me.tlpAddCmd.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAddCmd.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpAddCmd.Controls.Add(Me.txtAddCmd, 0, 0)
        Me.tlpAddCmd.Location = New System.Drawing.Point(16, 22)
        Me.tlpAddCmd.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpAddCmd.Name = "tlpAddCmd"
        Me.tlpAddCmd.RowCount = 1
        Me.tlpAddCmd.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAddCmd.Size = New System.Drawing.Size(380, 25)
        Me.tlpAddCmd.TabIndex = 4
        '
        'txtAddCmd
        '
        Me.txtAddCmd.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddCmd.Location = New System.Drawing.Point(18, 0)
        Me.txtAddCmd.Margin = New System.Windows.Forms.Padding(18, 0, 0, 0)
        Me.txtAddCmd.Name = "txtAddCmd"
        Me.txtAddCmd.Size = New System.Drawing.Size(362, 25)
        Me.txtAddCmd.TabIndex = 0
        '
        'grpCopyStopSize
        '
        Me.grpCopyStopSize.Controls.Add(Me.tlpCopyStopSize)
        Me.grpCopyStopSize.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.grpCopyStopSize.Location = New System.Drawing.Point(6, 66)
        Me.grpCopyStopSize.Name = "grpCopyStopSize"
        Me.grpCopyStopSize.Padding = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.grpCopyStopSize.Size = New System.Drawing.Size(412, 54)
        Me.grpCopyStopSize.TabIndex = 6
        Me.grpCopyStopSize.TabStop = False
        Me.grpCopyStopSize.Text = "ゲイン処理"
        '
        'tlpCopyStopSize
        '
        Me.tlpCopyStopSize.ColumnCount = 3
        Me.tlpCopyStopSize.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpCopyStopSize.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpCopyStopSize.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpCopyStopSize.Controls.Add(Me.lblCopyStopSize1, 0, 0)
        Me.tlpCopyStopSize.Controls.Add(Me.lblCopyStopSize2, 2, 0)
        Me.tlpCopyStopSize.Controls.Add(Me.nupCopyStopSize, 1, 0)
        Me.tlpCopyStopSize.Location = New System.Drawing.Point(16, 22)
        Me.tlpCopyStopSize.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpCopyStopSize.Name = "tlpCopyStopSize"
        Me.tlpCopyStopSize.RowCount = 1
        Me.tlpCopyStopSize.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCopyStopSize.Size = New System.Drawing.Size(380, 25)
        Me.tlpCopyStopSize.TabIndex = 4
        '
        'lblCopyStopSize1
        '
        Me.lblCopyStopSize1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCopyStopSize1.AutoSize = True
        Me.lblCopyStopSize1.Location = New System.Drawing.Point(3, 3)
        Me.lblCopyStopSize1.Margin = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblCopyStopSize1.Name = "lblCopyStopSize1"
        Me.lblCopyStopSize1.Size = New System.Drawing.Size(68, 18)
        Me.lblCopyStopSize1.TabIndex = 0
        Me.lblCopyStopSize1.Text = "空き容量が"
        '
        'lblCopyStopSize2
        '
        Me.lblCopyStopSize2.AutoSize = True
        Me.lblCopyStopSize2.Location = New System.Drawing.Point(122, 3)
        Me.lblCopyStopSize2.Margin = New System.Windows.Forms.Padding(0, 3, 3, 0)
        Me.lblCopyStopSize2.Name = "lblCopyStopSize2"
        Me.lblCopyStopSize2.Size = New System.Drawing.Size(198, 18)
        Me.lblCopyStopSize2.TabIndex = 1
        Me.lblCopyStopSize2.Text = "MB 以下の場合、処理を中止する。"
        '
        'nupCopyStopSize
        '
        Me.nupCopyStopSize.AutoSize = False
        Me.nupCopyStopSize.Location = New System.Drawing.Point(74, 0)
        Me.nupCopyStopSize.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.nupCopyStopSize.Maximum = New Decimal(New Integer() {128, 0, 0, 0})
        Me.nupCopyStopSize.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.nupCopyStopSize.Name = "nupCopyStopSize"
        Me.nupCopyStopSize.Size = New System.Drawing.Size(45, 25)
        Me.nupCopyStopSize.TabIndex = 2
        Me.nupCopyStopSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nupCopyStopSize.Value = New Decimal(New Integer() {32, 0, 0, 0})
        '
        'grpExePath
        '
        Me.grpExePath.Controls.Add(Me.tlpExePath)
        Me.grpExePath.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.grpExePath.Location = New System.Drawing.Point(6, 6)
        Me.grpExePath.Name = "grpExePath"
        Me.grpExePath.Padding = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.grpExePath.Size = New System.Drawing.Size(412, 54)
        Me.grpExePath.TabIndex = 5
        Me.grpExePath.TabStop = False
        Me.grpExePath.Text = "WaveGain.exeの場所"
        '
        'tlpExePath
        '
        Me.tlpExePath.ColumnCount = 2
        Me.tlpExePath.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpExePath.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tlpExePath.Controls.Add(Me.txtExePath, 0, 0)
        Me.tlpExePath.Controls.Add(Me.btnExePath, 1, 0)
        Me.tlpExePath.Location = New System.Drawing.Point(16, 22)
        Me.tlpExePath.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpExePath.Name = "tlpExePath"
        Me.tlpExePath.RowCount = 1
        Me.tlpExePath.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpExePath.Size = New System.Drawing.Size(380, 25)
        Me.tlpExePath.TabIndex = 4
        '
        'txtExePath
        '
        Me.txtExePath.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExePath.Location = New System.Drawing.Point(18, 0)
        Me.txtExePath.Margin = New System.Windows.Forms.Padding(18, 0, 0, 0)
        Me.txtExePath.Name = "txtExePath"
        Me.txtExePath.Size = New System.Drawing.Size(335, 25)
        Me.txtExePath.TabIndex = 0
        '
        'btnExePath
        '
        Me.btnExePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnExePath.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnExePath.Location = New System.Drawing.Point(353, 0)
        Me.btnExePath.Margin = New System.Windows.Forms.Padding(0)
        Me.btnExePath.Name = "btnExePath"
        Me.btnExePath.Size = New System.Drawing.Size(27, 25)
        Me.btnExePath.TabIndex = 1
        Me.btnExePath.Text = "..."
        Me.btnExePath.UseVisualStyleBackColor = True
        '
        'fmOption
        '
        Me.AcceptButton = Me.bOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.bCancel
        Me.ClientSize = New System.Drawing.Size(634, 452)
        Me.Controls.Add(Me.tabOptions)
        Me.Controls.Add(Me.trvOptions)
        Me.Controls.Add(Me.tlpForm)
        Me.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fmOption"
        Me.Padding = New System.Windows.Forms.Padding(8, 9, 8, 4)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "設定"
        Me.tlpForm.ResumeLayout(False)
        Me.tabOptions.ResumeLayout(False)
        Me.tbpOption01.ResumeLayout(False)
        Me.grpSubFolderScan.ResumeLayout(False)
        Me.grpSubFolderScan.PerformLayout()
        Me.grpDefPath.ResumeLayout(False)
        Me.grpDefPath.PerformLayout()
        Me.tlpDefPath.ResumeLayout(False)
        Me.tlpDefPath.PerformLayout()
        Me.tbpOption02.ResumeLayout(False)
        Me.grpTimeStampReset.ResumeLayout(False)
        Me.grpTimeStampReset.PerformLayout()
        Me.tbpOption03.ResumeLayout(False)
        Me.grpOutputAft.ResumeLayout(False)
        Me.grpOutputAft.PerformLayout()
        Me.grpOutputBef.ResumeLayout(False)
        Me.grpOutputBef.PerformLayout()
        Me.tlpOutputBef.ResumeLayout(False)
        Me.tlpOutputBef.PerformLayout()
        Me.tbpOption04.ResumeLayout(False)
        Me.grpDither.ResumeLayout(False)
        Me.grpDither.PerformLayout()
        Me.tbpOption05.ResumeLayout(False)
        Me.grpNoClip.ResumeLayout(False)
        Me.grpNoClip.PerformLayout()
        Me.grpLimiter.ResumeLayout(False)
        Me.grpLimiter.PerformLayout()
        Me.tbpOption06.ResumeLayout(False)
        Me.grpBits.ResumeLayout(False)
        Me.grpBits.PerformLayout()
        Me.tbpOption07.ResumeLayout(False)
        Me.grpAddCmd.ResumeLayout(False)
        Me.tlpAddCmd.ResumeLayout(False)
        Me.tlpAddCmd.PerformLayout()
        Me.grpCopyStopSize.ResumeLayout(False)
        Me.tlpCopyStopSize.ResumeLayout(False)
        Me.tlpCopyStopSize.PerformLayout()
        CType(Me.nupCopyStopSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpExePath.ResumeLayout(False)
        Me.tlpExePath.ResumeLayout(False)
        Me.tlpExePath.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpForm As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents bOK As System.Windows.Forms.Button
    Friend WithEvents bCancel As System.Windows.Forms.Button
    Friend WithEvents trvOptions As System.Windows.Forms.TreeView
    Friend WithEvents tabOptions As WaveGainRapper.NotTabControl
    Friend WithEvents tbpOption03 As System.Windows.Forms.TabPage
    Friend WithEvents tbpOption04 As System.Windows.Forms.TabPage
    Friend WithEvents grpOutputBef As System.Windows.Forms.GroupBox
    Friend WithEvents rdoOutputBef1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoOutputBef0 As System.Windows.Forms.RadioButton
    Friend WithEvents tbpOption06 As System.Windows.Forms.TabPage
    Friend WithEvents tbpOption02 As System.Windows.Forms.TabPage
    Friend WithEvents tbpOption01 As System.Windows.Forms.TabPage
    Friend WithEvents grpDefPath As System.Windows.Forms.GroupBox
    Friend WithEvents rdoDefPath1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoDefPath0 As System.Windows.Forms.RadioButton
    Friend WithEvents grpDither As System.Windows.Forms.GroupBox
    Friend WithEvents rdoDither2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoDither1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoDither0 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoDither3 As System.Windows.Forms.RadioButton
    Friend WithEvents tbpOption07 As System.Windows.Forms.TabPage
    Friend WithEvents grpTimeStampReset As System.Windows.Forms.GroupBox
    Friend WithEvents rdoTimeStampReset1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTimeStampReset0 As System.Windows.Forms.RadioButton
    Friend WithEvents grpExePath As System.Windows.Forms.GroupBox
    Friend WithEvents tbpOption05 As System.Windows.Forms.TabPage
    Friend WithEvents grpLimiter As System.Windows.Forms.GroupBox
    Friend WithEvents rdoLimiter1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoLimiter0 As System.Windows.Forms.RadioButton
    Friend WithEvents tlpDefPath As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtDefPath As System.Windows.Forms.TextBox
    Friend WithEvents btnDefPath As System.Windows.Forms.Button
    Friend WithEvents fbdDefPath As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents grpOutputAft As System.Windows.Forms.GroupBox
    Friend WithEvents rdoOutputAft1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoOutputAft0 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoDither4 As System.Windows.Forms.RadioButton
    Friend WithEvents grpBits As System.Windows.Forms.GroupBox
    Friend WithEvents rdoBits6 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoBits5 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoBits4 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoBits3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoBits2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoBits1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoBits0 As System.Windows.Forms.RadioButton
    Friend WithEvents tlpOutputBef As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtOutputBef As System.Windows.Forms.TextBox
    Friend WithEvents btnOutputBef As System.Windows.Forms.Button
    Friend WithEvents tlpExePath As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtExePath As System.Windows.Forms.TextBox
    Friend WithEvents btnExePath As System.Windows.Forms.Button
    Friend WithEvents grpNoClip As System.Windows.Forms.GroupBox
    Friend WithEvents rdoNoClip1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoNoClip0 As System.Windows.Forms.RadioButton
    Friend WithEvents grpSubFolderScan As System.Windows.Forms.GroupBox
    Friend WithEvents rdoSubFolderScan1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSubFolderScan0 As System.Windows.Forms.RadioButton
    Friend WithEvents fbdOutputBef As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ofdExePath As System.Windows.Forms.OpenFileDialog
    Friend WithEvents grpCopyStopSize As System.Windows.Forms.GroupBox
    Friend WithEvents tlpCopyStopSize As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblCopyStopSize1 As System.Windows.Forms.Label
    Friend WithEvents lblCopyStopSize2 As System.Windows.Forms.Label
    Friend WithEvents nupCopyStopSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents grpAddCmd As System.Windows.Forms.GroupBox
    Friend WithEvents tlpAddCmd As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtAddCmd As System.Windows.Forms.TextBox

End Class
