Option Explicit On

''' <summary>
''' Asks WaveGain.exe at the saved path for its version.
''' </summary>
Module WaveGain実行用

    ''' <summary>
    ''' Runs the tool at ExePath without arguments and takes the version from its banner line, with
    ''' the same pattern as prs_OutputDataReceived. strVer is "" when there is none, when the file
    ''' does not run, or when it does not answer within five seconds.
    ''' </summary>
    Public Function Exe_VerGet(ByRef strVer As String) As Boolean
        Dim prs As Process = Nothing
        Dim strOutput As String = ""
        Dim mcMatch As System.Text.RegularExpressions.MatchCollection

        strVer = ""
        On Error GoTo ErrorFound

        prs = New Process()
        ' Process.Start takes the path in the form of the system it runs on.
        prs.StartInfo.FileName = My.MySettings.Default.ExePath.Replace("\"c, System.IO.Path.DirectorySeparatorChar)
        prs.StartInfo.UseShellExecute = False
        prs.StartInfo.CreateNoWindow = True
        prs.StartInfo.RedirectStandardOutput = True
        prs.StartInfo.RedirectStandardError = True
        prs.Start()

        ' 両方の出力を非同期で読み、応答しない場合は打ち切る
        Dim tskOutput As System.Threading.Tasks.Task(Of String) = prs.StandardOutput.ReadToEndAsync()
        Dim tskError As System.Threading.Tasks.Task(Of String) = prs.StandardError.ReadToEndAsync()
        If prs.WaitForExit(5000) Then
            strOutput = tskError.Result & vbLf & tskOutput.Result
        Else
            prs.Kill()
        End If

        mcMatch = System.Text.RegularExpressions.Regex.Matches(strOutput, "WaveGain\s+(?<ver>v[0-9\.\(\)\s]+)\s+Compiled\s+", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        If mcMatch.Count > 0 Then
            strVer = mcMatch.Item(0).Groups("ver").Value.Trim()
        End If

ExitProc:
        On Error Resume Next
        If prs IsNot Nothing Then prs.Dispose()
        Exe_VerGet = strVer <> ""
        Exit Function
ErrorFound:
        Resume ExitProc
    End Function
End Module
