// The recording that the microphone recorder and wave player/recorder stand-ins share: the input
// device into a PCM wave file, one buffer at a time, with pause, meter, cut silence and pre-screen.
using System;
using System.Threading;

namespace AudioStubs
{
    public sealed class Recorder
    {
        private readonly Action<short> meter;
        private readonly Action done;
        private readonly Worker worker = new Worker();
        private OutputDevice preScreen;
        private volatile bool paused;

        public volatile bool MeterIn, CutSilence;
        public volatile int CutSilenceVal;

        /// <param name="meter">Called with each buffer's level while MeterIn is on.</param>
        /// <param name="done">Called when a recording's file is closed.</param>
        public Recorder(Action<short> meter, Action done)
        {
            this.meter = meter;
            this.done = done;
        }

        public bool IsRecording
        {
            get { return worker.Busy; }
        }

        public bool IsPaused
        {
            get { return paused && IsRecording; }
        }

        public bool IsPreScreen
        {
            get { return preScreen != null; }
        }

        public int Start(int device, string fileName, PcmFormat format, int bufferSize)
        {
            if (worker.Busy)
            {
                return SoundDevices.Allocated;
            }
            InputDevice input;
            WaveWriter file = null;
            int code = InputDevice.Open(device, format, out input);
            if (code == 0)
            {
                code = bufferSize > 0 ? WaveWriter.Create(fileName, format, out file) : SoundDevices.BadParameter;
            }
            if (code != 0)
            {
                if (input != null)
                {
                    input.Dispose();
                }
                return code;
            }
            byte[] buffer = new byte[Math.Max(format.nBlockAlign, bufferSize - bufferSize % format.nBlockAlign)];
            paused = false;
            worker.Run(stopped => Record(input, file, buffer, format, stopped), done);
            return 0;
        }

        private void Record(InputDevice input, WaveWriter file, byte[] buffer, PcmFormat format, WaitHandle stopped)
        {
            long loudEnd = 0;
            while (input.Read(buffer, stopped))
            {
                if (MeterIn)
                {
                    meter((short)SoundDevices.Level(buffer, 0, buffer.Length, format));
                }
                if (paused)
                {
                    continue;
                }
                int end = SoundDevices.LoudEnd(buffer, format, CutSilenceVal);
                if (end > 0)
                {
                    loudEnd = file.DataLength + end;
                }
                file.Write(buffer, 0, buffer.Length);
                OutputDevice output = preScreen;
                if (output != null)
                {
                    output.Write(buffer, 0, buffer.Length, stopped);
                }
            }
            if (CutSilence)
            {
                file.Truncate(loudEnd);
            }
            file.Dispose();
            input.Dispose();
        }

        /// <summary>
        /// Stops the recording and returns once its file is closed.
        /// </summary>
        public int Stop()
        {
            return worker.Stop();
        }

        public int Pause()
        {
            paused = true;
            return 0;
        }

        public int UnPause()
        {
            paused = false;
            return 0;
        }

        public int PreScreenOpen(PcmFormat format, int device)
        {
            PreScreenClose();
            OutputDevice output;
            int code = OutputDevice.Open(device, format, out output);
            preScreen = output;
            return code;
        }

        public int PreScreenClose()
        {
            OutputDevice output = Interlocked.Exchange(ref preScreen, null);
            if (output != null)
            {
                output.Dispose();
            }
            return 0;
        }
    }
}
