// Stand-in for the native text-to-speech control (ProgId WaveTTS_ActiveX.cWaveTTS), which this
// machine can't have. Speech synthesis is a renderer, so its voice is a plain stand-in: each word
// becomes a 440 Hz tone whose length grows with the word's letters and shrinks as Voice_Rate
// rises, at a loudness set by Voice_Volume, with a short silence between words, rendered as 22 kHz
// 16-bit mono.
using System;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;
using WaveTTS_ActiveX;

namespace AudioStubs
{
    [ProgId("WaveTTS_ActiveX.cWaveTTS")]
    public class WaveTTS : StandInControl<__cWaveTTS>, _cWaveTTS
    {
        public const string VoiceName = "Stand-in tone voice";
        private static readonly PcmFormat Format = PcmFormat.Pcm(22050, 1, 16);
        private readonly Worker worker = new Worker();
        private readonly ManualResetEvent resume = new ManualResetEvent(true);
        private int rate, volume = 100;

        protected override void OnError(string function, int code, string text)
        {
            Raise(sink => sink.Error(ref code, ref text));
        }

        /// <summary>
        /// Takes any key and reads nothing from it: the stand-ins know no licence.
        /// </summary>
        public int Init(string sKey)
        {
            return 0;
        }

        public int DeInit()
        {
            return SpeakStop();
        }

        public VBA.Collection GetVoices()
        {
            VBA.Collection voices = new VBA.Collection();
            voices.Add(VoiceName);
            return voices;
        }

        public VBA.Collection GetOutputs()
        {
            VBA.Collection outputs = new VBA.Collection();
            outputs.Add(SoundDevices.DeviceName);
            return outputs;
        }

        /// <summary>
        /// Raises Formats once for each VoiceFormats member, with its name and value.
        /// </summary>
        public int GetFormats()
        {
            foreach (VoiceFormats format in Enum.GetValues(typeof(VoiceFormats)))
            {
                string name = format.ToString();
                int value = (int)format;
                Raise(sink => sink.Formats(ref name, ref value));
            }
            return 0;
        }

        public int get_Voice_Rate()
        {
            return rate;
        }

        /// <summary>
        /// The rate runs from -10 to 10; a value past either end is held at it and written back.
        /// </summary>
        public void set_Voice_Rate(ref int Rate)
        {
            rate = Rate = Math.Max(-10, Math.Min(10, Rate));
        }

        public int get_Voice_Volume()
        {
            return volume;
        }

        /// <summary>
        /// The volume runs from 0 to 100; a value past either end is held at it and written back.
        /// </summary>
        public void set_Voice_Volume(ref int Volume)
        {
            volume = Volume = Math.Max(0, Math.Min(100, Volume));
        }

        public bool IsTTSPause
        {
            get { return !resume.WaitOne(0); }
        }

        public int IsTTSSpeaking
        {
            get { return worker.Busy ? 1 : 0; }
        }

        /// <summary>
        /// Returns at once and speaks the text on the output device at the real-time rate.
        /// </summary>
        public int Speak(ref string sText)
        {
            OutputDevice output = null;
            int code = worker.Busy ? SoundDevices.Allocated : OutputDevice.Open(-1, Format, out output);
            if (code != 0)
            {
                return Check("Speak", code);
            }
            string text = sText;
            int chunk = Format.nSamplesPerSec / 20 * Format.nBlockAlign;
            resume.Set();
            worker.Run(stopped =>
            {
                WaitHandle[] speaking = { stopped, resume };
                Say(text, () => WaitHandle.WaitAny(speaking) == 1, samples =>
                {
                    for (int offset = 0; offset < samples.Length; offset += chunk)
                    {
                        if (WaitHandle.WaitAny(speaking) == 0 || !output.Write(samples, offset, Math.Min(chunk, samples.Length - offset), stopped))
                        {
                            return false;
                        }
                    }
                    return true;
                });
                output.Dispose();
            }, () => Raise(sink => sink.Done()));
            return 0;
        }

        /// <summary>
        /// Ends the speaking; Done follows.
        /// </summary>
        public int SpeakStop()
        {
            return worker.Stop();
        }

        public int SpeakPause(ref bool bVal)
        {
            if (bVal)
            {
                resume.Reset();
            }
            else
            {
                resume.Set();
            }
            return 0;
        }

        /// <summary>
        /// Renders the whole text into a wave file, and returns when the file is written.
        /// </summary>
        public int SpeakToWaveFile(ref string sText, ref string sFileName, ref bool bDoEvents)
        {
            WaveWriter file;
            int code = Check("SpeakToWaveFile", WaveWriter.Create(sFileName, Format, out file));
            if (code == 0)
            {
                bool doEvents = bDoEvents;
                Say(sText, () => true, samples =>
                {
                    file.Write(samples, 0, samples.Length);
                    if (doEvents)
                    {
                        Application.DoEvents();
                    }
                    return true;
                });
                file.Dispose();
                Raise(sink => sink.Done());
            }
            return code;
        }

        /// <summary>
        /// Raises Start, then for each word Word (its offset in the text and its length) and hands
        /// its samples to speak; stops early where ready or speak answers false.
        /// </summary>
        private void Say(string text, Func<bool> ready, Func<byte[], bool> speak)
        {
            Raise(sink => sink.Start());
            foreach (Match word in Regex.Matches(text, @"\S+"))
            {
                if (!ready())
                {
                    return;
                }
                int position = word.Index, length = word.Length;
                Raise(sink => sink.Word(ref position, ref length));
                if (!speak(Render(length)))
                {
                    return;
                }
            }
        }

        /// <summary>
        /// One word's tone followed by the silence between words, as 16-bit samples.
        /// </summary>
        private byte[] Render(int letters)
        {
            double seconds = 0.08 / Math.Pow(3, rate / 10.0);
            int tone = (int)(Format.nSamplesPerSec * seconds * letters), silence = (int)(Format.nSamplesPerSec * seconds);
            byte[] samples = new byte[(tone + silence) * 2];
            for (int i = 0; i < tone; i++)
            {
                short sample = (short)(16000 * volume / 100 * Math.Sin(2 * Math.PI * 440 * i / Format.nSamplesPerSec));
                samples[2 * i] = (byte)sample;
                samples[2 * i + 1] = (byte)(sample >> 8);
            }
            return samples;
        }
    }
}
