/*
 * Hosts a COM control on a Windows Forms form through AxHost, forwarding property reads, property
 * writes and method calls to it and turning its callbacks into .NET events. AttachInterfaces casts
 * the hosted object to _cMIC and keeps it in ocx, which every wrapper checks before it forwards a
 * call. CreateSink connects an AxcMICEventMulticaster to the control's __cMIC event interface. The
 * control then calls the multicaster, which packs the arguments into an event object, passes it to
 * the host's RaiseOn method and copies the fields back into the by-ref arguments. When the base
 * handle creation throws NotSupportedException, CreateHandle makes the object and connects the
 * multicaster itself.
 */
namespace AxMIC_Recorder
{
    using System;
    using System.ComponentModel;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Security;
    using System.Runtime.Versioning;
    using System.Windows.Forms;
    using System.Diagnostics.CodeAnalysis;

    /// <summary>
    /// DoneRecord is the event the designer selects by default, ClsidAttribute names the COM class
    /// to create, and DesignTimeVisible lets the designer show the control.
    /// </summary>
    [System.ComponentModel.DefaultEventAttribute("DoneRecord")]
    [System.Windows.Forms.AxHost.ClsidAttribute("{ba3d1d73-db3e-45a3-8ec5-443c7822e380}")]
    [DesignTimeVisibleAttribute(true)]
    public class AxcMIC : System.Windows.Forms.AxHost
    {
        /// <summary>
        /// Typed reference to the hosted control, null until AttachInterfaces or the CreateHandle
        /// fallback assigns it; every wrapper throws InvalidActiveXStateException while it is null.
        /// </summary>
        private MIC_Recorder._cMIC ocx;
        /// <summary>
        /// Event sink passed to the control; CreateSink and the CreateHandle fallback each make a
        /// fresh one bound to this host.
        /// </summary>
        private AxcMICEventMulticaster eventMulticaster;
        /// <summary>
        /// Kept only so DetachSink can break the connection that CreateSink made.
        /// </summary>
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// The class id given here must match the ClsidAttribute above.
        /// </summary>
        public AxcMIC() : 
                base("ba3d1d73-db3e-45a3-8ec5-443c7822e380")
        {
        }

        /// <summary>
        /// Dispatch ids must match the control's type library, or property calls reach the wrong
        /// member.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027154)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool CutSilence
        {
            get
            {
                // Get and set each check ocx on their own and pass a different ActiveXInvokeKind,
                // so the exception tells whether a read or a write came too early.
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CutSilence", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // Read from the control on every get; no value is cached in the wrapper.
                return this.ocx.CutSilence;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CutSilence", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The value goes to the control as given, with no checks here.
                this.ocx.CutSilence = value;
            }
        }

        /// <summary>
        /// Hidden keeps the designer from writing this value into form code, so it lives only on
        /// the running control and has to be set at run time.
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
                // Any int, including zero or a negative value, is handed to the control unchanged;
                // the wrapper enforces no range.
                this.ocx.CutSilenceVal = value;
            }
        }

        /// <summary>
        /// Same null-guarded pass-through as the two properties above, with its own dispatch id.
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
        /// Backing delegates for the four events; each stays null until a handler is added, which
        /// is why every RaiseOn method tests it first.
        /// </summary>
        private __cMIC_ErrEventHandler __cMIC_ErrEvent;

        private __cMIC_InBufferEventHandler __cMIC_InBufferEvent;

        private __cMIC_InMeterEventHandler __cMIC_InMeterEvent;

        /// <summary>
        /// DoneRecord carries no data, so it uses plain EventHandler and needs no argument class of
        /// its own.
        /// </summary>
        private System.EventHandler __cMIC_DoneRecordEvent;

        /// <summary>
        /// Add and remove are synchronized, so subscribers may attach from other threads.
        /// </summary>
        public event __cMIC_ErrEventHandler Err
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]add
            {
                __cMIC_ErrEvent += value;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]remove
            {
                __cMIC_ErrEvent -= value;
            }
        }

        /// <summary>
        /// Handlers get a __cMIC_InBufferEvent whose two ints they can overwrite before the values
        /// go back to the control.
        /// </summary>
        public event __cMIC_InBufferEventHandler InBuffer
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]add
            {
                __cMIC_InBufferEvent += value;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]remove
            {
                __cMIC_InBufferEvent -= value;
            }
        }

        /// <summary>
        /// Handlers get a __cMIC_InMeterEvent carrying a short meter value, which they can also
        /// overwrite.
        /// </summary>
        public event __cMIC_InMeterEventHandler InMeter
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]add
            {
                __cMIC_InMeterEvent += value;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]remove
            {
                __cMIC_InMeterEvent -= value;
            }
        }

        /// <summary>
        /// This is the default event named by the attribute on the class.
        /// </summary>
        public event System.EventHandler DoneRecord
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]add
            {
                __cMIC_DoneRecordEvent += value;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]remove
            {
                __cMIC_DoneRecordEvent -= value;
            }
        }

        /// <summary>
        /// Each method wrapper from here on follows one pattern: throw with MethodInvoke as the
        /// kind if ocx is null, otherwise call the control and return its result untouched.
        /// </summary>
        public virtual bool IsPreScreen()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsPreScreen", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.IsPreScreen();
        }

        /// <summary>
        /// The InOut value is passed through to the control, which produces the count.
        /// </summary>
        public virtual int NumOfWaveDevices(MIC_Recorder.InOut inOut)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("NumOfWaveDevices", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.NumOfWaveDevices(inOut);
        }

        /// <summary>
        /// The details struct is by-ref, so whatever the control writes into it reaches the
        /// caller's variable alongside the int result.
        /// </summary>
        public virtual int GetDetailsWaveFile(string waveFile, ref MIC_Recorder.WaveFileDetails waveFileDetailsType)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetDetailsWaveFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetDetailsWaveFile(waveFile, ref waveFileDetailsType);
        }

        /// <summary>
        /// deviceIndex is not range-checked here, so the control alone decides what an out-of-range
        /// index returns.
        /// </summary>
        public virtual int GetDetailsDevice(int deviceIndex, ref MIC_Recorder.WaveDeviceDetails deviceDetails, MIC_Recorder.InOut inOut)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetDetailsDevice", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetDetailsDevice(deviceIndex, ref deviceDetails, inOut);
        }

        public virtual bool IsRecording()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsRecording", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.IsRecording();
        }

        /// <summary>
        /// The control's int result is passed back without interpretation.
        /// </summary>
        public virtual int RecordStop()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RecordStop", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.RecordStop();
        }

        public virtual int RecordStart(int deviceIndex, string sFileName, ref MIC_Recorder.WaveFormat inputFormat)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RecordStart", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // This overload has no bufferSize, so it calls the COM method through reflection with
            // Missing.Value in the fourth slot, letting the control use its own default for that
            // optional argument.
            System.Object[] args = new System.Object[] {
                    deviceIndex,
                    sFileName,
                    inputFormat,
                    System.Reflection.Missing.Value};
            // The method is looked up on the _cMIC interface type that ocx is cast to, and then
            // invoked on ocx.
            System.Type targ = typeof(MIC_Recorder._cMIC);
            MethodInfo methInfo = targ.GetMethod("RecordStart");
            // Invoke boxes the return value, which is unboxed to int here; an exception thrown
            // inside the control arrives wrapped in TargetInvocationException.
            int result = ((int)(methInfo.Invoke(this.ocx, args)));
            // Reflection writes by-ref results back into the args array, not into the caller's
            // variable, so the possibly updated format is copied out of slot 2 by hand.
            inputFormat = ((MIC_Recorder.WaveFormat)(args[2]));
            return result;
        }

        /// <summary>
        /// bufferSize is by-ref, so a value the control writes into it reaches the caller; this
        /// overload calls the interface directly with no reflection.
        /// </summary>
        public virtual int RecordStart(int deviceIndex, string sFileName, ref MIC_Recorder.WaveFormat inputFormat, ref int bufferSize)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RecordStart", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.RecordStart(deviceIndex, sFileName, ref inputFormat, ref bufferSize);
        }

        /// <summary>
        /// The text comes from the control; this wrapper adds only the null check.
        /// </summary>
        public virtual string WaveInErrText(int errNum)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("WaveInErrText", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.WaveInErrText(errNum);
        }

        /// <summary>
        /// seconds is by-ref to match the control's signature, so the caller's variable can be
        /// changed by the call.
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
        /// Both iInOut and chkFormat are by-ref, so the control may write back into either, and the
        /// caller's copies are not guaranteed to be unchanged after the call.
        /// </summary>
        public virtual int CheckDeviceFormat(int deviceIndex, ref MIC_Recorder.InOut iInOut, ref MIC_Recorder.WaveFormat chkFormat)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CheckDeviceFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.CheckDeviceFormat(deviceIndex, ref iInOut, ref chkFormat);
        }

        public virtual int PreScreenOpen(ref MIC_Recorder.WaveFormat waveFormatPreScreen)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PreScreenOpen", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Passes -1 as the device index when the caller gives none.
            return this.ocx.PreScreenOpen(ref waveFormatPreScreen, -1);
        }

        /// <summary>
        /// The device index goes straight through; the one-argument overload differs only by
        /// supplying -1.
        /// </summary>
        public virtual int PreScreenOpen(ref MIC_Recorder.WaveFormat waveFormatPreScreen, int toDeviceIndex)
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

        public virtual int Init()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Init", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Init is called through reflection with Missing.Value so the control's optional key
            // argument is left out rather than passed as a value.
            System.Object[] args = new System.Object[] {
                    System.Reflection.Missing.Value};
            // Same reflection route as the three-argument RecordStart, but with no by-ref argument
            // there is nothing to copy back from args.
            System.Type targ = typeof(MIC_Recorder._cMIC);
            MethodInfo methInfo = targ.GetMethod("Init");
            return ((int)(methInfo.Invoke(this.ocx, args)));
        }

        /// <summary>
        /// The key is passed as given; this overload calls the interface directly.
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
        /// Returns bool here, whereas IsPausedIn on AxcWave returns object.
        /// </summary>
        public virtual bool IsPausedIn()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsPausedIn", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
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
        /// Any failure here is swallowed, so the control still loads but raises no events.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                // A new multicaster is made on each call, replacing any earlier one.
                this.eventMulticaster = new AxcMICEventMulticaster(this);
                // The cookie connects the multicaster to the control's event source for the __cMIC
                // interface. Events are only raised while this connection holds.
                this.cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(MIC_Recorder.__cMIC));
            }
            catch (System.Exception )
            {
            }
        }

        /// <summary>
        /// Only the connection is undone; the multicaster field is left set.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                // If CreateSink failed, the cookie may be null, and the exception that follows is
                // swallowed here.
                this.cookie.Disconnect();
            }
            catch (System.Exception )
            {
            }
        }

        /// <summary>
        /// Off Windows the base class creates no ActiveX control and throws NotSupportedException.
        /// The control's class is then made from its ProgId, and the multicaster is advised on its
        /// __cMIC connection point, which is what AttachInterfaces and CreateSink do on Windows.
        /// </summary>
        protected override void CreateHandle()
        {
            try
            {
                base.CreateHandle();
            }
            catch (System.NotSupportedException )
            {
                // The null test means a second failed base call reuses the object made the first
                // time instead of creating and advising another.
                if ((this.ocx == null))
                {
                    // CreateObject makes the object from its ProgId; this and the calls below sit
                    // outside any try, so a failure here leaves CreateHandle as an exception.
                    this.ocx = ((MIC_Recorder._cMIC)(Microsoft.VisualBasic.Interaction.CreateObject("MIC_Recorder.cMIC", "")));
                    this.eventMulticaster = new AxcMICEventMulticaster(this);
                    // The GUID of the __cMIC interface picks the connection point that carries
                    // this control's events.
                    System.Guid riid = typeof(MIC_Recorder.__cMIC).GUID;
                    System.Runtime.InteropServices.UCOMIConnectionPoint connectionPoint;
                    ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(this.ocx)).FindConnectionPoint(ref riid, out connectionPoint);
                    int connectionCookie;
                    // Advise registers the multicaster so the control's event calls reach it.
                    connectionPoint.Advise(this.eventMulticaster, out connectionCookie);
                }
            }
        }

        /// <summary>
        /// CreateSink passes ocx to ConnectionPointCookie, so it depends on this cast having
        /// succeeded first.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                // All wrappers check ocx for null. If this cast fails, the exception is swallowed,
                // ocx stays null, and every later call throws InvalidActiveXStateException.
                this.ocx = ((MIC_Recorder._cMIC)(this.GetOcx()));
            }
            catch (System.Exception )
            {
            }
        }

        /// <summary>
        /// Handlers are invoked with the host control as sender, not the multicaster.
        /// </summary>
        internal void RaiseOnErr(object sender, __cMIC_ErrEvent e)
        {
            // With no handlers attached nothing runs, and the multicaster then copies back the
            // same values it started with.
            if ((__cMIC_ErrEvent != null))
            {
                __cMIC_ErrEvent(sender, e);
            }
        }

        /// <summary>
        /// Same null test and invoke as RaiseOnErr, here for the InBuffer handlers.
        /// </summary>
        internal void RaiseOnInBuffer(object sender, __cMIC_InBufferEvent e)
        {
            if ((__cMIC_InBufferEvent != null))
            {
                __cMIC_InBufferEvent(sender, e);
            }
        }

        /// <summary>
        /// Handlers run in the order they were added and share one event object, so a later handler
        /// sees an earlier one's change to meter.
        /// </summary>
        internal void RaiseOnInMeter(object sender, __cMIC_InMeterEvent e)
        {
            if ((__cMIC_InMeterEvent != null))
            {
                __cMIC_InMeterEvent(sender, e);
            }
        }

        /// <summary>
        /// Called from the multicaster's DoneRecord with a fresh EventArgs each time.
        /// </summary>
        internal void RaiseOnDoneRecord(object sender, System.EventArgs e)
        {
            if ((__cMIC_DoneRecordEvent != null))
            {
                __cMIC_DoneRecordEvent(sender, e);
            }
        }
    }

    /// <summary>
    /// Carries the Err arguments. Its fields are public and writable so handlers can alter what
    /// goes back to the control.
    /// </summary>
    public class __cMIC_ErrEvent
    {
        public string functionName;

        public int errorNumber;

        public string errorDecription;

        /// <summary>
        /// Only stores the three arguments; null strings stay null.
        /// </summary>
        public __cMIC_ErrEvent(string functionName, int errorNumber, string errorDecription)
        {
            this.functionName = functionName;
            this.errorNumber = errorNumber;
            this.errorDecription = errorDecription;
        }
    }

    /// <summary>
    /// Holds the two InBuffer ints as public fields, with no checks on either value.
    /// </summary>
    public class __cMIC_InBufferEvent
    {
        public int pBytes;

        public int nSize;

        public __cMIC_InBufferEvent(int pBytes, int nSize)
        {
            this.pBytes = pBytes;
            this.nSize = nSize;
        }
    }

    /// <summary>
    /// meter is a short to match the by-ref short in the control's InMeter call.
    /// </summary>
    public class __cMIC_InMeterEvent
    {
        public short meter;

        public __cMIC_InMeterEvent(short meter)
        {
            this.meter = meter;
        }
    }

    /// <summary>
    /// Implements the control's event interface and forwards each callback to the parent's matching
    /// Raise method.
    /// </summary>
    public class AxcMICEventMulticaster : MIC_Recorder.__cMIC
    {
        /// <summary>
        /// The host whose RaiseOn methods receive every callback; set once in the constructor and
        /// not changed afterwards.
        /// </summary>
        private AxcMIC parent;

        public AxcMICEventMulticaster(AxcMIC parent)
        {
            this.parent = parent;
        }

        /// <summary>
        /// Called by the control on its event interface. The arguments are by-ref, so after the
        /// handlers run, any field they changed on the event object is copied back to the control.
        /// </summary>
        public virtual void Err(ref string functionName, ref int errorNumber, ref string errorDecription)
        {
            __cMIC_ErrEvent e = new __cMIC_ErrEvent(functionName, errorNumber, errorDecription);
            parent.RaiseOnErr(parent, e);
            // Copy-back runs after all handlers return; for example, if a handler sets
            // e.errorNumber to 0, the control receives 0 in errorNumber.
            functionName = e.functionName;
            errorNumber = e.errorNumber;
            errorDecription = e.errorDecription;
        }

        /// <summary>
        /// Handlers may change pBytes and nSize on the event object, and those values are passed
        /// back to the control through the ref parameters.
        /// </summary>
        public virtual void InBuffer(ref int pBytes, ref int nSize)
        {
            __cMIC_InBufferEvent e = new __cMIC_InBufferEvent(pBytes, nSize);
            parent.RaiseOnInBuffer(parent, e);
            // For example, if the control passes nSize 4096 and a handler sets e.nSize to 2048,
            // the control gets 2048 back; untouched fields return their original values.
            pBytes = e.pBytes;
            nSize = e.nSize;
        }

        /// <summary>
        /// A handler may change the meter value, and the changed value goes back to the control.
        /// </summary>
        public virtual void InMeter(ref short meter)
        {
            __cMIC_InMeterEvent e = new __cMIC_InMeterEvent(meter);
            parent.RaiseOnInMeter(parent, e);
            // When no handler changes e.meter, the original value is written back.
            meter = e.meter;
        }

        /// <summary>
        /// DoneRecord has no arguments to copy back, so plain EventArgs are used.
        /// </summary>
        public virtual void DoneRecord()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnDoneRecord(parent, e);
        }
    }

    /// <summary>
    /// Handler signatures for the three events that carry data; DoneRecord uses System.EventHandler
    /// instead.
    /// </summary>
    public delegate void __cMIC_ErrEventHandler(object sender, __cMIC_ErrEvent e);

    public delegate void __cMIC_InBufferEventHandler(object sender, __cMIC_InBufferEvent e);

    public delegate void __cMIC_InMeterEventHandler(object sender, __cMIC_InMeterEvent e);
}
