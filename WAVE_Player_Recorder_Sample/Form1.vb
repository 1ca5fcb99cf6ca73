' A Windows Forms test panel that drives a wave-audio control: it records from and plays to a
' device picked in a combo box, using one file path from a text box. Form1_Load builds a shared
' 16-bit mono 8000 Hz PCM format and lists the devices, and both the record and prescreen paths
' use that format. Button handlers start, pause and stop the control and append a timestamped line
' to txtResults. The control's DoneRecord and DonePlayEvent events re-enable the controls that a
' successful start disabled. During playback, a 100 ms timer polls the playback position into a
' slider and a label.
Imports WAV_Player_Recorder

Public Class Form1

    ''' <summary>
    ''' Interval is 100 ms, so while enabled the position display refreshes about ten times per
    ''' second.
    ''' </summary>
    Dim tmSlider As New System.Timers.Timer(100)


    ''' <summary>
    ''' Elapsed handler for tmSlider; it copies the control's slider position and the elapsed
    ''' seconds, formatted by the control, into the UI. It is only active between a successful
    ''' PlayStart and cmdStop.
    ''' </summary>
    Public Sub TimerFired(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        cSlider1.Value = Me.AxcWave1.GetPositionSlider
        Me.lblCurrentPositionSec.Text = Me.AxcWave1.GetSecondsAsTimeString(Me.AxcWave1.GetPositionSeconds)
    End Sub


    ''' <summary>
    ''' Format shared by the record and prescreen calls, so recording and prescreen use the same
    ''' format.
    ''' </summary>
    Dim WaveFormat_PCM As WaveFormat

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim y As Long
        Dim DevDetails As New WaveDeviceDetails
        Dim res As String

        'initialise the control
        AxcWave1.Init("Trial Mode.")

        ' The handler is attached once and runs on the form's thread; the timer starts disabled
        ' and only a successful PlayStart enables it.
        AddHandler tmSlider.Elapsed, AddressOf Me.TimerFired
        tmSlider.SynchronizingObject = Me

        ' Plain PCM; cbSize 0 below means no extra format bytes follow.
        WaveFormat_PCM.wFormatTag = WaveTags.WAVE_FORMAT_PCM
        WaveFormat_PCM.nChannels = 1
        WaveFormat_PCM.wBitsPerSample = 16
        WaveFormat_PCM.nSamplesPerSec = 8000
        ' Bytes per sample frame: 1 channel * (16 / 8) = 2. The division is floating point in VB
        ' and is converted back when assigned.
        WaveFormat_PCM.nBlockAlign = WaveFormat_PCM.nChannels * (WaveFormat_PCM.wBitsPerSample / 8)
        ' Bytes per second: 8000 samples * 2 bytes = 16000.
        WaveFormat_PCM.nAvgBytesPerSec = WaveFormat_PCM.nSamplesPerSec * WaveFormat_PCM.nBlockAlign
        WaveFormat_PCM.cbSize = 0

        ' Combo item N is device N, so later code passes cboDevices.SelectedIndex directly as the
        ' device index.
        For y = 0 To AxcWave1.NumOfWaveDevices() - 1
            AxcWave1.GetDetailsDevice(CInt(y), DevDetails)
            res = DevDetails.DeviceName & _
                  " - " & CStr(DevDetails.DeviceFormat)
            cboDevices.Items.Add(CStr(y) & _
                " - " & res)
        Next

        ' At least one device must be listed; with an empty list, setting index 0 raises
        ' ArgumentOutOfRangeException.
        cboDevices.SelectedIndex = 0

        txtAudioFile.Text = "C:\wave_file.wav"
        chkMeterIn.Checked = True
    End Sub

    ''' <summary>
    ''' The timer is disposed first so it stops polling before the control is deinitialised.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        tmSlider.Dispose()
        AxcWave1.DeInit()
    End Sub

    Private Sub cmdFileDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFileDetails.Click
        Dim Err As Long
        Dim wf As WaveFileDetails

        ' A nonzero return is an error code, which is turned into text by WaveOutErrText; zero
        ' means wf was filled.
        Err = AxcWave1.GetDetailsWaveFile(txtAudioFile.Text, wf)
        If Err Then
            txtResults.Text = txtResults.Text & CStr(Now) & ": Error GetDetailsWaveFile ." & AxcWave1.WaveOutErrText(CInt(Err)) & ControlChars.NewLine
            Exit Sub
        End If

        txtResults.Text = txtResults.Text & CStr(Now) & ":" & ControlChars.NewLine
        txtResults.Text = txtResults.Text & "FileName: " & wf.FileName & ControlChars.NewLine
        txtResults.Text = txtResults.Text & "FilePath: " & wf.FilePath & ControlChars.NewLine
        ' FileLen reads the size from disk, of the file that the control has just read.
        txtResults.Text = txtResults.Text & "FileLen: " & FileLen(txtAudioFile.Text) & ControlChars.NewLine
        txtResults.Text = txtResults.Text & "SecondsLength: " & CStr(wf.SecondsLength) & ControlChars.NewLine
        txtResults.Text = txtResults.Text & "cbSize: " & CInt(wf.cbSize) & ControlChars.NewLine
        txtResults.Text = txtResults.Text & "wFormatTag: " & CInt(wf.wFormatTag) & ControlChars.NewLine
        txtResults.Text = txtResults.Text & "nAvgBytesPerSec: " & CStr(wf.nAvgBytesPerSec) & ControlChars.NewLine
        txtResults.Text = txtResults.Text & "nBlockAlign: " & CInt(wf.nBlockAlign) & ControlChars.NewLine
        txtResults.Text = txtResults.Text & "nChannels: " & CInt(wf.nChannels) & ControlChars.NewLine
        txtResults.Text = txtResults.Text & "nSamplesPerSec: " & CStr(wf.nSamplesPerSec) & ControlChars.NewLine
        txtResults.Text = txtResults.Text & "wBitsPerSample: " & CInt(wf.wBitsPerSample) & ControlChars.NewLine
    End Sub
    ''' <summary>
    ''' Toggles input metering right away; cmdRecord_Click applies the checked state again just
    ''' before recording.
    ''' </summary>
    Private Sub chkMeterIn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMeterIn.CheckedChanged
        If chkMeterIn.Checked Then
            AxcWave1.MeterIn = True
            txtResults.Text = txtResults.Text & CStr(Now) & ": MeterIn=True." & ControlChars.NewLine
        Else
            AxcWave1.MeterIn = False
            txtResults.Text = txtResults.Text & CStr(Now) & ": MeterIn=False." & ControlChars.NewLine
        End If
    End Sub

    Private Sub chkPreScreen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPreScreen.CheckedChanged
        If chkPreScreen.Checked Then
            ' Channel 0 is passed here; cmdRecord_Click passes its own channel variable instead.
            AxcWave1.PreScreenOpen(WaveFormat_PCM, 0)
            txtResults.Text = txtResults.Text & CStr(Now) & ": PreScreenOpen." & ControlChars.NewLine
        Else
            AxcWave1.PreScreenClose()
            txtResults.Text = txtResults.Text & CStr(Now) & ": PreScreenClose." & ControlChars.NewLine
        End If
    End Sub

    ''' <summary>
    ''' Before RecordStart it pushes the current checkbox choices for silence cutting, metering and
    ''' prescreen to the control, so these settings are in place when recording begins.
    ''' </summary>
    Private Sub cmdRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRecord.Click
        Dim Err As Long
        Dim channel As Long

        If chkCutSilence.Checked Then
            AxcWave1.CutSilence = True
            AxcWave1.CutSilenceVal = 20
            txtResults.Text = txtResults.Text & CStr(Now) & ": CutSilence=True, Val=20." & ControlChars.NewLine
        Else
            AxcWave1.CutSilence = False
        End If

        ' Only the checked case is applied here; the unchecked state is left as
        ' chkMeterIn_CheckedChanged set it.
        If chkMeterIn.Checked Then
            AxcWave1.MeterIn = True
            txtResults.Text = txtResults.Text & CStr(Now) & ": MeterIn=True." & ControlChars.NewLine
        End If

        If chkPreScreen.Checked Then
            AxcWave1.PreScreenOpen(WaveFormat_PCM, CInt(channel))
            txtResults.Text = txtResults.Text & CStr(Now) & ": PreScreenOpen." & ControlChars.NewLine
        Else
            AxcWave1.PreScreenClose()
            txtResults.Text = txtResults.Text & CStr(Now) & ": PreScreenClose." & ControlChars.NewLine
        End If

        ' Records from the selected device into the path in txtAudioFile, using the shared PCM
        ' format.
        Err = AxcWave1.RecordStart(cboDevices.SelectedIndex, txtAudioFile.Text, WaveFormat_PCM, 1600)
        If Err Then
            txtResults.Text = txtResults.Text & CStr(Now) & ": Error RecordStart ." & AxcWave1.WaveOutErrText(CInt(Err)) & ControlChars.NewLine
        Else
            txtResults.Text = txtResults.Text & CStr(Now) & ": RecordStart Success." & ControlChars.NewLine
            ' These stay disabled until the DoneRecord event turns them back on.
            chkCutSilence.Enabled = False
            cmdFileDetails.Enabled = False
        End If
    End Sub

    Private Sub cmdStopRec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStopRec.Click
        AxcWave1.RecordStop()
        txtResults.Text = txtResults.Text & CStr(Now) & ": RecordStop Success." & ControlChars.NewLine
    End Sub
    Private Sub cmdPauseIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPauseIn.Click
        AxcWave1.RecordPause()
        txtResults.Text = txtResults.Text & CStr(Now) & ": RecordPause." & ControlChars.NewLine
    End Sub

    Private Sub cmdUnPauseIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUnPauseIn.Click
        ' Unpause is only sent while the input is actually paused, so a stray click has no effect.
        If AxcWave1.IsPausedIn Then
            AxcWave1.RecordUnPause()
            txtResults.Text = txtResults.Text & CStr(Now) & ": RecordUnPause." & ControlChars.NewLine
        End If
    End Sub

    Private Sub cmdPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlay.Click
        Dim Err As Long
        Dim WaveDetails As WaveFileDetails

        ' A second Play click during playback returns early and does not restart the file or the
        ' timer.
        If AxcWave1.IsPlaying Then Exit Sub

        ' The file details are read first so SecondsLength can fill the total-length label once
        ' playback succeeds.
        Err = AxcWave1.GetDetailsWaveFile(txtAudioFile.Text, WaveDetails)


        Err = AxcWave1.PlayStart(txtAudioFile.Text, cboDevices.SelectedIndex, 8000)
        If Err Then
            txtResults.Text = txtResults.Text & CStr(Now) & ": Error Play Start:" & AxcWave1.WaveOutErrText(CInt(Err)) & ControlChars.NewLine
        Else
            Me.lbTotalLengthSec.Text = AxcWave1.GetSecondsAsTimeString(WaveDetails.SecondsLength)
            ' Starts position polling; cmdStop_Click is what turns it off again.
            Me.tmSlider.Enabled = True
            txtResults.Text = txtResults.Text & ControlChars.NewLine & CStr(Now) & ": PlayeStart Success." & ControlChars.NewLine
            cmdFileDetails.Enabled = False
        End If
    End Sub

    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        Dim Err As Long

        ' Any error from PlayStop is logged, but the timer and slider are reset in every case
        ' below.
        Err = AxcWave1.PlayStop()
        If Err Then
            txtResults.Text = txtResults.Text & CStr(Now) & ": Error PlayStop ." & AxcWave1.WaveOutErrText(CInt(Err)) & ControlChars.NewLine
        End If
        Me.tmSlider.Enabled = False
        Me.cSlider1.Value = 0

        txtResults.Text = txtResults.Text & CStr(Now) & ": PlayStop Success." & ControlChars.NewLine
    End Sub

    Private Sub cmdPauseOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPauseOut.Click
        AxcWave1.PlayPause()
        txtResults.Text = txtResults.Text & CStr(Now) & ": PlayPause." & ControlChars.NewLine
    End Sub
    Private Sub cmdUnPauseOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUnPauseOut.Click
        AxcWave1.PlayUnPause()
        txtResults.Text = txtResults.Text & CStr(Now) & ": PlayUnPause." & ControlChars.NewLine
    End Sub
    ''' <summary>
    ''' Copies the control's input level into the progress bar; the value has to fall within
    ''' prgMeter's Minimum..Maximum or assigning it throws.
    ''' </summary>
    Private Sub AxcWave1_InMeter(ByVal sender As Object, ByVal e As AxWAV_Player_Recorder.__cWave_InMeterEvent) Handles AxcWave1.InMeter
        prgMeter.Value = CInt(e.meter)
    End Sub

    ''' <summary>
    ''' Fired by the control when recording ends; re-enables what a successful RecordStart disabled.
    ''' </summary>
    Private Sub AxcWave1_DoneRecord(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxcWave1.DoneRecord
        chkCutSilence.Enabled = True
        txtResults.Text = txtResults.Text & CStr(Now) & ": DoneRecord Event." & ControlChars.NewLine
        cmdFileDetails.Enabled = True
    End Sub

    Private Sub tmSlider_Disposed(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.cSlider1.Value = Me.AxcWave1.GetPositionSlider
        Me.lblCurrentPositionSec.Text = Me.AxcWave1.GetSecondsAsTimeString(Me.AxcWave1.GetPositionSeconds)
    End Sub

    ''' <summary>
    ''' Re-enables file details after playback ends; the slider timer is left as it is here.
    ''' </summary>
    Private Sub AxcWave1_DonePlayEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxcWave1.DonePlayEvent
        cmdFileDetails.Enabled = True
        txtResults.Text = txtResults.Text & CStr(Now) & ": DonePlay Event." & ControlChars.NewLine
    End Sub

    ''' <summary>
    ''' Each appended log line raises this event, which keeps the newest line in view.
    ''' </summary>
    Private Sub txtResults_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtResults.TextChanged
        txtResults.SelectionLength = 0
        ' Math.Max guards empty text: with a length of 0, Len - 1 is -1, and the caret is clamped
        ' to 0.
        txtResults.SelectionStart = Math.Max(Len(txtResults.Text) - 1, 0)
        txtResults.ScrollToCaret()
    End Sub
End Class
