''' <summary>The file-list jobs: add files and folders, drop, select, delete, sort.</summary>
Public Class FileListTests

    ''' <summary>
    ''' Files are added twice, once from the menu entry and once from the toolbar button. The first
    ''' dialog gets two quoted names in one File name string, B written with slashes and A with
    ''' backslashes. The expected rows then put A before B, although B was named first.
    ''' </summary>
    <Fact>
    Public Sub AddFilesMakesRowsOnceSortedByAlbumAndRemembersTheFolder()
        OnUi(Sub(dir)
                 Dim b As String = MakeWave(dir, "B\b1.wav", 0.2, 0.1)
                 Dim a As String = MakeWave(dir, "A\a1.take2.wav", 0.2, 0.1)
                 Dim fm As fmMain = OpenMain()
                 Dim start As String = Nothing
                 Using answer As New DialogAnswerer()
                     ' This handler runs from the DialogAnswerer timer once the open-file dialog
                     ' is modal: it types the names and presses Open.
                     answer.Handlers.Enqueue(Sub(f) DialogAnswerer.ChooseFiles(fm.OpenFileDialog, """" & LinuxPath(b) & """ """ & a & """"))
                     fm.tsmFileAdd.PerformClick()
                     answer.Handlers.Enqueue(
                         Sub(f)
                             ' This is read while the second dialog is open. It shows the folder
                             ' that the first add left behind: the folder of B, the first name
                             ' typed, not of A.
                             start = fm.OpenFileDialog.InitialDirectory
                             DialogAnswerer.ChooseFiles(fm.OpenFileDialog, a)
                         End Sub)
                     fm.tsbFileAdd.PerformClick()
                 End Using
                 Assert.Equal(dir & "\B", start)
                 ' Each row has eight texts: the path, the parent folder's name, and the file name
                 ' with only its last extension cut off (a1.take2 keeps its inner dot). Then come
                 ' three empty columns, the folder with a trailing backslash, and the path again.
                 Assert.Equal({a, "A", "a1.take2", "", "", "", dir & "\A\", a}, Rows(fm)(0))
                 Assert.Equal({b, "B", "b1", "", "", "", dir & "\B\", b}, Rows(fm)(1))
                 fm.Close()
                 ' Once the window has closed, the saved default folder is A, the folder chosen by
                 ' the second add.
                 Assert.Equal(dir & "\A", Settings.DefFolderPath)
             End Sub)
    End Sub

    ''' <summary>
    ''' The folder dialog is only answered OK, so the folder added is the saved default one.
    ''' notes.txt is there to show that files other than WAVE files stay out.
    ''' </summary>
    <Fact>
    Public Sub AddFolderTakesItsWavesAndSubfoldersOnlyWhenSet()
        OnUi(Sub(dir)
                 MakeWave(dir, "top.wav", 0.2, 0.1)
                 MakeWave(dir, "sub\inner.wav", 0.2, 0.1)
                 File.WriteAllText(Path.Combine(LinuxPath(dir), "notes.txt"), "x")
                 Settings.IsFolderPath = 1
                 Settings.DefFolderPath = dir
                 Settings.IsSubFolderScan = 0
                 Dim fm As fmMain = OpenMain()
                 Using answer As New DialogAnswerer()
                     answer.Handlers.Enqueue(Sub(f) f.DialogResult = DialogResult.OK)
                     fm.tsmFolderAdd.PerformClick()
                     ' With IsSubFolderScan at 0, the wave in sub is left out.
                     Assert.Equal({dir & "\top.wav"}, Rows(fm).Select(Function(r) r(0)))
                     ' The setting is changed on the live settings object after the window has
                     ' opened, and the next add already follows it.
                     Settings.IsSubFolderScan = 1
                     answer.Handlers.Enqueue(Sub(f) f.DialogResult = DialogResult.OK)
                     fm.tsbFolderAdd.PerformClick()
                 End Using
                 ' The comparison is exact, so top.wav, added by both adds, must appear once. The
                 ' rows are sorted first because their order is not checked here.
                 Assert.Equal({dir & "\sub\inner.wav", dir & "\top.wav"}, Rows(fm).Select(Function(r) r(0)).OrderBy(Function(p) p))
             End Sub)
    End Sub

    ''' <summary>
    ''' A folder and a single file are dropped together. The folder is scanned for its waves, and
    ''' the file with the upper-case .WAV extension is taken as well.
    ''' </summary>
    <Fact>
    Public Sub DropScansFoldersAndTakesFilesAsTheyAre()
        OnUi(Sub(dir)
                 MakeWave(dir, "album\x.wav", 0.2, 0.1)
                 Dim other As String = MakeWave(dir, "single.WAV", 0.2, 0.1)
                 Dim fm As fmMain = OpenMain()
                 Drop(fm, dir & "\album", other)
                 Assert.Equal({dir & "\album\x.wav", other}, Rows(fm).Select(Function(r) r(0)).OrderBy(Function(p) p))
             End Sub)
    End Sub

    ''' <summary>
    ''' tsmRSelectReset clears the selection. tsmSelectRevers flips it: with only the second row
    ''' selected, the flip leaves only the first.
    ''' </summary>
    <Fact>
    Public Sub SelectAllNoneAndInvert()
        OnUi(Sub(dir)
                 Dim fm As fmMain = OpenMain()
                 Drop(fm, MakeWave(dir, "a.wav", 0.2, 0.1), MakeWave(dir, "b.wav", 0.2, 0.1))
                 Dim selected As Func(Of Boolean()) = Function() List(fm).Items.Cast(Of ListViewItem)().Select(Function(r) r.Selected).ToArray()
                 fm.tsmSelectAll.PerformClick()
                 Assert.Equal({True, True}, selected())
                 fm.tsmRSelectReset.PerformClick()
                 Assert.Equal({False, False}, selected())
                 List(fm).Items(1).Selected = True
                 fm.tsmSelectRevers.PerformClick()
                 Assert.Equal({True, False}, selected())
             End Sub)
    End Sub

    <Fact>
    Public Sub DeleteSelectedClearsAlbumGainOfItsFolderAndDeleteAllEmpties()
        OnUi(Sub(dir)
                 Dim fm As fmMain = OpenMain()
                 Drop(fm, MakeWave(dir, "A\1.wav", 0.2, 0.1), MakeWave(dir, "A\2.wav", 0.2, 0.1), MakeWave(dir, "B\3.wav", 0.2, 0.1))
                 For Each r As ListViewItem In List(fm).Items
                     ' The fifth column gets the same made-up gain text in every row, so the check
                     ' can see which rows have it cleared.
                     r.SubItems(4).Text = " -1.00 dB"
                 Next
                 Row(fm, dir & "\A\1.wav").Selected = True
                 fm.tsbDelete.PerformClick()
                 ' Deleting A\1 empties that column for A\2, which is in the same folder, while
                 ' B\3 keeps its text.
                 Assert.Equal({"2.wav|", "3.wav| -1.00 dB"}, Rows(fm).Select(Function(r) Path.GetFileName(LinuxPath(r(0))) & "|" & r(4)))
                 fm.tsmRDeleteAll.PerformClick()
                 Assert.Empty(Rows(fm))
             End Sub)
    End Sub

    ''' <summary>
    ''' The volume column must sort by its dB value, ascending on the first click and descending on
    ''' the second.
    ''' </summary>
    <Fact>
    Public Sub ColumnClickSortsAndSecondClickReversesVolumeByDb()
        OnUi(Sub(dir)
                 Dim fm As fmMain = OpenMain()
                 Drop(fm, MakeWave(dir, "a.wav", 0.2, 0.1), MakeWave(dir, "b.wav", 0.2, 0.1), MakeWave(dir, "c.wav", 0.2, 0.1))
                 Dim volumes As String() = {" 89.00 dB", "100.50 dB", "  9.00 dB"}
                 For k As Integer = 0 To 2
                     List(fm).Items(k).SubItems(3).Text = volumes(k)
                 Next
                 ' The texts are trimmed only for the comparison string; the rows keep their
                 ' padding.
                 Dim order As Func(Of String) = Function() String.Join(",", Rows(fm).Select(Function(r) r(3).Trim()))
                 ' Column clicks reach the list through its protected OnColumnClick. CallPrivate
                 ' looks for it up the base types, as far as ListView.
                 CallPrivate(List(fm), "OnColumnClick", New ColumnClickEventArgs(3))
                 Assert.Equal("9.00 dB,89.00 dB,100.50 dB", order())
                 CallPrivate(List(fm), "OnColumnClick", New ColumnClickEventArgs(3))
                 Assert.Equal("100.50 dB,89.00 dB,9.00 dB", order())
             End Sub)
    End Sub
End Class
