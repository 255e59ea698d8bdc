''' <summary>
''' Keeps a list of WAV files and runs an external WaveGain executable over them, either measuring
''' loudness or applying gain, track by track (radio) or folder by folder (album). A run starts in
''' tsbRunType_ButtonClick, which locks the UI and calls WaveGainRun for the first batch of items
''' beginning at intFileItemIndex. Lines WaveGain writes to stderr are parsed on a background thread
''' in prs_OutputDataReceived and posted to lsvMain_ItemUpdate on the UI thread, which fills the
''' gain columns and signals mreOutputData once the output reports completion or an error.
''' Process_Exited waits for that signal and then posts WaveGainExit, which records applied gains,
''' restores timestamps and calls WaveGainRun again for the next batch until the list ends, Cancel
''' is pressed or an error message is set. intFileItemIndex, intFileItemCount, UpdateFiles and
''' strErrorMessage are shared by all of these steps, and window size, column widths and folder
''' choices persist through My.MySettings.
''' </summary>
Public Class fmMain

    ''' <summary>
    ''' Folder last used by an add dialog or drop; written back to DefFolderPath on close only when
    ''' IsFolderPath is 0.
    ''' </summary>
    Private strLastFolderPath As String = ""
    ''' <summary>
    ''' Signed sort key handed to ListViewItemComparer: the magnitude is the sub-item index and the
    ''' sign flips when the same column is clicked again; 0 means no sort has been chosen yet.
    ''' </summary>
    Private intSortColumn As Integer = 0

    ''' <summary>
    ''' WaveGain process for the current batch; WaveGainRun replaces it for every batch and
    ''' Process_Exited closes it.
    ''' </summary>
    Private prs As Process
    ''' <summary>
    ''' Created unsignalled for each batch; lsvMain_ItemUpdate sets it on a completion or error
    ''' line, and Process_Exited waits on it before letting WaveGainExit run.
    ''' </summary>
    Private mreOutputData As System.Threading.ManualResetEvent
    ''' <summary>
    ''' List index of the first item in the batch now being processed; WaveGainExit advances it by
    ''' intFileItemCount.
    ''' </summary>
    Private intFileItemIndex As Integer
    ''' <summary>
    ''' Number of list items passed to WaveGain in the current batch: 1 in radio modes, the size of
    ''' the album group in album modes.
    ''' </summary>
    Private intFileItemCount As Integer
    ''' <summary>
    ''' Tracks reported by WaveGain in the current batch, each with the creation and write times its
    ''' original file had before processing; cleared when WaveGain prints its "Analyzing..." line.
    ''' </summary>
    Private UpdateFiles() As UPDATE_FILEINFO
    ''' <summary>
    ''' Error text from File_Update_Check or the output parser; a non-empty value makes WaveGainExit
    ''' show it and end the run instead of starting the next batch.
    ''' </summary>
    Private strErrorMessage As String = ""


    Private Sub fmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any runtime error jumps to ErrorFound, which resumes at ExitProc, so the remaining steps
        ' are skipped with no message; the other methods here follow the same pattern.
        On Error GoTo ErrorFound

        ' IsFirst is cleared on close, so Upgrade imports previously saved user settings only on
        ' the first start.
        If My.MySettings.Default.IsFirst Then
            My.MySettings.Default.Upgrade()
        End If

        Me.Size = My.MySettings.Default.FormSize
        Me.Location = My.MySettings.Default.FormLocation
        ' Brings the run-type split button and its menu in line with the stored RunType before the
        ' form is shown.
        RunType_Change()

        strLastFolderPath = My.MySettings.Default.DefFolderPath

        ' The drag handlers are attached here with AddHandler rather than Handles; AllowDrop on
        ' lsvMain is switched by button_lock.
        AddHandler lsvMain.DragEnter, AddressOf lsvMain_DragEnter
        AddHandler lsvMain.DragDrop, AddressOf lsvMain_DragDrop

        ' Exe_PathCheck returns 0 when a working WaveGain executable is found and 9 otherwise, and
        ' those are the idle and locked states of button_lock.
        button_lock(Exe_PathCheck)

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub fmMain_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd

        On Error GoTo ErrorFound

        ' Bounds are stored only in the Normal state, so a maximised or minimised window does not
        ' overwrite the restored size and position.
        If Me.WindowState = FormWindowState.Normal Then
            My.MySettings.Default.FormSize = Me.Size
            My.MySettings.Default.FormLocation = Me.Location
        End If

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub fmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        On Error GoTo ErrorFound

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub fmMain_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        On Error GoTo ErrorFound

        ' With IsFolderPath 0 the last folder is remembered between sessions; with 1 DefFolderPath
        ' is a fixed folder set elsewhere and is left untouched.
        Select Case My.MySettings.Default.IsFolderPath
            Case 0
                My.MySettings.Default.DefFolderPath = strLastFolderPath
            Case Else
        End Select

        My.MySettings.Default.colhWidth00 = lsvMain.Columns(0).Width
        My.MySettings.Default.colhWidth01 = lsvMain.Columns(1).Width
        My.MySettings.Default.colhWidth02 = lsvMain.Columns(2).Width
        My.MySettings.Default.colhWidth03 = lsvMain.Columns(3).Width
        My.MySettings.Default.colhWidth04 = lsvMain.Columns(4).Width
        My.MySettings.Default.colhWidth05 = lsvMain.Columns(5).Width
        ' Marks that settings have been saved once, so the Upgrade call in fmMain_Load is not
        ' repeated.
        My.MySettings.Default.IsFirst = False
        My.MySettings.Default.Save()

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    ''' <summary>
    ''' Switches the UI between three states: 0 idle with everything enabled, 1 running with editing
    ''' blocked and progress bars shown, 9 no usable executable with only the options menu open.
    ''' </summary>
    Private Sub button_lock(ByVal intType As Integer)

        On Error GoTo ErrorFound

        Select Case intType
            Case 0

                Me.tsmFile.Enabled = True
                Me.tsmOption.Enabled = True

                Me.tsbFileAdd.Enabled = True
                Me.tsbFolderAdd.Enabled = True
                Me.tsbRunType.Visible = True
                Me.tsbRunType.Enabled = True
                Me.tsbCancel.Visible = False
                ' Cancel is hidden but re-enabled here, because WaveGainExit reads
                ' tsbCancel.Enabled as the flag that no cancel was requested.
                Me.tsbCancel.Enabled = True

                Me.tsbDelete.Enabled = True
                Me.tsbDeleteAll.Enabled = True

                Me.lblVolume1.Enabled = True
                Me.lblVolume2.Enabled = True
                Me.nudVolume.Enabled = True

                Me.lsvMain.Enabled = True
                Me.lsvMain.AllowDrop = True
                Me.cmsRight.Enabled = True

                Me.tssl1.Visible = False
                Me.tspb1.Visible = False
                Me.tssl2.Visible = False
                Me.tspb2.Visible = False

            Case 1

                Me.tsmFile.Enabled = False
                Me.tsmOption.Enabled = False

                Me.tsbFileAdd.Enabled = False
                Me.tsbFolderAdd.Enabled = False
                Me.tsbRunType.Visible = False
                Me.tsbRunType.Enabled = False
                Me.tsbCancel.Visible = True
                Me.tsbCancel.Enabled = True

                Me.tsbDelete.Enabled = False
                Me.tsbDeleteAll.Enabled = False

                Me.lblVolume1.Enabled = False
                Me.lblVolume2.Enabled = False
                Me.nudVolume.Enabled = False

                ' lsvMain keeps its Enabled state while running, so the list stays visible and
                ' scrollable; only drops and the context menu are blocked.
                Me.lsvMain.AllowDrop = False
                Me.cmsRight.Enabled = False

                Select Case My.MySettings.Default.RunType
                    ' Calculate runs advance tspb1 once per track, when lsvMain_ItemUpdate handles
                    ' a trackinfo line, so one step per item is enough.
                    Case 定数.RUNTYPE.RADIO_CALCULATE, 定数.RUNTYPE.ALBUM_CALCULATE
                        Me.tssl1.Visible = True
                        Me.tspb1.Visible = True
                        Me.tspb1.Value = 1
                        Me.tspb1.Maximum = lsvMain.Items.Count
                        Me.tssl2.Visible = False
                        Me.tspb2.Visible = False
                        Me.tspb2.Value = 0
                    Case 定数.RUNTYPE.RADIO_APPLY, 定数.RUNTYPE.ALBUM_APPLY

                        Me.tssl1.Visible = True
                        Me.tspb1.Visible = True
                        Me.tspb1.Value = 1
                        ' Apply runs advance tspb1 twice per file, once for its trackinfo line and
                        ' once for its fileinfo line; with 3 items the maximum is 6. tspb2 then
                        ' shows the per-file percentage.
                        Me.tspb1.Maximum = lsvMain.Items.Count * 2
                        Me.tssl2.Visible = True
                        Me.tspb2.Visible = True
                        Me.tspb2.Value = 1
                End Select
                ' The bars just changed visibility, so their widths are recalculated as if the
                ' status strip had been resized.
                StatusStrip_Resize(Nothing, Nothing)

            ' No working executable: only the options dialog stays usable, so an executable path
            ' can be set and tsmOption_Click can unlock the form.
            Case 9

                Me.tsmFile.Enabled = False
                Me.tsmOption.Enabled = True

                Me.tsbFileAdd.Enabled = False
                Me.tsbFolderAdd.Enabled = False
                Me.tsbRunType.Visible = True
                Me.tsbRunType.Enabled = False
                Me.tsbCancel.Visible = False
                Me.tsbCancel.Enabled = False

                Me.tsbDelete.Enabled = False
                Me.tsbDeleteAll.Enabled = False

                Me.lblVolume1.Enabled = False
                Me.lblVolume2.Enabled = False
                Me.nudVolume.Enabled = False

                Me.lsvMain.Enabled = False
                Me.cmsRight.Enabled = False

                Me.tssl1.Visible = False
                Me.tspb1.Visible = False
                Me.tssl2.Visible = False
                Me.tspb2.Visible = False
        End Select

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    ''' <summary>
    ''' The File menu and context-menu items only forward to the matching toolbar handlers, so the
    ''' behaviour lives in one place.
    ''' </summary>
    Private Sub tsmFileAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmFileAdd.Click
        On Error GoTo ErrorFound

        Call tsbFileAdd_Click(sender, e)
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsmFolderAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmFolderAdd.Click
        On Error GoTo ErrorFound

        Call tsbFolderAdd_Click(sender, e)
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsmSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSelectAll.Click
        On Error GoTo ErrorFound

        Dim item As System.Windows.Forms.ListViewItem

        For Each item In lsvMain.Items
            item.Selected = True
        Next

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsmSelectReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSelectReset.Click
        On Error GoTo ErrorFound

        Dim item As System.Windows.Forms.ListViewItem

        For Each item In lsvMain.Items
            item.Selected = False
        Next

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsmSelectRevers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSelectRevers.Click
        On Error GoTo ErrorFound

        Dim item As System.Windows.Forms.ListViewItem

        For Each item In lsvMain.Items
            ' Inverts the selection of each item in turn.
            item.Selected = Not item.Selected
        Next

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsmDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmDelete.Click
        On Error GoTo ErrorFound

        Call tsbDelete_Click(sender, e)
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsmDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmDeleteAll.Click
        On Error GoTo ErrorFound

        Call tsbDeleteAll_Click(sender, e)
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsmEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmEnd.Click
        On Error GoTo ErrorFound

        Me.Close()
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    ''' <summary>
    ''' After the options dialog closes, an empty ExeVer means no usable executable is configured,
    ''' so the form is locked in state 9; otherwise it returns to idle.
    ''' </summary>
    Private Sub tsmOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmOption.Click
        Dim fm As fmOption = New fmOption

        On Error GoTo ErrorFound

        fm.ShowDialog(Me)
        If My.MySettings.Default.ExeVer = "" Then
            button_lock(9)
        Else
            button_lock(0)
        End If

ExitProc:
        On Error Resume Next
        ' Dispose sits after ExitProc so the dialog is released on both the normal and the error
        ' path.
        fm.Dispose()
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsmHelpShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmHelpShow.Click
        On Error GoTo ErrorFound

        ' Opens the help address from the resources through the shell, so the default handler for
        ' it is used.
        System.Diagnostics.Process.Start(My.Resources.HelpURL)

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsmVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmVersion.Click

        On Error GoTo ErrorFound

        avVersion.ShowDialog()

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsmRFileAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmRFileAdd.Click
        On Error GoTo ErrorFound

        Call tsbFileAdd_Click(sender, e)
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsmRFolderAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmRFolderAdd.Click
        On Error GoTo ErrorFound

        Call tsbFolderAdd_Click(sender, e)
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsmRSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmRSelectAll.Click
        On Error GoTo ErrorFound

        Dim item As System.Windows.Forms.ListViewItem

        For Each item In lsvMain.Items
            item.Selected = True
        Next

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsmRSelectReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmRSelectReset.Click
        On Error GoTo ErrorFound

        Dim item As System.Windows.Forms.ListViewItem

        For Each item In lsvMain.Items
            item.Selected = False
        Next

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsmRSelectRevers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmRSelectRevers.Click
        On Error GoTo ErrorFound

        Dim item As System.Windows.Forms.ListViewItem

        For Each item In lsvMain.Items
            item.Selected = Not (item.Selected)
        Next

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsmRDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmRDelete.Click
        On Error GoTo ErrorFound

        Call tsbDelete_Click(sender, e)
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsmRDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmRDeleteAll.Click
        On Error GoTo ErrorFound

        Call tsbDeleteAll_Click(sender, e)
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsbFileAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFileAdd.Click
        With Me.OpenFileDialog

            On Error GoTo ErrorFound
            ' IsFolderPath 0 starts in the last folder used, 1 in the fixed default folder; other
            ' values leave InitialDirectory unchanged.
            Select Case My.MySettings.Default.IsFolderPath
                Case 0
                    .InitialDirectory = strLastFolderPath
                Case 1
                    .InitialDirectory = My.MySettings.Default.DefFolderPath
                Case Else
            End Select
            .FileName = ""

            If .ShowDialog() = DialogResult.OK Then
                ' Separators are normalised to backslashes because list keys and the path helpers
                ' work with backslashes; WaveGainRun converts back before starting the process.
                Dim strFileNames() As String = Array.ConvertAll(.FileNames, Function(strName) strName.Replace(System.IO.Path.DirectorySeparatorChar, "\"c))
                ' The folder of the first chosen file becomes the starting folder for the next
                ' dialog.
                strLastFolderPath = ファイル操作モジュール.Path_FolderUp(strFileNames(0))
                lsvMain_ItemAdd(strFileNames)
            End If
ExitProc:
            On Error Resume Next
            Exit Sub
ErrorFound:
            Resume ExitProc
        End With
    End Sub

    Private Sub tsbFolderAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFolderAdd.Click
        With Me.FolderBrowserDialog
            Dim ffcFile As ファイル操作クラス.cFileInfo
            Dim ffsScan As ファイル操作クラス.cFileScan
            Dim strTrackNames() As String = Nothing

            On Error GoTo ErrorFound
            Select Case My.MySettings.Default.IsFolderPath
                Case 0
                    .SelectedPath = strLastFolderPath
                Case 1
                    .SelectedPath = My.MySettings.Default.DefFolderPath
                Case Else
            End Select

            If .ShowDialog() = DialogResult.OK Then
                strLastFolderPath = .SelectedPath
                ffsScan = New ファイル操作クラス.cFileScan
                ' The second "=" is a comparison, so subfolders are scanned only when the
                ' IsSubFolderScan setting is exactly 1.
                ffsScan.IsSubFolderScan = My.MySettings.Default.IsSubFolderScan = 1
                ffsScan.Scan(.SelectedPath, "*.wav")
                If ffsScan.Files.Count Then
                    ' The array is sized once to the scan result; when nothing is found it stays
                    ' Nothing.
                    ReDim strTrackNames(ffsScan.Files.Count - 1)
                    Dim wkIndex As Integer = 0
                    For Each ffcFile In ffsScan.Files
                        strTrackNames(wkIndex) = ffcFile.Path
                        wkIndex += 1
                    Next
                End If
                ffsScan = Nothing
                lsvMain_ItemAdd(strTrackNames)
            End If
ExitProc:
            On Error Resume Next
            Exit Sub
ErrorFound:
            Resume ExitProc
        End With
    End Sub

    ''' <summary>
    ''' Removes the selected items, then clears the album gain of remaining items from the same
    ''' album folders, because that gain was measured over a set of tracks that no longer exists.
    ''' </summary>
    Private Sub tsbDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDelete.Click
        Dim litem As System.Windows.Forms.ListViewItem
        Dim KeyList As Hashtable = New Hashtable

        On Error GoTo ErrorFound
        For Each litem In lsvMain.SelectedItems
            ' The Hashtable serves as a set of album folder paths; each key maps to itself.
            If Not KeyList.ContainsKey(litem.SubItems.Item(定数.COLHI.ALBUM_PATH).Text) Then KeyList(litem.SubItems.Item(定数.COLHI.ALBUM_PATH).Text) = litem.SubItems.Item(定数.COLHI.ALBUM_PATH).Text
            lsvMain.Items.Remove(litem)
        Next

        ' Second pass over what is left: any item sharing a removed item's album folder loses its
        ' album gain.
        For Each litem In lsvMain.Items
            If KeyList.ContainsKey(litem.SubItems.Item(定数.COLHI.ALBUM_PATH).Text) Then litem.SubItems.Item(定数.COLHI.ALBUM_GAIN).Text = ""
        Next

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsbDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDeleteAll.Click
        On Error GoTo ErrorFound
        lsvMain.Items.Clear()
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    ''' <summary>
    ''' Each mode menu item stores its mode in the settings and refreshes the split button; the run
    ''' starts only when the button itself is clicked.
    ''' </summary>
    Private Sub tsmRadioCalculate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmRadioCalculate.Click
        On Error GoTo ErrorFound

        My.MySettings.Default.RunType = 定数.RUNTYPE.RADIO_CALCULATE
        RunType_Change()
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsmAlbumCalculate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmAlbumCalculate.Click
        On Error GoTo ErrorFound

        My.MySettings.Default.RunType = 定数.RUNTYPE.ALBUM_CALCULATE
        RunType_Change()
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsmRadioApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmRadioApply.Click
        On Error GoTo ErrorFound

        My.MySettings.Default.RunType = 定数.RUNTYPE.RADIO_APPLY
        RunType_Change()
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub tsmAlbumApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmAlbumApply.Click
        On Error GoTo ErrorFound

        My.MySettings.Default.RunType = 定数.RUNTYPE.ALBUM_APPLY
        RunType_Change()
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    ''' <summary>
    ''' The split button takes the text, image and tooltip of the current mode's menu item, and that
    ''' item is hidden so the drop-down lists only the other three modes.
    ''' </summary>
    Private Sub RunType_Change()

        On Error GoTo ErrorFound

        Select Case My.MySettings.Default.RunType
            Case 定数.RUNTYPE.RADIO_CALCULATE
                Me.tsmRadioCalculate.Visible = False
                Me.tsmAlbumCalculate.Visible = True
                Me.tsmRadioApply.Visible = True
                Me.tsmAlbumApply.Visible = True
                Me.tsbRunType.Text = Me.tsmRadioCalculate.Text
                Me.tsbRunType.Image = Me.tsmRadioCalculate.Image
                Me.tsbRunType.ToolTipText = Me.tsmRadioCalculate.ToolTipText
            Case 定数.RUNTYPE.ALBUM_CALCULATE
                Me.tsmRadioCalculate.Visible = True
                Me.tsmAlbumCalculate.Visible = False
                Me.tsmRadioApply.Visible = True
                Me.tsmAlbumApply.Visible = True
                Me.tsbRunType.Text = Me.tsmAlbumCalculate.Text
                Me.tsbRunType.Image = Me.tsmAlbumCalculate.Image
                Me.tsbRunType.ToolTipText = Me.tsmAlbumCalculate.ToolTipText
            Case 定数.RUNTYPE.RADIO_APPLY
                Me.tsmRadioCalculate.Visible = True
                Me.tsmAlbumCalculate.Visible = True
                Me.tsmRadioApply.Visible = False
                Me.tsmAlbumApply.Visible = True
                Me.tsbRunType.Text = Me.tsmRadioApply.Text
                Me.tsbRunType.Image = Me.tsmRadioApply.Image
                Me.tsbRunType.ToolTipText = Me.tsmRadioApply.ToolTipText
            Case 定数.RUNTYPE.ALBUM_APPLY
                Me.tsmRadioCalculate.Visible = True
                Me.tsmAlbumCalculate.Visible = True
                Me.tsmRadioApply.Visible = True
                Me.tsmAlbumApply.Visible = False
                Me.tsbRunType.Text = Me.tsmAlbumApply.Text
                Me.tsbRunType.Image = Me.tsmAlbumApply.Image
                Me.tsbRunType.ToolTipText = Me.tsmAlbumApply.ToolTipText
        End Select

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    ''' <summary>
    ''' Starts a run over the whole list. Apply modes ask for confirmation first; calculate modes go
    ''' straight on. Later batches are started by WaveGainExit, not here.
    ''' </summary>
    Private Sub tsbRunType_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbRunType.ButtonClick

        Dim litem As System.Windows.Forms.ListViewItem
        Dim MsgRes As Microsoft.VisualBasic.MsgBoxResult

        On Error GoTo ErrorFound
        If lsvMain.Items.Count > 0 Then
            Select Case My.MySettings.Default.RunType
                Case 定数.RUNTYPE.RADIO_APPLY
                    MsgRes = MsgBox(My.Resources.msgRadioApply, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Me.Text)
                Case 定数.RUNTYPE.ALBUM_APPLY
                    MsgRes = MsgBox(My.Resources.msgAlbumApply, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Me.Text)
                Case Else
                    MsgRes = MsgBoxResult.Ok
            End Select

            If MsgRes = MsgBoxResult.Ok Then
                ' Locking first also sizes the progress bars for the current mode and item count.
                button_lock(1)

                For Each litem In lsvMain.Items
                    ' Status colours from a previous run are reset before the new run colours
                    ' items blue, green or red.
                    litem.SubItems.Item(定数.COLHI.FILE_STATUS).ForeColor = System.Drawing.SystemColors.WindowText
                Next
                intFileItemIndex = 0
                ' Batch state is reset so the first batch starts at list index 0 with no tracks
                ' recorded.
                UpdateFiles = Nothing
                WaveGainRun()
            End If

        End If

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    ''' <summary>
    ''' Cancel only disables the button; the running batch finishes, and WaveGainExit sees the
    ''' disabled button, starts no further batch and shows the cancel message.
    ''' </summary>
    Private Sub tsbCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCancel.Click
        On Error GoTo ErrorFound
        Me.tsbCancel.Enabled = False
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub nudVolume_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudVolume.LostFocus
        Dim litem As Object

        On Error GoTo ErrorFound

        ' An emptied box is given its Value back, so the control never stays blank.
        If nudVolume.Text = "" Then nudVolume.Text = nudVolume.Value

        ' Gains are measured against the target volume, so a new target blanks the track and album
        ' gain of every item until the next run.
        If My.MySettings.Default.Volume <> nudVolume.Value Then
            My.MySettings.Default.Volume = nudVolume.Value
            For Each litem In lsvMain.Items
                litem.SubItems(定数.COLHI.ALBUM_GAIN).Text = ""
                litem.SubItems(定数.COLHI.TRACK_GAIN).Text = ""
            Next
        End If

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub StatusStrip_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles StatusStrip.Resize
        On Error GoTo ErrorFound

        ' Comparison binds tighter than And, so this is tspb1.Visible And (tspb2.Visible = False):
        ' the single-bar case.
        If Me.tspb1.Visible And Me.tspb2.Visible = False Then
            ' One bar takes the strip width minus its label and a 24-pixel margin.
            Me.tspb1.Width = Me.StatusStrip.Width - Me.tssl1.Width - 24
        ElseIf Me.tspb1.Visible And Me.tspb2.Visible Then
            ' Two bars split the remaining width; for a 600-pixel strip with labels of 100 and 80
            ' pixels each bar gets (600 - 100 - 80 - 36) / 2 = 192.
            Me.tspb1.Width = (Me.StatusStrip.Width - Me.tssl1.Width - Me.tssl2.Width - 36) / 2
            Me.tspb2.Width = Me.tspb1.Width
        End If

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    ''' <summary>
    ''' Sorting is applied only when the list has items. A click on the path column sorts by the
    ''' SORT_PATH sub-item instead, since index 0 cannot carry the sign that intSortColumn uses.
    ''' </summary>
    Private Sub lsvMain_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lsvMain.ColumnClick
        Dim intSelColumn As Integer = 0

        On Error GoTo ErrorFound
        If lsvMain.Items.Count <> 0 Then

            If e.Column = 0 Then
                intSelColumn = 定数.COLHI.SORT_PATH
            Else
                intSelColumn = e.Column
            End If

            ' The same column again negates the key, so 2 becomes -2; a different column keeps the
            ' current sign, so -2 followed by column 3 gives -3.
            If Math.Abs(intSortColumn) = intSelColumn Then
                intSortColumn = intSortColumn * -1
            Else
                ' A nonzero intSortColumn counts as True here; on the first click there is no sign
                ' to keep.
                If intSortColumn Then
                    intSortColumn = intSelColumn * System.Math.Sign(intSortColumn)
                Else
                    intSortColumn = intSelColumn
                End If
            End If
            ' Assigning a new comparer makes the ListView sort again at once.
            lsvMain.ListViewItemSorter = New ListViewItemComparer(intSortColumn)

        End If

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Sub lsvMain_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
        On Error GoTo ErrorFound

        ' Only file-system drops are accepted; anything else shows the no-drop cursor.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    ''' <summary>
    ''' Each dropped folder is scanned for *.wav (recursively when IsSubFolderScan is 1), and each
    ''' dropped file is added as it is, whatever its extension; everything is then passed to
    ''' lsvMain_ItemAdd in one call.
    ''' </summary>
    Private Sub lsvMain_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
        On Error GoTo ErrorFound
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim ffcFile As ファイル操作クラス.cFileInfo
            Dim ffsScan As ファイル操作クラス.cFileScan = New ファイル操作クラス.cFileScan
            Dim intIndex As Integer
            Dim wkIndex As Integer
            Dim strTrackNames(0) As String
            Dim strPaths() As String
            ' wkIndex starts at -1 and the array at one slot, so the first ReDim Preserve to index
            ' 0 keeps the size and later ones grow it by one.
            wkIndex = -1
            strPaths = CType(e.Data.GetData(DataFormats.FileDrop), String())
            For intIndex = 0 To strPaths.Length - 1
                ' Separators are normalised to backslashes to match items added through the
                ' dialogs.
                strPaths(intIndex) = strPaths(intIndex).Replace(System.IO.Path.DirectorySeparatorChar, "\"c)
                If ファイル操作モジュール.Folder_Check(strPaths(intIndex)) Then
                    ' The same scanner is reused for every dropped folder, so its previous results
                    ' are cleared before each scan.
                    ffsScan.Clear()
                    ffsScan.IsSubFolderScan = My.MySettings.Default.IsSubFolderScan = 1
                    ffsScan.Scan(strPaths(intIndex), "*.wav")
                    If ffsScan.Files.Count Then
                        For Each ffcFile In ffsScan.Files
                            wkIndex += 1
                            ReDim Preserve strTrackNames(wkIndex)
                            strTrackNames(wkIndex) = ffcFile.Path
                        Next
                    End If
                ElseIf ファイル操作モジュール.File_Check(strPaths(intIndex)) Then
                    wkIndex += 1
                    ReDim Preserve strTrackNames(wkIndex)
                    strTrackNames(wkIndex) = strPaths(intIndex)
                End If
            Next
            Call lsvMain_ItemAdd(strTrackNames)
        End If
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    ''' <summary>
    ''' Adds one list item per path not already found by FindItemWithText, deriving the album name
    ''' from the parent folder and the track name from the file name, then clears album gains for
    ''' every album folder that received a track and sorts again.
    ''' </summary>
    Private Sub lsvMain_ItemAdd(ByVal strTrackNames() As String)

        Dim intIndex As Integer
        Dim litem As System.Windows.Forms.ListViewItem
        Dim intPos As Short
        Dim strPath As String = ""
        Dim strAlbum As String = ""
        Dim strTrack As String = ""
        Dim haKeyList As Hashtable

        haKeyList = New Hashtable
        On Error GoTo ErrorFound

        For intIndex = 0 To strTrackNames.Length - 1
            If lsvMain.FindItemWithText(strTrackNames(intIndex)) Is Nothing Then

                ファイル操作モジュール.Path_Split(strTrackNames(intIndex), strPath, strTrack)
                ' Path_Split puts the folder into strPath and the file name into strTrack;
                ' strAlbum is then cut down to the last folder name.
                strAlbum = strPath

                ' A trailing backslash is removed so the search below finds the separator before
                ' the last folder name, not the one at the end.
                If strAlbum.Substring(strAlbum.Length - 1) = "\" Then
                    strAlbum = strAlbum.Substring(0, strAlbum.Length - 1)
                End If
                ' InStrRev is 1-based, so Substring(intPos) starts just after the backslash: in
                ' "C:\Music\Best" the last "\" is at 9 and Substring(9) is "Best". With no
                ' backslash the album name is empty.
                intPos = InStrRev(strAlbum, "\", , CompareMethod.Text)
                If intPos > 0 Then
                    strAlbum = strAlbum.Substring(intPos)
                Else
                    strAlbum = ""
                End If

                intPos = InStrRev(strTrack, ".", , CompareMethod.Text)
                ' Keeps the text before the last dot: in "01 Intro.wav" the dot is at position 9,
                ' and Substring(0, 8) gives "01 Intro".
                strTrack = strTrack.Substring(0, intPos - 1)


                litem = New System.Windows.Forms.ListViewItem

                ' Sub-items are appended in a fixed order that the 定数.COLHI indexes elsewhere rely
                ' on: album, track, three blank gain and volume cells, folder path, and a copy of
                ' the full path that File_Update_Check later overwrites with the work file name.
                litem.Text = strTrackNames(intIndex)
                litem.SubItems.Add(strAlbum)
                litem.SubItems.Add(strTrack)
                litem.SubItems.Add("")
                litem.SubItems.Add("") 'albumgain
                litem.SubItems.Add("")
                litem.SubItems.Add(strPath)
                litem.SubItems.Add(litem.Text)

                lsvMain.Items.Add(litem)

                ' Collects the album folders that received new tracks, with the Hashtable used as
                ' a set.
                If Not haKeyList.ContainsKey(litem.SubItems.Item(定数.COLHI.ALBUM_PATH).Text) Then haKeyList(litem.SubItems.Item(定数.COLHI.ALBUM_PATH).Text) = litem.SubItems.Item(定数.COLHI.ALBUM_PATH).Text

            End If
        Next

        ' New and existing tracks in an affected folder lose their album gain, because the album
        ' now contains a different set of tracks.
        For Each litem In lsvMain.Items
            If haKeyList.ContainsKey(litem.SubItems.Item(定数.COLHI.ALBUM_PATH).Text) Then litem.SubItems.Item(定数.COLHI.ALBUM_GAIN).Text = ""
        Next

        ' The first add defaults the sort to the TRACK_ALBUM column.
        If intSortColumn = 0 Then intSortColumn = 定数.COLHI.TRACK_ALBUM
        lsvMain.ListViewItemSorter = New ListViewItemComparer(intSortColumn)

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    ''' <summary>
    ''' Returns 0 when the stored ExePath exists and Exe_VerGet returns True for it. Otherwise it
    ''' searches the program's own folder, then Program Files, for WaveGain.exe and tries each hit
    ''' in turn. Returns 9 when nothing works.
    ''' </summary>
    Private Function Exe_PathCheck() As Integer
        Dim ffDir As ファイル操作クラス.cFileInfo
        Dim ffScan As ファイル操作クラス.cFileScan
        Dim intStep As Integer
        Dim wkPath As String = ""
        Dim intReturn As Integer = 9

        On Error GoTo ErrorFound
        If ファイル操作モジュール.File_Check(My.MySettings.Default.ExePath) Then
            ' Exe_VerGet is given the ExeVer setting as its argument; a True result counts as a
            ' working executable.
            If WaveGain実行用.Exe_VerGet(My.MySettings.Default.ExeVer) Then intReturn = 0
        End If
        If intReturn Then
            ffScan = New ファイル操作クラス.cFileScan
            For intStep = 0 To 1
                Select Case intStep
                    Case 0
                        wkPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
                    Case 1
                        wkPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles)
                End Select
                ffScan.Scan(wkPath, "WaveGain.exe")
                If ffScan.Files.Count Then
                    For Each ffDir In ffScan.Files
                        ' Each candidate is written to ExePath before it is tested, so the setting
                        ' holds whichever path was tried last.
                        My.MySettings.Default.ExePath = ffDir.Path
                        If WaveGain実行用.Exe_VerGet(My.MySettings.Default.ExeVer) Then
                            intReturn = 0
                            Exit For
                        End If
                    Next
                End If
                ' The scanner is reused for the second location, so its results are cleared and
                ' the loop ends after the first location that works.
                ffScan.Clear()
                If intReturn = 0 Then Exit For
            Next
            ffScan = Nothing
        End If
ExitProc:
        On Error Resume Next
        ' The result is assigned after ExitProc so an error during the search still returns the
        ' current value, 9 unless a working path was already found.
        Exe_PathCheck = intReturn
        Exit Function
ErrorFound:
        Resume ExitProc
    End Function


    ''' <summary>
    ''' Builds and starts one WaveGain process for the batch that begins at intFileItemIndex.
    ''' Returns True when a file check or setup step failed, after the UI has been unlocked;
    ''' otherwise the batch continues through the process events.
    ''' </summary>
    Private Function WaveGainRun() As Boolean
        Dim litem As System.Windows.Forms.ListViewItem
        Dim intIndex As Integer
        Dim svArgs As String = ""
        Dim Album As String
        Dim errExit As Boolean = False

        On Error GoTo ErrorFound

        prs = New Process()
        ' Process.Start takes the path in the form of the system it runs on.
        prs.StartInfo.FileName = My.MySettings.Default.ExePath.Replace("\"c, System.IO.Path.DirectorySeparatorChar)
        prs.StartInfo.UseShellExecute = False
        prs.StartInfo.RedirectStandardInput = False
        prs.StartInfo.CreateNoWindow = True
        ' EnableRaisingEvents is required for Exited to fire; that event drives the rest of the
        ' batch.
        prs.EnableRaisingEvents = True
        AddHandler prs.Exited, AddressOf Process_Exited
        ' Only stderr is redirected and parsed; WaveGain's progress and result lines are read from
        ' there.
        prs.StartInfo.RedirectStandardError = True
        AddHandler prs.ErrorDataReceived, AddressOf prs_OutputDataReceived
        ' Each batch gets a fresh unsignalled event, so a signal left from the previous batch
        ' cannot release Process_Exited early.
        mreOutputData = New System.Threading.ManualResetEvent(False)

        Select Case My.MySettings.Default.RunType
            Case 定数.RUNTYPE.RADIO_CALCULATE, 定数.RUNTYPE.ALBUM_CALCULATE
                svArgs &= "-c "
                ' The target volume is passed as an offset from 89 dB with two decimals and an
                ' explicit minus: a Volume of 92 gives "-g 3.00 ", one of 85.5 gives "-g -3.50 ".
                svArgs &= String.Format("-g {0:#0.00;-#0.00} ", My.MySettings.Default.Volume - 89D)
            Case 定数.RUNTYPE.RADIO_APPLY, 定数.RUNTYPE.ALBUM_APPLY
                svArgs &= "-y "

                svArgs &= String.Format("-g {0:#0.00;-#0.00} ", My.MySettings.Default.Volume - 89D)
                ' Dither and Bits are added only when nonzero; the limiter and no-clip switches
                ' only when their setting is 1; any extra command text is appended as it is.
                If My.MySettings.Default.Dither Then svArgs &= String.Format("-d {0} ", My.MySettings.Default.Dither)
                If My.MySettings.Default.IsLimiter = 1 Then svArgs &= "-t "
                If My.MySettings.Default.IsNoClip = 1 Then svArgs &= "-n "
                If My.MySettings.Default.Bits Then svArgs &= String.Format("-b {0} ", My.MySettings.Default.Bits)
                If My.MySettings.Default.AddCmd <> "" Then svArgs &= My.MySettings.Default.AddCmd & " "
        End Select

        Select Case My.MySettings.Default.RunType
            Case 定数.RUNTYPE.RADIO_CALCULATE, 定数.RUNTYPE.RADIO_APPLY
                ' Radio modes process exactly one file per batch, the item at intFileItemIndex.
                svArgs = "-r " & svArgs

                litem = lsvMain.Items.Item(intFileItemIndex)
                ' File_Update_Check returns True on failure, having already set strErrorMessage
                ' and coloured the item red.
                If File_Update_Check(litem) Then
                    MsgBox(strErrorMessage, MsgBoxStyle.Exclamation, Me.Text)
                    errExit = True
                    GoTo ExitProc
                End If

                ' The work name is the short path chosen by File_Update_Check, either the original
                ' or its copy, quoted for the command line.
                svArgs &= """" & litem.SubItems.Item(定数.COLHI.TRACK_WORK_NAME).Text & """ "

                intFileItemCount = 1
                ' Blue marks the item as part of the running batch; lsvMain_ItemUpdate later turns
                ' it to the default colour, green or red.
                litem.SubItems.Item(定数.COLHI.FILE_STATUS).ForeColor = System.Drawing.Color.Blue
            Case 定数.RUNTYPE.ALBUM_CALCULATE, 定数.RUNTYPE.ALBUM_APPLY
                ' Album modes take consecutive items with the same album folder, so the list order
                ' decides the grouping; an album split by other items is processed in several
                ' batches.
                svArgs = "-a " & svArgs

                Album = ""
                intFileItemCount = 0

                ' For items in folders A, A, B starting at index 0, the loop adds the two A items
                ' and stops at B with intFileItemCount 2; the next batch starts at index 2.
                For intIndex = intFileItemIndex To lsvMain.Items.Count - 1
                    litem = lsvMain.Items.Item(intIndex)

                    If intFileItemCount = 0 Then
                        Album = litem.SubItems.Item(定数.COLHI.ALBUM_PATH).Text
                    ElseIf Album <> litem.SubItems.Item(定数.COLHI.ALBUM_PATH).Text Then
                        Exit For
                    End If

                    If File_Update_Check(litem) Then
                        MsgBox(strErrorMessage, MsgBoxStyle.Exclamation, Me.Text)
                        errExit = True
                        GoTo ExitProc
                    End If

                    svArgs &= """" & litem.SubItems.Item(定数.COLHI.TRACK_WORK_NAME).Text & """ "

                    intFileItemCount += 1
                    litem.SubItems.Item(定数.COLHI.FILE_STATUS).ForeColor = System.Drawing.Color.Blue
                Next
        End Select
        prs.StartInfo.Arguments = svArgs
        prs.Start()
        ' Starts asynchronous reading of stderr; each line then raises ErrorDataReceived on a
        ' background thread.
        prs.BeginErrorReadLine()
ExitProc:
        On Error Resume Next
        ' Any failure returns the UI to idle here, because no process will exit to do it.
        If errExit Then
            Call button_lock(0)
        End If
        WaveGainRun = errExit
        Exit Function
ErrorFound:
        errExit = True
        Resume ExitProc
    End Function

    ''' <summary>
    ''' Runs on the UI thread after a batch's process has ended. On error it reports and stops; in
    ''' apply modes it updates the displayed values, timestamps and file names of the processed
    ''' tracks; then it starts the next batch unless the list is done or Cancel was pressed.
    ''' </summary>
    Private Sub WaveGainExit()
        Dim litem As System.Windows.Forms.ListViewItem
        Dim sngNum As Single = 0
        Dim strName As String = ""

        On Error GoTo ErrorFound

        If strErrorMessage <> "" Then

            MsgBox(strErrorMessage, MsgBoxStyle.Critical, Me.Text)
            UpdateFiles = Nothing
            Call button_lock(0)
        Else

            Select Case My.MySettings.Default.RunType
                Case 定数.RUNTYPE.RADIO_APPLY, 定数.RUNTYPE.ALBUM_APPLY
                    Dim tmpFile As UPDATE_FILEINFO
                    For Each tmpFile In UpdateFiles

                        litem = lsvMain.FindItemWithText(tmpFile.PathKey, True, 0, True)
                        If litem IsNot Nothing Then
                            ' The displayed volume and gains change only when IsCopy is 0 or 2,
                            ' the cases where the listed item ends up pointing to the processed
                            ' file.
                            Select Case My.MySettings.Default.IsCopy
                                Case 0, 2
                                    Select Case My.MySettings.Default.RunType
                                        Case 定数.RUNTYPE.RADIO_APPLY
                                            ' Radio apply: the applied track gain moves into the
                                            ' volume and the track gain becomes 0; a volume of 86
                                            ' with a gain of 3 becomes 89 with 0.
                                            sngNum = 定数.dBTextToNumber(litem.SubItems(定数.COLHI.TRACK_VOLUME).Text) + 定数.dBTextToNumber(litem.SubItems(定数.COLHI.TRACK_GAIN).Text)
                                            litem.SubItems(定数.COLHI.TRACK_VOLUME).Text = String.Format(定数.FMT_VOLUME, sngNum)
                                            litem.SubItems(定数.COLHI.TRACK_GAIN).Text = String.Format(定数.FMT_TRACK_GAIN, 0)
                                            litem.SubItems(定数.COLHI.ALBUM_GAIN).Text = ""
                                        Case 定数.RUNTYPE.ALBUM_APPLY
                                            ' Album apply: the album gain is added to the volume
                                            ' and taken off the track gain; volume 86, track gain
                                            ' 3 and album gain 2 become 88, 1 and 0.
                                            sngNum = 定数.dBTextToNumber(litem.SubItems(定数.COLHI.TRACK_VOLUME).Text) + 定数.dBTextToNumber(litem.SubItems(定数.COLHI.ALBUM_GAIN).Text)
                                            litem.SubItems(定数.COLHI.TRACK_VOLUME).Text = String.Format(定数.FMT_VOLUME, sngNum)
                                            sngNum = 定数.dBTextToNumber(litem.SubItems(定数.COLHI.TRACK_GAIN).Text) - 定数.dBTextToNumber(litem.SubItems(定数.COLHI.ALBUM_GAIN).Text)
                                            litem.SubItems(定数.COLHI.TRACK_GAIN).Text = String.Format(定数.FMT_TRACK_GAIN, sngNum)
                                            litem.SubItems(定数.COLHI.ALBUM_GAIN).Text = String.Format(定数.FMT_ALBUM_GAIN, 0)
                                    End Select
                            End Select

                            ' The processed file gets back the creation and write times read from
                            ' the original in lsvMain_ItemUpdate, before WaveGain ran.
                            If My.MySettings.Default.IsTimeStampReset = 1 Then
                                ファイル情報モジュール.FileTimes_Set(tmpFile.PathKey, tmpFile.CreationTime, Nothing, tmpFile.LastWriteTime)
                            End If

                            ' With IsCopy 2 the original is deleted and the item is switched to
                            ' the long form of its copy's path, so later runs use the copy.
                            If My.MySettings.Default.IsCopy = 2 Then
                                ファイル操作モジュール.File_Delete(litem.Text)
                                strName = litem.SubItems(定数.COLHI.TRACK_WORK_NAME).Text
                                ファイル操作モジュール.Path_LongFileName(strName)
                                litem.Text = strName
                            End If

                        End If
                    Next
            End Select

            ' A still-enabled Cancel button means no cancel was requested; with 5 items, index 2
            ' and a batch of 2, the next batch starts at 4 because 4 < 5.
            If Me.tsbCancel.Enabled And intFileItemIndex + intFileItemCount < lsvMain.Items.Count Then
                intFileItemIndex += intFileItemCount
                Call WaveGainRun()
            Else
                If Not Me.tsbCancel.Enabled Then
                    MsgBox(My.Resources.msgCancel, MsgBoxStyle.Information, Me.Text)
                End If
                UpdateFiles = Nothing
                Call button_lock(0)
            End If

        End If

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    ''' <summary>
    ''' Runs on a background thread for each stderr line. A table header line selects which track
    ''' and "Applying" patterns later lines are matched with, since WaveGain prints two layouts, one
    ''' with DC offset columns. Each recognised line is posted to lsvMain_ItemUpdate on the UI
    ''' thread with a type tag.
    ''' </summary>
    Private Sub prs_OutputDataReceived(ByVal sender As Object, ByVal e As System.Diagnostics.DataReceivedEventArgs)

        ' Static locals keep the chosen patterns between calls and batches until the next
        ' "Analyzing..." line clears them.
        Static strTrack As String
        Static strAlbum As String

        Dim mcMatch As System.Text.RegularExpressions.MatchCollection
        Dim strFileName As String = ""

        On Error GoTo ErrorFound

        ' VB string comparison treats Nothing as "", so the end-of-stream call with no data also
        ' lands in this empty branch.
        If e.Data = "" Then

        ElseIf System.Text.RegularExpressions.Regex.IsMatch(e.Data, "^\s*Analyzing...\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            strTrack = ""
            strAlbum = ""

            ' A new analysis pass starts a new list of reported tracks for the batch.
            UpdateFiles = Nothing


        ElseIf System.Text.RegularExpressions.Regex.IsMatch(e.Data, "^\s*Gain\s*\|\s*Peak\s*\|\s*Scale\s*\|\s*New Peak\s*\|\s*Track\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            ' Header without DC columns: track lines carry gain, peak, scale, new peak and the
            ' file name, and the gain may also be the literal text -1.#J; the apply line has no
            ' gain field.
            strTrack = "^\s*(?<gain>([0-9\.\+\-]+|-1\.#J))\s*dB\s*\|\s*(?<peak>[0-9\.\+\-]+)\s*\|\s*(?<scale>[0-9\.\+\-]+)\s*\|\s*(?<newpeak>[0-9\.\+\-]+)\s*\|\s*(?<track>.+)$"
            strAlbum = "^\s*Applying Gain to file:\s*(?<file>.+)\s*$"

        ElseIf System.Text.RegularExpressions.Regex.IsMatch(e.Data, "^\s*Gain\s*\|\s*Peak\s*\|\s*Scale\s*\|\s*New Peak\s*\|Left DC\|Right DC\|\s*Track\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            ' Header with DC columns: track lines have two extra offset fields before the file
            ' name, and the apply line includes the gain.
            strTrack = "^\s*(?<gain>([0-9\.\+\-]+|-1\.#J))\s*dB\s*\|\s*(?<peak>[0-9\.\+\-]+)\s*\|\s*(?<scale>[0-9\.\+\-]+)\s*\|\s*(?<newpeak>[0-9\.\+\-]+)\s*\|\s*(?<leftdc>[0-9\.\+\-]+)\s*\|\s*(?<rightdc>[0-9\.\+\-]+)\s*\|\s*(?<track>.+)$"
            strAlbum = "^\s*Applying Gain of\s*(?<gain>[0-9\.\+\-]+)\s*dB to file:\s*(?<file>.+)\s*$"

        Else
            mcMatch = System.Text.RegularExpressions.Regex.Matches(e.Data, strTrack, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            If mcMatch.Count > 0 Then
                ' The literal -1.#J gain is passed as an empty value, so lsvMain_ItemUpdate shows
                ' the error volume text and no track gain.
                If mcMatch.Item(0).Groups("gain").Value = "-1.#J" Then
                    Me.BeginInvoke(New lsvMain_ItemUpdate_Delegate(AddressOf lsvMain_ItemUpdate), New Object() {"trackinfo", mcMatch.Item(0).Groups("track").Value, ""})
                Else
                    Me.BeginInvoke(New lsvMain_ItemUpdate_Delegate(AddressOf lsvMain_ItemUpdate), New Object() {"trackinfo", mcMatch.Item(0).Groups("track").Value, mcMatch.Item(0).Groups("gain").Value})
                End If
            Else

                mcMatch = System.Text.RegularExpressions.Regex.Matches(e.Data, "^\s*Recommended Album Gain:\s*(?<gain>[0-9\.\+\-]+)\s*dB\s*Scale:\s*(?<scale>[0-9\.\+\-]+)\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                If mcMatch.Count > 0 Then
                    Me.BeginInvoke(New lsvMain_ItemUpdate_Delegate(AddressOf lsvMain_ItemUpdate), New Object() {"albuminfo", "", mcMatch.Item(0).Groups("gain").Value})
                Else
                    ' When WaveGain reports that no album adjustment is needed, the album gain is
                    ' recorded as 0.
                    If System.Text.RegularExpressions.Regex.IsMatch(e.Data, "^\s*No Album Gain adjustment( or DC Offset correction)? required, exiting.\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                        Me.BeginInvoke(New lsvMain_ItemUpdate_Delegate(AddressOf lsvMain_ItemUpdate), New Object() {"albuminfo", "", "0"})
                    Else
                        ' An "Applying Gain" line marks that file as written and advances the
                        ' progress bars.
                        mcMatch = System.Text.RegularExpressions.Regex.Matches(e.Data, strAlbum, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        If mcMatch.Count > 0 Then
                            Me.BeginInvoke(New lsvMain_ItemUpdate_Delegate(AddressOf lsvMain_ItemUpdate), New Object() {"fileinfo", mcMatch.Item(0).Groups("file").Value, ""})
                        Else
                            mcMatch = System.Text.RegularExpressions.Regex.Matches(e.Data, "^\s*This file\s+(?<file>\d{1,3})% done\sAll files\s+(?<files>\d{1,3})% done\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                            If mcMatch.Count > 0 Then
                                Me.BeginInvoke(New lsvMain_ItemUpdate_Delegate(AddressOf lsvMain_ItemUpdate), New Object() {"status", "", mcMatch.Item(0).Groups("file").Value})
                            ElseIf System.Text.RegularExpressions.Regex.IsMatch(e.Data, "^\s*WaveGain Processing completed normally\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                Me.BeginInvoke(New lsvMain_ItemUpdate_Delegate(AddressOf lsvMain_ItemUpdate), New Object() {"stepend", "", ""})
                            Else
                                ' Version, blank, directory, sub-header and dash-rule lines are
                                ' recognised and ignored so they do not fall through to the error
                                ' branch.
                                If System.Text.RegularExpressions.Regex.IsMatch(e.Data, "WaveGain\s+(?<ver>v[0-9\.\(\)\s]+)\s+Compiled\s+", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then

                                ElseIf System.Text.RegularExpressions.Regex.IsMatch(e.Data, "^\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then

                                ElseIf System.Text.RegularExpressions.Regex.IsMatch(e.Data, "^Processing directory '(?<dir>.+)':$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then

                                ElseIf System.Text.RegularExpressions.Regex.IsMatch(e.Data, "^\s*\|\s*\|\s*\|\s*\|\s*Offset\s*\|\s*Offset\s*\|\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then

                                ElseIf System.Text.RegularExpressions.Regex.IsMatch(e.Data, "^\s*\-*\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then

                                Else
                                    mcMatch = System.Text.RegularExpressions.Regex.Matches(e.Data, "^\s*Couldn't find '(?<file>.+)': No such file or directory*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                                    If mcMatch.Count > 0 Then
                                        strFileName = mcMatch.Item(0).Groups("file").Value
                                        strErrorMessage = My.Resources.WaveGainErr01
                                        Me.BeginInvoke(New lsvMain_ItemUpdate_Delegate(AddressOf lsvMain_ItemUpdate), New Object() {"steperr", strFileName, ""})
                                    Else
                                        ' This line only keeps the file name in strErrorMessage;
                                        ' it does not end the batch. A following "unknown format"
                                        ' line takes that name and replaces the message.
                                        mcMatch = System.Text.RegularExpressions.Regex.Matches(e.Data, "^\s*Not able to open input file\s*(?<file>.+).\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                                        If mcMatch.Count > 0 Then
                                            strErrorMessage = mcMatch.Item(0).Groups("file").Value
                                        ElseIf System.Text.RegularExpressions.Regex.IsMatch(e.Data, "^\s*File contains data in an unknown format.\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                            strFileName = strErrorMessage
                                            strErrorMessage = My.Resources.WaveGainErr02
                                            Me.BeginInvoke(New lsvMain_ItemUpdate_Delegate(AddressOf lsvMain_ItemUpdate), New Object() {"steperr", strFileName, ""})
                                        Else
                                            ' Any line not recognised above is treated as a system
                                            ' error quoting the raw text, which ends the run in
                                            ' WaveGainExit.
                                            strErrorMessage = String.Format(My.Resources.WaveGainSystemErr, e.Data)
                                            Me.BeginInvoke(New lsvMain_ItemUpdate_Delegate(AddressOf lsvMain_ItemUpdate), New Object() {"steperr", "", ""})
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    ''' <summary>
    ''' Raised on a background thread when WaveGain ends. WaitForExit() with no timeout also waits
    ''' for the redirected output to finish, and WaitOne blocks until lsvMain_ItemUpdate has handled
    ''' the completion or error line. Because only this thread blocks, the UI thread stays free to
    ''' run those posted updates.
    ''' </summary>
    Private Sub Process_Exited(ByVal sender As Object, ByVal e As System.EventArgs)

        On Error GoTo ErrorFound

        prs.WaitForExit()
        mreOutputData.WaitOne()

        prs.CancelErrorRead()
        prs.Close()
        ' WaveGainExit touches controls and may start the next process, so it is posted to the UI
        ' thread.
        Me.BeginInvoke(New WaveGainExitDelegate(AddressOf WaveGainExit))

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub

    Private Delegate Sub WaveGainExitDelegate()


    ''' <summary>
    ''' Signature used by prs_OutputDataReceived to post parsed lines; strType picks the action,
    ''' strKey is usually a file name, strParam a number as text.
    ''' </summary>
    Private Delegate Sub lsvMain_ItemUpdate_Delegate(ByVal strType As String, ByVal strKey As String, ByVal strParam As String)

    ''' <summary>
    ''' Applies one parsed output line to the list and progress bars on the UI thread. Items are
    ''' found by FindItemWithText with sub-items included, so the names WaveGain reports match the
    ''' work-name sub-item.
    ''' </summary>
    Private Sub lsvMain_ItemUpdate(ByVal strType As String, ByVal strKey As String, ByVal strParam As String)

        Dim litem As System.Windows.Forms.ListViewItem
        Dim sngNum As Single = 0

        Dim tmpFile As UPDATE_FILEINFO


        On Error GoTo ErrorFound

        Select Case strType
            Case "trackinfo"
                litem = lsvMain.FindItemWithText(strKey, True, 0, True)
                If litem Is Nothing Then
                Else
                    If UpdateFiles Is Nothing Then
                        ' UpdateFiles grows by one slot per reported track: Nothing becomes one
                        ' element, and ReDim Preserve to Length adds one at the end.
                        ReDim UpdateFiles(0)
                    Else
                        ReDim Preserve UpdateFiles(UpdateFiles.Length)
                    End If
                    tmpFile.PathKey = strKey

                    ファイル情報モジュール.FileInfo_Get(litem.Text, -1, tmpFile.CreationTime, Nothing, tmpFile.LastWriteTime, 0)
                    UpdateFiles(UpdateFiles.Length - 1) = tmpFile

                    If strParam = "" Then
                        litem.SubItems(定数.COLHI.TRACK_VOLUME).Text = 定数.FMT_VOLUME_ERR
                        litem.SubItems(定数.COLHI.TRACK_GAIN).Text = ""
                    Else
                        sngNum = Single.Parse(strParam)
                        ' The target volume was passed as an offset, so the measured level is
                        ' Volume minus gain: a Volume of 89 and a gain of 3.5 show 85.5 with a
                        ' track gain of 3.5.
                        litem.SubItems(定数.COLHI.TRACK_VOLUME).Text = String.Format(定数.FMT_VOLUME, My.MySettings.Default.Volume - sngNum)
                        litem.SubItems(定数.COLHI.TRACK_GAIN).Text = String.Format(定数.FMT_TRACK_GAIN, sngNum)
                    End If
                    litem.SubItems(定数.COLHI.ALBUM_GAIN).Text = ""
                    litem.SubItems(定数.COLHI.FILE_STATUS).ForeColor = System.Drawing.SystemColors.WindowText
                    ' One progress step per analysed track, matching the maximum set in
                    ' button_lock.
                    Me.tspb1.Value += 1


                End If

            Case "albuminfo"
                ' The album gain is written to every track reported in this batch, except tracks
                ' whose volume shows the error text.
                sngNum = Single.Parse(strParam)
                For Each tmpFile In UpdateFiles
                    litem = lsvMain.FindItemWithText(tmpFile.PathKey, True, 0, True)
                    If litem Is Nothing Then
                    Else
                        If litem.SubItems(定数.COLHI.TRACK_VOLUME).Text = 定数.FMT_VOLUME_ERR Then
                        Else
                            litem.SubItems(定数.COLHI.ALBUM_GAIN).Text = String.Format(定数.FMT_ALBUM_GAIN, sngNum)
                        End If
                    End If
                Next

            Case "fileinfo"
                litem = lsvMain.FindItemWithText(strKey, True, 0, True)
                If litem Is Nothing Then
                Else
                    litem.SubItems(定数.COLHI.FILE_STATUS).ForeColor = System.Drawing.Color.LimeGreen
                    Me.tspb1.Value += 1
                    ' The per-file bar restarts for the next file.
                    Me.tspb2.Value = 0
                End If

            Case "status"
                ' strParam is the per-file percentage from the progress line, 0 to 100.
                Me.tspb2.Value = Integer.Parse(strParam)

            Case "stepend"
                mreOutputData.Set()

            Case "steperr"
                litem = lsvMain.FindItemWithText(strKey, True, 0, True)
                If litem IsNot Nothing Then
                    ' Red marks the failing file when a name was reported; the signal is sent
                    ' either way so Process_Exited does not keep waiting.
                    litem.SubItems(定数.COLHI.FILE_STATUS).ForeColor = System.Drawing.Color.Red
                End If
                mreOutputData.Set()
        End Select

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub


    ''' <summary>
    ''' Checks one item before it is processed and fills its work-name sub-item with the short path
    ''' WaveGain should receive. Calculate modes and apply with IsCopy 0 use the original; IsCopy 1
    ''' or 2 copy it to CopyPath\album\track.wav first. Returns True on failure, with
    ''' strErrorMessage set and the item coloured red.
    ''' </summary>
    Private Function File_Update_Check(ByVal lviFile As System.Windows.Forms.ListViewItem) As Boolean
        Dim strFile As String
        Dim strWorkFile As String
        Dim strFolderName As String

        Dim lngFileSize As Long
        Dim lngFreeSize As Long
        Dim lngFileCounter As Long
        Dim intErrorCode As Integer

        lngFileSize = -1
        lngFreeSize = -1
        lngFileCounter = 0

        intErrorCode = 0

        strErrorMessage = ""
        ' The work name is cleared first, so a failed check leaves no stale path from an earlier
        ' run.
        lviFile.SubItems(定数.COLHI.TRACK_WORK_NAME).Text = ""

        On Error GoTo ErrorFound

        strFile = lviFile.Text
        ' A True result from FileInfo_Get is treated as failure to read the file; otherwise
        ' lngFileSize holds its size.
        If ファイル情報モジュール.FileInfo_Get(strFile, -1, Nothing, Nothing, Nothing, lngFileSize) Then
            intErrorCode = 1
        Else
            ' Files of 40 bytes or fewer are rejected with error 6.
            If lngFileSize <= 40 Then
                intErrorCode = 6
            Else

                Select Case My.MySettings.Default.RunType
                    Case 定数.RUNTYPE.RADIO_CALCULATE, 定数.RUNTYPE.ALBUM_CALCULATE
                        strWorkFile = lviFile.Text
                        ファイル操作モジュール.Path_ShortFileName(strWorkFile)
                        lviFile.SubItems(定数.COLHI.TRACK_WORK_NAME).Text = strWorkFile

                        ' Calculate modes write nothing, so no free-space check or copy is needed.
                        GoTo ExitProc
                    Case 定数.RUNTYPE.RADIO_APPLY, 定数.RUNTYPE.ALBUM_APPLY

                    Case Else
                        GoTo ExitProc
                End Select

                strFolderName = My.MySettings.Default.CopyPath

                lngFreeSize = ファイル操作モジュール.Drive_DiskSpaceGet(My.MySettings.Default.CopyPath, 2)

                Select Case My.MySettings.Default.IsCopy
                    Case 0
                        ' Processing in place needs at least CopyStopSize times MB_UNIT bytes free
                        ' on the drive of CopyPath.
                        If lngFreeSize < My.MySettings.Default.CopyStopSize * 定数.MB_UNIT Then
                            intErrorCode = 2
                            GoTo ExitProc
                        Else
                        End If
                    Case 1, 2
                        ' Copy modes need room for the copy on top of that reserve, the file size
                        ' plus CopyStopSize times MB_UNIT.
                        If lngFreeSize < lngFileSize + My.MySettings.Default.CopyStopSize * 定数.MB_UNIT Then
                            intErrorCode = 3
                            GoTo ExitProc
                        Else
                        End If
                End Select

                Select Case My.MySettings.Default.IsCopy
                    Case 0
                        strWorkFile = lviFile.Text
                        ファイル操作モジュール.Path_ShortFileName(strWorkFile)
                        lviFile.SubItems(定数.COLHI.TRACK_WORK_NAME).Text = strWorkFile

                        GoTo ExitProc
                    Case 1, 2

                    Case Else
                        GoTo ExitProc
                End Select

                strFolderName = ファイル操作モジュール.Path_Join(strFolderName, lviFile.SubItems(定数.COLHI.TRACK_ALBUM).Text)

                lngFileCounter = 0
                ' An existing name gets a counter prefix: if "Intro.wav" exists the next try is
                ' "(1) Intro.wav", then "(2) Intro.wav", until a free name is found.
                strWorkFile = ファイル操作モジュール.Path_Join(strFolderName, String.Format("{0}.wav", lviFile.SubItems(定数.COLHI.TRACK_TRACK).Text))
                While ファイル操作モジュール.Path_Check(strWorkFile)
                    lngFileCounter = lngFileCounter + 1
                    strWorkFile = ファイル操作モジュール.Path_Join(strFolderName, String.Format("({0}) {1}.wav", lngFileCounter, lviFile.SubItems(定数.COLHI.TRACK_TRACK).Text))
                End While
                ' Folder_Make and File_Copy are read as returning True on failure, giving errors 4
                ' and 5.
                If ファイル操作モジュール.Folder_Make(strFolderName) Then
                    intErrorCode = 4
                Else
                    strFolderName = strWorkFile
                    If ファイル操作モジュール.File_Copy(strFile, strFolderName) Then
                        intErrorCode = 5
                    Else
                        ファイル操作モジュール.Path_ShortFileName(strFolderName)
                        lviFile.SubItems(定数.COLHI.TRACK_WORK_NAME).Text = strFolderName
                    End If
                End If
            End If
        End If

ExitProc:
        On Error Resume Next
        ' Each error code is turned into its resource message here, after ExitProc, so early exits
        ' and the error path share one place.
        Select Case intErrorCode
            Case 1
                strErrorMessage = My.Resources.FileCheckErr01
            Case 2
                strErrorMessage = My.Resources.FileCheckErr02
            Case 3
                strErrorMessage = My.Resources.FileCheckErr03
            Case 4
                strErrorMessage = My.Resources.FileCheckErr04
            Case 5
                strErrorMessage = My.Resources.FileCheckErr05
            Case 6
                strErrorMessage = My.Resources.FileCheckErr06
        End Select
        If intErrorCode Then lviFile.SubItems(定数.COLHI.FILE_STATUS).ForeColor = Drawing.Color.Red

        File_Update_Check = intErrorCode <> 0
        Exit Function
ErrorFound:
        ' Unexpected runtime errors become code 9 with the error number and description in the
        ' message.
        intErrorCode = 9
        strErrorMessage = String.Format(My.Resources.FileCheckSystemErr, Err.Number, Err.Description)
        Resume ExitProc
    End Function


    ''' <summary>
    ''' One track reported in a batch: PathKey is the name WaveGain printed, used to find the item
    ''' again; the times come from the original file before processing and are restored by
    ''' WaveGainExit.
    ''' </summary>
    Private Structure UPDATE_FILEINFO
        Dim PathKey As String
        Dim CreationTime As DateTime
        Dim LastWriteTime As DateTime
    End Structure
End Class
