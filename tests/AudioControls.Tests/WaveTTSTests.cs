/*
 * Exercises a hosted text-to-speech ActiveX wrapper through its voice, output and format queries,
 * rendering to wave files, live speech, pause and stop, error reporting and raw event
 * subscription. Each test gets a new form holding an initialised control. The constructor clears
 * WAVE_OUT_FILE and logs Start, Word, Done and Error events as strings into one shared list that
 * the assertions compare. Live speech runs asynchronously, so tests pump messages with the Wave
 * helpers until the expected event arrives, and Dispose deinitialises the control and closes the
 * form.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;
using AxWaveTTS_ActiveX;
using WaveTTS_ActiveX;
using Xunit;

namespace AudioControls.Tests
{
    /// <summary>
    /// The text-to-speech library: AxcWaveTTS hosted on a form, over the stand-in control.
    /// </summary>
    public class WaveTTSTests : IDisposable
    {
        private readonly Form form = new Form();
        private readonly AxcWaveTTS tts = new AxcWaveTTS();
        /// <summary>
        /// Events in arrival order, with Word entries as position/length; "hello big world" gives
        /// Word 0/5, Word 6/3 and Word 10/5.
        /// </summary>
        private readonly List<string> events = new List<string>();

        public WaveTTSTests()
        {
            // Clears any value left in this process by SpeakAloud, which sets the variable so live
            // playback is written to a file.
            Environment.SetEnvironmentVariable("WAVE_OUT_FILE", null);
            ((ISupportInitialize)tts).BeginInit();
            form.Controls.Add(tts);
            ((ISupportInitialize)tts).EndInit();
            form.Show();
            // Handlers are attached after Init, so events raised during Init are not logged.
            tts.Init("");
            tts.Start += (sender, e) => events.Add("Start");
            tts.Word += (sender, e) => events.Add("Word " + e.position + "/" + e.length);
            tts.Done += (sender, e) => events.Add("Done");
            tts.Error += (sender, e) => events.Add("Error " + e.lErrNum + " " + e.sErrDescription);
        }

        public void Dispose()
        {
            tts.DeInit();
            form.Close();
        }

        /// <summary>
        /// The control takes every argument by reference, so locals are passed; the tests treat a
        /// returned 0 as success and any other value as an error code.
        /// </summary>
        private int SpeakToWaveFile(string text, string file)
        {
            bool doEvents = true;
            return tts.SpeakToWaveFile(ref text, ref file, ref doEvents);
        }

        [Fact]
        public void InspectTheVoicesOutputsFormatsRateAndVolume()
        {
            Assert.Equal(1, tts.GetVoices().Count());
            Assert.Equal(AudioStubs.WaveTTS.VoiceName, tts.GetVoices().Item(1));
            Assert.Equal(AudioStubs.SoundDevices.DeviceName, tts.GetOutputs().Item(1));
            Dictionary<string, int> formats = new Dictionary<string, int>();
            tts.Formats += (sender, e) => formats.Add(e.sFormatName, e.sFormatValue);
            // Formats fires during GetFormats, filling the dictionary before the count check; Add
            // would throw on a repeated format name.
            Assert.Equal(0, tts.GetFormats());
            Assert.Equal(Enum.GetValues(typeof(VoiceFormats)).Length, formats.Count);
            Assert.Equal(34, formats["F_44kHz16BitMono"]);
            Assert.Equal(0, tts.get_Voice_Rate());
            Assert.Equal(100, tts.get_Voice_Volume());
        }

        [Fact]
        public void SpeakToAWaveFile()
        {
            string file = Wave.TempFile(), shorter = Wave.TempFile();
            Assert.Equal(0, SpeakToWaveFile("hello big world", file));
            Assert.Equal(new[] { "Start", "Word 0/5", "Word 6/3", "Word 10/5", "Done" }, events);
            Wave wave = Wave.Read(file);
            Assert.Equal(new[] { 22050, 16, 1 }, new[] { wave.Rate, wave.Bits, wave.Channels });
            Assert.Equal(0, SpeakToWaveFile("hello", shorter));
            // The one-word rendering must hold at least one sample and no more than half the
            // samples of the three-word rendering.
            Assert.InRange(Wave.Read(shorter).Samples.Length, 1, wave.Samples.Length / 2);
        }

        [Fact]
        public void SpeakAloud()
        {
            string played = Wave.TempFile(), file = Wave.TempFile(), text = "hello big world";
            // Live playback goes to this file, so it can be compared sample by sample with a file
            // rendering at the end.
            Environment.SetEnvironmentVariable("WAVE_OUT_FILE", played);
            Assert.Equal(0, tts.Speak(ref text));
            List<int> speaking = new List<int>();
            // Registered after Speak returns, so this handler only sees Word events raised later
            // while messages are pumped; IsTTSSpeaking must be non-zero at each one.
            tts.Word += (sender, e) => speaking.Add(tts.IsTTSSpeaking);
            Assert.True(Wave.PumpUntil(() => events.Contains("Done")));
            Assert.Equal(new[] { "Start", "Word 0/5", "Word 6/3", "Word 10/5", "Done" }, events);
            Assert.DoesNotContain(0, speaking);
            Assert.Equal(0, tts.IsTTSSpeaking);
            SpeakToWaveFile(text, file);
            Assert.Equal(Wave.Read(file).Samples, Wave.Read(played).Samples);
        }

        [Fact]
        public void PauseResumeAndStop()
        {
            string text = "one two three four five six seven eight nine ten";
            tts.Speak(ref text);
            // Two events means Start and at least the first Word arrived before pausing.
            Assert.True(Wave.PumpUntil(() => events.Count >= 2));
            bool pause = true;
            tts.SpeakPause(ref pause);
            Assert.True(tts.IsTTSPause);
            // The first pump lets events already queued arrive; the second must add none, which
            // shows the pause holds.
            Wave.Pump(300);
            int words = events.Count;
            Wave.Pump(700);
            Assert.Equal(words, events.Count);
            pause = false;
            tts.SpeakPause(ref pause);
            Assert.True(Wave.PumpUntil(() => events.Count > words));
            tts.SpeakStop();
            Assert.True(Wave.PumpUntil(() => events.Contains("Done")));
            words = events.Count;
            Wave.Pump(500);
            Assert.Equal(words, events.Count);
            Assert.Equal("Done", events[events.Count - 1]);
            // "one" is at 0 with length 3; "ten" is at 44 with length 3 and must not be reached
            // once the speech is stopped.
            Assert.Contains("Word 0/3", events);
            Assert.DoesNotContain("Word 44/3", events);
        }

        [Fact]
        public void SpeakToAFileThatCannotBeWritten()
        {
            // The directory is named by a new GUID and is never created, so the file cannot be
            // written.
            string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString(), "x.wav");
            int code = SpeakToWaveFile("hello", file);
            Assert.NotEqual(0, code);
            // Only the Error event is logged, with the returned code and its matching text, and no
            // Start or Done.
            Assert.Equal(new[] { "Error " + code + " " + AudioStubs.SoundDevices.ErrorText(code) }, events);
        }

        /// <summary>
        /// 007's event provider, over the stand-in's connection point, as for 001's.
        /// </summary>
        [Fact]
        public void EventProviderAddsAndRemovesHandlers()
        {
            // Created late-bound by ProgID without a hosting form, so events reach the test only
            // through the provider.
            _cWaveTTS control = (_cWaveTTS)Microsoft.VisualBasic.Interaction.CreateObject("WaveTTS_ActiveX.cWaveTTS", "");
            __cWaveTTS_Event provider = new __cWaveTTS_EventProvider(control);
            int words = 0;
            WaveTTS_ActiveX.__cWaveTTS_WordEventHandler onWord = (ref int position, ref int length) => words++;
            // Removing a handler that was never added changes nothing.
            provider.Word -= onWord;
            provider.Word += onWord;
            provider.Done += () => { };
            string text = "two words", file = Wave.TempFile();
            bool doEvents = false;
            control.SpeakToWaveFile(ref text, ref file, ref doEvents);
            // "two words" raises two Word events before the call returns.
            Assert.Equal(2, words);
            provider.Word -= onWord;
            control.SpeakToWaveFile(ref text, ref file, ref doEvents);
            // After the handler is removed, the second rendering leaves the count at 2.
            Assert.Equal(2, words);
        }
    }
}
