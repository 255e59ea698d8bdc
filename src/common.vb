' Shared helpers for error reporting, logging and timing in a Windows Forms program. EMsgbox
' builds an error text and passes it to ErrFileOut, which puts it at the top of ErrLog.txt in the
' program folder; EMsgbox then shows the text in a message box. LogFileOut appends free text to a
' named file in the same folder. TimerSwitch and TimerDoEvents keep their reference times in
' Static variables, so each needs a resetting call before its readings mean anything. TimerSleep
' and Wait block the caller but keep pumping window messages through DoEvents, and SecondToText
' formats a count of seconds for display.
Option Explicit On

Module 共通エラー処理
    '共通関数モジュール

    Private Declare Function GetTickCount Lib "kernel32" () As UInteger

    ''' <summary>
    ''' The frequency call returns zero when no high-resolution counter exists, and the timing
    ''' routines below use that zero to fall back to GetTickCount.
    ''' </summary>
    Private Declare Function QueryPerformanceCounter Lib "kernel32" (ByRef lpPerformanceCount As Long) As Integer
    Private Declare Function QueryPerformanceFrequency Lib "kernel32" (ByRef lpFrequency As Long) As Integer
    Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
    ''' <summary>
    ''' Only Wait uses the waitable timer API. The name argument shares the timer by name, so a
    ''' second create with the same name gets the existing object.
    ''' </summary>
    Private Declare Auto Function CreateWaitableTimer Lib "kernel32" (ByVal lpTimerAttributes As Integer, ByVal bManualReset As Integer, ByVal lpTimerName As String) As IntPtr
    Private Declare Function SetWaitableTimer Lib "kernel32" (ByVal hTimer As IntPtr, ByRef pDueTime As Long, ByVal lPeriod As Integer, ByVal pfnCompletionRoutine As Integer, ByRef lpArgToCompletionRoutine As IntPtr, ByVal fResume As Integer) As Integer
    Private Declare Function MsgWaitForMultipleObjects Lib "user32" (ByVal nCount As UInteger, ByRef pHandles As IntPtr, ByVal fWaitAll As Integer, ByVal dwMilliseconds As UInteger, ByVal dwWakeMask As UInteger) As UInteger
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As IntPtr) As Integer


    Private Const strErrorLogTextName As String = "ErrLog.txt" 'エラーログファイル名

    ''' <summary>
    ''' These are return codes and flags for the waits in Wait. QS_ALLINPUT also ends the wait when
    ''' any input message arrives.
    ''' </summary>
    Private Const WAIT_FAILED As UInteger = &HFFFFFFFFUI
    Private Const WAIT_OBJECT_0 As UInteger = 0
    Private Const INFINITE As UInteger = &HFFFFFFFFUI
    Private Const ERROR_ALREADY_EXISTS As Integer = 183
    Private Const QS_ALLINPUT As UInteger = &H4FFUI

    ''' <summary>
    ''' The folder used by LogFileOut, set with a trailing backslash on the first call and reused
    ''' after that.
    ''' </summary>
    Private strLogFilePath As String 'ログファイルのパス
    ''' <summary>
    ''' Does nothing for error number 0. The single message holds the module name with its step, the
    ''' number and the runtime's text for that number. It is logged before it is shown, and On Error
    ''' Resume Next stops a failing log write or message box from raising a new error.
    ''' </summary>
    Public Sub EMsgbox(ByVal lngErrNo As Integer, ByVal strModuleName As String, ByVal sotModuleStep As Short)
        '-----------------------------------------------------------------------
        'プログラムエラー処理
        '　エラーメッセージを表示する
        'POINT:メッセージボックス表示
        'IN:lngErrNo-エラーコード
        '-----------------------------------------------------------------------
        Dim strMessage() As String
        Dim sotLoopArr, sotCounter As Short
        If lngErrNo = 0 Then Exit Sub
        sotCounter = 1
        ' The array has one slot only, so sotLoopArr keeps its default 0 while the text is built.
        ReDim strMessage(sotCounter - 1)

        strMessage(sotLoopArr) = strMessage(sotLoopArr) & "エラーモジュール：" & strModuleName & "[" & CStr(sotModuleStep) & "]" & vbCrLf

        strMessage(sotLoopArr) = strMessage(sotLoopArr) & "エラーコード    ：" & lngErrNo & vbCrLf
        strMessage(sotLoopArr) = strMessage(sotLoopArr) & ErrorToString(lngErrNo)

        Err.Clear()
        On Error Resume Next

        If sotCounter Then
            Call ErrFileOut(strMessage)
            For sotLoopArr = 0 To UBound(strMessage)
                MsgBox(strMessage(sotLoopArr), MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Program Error Message")
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the log with the newest entry first: a dated divider line, the message lines and a
    ''' separator, then the kept old text. Any I/O error jumps to the end label and is dropped.
    ''' </summary>
    Private Sub ErrFileOut(ByVal strMessage() As String)
        'POINT:エラーファイル作成
        On Error GoTo LABEL_ErrFileOut_Err

        Dim objOrgInput As System.IO.StreamReader
        Dim objOutput As System.IO.StreamWriter
        Dim sotLoopArr As Short
        Dim intLoopLine As Short
        Dim eccEnc As System.Text.Encoding
        Dim strOrgBuf, strBuffer, strDivision, strSeparation, strPath As String

        strPath = My.Application.Info.DirectoryPath
        If Right(strPath, 1) <> "\" Then strPath = strPath & "\"
        strPath = strPath & strErrorLogTextName

        eccEnc = System.Text.Encoding.GetEncoding("Shift_JIS")
        'ファイル区切り
        strDivision = "--------------- " & Format(System.DateTime.Now, "yyyy/MM/dd HH:mm:ss") & " ---------------"
        'エラー区切り
        strSeparation = "---------------------------------------------------"
        strOrgBuf = ""

        '既存データを読み込む
        Select Case (Dir(strPath))
            ' Dir returns an empty string for a missing file, so no old text is kept.
            Case ".", "..", ""
                intLoopLine = 0
            Case Else
                intLoopLine = 1
                objOrgInput = New System.IO.StreamReader(strPath, eccEnc)
                Do
                    strBuffer = objOrgInput.ReadLine()
                    ' The count starts at 1 and rises on each separator line. Lines are kept until
                    ' the 19th separator pushes the count to 20, so at most 19 older entries stay
                    ' behind the new one. ReadLine returns Nothing at end of file, which ends the
                    ' loop.
                    If strBuffer = strSeparation Then
                        intLoopLine = intLoopLine + 1
                    End If
                    If intLoopLine <= 19 Then
                        strOrgBuf = strOrgBuf & strBuffer & vbCrLf
                    End If
                Loop Until strBuffer Is Nothing
                ' Removes the final line break added by the loop.
                strOrgBuf = Left(strOrgBuf, Len(strOrgBuf) - Len(vbCrLf))
                objOrgInput.Close()
        End Select

        '新規書込
        objOutput = New System.IO.StreamWriter(strPath, False, eccEnc)
        '区切り出力
        objOutput.WriteLine(strDivision)
        'エラー内容出力
        For sotLoopArr = LBound(strMessage) To UBound(strMessage)
            objOutput.WriteLine(strMessage(sotLoopArr))
        Next
        '区切り出力
        objOutput.WriteLine(strSeparation)
        ' intLoopLine is nonzero only when the file existed.
        If intLoopLine Then
            '既存データを書き込み
            objOutput.Write(strOrgBuf)
        End If
        'クローズ
        objOutput.Close()

LABEL_ErrFileOut_End:
        On Error Resume Next
        Exit Sub
LABEL_ErrFileOut_Err:
        Resume LABEL_ErrFileOut_End
    End Sub

    ''' <summary>
    ''' Appends one line to strFileName in the program folder in Shift_JIS, creating the file if
    ''' needed. Errors are ignored, and the close under the end label runs on both the normal path
    ''' and the error path.
    ''' </summary>
    Public Sub LogFileOut(ByVal strFileName As String, ByVal strMessage As String)
        'ログファイル書き込み
        'IN:strFileName-書き込み先ファイル名
        '   strMessage-書き込み文字列
        '-----------------------------------------------------------------------
        On Error GoTo LABEL_LogFileOut_Err

        Dim objFileOut As System.IO.StreamWriter
        Dim eccEnc As System.Text.Encoding

        If Len(strLogFilePath) = 0 Then
            'ログファイルのパス設定
            strLogFilePath = My.Application.Info.DirectoryPath
            If Right(strLogFilePath, 1) <> "\" Then strLogFilePath = strLogFilePath & "\"
        End If
        'エンコーディング設定
        eccEnc = System.Text.Encoding.GetEncoding("Shift_JIS")
        'ファイルオープン
        objFileOut = New System.IO.StreamWriter(strLogFilePath & strFileName, True, eccEnc)
        objFileOut.WriteLine(strMessage)

LABEL_LogFileOut_End:
        On Error Resume Next
        'クローズ
        objFileOut.Close()
        Exit Sub
LABEL_LogFileOut_Err:
        Resume LABEL_LogFileOut_End
    End Sub

    ''' <summary>
    ''' Call with -1 to store a start tick, then with 1 to read the seconds elapsed since then. An
    ''' argument of 0 gives 0 and any other value gives -1, although the clock is read in every
    ''' case. For example, a start tick of 1000 and a current tick of 3500 give (3500-1000)/1000 =
    ''' 2.5.
    ''' </summary>
    Public Function TimerSwitch(ByVal sotSwitch As Short) As Double
        'すべてを使用し終わった際は、クリア-1をエントリすること
        'POINT:タイマースイッチ機能
        'IN:sotSwitch-処理そうさ(-1:cntStartオン,0:初期トリガ,1:値を取り出し)
        'OUT:TimerSwitch-秒単位時刻

        Static sngNowTime, dblSPCStartTime As Long
        Static cntChk As Long

        If sotSwitch = -1 Then
            '起動時処理
            If cntChk = 0 Then
                If QueryPerformanceFrequency(cntChk) = 0 Then
                    cntChk = -1
                End If
            End If
            ' cntChk is set to -1 here whatever the frequency query returned, so every later
            ' reading takes the GetTickCount branch with millisecond units.
            cntChk = -1
            If cntChk = -1 Then
                '64Bit対応
                dblSPCStartTime = GetTickCount()
            Else
                QueryPerformanceCounter(dblSPCStartTime)
            End If
            TimerSwitch = 0
            Exit Function
        End If

        If cntChk = -1 Then
            sngNowTime = GetTickCount()
            TimerSwitch = (sngNowTime - dblSPCStartTime) / 1000
        Else
            QueryPerformanceCounter(sngNowTime)
            TimerSwitch = (sngNowTime - dblSPCStartTime) / cntChk
        End If

        Select Case sotSwitch
            Case 0
                TimerSwitch = 0
            Case 1
            Case Else
                TimerSwitch = -1
        End Select
        Exit Function
    End Function
    ''' <summary>
    ''' Throttles DoEvents for tight loops. The first call, or a negative argument, only records a
    ''' reference time. Later calls pump messages once at least sngSecond has passed and then move
    ''' the reference forward. With sngSecond at 0.1 and a call every 10 ms, messages are pumped
    ''' about every tenth call.
    ''' </summary>
    Public Sub TimerDoEvents(ByVal sngSecond As Single)
        Static sngOldTime, sngNowTime As Long
        Static cntChk As Long
        Dim sngNowTimer As Double
        If sngOldTime = 0 Or sngSecond < 0 Then
            If cntChk = 0 Then
                ' cntChk holds counter ticks per second, or -1 to use millisecond tick counts. It
                ' is queried once and kept in the Static.
                If QueryPerformanceFrequency(cntChk) = 0 Then
                    cntChk = -1
                End If
            End If
            If cntChk = -1 Then
                sngOldTime = GetTickCount()
            Else
                QueryPerformanceCounter(sngOldTime)
            End If
            Exit Sub
        Else
            If cntChk = -1 Then
                sngNowTime = GetTickCount()
                sngNowTimer = (sngNowTime - sngOldTime) / 1000
            Else
                QueryPerformanceCounter(sngNowTime)
                sngNowTimer = (sngNowTime - sngOldTime) / cntChk
            End If
            If sngNowTimer >= sngSecond Then
                System.Windows.Forms.Application.DoEvents()
                sngOldTime = sngNowTime
            End If
        End If
    End Sub
    ''' <summary>
    ''' Blocks for sngSleepSecond while calling DoEvents about every sngIntervalSecond. Both
    ''' deadlines are in counter units: milliseconds when the frequency query fails, because cntChk
    ''' is then 1000, and performance counter ticks otherwise.
    ''' </summary>
    Public Sub TimerSleep(ByVal sngSleepSecond As Single, ByVal sngIntervalSecond As Single)
        Dim cntChk, cntCurrent, cntPreviousEvents, cntPreviousSleep As Long
        Dim sotSleepMilliseconds As Integer
        If QueryPerformanceFrequency(cntChk) = 0 Then
            cntChk = 1000
            cntCurrent = GetTickCount()
            cntPreviousEvents = cntCurrent + CLng(sngIntervalSecond * cntChk)
            cntPreviousSleep = cntCurrent + CLng(sngSleepSecond * cntChk)
            While cntPreviousSleep > cntCurrent
                If cntPreviousEvents <= cntCurrent Then
                    System.Windows.Forms.Application.DoEvents()
                    ' Moves the next event deadline past the current time, so missed intervals are
                    ' skipped rather than run back to back.
                    Do
                        cntPreviousEvents = cntPreviousEvents + CLng(sngIntervalSecond * cntChk)
                    Loop While cntPreviousEvents < cntCurrent
                End If
                ' Sleeps toward whichever deadline comes first.
                If cntPreviousSleep > cntPreviousEvents Then
                    'Windowsの場合（64bit処理不要）
                    sotSleepMilliseconds = CInt(cntPreviousEvents - cntCurrent)
                Else
                    sotSleepMilliseconds = CInt(cntPreviousSleep - cntCurrent)
                End If
                ' Sleeps short of the target so the loop wakes early and rechecks the clock; under
                ' 20 ms it spins without sleeping. For example, 300 ms left gives Sleep(200) and
                ' 40 ms left gives Sleep(30).
                Select Case sotSleepMilliseconds
                    Case Is < 20
                    Case Is < 50
                        Sleep(sotSleepMilliseconds - 10)
                    Case Is < 250
                        Sleep(sotSleepMilliseconds - 25)
                    Case Else
                        Sleep(sotSleepMilliseconds - 100)
                End Select
                cntCurrent = GetTickCount()
            End While
        Else
            QueryPerformanceCounter(cntCurrent)
            cntPreviousEvents = cntCurrent + CLng(sngIntervalSecond * cntChk)
            cntPreviousSleep = cntCurrent + CLng(sngSleepSecond * cntChk)
            While cntPreviousSleep > cntCurrent
                If cntPreviousEvents <= cntCurrent Then
                    System.Windows.Forms.Application.DoEvents()
                    Do
                        cntPreviousEvents = cntPreviousEvents + CLng(sngIntervalSecond * cntChk)
                    Loop While cntPreviousEvents < cntCurrent
                End If
                If cntPreviousSleep > cntPreviousEvents Then
                    'Windowsの場合（64bit処理不要）
                    sotSleepMilliseconds = Fix((cntPreviousEvents - cntCurrent) * 1000 / cntChk)
                Else
                    sotSleepMilliseconds = Fix((cntPreviousSleep - cntCurrent) * 1000 / cntChk)
                End If
                Select Case sotSleepMilliseconds
                    Case Is < 20
                    Case Is < 50
                        Sleep(sotSleepMilliseconds - 10)
                    Case Is < 250
                        Sleep(sotSleepMilliseconds - 25)
                    Case Else
                        Sleep(sotSleepMilliseconds - 100)
                End Select
                QueryPerformanceCounter(cntCurrent)
            End While
        End If
    End Sub
    ''' <summary>
    ''' Formats seconds with three decimals. Hours appear only when nonzero and are not padded, and
    ''' minutes appear only when nonzero. For example, 3725.5 gives 1時間02分05.500秒 and 5.25 gives
    ''' 05.250秒.
    ''' </summary>
    Function SecondToText(ByVal dblSecond As Double) As String
        Dim strText(1) As String
        Dim intWork, intSecond As Integer
        strText(1) = Format(dblSecond, "0.000")
        ' Keeps the last four characters, which are the point and three decimals.
        strText(1) = Mid(strText(1), Len(strText(1)) - 3)
        ' Whole seconds from the same rounding, so 0.9996 gives "01.000秒".
        intSecond = Fix(CDbl(Format(dblSecond, "0.000")))
        intWork = intSecond \ 3600
        If intWork > 0 Then
            strText(0) = strText(0) & CStr(intWork) & "時間"
            intSecond = intSecond - (intWork * 3600)
        End If
        intWork = intSecond \ 60
        If intWork > 0 Then
            strText(0) = strText(0) & Format(intWork, "00") & "分"
            intSecond = intSecond - (intWork * 60)
        End If
        SecondToText = strText(0) & Format(intSecond, "00") & strText(1) & "秒"
    End Function

    ''' <summary>
    ''' Waits intMilliseconds on a manual-reset waitable timer while pumping window messages. The
    ''' timer is named after the assembly, so a timer that already exists is reused and goes
    ''' straight to the delay.
    ''' </summary>
    Sub Wait(ByVal intMilliseconds As Integer)
        Dim hTimer As IntPtr = Nothing
        Dim WaitTime As Long
        Dim ultime As UInteger

        Dim shuTimerName As String
        On Error GoTo LABEL_Wait_Err

        shuTimerName = Left(My.Application.Info.AssemblyName, 24) & "Timer"
        hTimer = CreateWaitableTimer(0, 1, shuTimerName)

        Select Case Err.LastDllError
            Case ERROR_ALREADY_EXISTS
                GoTo LABEL_Delay

            Case 0
                WaitTime = -1
                'INSTANT RETURN
                If SetWaitableTimer(hTimer, WaitTime, 0, 0, Nothing, 0) = 0 Then
                    GoTo LABEL_Wait_Exit
                End If

            Case Else
                GoTo LABEL_Wait_Exit
        End Select

LABEL_Delay:
        ' A negative due time is relative and counts in 100-ns units, so 50 ms gives -500000.
        WaitTime = -intMilliseconds * 10000L

        If SetWaitableTimer(hTimer, WaitTime, 0, 0, Nothing, 0) = 0 Then
            GoTo LABEL_Wait_Exit
        End If
        Do
            ' Wakes on the timer or on any queued input. Each wake pumps messages, and the loop
            ' ends only when the timer signals (WAIT_OBJECT_0) or the wait fails.
            ultime = MsgWaitForMultipleObjects(1, hTimer, 0, INFINITE, QS_ALLINPUT)

            'エラーを確認する
            If ultime = WAIT_FAILED Then
                Exit Do
            End If

            'イベントを処理する
            System.Windows.Forms.Application.DoEvents()
            'タイマーが呼び出された
        Loop Until ultime = WAIT_OBJECT_0

LABEL_Wait_Exit:
        On Error Resume Next
        ' Closes the handle on every exit path, including the error path through the label below.
        If Not hTimer.Equals(System.IntPtr.Zero) Then
            CloseHandle(hTimer)
            hTimer = IntPtr.Zero
        End If
        Exit Sub
LABEL_Wait_Err:
        Resume LABEL_Wait_Exit
    End Sub
End Module
