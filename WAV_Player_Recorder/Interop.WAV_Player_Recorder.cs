/*
 * Declares managed bindings for a COM wave audio component: the dual interface _cWave exposes
 * playback, recording, seeking and device and file queries, and the dispatch interface __cWave
 * describes its callbacks. A handler added to an event on __cWave_Event goes to
 * __cWave_EventProvider, which finds the component's connection point, creates one
 * __cWave_SinkHelper per handler and advises it, so that COM calls reach that handler. All five
 * events share one connection point and one helper list, guarded by a lock on the provider. The
 * connection point is fetched on the first subscription and released when the last helper is
 * removed. The structs and enums carry device, file and format data across the boundary with fixed
 * sequential layout.
 */
namespace WAV_Player_Recorder
{
	using System;
	using System.Reflection;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;


    /// <summary>
    /// Implements the __cWave source interface, so a connection point can call into managed code;
    /// ClassInterfaceType.None exposes only that interface to COM. The provider sets only one
    /// delegate field per instance, so a helper receives every callback but forwards only one kind
    /// and ignores the rest.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class __cWave_SinkHelper : __cWave
    {
        /// <summary>
        /// Target for Err callbacks; while it is null, Err does nothing. The arguments are passed
        /// by reference, so values a handler assigns go back to the COM caller as byref BSTR and
        /// long values.
        /// </summary>
        public __cWave_ErrEventHandler m_ErrDelegate;
        public void Err(ref string FunctionName, ref int ErrorNumber, ref string ErrorDecription)
        {
            if (m_ErrDelegate != null)
                m_ErrDelegate(ref FunctionName, ref ErrorNumber, ref ErrorDecription);
            else
                return;
        }
        /// <summary>
        /// Target for InBuffer; both 32-bit integers pass through by reference and come back
        /// unchanged unless the handler writes to them.
        /// </summary>
        public __cWave_InBufferEventHandler m_InBufferDelegate;
        public void InBuffer(ref int pBytes, ref int nSize)
        {
            if (m_InBufferDelegate != null)
                m_InBufferDelegate(ref pBytes, ref nSize);
            else
                return;
        }
        /// <summary>
        /// Target for InMeter, which delivers a 16-bit value by reference.
        /// </summary>
        public __cWave_InMeterEventHandler m_InMeterDelegate;
        public void InMeter(ref short Meter)
        {
            if (m_InMeterDelegate != null)
                m_InMeterDelegate(ref Meter);
            else
                return;
        }
        /// <summary>
        /// Target for the parameterless DoneRecord callback.
        /// </summary>
        public __cWave_DoneRecordEventHandler m_DoneRecordDelegate;
        public void DoneRecord()
        {
            if (m_DoneRecordDelegate != null)
                m_DoneRecordDelegate();
            else
                return;
        }
        /// <summary>
        /// Target for the parameterless DonePlay callback.
        /// </summary>
        public __cWave_DonePlayEventHandler m_DonePlayDelegate;
        public void DonePlay()
        {
            if (m_DonePlayDelegate != null)
                m_DonePlayDelegate();
            else
                return;
        }
        /// <summary>
        /// Cookie returned by Advise for this helper; the provider passes it to Unadvise when the
        /// handler is removed, so it must not change after registration.
        /// </summary>
        public int m_dwCookie;
        /// <summary>
        /// Only code in this assembly can create helpers; every delegate starts null, so a new
        /// helper forwards nothing until the provider sets one.
        /// </summary>
        internal __cWave_SinkHelper() { m_dwCookie = 0; m_ErrDelegate = null; m_InBufferDelegate = null; m_InMeterDelegate = null; m_DoneRecordDelegate = null; m_DonePlayDelegate = null; }
    }

    /// <summary>
    /// Event provider created around the COM source object. The add and remove methods all lock on
    /// this instance and share the connection point and the helper list, so subscriptions from
    /// different threads are serialized.
    /// </summary>
    internal sealed class __cWave_EventProvider : __cWave_Event, IDisposable
    {
        /// <summary>
        /// The source object seen as a connection point container; nothing is queried from it until
        /// the first subscription.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Helpers currently advised, in subscription order; the remove methods scan it from the
        /// front and drop the first match. It is null before Init and after the last helper is
        /// removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means not connected; every add method tests it and calls Init, which is how a
        /// subscription after the last removal reconnects.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// Looks up the connection point and starts a fresh helper list. Because it replaces the
        /// list, it is only called while m_ConnectionPoint is null, and at that point the list is
        /// null.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.UCOMIConnectionPoint tmp;
            // Interface ID handed to FindConnectionPoint, built from raw bytes in Guid byte order.
            System.Guid iid = new System.Guid(new byte[] {0x16,0x3A,0x66,0xCA,0xAF,0x0A,0x7D,0x4C,0x9A,0x3F,0xC5,0x67,0xBC,0x8C,0x30,0xC7});
            // A failing HRESULT here surfaces as an exception, which leaves m_ConnectionPoint
            // null, so the next add method tries Init again.
            m_ConnectionPointContainer.FindConnectionPoint(ref iid, out tmp);
            m_ConnectionPoint = tmp;

            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        public void add_Err(__cWave_ErrEventHandler handler)
        {
            // The lock is taken on the provider itself because all five add and remove pairs read
            // and write the same two fields.
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();
                __cWave_SinkHelper helper = new __cWave_SinkHelper();
                int cookie = 0;
                // Registers the new helper with the component and returns its cookie; if Advise
                // throws, the helper never reaches the list, and finally still releases the lock.
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                // Combine with a null first argument yields handler itself, so the helper holds
                // exactly that delegate and the Equals test in remove_Err can match it. For
                // example, adding one handler twice creates two helpers with two cookies, and each
                // remove_Err call takes away only one of them.
                helper.m_ErrDelegate = (__cWave_ErrEventHandler) System.Delegate.Combine(helper.m_ErrDelegate, handler);
                // The helper is listed only after Advise succeeded, so every listed helper carries
                // a live cookie.
                m_aEventSinkHelpers.Add(helper);
            }
            finally{System.Threading.Monitor.Exit(this);}
        }

        public void remove_Err(__cWave_ErrEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // With a null list nothing is connected, so the loop does not run, and removing an
                // unknown handler, or removing after disconnect, changes nothing.
                int nCount = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; i < nCount; i++)
                {
                    __cWave_SinkHelper helper = (__cWave_SinkHelper) m_aEventSinkHelpers[i];
                    // Matches by delegate equality, meaning the same target and the same method; a
                    // handler that was never added finds no match.
                    if (helper.m_ErrDelegate != null && helper.m_ErrDelegate.Equals(handler))
                    {
                        helper.m_ErrDelegate = (__cWave_ErrEventHandler) System.Delegate.Remove(helper.m_ErrDelegate, handler);
                        // RemoveAt shifts later items down; the loop ends right after, so nCount,
                        // read before the removal, is never used to index the shorter list.
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        // nCount is the count before removal, so 1 means this was the last helper.
                        // Example: with one Err helper and one DonePlay helper, removing Err sees
                        // nCount 2 and keeps the connection; removing DonePlay next sees 1,
                        // releases the connection point and nulls both fields, and the following
                        // add method calls Init again.
                        if (nCount <= 1)
                        {
                            // Drops the runtime wrapper's reference to the connection point before
                            // the field is cleared.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally{System.Threading.Monitor.Exit(this);}
        }


        /// <summary>
        /// Same steps as add_Err, but only m_InBufferDelegate is set on the new helper.
        /// </summary>
        public void add_InBuffer(__cWave_InBufferEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();
                __cWave_SinkHelper helper = new __cWave_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_InBufferDelegate = (__cWave_InBufferEventHandler) System.Delegate.Combine(helper.m_InBufferDelegate, handler);
                m_aEventSinkHelpers.Add(helper);
            }
            finally{System.Threading.Monitor.Exit(this);}
        }

        public void remove_InBuffer(__cWave_InBufferEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // The count covers helpers of all five events, so the connection stays open while
                // any helper of any kind remains.
                int nCount = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; i < nCount; i++)
                {
                    __cWave_SinkHelper helper = (__cWave_SinkHelper) m_aEventSinkHelpers[i];
                    if (helper.m_InBufferDelegate != null && helper.m_InBufferDelegate.Equals(handler))
                    {
                        helper.m_InBufferDelegate = (__cWave_InBufferEventHandler) System.Delegate.Remove(helper.m_InBufferDelegate, handler);
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (nCount <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally{System.Threading.Monitor.Exit(this);}
        }


        /// <summary>
        /// Same steps as add_Err for InMeter; each subscription costs its own Advise call.
        /// </summary>
        public void add_InMeter(__cWave_InMeterEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();
                __cWave_SinkHelper helper = new __cWave_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_InMeterDelegate = (__cWave_InMeterEventHandler) System.Delegate.Combine(helper.m_InMeterDelegate, handler);
                m_aEventSinkHelpers.Add(helper);
            }
            finally{System.Threading.Monitor.Exit(this);}
        }

        /// <summary>
        /// Only helpers whose InMeter delegate equals handler match; helpers for other events are
        /// skipped.
        /// </summary>
        public void remove_InMeter(__cWave_InMeterEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int nCount = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; i < nCount; i++)
                {
                    __cWave_SinkHelper helper = (__cWave_SinkHelper) m_aEventSinkHelpers[i];
                    if (helper.m_InMeterDelegate != null && helper.m_InMeterDelegate.Equals(handler))
                    {
                        helper.m_InMeterDelegate = (__cWave_InMeterEventHandler) System.Delegate.Remove(helper.m_InMeterDelegate, handler);
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (nCount <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally{System.Threading.Monitor.Exit(this);}
        }


        /// <summary>
        /// Same steps as add_Err for DoneRecord.
        /// </summary>
        public void add_DoneRecord(__cWave_DoneRecordEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();
                __cWave_SinkHelper helper = new __cWave_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_DoneRecordDelegate = (__cWave_DoneRecordEventHandler) System.Delegate.Combine(helper.m_DoneRecordDelegate, handler);
                m_aEventSinkHelpers.Add(helper);
            }
            finally{System.Threading.Monitor.Exit(this);}
        }

        /// <summary>
        /// Removing DoneRecord can close the shared connection when it is the last helper of any
        /// kind.
        /// </summary>
        public void remove_DoneRecord(__cWave_DoneRecordEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int nCount = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; i < nCount; i++)
                {
                    __cWave_SinkHelper helper = (__cWave_SinkHelper) m_aEventSinkHelpers[i];
                    if (helper.m_DoneRecordDelegate != null && helper.m_DoneRecordDelegate.Equals(handler))
                    {
                        helper.m_DoneRecordDelegate = (__cWave_DoneRecordEventHandler) System.Delegate.Remove(helper.m_DoneRecordDelegate, handler);
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (nCount <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally{System.Threading.Monitor.Exit(this);}
        }


        /// <summary>
        /// Same steps as add_Err for DonePlay.
        /// </summary>
        public void add_DonePlay(__cWave_DonePlayEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();
                __cWave_SinkHelper helper = new __cWave_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_DonePlayDelegate = (__cWave_DonePlayEventHandler) System.Delegate.Combine(helper.m_DonePlayDelegate, handler);
                m_aEventSinkHelpers.Add(helper);
            }
            finally{System.Threading.Monitor.Exit(this);}
        }

        /// <summary>
        /// Same steps as remove_Err for DonePlay.
        /// </summary>
        public void remove_DonePlay(__cWave_DonePlayEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int nCount = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; i < nCount; i++)
                {
                    __cWave_SinkHelper helper = (__cWave_SinkHelper) m_aEventSinkHelpers[i];
                    if (helper.m_DonePlayDelegate != null && helper.m_DonePlayDelegate.Equals(handler))
                    {
                        helper.m_DonePlayDelegate = (__cWave_DonePlayEventHandler) System.Delegate.Remove(helper.m_DonePlayDelegate, handler);
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (nCount <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally{System.Threading.Monitor.Exit(this);}
        }

        /// <summary>
        /// Explicit implementations route += and -= on __cWave_Event to the add and remove methods
        /// above, which code in this assembly can also call directly on the provider type.
        /// </summary>
        event __cWave_DonePlayEventHandler __cWave_Event.DonePlay { add { add_DonePlay(value); } remove { remove_DonePlay(value); } }
        event __cWave_DoneRecordEventHandler __cWave_Event.DoneRecord { add { add_DoneRecord(value); } remove { remove_DoneRecord(value); } }
        event __cWave_InMeterEventHandler __cWave_Event.InMeter { add { add_InMeter(value); } remove { remove_InMeter(value); } }
        event __cWave_InBufferEventHandler __cWave_Event.InBuffer { add { add_InBuffer(value); } remove { remove_InBuffer(value); } }
        event __cWave_ErrEventHandler __cWave_Event.Err { add { add_Err(value); } remove { remove_Err(value); } }

        /// <summary>
        /// The explicit cast queries the source object for the container interface and throws
        /// InvalidCastException if the object does not support it.
        /// </summary>
        public __cWave_EventProvider(object pSourceClassInterface) { m_ConnectionPointContainer = (System.Runtime.InteropServices.UCOMIConnectionPointContainer) pSourceClassInterface; }
        public void Dispose() { typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null); System.GC.SuppressFinalize(this); }
    }
    /// <summary>
    /// The ComVisible(false) delegates in this namespace describe the managed handler shapes and
    /// are not exposed to COM.
    /// </summary>
    [ComVisible(false)]
    public delegate void __cWave_DonePlayEventHandler();
    [ComVisible(false)]
    public delegate void __cWave_DoneRecordEventHandler();
    /// <summary>
    /// ComImport coclass: constructing it makes the runtime create the COM object registered under
    /// this GUID, and the runtime supplies the member bodies. The CoClass attribute on ISubclass
    /// maps new ISubclass() to this class.
    /// </summary>
    [Guid("6256B337-BBA0-413D-A8CC-65DF7E6B3E1D")]
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    public class ISubclassClass : _ISubclass, ISubclass
    {
        /// <summary>
        /// Forwarded by the runtime to the COM object; all four arguments are passed as 32-bit
        /// integers by value.
        /// </summary>
        [DispId(1610809344)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int WindowProc([In] int hWnd, [In] int iMsg, [In] int wParam, [In] int lParam);
    }






    [Guid("E4211F48-DD46-4082-9D83-B2A0C64C9461")]
    public enum InOut : int
    {
        /// <summary>
        /// Values passed through CheckDeviceFormat's iInOut argument; the component receives them
        /// as plain integers, so they must stay as declared.
        /// </summary>
        WAVEIN = 0x1,
        WAVEOUT = 0x2
    }

    [Guid("81137A79-E535-420B-AA8B-5340FD39CDC2")]
    public enum EMsgResponse : int
    {
        emrConsume = 0x0,
        emrPostProcess = 0x1,
        emrPreprocess = 0x2
    }

    /// <summary>
    /// With no InterfaceType attribute the runtime treats this interface as dual and calls through
    /// the vtable in declaration order, so reordering members would call the wrong slots.
    /// </summary>
    [Guid("63FA5988-CD5F-458A-8BB1-84B74917378B")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    public interface _ISubclass
    {
        [DispId(1610809344)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int WindowProc([In] int hWnd, [In] int iMsg, [In] int wParam, [In] int lParam);
    }


    /// <summary>
    /// An IDispatch-only interface: the component invokes callbacks through Invoke by DispId, so
    /// the DispIds 1 to 5, not declaration order, bind each callback to the sink helper's methods.
    /// </summary>
    [Guid("CA663A16-0AAF-4C7D-9A3F-C567BC8C30C7")]
    [ComImport()]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface __cWave
    {
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void DonePlay();
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void DoneRecord();
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void InMeter([In, Out] ref short Meter);
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void InBuffer([In, Out] ref int pBytes, [In, Out] ref int nSize);
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void Err([In, Out, MarshalAs(UnmanagedType.BStr)] ref string FunctionName, [In, Out] ref int ErrorNumber, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string ErrorDecription);
    }

    /// <summary>
    /// Dual interface called through the vtable, so member order must match the component's type
    /// library; because PreserveSig is not set, a failing HRESULT from any call is thrown as an
    /// exception.
    /// </summary>
    [Guid("15C2342B-89CB-4901-86CC-6BDADF9E62A6")]
    [ComImport()]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _cWave
    {
        [DispId(1610809350)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string WaveOutErrText([In] int lErrNum);
        [DispId(1610809351)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int PlayPause();
        [DispId(1610809352)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int PlayUnPause();
        [DispId(1610809353)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int RecordPause();
        [DispId(1610809354)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int RecordUnPause();
        [DispId(1610809355)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsPausedOut();
        /// <summary>
        /// Returns a VARIANT as object, unlike IsPausedOut's bool, so callers have to convert the
        /// boxed value themselves.
        /// </summary>
        [DispId(1610809356)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object IsPausedIn();
        /// <summary>
        /// A method returning bool on this interface, separate from the DonePlay callback on
        /// __cWave.
        /// </summary>
        [DispId(1610809357)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool DonePlay();
        [DispId(1610809359)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int Init([In, Optional, MarshalAs(UnmanagedType.BStr)] string sKey);
        [DispId(1610809360)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int DeInit();
        [DispId(1610809367)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int PlayStop();
        /// <summary>
        /// Every parameter is by reference, so callers pass variables, even for File, and may see
        /// values written back; DeviceIndex defaults to -1 and BufferSize to 800 when omitted.
        /// </summary>
        [DispId(1610809369)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int PlayStart([In, Out, MarshalAs(UnmanagedType.BStr)] ref string File, [In, Out, Optional, DefaultParameterValue(-1)] ref int DeviceIndex, [In, Out, Optional, DefaultParameterValue(800)] ref int BufferSize);
        [DispId(1610809372)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int PreScreenClose();
        /// <summary>
        /// The format is passed by reference; ToDeviceIndex is by value and defaults to -1 when
        /// omitted.
        /// </summary>
        [DispId(1610809373)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int PreScreenOpen([In, Out] ref WaveFormat WaveFormatPreScreen, [In, Optional, DefaultParameterValue(-1)] int ToDeviceIndex);
        /// <summary>
        /// iInOut takes an InOut value by reference together with the format to check.
        /// </summary>
        [DispId(1610809374)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int CheckDeviceFormat([In] int DeviceIndex, [In, Out] ref InOut iInOut, [In, Out] ref WaveFormat ChkFormat);
        [DispId(1610809375)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetPositionSlider();
        [DispId(1610809377)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int FileSeek([In, Out] ref int lPosition);
        [DispId(1610809379)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int FileSeekSec([In, Out] ref int lPositionSec);
        [DispId(1610809381)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetPositionSeconds();
        /// <summary>
        /// Seconds is passed by reference, so a literal cannot be used as the argument.
        /// </summary>
        [DispId(1610809383)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetSecondsAsTimeString([In, Out] ref int Seconds);
        [DispId(1610809384)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsPlaying();
        [DispId(1610809385)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string WaveInErrText([In] int ErrNum);
        /// <summary>
        /// Unlike PlayStart, the file name and device index are by value; InputFormat is by
        /// reference, and BufferSize defaults to 8000 when omitted.
        /// </summary>
        [DispId(1610809387)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int RecordStart([In] int DeviceIndex, [In, MarshalAs(UnmanagedType.BStr)] string sFileName, [In, Out] ref WaveFormat InputFormat, [In, Out, Optional, DefaultParameterValue(8000)] ref int BufferSize);
        [DispId(1610809388)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int RecordStop();
        [DispId(1610809397)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsRecording();
        /// <summary>
        /// Fills the caller's WaveDeviceDetails in place through the reference.
        /// </summary>
        [DispId(1610809400)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetDetailsDevice([In] int DeviceIndex, [In, Out] ref WaveDeviceDetails DeviceDetails);
        /// <summary>
        /// Fills the caller's WaveFileDetails in place for the named file.
        /// </summary>
        [DispId(1610809401)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetDetailsWaveFile([In, MarshalAs(UnmanagedType.BStr)] string WaveFile, [In, Out] ref WaveFileDetails WaveFileDetailsType);
        [DispId(1610809402)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int NumOfWaveDevices();
        [DispId(1610809404)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsPreScreen();
        /// <summary>
        /// The three properties below are accessed through the runtime by DispId, each with a
        /// getter and a setter.
        /// </summary>
        [DispId(1745027154)]
        bool CutSilence { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(1745027153)]
        int CutSilenceVal { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(1745027152)]
        bool MeterIn { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
    }

    /// <summary>
    /// Links this event interface to the source interface __cWave and to the provider type, which
    /// the runtime creates and attaches to a COM object when a handler is first added through this
    /// interface.
    /// </summary>
    [ComEventInterface(typeof(__cWave), typeof(__cWave_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface __cWave_Event
    {
        event __cWave_DonePlayEventHandler DonePlay;
        event __cWave_DoneRecordEventHandler DoneRecord;
        event __cWave_InMeterEventHandler InMeter;
        event __cWave_InBufferEventHandler InBuffer;
        event __cWave_ErrEventHandler Err;
    }

    /// <summary>
    /// Shares its GUID with _ISubclass and adds nothing; it exists so that the CoClass attribute
    /// lets code write new ISubclass().
    /// </summary>
    [Guid("63FA5988-CD5F-458A-8BB1-84B74917378B")]
    [CoClass(typeof(ISubclassClass))]
    [ComImport()]
    public interface ISubclass : _ISubclass
    {
    }
    /// <summary>
    /// Matches the signature of __cWave.Err, including byref BSTR marshaling, so the sink helper
    /// forwards the arguments unchanged.
    /// </summary>
    [ComVisible(false)]
    public delegate void __cWave_ErrEventHandler([In, Out, MarshalAs(UnmanagedType.BStr)] ref string FunctionName, [In, Out] ref int ErrorNumber, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string ErrorDecription);
    /// <summary>
    /// Matches __cWave.InBuffer: two 32-bit integers by reference.
    /// </summary>
    [ComVisible(false)]
    public delegate void __cWave_InBufferEventHandler([In, Out] ref int pBytes, [In, Out] ref int nSize);
    /// <summary>
    /// Matches __cWave.InMeter: one 16-bit value by reference.
    /// </summary>
    [ComVisible(false)]
    public delegate void __cWave_InMeterEventHandler([In, Out] ref short Meter);

    /// <summary>Structure WaveDeviceDetails </summary>
    [Guid("D612D9F9-E94E-490C-AE9B-A7AA575818B1")]
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct WaveDeviceDetails
    {
        /// <summary>
        /// With Pack=4 on a 32-bit process, the two BSTR pointers sit at offsets 0 and 4,
        /// DeviceChannels at 8, then 2 bytes of padding, so DeviceFormat lands at 12.
        /// </summary>
        [MarshalAs(UnmanagedType.BStr)]
        public string DeviceName;
        [MarshalAs(UnmanagedType.BStr)]
        public string DeviceDriver;
        public short DeviceChannels;
        public int DeviceFormat;
    }

    /// <summary>Structure WaveFileDetails </summary>
    [Guid("8AD8C40D-8D11-4D34-AD76-907F2EF6E54E")]
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct WaveFileDetails
    {
        /// <summary>
        /// The first seven fields follow the WAVEFORMATEX layout, ending at offset 18; with Pack=4
        /// FileName is aligned to 20, so in a 32-bit process FilePath lands at 24 and SecondsLength
        /// at 28, for a total of 32 bytes.
        /// </summary>
        public short wFormatTag;
        public short nChannels;
        public int nSamplesPerSec;
        public int nAvgBytesPerSec;
        public short nBlockAlign;
        public short wBitsPerSample;
        public short cbSize;
        [MarshalAs(UnmanagedType.BStr)]
        public string FileName;
        [MarshalAs(UnmanagedType.BStr)]
        public string FilePath;
        public int SecondsLength;
    }

    /// <summary>Structure WaveFormat </summary>
    [Guid("E2360CDE-50E2-4507-BEEF-9ECEF292CAC8")]
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct WaveFormat
    {
        /// <summary>
        /// The same WAVEFORMATEX fields as WaveFileDetails, followed by extra bytes; cbSize is the
        /// standard count of format bytes that follow the base fields.
        /// </summary>
        public short wFormatTag;
        public short nChannels;
        public int nSamplesPerSec;
        public int nAvgBytesPerSec;
        public short nBlockAlign;
        public short wBitsPerSample;
        public short cbSize;
        /// <summary>
        /// Marshaled inline as ten bytes starting at offset 18, so the struct is 28 bytes in all,
        /// rather than a pointer to an array.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst=10)]
        public byte[] xBytes;
    }

    [Guid("049345F5-0EF2-4E3B-9DB7-4F6CBA0DF420")]
    public enum WaveTags : int
    {
        /// <summary>
        /// Integer values that fit the short wFormatTag fields after a cast; 1 is the standard WAVE
        /// format tag for PCM.
        /// </summary>
        WAVE_FORMAT_UNKNOWN = 0x0,
        WAVE_FORMAT_PCM = 0x1
    }
}
