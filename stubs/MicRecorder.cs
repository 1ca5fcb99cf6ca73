// Stand-in for the native microphone recorder control (ProgId MIC_Recorder.cMIC), which this
// machine can't have: it records the stand-in input device into PCM wave files. InBuffer is never
// raised: its pBytes hands over a 32-bit address of the buffer, which this 64-bit process can't
// give.
using System.Runtime.InteropServices;
using MIC_Recorder;

namespace AudioStubs
{
    [ProgId("MIC_Recorder.cMIC")]
    public class MicRecorder : RecordingControl<__cMIC>, _cMIC
    {
        /// <summary>
        /// Marks a gap in the native vtable. Mono loads this class only while it is public virtual.
        /// </summary>
        public virtual void _VtblGap7_485()
        {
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

        public bool IsPausedIn()
        {
            return recorder.IsPaused;
        }

        public int NumOfWaveDevices(InOut inOut)
        {
            return 1;
        }

        public int GetDetailsDevice(int DeviceIndex, ref WaveDeviceDetails DeviceDetails, InOut inOut)
        {
            return ReadDevice(DeviceIndex, inOut == InOut.WAVEIN, ref DeviceDetails);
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
    }
}
