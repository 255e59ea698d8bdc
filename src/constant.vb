' Holds shared enums, display formats for decibel values, and a parser that turns formatted
' decibel text back into a number.
Option Explicit On

Module 定数
    Public Enum RUNTYPE As Short
        RADIO_CALCULATE = 0
        ALBUM_CALCULATE = 1
        RADIO_APPLY = 2
        ALBUM_APPLY = 3
    End Enum
    Public Enum COLHI As Short
        FILE_STATUS = 0
        TRACK_ALBUM = 1
        TRACK_TRACK = 2
        TRACK_VOLUME = 3
        ALBUM_GAIN = 4
        TRACK_GAIN = 5
        ALBUM_PATH = 6
        TRACK_WORK_NAME = 7
        SORT_PATH = 8
    End Enum
    ''' <summary>
    ''' Right-aligns the number in six characters, so 3.5 gives "  3.50 dB". The gain formats give
    ''' negative values their own section.
    ''' </summary>
    Public Const FMT_VOLUME = "{0,6:##0.00} dB"
    Public Const FMT_ALBUM_GAIN = "{0,6:#0.00;-#0.00} dB"
    Public Const FMT_TRACK_GAIN = "{0,6:#0.00;-#0.00} dB"
    ''' <summary>
    ''' Same width as the formats above. This text gives -999 in dBTextToNumber because no digits
    ''' come before " dB".
    ''' </summary>
    Public Const FMT_VOLUME_ERR = "  ?.?? dB"
    ''' <summary>
    ''' 1024 × 1024 bytes.
    ''' </summary>
    Public Const MB_UNIT As Long = 1048576

    ''' <summary>
    ''' Takes the first run of digits, points and signs directly before " dB" and parses it, so
    ''' "-6.20 dB" gives -6.2. No match or a parse failure leaves the preset -999.
    ''' </summary>
    Public Function dBTextToNumber(ByVal strdB As String) As Single
        Const ERROR_SINGLE = -999.0
        Dim rex As System.Text.RegularExpressions.MatchCollection

        dBTextToNumber = ERROR_SINGLE
        On Error GoTo LABEL_FT_dBTextToNumber_Err

        rex = System.Text.RegularExpressions.Regex.Matches(strdB, "(?<dB>[0-9\.\+\-]+) dB", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        If rex.Count > 0 Then
            dBTextToNumber = Single.Parse(rex.Item(0).Groups.Item("dB").Value)
        End If

LABEL_FT_dBTextToNumber_Exit:
        On Error Resume Next
        Exit Function
LABEL_FT_dBTextToNumber_Err:
        Resume LABEL_FT_dBTextToNumber_Exit
    End Function
End Module
