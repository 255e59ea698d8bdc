''' <summary>The path, file and sort rules that the file-list jobs rest on.</summary>
Public Class RulesTests

    <Fact>
    Public Sub PathSplitJoinAndFolderUpKeepRootsAndTrailingSeparators()
        ' Path_Split gives back both parts through ByRef arguments, so one pair of variables
        ' serves every case below.
        Dim folder As String = Nothing, name As String = Nothing
        ファイル操作モジュール.Path_Split("\music\live\01.wav", folder, name)
        Assert.Equal({"\music\live\", "01.wav"}, {folder, name})
        ファイル操作モジュール.Path_Split("\01.wav", folder, name)
        Assert.Equal({"\", "01.wav"}, {folder, name})
        ファイル操作モジュール.Path_Split("\\server\share\a.wav", folder, name)
        Assert.Equal({"\\server\share\", "a.wav"}, {folder, name})
        ファイル操作モジュール.Path_Split("music\01.wav", folder, name)
        Assert.Equal({"", ""}, {folder, name})

        Assert.Equal("\a\b", ファイル操作モジュール.Path_Join("\a", "b"))
        ' The separator is kept only once: the folder's trailing "\" and the name's leading "\"
        ' merge into a single one.
        Assert.Equal("\a\b", ファイル操作モジュール.Path_Join("\a\", "\b"))
        Assert.Equal("b", ファイル操作モジュール.Path_Join("", "b"))

        ' A trailing separator is dropped before going up, so "\a\b\" behaves like "\a\b" and
        ' gives "\a", with no trailing separator.
        Assert.Equal("\a", ファイル操作モジュール.Path_FolderUp("\a\b\"))
        ' Going up from a top-level item stops at the root "\"; going up from the root itself
        ' gives an empty string.
        Assert.Equal("\", ファイル操作モジュール.Path_FolderUp("\a"))
        Assert.Equal("", ファイル操作モジュール.Path_FolderUp("\"))
        Assert.Equal("X:\a", ファイル操作モジュール.Path_FolderUp("X:\a\b"))

        ' Only the last part of the path is treated as the extension, so the dot in the folder
        ' "a.b" is left alone and ".mp3" is appended to "c".
        Assert.Equal("\a.b\c.mp3", ファイル操作モジュール.FileExt_Rename("\a.b\c", "mp3"))
    End Sub

    <Fact>
    Public Sub FolderMakeCreatesNestedFoldersAndRefusesBareRootsAndRootlessPaths()
        ' Folder_Make returns False on success and True on failure, so the first call is expected
        ' to build all three missing levels at once.
        OnUi(Sub(dir)
                 Assert.False(ファイル操作モジュール.Folder_Make(dir & "\x\y\z"))
                 Assert.True(Directory.Exists(LinuxPath(dir) & "/x/y/z"))
                 ' A folder that already exists counts as success, so calling it twice is
                 ' harmless.
                 Assert.False(ファイル操作モジュール.Folder_Make(dir & "\x\y\z"))
                 ' A bare root, a rootless relative path and an empty string are all refused with
                 ' True.
                 Assert.True(ファイル操作モジュール.Folder_Make("\"))
                 Assert.True(ファイル操作モジュール.Folder_Make("x\y"))
                 Assert.True(ファイル操作モジュール.Folder_Make(""))
             End Sub)
    End Sub

    <Fact>
    Public Sub FileCopyKeepsContentAndTimeAndFailsWhenTargetExists()
        OnUi(Sub(dir)
                 Dim source As String = MakeWave(dir, "s.wav", 0.2, 0.1)
                 File.SetLastWriteTimeUtc(LinuxPath(source), New DateTime(2020, 1, 2, 3, 4, 5, DateTimeKind.Utc))
                 ' File_Copy follows the same False-on-success rule; the copy must match byte for
                 ' byte and keep the source's last-write time, set to a fixed UTC value just
                 ' above.
                 Assert.False(ファイル操作モジュール.File_Copy(source, dir & "\t.wav"))
                 Assert.Equal(Bytes(source), Bytes(dir & "\t.wav"))
                 Assert.Equal(New DateTime(2020, 1, 2, 3, 4, 5, DateTimeKind.Utc), File.GetLastWriteTimeUtc(LinuxPath(dir) & "/t.wav"))
                 ' An existing target is not overwritten, and a missing source also fails.
                 Assert.True(ファイル操作モジュール.File_Copy(source, dir & "\t.wav"))
                 Assert.True(ファイル操作モジュール.File_Copy(dir & "\missing.wav", dir & "\u.wav"))
             End Sub)
    End Sub

    <Fact>
    Public Sub FileScanMatchesTheWildcardWithSubfoldersOnOrOff()
        OnUi(Sub(dir)
                 MakeWave(dir, "a.wav", 0.2, 0.1)
                 MakeWave(dir, "b.txt", 0.2, 0.1)
                 MakeWave(dir, "sub\c.wav", 0.2, 0.1)
                 Dim scan As New ファイル操作クラス.cFileScan()
                 scan.IsSubFolderScan = False
                 ' With subfolder scanning off, only a.wav matches: b.txt fails the wildcard and
                 ' sub\c.wav lies one level down. Scan returns the count as a Long.
                 Assert.Equal(1L, scan.Scan(dir, "*.wav"))
                 Assert.Equal({dir & "\a.wav"}, scan.Files.Select(Function(f) f.Path))
                 scan.Clear()
                 ' Clear turns subfolder scanning back on, since IsSubFolderScan is not set again
                 ' here, yet sub\c.wav is now found.
                 Assert.Equal(2L, scan.Scan(dir, "*.wav"))
                 Assert.Equal({dir & "\a.wav", dir & "\sub\c.wav"}, scan.Files.Select(Function(f) f.Path).OrderBy(Function(p) p))
                 ' Level counts folders below the scan root, so a file one folder down has Level
                 ' 1.
                 Assert.Equal(1S, scan.Files.First(Function(f) f.FileName = "c.wav").Level)
                 Assert.Equal(New FileInfo(LinuxPath(dir) & "/a.wav").Length, scan.Files.First(Function(f) f.FileName = "a.wav").Size)
                 scan.Clear()
                 ' A folder that does not exist gives a count of 0.
                 Assert.Equal(0L, scan.Scan(dir & "\none", "*.wav"))

                 ' The folders are made out of order (e, c, a, d, b), so the alphabetical result
                 ' can only come from FoldersSort.
                 For Each name As String In {"e", "c", "a", "d", "b"}
                     Directory.CreateDirectory(LinuxPath(dir) & "/" & name)
                 Next
                 scan.Clear()
                 scan.IsSubFolderScan = False
                 ' "?" matches the one-letter folder names, and Scan gathers these into Folders.
                 scan.Scan(dir, "?")
                 scan.FoldersSort()
                 Assert.Equal({"a", "b", "c", "d", "e"}, scan.Folders.Select(Function(f) f.FileName))

                 ' more files than a Short counts
                 Dim many As String = Directory.CreateDirectory(LinuxPath(dir) & "/many").FullName
                 ' made by the shell: under MONO_IOMAP each new name makes Mono search the whole folder
                 Diagnostics.Process.Start("sh", "-c ""cd '" & many & "' && seq -f %g.wav 0 32768 | xargs touch""").WaitForExit()
                 scan.Clear()
                 ' seq 0 to 32768 makes 32769 files, two more than Short.MaxValue (32767), so the
                 ' count must not overflow a Short.
                 Assert.Equal(32769L, scan.Scan(WinPath(many), "*.wav"))
                 scan.Clear()
                 ' Clear must also empty the file list.
                 Assert.Empty(scan.Files)
             End Sub)
    End Sub

    <Fact>
    Public Sub FileTimesSetIsReadBackByFileInfoGetWithTheSize()
        OnUi(Sub(dir)
                 Dim file As String = MakeWave(dir, "t.wav", 0.2, 0.1)
                 ' The 500 ms part checks that the time is kept to the millisecond, not only to
                 ' the second.
                 Dim written As New DateTime(2021, 6, 7, 8, 9, 10, 500)
                 ' Passing Nothing for the first two times sets only the last-write time; False
                 ' again means success.
                 Assert.False(ファイル情報モジュール.FileTimes_Set(file, Nothing, Nothing, written))
                 Dim lastWrite As DateTime, size As Long
                 ' FileInfo_Get hands back the last-write time and the byte size through ByRef
                 ' arguments.
                 Assert.False(ファイル情報モジュール.FileInfo_Get(file, -1, Nothing, Nothing, lastWrite, size))
                 Assert.Equal(written, lastWrite)
                 Assert.Equal(CLng(Bytes(file).Length), size)
                 ' Both calls report failure with True when the file does not exist.
                 Assert.True(ファイル情報モジュール.FileInfo_Get(dir & "\missing.wav", -1, Nothing, Nothing, lastWrite, size))
                 Assert.True(ファイル情報モジュール.FileTimes_Set(dir & "\missing.wav", Nothing, Nothing, written))
             End Sub)
    End Sub

    <Fact>
    Public Sub DiskSpaceGivesSizeFreeAndAvailableOrMinusOne()
        OnUi(Sub(dir)
                 ' The second argument picks the figure: 0 is the disk size, 1 the free space and
                 ' 2 the space available, which may not exceed the size.
                 Dim size As Long = ファイル操作モジュール.Drive_DiskSpaceGet(dir, 0)
                 Dim available As Long = ファイル操作モジュール.Drive_DiskSpaceGet(dir, 2)
                 Assert.True(size > 0 AndAlso available > 0 AndAlso available <= size)
                 Assert.True(ファイル操作モジュール.Drive_DiskSpaceGet(dir, 1) >= available)
                 ' Any other selector, or a folder that does not exist, gives -1.
                 Assert.Equal(-1L, ファイル操作モジュール.Drive_DiskSpaceGet(dir, 3))
                 Assert.Equal(-1L, ファイル操作モジュール.Drive_DiskSpaceGet(dir & "\missing", 0))
             End Sub)
    End Sub

    <Fact>
    Public Sub ComparerOrdersByDbValueInEitherDirectionWithTiesOnThePath()
        ' Each row has six columns with the path in column 0; the dB text sits in column 3.
        Dim row As Func(Of String, String, ListViewItem) = Function(p, v) New ListViewItem({p, "", "", v, "", ""})
        Dim loud As ListViewItem = row("\b.wav", "100.50 dB"), quiet As ListViewItem = row("\a.wav", "  9.00 dB")
        Dim tie As ListViewItem = row("\c.wav", "100.50 dB"), unknown As ListViewItem = row("\d.wav", "  ?.?? dB")
        ' The column number's sign sets the direction: 3 sorts ascending by the dB number, -3
        ' descending.
        Assert.True(New ListViewItemComparer(3).Compare(loud, quiet) > 0)
        Assert.True(New ListViewItemComparer(-3).Compare(loud, quiet) < 0)
        ' Equal dB values fall back to the path, so "\b.wav" comes before "\c.wav".
        Assert.True(New ListViewItemComparer(3).Compare(loud, tie) < 0)
        ' "?.??" reads as -999 (see dBTextToNumber below), so it sorts below any real volume.
        Assert.True(New ListViewItemComparer(3).Compare(unknown, quiet) < 0)
        Assert.True(New ListViewItemComparer(-8).Compare(quiet, loud) > 0)
        ' For column 7 the comparer reports the two rows as equal.
        Assert.Equal(0, New ListViewItemComparer(7).Compare(quiet, loud))
    End Sub

    <Fact>
    Public Sub DbTextGivesTheNumberBeforeDbOrMinus999()
        Assert.Equal(89.0F, 定数.dBTextToNumber(" 89.00 dB"))
        Assert.Equal(-3.5F, 定数.dBTextToNumber(" -3.50 dB"))
        ' The error text and the empty string both give -999, the value used as "no reading".
        Assert.Equal(-999.0F, 定数.dBTextToNumber(定数.FMT_VOLUME_ERR))
        Assert.Equal(-999.0F, 定数.dBTextToNumber(""))
    End Sub
End Class
