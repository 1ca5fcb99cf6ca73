/*
 * Wraps a COM control in a Windows Forms AxHost, exposing its properties and methods as
 * null-guarded pass-throughs and its five callbacks as .NET events. AttachInterfaces stores the
 * hosted object, cast to _cWave, in ocx, and each wrapper refuses to run while ocx is null.
 * CreateSink connects an AxcWaveEventMulticaster to the __cWave event interface. Each callback is
 * wrapped in an event object, sent through the matching RaiseOn method to the subscribers, and any
 * edited fields are copied back to the control. If the base class throws NotSupportedException
 * while creating the handle, CreateHandle builds the object from its ProgId and advises the
 * multicaster directly.
 */
namespace AxWAV_Player_Recorder
{
    using System;
    using System.ComponentModel;
    using System.Reflection;
    using System.Windows.Forms;

    /// <summary>
    /// DonePlayEvent is the designer's default event; the CLSID here and the string given to the
    /// base constructor name the same COM class.
    /// </summary>
    [System.ComponentModel.DefaultEventAttribute("DonePlayEvent")]
    [System.Windows.Forms.AxHost.ClsidAttribute("{5953d769-8cd9-4d69-90c5-d62ea971bf71}")]
    [DesignTimeVisibleAttribute(true)]
    public class AxcWave : System.Windows.Forms.AxHost
    {
        /// <summary>
        /// Holds the cast result of GetOcx or the ProgId-created object; every wrapper throws
        /// InvalidActiveXStateException while it is null.
        /// </summary>
        private WAV_Player_Recorder._cWave ocx;
        /// <summary>
        /// Receives the control's five event calls; replaced each time CreateSink runs.
        /// </summary>
        private AxcWaveEventMulticaster eventMulticaster;
        /// <summary>
        /// Set only by CreateSink and used only by DetachSink.
        /// </summary>
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// The GUID string must stay equal to the ClsidAttribute above, since both pick the class
        /// the host creates.
        /// </summary>
        public AxcWave() : 
                base("5953d769-8cd9-4d69-90c5-d62ea971bf71")
        {
        }

        /// <summary>
        /// Hidden means the designer does not save this value in form code; it is read from and
        /// written to the running control only.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027154)]
        public virtual bool CutSilence
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CutSilence", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // Each read goes to the control; nothing is cached here.
                return this.ocx.CutSilence;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CutSilence", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The value reaches the control unchanged.
                this.ocx.CutSilence = value;
            }
        }

        /// <summary>
        /// Same guard-then-forward pattern as CutSilence, for an int.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027153)]
        public virtual int CutSilenceVal
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CutSilenceVal", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CutSilenceVal;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CutSilenceVal", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Zero, negative and large values all pass through with no range check here.
                this.ocx.CutSilenceVal = value;
            }
        }

        /// <summary>
        /// The dispatch ids on these three properties match those in AxcMIC.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027152)]
        public virtual bool MeterIn
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MeterIn", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MeterIn;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MeterIn", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.MeterIn = value;
            }
        }

        /// <summary>
        /// Backing delegates, one per event; each is null until a handler is added, so each RaiseOn
        /// method tests for null first.
        /// </summary>
        private __cWave_ErrEventHandler __cWave_ErrEvent;

        private __cWave_InBufferEventHandler __cWave_InBufferEvent;

        private __cWave_InMeterEventHandler __cWave_InMeterEvent;

        /// <summary>
        /// The two events without data use plain EventHandler delegates.
        /// </summary>
        private System.EventHandler __cWave_DoneRecordEvent;

        private System.EventHandler __cWave_DonePlayEvent;

        /// <summary>
        /// Handlers receive a __cWave_ErrEvent whose fields they can change before the multicaster
        /// passes them back to the control.
        /// </summary>
        public event __cWave_ErrEventHandler Err
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]add
            {
                __cWave_ErrEvent += value;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]remove
            {
                __cWave_ErrEvent -= value;
            }
        }

        /// <summary>
        /// InBuffer handlers may overwrite pBytes and nSize on the event object.
        /// </summary>
        public event __cWave_InBufferEventHandler InBuffer
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]add
            {
                __cWave_InBufferEvent += value;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]remove
            {
                __cWave_InBufferEvent -= value;
            }
        }

        /// <summary>
        /// InMeter handlers may overwrite the short meter value.
        /// </summary>
        public event __cWave_InMeterEventHandler InMeter
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]add
            {
                __cWave_InMeterEvent += value;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]remove
            {
                __cWave_InMeterEvent -= value;
            }
        }

        /// <summary>
        /// Raised from the multicaster's DoneRecord with empty EventArgs.
        /// </summary>
        public event System.EventHandler DoneRecord
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]add
            {
                __cWave_DoneRecordEvent += value;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]remove
            {
                __cWave_DoneRecordEvent -= value;
            }
        }

        /// <summary>
        /// Named DonePlayEvent because _cWave has a method DonePlay too.
        /// </summary>
        public event System.EventHandler DonePlayEvent
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]add
            {
                __cWave_DonePlayEvent += value;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]remove
            {
                __cWave_DonePlayEvent -= value;
            }
        }

        /// <summary>
        /// Takes no direction argument, unlike the AxcMIC version; the count comes straight from
        /// the control.
        /// </summary>
        public virtual int NumOfWaveDevices()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("NumOfWaveDevices", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.NumOfWaveDevices();
        }

        /// <summary>
        /// deviceIndex is not range-checked; deviceDetails is by-ref, so the control's values reach
        /// the caller.
        /// </summary>
        public virtual int GetDetailsDevice(int deviceIndex, ref WAV_Player_Recorder.WaveDeviceDetails deviceDetails)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetDetailsDevice", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetDetailsDevice(deviceIndex, ref deviceDetails);
        }

        /// <summary>
        /// The file name goes to the control as given, and the struct it fills comes back through
        /// the ref parameter.
        /// </summary>
        public virtual int GetDetailsWaveFile(string waveFile, ref WAV_Player_Recorder.WaveFileDetails waveFileDetailsType)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetDetailsWaveFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetDetailsWaveFile(waveFile, ref waveFileDetailsType);
        }

        /// <summary>
        /// The control's int result is returned as is.
        /// </summary>
        public virtual int RecordStop()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RecordStop", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.RecordStop();
        }

        public virtual int RecordStart(int deviceIndex, string sFileName, ref WAV_Player_Recorder.WaveFormat inputFormat)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RecordStart", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Missing.Value in the fourth slot leaves the optional buffer size out, as in AxcMIC.
            System.Object[] args = new System.Object[] {
                    deviceIndex,
                    sFileName,
                    inputFormat,
                    System.Reflection.Missing.Value};
            // The method is found on the _cWave interface type and invoked on ocx with the args
            // array.
            System.Type targ = typeof(WAV_Player_Recorder._cWave);
            MethodInfo methInfo = targ.GetMethod("RecordStart");
            // A failure inside the control surfaces as TargetInvocationException from Invoke.
            int result = ((int)(methInfo.Invoke(this.ocx, args)));
            // Slot 2 of args holds the format as the control left it, and this copies it into the
            // caller's ref parameter.
            inputFormat = ((WAV_Player_Recorder.WaveFormat)(args[2]));
            return result;
        }

        /// <summary>
        /// Direct interface call; the control can update both inputFormat and bufferSize through
        /// the ref parameters.
        /// </summary>
        public virtual int RecordStart(int deviceIndex, string sFileName, ref WAV_Player_Recorder.WaveFormat inputFormat, ref int bufferSize)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RecordStart", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.RecordStart(deviceIndex, sFileName, ref inputFormat, ref bufferSize);
        }

        /// <summary>
        /// AxcMIC offers WaveInErrText, while this wrapper exposes WaveOutErrText; the text comes
        /// from the control.
        /// </summary>
        public virtual string WaveOutErrText(int lErrNum)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("WaveOutErrText", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.WaveOutErrText(lErrNum);
        }

        /// <summary>
        /// seconds is by-ref, so the caller's variable can be changed by the control.
        /// </summary>
        public virtual string GetSecondsAsTimeString(ref int seconds)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetSecondsAsTimeString", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetSecondsAsTimeString(ref seconds);
        }

        /// <summary>
        /// The position is whatever int the control reports; no conversion happens here.
        /// </summary>
        public virtual int GetPositionSeconds()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPositionSeconds", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetPositionSeconds();
        }

        /// <summary>
        /// The slider position is likewise the control's int, returned without scaling.
        /// </summary>
        public virtual int GetPositionSlider()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPositionSlider", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetPositionSlider();
        }

        /// <summary>
        /// Read fresh from the control on every call.
        /// </summary>
        public virtual bool IsPlaying()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsPlaying", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.IsPlaying();
        }

        /// <summary>
        /// All three arguments are by-ref, the file name included, so the control may change any of
        /// them in the caller's variables.
        /// </summary>
        public virtual int PlayStart(ref string file, ref int deviceIndex, ref int bufferSize)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PlayStart", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PlayStart(ref file, ref deviceIndex, ref bufferSize);
        }

        /// <summary>
        /// Each Play method returns the control's int result untouched.
        /// </summary>
        public virtual int PlayStop()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PlayStop", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PlayStop();
        }

        public virtual int PlayPause()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PlayPause", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PlayPause();
        }

        public virtual int PlayUnPause()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PlayUnPause", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PlayUnPause();
        }

        /// <summary>
        /// Only the two-argument PreScreenOpen exists here; no overload supplies a default device
        /// index.
        /// </summary>
        public virtual int PreScreenOpen(ref WAV_Player_Recorder.WaveFormat waveFormatPreScreen, int toDeviceIndex)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PreScreenOpen", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PreScreenOpen(ref waveFormatPreScreen, toDeviceIndex);
        }

        public virtual int PreScreenClose()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PreScreenClose", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PreScreenClose();
        }

        public virtual int DeInit()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DeInit", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.DeInit();
        }

        /// <summary>
        /// Init has just this keyed form here, with no Missing.Value overload as in AxcMIC.
        /// </summary>
        public virtual int Init(string sKey)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Init", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.Init(sKey);
        }

        /// <summary>
        /// The control answers in a VARIANT, so the result comes back boxed.
        /// </summary>
        public virtual object IsPausedIn()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsPausedIn", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Callers must cast or test the returned object; its runtime type is set by the
            // control.
            return this.ocx.IsPausedIn();
        }

        public virtual int RecordUnPause()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RecordUnPause", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.RecordUnPause();
        }

        public virtual int RecordPause()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RecordPause", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.RecordPause();
        }

        /// <summary>
        /// Failures are swallowed, leaving the control loaded but with no event connection.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxcWaveEventMulticaster(this);
                // Connects the multicaster to the control's __cWave source; events arrive only
                // while this connection holds.
                this.cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(WAV_Player_Recorder.__cWave));
            }
            catch (System.Exception )
            {
            }
        }

        /// <summary>
        /// Disconnects what CreateSink made; errors, including those from a null cookie, are
        /// swallowed.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                this.cookie.Disconnect();
            }
            catch (System.Exception )
            {
            }
        }

        /// <summary>
        /// Off Windows the base class creates no ActiveX control and throws NotSupportedException.
        /// The control's class is then made from its ProgId, and the multicaster is advised on its
        /// __cWave connection point, which is what AttachInterfaces and CreateSink do on Windows.
        /// </summary>
        protected override void CreateHandle()
        {
            try
            {
                base.CreateHandle();
            }
            catch (System.NotSupportedException )
            {
                // The null test keeps repeated failures of the base call from creating a second
                // object.
                if ((this.ocx == null))
                {
                    // The object is created from its ProgId outside any try, so a failed creation
                    // or cast leaves CreateHandle as an exception.
                    this.ocx = ((WAV_Player_Recorder._cWave)(Microsoft.VisualBasic.Interaction.CreateObject("WAV_Player_Recorder.cWave", "")));
                    this.eventMulticaster = new AxcWaveEventMulticaster(this);
                    // The __cWave interface GUID selects the connection point to advise.
                    System.Guid riid = typeof(WAV_Player_Recorder.__cWave).GUID;
                    System.Runtime.InteropServices.UCOMIConnectionPoint connectionPoint;
                    ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(this.ocx)).FindConnectionPoint(ref riid, out connectionPoint);
                    int connectionCookie;
                    // After Advise, the control's event calls reach the multicaster just as they
                    // would through CreateSink.
                    connectionPoint.Advise(this.eventMulticaster, out connectionCookie);
                }
            }
        }

        /// <summary>
        /// CreateSink hands ocx to ConnectionPointCookie, so this cast has to succeed first for
        /// events to work.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                // A failed cast is swallowed and ocx stays null, so later wrappers throw.
                this.ocx = ((WAV_Player_Recorder._cWave)(this.GetOcx()));
            }
            catch (System.Exception )
            {
            }
        }

        /// <summary>
        /// Invoked by the multicaster with the host as sender; a null delegate means there are no
        /// handlers and nothing runs.
        /// </summary>
        internal void RaiseOnErr(object sender, __cWave_ErrEvent e)
        {
            if ((__cWave_ErrEvent != null))
            {
                __cWave_ErrEvent(sender, e);
            }
        }

        internal void RaiseOnInBuffer(object sender, __cWave_InBufferEvent e)
        {
            if ((__cWave_InBufferEvent != null))
            {
                __cWave_InBufferEvent(sender, e);
            }
        }

        /// <summary>
        /// Handlers run in subscription order and share one event object, so each one sees changes
        /// made by those before it.
        /// </summary>
        internal void RaiseOnInMeter(object sender, __cWave_InMeterEvent e)
        {
            if ((__cWave_InMeterEvent != null))
            {
                __cWave_InMeterEvent(sender, e);
            }
        }

        internal void RaiseOnDoneRecord(object sender, System.EventArgs e)
        {
            if ((__cWave_DoneRecordEvent != null))
            {
                __cWave_DoneRecordEvent(sender, e);
            }
        }

        /// <summary>
        /// Backs DonePlayEvent and is called from the multicaster's DonePlay.
        /// </summary>
        internal void RaiseOnDonePlay(object sender, System.EventArgs e)
        {
            if ((__cWave_DonePlayEvent != null))
            {
                __cWave_DonePlayEvent(sender, e);
            }
        }
    }

    /// <summary>
    /// Holds the Err arguments as public writable fields; handlers edit them and the multicaster
    /// writes them back to the control.
    /// </summary>
    public class __cWave_ErrEvent
    {
        public string functionName;

        public int errorNumber;

        public string errorDecription;

        /// <summary>
        /// Only stores the arguments; null strings are kept as null.
        /// </summary>
        public __cWave_ErrEvent(string functionName, int errorNumber, string errorDecription)
        {
            this.functionName = functionName;
            this.errorNumber = errorNumber;
            this.errorDecription = errorDecription;
        }
    }

    /// <summary>
    /// Public fields let handlers overwrite the two InBuffer ints.
    /// </summary>
    public class __cWave_InBufferEvent
    {
        public int pBytes;

        public int nSize;

        public __cWave_InBufferEvent(int pBytes, int nSize)
        {
            this.pBytes = pBytes;
            this.nSize = nSize;
        }
    }

    /// <summary>
    /// The short type matches the control's by-ref InMeter argument.
    /// </summary>
    public class __cWave_InMeterEvent
    {
        public short meter;

        public __cWave_InMeterEvent(short meter)
        {
            this.meter = meter;
        }
    }

    /// <summary>
    /// Implements the control's event interface and forwards each callback to the parent's matching
    /// Raise method, copying back what the handlers changed, as AxcMICEventMulticaster does.
    /// </summary>
    public class AxcWaveEventMulticaster : WAV_Player_Recorder.__cWave
    {
        /// <summary>
        /// Host receiving every callback; assigned once in the constructor.
        /// </summary>
        private AxcWave parent;

        public AxcWaveEventMulticaster(AxcWave parent)
        {
            this.parent = parent;
        }

        /// <summary>
        /// Wraps the three by-ref values, runs the handlers, then writes back whatever is left in
        /// the event object.
        /// </summary>
        public virtual void Err(ref string functionName, ref int errorNumber, ref string errorDecription)
        {
            __cWave_ErrEvent e = new __cWave_ErrEvent(functionName, errorNumber, errorDecription);
            parent.RaiseOnErr(parent, e);
            // For example, if a handler replaces e.functionName, the control receives the new
            // string; if none changes it, the original is returned.
            functionName = e.functionName;
            errorNumber = e.errorNumber;
            errorDecription = e.errorDecription;
        }

        public virtual void InBuffer(ref int pBytes, ref int nSize)
        {
            __cWave_InBufferEvent e = new __cWave_InBufferEvent(pBytes, nSize);
            parent.RaiseOnInBuffer(parent, e);
            // Copy-back of both ints happens only after every handler has run.
            pBytes = e.pBytes;
            nSize = e.nSize;
        }

        public virtual void InMeter(ref short meter)
        {
            __cWave_InMeterEvent e = new __cWave_InMeterEvent(meter);
            parent.RaiseOnInMeter(parent, e);
            // The meter value a handler leaves in e is what the control receives.
            meter = e.meter;
        }

        public virtual void DoneRecord()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnDoneRecord(parent, e);
        }

        /// <summary>
        /// The DonePlay callback has no arguments, so nothing is copied back.
        /// </summary>
        public virtual void DonePlay()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnDonePlay(parent, e);
        }
    }

    /// <summary>
    /// Handler signatures for the three events with data; DoneRecord and DonePlayEvent use
    /// System.EventHandler.
    /// </summary>
    public delegate void __cWave_ErrEventHandler(object sender, __cWave_ErrEvent e);

    public delegate void __cWave_InBufferEventHandler(object sender, __cWave_InBufferEvent e);

    public delegate void __cWave_InMeterEventHandler(object sender, __cWave_InMeterEvent e);
}
