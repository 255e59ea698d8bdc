Imports WaveGainRapper.My.Resources

''' <summary>The analysis and gain jobs, run through the WaveGain stand-in beside the program.</summary>
Public Class WaveGainTests

    ''' <summary>
    ''' Returns the volume, album-gain and track-gain cells of the file's row joined by "|"; First
    ''' throws if no row holds that path.
    ''' </summary>
    Private Shared Function Cells(ByVal fm As fmMain, ByVal file As String) As String
        Dim r As String() = Rows(fm).First(Function(x) x(0) = file)
        Return String.Join("|", r(3).Trim(), r(4).Trim(), r(5).Trim())
    End Function

    <Fact>
    Public Sub StartFindsTheStandInAndItsPathUnlocksAgainFromOptions()
        OnUi(Sub(dir)
                 Dim fm As fmMain = OpenMain()
                 Dim tool As String = Settings.ExePath
                 ' The main form fills ExePath and ExeVer when it opens, so both are checked
                 ' before the options dialog is touched.
                 Assert.EndsWith("\WaveGain.exe", tool)
                 Assert.Equal("v1.0.0", Settings.ExeVer)
                 Using answer As New DialogAnswerer()
                     ' A .wav file is offered first as the tool, then the real tool; the File menu
                     ' must be enabled only for the real one.
                     For Each exe As String In {MakeWave(dir, "x.wav", 0.1, 0.1), tool}
                         ' The handler runs later, when the options dialog opens, and reads this
                         ' copy of the current path.
                         Dim path As String = exe
                         answer.Handlers.Enqueue(
                             Sub(f)
                                 CType(f, fmOption).txtExePath.Text = path
                                 CType(f, fmOption).bOK.PerformClick()
                             End Sub)
                         fm.tsmOption.PerformClick()
                         Assert.Equal(path = tool, fm.tsmFile.Enabled)
                     Next
                 End Using
                 ' Choosing a file that is not the tool leaves the recorded version as it was.
                 Assert.Equal("v1.0.0", Settings.ExeVer)
                 ' its button opens the file dialog in the tool's folder
                 Dim op As New fmOption()
                 op.Show()
                 ' The third node of the tree is selected before the browse button is clicked.
                 op.trvOptions.SelectedNode = op.trvOptions.Nodes(2)
                 Dim start As String = Nothing
                 Using answer As New DialogAnswerer()
                     answer.Handlers.Enqueue(
                         Sub(f)
                             start = op.ofdExePath.InitialDirectory
                             f.DialogResult = DialogResult.Cancel
                         End Sub)
                     op.btnExePath.PerformClick()
                 End Using
                 ' The dialog opens in the tool's folder: the path up to its last "\", with no
                 ' trailing separator.
                 Assert.Equal(tool.Substring(0, tool.LastIndexOf("\"c)), start)
             End Sub)
    End Sub

    <Fact>
    Public Sub TrackAnalysisShowsEachFilesVolumeAndGainForTheTarget()
        OnUi(Sub(dir)
                 Dim loud As String = MakeWave(dir, "A\loud.wav", 0.5)
                 ' a path longer than 260 characters
                 Dim quiet As String = MakeWave(dir, New String("a"c, 150) & "\" & New String("b"c, 150) & "\quiet.wav", 0.1)
                 Settings.Volume = 92D
                 Dim fm As fmMain = OpenMain()
                 Drop(fm, loud, quiet)
                 Using answer As New DialogAnswerer()
                     RunAndWait(fm)
                     Assert.Empty(answer.Messages)
                 End Using
                 ' the gains are for 92 dB (-g 3.00); the volumes do not depend on the target
                 Assert.Equal("97.79 dB||-5.79 dB", Cells(fm, loud))
                 Assert.Equal("83.81 dB||8.19 dB", Cells(fm, quiet))
             End Sub)
    End Sub

    <Fact>
    Public Sub AlbumAnalysisGivesEachFoldersRowsTheirOwnAlbumGain()
        OnUi(Sub(dir)
                 Dim loud As String = MakeWave(dir, "A\loud.wav", 0.5)
                 Dim quiet As String = MakeWave(dir, "A\quiet.wav", 0.1)
                 Dim other As String = MakeWave(dir, "B\mid.wav", 0.25)
                 ' RunType 1 is album analysis, in which each folder is treated as one album.
                 Settings.RunType = 1
                 Dim fm As fmMain = OpenMain()
                 Drop(fm, loud, quiet, other)
                 Using answer As New DialogAnswerer()
                     RunAndWait(fm)
                     Assert.Empty(answer.Messages)
                 End Using
                 ' With the target at 89 dB, folder A's album gain of −8.79 equals 89 − 97.79, the
                 ' loud file's own gain, and both A rows share it.
                 Assert.Equal("97.79 dB|-8.79 dB|-8.79 dB", Cells(fm, loud))
                 ' The last column still holds the file's own track gain: 89 − 83.81 = 5.19.
                 Assert.Equal("83.81 dB|-8.79 dB|5.19 dB", Cells(fm, quiet))
                 ' Folder B has one file, so its album gain and its track gain are the same: 89 −
                 ' 91.77 = −2.77.
                 Assert.Equal("91.77 dB|-2.77 dB|-2.77 dB", Cells(fm, other))
             End Sub)
    End Sub

    <Fact>
    Public Sub TrackGainAfterConfirmationRewritesTheFileToTheTarget()
        OnUi(Sub(dir)
                 Dim quiet As String = MakeWave(dir, "quiet.wav", 0.1)
                 Dim before As Byte() = Bytes(quiet)
                 Settings.RunType = 2
                 Dim fm As fmMain = OpenMain()
                 Drop(fm, quiet)
                 Using answer As New DialogAnswerer()
                     ' Cancelling the confirmation must end the run before the file is touched.
                     answer.MessageAnswer = DialogResult.Cancel
                     RunAndWait(fm)
                     Assert.Equal({Resources.msgRadioApply}, answer.Messages)
                     Assert.Equal(before, Bytes(quiet))
                     answer.MessageAnswer = DialogResult.OK
                     RunAndWait(fm)
                     Assert.Equal({Resources.msgRadioApply, Resources.msgRadioApply}, answer.Messages)
                 End Using
                 Assert.NotEqual(before, Bytes(quiet))
                 ' After applying 5.19 dB the volume reads 83.81 + 5.19 = 89.00 and the remaining
                 ' gain is 0.00.
                 Assert.Equal("89.00 dB||0.00 dB", Cells(fm, quiet))
                 ' A fresh analysis of the rewritten file must give the same figures, not just the
                 ' cells the apply step filled in.
                 fm.tsmRadioCalculate.PerformClick()
                 RunAndWait(fm)
                 Assert.Equal("89.00 dB||0.00 dB", Cells(fm, quiet))
             End Sub)
    End Sub

    <Fact>
    Public Sub AlbumGainWritesCopiesThenReplacesTheListedFilesKeepingTheirTime()
        OnUi(Sub(dir)
                 Dim quiet As String = MakeWave(dir, "A\quiet.wav", 0.1)
                 Dim soft As String = MakeWave(dir, "A\soft.wav", 0.05)
                 Dim listedTime As New DateTime(2020, 1, 2, 3, 4, 5)
                 File.SetLastWriteTime(LinuxPath(quiet), listedTime)
                 Dim before As Byte() = Bytes(quiet)
                 Settings.RunType = 3
                 ' With IsCopy 1 the rewritten files go under CopyPath, keeping their folder (A\),
                 ' and the listed originals stay unchanged.
                 Settings.IsCopy = 1
                 ' the copies' paths are longer than 260 characters
                 Dim out As String = dir & "\" & New String("o"c, 250)
                 Settings.CopyPath = out
                 Directory.CreateDirectory(LinuxPath(out))
                 Dim fm As fmMain = OpenMain()
                 Drop(fm, quiet, soft)
                 Using answer As New DialogAnswerer()
                     RunAndWait(fm)
                     Assert.Equal({Resources.msgAlbumApply}, answer.Messages)
                     Assert.Equal(before, Bytes(quiet))
                     Assert.NotEqual(before, Bytes(out & "\A\quiet.wav"))
                     Assert.True(File.Exists(LinuxPath(out & "\A\soft.wav")))

                     Settings.IsCopy = 2
                     Settings.IsTimeStampReset = 1
                     ' This run removes the originals; their names already exist under out\A from
                     ' the first run, so the new files get a "(1) " prefix, and the list rows
                     ' switch to them.
                     RunAndWait(fm)
                 End Using
                 Dim copy As String = out & "\A\(1) quiet.wav"
                 Assert.False(File.Exists(LinuxPath(quiet)))
                 Assert.Equal({copy, out & "\A\(1) soft.wav"}, Rows(fm).Select(Function(r) r(0)).OrderBy(Function(p) p))
                 ' The new file keeps the listed file's last-write time, even though
                 ' IsTimeStampReset is 1.
                 Assert.Equal(listedTime, File.GetLastWriteTime(LinuxPath(copy)))
                 Assert.Equal("89.00 dB|0.00 dB|0.00 dB", Cells(fm, copy))
             End Sub)
    End Sub

    <Fact>
    Public Sub OptionsReachTheToolAndAWrongExtraCommandIsReported()
        OnUi(Sub(dir)
                 Dim quiet As String = MakeWave(dir, "quiet.wav", 0.1)
                 Settings.RunType = 2
                 Settings.Bits = 3
                 Settings.Dither = 2
                 Settings.IsLimiter = 1
                 Dim fm As fmMain = OpenMain()
                 Drop(fm, quiet)
                 Using answer As New DialogAnswerer()
                     RunAndWait(fm)
                     ' Bytes 34–35 of a canonical WAV header hold the bits per sample, so the
                     ' rewritten file must now be 24-bit.
                     Assert.Equal(24, BitConverter.ToInt16(Bytes(quiet), 34))
                     Settings.AddCmd = "-q"
                     RunAndWait(fm)
                     ' An option the tool rejects ends the run, and the tool's own error text is
                     ' shown in the message.
                     Assert.Equal(String.Format(Resources.WaveGainSystemErr, "Unknown option: -q"), answer.Messages.Last())
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub CancelLetsTheRunningTrackFinishAndStartsNoOther()
        OnUi(Sub(dir)
                 Dim files As String() = {MakeWave(dir, "1.wav", 0.1), MakeWave(dir, "2.wav", 0.1), MakeWave(dir, "3.wav", 0.1)}
                 Dim fm As fmMain = OpenMain()
                 Drop(fm, files)
                 Using answer As New DialogAnswerer()
                     ' Cancel is pressed at once, while the first file is still being worked on.
                     fm.tsbRunType.PerformButtonClick()
                     fm.tsbCancel.PerformClick()
                     ' The run button shows again only when the run has ended.
                     Assert.True(WaitFor(Function() fm.tsbRunType.Visible))
                     Assert.Equal({Resources.msgCancel}, answer.Messages)
                 End Using
                 ' The running file still finishes (89 − 83.81 = 5.19), while the other two are
                 ' never started and stay empty.
                 Assert.Equal("83.81 dB||5.19 dB", Cells(fm, files(0)))
                 Assert.Equal("||", Cells(fm, files(1)))
                 Assert.Equal("||", Cells(fm, files(2)))
             End Sub)
    End Sub

    <Fact>
    Public Sub ChangingTheTargetClearsEveryGain()
        OnUi(Sub(dir)
                 Dim fm As fmMain = OpenMain()
                 Drop(fm, MakeWave(dir, "1.wav", 0.1, 0.1), MakeWave(dir, "2.wav", 0.1, 0.1))
                 For Each r As ListViewItem In List(fm).Items
                     ' Every row gets a volume and both gains, so the test can see which of them
                     ' the target change clears.
                     r.SubItems(3).Text = " 83.81 dB" : r.SubItems(4).Text = "  1.00 dB" : r.SubItems(5).Text = "  5.19 dB"
                 Next
                 ' typed into the box's text field, then the focus moves on
                 Dim typing As Reflection.FieldInfo = GetType(UpDownBase).GetField("txtView", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                 CType(typing.GetValue(fm.nudVolume), TextBox).Text = "90.50"
                 ' Losing focus commits the typed text, which both stores the new target and
                 ' clears the gains.
                 CallPrivate(fm.nudVolume, "OnLostFocus", EventArgs.Empty)
                 Assert.Equal(90.5D, Settings.Volume)
                 ' The volume does not depend on the target and stays; only the album and track
                 ' gains are emptied.
                 Assert.All(Rows(fm), Sub(r) Assert.Equal({" 83.81 dB", "", ""}, r.Skip(3).Take(3)))
             End Sub)
    End Sub

    <Fact>
    Public Sub ErrorsEndTheRunWithTheirMessageAndARedRow()
        OnUi(Sub(dir)
                 Dim gone As String = MakeWave(dir, "gone.wav", 0.1, 0.1)
                 Dim tiny As String = dir & "\tiny.wav"
                 Dim text As String = dir & "\text.wav"
                 ' 40 bytes are fewer than the 44 of a canonical WAV header.
                 File.WriteAllBytes(LinuxPath(tiny), New Byte(39) {})
                 File.WriteAllText(LinuxPath(text), New String("x"c, 100))
                 Dim fm As fmMain = OpenMain()
                 Using answer As New DialogAnswerer()
                     ' Each case pairs a file with the message it must end the run with: a file
                     ' deleted after being listed, a file too short to be a wave, and plain text.
                     For Each c In {Tuple.Create(gone, Resources.FileCheckErr01), Tuple.Create(tiny, Resources.FileCheckErr06), Tuple.Create(text, Resources.WaveGainErr02)}
                         ' The list is emptied each time, so Items(0) is always the file under
                         ' test.
                         fm.tsbDeleteAll.PerformClick()
                         Drop(fm, c.Item1)
                         ' gone.wav is removed only after it is listed, so the error comes from
                         ' the run's own check, not from adding it.
                         If c.Item1 = gone Then File.Delete(LinuxPath(gone))
                         RunAndWait(fm)
                         Assert.Equal(c.Item2, answer.Messages.Last())
                         Assert.Equal(Drawing.Color.Red, List(fm).Items(0).ForeColor)
                     Next
                 End Using
             End Sub)
    End Sub
End Class
