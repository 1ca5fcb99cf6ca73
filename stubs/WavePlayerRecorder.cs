// Stand-in for the native wave player/recorder control (ProgId WAV_Player_Recorder.cWave), which
// this machine can't have: it records the stand-in input device as the microphone recorder
// stand-in does, and plays wave files on the stand-in output device. InBuffer is never raised, for
// the microphone recorder stand-in's reason.
using System;
using System.Runtime.InteropServices;
using WAV_Player_Recorder;

namespace AudioStubs
{
    [ProgId("WAV_Player_Recorder.cWave")]
    public class WavePlayerRecorder : RecordingControl<__cWave>, _cWave
    {
        private readonly Player player;

        public WavePlayerRecorder()
        {
            player = new Player(() => Raise(sink => sink.DonePlay()));
        }

        protected override void OnMeter(short level)
        {
            Raise(sink => sink.InMeter(ref level));
        }

        protected override void OnDoneRecord()
        {
            Raise(sink => sink.DoneRecord());
        }

        protected override void OnError(string function, int code, string text)
        {
            Raise(sink => sink.Err(ref function, ref code, ref text));
        }

        public override int DeInit()
        {
            player.Stop();
            return base.DeInit();
        }

        public string WaveOutErrText(int lErrNum)
        {
            return SoundDevices.ErrorText(lErrNum);
        }

        public int PlayStart(ref string File, ref int DeviceIndex, ref int BufferSize)
        {
            return Check("PlayStart", player.Start(File, DeviceIndex, BufferSize));
        }

        public int PlayStop()
        {
            return player.Stop();
        }

        public int PlayPause()
        {
            return player.Pause();
        }

        public int PlayUnPause()
        {
            return player.UnPause();
        }

        public bool IsPlaying()
        {
            return player.IsPlaying;
        }

        public bool IsPausedOut()
        {
            return player.IsPaused;
        }

        public int GetPositionSeconds()
        {
            return player.PositionSeconds;
        }

        public int GetPositionSlider()
        {
            return player.PositionSlider;
        }

        /// <summary>
        /// Answers in a boxed bool, as _cWave declares.
        /// </summary>
        public object IsPausedIn()
        {
            return recorder.IsPaused;
        }

        public int NumOfWaveDevices()
        {
            return 1;
        }

        /// <summary>
        /// Index 0 both records and plays; its channels and formats are those it records in.
        /// </summary>
        public int GetDetailsDevice(int DeviceIndex, ref WaveDeviceDetails DeviceDetails)
        {
            return ReadDevice(DeviceIndex, true, ref DeviceDetails);
        }

        public int CheckDeviceFormat(int DeviceIndex, ref InOut iInOut, ref WaveFormat ChkFormat)
        {
            return CheckFormat(DeviceIndex, iInOut == InOut.WAVEIN, ChkFormat);
        }

        public int RecordStart(int DeviceIndex, string sFileName, ref WaveFormat InputFormat, ref int BufferSize)
        {
            return Record(DeviceIndex, sFileName, InputFormat, BufferSize);
        }

        public int PreScreenOpen(ref WaveFormat WaveFormatPreScreen, int ToDeviceIndex)
        {
            return OpenPreScreen(WaveFormatPreScreen, ToDeviceIndex);
        }

        public int GetDetailsWaveFile(string WaveFile, ref WaveFileDetails WaveFileDetailsType)
        {
            return ReadDetails(WaveFile, ref WaveFileDetailsType);
        }

        public bool DonePlay()
        {
            throw new NotImplementedException();
        }

        public int FileSeek(ref int lPosition)
        {
            throw new NotImplementedException();
        }

        public int FileSeekSec(ref int lPositionSec)
        {
            throw new NotImplementedException();
        }
    }
}
