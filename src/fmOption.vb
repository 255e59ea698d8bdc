''' <summary>
''' An options dialog that copies integer-coded values from My.Settings into radio buttons, text
''' boxes and a numeric box on Load, and writes them back and saves them only when OK is clicked.
''' Each numeric setting maps to one radio button per value, and the OK handler reverses that
''' mapping in the same order. The CheckedChanged handlers for rdoDefPath1 and rdoOutputBef1 keep
''' the dependent path controls enabled or disabled; Load also calls them directly so the controls
''' match the loaded state. The tree view works as a fixed navigator: picking a node switches the
''' tab page by the node's Tag, and blnTreeExpand lets the tree expand once during Load and then
''' locks it. Every handler uses On Error GoTo L1, which resumes at L0 and exits, so any runtime
''' error quietly ends that handler.
''' </summary>
Public Class fmOption
    ''' <summary>
    ''' While True, every BeforeExpand and BeforeCollapse is cancelled; Load sets it False only
    ''' around ExpandAll, so the tree opens fully once and then cannot be folded by the user.
    ''' </summary>
    Private blnTreeExpand As Boolean = True                                                ' 展開できるか？

    ' 初期化 ----------------------------------------------------------------------
    Private Sub fmOption_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' An error on any line jumps to L1 and then exits, so every control after the failing line
        ' keeps its designer default and the tree is not expanded.
        On Error GoTo L1

        With My.Settings
            ' 起動時に表示するフォルダ
            Select Case .IsFolderPath                                                       ' 起動時に表示するフォルダの取得方法か？
                ' A stored value outside the listed cases matches nothing, so no radio button in
                ' that group is checked; the same holds for every Select Case below.
                Case 0
                    rdoDefPath0.Checked = True
                Case 1
                    rdoDefPath1.Checked = True
            End Select
            txtDefPath.Text = .DefFolderPath                                                ' 起動時に表示するフォルダ

            ' Called directly because setting Checked raises no CheckedChanged when the state does
            ' not change, which would leave txtDefPath and btnDefPath in their designer enabled
            ' state.
            rdoDefPath1_CheckedChanged(sender, e)

            ' サブフォルダの検索
            Select Case .IsSubFolderScan                                                    ' サブフォルダの検索か？
                Case 0
                    rdoSubFolderScan0.Checked = True
                Case 1
                    rdoSubFolderScan1.Checked = True
            End Select

            ' タイムスタンプのリセット
            Select Case .IsTimeStampReset                                                   ' タイムスタンプのリセットは？
                Case 0
                    rdoTimeStampReset0.Checked = True
                Case 1
                    rdoTimeStampReset1.Checked = True
            End Select

            ' 更新前ファイル更新時のコピー
            Select Case .IsCopy                                                             ' 更新前ファイルの処理は？
                ' IsCopy 1 and 2 both check rdoOutputBef1 and differ only in the second group: for
                ' example, 2 checks rdoOutputAft1, and bOK maps that back to 2.
                Case 0
                    rdoOutputBef0.Checked = True
                Case 1
                    rdoOutputBef1.Checked = True
                    rdoOutputAft0.Checked = True
                Case 2
                    rdoOutputBef1.Checked = True
                    rdoOutputAft1.Checked = True
            End Select
            txtOutputBef.Text = .CopyPath                                                   ' コピー先フォルダパス

            ' Called directly for the same reason as above; when rdoOutputBef1 is unchecked, it
            ' also clears both rdoOutputAft radio buttons and disables their group.
            rdoOutputBef1_CheckedChanged(sender, e)

            ' ディザリング
            Select Case .Dither                                                             ' ディザリングは？
                Case 0
                    rdoDither0.Checked = True
                Case 1
                    rdoDither1.Checked = True
                Case 2
                    rdoDither2.Checked = True
                Case 3
                    rdoDither3.Checked = True
                Case 4
                    rdoDither4.Checked = True
            End Select

            ' リミッター
            Select Case .IsLimiter                                                          ' リミッターは？
                Case 0
                    rdoLimiter0.Checked = True
                Case 1
                    rdoLimiter1.Checked = True
            End Select

            ' クリッピング
            Select Case .IsNoClip                                                           ' クリッピング防止は？
                Case 0
                    rdoNoClip0.Checked = True
                Case 1
                    rdoNoClip1.Checked = True
            End Select

            ' 出力フォーマット
            Select Case .Bits                                                               ' 出力フォーマットは？
                Case 0
                    rdoBits0.Checked = True
                Case 1
                    rdoBits1.Checked = True
                Case 2
                    rdoBits2.Checked = True
                Case 3
                    rdoBits3.Checked = True
                Case 4
                    rdoBits4.Checked = True
                Case 5
                    rdoBits5.Checked = True
                Case 6
                    rdoBits6.Checked = True
            End Select

            ' WaveGain.exeのパス
            txtExePath.Text = .ExePath                                                      ' WaveGain.exeのパスの取得

            ' 空き容量
            nupCopyStopSize.Value = .CopyStopSize                                           ' 処理を中止する最低容量の取得

            ' 追加コマンド
            txtAddCmd.Text = .AddCmd                                                        ' 追加コマンドの取得
        End With

        ' ノード開閉
        blnTreeExpand = False
        ' ExpandAll raises BeforeExpand for each node, and with the flag False none of them is
        ' cancelled.
        trvOptions.ExpandAll()
        blnTreeExpand = True
L0:
        On Error Resume Next
        Exit Sub
L1:
        Resume L0
    End Sub

    ' ボタンクリック --------------------------------------------------------------
    Private Sub bOK_Click(sender As System.Object, e As System.EventArgs) Handles bOK.Click
        ' If an error occurs before Save, the assignments already made stay only in memory, and
        ' the dialog stays open.
        On Error GoTo L1

        ' 起動時に表示するフォルダ
        If rdoDefPath0.Checked Then                                                         ' 起動時に表示するフォルダの取得方法か？
            My.Settings.IsFolderPath = 0
        ElseIf rdoDefPath1.Checked Then
            My.Settings.IsFolderPath = 1
        End If
        My.Settings.DefFolderPath = txtDefPath.Text                                         ' 起動時に表示するフォルダ

        ' サブフォルダの検索
        If rdoSubFolderScan0.Checked Then                                                   ' サブフォルダの検索か？
            My.Settings.IsSubFolderScan = 0
        ElseIf rdoSubFolderScan1.Checked Then
            My.Settings.IsSubFolderScan = 1
        End If

        ' タイムスタンプのリセット
        If rdoTimeStampReset0.Checked Then                                                  ' タイムスタンプのリセットは？
            My.Settings.IsTimeStampReset = 0
        ElseIf rdoTimeStampReset1.Checked Then
            My.Settings.IsTimeStampReset = 1
        End If

        ' 更新前ファイル更新時のコピー
        If rdoOutputBef0.Checked Then                                                       ' 更新前ファイルの処理は？
            ' rdoOutputBef0 is tested first; otherwise the rdoOutputAft radio buttons pick 1 or 2,
            ' and if none is checked, IsCopy keeps its old value.
            My.Settings.IsCopy = 0
        ElseIf rdoOutputAft0.Checked Then
            My.Settings.IsCopy = 1
        ElseIf rdoOutputAft1.Checked Then
            My.Settings.IsCopy = 2
        End If
        ' Saved even when copying is off, because a disabled text box keeps its text.
        My.Settings.CopyPath = txtOutputBef.Text                                            ' コピー先フォルダパス

        ' ディザリング
        If rdoDither0.Checked Then                                                          ' ディザリングは？
            My.Settings.Dither = 0
        ElseIf rdoDither1.Checked Then
            My.Settings.Dither = 1
        ElseIf rdoDither2.Checked Then
            My.Settings.Dither = 2
        ElseIf rdoDither3.Checked Then
            My.Settings.Dither = 3
        ElseIf rdoDither4.Checked Then
            My.Settings.Dither = 4
        End If

        ' リミッター
        If rdoLimiter0.Checked Then                                                         ' リミッターは？
            My.Settings.IsLimiter = 0
        ElseIf rdoLimiter1.Checked Then
            My.Settings.IsLimiter = 1
        End If

        ' クリッピング
        If rdoNoClip0.Checked Then                                                          ' クリッピング防止は？
            My.Settings.IsNoClip = 0
        ElseIf rdoNoClip1.Checked Then
            My.Settings.IsNoClip = 1
        End If

        ' 出力フォーマット
        If rdoBits0.Checked Then                                                            ' 出力フォーマットは？
            My.Settings.Bits = 0
        ElseIf rdoBits1.Checked Then
            My.Settings.Bits = 1
        ElseIf rdoBits2.Checked Then
            My.Settings.Bits = 2
        ElseIf rdoBits3.Checked Then
            My.Settings.Bits = 3
        ElseIf rdoBits4.Checked Then
            My.Settings.Bits = 4
        ElseIf rdoBits5.Checked Then
            My.Settings.Bits = 5
        ElseIf rdoBits6.Checked Then
            My.Settings.Bits = 6
        End If

        ' WaveGain.exeのパス
        My.Settings.ExePath = txtExePath.Text                                               ' WaveGain.exeのパスの取得
        ' Runs after the new ExePath is stored and before Save.
        WaveGain実行用.Exe_VerGet(My.Settings.ExeVer)                                        ' WaveGain.exeのバージョンの取得

        ' 空き容量
        My.Settings.CopyStopSize = CInt(nupCopyStopSize.Value)                              ' 処理を中止する最低容量の取得

        ' 追加コマンド
        My.Settings.AddCmd = txtAddCmd.Text.Trim()                                          ' 追加コマンドの取得

        ' 設定の保存
        My.Settings.IsFirst = False
        ' Without Save, the values set above last only for the running process.
        My.Settings.Save()

        ' 閉じる
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
L0:
        On Error Resume Next
        Exit Sub
L1:
        Resume L0
    End Sub
    ''' <summary>
    ''' Nothing is written to My.Settings here, so edits made in the dialog are discarded.
    ''' </summary>
    Private Sub bCancel_Click(sender As System.Object, e As System.EventArgs) Handles bCancel.Click
        On Error GoTo L1

        ' 閉じる
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
L0:
        On Error Resume Next
        Exit Sub
L1:
        Resume L0
    End Sub

    ' オプション選択 --------------------------------------------------------------
    Private Sub trvOptions_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles trvOptions.AfterSelect
        On Error GoTo L1
        ' sender is used late-bound. Nodes without a Tag leave the tab unchanged. A Tag such as
        ' "3" selects tab index 3, and a non-numeric Tag makes CShort throw, which ends the
        ' handler.
        If Not sender.SelectedNode.Tag = Nothing Then                                           ' 取得出来ていない場合スルー
            tabOptions.SelectedIndex = CShort(sender.SelectedNode.Tag)                          ' タブ選択
            ' Keeps keyboard focus in the tree after switching tabs.
            trvOptions.Focus()
        End If
L0:
        On Error Resume Next
        Exit Sub
L1:
        Resume L0
    End Sub
    ' ノードの開閉を行わない -------------------------------------------------------
    Private Sub trvOptions_BeforeCollapse(sender As System.Object, e As System.Windows.Forms.TreeViewCancelEventArgs) Handles trvOptions.BeforeCollapse
        On Error GoTo L1
        ' Cancels whenever the flag is True, so only the ExpandAll in Load changes the tree.
        e.Cancel = blnTreeExpand
L0:
        On Error Resume Next
        Exit Sub
L1:
        Resume L0
    End Sub
    Private Sub trvOptions_BeforeExpand(sender As System.Object, e As System.Windows.Forms.TreeViewCancelEventArgs) Handles trvOptions.BeforeExpand
        On Error GoTo L1
        e.Cancel = blnTreeExpand
L0:
        On Error Resume Next
        Exit Sub
L1:
        Resume L0
    End Sub

    ' ラジオボタン選択 ------------------------------------------------------------
    '・起動時に表示するフォルダ
    Private Sub rdoDefPath1_CheckedChanged(sender As Object, e As System.EventArgs) Handles rdoDefPath1.CheckedChanged
        On Error GoTo L1
        ' The folder text box and its browse button can be used only while rdoDefPath1 is checked;
        ' bOK still saves the text either way.
        If rdoDefPath1.Checked Then
            txtDefPath.Enabled = True
            btnDefPath.Enabled = True
        Else
            txtDefPath.Enabled = False
            btnDefPath.Enabled = False
        End If
L0:
        On Error Resume Next
        Exit Sub
L1:
        Resume L0
    End Sub
    Private Sub btnDefPath_Click(sender As System.Object, e As System.EventArgs) Handles btnDefPath.Click
        On Error GoTo L1
        ' Seeding SelectedPath with the current text lets the dialog start at the folder already
        ' entered; the text changes only on OK.
        fbdDefPath.SelectedPath = txtDefPath.Text
        If fbdDefPath.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            txtDefPath.Text = fbdDefPath.SelectedPath
        End If
L0:
        On Error Resume Next
        Exit Sub
L1:
        Resume L0
    End Sub
    '・更新前ファイル更新時のコピー
    Private Sub rdoOutputBef1_CheckedChanged(sender As Object, e As System.EventArgs) Handles rdoOutputBef1.CheckedChanged
        On Error GoTo L1
        If rdoOutputBef1.Checked Then
            txtOutputBef.Enabled = True
            btnOutputBef.Enabled = True
            grpOutputAft.Enabled = True
            ' Makes sure one radio button in the second group is checked, so bOK stores 1 or 2
            ' instead of leaving IsCopy unchanged; rdoOutputAft0 is the default.
            If rdoOutputAft0.Checked = False And rdoOutputAft1.Checked = False Then rdoOutputAft0.Checked = True
        Else
            txtOutputBef.Enabled = False
            btnOutputBef.Enabled = False
            grpOutputAft.Enabled = False
            ' Clearing both radio buttons means that re-enabling later always falls back to
            ' rdoOutputAft0 through the check above.
            rdoOutputAft0.Checked = False
            rdoOutputAft1.Checked = False
        End If
L0:
        On Error Resume Next
        Exit Sub
L1:
        Resume L0
    End Sub
    Private Sub btnOutputBef_Click(sender As System.Object, e As System.EventArgs) Handles btnOutputBef.Click
        On Error GoTo L1
        fbdOutputBef.SelectedPath = txtOutputBef.Text
        If fbdOutputBef.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' Normalises separators to backslash; on Windows, DirectorySeparatorChar is already
            ' '\', so the text is unchanged there.
            txtOutputBef.Text = fbdOutputBef.SelectedPath.Replace(System.IO.Path.DirectorySeparatorChar, "\"c)
        End If
L0:
        On Error Resume Next
        Exit Sub
L1:
        Resume L0
    End Sub
    ' WaveGain.exeのパス
    Private Sub btnExePath_Click(sender As System.Object, e As System.EventArgs) Handles btnExePath.Click
        On Error GoTo L1
        ' The start folder comes from Path_FolderUp applied to the current text; an error there
        ' ends the handler before the dialog opens.
        ofdExePath.InitialDirectory = ファイル操作モジュール.Path_FolderUp(txtExePath.Text)
        If ofdExePath.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' FileName is the full path of the chosen file, and it is stored only when the user
            ' clicks OK.
            txtExePath.Text = ofdExePath.FileName
        End If
L0:
        On Error Resume Next
        Exit Sub
L1:
        Resume L0
    End Sub

End Class
