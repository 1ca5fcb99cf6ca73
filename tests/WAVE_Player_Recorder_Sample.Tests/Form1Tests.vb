''' <summary>
''' The wave player/recorder sample, through Form1 and the stand-in control.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test gets a fresh form and
    ''' a fresh, not-yet-created recording path.
    ''' </summary>
    Private ReadOnly window As New Form1()
    Private ReadOnly recorded As String = Wave.TempFile()

    Public Sub New()
        ' Clears both variables so values set by an earlier test do not carry over. Tests that
        ' need input audio or captured output set them again.
        Environment.SetEnvironmentVariable("WAVE_IN_FILE", Nothing)
        Environment.SetEnvironmentVariable("WAVE_OUT_FILE", Nothing)
        window.Show()
        ' Lets the messages queued by showing the form run before the tests start touching its
        ' controls.
        Wave.Pump(50)
        ' Every Record call writes to this path unless a test changes the text box first.
        window.txtAudioFile.Text = recorded
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing here also stops any recording or playback a test left running, as
        ' CloseStopsWhatRuns checks.
        window.Close()
    End Sub

    Private ReadOnly Property Log() As String
        Get
            Return window.txtResults.Text
        End Get
    End Property

    ''' <summary>
    ''' Records for roughly the given time. It then waits up to PumpUntil's default 5000 ms for the
    ''' DoneRecord line, and checks that the details button is off during recording and back on
    ''' afterwards.
    ''' </summary>
    Private Sub Record(ByVal milliseconds As Integer)
        window.cmdRecord.PerformClick()
        Assert.False(window.cmdFileDetails.Enabled)
        Wave.Pump(milliseconds)
        window.cmdStopRec.PerformClick()
        ' DoneRecord arrives through the message loop, so it only shows up while messages are
        ' pumped.
        Assert.True(Wave.PumpUntil(Function() Log.Contains("DoneRecord Event")))
        Assert.True(window.cmdFileDetails.Enabled)
    End Sub

    ''' <summary>
    ''' Only the start is checked here. Callers wait for DonePlay themselves, with their own
    ''' timeouts.
    ''' </summary>
    Private Sub Play(ByVal file As String)
        window.txtAudioFile.Text = file
        window.cmdPlay.PerformClick()
        Assert.Contains("PlayeStart Success", Log)
    End Sub

    <Fact>
    Public Sub OpenListsTheDeviceWithTheMeterOn()
        ' Exactly one device is listed, at index 0.
        Assert.StartsWith("0 - " & AudioStubs.SoundDevices.DeviceName & " - ", CStr(Assert.Single(window.cboDevices.Items)))
        Assert.True(window.chkMeterIn.Checked)
    End Sub

    <Fact>
    Public Sub RecordAndStopWritesWhatTheInputHears()
        Dim tone As String = Wave.Tone(3)
        Environment.SetEnvironmentVariable("WAVE_IN_FILE", tone)
        Record(1000)
        Dim output As Wave = Wave.Read(recorded)
        Assert.Equal(New Integer() {8000, 16, 1}, New Integer() {output.Rate, output.Bits, output.Channels})
        ' At 8000 Hz, 1000 ms is about 8000 samples. The range allows timing slack either way, and
        ' it stays well under the tone's 24000.
        Assert.InRange(output.Samples.Length, 6400, 12000)
        ' The file must be the opening of the input tone, sample for sample.
        Assert.Equal(Wave.Read(tone).Samples.Take(output.Samples.Length), output.Samples)
        ' [^$]* spans any characters other than '$', line breaks included, so the three lines must
        ' appear in this order.
        Assert.Matches("RecordStart Success[^$]*RecordStop Success[^$]*DoneRecord Event", Log)
    End Sub

    <Fact>
    Public Sub PauseLeavesOutThePausedTime()
        ' Five seconds of tone, so the input does not run out during the roughly two seconds this
        ' test runs.
        Environment.SetEnvironmentVariable("WAVE_IN_FILE", Wave.Tone(5))
        window.cmdRecord.PerformClick()
        Wave.Pump(500)
        window.cmdUnPauseIn.PerformClick()
        ' Unpausing before any pause must not log an unpause.
        Assert.DoesNotContain("RecordUnPause", Log)
        window.cmdPauseIn.PerformClick()
        Wave.Pump(1000)
        window.cmdUnPauseIn.PerformClick()
        Wave.Pump(500)
        window.cmdStopRec.PerformClick()
        Assert.True(Wave.PumpUntil(Function() Log.Contains("DoneRecord Event")))
        Assert.Contains("RecordUnPause", Log)
        ' The 500 + 500 ms that were not paused give about 8000 samples. Keeping the paused 1000
        ' ms as well would push the count toward 16000, past the upper bound.
        Assert.InRange(Wave.Read(recorded).Samples.Length, 6400, 12000)
    End Sub

    <Fact>
    Public Sub MeterShowsTheLevelWhileRecording()
        Environment.SetEnvironmentVariable("WAVE_IN_FILE", Wave.Tone(3))
        window.cmdRecord.PerformClick()
        Assert.True(Wave.PumpUntil(Function() window.prgMeter.Value > 0))
        ' The tone peaks at 16000 of a 32767 full scale, about 48.8 percent, which the 45–50 range
        ' brackets.
        Assert.InRange(window.prgMeter.Value, 45, 50)
    End Sub

    <Fact>
    Public Sub PreScreenPlaysWhatIsRecorded()
        Dim played As String = Wave.TempFile()
        Environment.SetEnvironmentVariable("WAVE_IN_FILE", Wave.Tone(3))
        Environment.SetEnvironmentVariable("WAVE_OUT_FILE", played)
        ' With prescreen on, the input is also sent to output, which WAVE_OUT_FILE captures. The
        ' test expects it to match the recording exactly.
        window.chkPreScreen.Checked = True
        Record(800)
        window.chkPreScreen.Checked = False
        Assert.Equal(Wave.Read(recorded).Samples, Wave.Read(played).Samples)
    End Sub

    <Fact>
    Public Sub CutSilenceEndsTheFileWhereTheSoundEnds()
        ' Gives 0.5 s of tone (4000 samples) followed by 2 s of silence (16000 samples).
        Environment.SetEnvironmentVariable("WAVE_IN_FILE", Wave.Tone(0.5, 2))
        window.chkCutSilence.Checked = True
        Record(1200)
        ' With silence cut, the file ends at about the 4000 tone samples, even though 1200 ms
        ' (about 9600 samples) were recorded.
        Assert.InRange(Wave.Read(recorded).Samples.Length, 3980, 4000)
        window.chkCutSilence.Checked = False
        ' Clears the log so the next Record waits for a new DoneRecord line, not the one already
        ' logged.
        window.txtResults.Text = ""
        Record(1200)
        ' Without the cut, the silent part of the 1200 ms stays in the file.
        Assert.InRange(Wave.Read(recorded).Samples.Length, 8000, 14000)
    End Sub

    <Fact>
    Public Sub PlayPlaysTheFileToItsEnd()
        Dim tone As String = Wave.Tone(2), played As String = Wave.TempFile()
        Dim sliders As New List(Of Integer), positions As New List(Of String), threads As New List(Of Integer)
        ' Records the thread of each slider change, for the check below.
        AddHandler window.cSlider1.ValueChanged, Sub() threads.Add(Threading.Thread.CurrentThread.ManagedThreadId)
        Environment.SetEnvironmentVariable("WAVE_OUT_FILE", played)
        Play(tone)
        Assert.False(window.cmdFileDetails.Enabled)
        ' Two seconds, shown as h:mm:ss.
        Assert.Equal("0:00:02", window.lbTotalLengthSec.Text)
        ' Samples the slider and the position label on every pump pass. The 8000 ms limit leaves
        ' room beyond the 2 s of playback.
        Assert.True(Wave.PumpUntil(Function()
                                       sliders.Add(window.cSlider1.Value)
                                       positions.Add(window.lblCurrentPositionSec.Text)
                                       Return Log.Contains("DonePlay Event")
                                   End Function, 8000))
        ' A value strictly between 20 and 80 shows the slider moved partway through the file.
        Assert.Contains(sliders, Function(value) value > 20 AndAlso value < 80)
        Assert.Contains("0:00:01", positions)
        ' The slider timer updates the form on the form's own thread.
        Assert.All(threads, Sub(id) Assert.Equal(Threading.Thread.CurrentThread.ManagedThreadId, id))
        ' Playback must send out every sample of the file, unchanged.
        Assert.Equal(Wave.Read(tone).Samples, Wave.Read(played).Samples)
        Assert.True(window.cmdFileDetails.Enabled)
    End Sub

    <Fact>
    Public Sub PauseAndUnpausePlay()
        Dim played As String = Wave.TempFile()
        Environment.SetEnvironmentVariable("WAVE_OUT_FILE", played)
        Play(Wave.Tone(2))
        Wave.Pump(700)
        window.cmdPauseOut.PerformClick()
        ' The 300 ms lets the pause settle before the slider is read. The next 1000 ms must then
        ' leave it unchanged.
        Wave.Pump(300)
        Dim paused As Integer = window.cSlider1.Value
        Wave.Pump(1000)
        Assert.Equal(paused, window.cSlider1.Value)
        Assert.InRange(paused, 1, 99)
        window.cmdUnPauseOut.PerformClick()
        Assert.True(Wave.PumpUntil(Function() Log.Contains("DonePlay Event"), 8000))
        ' Two seconds at 8000 Hz is 16000 samples, so the pause neither dropped nor repeated any.
        Assert.Equal(16000, Wave.Read(played).Samples.Length)
    End Sub

    <Fact>
    Public Sub StopPlayEndsItEarly()
        Dim played As String = Wave.TempFile()
        Environment.SetEnvironmentVariable("WAVE_OUT_FILE", played)
        Play(Wave.Tone(2))
        Wave.Pump(600)
        window.cmdStop.PerformClick()
        ' DonePlay must follow the stop within 300 ms.
        Assert.True(Wave.PumpUntil(Function() Log.Contains("DonePlay Event"), 300))
        ' Gives the slider time to reset to 0 after the stop.
        Wave.Pump(300)
        Assert.Equal(0, window.cSlider1.Value)
        Assert.True(window.cmdFileDetails.Enabled)
        ' Some output was written, but less than the full 16000 samples.
        Assert.InRange(Wave.Read(played).Samples.Length, 1, 15999)
    End Sub

    <Fact>
    Public Sub FileDetailsShowTheFormatAndLength()
        Dim tone As String = Wave.Tone(2)
        window.txtAudioFile.Text = tone
        window.cmdFileDetails.PerformClick()
        ' FileLen is the 44-byte header plus 16000 samples × 2 bytes. nAvgBytesPerSec is 8000 × 2,
        ' and nBlockAlign is one channel × 2 bytes.
        For Each line As String In New String() {"FileName: " & Path.GetFileName(tone), "FilePath: " & Path.GetDirectoryName(tone), "FileLen: 32044", "SecondsLength: 2", "nSamplesPerSec: 8000", "nChannels: 1", "wBitsPerSample: 16", "nBlockAlign: 2", "nAvgBytesPerSec: 16000", "wFormatTag: 1"}
            ' The line break is appended so each value must end its line. For example,
            ' "SecondsLength: 2" will not match "SecondsLength: 20".
            Assert.Contains(line & ControlChars.NewLine, Log)
        Next
    End Sub

    ''' <summary>
    ''' A call that fails logs the text that WaveOutErrText gives for its code.
    ''' </summary>
    <Fact>
    Public Sub ErrorsReachTheLog()
        ' A fresh temp path that was never created, so starting playback fails with the file
        ' error.
        window.txtAudioFile.Text = Wave.TempFile()
        window.cmdPlay.PerformClick()
        Assert.EndsWith(": Error Play Start:" & AudioStubs.SoundDevices.ErrorText(AudioStubs.SoundDevices.FileError) & ControlChars.NewLine, Log)
        ' A 44100 Hz input, for which RecordStart fails with the bad-format code.
        Environment.SetEnvironmentVariable("WAVE_IN_FILE", Wave.Tone(1, 0, 44100))
        window.txtAudioFile.Text = recorded
        window.cmdRecord.PerformClick()
        Assert.EndsWith(": Error RecordStart ." & AudioStubs.SoundDevices.ErrorText(AudioStubs.SoundDevices.BadFormat) & ControlChars.NewLine, Log)
        ' After a failed start, the details button is still enabled.
        Assert.True(window.cmdFileDetails.Enabled)
    End Sub

    <Fact>
    Public Sub CloseStopsWhatRuns()
        Dim played As String = Wave.TempFile()
        Environment.SetEnvironmentVariable("WAVE_IN_FILE", Wave.Tone(5))
        Environment.SetEnvironmentVariable("WAVE_OUT_FILE", played)
        window.cmdRecord.PerformClick()
        ' Recording and playback run at the same time.
        Play(Wave.Tone(5))
        Wave.Pump(500)
        window.Close()
        ' Both sizes are taken just after Close. They must not grow during the following pumping,
        ' which shows nothing is still writing.
        Dim recordedLength As Long = New FileInfo(recorded).Length, playedLength As Long = New FileInfo(played).Length
        Wave.Pump(500)
        Assert.Equal(recordedLength, New FileInfo(recorded).Length)
        Assert.Equal(playedLength, New FileInfo(played).Length)
        ' Five seconds is 40000 samples, so playback was cut off rather than finished.
        Assert.InRange(Wave.Read(played).Samples.Length, 1, 39999)
    End Sub

    ''' <summary>
    ''' 005's event provider, over the stand-in's connection point. A second handler stays added:
    ''' removing the last one releases the connection point through Marshal.ReleaseComObject,
    ''' which takes COM objects only.
    ''' </summary>
    <Fact>
    Public Sub EventProviderAddsAndRemovesHandlers()
        ' The control is created through its ProgID.
        Dim control As _cWave = CType(CreateObject("WAV_Player_Recorder.cWave"), _cWave)
        Dim provider As __cWave_Event = New __cWave_EventProvider(control)
        Dim errors As Integer = 0
        Dim onErr As __cWave_ErrEventHandler = Sub(ByRef f As String, ByRef n As Integer, ByRef t As String) errors += 1
        AddHandler provider.Err, onErr
        AddHandler provider.DonePlay, Sub()
                                      End Sub
        Dim file As String = Wave.TempFile(), device As Integer = 0, buffer As Integer = 800
        ' Playing a file that does not exist raises Err once.
        control.PlayStart(file, device, buffer)
        Assert.Equal(1, errors)
        RemoveHandler provider.Err, onErr
        ' After the handler is removed, the same failure no longer reaches it, so the count stays
        ' at 1.
        control.PlayStart(file, device, buffer)
        Assert.Equal(1, errors)
    End Sub
End Class
