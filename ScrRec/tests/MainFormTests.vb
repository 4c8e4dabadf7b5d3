''' <summary>MainForm used as a user uses it, with the recorder stand-in behind it.</summary>
Public Class MainFormTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test gets its own driver,
    ''' its own temporary working folder and its own data.txt.
    ''' </summary>
    Private ReadOnly d As New FormDriver()

    ''' <summary>
    ''' Runs after each test; the driver puts the old working directory back and deletes the folder,
    ''' so no test sees the settings that another test saved.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        d.Dispose()
    End Sub

    <Fact>
    Public Sub StartShowsSavedSettingsVersionListsAndStoppedButtons()
        File.WriteAllLines(Path.Combine(d.Folder, "data.txt"), {"10,20,320,240", "/tmp/x.avi", "Test Signal", "Sine 1000 Hz", "0,1,1,0", "", "", "25", "4,0", ""})
        d.Open()
        Assert.Equal("Screen Recorder", d.Form.Text)
        Assert.Equal({"10", "20", "320", "240"}, d.Area())
        Assert.Equal("/tmp/x.avi", d.Ctl(Of TextBox)("edVideoFile").Text)
        Assert.Contains("ffmpeg", d.Ctl(Of Label)("lblVersion").Text)
        ' The device list must hold exactly these two names, in this order.
        Assert.Equal({"Test Signal", "Silence"}, d.Ctl(Of ComboBox)("cbAudioDevices").Items.Cast(Of String)())
        Assert.Equal("Sine 1000 Hz", d.Ctl(Of ComboBox)("cbAudioInputs").SelectedItem)
        Assert.Equal("mpeg4", d.Ctl(Of ComboBox)("cbVideoCodecs").SelectedItem)
        Assert.Equal("pcm_s16le", d.Ctl(Of ComboBox)("cbAudioCodecs").SelectedItem)
        Assert.True(d.Ctl(Of CheckBox)("chkRecordSound").Checked)
        Assert.Equal("25", d.Ctl(Of TextBox)("edFrameRate").Text)
        Assert.Equal(4, d.Ctl(Of TrackBar)("tbQuality").Value)
        ' In the stopped state only Start and the two area pickers are enabled.
        Assert.Equal({True, False, False, True, True}, d.Enabled("btnStart", "btnStop", "btnPause", "btnRect", "btnWindow"))
        d.Close()
    End Sub

    <Fact>
    Public Sub AudioInputsFollowTheDeviceAndReachTheRecorder()
        d.Open()
        ' Picking Silence cuts the input list to one entry and disables the input box.
        d.Pick("cbAudioDevices", "Silence")
        Assert.Equal({"Silence"}, d.Ctl(Of ComboBox)("cbAudioInputs").Items.Cast(Of String)())
        Assert.False(d.Ctl(Of ComboBox)("cbAudioInputs").Enabled)
        d.Pick("cbAudioDevices", "Test Signal")
        d.Pick("cbAudioInputs", "Sine 1000 Hz")
        ' Close writes data.txt, which is read back in the same folder before Dispose deletes it.
        d.Close()
        ' FormClosed reads device and input back from the recorder.
        Dim lines As String() = File.ReadAllLines(Path.Combine(d.Folder, "data.txt"))
        Assert.Equal({"Test Signal", "Sine 1000 Hz"}, {lines(2), lines(3)})
    End Sub

    <Fact>
    Public Sub TestButtonCallsDummy()
        d.Open()
        ' The listener is added before the click and removed at End Using, so it collects whatever
        ' is traced during the click.
        Using t As New TraceLines()
            d.Click("btnTest")
            Assert.Contains(t.Lines, Function(l) l.Contains("Dummy"))
        End Using
        d.Close()
    End Sub

    <Fact>
    Public Sub ClosingKeepsEverySettingForTheNextStart()
        d.Open()
        d.Ctl(Of TextBox)("edLeft").Text = "5"
        d.Ctl(Of TextBox)("edTop").Text = "6"
        d.Ctl(Of TextBox)("edWidth").Text = "64"
        d.Ctl(Of TextBox)("edHeight").Text = "48"
        d.Ctl(Of TextBox)("edVideoFile").Text = "/tmp/v.avi"
        ' WMV is picked after v.avi is typed; the reopened form is expected to show v.wmv, so a
        ' change of format rewrites the file's extension.
        d.Pick("cbFormat", "WMV")
        d.Ctl(Of CheckBox)("chkHighlightCursor").Checked = True
        d.Ctl(Of CheckBox)("chkFollowMouse").Checked = True
        d.Pick("cbVideoCodecs", "mjpeg")
        d.Pick("cbAudioCodecs", "mp2")
        ' 29.6 is typed so the saved rate is fractional; the reopened form is expected to show 30.
        d.Ctl(Of TextBox)("edFrameRate").Text = "29.6"
        d.Ctl(Of TrackBar)("tbQuality").Value = 7
        d.Ctl(Of CheckBox)("chkCustomProfile").Checked = True
        d.Ctl(Of TextBox)("edProfile").Text = "/tmp/p.prx"
        d.Close()

        ' The second Open reads the data.txt that the first form's Close wrote.
        d.Open()
        Assert.Equal({"5", "6", "64", "48"}, d.Area())
        Assert.Equal("/tmp/v.wmv", d.Ctl(Of TextBox)("edVideoFile").Text)
        Assert.Equal("WMV", d.Ctl(Of ComboBox)("cbFormat").SelectedItem)
        Assert.True(d.Ctl(Of CheckBox)("chkHighlightCursor").Checked And d.Ctl(Of CheckBox)("chkFollowMouse").Checked)
        Assert.Equal("mjpeg", d.Ctl(Of ComboBox)("cbVideoCodecs").SelectedItem)
        Assert.Equal("mp2", d.Ctl(Of ComboBox)("cbAudioCodecs").SelectedItem)
        ' The fractional frame rate comes back rounded.
        Assert.Equal("30", d.Ctl(Of TextBox)("edFrameRate").Text)
        Assert.Equal(7, d.Ctl(Of TrackBar)("tbQuality").Value)
        Assert.True(d.Ctl(Of CheckBox)("chkCustomProfile").Checked)
        Assert.Equal("/tmp/p.prx", d.Ctl(Of TextBox)("edProfile").Text)
        d.Close()
    End Sub

    <Fact>
    Public Sub StartThatCannotCreateTheRecorderSaysSoClosesAndKeepsTheSettings()
        ' This start file uses Silence for both device and input, and its first line is compared
        ' again at the end.
        Dim data As String = Path.Combine(d.Folder, "data.txt")
        File.WriteAllLines(data, {"10,20,320,240", "/tmp/x.avi", "Silence", "Silence", "0,0,0,0", "", "", "25", "4,0", ""})
        ' The recorder cannot be created without ffmpeg.
        Dim searchPath As String = Environment.GetEnvironmentVariable("PATH")
        ' The working folder holds no ffmpeg, so the process search finds none while the form
        ' opens.
        Environment.SetEnvironmentVariable("PATH", d.Folder)
        Try
            ' MessageOf captures the text of the message box that appears during Open and closes
            ' the box; the test only requires that some box appears.
            Assert.NotNull(FormDriver.MessageOf(Sub() d.Open()))
        Finally
            ' PATH is restored in Finally, so later tests can still start ffmpeg even if the
            ' assertion fails.
            Environment.SetEnvironmentVariable("PATH", searchPath)
        End Try
        Assert.True(d.Form.IsDisposed)
        ' The area line is still the one written above, so the failed start did not overwrite the
        ' settings.
        Assert.Equal("10,20,320,240", File.ReadAllLines(data)(0))
    End Sub

    <Fact>
    Public Sub RectangleFillsTheAreaFromADragAndACancelLeavesZeros()
        d.Open()
        ' xdotool starts before the click because Click does not return until the drag ends; its
        ' first sleep of 1 second gives the click time to begin the selection. The drag runs from
        ' (100,120) to (300,260).
        FormDriver.Xdotool("sleep 1 mousemove 100 120 sleep 0.2 mousedown 1 sleep 0.2 mousemove 200 200 sleep 0.2 mousemove 300 260 sleep 0.2 mouseup 1")
        d.Click("btnRect")
        ' slop counts both edge pixels.
        Assert.Equal({"100", "120", "201", "141"}, d.Area())
        Assert.True(d.Form.Visible)
        ' Pressing and releasing the right button ends the selection without a rectangle, and the
        ' area becomes zeros.
        FormDriver.Xdotool("sleep 1 mousedown 3 sleep 0.2 mouseup 3")
        d.Click("btnRect")
        Assert.Equal({"0", "0", "0", "0"}, d.Area())
        d.Close()
    End Sub

    <Fact>
    Public Sub WindowGivesTheBoundsOfTheClickedWindow()
        d.Open()
        ' The window is placed at fixed bounds, and the click at (700,580) falls inside it.
        Using known As New Form With {.StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(600, 500, 240, 160)}
            known.Show()
            FormDriver.Pump(300)
            FormDriver.Xdotool("sleep 1 mousemove 700 580 sleep 0.2 mousedown 1 sleep 0.1 mouseup 1")
            d.Click("btnWindow")
            ' With no window manager the X window is the form's client area, placed at its location.
            Assert.Equal({known.Left, known.Top, known.ClientSize.Width, known.ClientSize.Height}.Select(Function(n) n.ToString()), d.Area())
        End Using
        d.Close()
    End Sub

    <Fact>
    Public Sub ConfigureKeepsTheCodecOptionsInTheCodecDataAcrossARestart()
        d.Open()
        d.Ctl(Of TabControl)("tabCtrl").SelectedIndex = 1
        d.Pick("cbVideoCodecs", "mjpeg")
        FormDriver.Answer(Sub() d.Click("btnConfig"),
            Function(f)
                If f.Text <> "mjpeg" Then Return Nothing
                ' Single requires the window to hold exactly one TextBox; pressing its
                ' AcceptButton keeps the typed options.
                f.Controls.OfType(Of TextBox)().Single().Text = "-q:v 3"
                f.AcceptButton.PerformClick()
                Return "OK"
            End Function)
        d.Close()
        ' Index 5 of data.txt holds the codec name, a space, then the options.
        Assert.Equal("mjpeg -q:v 3", File.ReadAllLines(Path.Combine(d.Folder, "data.txt"))(5))

        d.Open()
        d.Ctl(Of TabControl)("tabCtrl").SelectedIndex = 1
        Assert.Equal("mjpeg", d.Ctl(Of ComboBox)("cbVideoCodecs").SelectedItem)
        ' After the restart the window must show the saved options. Cancel is pressed first, and
        ' the text is read afterwards, so nothing is changed.
        Assert.Equal("-q:v 3", FormDriver.Answer(Sub() d.Click("btnConfig"),
            Function(f)
                If f.Text <> "mjpeg" Then Return Nothing
                f.CancelButton.PerformClick()
                Return f.Controls.OfType(Of TextBox)().Single().Text
            End Function))
        d.Close()
    End Sub

    <Fact>
    Public Sub ProfileButtonPutsTheChosenProfileInTheBox()
        Dim profile As String = Path.Combine(d.Folder, "custom.prx")
        File.WriteAllText(profile, "<profile/>")
        d.Open()
        d.Ctl(Of TabControl)("tabCtrl").SelectedIndex = 2
        ' Choose returns Nothing for any window that is not a file dialog, so Answer keeps polling
        ' until the dialog opens.
        FormDriver.Answer(Sub() d.Click("btnSelectProfile"), Function(f) FormDriver.Choose(f, profile))
        Assert.Equal(profile, d.Ctl(Of TextBox)("edProfile").Text)
        d.Close()
    End Sub

    <Fact>
    Public Sub BrowseNamesTheVideoFileWithTheFormatsExtension()
        d.Open()
        d.Pick("cbFormat", "WMV")
        ' The name is typed without an extension; the box is expected to get .wmv from the chosen
        ' format.
        FormDriver.Answer(Sub() d.Click("btnBrowse"), Function(f) FormDriver.Choose(f, Path.Combine(d.Folder, "clip")))
        Assert.Equal(Path.Combine(d.Folder, "clip.wmv"), d.Ctl(Of TextBox)("edVideoFile").Text)
        d.Close()
    End Sub

    <Fact>
    Public Sub StartTracesTheLoadedSettings()
        Dim lines As String() = {"10,20,320,240", "/tmp/x.avi", "Silence", "Silence", "1,0,1,1", "mjpeg", "mp2", "12", "3,1", "/tmp/p.prx"}
        File.WriteAllLines(Path.Combine(d.Folder, "data.txt"), lines)
        Using t As New TraceLines()
            d.Open()
            ' Trace output is joined with no separators, so the loaded lines must appear in it as
            ' one block, in file order, divided by newlines.
            Assert.Contains(String.Join(Environment.NewLine, lines), String.Concat(t.Lines))
        End Using
        d.Close()
    End Sub
End Class
