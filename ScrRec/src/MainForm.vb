' Drives a screen-recorder COM object from a Windows Forms window. Init loads saved settings,
' creates the recorder, subscribes a RecorderSink to its events through a connection point, and
' fills the device and codec lists. The Start, Pause, Stop and Play buttons call StartRec,
' PauseRec, StopRec and Play, which move m_State among stopped, running and paused; UpdateState
' then enables only the buttons that state allows. PrepareVideoRecorder copies the area, file,
' frame rate, cursor, audio and WMV options from the controls into the recorder before each fresh
' start. Combo box changes push names to the recorder at once, and on close the event link is
' released and the settings are saved to the same file.
Imports ScrRecXLib
Imports System.IO

Public Class MainForm

    ''' <summary>
    ''' Receives the recorder's events once Init has advised it on the connection point.
    ''' RecordingError is the only handler with a body; it stops recording through the owning form
    ''' and reports the error. The constructor stores that form so the handler can reach it.
    ''' </summary>
    Public Class RecorderSink
        Implements _IFMScrRecEvents

        Public Sub New(ByVal parent As MainForm)
            Me.parent = parent
        End Sub

        Public Sub EncodingComplete(ByVal duration As Integer) Implements ScrRecXLib._IFMScrRecEvents.EncodingComplete

        End Sub

        Public Sub EncodingError(ByVal lEventCode As Integer, ByVal lErrorCode As Integer) Implements ScrRecXLib._IFMScrRecEvents.EncodingError

        End Sub

        Public Sub EncodingProgress(ByVal percent As Integer) Implements ScrRecXLib._IFMScrRecEvents.EncodingProgress

        End Sub

        Public Sub RecordingComplete(ByVal duration As Integer) Implements ScrRecXLib._IFMScrRecEvents.RecordingComplete
        End Sub

        ''' <summary>
        ''' StopRec is called before the message box, so the state and buttons are already reset
        ''' while the user reads the error. The code is printed as eight hex digits, so 5 shows as
        ''' "0x00000005".
        ''' </summary>
        Public Sub RecordingError(ByVal lEventCode As Integer, ByVal lErrorCode As Integer) Implements ScrRecXLib._IFMScrRecEvents.RecordingError
            parent.StopRec()
            MessageBox.Show("Error Code: 0x" + lErrorCode.ToString("X8"), "ScrRecX")
        End Sub

        ''' <summary>
        ''' The form that created this sink; it is set once in the constructor and used only by
        ''' RecordingError.
        ''' </summary>
        Private parent As MainForm
    End Class

    ''' <summary>
    ''' Stopped is 0 and is the initial value of m_State. Running and Paused take the next values in
    ''' order.
    ''' </summary>
    Private Enum RecorderState
        rsStopped = 0
        rsRunning
        rsPaused
    End Enum


    ''' <summary>
    ''' A relative name, so the settings file is read and written in the process's current working
    ''' directory.
    ''' </summary>
    Private DATAFILE As String = "data.txt"
    Private DEFAULT_ALIGNMENT As Integer = 8
    Private DEFAULT_KEYFRAME_INTERVAL As Integer = 100
    Private m_Rec As FMScrRec
    Private m_RecOpt As New RecorderSettings
    ''' <summary>
    ''' Stays -1 until Advise fills it in Init. Unadvise must later be given this same value to
    ''' detach the sink.
    ''' </summary>
    Private m_nCookie As Integer = -1
    Private m_Sink As RecorderSink
    ''' <summary>
    ''' Stays Nothing when Init fails before FindConnectionPoint, and MainForm_FormClosed tests for
    ''' that case.
    ''' </summary>
    Private m_icp As System.Runtime.InteropServices.ComTypes.IConnectionPoint
    ''' <summary>
    ''' Changed only by StartRec, StopRec and PauseRec, each of which calls UpdateState after the
    ''' change.
    ''' </summary>
    Private m_State As RecorderState = RecorderState.rsStopped

    Private Function IsRunning() As Boolean
        Return (m_State = RecorderState.rsRunning)
    End Function

    Private Function IsStopped() As Boolean
        Return (m_State = RecorderState.rsStopped)
    End Function

    Private Function IsPaused() As Boolean
        Return (m_State = RecorderState.rsPaused)
    End Function


    ''' <summary>
    ''' Maps each state to enabled buttons. Running allows only Stop and Pause. Stopped allows Start
    ''' and the two area pickers. Paused allows Start, which resumes, and Stop. The area buttons
    ''' share bCanChange, so the capture area can be changed only while stopped.
    ''' </summary>
    Private Sub UpdateState()
        Dim bCanStart As Boolean = False
        Dim bCanStop As Boolean = False
        Dim bCanPause As Boolean = False
        Dim bCanChange As Boolean = False

        If IsRunning() Then
            bCanStart = False
            bCanStop = True
            bCanPause = True
            bCanChange = False
        ElseIf IsStopped() Then
            bCanStart = True
            bCanStop = False
            bCanPause = False
            bCanChange = True
        ElseIf IsPaused() Then
            bCanStart = True
            bCanStop = True
            bCanPause = False
            bCanChange = False
        End If

        btnStart.Enabled = bCanStart
        btnStop.Enabled = bCanStop
        btnPause.Enabled = bCanPause
        btnRect.Enabled = bCanChange
        btnWindow.Enabled = bCanChange
    End Sub

    ''' <summary>
    ''' Returns False after showing a message for an empty area or a blank file name. A non-numeric
    ''' text box makes Convert throw instead, and StartRec catches and shows that error. The area is
    ''' written to the recorder before the file check, so those values stay set even when this
    ''' returns False.
    ''' </summary>
    Private Function PrepareVideoRecorder() As Boolean
        Dim left As Integer = Convert.ToInt32(edLeft.Text)
        Dim top As Integer = Convert.ToInt32(edTop.Text)
        Dim width As Integer = Convert.ToInt32(edWidth.Text)
        Dim height As Integer = Convert.ToInt32(edHeight.Text)

        ' The recorder takes edges, not a size. Left 100 and width 640 give right 740.
        Dim right As Integer = left + width
        Dim bottom As Integer = top + height
        Dim r As New Rectangle(left, top, width, height)

        ' IsEmpty is true only when left, top, width and height are all zero. A zero width at a
        ' nonzero left passes this check.
        If r.IsEmpty Then
            MessageBox.Show("Empty Screen Area!")
            Return False
        End If

        m_Rec.Left = left
        m_Rec.Top = top
        m_Rec.Right = right
        m_Rec.Bottom = bottom
        m_Rec.VideoFormat = CType(cbFormat.SelectedIndex, UInteger)

        'don't forget to set it
        m_Rec.Alignment = CType(DEFAULT_ALIGNMENT, UInteger)

        ' Trim means a name made only of spaces counts as empty, but the untrimmed text is what
        ' gets stored.
        If edVideoFile.Text.Trim.Equals("") Then
            MessageBox.Show("Empty Video File!")
            Return False
        End If

        m_Rec.VideoFile = edVideoFile.Text

        ' The rate is clamped to the range 1 to 50: 0.5 becomes 1, 60 becomes 50, and 12.5 stays
        ' 12.5.
        Dim fps As Double = Convert.ToDouble(edFrameRate.Text)
        If fps <= 1 Then
            fps = 1
        End If
        If fps >= 50 Then
            fps = 50
        End If
        m_Rec.FramesPerSecond = fps

        'turn on cursor
        m_Rec.RecordCursor = 1
        If chkHighlightCursor.Checked Then
            m_Rec.HighlightCursor = 1
        Else
            m_Rec.HighlightCursor = 0
        End If

        ' ToWin32 gives the color as a Win32 COLORREF integer, which is cast to the unsigned type
        ' the property takes.
        m_Rec.HighlightColor = CType(ColorTranslator.ToWin32(Color.LightGreen), UInteger)
        m_Rec.FlashingBorder = 1
        m_Rec.CaptureLayeredWindows = 0

        m_Rec.KeyFrameInterval = CType(DEFAULT_KEYFRAME_INTERVAL, UInteger)

        If chkFollowMouse.Checked Then
            m_Rec.FollowMouse = 1
        Else
            m_Rec.FollowMouse = 0
        End If


        ' Audio
        If chkRecordSound.Checked Then
            m_Rec.RecordAudio = 1
        Else
            m_Rec.RecordAudio = 0
        End If

        ' Index 1 is "WMV" in the list Init builds, so these quality and profile settings are
        ' written only for WMV output.
        If cbFormat.SelectedIndex = 1 Then
            If chkCustomProfile.Checked Then
                m_Rec.WMQuality = 100
                m_Rec.WMCustomProfile = edProfile.Text
            Else
                ' The track bar value is offset by one, so a value of 0 becomes quality 1.
                m_Rec.WMQuality = CType(tbQuality.Value + 1, UInteger)
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns False when already running, when PrepareVideoRecorder rejects the settings, or when
    ''' anything throws. An exception is shown in a message box and leaves m_State unchanged.
    ''' </summary>
    Private Function StartRec() As Boolean
        If IsRunning() Then
            Return False
        End If


        Try
            ' Settings are prepared only from the stopped state. From paused, Start(0) is called
            ' directly, so the recording resumes with the settings it began with.
            If IsStopped() AndAlso Not PrepareVideoRecorder() Then Return False
            m_Rec.Start(0)
            ' The state changes only after Start returns, so a failed start leaves the buttons as
            ' they were.
            m_State = RecorderState.rsRunning
            UpdateState()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return False
        End Try

        Return True
    End Function

    Private Function StopRec() As Boolean
        If IsStopped() Then
            Return False
        End If

        Try
            ' State and buttons change before Stop is called, so a later call, such as the one
            ' from RecordingError, returns at the check above. If Stop throws, the state still
            ' stays Stopped, and its message is shown.
            m_State = RecorderState.rsStopped
            UpdateState()
            m_Rec.Stop()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Only a running recording can be paused. m_State changes only after Pause succeeds, so if
    ''' Pause throws, the state stays Running.
    ''' </summary>
    Private Function PauseRec() As Boolean
        If Not IsRunning() Then
            Return False
        End If


        Try
            m_Rec.Pause()
            m_State = RecorderState.rsPaused
            UpdateState()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Allowed only while stopped, so a file still being written is not opened. The path is passed
    ''' to Process.Start, and any failure, including an empty path, is shown in a message box.
    ''' </summary>
    Private Function Play() As Boolean
        If Not IsStopped() Then
            Return False
        End If

        Try
            System.Diagnostics.Process.Start(edVideoFile.Text)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Returns False when the recorder reports no audio devices, leaving the combo untouched so
    ''' Init can disable the audio controls. Otherwise it lists every device and selects the name
    ''' saved in the settings, or the first entry.
    ''' </summary>
    Private Function FillAudioDevicesCombo() As Boolean
        Dim cb As ComboBox = cbAudioDevices
        Dim bFound As Boolean = False
        Dim DeviceNumber As Integer

        DeviceNumber = CType(m_Rec.AudioDeviceCount, Integer)
        If DeviceNumber = 0 Then
            Return False
        End If

        cb.Items.Clear()
        cb.BeginUpdate()

        Try
            Dim s As String
            Dim i As Integer
            For i = 0 To DeviceNumber - 1
                s = m_Rec.GetAudioDeviceNameByIndex(i)
                cb.Items.Add(s)

                ' Setting SelectedIndex here raises SelectedIndexChanged, which runs
                ' OnAudioDeviceChanged during the fill. If two devices share the saved name, the
                ' last one stays selected.
                If s.Equals(m_RecOpt.m_strAudioDevice) Then
                    'found Previous Device
                    bFound = True
                    cb.SelectedIndex = i
                End If
            Next

            ' DeviceNumber is always above 0 here because of the early return, so this only covers
            ' the case where the saved name was not found.
            If (DeviceNumber > 0) And (Not bFound) Then
                cb.SelectedIndex = 0
            End If


            ' With a single device there is nothing to choose, so the box is shown disabled.
            cb.Enabled = (DeviceNumber > 1)
        Finally
            cb.EndUpdate()
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Lists the inputs of the device currently selected in cbAudioDevices. When bSetAudioInput is
    ''' True it reselects the saved input by name; otherwise, or when no name matches, it selects
    ''' the first input.
    ''' </summary>
    Private Sub FillAudioInputsCombo(ByVal bSetAudioInput As Boolean)
        Dim cb As ComboBox = cbAudioInputs
        Dim InputsNumber As Integer
        Dim curDevice As Integer = cbAudioDevices.SelectedIndex
        Dim bFound As Boolean = False

        InputsNumber = m_Rec.GetAudioInputCount(curDevice)
        cb.Items.Clear()
        cb.BeginUpdate()

        Try
            Dim s As String
            Dim i As Integer
            For i = 0 To InputsNumber - 1
                s = m_Rec.GetAudioInputNameByIndex(curDevice, i)
                cb.Items.Add(s)

                If bSetAudioInput And s.Equals(m_RecOpt.m_strAudioInput) Then
                    'found Previous Input
                    bFound = True
                    cb.SelectedIndex = i
                End If
            Next

            If (InputsNumber > 0) And (Not bFound) Then
                cb.SelectedIndex = 0
            End If

            cb.Enabled = (InputsNumber > 1)
            ' Sends the chosen input to the recorder directly. If the device has no inputs,
            ' nothing is selected and the recorder's input name is left as it was.
            If (cb.SelectedItem IsNot Nothing) Then
                m_Rec.AudioInputName = cb.SelectedItem.ToString
            End If
        Finally
            cb.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Sends the selected device name to the recorder before rebuilding the input list, so the list
    ''' is built for the new device.
    ''' </summary>
    Private Sub OnAudioDeviceChanged(ByVal bSetAudioInput As Boolean)
        m_Rec.AudioDeviceName = cbAudioDevices.SelectedItem.ToString

        FillAudioInputsCombo(bSetAudioInput)
    End Sub

    ''' <summary>
    ''' Selects the codec whose name matches the recorder's current codec. If saved codec data is
    ''' present it is applied first, and the name is read again so the saved codec is chosen. If
    ''' applying it throws, the error is ignored and the earlier name is kept.
    ''' </summary>
    Private Sub FillVideoCodecsCombo()
        Dim cb As ComboBox = cbVideoCodecs
        Dim codecsNumber As Integer
        Dim curCodecName As String
        Dim bFound As Boolean = False

        codecsNumber = CType(m_Rec.VideoCodecCount, Integer)
        curCodecName = m_Rec.VideoCodecName

        'load saved codec data
        If Not m_RecOpt.m_strVideoCodecData.Equals("") Then
            Try
                m_Rec.VideoCodecData = m_RecOpt.m_strVideoCodecData
                curCodecName = m_Rec.VideoCodecName
            Catch e As Exception
            End Try
        End If

        cb.Items.Clear()
        cb.BeginUpdate()

        Try
            Dim s As String
            Dim i As Integer
            For i = 0 To codecsNumber - 1
                s = m_Rec.GetVideoCodecNameByIndex(i)
                cb.Items.Add(s)

                If s.Equals(curCodecName) Then
                    'found Current Codec
                    bFound = True
                    cb.SelectedIndex = i
                End If
            Next

            If (codecsNumber > 0) And (Not bFound) Then
                cb.SelectedIndex = 0
            End If

            cb.Enabled = (codecsNumber > 1)
        Finally
            cb.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as FillVideoCodecsCombo, using the recorder's audio codec list, name
    ''' and saved audio codec data.
    ''' </summary>
    Private Sub FillAudioCodecsCombo()
        Dim cb As ComboBox = cbAudioCodecs
        Dim audioCodecsNumber As Integer
        Dim curCodecName As String
        Dim bFound As Boolean = False

        audioCodecsNumber = CType(m_Rec.AudioCodecCount, Integer)
        curCodecName = m_Rec.AudioCodecName

        'load saved codec data
        If Not m_RecOpt.m_strAudioCodecData.Equals("") Then
            Try
                m_Rec.AudioCodecData = m_RecOpt.m_strAudioCodecData
                curCodecName = m_Rec.AudioCodecName
            Catch e As Exception
            End Try
        End If

        cb.Items.Clear()
        cb.BeginUpdate()

        Try
            Dim s As String
            Dim i As Integer
            For i = 0 To audioCodecsNumber - 1
                s = m_Rec.GetAudioCodecNameByIndex(i)
                cb.Items.Add(s)

                If s.Equals(curCodecName) Then
                    'found Current Codec
                    bFound = True
                    cb.SelectedIndex = i
                End If
            Next

            If (audioCodecsNumber > 0) And (Not bFound) Then
                cb.SelectedIndex = 0
            End If

            cb.Enabled = (audioCodecsNumber > 1)
        Finally
            cb.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' The order matters here. Settings must load before the controls are filled from them, and the
    ''' recorder must exist before its events, devices and codecs are queried. UpdateState runs last
    ''' so the buttons match the stopped state.
    ''' </summary>
    Private Sub Init()
        m_RecOpt.LoadFromFile(DATAFILE)
        m_RecOpt.Trace()

        m_Rec = New FMScrRec
        m_Rec.SetTraceLevel(9)
        m_Sink = New RecorderSink(Me)
        ' The recorder is cast to IConnectionPointContainer to find the connection point for the
        ' _IFMScrRecEvents interface, identified by its GUID. Advise attaches the sink and returns
        ' the cookie that Unadvise needs later.
        Dim icpc As System.Runtime.InteropServices.ComTypes.IConnectionPointContainer = CType(m_Rec, System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)
        Dim riid As Guid = GetType(_IFMScrRecEvents).GUID
        icpc.FindConnectionPoint(riid, m_icp)
        m_icp.Advise(m_Sink, m_nCookie)
        lblVersion.Text = m_Rec.VersionString

        ' A negative saved left edge means no area was saved, so the text boxes keep the values
        ' they already hold.
        If m_RecOpt.m_nLeft >= 0 Then
            edLeft.Text = m_RecOpt.m_nLeft.ToString()
            edTop.Text = m_RecOpt.m_nTop.ToString()
            edWidth.Text = m_RecOpt.m_nWidth.ToString()
            edHeight.Text = m_RecOpt.m_nHeight.ToString()
        End If

        edVideoFile.Text = m_RecOpt.m_strVideoFile

        If FillAudioDevicesCombo() Then
            OnAudioDeviceChanged(True)
        Else
            cbAudioDevices.Enabled = False
            cbAudioInputs.Enabled = False
            chkRecordSound.Checked = False
            m_RecOpt.m_bRecordSound = False
        End If

        ' Video
        cbFormat.Items.Clear()
        cbFormat.Items.Add("AVI")
        cbFormat.Items.Add("WMV")
        ' The list was just cleared, so this always changes the index and runs UpdateVideoFile.
        ' That rewrites the loaded file name's extension to match the saved format.
        cbFormat.SelectedIndex = CType(m_RecOpt.m_nFormat, Integer)
        chkRecordSound.Checked = m_RecOpt.m_bRecordSound
        chkHighlightCursor.Checked = m_RecOpt.m_bHighlightCursor
        chkFollowMouse.Checked = m_RecOpt.m_bFollowMouse

        ' Codecs
        FillVideoCodecsCombo()
        FillAudioCodecsCombo()

        edFrameRate.Text = m_RecOpt.m_nFrameRate.ToString()
        ' Setting Value outside the track bar's Minimum to Maximum range throws, and MainForm_Load
        ' catches the error.
        tbQuality.Value = CType(m_RecOpt.m_nWmvQuality, Integer)
        chkCustomProfile.Checked = m_RecOpt.m_bCustomProfile
        edProfile.Text = m_RecOpt.m_strProfile

        UpdateState()
    End Sub

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting the minimum and maximum size to the current size keeps the window from being
        ' resized.
        Me.MinimumSize = Me.Size
        Me.MaximumSize = Me.Size
        Try
            Init()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Me.Close()
        End Try
    End Sub

    Private Sub MainForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        'clean up
        ' Without the connection point Init failed before it filled the boxes, so there is nothing
        ' to release or save.
        If m_icp Is Nothing Then Return
        ' Detaches the sink using the cookie from Advise, before the settings are saved.
        m_icp.Unadvise(m_nCookie)

        'save settings
        m_RecOpt.m_nLeft = Convert.ToInt32(edLeft.Text)
        m_RecOpt.m_nTop = Convert.ToInt32(edTop.Text)
        m_RecOpt.m_nWidth = Convert.ToInt32(edWidth.Text)
        m_RecOpt.m_nHeight = Convert.ToInt32(edHeight.Text)
        m_RecOpt.m_strVideoFile = edVideoFile.Text
        ' The device and input names are read from the recorder rather than from the combos, so
        ' they reflect what the last change handlers sent.
        m_RecOpt.m_strAudioDevice = m_Rec.AudioDeviceName
        m_RecOpt.m_strAudioInput = m_Rec.AudioInputName
        m_RecOpt.m_nFormat = CType(cbFormat.SelectedIndex, UInteger)
        m_RecOpt.m_bRecordSound = chkRecordSound.Checked
        m_RecOpt.m_bHighlightCursor = chkHighlightCursor.Checked
        m_RecOpt.m_bFollowMouse = chkFollowMouse.Checked

        m_RecOpt.m_strVideoCodecData = m_Rec.VideoCodecData
        m_RecOpt.m_strAudioCodecData = m_Rec.AudioCodecData

        ' A fraction, which PrepareVideoRecorder accepts, is saved rounded to a whole number.
        m_RecOpt.m_nFrameRate = Convert.ToUInt32(Convert.ToDouble(edFrameRate.Text))
        m_RecOpt.m_nWmvQuality = Convert.ToUInt32(tbQuality.Value)
        m_RecOpt.m_bCustomProfile = chkCustomProfile.Checked
        m_RecOpt.m_strProfile = edProfile.Text

        m_RecOpt.SaveToFile(DATAFILE)
    End Sub

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        m_Rec.Dummy()
    End Sub

    Private Sub ShowScreenArea(ByVal r As Rectangle)
        edLeft.Text = r.Left.ToString()
        edTop.Text = r.Top.ToString()
        edWidth.Text = r.Width.ToString()
        edHeight.Text = r.Height.ToString()
    End Sub

    Private Sub btnRect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRect.Click
        If Not IsStopped() Then
            Return
        End If

        Dim l As Integer = 0
        Dim t As Integer = 0
        Dim r As Integer = 0
        Dim b As Integer = 0

        Me.Hide()
        ' The form is hidden while the user picks an area. SelectRectangle returns the chosen
        ' edges in l, t, r and b.
        m_Rec.SelectRectangle(l, t, r, b)
        Me.Show()

        ' Edges are turned back into a size. For example, l = 100 and r = 740 give width 640.
        ShowScreenArea(New Rectangle(l, t, r - l, b - t))
    End Sub

    Private Sub btnWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWindow.Click
        If Not IsStopped() Then
            Return
        End If

        Dim l As Integer = 0
        Dim t As Integer = 0
        Dim r As Integer = 0
        Dim b As Integer = 0

        Me.Hide()
        m_Rec.SelectWindow(l, t, r, b)
        Me.Show()

        ShowScreenArea(New Rectangle(l, t, r - l, b - t))
    End Sub

    ''' <summary>
    ''' Keeps the directory and base name and replaces the extension with the one for the chosen
    ''' format. A blank box is left alone.
    ''' </summary>
    Private Sub UpdateVideoFile()
        Dim videoPath As String = edVideoFile.Text.Trim
        If (Not videoPath.Equals("")) Then
            ' For example, "videos\clip.avi" becomes "videos\clip.wmv" when WMV is chosen. A bare
            ' "clip" with no directory combines with "" to give "clip.wmv".
            videoPath = Path.Combine(If(Path.GetDirectoryName(videoPath), ""), Path.GetFileNameWithoutExtension(videoPath))
            If (cbFormat.SelectedIndex = 0) Then
                videoPath += ".avi"
            Else
                videoPath += ".wmv"
            End If
            edVideoFile.Text = videoPath
        End If
    End Sub

    ''' <summary>
    ''' The filter and default extension follow the format selected at the moment. With AddExtension
    ''' set, a name typed without an extension gets that default extension.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim dlg As SaveFileDialog = New SaveFileDialog

        If (cbFormat.SelectedIndex = 0) Then
            dlg.DefaultExt = "avi"
            dlg.Filter = "Video Files (*.avi)|*.avi"
        Else
            dlg.DefaultExt = "wmv"
            dlg.Filter = "Video Files (*.wmv)|*.wmv"
        End If

        dlg.AddExtension = True
        dlg.OverwritePrompt = True

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            edVideoFile.Text = dlg.FileName
        End If

    End Sub

    Private Sub btnSelectProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectProfile.Click
        Dim dlg As OpenFileDialog = New OpenFileDialog

        dlg.DefaultExt = "prx"
        dlg.Filter = "Windows Media Profiles (*.prx)|*.prx"

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            edProfile.Text = dlg.FileName
        End If

    End Sub

    Private Sub cbAudioDevices_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAudioDevices.SelectedIndexChanged
        OnAudioDeviceChanged(True)
    End Sub

    Private Sub cbAudioInputs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAudioInputs.SelectedIndexChanged
        m_Rec.AudioInputName = cbAudioInputs.SelectedItem.ToString()
    End Sub

    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click
        ' Looks up the codec's index by the selected name. A negative index means no match, so no
        ' configuration dialog opens. The form's handle is passed so the codec's dialog can use
        ' this window as its owner.
        Dim nVideoCodecIndex As Integer = m_Rec.GetVideoCodecIndexByName(cbVideoCodecs.SelectedItem.ToString())
        If nVideoCodecIndex >= 0 Then
            m_Rec.ConfigureVideoCodec(nVideoCodecIndex, CType(Me.Handle, Integer))
        End If
    End Sub

    Private Sub cbVideoCodecs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbVideoCodecs.SelectedIndexChanged
        m_Rec.VideoCodecName = cbVideoCodecs.SelectedItem.ToString()
    End Sub

    Private Sub cbAudioCodecs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAudioCodecs.SelectedIndexChanged
        m_Rec.AudioCodecName = cbAudioCodecs.SelectedItem.ToString()
    End Sub

    Private Sub cbFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFormat.SelectedIndexChanged
        UpdateVideoFile()
    End Sub

    ''' <summary>
    ''' Closing is refused while a recording is running or paused. The user must stop it first, so
    ''' MainForm_FormClosed never saves settings in the middle of a recording.
    ''' </summary>
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Not IsStopped() Then
            e.Cancel = True
        End If
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        StartRec()
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        StopRec()
    End Sub

    Private Sub btnPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPause.Click
        PauseRec()
    End Sub

    Private Sub btnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay.Click
        Play()
    End Sub
End Class
