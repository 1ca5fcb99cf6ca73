// The playing of the wave player/recorder stand-in: a wave file on the output device at its
// real-time rate, with pause, stop and the position played.
using System;
using System.Threading;

namespace AudioStubs
{
    public sealed class Player
    {
        private readonly Action done;
        private readonly Worker worker = new Worker();
        private readonly ManualResetEvent resume = new ManualResetEvent(true);
        private long played, length;
        private int bytesPerSec;

        /// <param name="done">Called when playing ends, at the file's end or by Stop.</param>
        public Player(Action done)
        {
            this.done = done;
        }

        public bool IsPlaying
        {
            get { return worker.Busy; }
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
            get { return worker.Busy ? (int)(Interlocked.Read(ref played) / bytesPerSec) : 0; }
        }

        /// <summary>
        /// The share played, 0 to 100; 0 while nothing plays.
        /// </summary>
        public int PositionSlider
        {
            get { return worker.Busy && length > 0 ? (int)(Interlocked.Read(ref played) * 100 / length) : 0; }
        }

        public int Start(string fileName, int device, int bufferSize)
        {
            if (worker.Busy)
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
            played = 0;
            length = reader.DataLength;
            bytesPerSec = reader.Format.nAvgBytesPerSec;
            resume.Set();
            worker.Run(stopped => Play(reader, output, buffer, stopped), done);
            return 0;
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
        }

        /// <summary>
        /// Stops playing and returns once the file and the device are closed.
        /// </summary>
        public int Stop()
        {
            return worker.Stop();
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
