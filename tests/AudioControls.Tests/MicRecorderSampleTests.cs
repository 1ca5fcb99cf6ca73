using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using MIC_Recorder;
using MIC_Recorder_Sample;
using Xunit;

namespace AudioControls.Tests
{
    /// <summary>
    /// The microphone recorder sample, through frmMain and the stand-in control.
    /// </summary>
    public class MicRecorderSampleTests : IDisposable
    {
        private readonly frmMain form = new frmMain();
        private readonly string recorded = Wave.TempFile();

        public MicRecorderSampleTests()
        {
            // Clears both variables so a file set by an earlier test can't feed this one; tests
            // that need input set WAVE_IN_FILE themselves.
            Environment.SetEnvironmentVariable("WAVE_IN_FILE", null);
            Environment.SetEnvironmentVariable("WAVE_OUT_FILE", null);
            // Shows the form and pumps briefly so that the device list and other start-up work are
            // done before any test looks.
            form.Show();
            Wave.Pump(50);
            // The path doesn't exist yet; recording creates it.
            form.txtAudioFile.Text = recorded;
        }

        public void Dispose()
        {
            // Stops any recording still running, such as the one MeterShowsTheLevelWhileRecording
            // leaves, before the form closes.
            form.cmdStopRec.PerformClick();
            form.Close();
        }

        private string Log
        {
            get { return form.txtResults.Text; }
        }

        /// <summary>
        /// Records for about the given time, then waits up to five seconds for DoneRecord to be
        /// logged, so the file is complete before the caller reads it.
        /// </summary>
        private void Record(int milliseconds)
        {
            form.cmdRecord.PerformClick();
            Wave.Pump(milliseconds);
            form.cmdStopRec.PerformClick();
            Assert.True(Wave.PumpUntil(() => Log.Contains("DoneRecord Event")));
        }

        [Fact]
        public void OpenListsTheInputDevice()
        {
            // There is one device, index 0, and it is already selected.
            Assert.Single(form.cboDevices.Items);
            Assert.StartsWith("0 - " + AudioStubs.SoundDevices.DeviceName + " - ", (string)form.cboDevices.Items[0]);
            Assert.Equal(0, form.cboDevices.SelectedIndex);
        }

        [Fact]
        public void RecordAndStopWritesWhatTheInputHears()
        {
            // 3 s at 8000 Hz is 24000 samples, more than a 1 s recording takes, so the input never
            // runs out.
            string tone = Wave.Tone(3);
            Environment.SetEnvironmentVariable("WAVE_IN_FILE", tone);
            Record(1000);
            Wave input = Wave.Read(tone), output = Wave.Read(recorded);
            Assert.Equal(new[] { 8000, 16, 1 }, new[] { output.Rate, output.Bits, output.Channels });
            // 6400 to 12000 samples is 0.8 to 1.5 s at 8000 Hz, a margin around the 1000 ms pumped
            // between the clicks.
            Assert.InRange(output.Samples.Length, 6400, 12000);
            // The recording must be the input's opening samples, with none dropped or changed.
            Assert.Equal(input.Samples.Take(output.Samples.Length), output.Samples);
            // [^$] matches any character but a dollar sign, newlines included, so the three
            // entries may sit on separate lines but must come in this order.
            Assert.Matches("RecordStart Success[^$]*RecordStop Success[^$]*DoneRecord Event", Log);
            // The log's clock runs from 0 to 23.
            Assert.StartsWith(DateTime.Now.ToString("HH:"), Log);
        }

        [Fact]
        public void PauseLeavesOutThePausedTime()
        {
            Environment.SetEnvironmentVariable("WAVE_IN_FILE", Wave.Tone(5));
            form.cmdRecord.PerformClick();
            Wave.Pump(500);
            // Unpausing before any pause must log nothing.
            form.cmdUnPauseIn.PerformClick();
            Assert.DoesNotContain("RecordUnPause", Log);
            form.cmdPauseIn.PerformClick();
            // The test records 500 ms, pauses for 1000 ms and records 500 ms more, about 8000
            // samples; had the paused second been kept, the file would hold about 16000, past the
            // range's top.
            Wave.Pump(1000);
            form.cmdUnPauseIn.PerformClick();
            Wave.Pump(500);
            form.cmdStopRec.PerformClick();
            Assert.True(Wave.PumpUntil(() => Log.Contains("DoneRecord Event")));
            Assert.Contains("RecordUnPause", Log);
            Assert.InRange(Wave.Read(recorded).Samples.Length, 6400, 12000);
        }

        [Fact]
        public void MeterShowsTheLevelWhileRecording()
        {
            Environment.SetEnvironmentVariable("WAVE_IN_FILE", Wave.Tone(3));
            form.chkMeterIn.Checked = true;
            form.cmdRecord.PerformClick();
            // Waits for the first meter event before checking its value.
            Assert.True(Wave.PumpUntil(() => form.prgMeter.Value > 0));
            // 45 to 50 brackets 16000 / 32768 ≈ 49, the tone's peak as a share of full scale.
            Assert.InRange(form.prgMeter.Value, 45, 50);
            form.chkMeterIn.Checked = false;
            // This first pump lets meter events already queued arrive. Once the bar is zeroed, the
            // second pump must leave it at 0, so no level is shown after the box is unchecked.
            Wave.Pump(300);
            form.prgMeter.Value = 0;
            Wave.Pump(300);
            Assert.Equal(0, form.prgMeter.Value);
        }

        [Fact]
        public void PreScreenPlaysWhatIsRecorded()
        {
            string played = Wave.TempFile();
            Environment.SetEnvironmentVariable("WAVE_IN_FILE", Wave.Tone(3));
            Environment.SetEnvironmentVariable("WAVE_OUT_FILE", played);
            // Prescreen is turned on before recording starts.
            form.chkPreScreen.Checked = true;
            Record(800);
            form.chkPreScreen.Checked = false;
            // The played file must hold exactly the recorded samples.
            Assert.Equal(Wave.Read(recorded).Samples, Wave.Read(played).Samples);
            Assert.Contains("PreScreenClose", Log);
        }

        [Fact]
        public void CutSilenceEndsTheFileWhereTheSoundEnds()
        {
            // 0.5 s of tone, then 2 s of silence at 8000 Hz: the tone ends at sample 4000.
            Environment.SetEnvironmentVariable("WAVE_IN_FILE", Wave.Tone(0.5, 2));
            form.chkCutSilence.Checked = true;
            Record(1200);
            // With silence cut, the file stops within 20 samples of where the tone ends, though
            // 1200 ms was recorded.
            Assert.InRange(Wave.Read(recorded).Samples.Length, 3980, 4000);
            form.chkCutSilence.Checked = false;
            // Empties the log so Record waits for this second recording's DoneRecord, not the
            // first one's.
            form.txtResults.Text = "";
            Record(1200);
            // Without the cut, 1200 ms keeps the silence: 8000 to 14000 samples, or 1 to 1.75 s.
            Assert.InRange(Wave.Read(recorded).Samples.Length, 8000, 14000);
        }

        [Fact]
        public void FileDetailsShowTheFormatAndLength()
        {
            string tone = Wave.Tone(2);
            form.txtAudioFile.Text = tone;
            form.cmdFileDetails.PerformClick();
            // A 2 s tone is 16000 samples of 2 bytes, so 32000 data bytes plus the 44-byte header
            // Tone writes give 32044; 16000 bytes a second is 8000 samples of 2 bytes.
            foreach (string line in new[] { "FileName: " + Path.GetFileName(tone), "FilePath: " + Path.GetDirectoryName(tone), "FileLen: 32044", "SecondsLength: 2", "nSamplesPerSec: 8000", "nChannels: 1", "wBitsPerSample: 16", "nBlockAlign: 2", "nAvgBytesPerSec: 16000", "wFormatTag: 1" })
            {
                // The line break keeps "FileLen: 32044" from matching a longer number.
                Assert.Contains(line + "\r\n", Log);
            }
        }

        [Fact]
        public void FileDetailsOfNoPathOrAMissingFile()
        {
            form.txtAudioFile.Text = "";
            form.cmdFileDetails.PerformClick();
            // An empty path shows nothing and logs nothing.
            Assert.Equal("", Log);
            string missing = Wave.TempFile(), shown = null;
            form.txtAudioFile.Text = missing;
            // The missing file brings up a modal message box, so PerformClick doesn't return until
            // the box closes. This Forms timer ticks inside the box's message loop, keeps its text
            // and closes it.
            Timer closer = new Timer { Interval = 100 };
            closer.Tick += (sender, e) =>
            {
                // Mono's message box keeps its text in a private field.
                Form box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.GetType().Name == "MessageBoxForm");
                if (box != null)
                {
                    shown = (string)box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(box);
                    box.Close();
                }
            };
            closer.Start();
            form.cmdFileDetails.PerformClick();
            closer.Stop();
            Assert.Equal("The audio file " + missing + " doesn't exists", shown);
            // The message box is the only report; nothing reaches the log.
            Assert.Equal("", Log);
        }

        [Fact]
        public void FileDetailsOfAFileThatIsNotAWaveFile()
        {
            string text = Wave.TempFile();
            File.WriteAllText(text, "not a wave file");
            form.txtAudioFile.Text = text;
            form.cmdFileDetails.PerformClick();
            // The log begins with the error text and its code, then a timestamped line naming
            // GetDetailsWaveFile. WaveReader turns a file without a RIFF header into FileError,
            // which the log shows as 1000.
            Assert.StartsWith(AudioStubs.SoundDevices.ErrorText(AudioStubs.SoundDevices.FileError) + " (1000)", Log);
            Assert.EndsWith(": Error GetDetailsWaveFile ." + AudioStubs.SoundDevices.ErrorText(AudioStubs.SoundDevices.FileError) + "\r\n", Log);
            // No details follow the error.
            Assert.DoesNotContain("SecondsLength", Log);
        }

        /// <summary>
        /// A failing RecordStart raises Err, whose text replaces the log, and then logs the same
        /// text as WaveInErrText gives for the code.
        /// </summary>
        [Theory]
        [InlineData(32)]
        [InlineData(2)]
        [InlineData(1000)]
        public void RecordStartErrorsReachTheLog(int code)
        {
            // Each code has its own cause: 32 comes with a 44100 Hz input file, unlike the 8000 Hz
            // the other tests record at; 2 with no device selected; and 1000 with an output path
            // in a folder that doesn't exist, so the file can't be created.
            Environment.SetEnvironmentVariable("WAVE_IN_FILE", code == 32 ? Wave.Tone(1, 0, 44100) : null);
            if (code == 2)
            {
                form.cboDevices.SelectedIndex = -1;
            }
            if (code == 1000)
            {
                form.txtAudioFile.Text = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString(), "x.wav");
            }
            form.cmdRecord.PerformClick();
            // The whole log must be one error entry: the Err text and its code in parentheses,
            // then the time, "Error RecordStart ." and the text again. Group 1 is the Err text and
            // group 3 the logged text.
            Match error = Regex.Match(Log, @"^(.+) \((\d+)\)\d\d:\d\d:\d\d: Error RecordStart \.(.+)\r\n$");
            Assert.True(error.Success, Log);
            Assert.Equal(code.ToString(), error.Groups[2].Value);
            Assert.Equal(error.Groups[1].Value, error.Groups[3].Value);
            // A failed start must still leave File details usable.
            Assert.True(form.cmdFileDetails.Enabled);
        }

        /// <summary>
        /// 001's event provider, over the stand-in's connection point. A second handler stays
        /// added: removing the last one releases the connection point through
        /// Marshal.ReleaseComObject, which takes COM objects only.
        /// </summary>
        [Fact]
        public void EventProviderAddsAndRemovesHandlers()
        {
            _cMIC control = (_cMIC)Microsoft.VisualBasic.Interaction.CreateObject("MIC_Recorder.cMIC", "");
            __cMIC_Event provider = new __cMIC_EventProvider(control);
            int errors = 0;
            __cMIC_ErrEventHandler onErr = (ref string function, ref int number, ref string text) => errors++;
            provider.Err += onErr;
            provider.DoneRecord += () => { };
            WaveFormat format = new WaveFormat();
            int buffer = 1600;
            // These arguments make RecordStart fail, and the count of 1 right after the call shows
            // that Err is raised before the call returns.
            control.RecordStart(-1, recorded, ref format, ref buffer);
            Assert.Equal(1, errors);
            provider.Err -= onErr;
            // The same failure, after onErr is removed, must not reach it.
            control.RecordStart(-1, recorded, ref format, ref buffer);
            Assert.Equal(1, errors);
        }
    }
}
