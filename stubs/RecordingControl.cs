// What the microphone recorder and wave player/recorder stand-ins share: the recording, and the
// members of their interfaces that do the same in both. Their structs differ in type but not in
// field names, so they are filled through SoundDevices.CopyFields.
namespace AudioStubs
{
    public abstract class RecordingControl<TSink> : StandInControl<TSink>
    {
        protected readonly Recorder recorder;

        protected RecordingControl()
        {
            recorder = new Recorder(OnMeter, OnDoneRecord);
        }

        protected abstract void OnMeter(short level);

        protected abstract void OnDoneRecord();

        /// <summary>
        /// Takes any key and reads nothing from it: the stand-ins know no licence.
        /// </summary>
        public int Init(string sKey)
        {
            return 0;
        }

        public virtual int DeInit()
        {
            recorder.Stop();
            return recorder.PreScreenClose();
        }

        public int RecordStop()
        {
            return recorder.Stop();
        }

        public int RecordPause()
        {
            return recorder.Pause();
        }

        public int RecordUnPause()
        {
            return recorder.UnPause();
        }

        public bool IsRecording()
        {
            return recorder.IsRecording;
        }

        public int PreScreenClose()
        {
            return recorder.PreScreenClose();
        }

        public bool IsPreScreen()
        {
            return recorder.IsPreScreen;
        }

        public string GetSecondsAsTimeString(ref int Seconds)
        {
            return SoundDevices.SecondsAsTimeString(Seconds);
        }

        public string WaveInErrText(int ErrNum)
        {
            return SoundDevices.ErrorText(ErrNum);
        }

        public bool CutSilence
        {
            get { return recorder.CutSilence; }
            set { recorder.CutSilence = value; }
        }

        public int CutSilenceVal
        {
            get { return recorder.CutSilenceVal; }
            set { recorder.CutSilenceVal = value; }
        }

        public bool MeterIn
        {
            get { return recorder.MeterIn; }
            set { recorder.MeterIn = value; }
        }

        protected int Record(int device, string fileName, object format, int bufferSize)
        {
            return Check("RecordStart", recorder.Start(device, fileName, SoundDevices.CopyFields(format, new PcmFormat()), bufferSize));
        }

        protected int OpenPreScreen(object format, int device)
        {
            return Check("PreScreenOpen", recorder.PreScreenOpen(SoundDevices.CopyFields(format, new PcmFormat()), device));
        }

        protected int CheckFormat(int device, bool input, object format)
        {
            PcmFormat pcm = SoundDevices.CopyFields(format, new PcmFormat());
            int code = device != 0 ? SoundDevices.NoDevice : (input ? InputDevice.CanOpen(pcm) : OutputDevice.CanOpen(pcm)) ? 0 : SoundDevices.BadFormat;
            return Check("CheckDeviceFormat", code);
        }

        /// <summary>
        /// Fills a WaveDeviceDetails with the device's name, driver, channels and format flags.
        /// </summary>
        protected int ReadDevice<T>(int device, bool input, ref T details)
        {
            if (device != 0)
            {
                return Check("GetDetailsDevice", SoundDevices.NoDevice);
            }
            details = SoundDevices.CopyFields(new DeviceDetails(input), details);
            return 0;
        }

        /// <summary>
        /// Fills a WaveFileDetails with the file's fmt chunk, name, folder and whole seconds.
        /// </summary>
        protected int ReadDetails<T>(string waveFile, ref T details)
        {
            WaveReader reader;
            int code = Check("GetDetailsWaveFile", WaveReader.Open(waveFile, out reader));
            if (code == 0)
            {
                using (reader)
                {
                    details = SoundDevices.CopyFields(new FileDetails(waveFile, reader), SoundDevices.CopyFields(reader.Format, details));
                }
            }
            return code;
        }

        private class DeviceDetails
        {
            public string DeviceName = SoundDevices.DeviceName, DeviceDriver = SoundDevices.DriverName;
            public short DeviceChannels;
            public int DeviceFormat;

            public DeviceDetails(bool input)
            {
                DeviceChannels = input ? InputDevice.Channels : (short)2;
                DeviceFormat = SoundDevices.FormatFlags(input ? (System.Func<PcmFormat, bool>)InputDevice.CanOpen : OutputDevice.CanOpen);
            }
        }

        private class FileDetails
        {
            public string FileName, FilePath;
            public int SecondsLength;

            public FileDetails(string waveFile, WaveReader reader)
            {
                FileName = System.IO.Path.GetFileName(waveFile);
                FilePath = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(waveFile));
                SecondsLength = reader.Format.nAvgBytesPerSec > 0 ? (int)(reader.DataLength / reader.Format.nAvgBytesPerSec) : 0;
            }
        }
    }
}
