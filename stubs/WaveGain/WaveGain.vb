''' <summary>
''' Stand-in for the WaveGain.exe command-line tool, which can't be had here. It reads RIFF WAVE
''' files, hands the loudness analysis on to Debian's libreplaygain (libreplaygain.so.1), and writes
''' to standard error the lines that the program reads (fmMain.prs_OutputDataReceived).
''' Options: -r track gain, -a album gain, -c analyse only, -y analyse and write, -g dB added to
''' every gain, -d 1-4 dither, -t limiter, -n no clipping prevention, -b 1-6 output format.
''' </summary>
Module WaveGain

    Private Declare Function gain_init_analysis Lib "libreplaygain.so.1" (ByVal samplefreq As Long) As Integer
    Private Declare Function gain_analyze_samples Lib "libreplaygain.so.1" (ByVal left_samples As Double(), ByVal right_samples As Double(), ByVal num_samples As IntPtr, ByVal num_channels As Integer) As Integer
    Private Declare Function gain_get_title Lib "libreplaygain.so.1" () As Double
    Private Declare Function gain_get_album Lib "libreplaygain.so.1" () As Double

    Private Const GAIN_NOT_ENOUGH_SAMPLES As Double = -24601
    ''' <summary>
    ''' This build of the library returns the loudness level, not the gain: the ReplayGain gain is
    ''' the pink-noise reference level less that value.
    ''' </summary>
    Private Const PINK_REF As Double = 64.82
    Private ReadOnly inv As CultureInfo = CultureInfo.InvariantCulture

    ''' <summary>One WAVE file as read: format, and samples per channel scaled to -1..1.</summary>
    Private Class Wave
        Public Name As String
        Public FormatTag As Integer
        Public Bits As Integer
        Public Rate As Integer
        Public Samples As Double()()
        Public Gain As Double
        Public Peak As Double
        Public Measured As Boolean
        Public Scale As Double
    End Class

    Private Sub Say(ByVal text As String)
        Console.Error.WriteLine(text)
    End Sub

    Function Main(ByVal args As String()) As Integer
        Dim album As Boolean = False, apply As Boolean = False, limiter As Boolean = False, noClip As Boolean = False
        Dim offset As Double = 0, dither As Integer = 0, bits As Integer = 0
        Dim names As New List(Of String)
        Dim unknown As String = Nothing
        Dim i As Integer = 0

        While i < args.Length
            Select Case args(i)
                Case "-r" : album = False
                Case "-a" : album = True
                Case "-c" : apply = False
                Case "-y" : apply = True
                Case "-t" : limiter = True
                Case "-n" : noClip = True
                Case "-g", "-d", "-b"
                    i += 1
                    Dim value As Double
                    If i >= args.Length OrElse Not Double.TryParse(args(i), NumberStyles.Float, inv, value) Then
                        unknown = args(i - 1)
                    ElseIf args(i - 1) = "-g" Then
                        offset = value
                    ElseIf args(i - 1) = "-d" AndAlso value >= 1 AndAlso value <= 4 Then
                        dither = CInt(value)
                    ElseIf args(i - 1) = "-b" AndAlso value >= 1 AndAlso value <= 6 Then
                        bits = CInt(value)
                    Else
                        unknown = args(i - 1) & " " & args(i)
                    End If
                Case Else
                    If args(i).StartsWith("-") Then
                        If unknown Is Nothing Then unknown = args(i)
                    Else
                        names.Add(args(i))
                    End If
            End Select
            i += 1
        End While

        Say(String.Format("WaveGain v{0} Compiled as a stand-in on Mono with libreplaygain", GetType(WaveGain).Assembly.GetName().Version.ToString(3)))
        If names.Count = 0 Then Return 0

        Say("")
        Say("Analyzing...")
        Say("")
        Say(" Gain   |  Peak    | Scale | New Peak | Track")
        Say("--------------------------------------------")
        If unknown IsNot Nothing Then
            Say("Unknown option: " & unknown)
            Return 1
        End If

        ' 解析: 一つのアルバムとして全ファイルを順に解析する
        Dim waves As New List(Of Wave)
        Dim albumPeak As Double = 0
        For Each name As String In names
            If Not File.Exists(name) Then
                Say(String.Format("Couldn't find '{0}': No such file or directory", name))
                Return 1
            End If
            Dim w As Wave = ReadWave(name)
            If w Is Nothing OrElse (waves.Count = 0 AndAlso gain_init_analysis(w.Rate) <> 1) OrElse (waves.Count > 0 AndAlso w.Rate <> waves(0).Rate) Then
                Say(String.Format("Not able to open input file {0}.", name))
                Say("File contains data in an unknown format.")
                Return 1
            End If
            Analyze(w)
            waves.Add(w)
            albumPeak = Math.Max(albumPeak, w.Peak)
            w.Scale = ScaleFor(w.Gain + offset, w.Peak, noClip)
            Say(String.Format(inv, "{0} dB | {1,8:0.000000} | {2,5:0.00} | {3,8:0.000000} | {4}",
                              If(w.Measured, String.Format(inv, "{0,6:0.00}", w.Gain + offset), " -1.#J"),
                              w.Peak, w.Scale, NewPeak(w.Peak * w.Scale, limiter), name))
        Next

        Dim albumGain As Double = gain_get_album()
        Dim albumMeasured As Boolean = waves.Count > 0 AndAlso albumGain <> GAIN_NOT_ENOUGH_SAMPLES
        albumGain = PINK_REF - albumGain
        Dim albumScale As Double = ScaleFor(albumGain + offset, albumPeak, noClip)
        If album AndAlso albumMeasured Then
            Say(String.Format(inv, "Recommended Album Gain: {0:0.00} dB" & vbTab & "Scale: {1:0.0000}", albumGain + offset, albumScale))
        End If

        If apply Then
            For i = 0 To waves.Count - 1
                Dim w As Wave = waves(i)
                Dim scale As Double = 1
                If album AndAlso albumMeasured Then
                    scale = albumScale
                ElseIf Not album AndAlso w.Measured Then
                    scale = w.Scale
                End If
                Say("Applying Gain to file: " & w.Name)
                WriteWave(w, scale, limiter, dither, bits, i, waves.Count)
            Next
        End If

        Say("")
        Say("WaveGain Processing completed normally")
        Return 0
    End Function

    ''' <summary>Linear scale for a gain in dB; lowered so the peak stays within full scale.</summary>
    Private Function ScaleFor(ByVal gain As Double, ByVal peak As Double, ByVal noClip As Boolean) As Double
        Dim scale As Double = Math.Pow(10, gain / 20)
        If Not noClip AndAlso peak > 0 AndAlso peak * scale > 1 Then scale = 1 / peak
        Return scale
    End Function

    ''' <summary>Limiter above -6 dBFS: smooth above 0.5, never reaching full scale.</summary>
    Private Function NewPeak(ByVal x As Double, ByVal limiter As Boolean) As Double
        If Not limiter OrElse Math.Abs(x) <= 0.5 Then Return x
        Return Math.Sign(x) * (0.5 + 0.5 * Math.Tanh((Math.Abs(x) - 0.5) / 0.5))
    End Function

    Private Sub Analyze(ByVal w As Wave)
        Const CHUNK As Integer = 4096
        Dim count As Integer = w.Samples(0).Length
        Dim left(CHUNK - 1) As Double, right(CHUNK - 1) As Double
        For Each channel As Double() In w.Samples
            For Each s As Double In channel
                w.Peak = Math.Max(w.Peak, Math.Abs(s))
            Next
        Next
        For start As Integer = 0 To count - 1 Step CHUNK
            Dim n As Integer = Math.Min(CHUNK, count - start)
            For k As Integer = 0 To n - 1
                left(k) = w.Samples(0)(start + k) * 32768
                If w.Samples.Length > 1 Then right(k) = w.Samples(1)(start + k) * 32768
            Next
            gain_analyze_samples(left, If(w.Samples.Length > 1, right, Nothing), New IntPtr(n), w.Samples.Length)
        Next
        w.Gain = gain_get_title()
        w.Measured = w.Gain <> GAIN_NOT_ENOUGH_SAMPLES AndAlso w.Peak > 0
        w.Gain = PINK_REF - w.Gain
    End Sub

    ''' <summary>RIFF WAVE with PCM 8/16/24/32-bit or 32-bit float, one or two channels; else Nothing.</summary>
    Private Function ReadWave(ByVal name As String) As Wave
        Dim data As Byte() = File.ReadAllBytes(name)
        Dim w As New Wave With {.Name = name}
        Dim channels As Integer = 0, pos As Integer = 12
        If data.Length < 12 OrElse Text.Encoding.ASCII.GetString(data, 0, 4) <> "RIFF" OrElse Text.Encoding.ASCII.GetString(data, 8, 4) <> "WAVE" Then Return Nothing
        While pos + 8 <= data.Length
            Dim id As String = Text.Encoding.ASCII.GetString(data, pos, 4)
            Dim size As Integer = CInt(Math.Min(BitConverter.ToUInt32(data, pos + 4), CUInt(data.Length - pos - 8)))
            If id = "fmt " AndAlso size >= 16 Then
                w.FormatTag = BitConverter.ToUInt16(data, pos + 8)
                channels = BitConverter.ToUInt16(data, pos + 10)
                w.Rate = BitConverter.ToInt32(data, pos + 12)
                w.Bits = BitConverter.ToUInt16(data, pos + 22)
            ElseIf id = "data" AndAlso channels > 0 Then
                If Not ((w.FormatTag = 1 AndAlso (w.Bits = 8 OrElse w.Bits = 16 OrElse w.Bits = 24 OrElse w.Bits = 32)) OrElse (w.FormatTag = 3 AndAlso w.Bits = 32)) OrElse channels > 2 Then Return Nothing
                Dim width As Integer = w.Bits \ 8
                Dim count As Integer = size \ (width * channels)
                ReDim w.Samples(channels - 1)
                For c As Integer = 0 To channels - 1
                    ReDim w.Samples(c)(count - 1)
                    For k As Integer = 0 To count - 1
                        w.Samples(c)(k) = ReadSample(data, pos + 8 + (k * channels + c) * width, w.FormatTag, w.Bits)
                    Next
                Next
                Return w
            End If
            pos += 8 + size + (size And 1)
        End While
        Return Nothing
    End Function

    Private Function ReadSample(ByVal data As Byte(), ByVal at As Integer, ByVal tag As Integer, ByVal bits As Integer) As Double
        Select Case bits
            Case 8 : Return (data(at) - 128) / 128.0
            Case 16 : Return BitConverter.ToInt16(data, at) / 32768.0
            Case 24 : Return ((CInt(data(at + 2)) << 24 Or CInt(data(at + 1)) << 16 Or CInt(data(at)) << 8) >> 8) / 8388608.0
            Case Else
                If tag = 3 Then Return BitConverter.ToSingle(data, at)
                Return BitConverter.ToInt32(data, at) / 2147483648.0
        End Select
    End Function

    ''' <summary>
    ''' Rewrites the file in place with the scale applied. Output format (-b): 1 8-bit unsigned, 2 16,
    ''' 3 24, 4 32-bit PCM, 5 32-bit float, 6 16-bit AIFF; 0 keeps the format read. Dither (-d) 1 is
    ''' plain triangular dither, 2-4 add noise shaping of rising weight.
    ''' </summary>
    Private Sub WriteWave(ByVal w As Wave, ByVal scale As Double, ByVal limiter As Boolean, ByVal dither As Integer, ByVal format As Integer, ByVal index As Integer, ByVal total As Integer)
        Dim tag As Integer = w.FormatTag, bits As Integer = w.Bits, aiff As Boolean = format = 6
        If format > 0 Then
            tag = If(format = 5, 3, 1)
            bits = {0, 8, 16, 24, 32, 32, 16}(format)
        End If
        Dim channels As Integer = w.Samples.Length, count As Integer = w.Samples(0).Length, width As Integer = bits \ 8
        Dim body(count * channels * width - 1) As Byte
        Dim shaping As Double = {0, 0, 0.5, 0.75, 0.9}(dither)
        Dim lastError(channels - 1) As Double
        Dim random As New Random(1)
        Dim fullScale As Double = Math.Pow(2, bits - 1)
        Dim shownPercent As Integer = 0

        For k As Integer = 0 To count - 1
            For c As Integer = 0 To channels - 1
                Dim x As Double = NewPeak(w.Samples(c)(k) * scale, limiter)
                Dim at As Integer = (k * channels + c) * width
                If tag = 3 Then
                    BitConverter.GetBytes(CSng(x)).CopyTo(body, at)
                Else
                    Dim wanted As Double = x * fullScale - shaping * lastError(c)
                    Dim noise As Double = If(dither > 0, random.NextDouble() - random.NextDouble(), 0)
                    Dim q As Long = CLng(Math.Max(-fullScale, Math.Min(fullScale - 1, Math.Round(wanted + noise))))
                    lastError(c) = q - wanted
                    If bits = 8 Then q += 128
                    For b As Integer = 0 To width - 1
                        body(at + If(aiff, width - 1 - b, b)) = CByte((q >> (8 * b)) And &HFF)
                    Next
                End If
            Next
            Dim percent As Integer = (CInt((k + 1) * 100L \ count) \ 10) * 10
            If percent > shownPercent Then
                shownPercent = percent
                Say(String.Format("This file {0}% done" & vbTab & "All files {1}% done", percent, (index * 100 + percent) \ total))
            End If
        Next

        Using stream As New FileStream(w.Name, FileMode.Create), writer As New BinaryWriter(stream)
            If aiff Then
                writer.Write(Text.Encoding.ASCII.GetBytes("FORM")) : WriteBig(writer, 46 + body.Length, 4)
                writer.Write(Text.Encoding.ASCII.GetBytes("AIFFCOMM")) : WriteBig(writer, 18, 4)
                WriteBig(writer, channels, 2) : WriteBig(writer, count, 4) : WriteBig(writer, bits, 2)
                ' sample rate as an 80-bit extended float
                Dim exponent As Integer = CInt(Math.Floor(Math.Log(w.Rate, 2)))
                WriteBig(writer, 16383 + exponent, 2)
                WriteBig(writer, CLng(w.Rate) << (31 - exponent), 4) : WriteBig(writer, 0, 4)
                writer.Write(Text.Encoding.ASCII.GetBytes("SSND")) : WriteBig(writer, 8 + body.Length, 4)
                WriteBig(writer, 0, 4) : WriteBig(writer, 0, 4)
            Else
                writer.Write(Text.Encoding.ASCII.GetBytes("RIFF")) : writer.Write(36 + body.Length)
                writer.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt ")) : writer.Write(16)
                writer.Write(CShort(tag)) : writer.Write(CShort(channels)) : writer.Write(w.Rate)
                writer.Write(w.Rate * channels * width) : writer.Write(CShort(channels * width)) : writer.Write(CShort(bits))
                writer.Write(Text.Encoding.ASCII.GetBytes("data")) : writer.Write(body.Length)
            End If
            writer.Write(body)
        End Using
    End Sub

    Private Sub WriteBig(ByVal writer As BinaryWriter, ByVal value As Long, ByVal size As Integer)
        For b As Integer = size - 1 To 0 Step -1
            writer.Write(CByte((value >> (8 * b)) And &HFF))
        Next
    End Sub
End Module
