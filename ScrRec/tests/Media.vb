''' <summary>Reads a recording back with ffprobe and ffmpeg.</summary>
Public Module Media

    ''' <summary>
    ''' Standard output is copied to memory in full before WaitForExit. Reading it first keeps a
    ''' full pipe from stalling the child process. Callers use ToArray, which ignores the stream's
    ''' position.
    ''' </summary>
    Private Function Run(ByVal file As String, ByVal args As String) As MemoryStream
        Dim psi As New ProcessStartInfo(file, args) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Dim output As New MemoryStream()
        Using p As Process = Process.Start(psi)
            p.StandardOutput.BaseStream.CopyTo(output)
            p.WaitForExit()
        End Using
        Return output
    End Function

    ''' <summary>Lines such as "codec_name=mpeg4", "width=160", "duration=2.000000", a stream's
    ''' entries before the format's.</summary>
    Public Function Probe(ByVal file As String) As String()
        ' noprint_wrappers=1 gives bare key=value lines. The path is quoted so that a name with
        ' spaces stays one argument.
        Dim text As String = System.Text.Encoding.UTF8.GetString(Run("ffprobe", "-v error -show_entries stream=codec_name,width,height,r_frame_rate:format=format_name,duration -of default=noprint_wrappers=1 """ + file + """").ToArray())
        Return text.Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Public Function Duration(ByVal file As String) As Double
        ' Substring(9) drops "duration="; the invariant culture parses the decimal point on any
        ' locale.
        Return Double.Parse(Probe(file).Last(Function(l) l.StartsWith("duration=")).Substring(9), Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>The colour at (x, y) of the first frame.</summary>
    Public Function Pixel(ByVal file As String, ByVal width As Integer, ByVal x As Integer, ByVal y As Integer) As Drawing.Color
        Dim rgb As Byte() = Run("ffmpeg", "-v error -i """ + file + """ -frames:v 1 -f rawvideo -pix_fmt rgb24 -").ToArray()
        ' rgb24 packs three bytes per pixel, row by row. For example, (18,32) at width 64 starts
        ' at (32·64 + 18)·3 = 6198.
        Dim i As Integer = (y * width + x) * 3
        Return Drawing.Color.FromArgb(rgb(i), rgb(i + 1), rgb(i + 2))
    End Function
End Module
