using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using Xunit;

// Forms and the WAVE_IN_FILE/WAVE_OUT_FILE variables are shared by the whole process.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace AudioControls.Tests
{
    /// <summary>
    /// A 16-bit wave file's format and samples.
    /// </summary>
    public class Wave
    {
        /// <summary>
        /// Read fills these from the fmt chunk; Samples holds the data chunk as 16-bit values,
        /// interleaved where there is more than one channel.
        /// </summary>
        public int Rate, Bits, Channels;
        public short[] Samples;

        /// <summary>
        /// Writes a mono 16-bit file of a 440 Hz tone at half of full scale, then silence.
        /// </summary>
        public static string Tone(double toneSeconds, double silenceSeconds = 0, int rate = 8000)
        {
            // For Tone(0.5, 2) at 8000 Hz this gives 20000 samples; the first 4000 carry the tone
            // and the rest stay 0.
            short[] samples = new short[(int)(rate * (toneSeconds + silenceSeconds))];
            for (int i = 0; i < rate * toneSeconds; i++)
            {
                samples[i] = (short)(16000 * Math.Sin(2 * Math.PI * 440 * i / rate));
            }
            string path = TempFile();
            using (BinaryWriter w = new BinaryWriter(File.Create(path), Encoding.ASCII))
            {
                // 36 plus the data bytes is the RIFF size, the 44-byte header less its first 8;
                // the fmt chunk gives PCM, one channel, rate × 2 bytes a second and 2-byte blocks.
                w.Write("RIFF".ToCharArray()); w.Write(36 + samples.Length * 2); w.Write("WAVEfmt ".ToCharArray());
                w.Write(16); w.Write((short)1); w.Write((short)1); w.Write(rate); w.Write(rate * 2); w.Write((short)2); w.Write((short)16);
                w.Write("data".ToCharArray()); w.Write(samples.Length * 2);
                foreach (short s in samples) w.Write(s);
            }
            return path;
        }

        public static Wave Read(string path)
        {
            using (BinaryReader r = new BinaryReader(File.OpenRead(path), Encoding.ASCII))
            {
                Wave wave = new Wave();
                // Skips RIFF, its size and WAVE, then walks the chunks until data.
                r.ReadBytes(12);
                while (true)
                {
                    string id = new string(r.ReadChars(4));
                    int size = r.ReadInt32();
                    if (id == "data")
                    {
                        // Reads size / 2 samples of 2 bytes each.
                        wave.Samples = Enumerable.Range(0, size / 2).Select(i => r.ReadInt16()).ToArray();
                        return wave;
                    }
                    byte[] chunk = r.ReadBytes(size);
                    if (id == "fmt ")
                    {
                        // Offsets within the fmt chunk: channels at 2, rate at 4, bits at 14.
                        wave.Channels = BitConverter.ToInt16(chunk, 2);
                        wave.Rate = BitConverter.ToInt32(chunk, 4);
                        wave.Bits = BitConverter.ToInt16(chunk, 14);
                    }
                }
            }
        }

        public static string TempFile()
        {
            // Only a name is made; the file isn't created.
            return Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".wav");
        }

        /// <summary>
        /// Pumps the message loop, through which the controls' events arrive, for a while.
        /// </summary>
        public static void Pump(int milliseconds)
        {
            // The condition never holds, so this runs for the full time.
            PumpUntil(() => false, milliseconds);
        }

        public static bool PumpUntil(Func<bool> done, int milliseconds = 5000)
        {
            Stopwatch clock = Stopwatch.StartNew();
            // done is checked before each pump, so a condition already met returns true at once;
            // past the limit, five seconds by default, it returns false and the caller's assert
            // fails.
            while (!done())
            {
                if (clock.ElapsedMilliseconds > milliseconds)
                {
                    return false;
                }
                Application.DoEvents();
                System.Threading.Thread.Sleep(10);
            }
            return true;
        }
    }
}
