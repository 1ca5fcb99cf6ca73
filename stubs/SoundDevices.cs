// Stand-ins for the sound devices, which this machine doesn't have: one input device and one
// output device, both index 0. The input hears the PCM wave file named by WAVE_IN_FILE, read when
// recording starts, and silence after its data or where the variable is unset. The output takes
// what it is given and, where WAVE_OUT_FILE names a file, writes it there as a wave file. Both run
// at the real-time rate of their format. Error codes follow the Windows multimedia ones.
using System;
using System.Diagnostics;
using System.Reflection;
using System.Threading;

namespace AudioStubs
{
    /// <summary>
    /// A wave format, with the field names of the controls' WaveFormat structs.
    /// </summary>
    public class PcmFormat
    {
        public short wFormatTag, nChannels, nBlockAlign, wBitsPerSample, cbSize;
        public int nSamplesPerSec, nAvgBytesPerSec;

        public static PcmFormat Pcm(int samplesPerSec, int channels, int bitsPerSample)
        {
            PcmFormat format = new PcmFormat { wFormatTag = 1, nChannels = (short)channels, nSamplesPerSec = samplesPerSec, wBitsPerSample = (short)bitsPerSample };
            format.nBlockAlign = (short)(channels * bitsPerSample / 8);
            format.nAvgBytesPerSec = samplesPerSec * format.nBlockAlign;
            return format;
        }

        /// <summary>
        /// Plain PCM of 8 or 16 bits whose block size and byte rate agree with its other fields.
        /// </summary>
        public bool IsPcm
        {
            get
            {
                return wFormatTag == 1 && nChannels > 0 && nSamplesPerSec > 0 && (wBitsPerSample == 8 || wBitsPerSample == 16)
                    && nBlockAlign == nChannels * wBitsPerSample / 8 && nAvgBytesPerSec == nSamplesPerSec * nBlockAlign;
            }
        }

        public bool SameAs(PcmFormat other)
        {
            return wFormatTag == other.wFormatTag && nChannels == other.nChannels && nSamplesPerSec == other.nSamplesPerSec && wBitsPerSample == other.wBitsPerSample;
        }
    }

    public static class SoundDevices
    {
        public const string DeviceName = "Stand-in sound device";
        public const string DriverName = "stubs";
        public const int Success = 0, NoDevice = 2, Allocated = 4, BadParameter = 11, BadFormat = 32, FileError = 1000;

        public static string ErrorText(int code)
        {
            switch (code)
            {
                case Success: return "The call succeeded.";
                case NoDevice: return "There is no such sound device.";
                case Allocated: return "The sound device is already in use.";
                case BadParameter: return "A parameter is not valid.";
                case BadFormat: return "The sound device can't take this wave format.";
                case FileError: return "The wave file can't be opened, read or written.";
                default: return "Unknown error " + code + ".";
            }
        }

        public static string SecondsAsTimeString(int seconds)
        {
            return string.Format("{0}:{1:00}:{2:00}", seconds / 3600, seconds / 60 % 60, seconds % 60);
        }

        /// <summary>
        /// WAVEINCAPS-style flags of the standard formats (11.025, 22.05, 44.1, 48 and 96 kHz;
        /// mono and stereo; 8 and 16 bits) that canOpen takes.
        /// </summary>
        public static int FormatFlags(Func<PcmFormat, bool> canOpen)
        {
            int[] rates = { 11025, 22050, 44100, 48000, 96000 };
            int flags = 0;
            for (int bit = 0; bit < rates.Length * 4; bit++)
            {
                if (canOpen(PcmFormat.Pcm(rates[bit / 4], bit % 2 + 1, bit % 4 < 2 ? 8 : 16)))
                {
                    flags |= 1 << bit;
                }
            }
            return flags;
        }

        /// <summary>
        /// The peak level of the samples in a range of a buffer, as a percentage of full scale.
        /// </summary>
        public static int Level(byte[] buffer, int offset, int count, PcmFormat format)
        {
            int size = format.wBitsPerSample / 8, peak = 0;
            for (int i = offset; i + size <= offset + count; i += size)
            {
                int sample = size == 1 ? (buffer[i] - 128) * 256 : BitConverter.ToInt16(buffer, i);
                peak = Math.Max(peak, Math.Abs(sample));
            }
            return Math.Min(100, peak * 100 / 32767);
        }

        /// <summary>
        /// Where the last frame of the buffer whose level reaches threshold ends; 0 where none does.
        /// </summary>
        public static int LoudEnd(byte[] buffer, PcmFormat format, int threshold)
        {
            for (int end = buffer.Length; end >= format.nBlockAlign; end -= format.nBlockAlign)
            {
                if (Level(buffer, end - format.nBlockAlign, format.nBlockAlign, format) >= threshold)
                {
                    return end;
                }
            }
            return 0;
        }

        /// <summary>
        /// Waits until the clock reaches due; false where stop is set first.
        /// </summary>
        public static bool WaitUntil(Stopwatch clock, TimeSpan due, WaitHandle stop)
        {
            TimeSpan wait = due - clock.Elapsed;
            return wait <= TimeSpan.Zero ? !stop.WaitOne(0) : !stop.WaitOne(wait);
        }

        /// <summary>
        /// Copies the public fields that the source and the target share by name and type, as
        /// between a PcmFormat and a control's WaveFormat or WaveFileDetails.
        /// </summary>
        public static T CopyFields<T>(object source, T target)
        {
            object boxed = target;
            foreach (FieldInfo field in source.GetType().GetFields())
            {
                FieldInfo to = typeof(T).GetField(field.Name);
                if (to != null && to.FieldType == field.FieldType)
                {
                    to.SetValue(boxed, field.GetValue(source));
                }
            }
            return (T)boxed;
        }
    }

    /// <summary>
    /// The input device: hears WAVE_IN_FILE, one buffer at a time at the real-time rate.
    /// </summary>
    public sealed class InputDevice : IDisposable
    {
        private readonly Stopwatch clock = Stopwatch.StartNew();
        private readonly PcmFormat format;
        private readonly WaveReader file;
        private long heard;

        private InputDevice(PcmFormat format, WaveReader file)
        {
            this.format = format;
            this.file = file;
        }

        public static int Open(int device, PcmFormat format, out InputDevice input)
        {
            input = null;
            if (device != 0)
            {
                return SoundDevices.NoDevice;
            }
            if (!format.IsPcm)
            {
                return SoundDevices.BadFormat;
            }
            string path = Environment.GetEnvironmentVariable("WAVE_IN_FILE");
            WaveReader file = null;
            if (!string.IsNullOrEmpty(path))
            {
                int code = WaveReader.Open(path, out file);
                if (code != 0)
                {
                    return code;
                }
                if (!file.Format.SameAs(format))
                {
                    file.Dispose();
                    return SoundDevices.BadFormat;
                }
            }
            input = new InputDevice(format, file);
            return SoundDevices.Success;
        }

        public static bool CanOpen(PcmFormat format)
        {
            InputDevice input;
            int code = Open(0, format, out input);
            if (input != null)
            {
                input.Dispose();
            }
            return code == 0;
        }

        /// <summary>
        /// The channels of WAVE_IN_FILE's format; 2 where no file is named.
        /// </summary>
        public static short Channels
        {
            get
            {
                WaveReader file;
                string path = Environment.GetEnvironmentVariable("WAVE_IN_FILE");
                if (string.IsNullOrEmpty(path) || WaveReader.Open(path, out file) != 0)
                {
                    return 2;
                }
                using (file)
                {
                    return file.Format.nChannels;
                }
            }
        }

        /// <summary>
        /// Fills the buffer with what the device hears next, once that much time has passed; false
        /// where stop is set first.
        /// </summary>
        public bool Read(byte[] buffer, WaitHandle stop)
        {
            heard += buffer.Length;
            if (!SoundDevices.WaitUntil(clock, TimeSpan.FromSeconds((double)heard / format.nAvgBytesPerSec), stop))
            {
                return false;
            }
            int read = file == null ? 0 : file.Read(buffer, 0, buffer.Length);
            for (int i = read; i < buffer.Length; i++)
            {
                buffer[i] = format.wBitsPerSample == 8 ? (byte)128 : (byte)0;
            }
            return true;
        }

        public void Dispose()
        {
            if (file != null)
            {
                file.Dispose();
            }
        }
    }

    /// <summary>
    /// The output device: plays what it is given at the real-time rate, into WAVE_OUT_FILE where
    /// that is set. Index -1 (the wave mapper, the controls' default) is this device too.
    /// </summary>
    public sealed class OutputDevice : IDisposable
    {
        private readonly Stopwatch clock = Stopwatch.StartNew();
        private readonly PcmFormat format;
        private WaveWriter file;
        private TimeSpan due;

        private OutputDevice(PcmFormat format, WaveWriter file)
        {
            this.format = format;
            this.file = file;
        }

        public static int Open(int device, PcmFormat format, out OutputDevice output)
        {
            output = null;
            if (device != 0 && device != -1)
            {
                return SoundDevices.NoDevice;
            }
            if (!format.IsPcm)
            {
                return SoundDevices.BadFormat;
            }
            string path = Environment.GetEnvironmentVariable("WAVE_OUT_FILE");
            WaveWriter file = null;
            int code = string.IsNullOrEmpty(path) ? 0 : WaveWriter.Create(path, format, out file);
            if (code == 0)
            {
                output = new OutputDevice(format, file);
            }
            return code;
        }

        public static bool CanOpen(PcmFormat format)
        {
            return format.IsPcm;
        }

        /// <summary>
        /// Plays count bytes of the buffer and returns once they have played; false where stop is
        /// set first. Writes after Dispose still take their time but reach no file.
        /// </summary>
        public bool Write(byte[] buffer, int offset, int count, WaitHandle stop)
        {
            TimeSpan played;
            lock (this)
            {
                if (file != null)
                {
                    file.Write(buffer, offset, count);
                }
                due = (due > clock.Elapsed ? due : clock.Elapsed) + TimeSpan.FromSeconds((double)count / format.nAvgBytesPerSec);
                played = due;
            }
            return SoundDevices.WaitUntil(clock, played, stop);
        }

        public void Dispose()
        {
            lock (this)
            {
                if (file != null)
                {
                    file.Dispose();
                    file = null;
                }
            }
        }
    }
}
