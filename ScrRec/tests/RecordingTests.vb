''' <summary>Recording through MainForm, checked with ffprobe.</summary>
Public Class RecordingTests
    Implements IDisposable

    Private ReadOnly d As New FormDriver()

    Public Sub Dispose() Implements IDisposable.Dispose
        d.Dispose()
    End Sub

    Private Shared Sub AssertDuration(ByVal expected As Double, ByVal video As String)
        Dim actual As Double = Media.Duration(video)
        ' A tolerance of half a second absorbs the timing of message pumping between Start and
        ' Stop.
        Assert.True(Math.Abs(actual - expected) < 0.5, "duration " & actual)
    End Sub

    <Fact>
    Public Sub RecordsAnAviOfTheTypedArea()
        d.Open()
        Dim video As String = d.Prepare(8, 16, 160, 120, "a.avi")
        d.SetText("edFrameRate", "10")
        d.Record(2000)
        ' Duration is excluded here because it varies, and it is checked with the tolerance below.
        Assert.Equal({"codec_name=mpeg4", "width=160", "height=120", "r_frame_rate=10/1", "format_name=avi"}, Media.Probe(video).Where(Function(l) Not l.StartsWith("duration")))
        AssertDuration(2, video)
        d.Close()
    End Sub

    <Fact>
    Public Sub PauseLeavesThePausedTimeOut()
        d.Open()
        Dim video As String = d.Prepare(0, 0, 64, 48, "p.avi")
        d.Click("btnStart")
        ' While recording, Start and both area pickers are disabled, and Stop and Pause are
        ' enabled.
        Assert.Equal({False, True, True, False, False}, d.Enabled("btnStart", "btnStop", "btnPause", "btnRect", "btnWindow"))
        FormDriver.Pump(1000)
        d.Click("btnPause")
        ' While paused, Start is enabled again and Pause is disabled.
        Assert.Equal({True, True, False, False, False}, d.Enabled("btnStart", "btnStop", "btnPause", "btnRect", "btnWindow"))
        FormDriver.Pump(1500)
        ' Record clicks Start again, records for 1000 ms and stops. The recorded 1000 + 1000 ms
        ' gives 2 seconds, and the 1500 ms pause is left out.
        d.Record(1000)
        Assert.Equal({True, False, False, True, True}, d.Enabled("btnStart", "btnStop", "btnPause", "btnRect", "btnWindow"))
        AssertDuration(2, video)
        d.Close()
    End Sub

    <Fact>
    Public Sub RecordsWmvAtTheQualityOfTheBar()
        d.Open()
        Dim b As Rectangle = d.Form.Bounds
        d.Prepare(b.Left, b.Top, b.Width, b.Height, "q.avi")
        d.Pick("cbFormat", "WMV")
        Dim video As String = d.Ctl(Of TextBox)("edVideoFile").Text
        ' Picking WMV has already turned q.avi into q.wmv.
        Assert.Equal(Path.Combine(d.Folder, "q.wmv"), video)
        Dim sizes As New List(Of Long)
        For Each quality As Integer In {0, 9}
            d.Ctl(Of TrackBar)("tbQuality").Value = quality
            ' Each pass overwrites the same file, so its size is measured before the next pass.
            d.Record(1000)
            Assert.Equal({"codec_name=wmv2", "format_name=asf"}, Media.Probe(video).Where(Function(l) l.StartsWith("codec") Or l.StartsWith("format")))
            sizes.Add(New FileInfo(video).Length)
        Next
        ' Quality 9 must give more than twice the bytes of quality 0.
        Assert.True(sizes(1) > 2 * sizes(0), String.Join(" < ", sizes))
        d.Close()
    End Sub

    <Fact>
    Public Sub RecordsWmvFromACustomProfileAndRefusesOneThatCannotBeRead()
        Dim profile As String = Path.Combine(d.Folder, "p.prx")
        File.WriteAllText(profile, "<profile version=""589824""><streamconfig majortype=""{73647561-0000-0010-8000-00AA00389B71}"" bitrate=""64000""/>" &
                          "<streamconfig majortype=""{73646976-0000-0010-8000-00AA00389B71}"" bitrate=""300000""/></profile>")
        d.Open()
        d.Prepare(0, 0, 64, 48, "c.avi")
        d.Pick("cbFormat", "WMV")
        Dim video As String = d.Ctl(Of TextBox)("edVideoFile").Text
        d.Ctl(Of CheckBox)("chkCustomProfile").Checked = True
        d.SetText("edProfile", profile)
        d.Record(1000)
        Assert.Contains("codec_name=wmv2", Media.Probe(video))

        ' The profile path now points at a file that does not exist, and a new video name lets the
        ' test check that no file is created.
        d.SetText("edProfile", Path.Combine(d.Folder, "missing.prx"))
        d.SetText("edVideoFile", Path.Combine(d.Folder, "m.wmv"))
        Assert.NotNull(FormDriver.MessageOf(Sub() d.Click("btnStart")))
        Assert.False(File.Exists(Path.Combine(d.Folder, "m.wmv")))
        ' Stop stays disabled after the refused start, so the form never entered recording.
        Assert.False(d.Ctl(Of Button)("btnStop").Enabled)
        d.Close()
    End Sub

    <Fact>
    Public Sub RecordingOptionsChangeWhatIsRecorded()
        d.Open()
        ' The pointer is moved before recording; with Follow Mouse on, the 64×64 frame is centred
        ' on it.
        Cursor.Position = New Point(600, 700)
        Dim video As String = d.Prepare(0, 0, 64, 64, "o.avi")
        d.Ctl(Of CheckBox)("chkRecordSound").Checked = True
        d.Ctl(Of CheckBox)("chkHighlightCursor").Checked = True
        d.Ctl(Of CheckBox)("chkFollowMouse").Checked = True
        d.Record(1000)
        Assert.Contains("codec_name=pcm_s16le", Media.Probe(video))
        ' The frame is centred on the pointer, which has the light green circle around it.
        Dim c As Color = Media.Pixel(video, 64, 32 - 14, 32)
        Assert.True(c.G > 80 And c.G > c.R + 30 And c.G > c.B + 30, c.ToString())
        AssertDuration(1, video)
        d.Close()
    End Sub

    <Fact>
    Public Sub FrameRateIsClampedTo1To50()
        d.Open()
        ' Each pair is the typed rate and the rate that ffprobe is expected to report: 60 gives
        ' 50/1, and 0.5 gives 1/1.
        For Each rate As String() In {New String() {"60", "50/1"}, New String() {"0.5", "1/1"}}
            Dim video As String = d.Prepare(0, 0, 64, 48, rate(0) + ".avi")
            d.SetText("edFrameRate", rate(0))
            d.Record(1200)
            Assert.Contains("r_frame_rate=" + rate(1), Media.Probe(video))
        Next
        d.SetText("edFrameRate", "1")
        d.Close()
    End Sub

    <Fact>
    Public Sub RecordingErrorStopsAndShowsTheCode()
        d.Open()
        ' The folder does not exist, so recording cannot write the file.
        d.Prepare(0, 0, 64, 48, "no/such/folder/e.avi")
        ' The wait is longer because the error box comes from the running recording, not from the
        ' click itself.
        Dim text As String = FormDriver.MessageOf(Sub() d.Click("btnStart"), 10000)
        Assert.Matches("^Error Code: 0x[0-9A-F]{8}$", text)
        ' After the error the form is back in the stopped state.
        Assert.Equal({True, False, False}, d.Enabled("btnStart", "btnStop", "btnPause"))
        d.Close()
    End Sub

    <Fact>
    Public Sub ClosingIsRefusedWhileRecording()
        d.Open()
        d.Prepare(0, 0, 64, 48, "r.avi")
        d.Click("btnStart")
        ' Close is refused while recording, so the form stays open until Stop.
        d.Close()
        Assert.True(d.Form.Visible And Not d.Form.IsDisposed)
        d.Click("btnStop")
        d.Close()
        Assert.True(d.Form.IsDisposed)
    End Sub

    <Fact>
    Public Sub FormChecksStopARecordingBeforeItStarts()
        d.Open()
        ' Zero width and height must be refused as an empty area.
        Dim video As String = d.Prepare(0, 0, 0, 0, "f.avi")
        Assert.Equal("Empty Screen Area!", FormDriver.MessageOf(Sub() d.Click("btnStart")))
        d.Prepare(0, 0, 64, 48, "f.avi")
        ' A single space counts as an empty file name.
        d.SetText("edVideoFile", " ")
        Assert.Equal("Empty Video File!", FormDriver.MessageOf(Sub() d.Click("btnStart")))
        d.Prepare(0, 0, 64, 48, "f.avi")
        d.SetText("edWidth", "6x4")
        ' The expected text is the message of the FormatException that Convert.ToInt32 throws for
        ' "6x4".
        Assert.Equal(Assert.Throws(Of FormatException)(Function() Convert.ToInt32("6x4")).Message, FormDriver.MessageOf(Sub() d.Click("btnStart")))
        ' None of the three refused starts created the file.
        Assert.False(File.Exists(video))
        Assert.Equal({True, False}, d.Enabled("btnStart", "btnStop"))
        d.SetText("edWidth", "64")
        d.Close()
    End Sub
End Class
