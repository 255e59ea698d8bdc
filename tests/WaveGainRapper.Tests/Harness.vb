Imports System.Reflection

''' <summary>
''' Test helpers: each test runs on a UI thread of its own, opens the main window as the program
''' does, answers the program's own dialogs, and writes WAVE files in a folder of its own.
''' </summary>
Friend Module Harness

    Friend ReadOnly Property Settings As Global.WaveGainRapper.My.MySettings
        Get
            Return Global.WaveGainRapper.My.MySettings.Default
        End Get
    End Property

    ''' <summary>Runs the body on a new STA thread with default settings and a fresh folder.</summary>
    Friend Sub OnUi(ByVal body As Action(Of String))
        Dim failure As Exception = Nothing
        Dim folder As String = Path.Combine(Path.GetTempPath(), "wgr-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim thread As New Threading.Thread(
            Sub()
                Try
                    Settings.Reset()
                    body(WinPath(folder))
                Catch ex As Exception
                    failure = ex
                End Try
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    f.Dispose()
                Next
            End Sub)
        thread.SetApartmentState(Threading.ApartmentState.STA)
        thread.Start()
        thread.Join()
        Directory.Delete(folder, True)
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>A Linux path in the Windows form the program works with: /a/b is \a\b.</summary>
    Friend Function WinPath(ByVal linuxPath As String) As String
        Return linuxPath.Replace("/"c, "\"c)
    End Function

    ''' <summary>The other way round, for the test's own file calls: \a\b is /a/b.</summary>
    Friend Function LinuxPath(ByVal windowsPath As String) As String
        Return windowsPath.Replace("\"c, "/"c)
    End Function

    ''' <summary>Saves the settings, which a start reads back, and opens the main window.</summary>
    Friend Function OpenMain() As fmMain
        Settings.Save()
        Dim fm As New fmMain()
        fm.Show()
        Application.DoEvents()
        Return fm
    End Function

    Friend Function WaitFor(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 60) As Boolean
        Dim limit As DateTime = DateTime.Now.AddSeconds(seconds)
        Do
            Application.DoEvents()
            If done() Then Return True
            Threading.Thread.Sleep(20)
        Loop While DateTime.Now < limit
        Return False
    End Function

    ''' <summary>Starts a run as the run button does and waits until the window is idle again.</summary>
    Friend Sub RunAndWait(ByVal fm As fmMain)
        fm.tsbRunType.PerformButtonClick()
        Assert.True(WaitFor(Function() fm.tsbRunType.Visible), "the run did not end")
    End Sub

    ''' <summary>Calls a member that the program reaches through an event of its own.</summary>
    Friend Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args As Object()) As Object
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Dim t As Type = target.GetType()
        Do
            Dim m As MethodInfo = t.GetMethods(flags).FirstOrDefault(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
            If m IsNot Nothing Then Return m.Invoke(target, args)
            t = t.BaseType
        Loop While t IsNot Nothing
        Throw New MissingMethodException(name)
    End Function

    ''' <summary>The file list, which the window keeps to itself.</summary>
    Friend Function List(ByVal fm As fmMain) As ListView
        Return CType(GetType(fmMain).GetProperty("lsvMain", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(fm), ListView)
    End Function

    ''' <summary>Drops files and folders onto the list, as a drag from a file manager ends.</summary>
    Friend Sub Drop(ByVal fm As fmMain, ParamArray paths As String())
        Dim data As New DataObject(DataFormats.FileDrop, paths)
        CallPrivate(List(fm), "OnDragDrop", New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.Move))
    End Sub

    ''' <summary>Rows as the list holds them, each as its subitem texts.</summary>
    Friend Function Rows(ByVal fm As fmMain) As List(Of String())
        Return List(fm).Items.Cast(Of ListViewItem)().Select(Function(r) r.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray()).ToList()
    End Function

    Friend Function Row(ByVal fm As fmMain, ByVal file As String) As ListViewItem
        Return List(fm).Items.Cast(Of ListViewItem)().First(Function(r) r.Text = file)
    End Function

    ''' <summary>Writes a 16-bit stereo 440 Hz tone of the given peak and returns its path.</summary>
    Friend Function MakeWave(ByVal folder As String, ByVal name As String, ByVal amplitude As Double, Optional ByVal seconds As Double = 2) As String
        Dim target As String = Path.Combine(LinuxPath(folder), LinuxPath(name))
        Directory.CreateDirectory(Path.GetDirectoryName(target))
        Dim count As Integer = CInt(44100 * seconds)
        Using writer As New BinaryWriter(File.Create(target))
            writer.Write("RIFF".ToCharArray()) : writer.Write(36 + count * 4) : writer.Write("WAVEfmt ".ToCharArray())
            writer.Write(16) : writer.Write(CShort(1)) : writer.Write(CShort(2)) : writer.Write(44100) : writer.Write(44100 * 4)
            writer.Write(CShort(4)) : writer.Write(CShort(16)) : writer.Write("data".ToCharArray()) : writer.Write(count * 4)
            For k As Integer = 0 To count - 1
                Dim v As Short = CShort(amplitude * 32767 * Math.Sin(2 * Math.PI * 440 * k / 44100))
                writer.Write(v) : writer.Write(v)
            Next
        End Using
        Return WinPath(target)
    End Function

    Friend Function Bytes(ByVal file As String) As Byte()
        Return IO.File.ReadAllBytes(LinuxPath(file))
    End Function
End Module

''' <summary>
''' Answers the modal dialogs that open while it runs: message boxes are read and answered with
''' MessageAnswer, any other dialog is handed to the next queued handler (or cancelled).
''' </summary>
Friend Class DialogAnswerer
    Implements IDisposable

    Friend ReadOnly Messages As New List(Of String)
    Friend ReadOnly Handlers As New Queue(Of Action(Of Form))
    Friend MessageAnswer As DialogResult = DialogResult.OK
    Private failure As Exception
    Private WithEvents timer As New Timer With {.Interval = 50}

    Friend Sub New()
        timer.Start()
    End Sub

    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Modal OrElse Not f.Visible Then Continue For
            timer.Stop()
            Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                Messages.Add(CStr(text.GetValue(f)))
                f.DialogResult = MessageAnswer
            ElseIf Handlers.Count > 0 Then
                Try
                    Handlers.Dequeue()(f)
                Catch ex As Exception
                    failure = If(failure, ex)
                    f.DialogResult = DialogResult.Cancel
                End Try
            Else
                Messages.Add("unexpected dialog: " & f.Text)
                f.DialogResult = DialogResult.Cancel
            End If
            timer.Start()
            Exit For
        Next
    End Sub

    ''' <summary>Types the names into a file dialog's File name box and presses its Open button.</summary>
    Friend Shared Sub ChooseFiles(ByVal dialog As FileDialog, ByVal names As String)
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dialog), ComboBox).Text = names
        CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dialog), Button).PerformClick()
    End Sub

    ''' <summary>A failed check inside a handler fails the test here, past the program's own handlers.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub
End Class
