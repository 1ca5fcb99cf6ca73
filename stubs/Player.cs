// The playing of the wave player/recorder stand-in: a wave file on the output device at its
// real-time rate, with pause, stop and the position played.
using System;
using System.Threading;

namespace AudioStubs
{
    public sealed class Player
    {
        private readonly Action done;
        private readonly object gate = new object();
        private readonly ManualResetEvent resume = new ManualResetEvent(true);
        private Thread worker;
        private ManualResetEvent stop;
        private long played, length;
        private int bytesPerSec;

        /// <param name="done">Called when playing ends, at the file's end or by Stop.</param>
        public Player(Action done)
        {
            this.done = done;
        }

        public bool IsPlaying
        {
            get
            {
                lock (gate)
                {
                    return worker != null;
                }
            }
        }

        public bool IsPaused
        {
            get { return IsPlaying && !resume.WaitOne(0); }
        }

        /// <summary>
        /// Whole seconds played; 0 while nothing plays.
        /// </summary>
        public int PositionSeconds
        {
            get
            {
                lock (gate)
                {
                    return worker == null ? 0 : (int)(played / bytesPerSec);
                }
            }
        }

        /// <summary>
        /// The share played, 0 to 100; 0 while nothing plays.
        /// </summary>
        public int PositionSlider
        {
            get
            {
                lock (gate)
                {
                    return worker == null || length == 0 ? 0 : (int)(played * 100 / length);
                }
            }
        }

        public int Start(string fileName, int device, int bufferSize)
        {
            lock (gate)
            {
                if (worker != null)
                {
                    return SoundDevices.Allocated;
                }
                WaveReader reader = null;
                OutputDevice output = null;
                int code = bufferSize > 0 ? WaveReader.Open(fileName, out reader) : SoundDevices.BadParameter;
                if (code == 0)
                {
                    code = OutputDevice.Open(device, reader.Format, out output);
                }
                if (code != 0)
                {
                    if (reader != null)
                    {
                        reader.Dispose();
                    }
                    return code;
                }
                byte[] buffer = new byte[Math.Max(reader.Format.nBlockAlign, bufferSize - bufferSize % reader.Format.nBlockAlign)];
                ManualResetEvent stopped = stop = new ManualResetEvent(false);
                played = 0;
                length = reader.DataLength;
                bytesPerSec = reader.Format.nAvgBytesPerSec;
                resume.Set();
                worker = new Thread(() => Play(reader, output, buffer, stopped)) { IsBackground = true };
                worker.Start();
                return 0;
            }
        }

        private void Play(WaveReader reader, OutputDevice output, byte[] buffer, WaitHandle stopped)
        {
            WaitHandle[] playing = { stopped, resume };
            int read;
            while (WaitHandle.WaitAny(playing) == 1 && (read = reader.Read(buffer, 0, buffer.Length)) > 0 && output.Write(buffer, 0, read, stopped))
            {
                Interlocked.Add(ref played, read);
            }
            reader.Dispose();
            output.Dispose();
            lock (gate)
            {
                worker = null;
            }
            done();
        }

        /// <summary>
        /// Stops playing and returns once the file and the device are closed.
        /// </summary>
        public int Stop()
        {
            Thread playing;
            lock (gate)
            {
                playing = worker;
                if (playing == null)
                {
                    return 0;
                }
                stop.Set();
            }
            playing.Join();
            return 0;
        }

        public int Pause()
        {
            resume.Reset();
            return 0;
        }

        public int UnPause()
        {
            resume.Set();
            return 0;
        }
    }
}
