Imports System.Drawing

''' <summary>The main window's own jobs: start, run mode, options, version, exit.</summary>
Public Class MainWindowTests

    ''' <summary>
    ''' All values are set before OpenMain, which saves them so that the window reads them back at
    ''' start.
    ''' </summary>
    <Fact>
    Public Sub StartOpensAtSavedSizePlaceVolumeAndMode()
        OnUi(Sub(dir)
                 Settings.FormSize = New Size(700, 500)
                 Settings.FormLocation = New Point(30, 40)
                 Settings.Volume = 92.5D
                 Settings.RunType = 3
                 Dim fm As fmMain = OpenMain()
                 Assert.Equal(New Size(700, 500), fm.Size)
                 Assert.Equal(New Point(30, 40), fm.Location)
                 Assert.Equal(92.5D, fm.nudVolume.Value)
                 ' RunType 3 is shown as the tsmAlbumApply entry. The next test's table gives the
                 ' same mapping from number to entry.
                 Assert.Equal(fm.tsmAlbumApply.Text, fm.tsbRunType.Text)
                 ' the stand-in beside the program is found, so the window is not locked
                 Assert.True(fm.tsmFile.Enabled)
                 Assert.True(fm.tsbRunType.Enabled)
             End Sub)
    End Sub

    <Fact>
    Public Sub EachRunModeEntrySetsTheModeAndHidesItself()
        OnUi(Sub(dir)
                 Dim fm As fmMain = OpenMain()
                 ' The array is indexed by run type: 0 tsmRadioCalculate, 1 tsmAlbumCalculate, 2
                 ' tsmRadioApply, 3 tsmAlbumApply.
                 Dim entries As ToolStripMenuItem() = {fm.tsmRadioCalculate, fm.tsmAlbumCalculate, fm.tsmRadioApply, fm.tsmAlbumApply}
                 ' The order 2, 0, 3, 1 means that each click picks a mode other than the one
                 ' picked just before it.
                 For Each mode As Integer In {2, 0, 3, 1}
                     entries(mode).PerformClick()
                     Assert.Equal(mode, Settings.RunType)
                     Assert.Equal(entries(mode).Text, fm.tsbRunType.Text)
                     For k As Integer = 0 To 3
                         ' Available is checked instead of Visible, because Visible reads false
                         ' for items of a drop-down that is not open, even when they are set to
                         ' show.
                         Assert.Equal(k <> mode, entries(k).Available)
                     Next
                 Next
             End Sub)
    End Sub

    ''' <summary>
    ''' Every option is first given a value other than its default, so the dialog's controls must
    ''' show it. Then every control is changed and OK is pressed.
    ''' </summary>
    <Fact>
    Public Sub OptionsShowsEverySettingAndOkStoresEveryControlThenLocksWithoutTool()
        OnUi(Sub(dir)
                 Settings.IsSubFolderScan = 0
                 ' IsCopy 2 shows as rdoOutputAft1, and the folder shows in txtOutputBef.
                 Settings.IsCopy = 2
                 Settings.CopyPath = dir
                 Settings.Dither = 3
                 Settings.Bits = 2
                 Settings.CopyStopSize = 50
                 Settings.AddCmd = "-x"
                 ' A WAVE file is saved as the tool path. No version can be read from it, so
                 ' ExeVer ends empty and the window locks.
                 Dim notTool As String = MakeWave(dir, "not-the-tool.wav", 0.1)
                 Dim fm As fmMain = OpenMain()
                 Using answer As New DialogAnswerer()
                     answer.Handlers.Enqueue(
                         Sub(f)
                             Dim op As fmOption = CType(f, fmOption)
                             Assert.True(op.rdoSubFolderScan0.Checked)
                             Assert.True(op.rdoOutputAft1.Checked)
                             Assert.Equal(dir, op.txtOutputBef.Text)
                             Assert.True(op.rdoDither3.Checked)
                             Assert.True(op.rdoBits2.Checked)
                             Assert.Equal(50D, op.nupCopyStopSize.Value)
                             Assert.Equal("-x", op.txtAddCmd.Text)
                             Assert.Equal(Settings.ExePath, op.txtExePath.Text)
                             ' a node of the tree shows its page
                             Dim node As TreeNode = op.trvOptions.Nodes(1).Nodes(2)
                             op.trvOptions.SelectedNode = node
                             Assert.Equal(CInt(node.Tag), op.tabOptions.SelectedIndex)
                             op.rdoDefPath1.Checked = True
                             op.txtDefPath.Text = dir
                             op.rdoSubFolderScan1.Checked = True
                             op.rdoTimeStampReset1.Checked = True
                             op.rdoOutputAft0.Checked = True
                             op.rdoDither1.Checked = True
                             op.rdoLimiter1.Checked = True
                             op.rdoNoClip1.Checked = True
                             op.rdoBits6.Checked = True
                             op.nupCopyStopSize.Value = 100
                             ' The padded text is expected back as "-y", trimmed.
                             op.txtAddCmd.Text = " -y "
                             op.txtExePath.Text = notTool
                             op.bOK.PerformClick()
                         End Sub)
                     fm.tsmOption.PerformClick()
                     ' No message box may appear, neither from OK nor from the version check that
                     ' follows it.
                     Assert.Empty(answer.Messages)
                 End Using
                 ' Reload drops the in-memory values and reads the saved ones, so the check shows
                 ' what OK actually stored.
                 Settings.Reload()
                 ' rdoOutputAft0 stores IsCopy 1, just as IsCopy 2 showed as rdoOutputAft1: the
                 ' setting is the button's number plus one. rdoBits6 stores 6, and the spin box
                 ' stores 100.
                 Assert.Equal({1, 1, 1, 1, 1, 1, 1, 6, 100}, {Settings.IsFolderPath, Settings.IsSubFolderScan, Settings.IsTimeStampReset, Settings.IsCopy, Settings.Dither, Settings.IsLimiter, Settings.IsNoClip, Settings.Bits, Settings.CopyStopSize})
                 Assert.Equal({dir, dir, "-y", notTool, ""}, {Settings.DefFolderPath, Settings.CopyPath, Settings.AddCmd, Settings.ExePath, Settings.ExeVer})
                 ' state 9: only the options stay open
                 Assert.False(fm.tsmFile.Enabled)
                 Assert.False(fm.tsbRunType.Enabled)
                 Assert.False(List(fm).Enabled)
                 Assert.True(fm.tsmOption.Enabled)
             End Sub)
    End Sub

    <Fact>
    Public Sub OptionsCancelStoresNothing()
        OnUi(Sub(dir)
                 Dim fm As fmMain = OpenMain()
                 Dim exePath As String = Settings.ExePath
                 Using answer As New DialogAnswerer()
                     answer.Handlers.Enqueue(
                         Sub(f)
                             Dim op As fmOption = CType(f, fmOption)
                             op.rdoBits3.Checked = True
                             op.txtExePath.Text = ""
                             op.bCancel.PerformClick()
                         End Sub)
                     fm.tsmOption.PerformClick()
                 End Using
                 ' OnUi resets the settings, so Bits starts at 0. Cancel keeps it there even
                 ' though rdoBits3 was checked.
                 Assert.Equal(0, Settings.Bits)
                 ' The emptied tool path is not stored either, and the window stays unlocked.
                 Assert.Equal(exePath, Settings.ExePath)
                 Assert.True(fm.tsmFile.Enabled)
             End Sub)
    End Sub

    <Fact>
    Public Sub VersionBoxShowsTitleAndVersionAndCloses()
        OnUi(Sub(dir)
                 Dim fm As fmMain = OpenMain()
                 Dim shown As String = Nothing
                 Using answer As New DialogAnswerer()
                     answer.Handlers.Enqueue(
                         Sub(f)
                             Dim about As avVersion = CType(f, avVersion)
                             shown = about.lblTitle.Text & " " & about.lblVersion.Text
                             about.bOK.PerformClick()
                         End Sub)
                     fm.tsmVersion.PerformClick()
                 End Using
                 ' The text is the assembly title, then a space, then the label that
                 ' avVersion_Load builds from the assembly version.
                 Assert.Equal("WaveGainRapper バージョン 1.0.0.0", shown)
                 ' Closing the About box leaves the main window open.
                 Assert.True(fm.Visible)
             End Sub)
    End Sub

    <Fact>
    Public Sub ExitClosesAndSavesSizePlaceColumnsAndFirstStart()
        OnUi(Sub(dir)
                 Dim fm As fmMain = OpenMain()
                 fm.Bounds = New Rectangle(50, 60, 720, 510)
                 ' Setting Bounds from code does not raise ResizeEnd, which comes only from a move
                 ' or resize by the user. The test therefore calls OnResizeEnd itself.
                 CallPrivate(fm, "OnResizeEnd", EventArgs.Empty)
                 List(fm).Columns(2).Width = 123
                 fm.tsmEnd.PerformClick()
                 ' Either outcome is accepted: the window may be disposed or only hidden.
                 Assert.True(fm.IsDisposed OrElse Not fm.Visible)
                 Settings.Reload()
                 Assert.Equal(New Size(720, 510), Settings.FormSize)
                 Assert.Equal(New Point(50, 60), Settings.FormLocation)
                 Assert.Equal(123, Settings.colhWidth02)
                 ' After one exit, IsFirst is stored as false.
                 Assert.False(Settings.IsFirst)
             End Sub)
    End Sub
End Class
