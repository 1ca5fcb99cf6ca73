/*
 * Lets managed code drive a COM text-to-speech ActiveX control and subscribe to its events. Method
 * calls on cWaveTTS or cWaveTTSClass go through IDispatch by DispId to the control. Events travel
 * the other way: subscribing through __cWaveTTS_Event reaches __cWaveTTS_EventProvider, which
 * looks up the control's connection point once and advises one __cWaveTTS_SinkHelper per handler.
 * The control then calls the __cWaveTTS methods on each advised helper, and each helper forwards
 * only to the delegate it holds. The provider keeps the connection point and the helper list under
 * its own lock, and releases both when the last handler is removed or when it is disposed.
 */
namespace WaveTTS_ActiveX
{
    using System;
    using System.Collections;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using VBA;
    
    
    /// <summary>
    /// Control interface reached only through IDispatch, so each call is dispatched by its DispId.
    /// These DispIds must match the control's type library; renaming a member here changes nothing
    /// at run time, but changing a DispId does.
    /// </summary>
    [ComImport()]
    [ComConversionLoss()]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("837EF7E0-8947-415B-B5E1-2D8F846D2F32")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _cWaveTTS
    {
        
        /// <summary>
        /// sKey is optional on the COM side, so late-bound callers may omit it; what the control
        /// does without a key is decided inside the control.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809352)]
        int Init([MarshalAs(UnmanagedType.BStr), In(), Optional()] string sKey);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809353)]
        int DeInit();
        
        /// <summary>
        /// Returns a VBA Collection interface rather than a managed list, so callers enumerate it
        /// through the VBA type library's Collection members.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809355)]
        [return : MarshalAs(UnmanagedType.Interface)]
        VBA.Collection GetVoices();
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809356)]
        int GetFormats();
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809357)]
        [return : MarshalAs(UnmanagedType.Interface)]
        VBA.Collection GetOutputs();
        
        /// <summary>
        /// The getter and the setter share DispId 1745027079, which is how a COM property get/put
        /// pair is expressed; IDispatch tells them apart by invoke kind, not by the id.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027079)]
        int get_Voice_Rate();
        
        /// <summary>
        /// Rate is passed by reference and marked In and Out, so callers must pass a variable, and
        /// the control may write a value back into it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027079)]
        void set_Voice_Rate([In(), Out()] ref int Rate);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027078)]
        int get_Voice_Volume();
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027078)]
        void set_Voice_Volume([In(), Out()] ref int Volume);
        
        /// <summary>
        /// sText is an in/out BSTR passed by reference, so a literal cannot be passed directly, and
        /// the caller's string variable may be replaced after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809358)]
        int Speak([MarshalAs(UnmanagedType.BStr), In(), Out()] ref string sText);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809359)]
        int SpeakStop();
        
        /// <summary>
        /// When the argument is omitted, the DefaultParameterValue supplies true. The bool is
        /// marshalled as a 4-byte Win32 BOOL, not as a VARIANT_BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809360)]
        int SpeakPause([MarshalAs(UnmanagedType.Bool), In(), Out(), Optional(), DefaultParameterValue(true)] ref bool bVal);
        
        /// <summary>
        /// Both strings and the optional flag are in/out by reference, so each argument needs its
        /// own variable, even when only a literal is meant.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809361)]
        int SpeakToWaveFile(
            [MarshalAs(UnmanagedType.BStr), In(), Out()] ref string sText, 
            [MarshalAs(UnmanagedType.BStr), In(), Out()] ref string sFileName, 
            [MarshalAs(UnmanagedType.Bool), In(), Out(), Optional()] ref bool bDoEvents);
        
        /// <summary>
        /// Read-only property under DispId 1745027073, typed bool on the managed side.
        /// </summary>
        [DispId(1745027073)]
        bool IsTTSPause {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// Read-only property under DispId 1745027072. It is typed int, so callers compare the
        /// number rather than testing a bool.
        /// </summary>
        [DispId(1745027072)]
        int IsTTSSpeaking {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
    }
    
    /// <summary>
    /// Shares its GUID with _cWaveTTS. Because of the CoClass attribute, the C# expression new
    /// cWaveTTS() creates a cWaveTTSClass, and the resulting object exposes both the methods and
    /// the events.
    /// </summary>
    [ComImport()]
    [Guid("837EF7E0-8947-415B-B5E1-2D8F846D2F32")]
    [CoClass(typeof(cWaveTTSClass))]
    public interface cWaveTTS : _cWaveTTS, __cWaveTTS_Event
    {
    }
    
    /// <summary>
    /// Outgoing (source) interface that the control calls back on. Its DispIds 1 to 5 must stay in
    /// step with the DispIds on __cWaveTTS_Event and with the sink helper's methods.
    /// </summary>
    [ComImport()]
    [Guid("A36F7D91-CF3E-4C78-810C-A2BD4F6C837B")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface __cWaveTTS
    {
        
        /// <summary>
        /// PreserveSig means no HRESULT is turned into an exception on this call. Both arguments
        /// are in/out, so a handler may change the error number or text it receives.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1)]
        void Error([In(), Out()] ref int lErrNum, [In(), Out(), MarshalAs(UnmanagedType.BStr)] ref string sErrDescription);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(2)]
        void Done();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(3)]
        void Start();
        
        /// <summary>
        /// Word callback with two integers passed by reference. Handlers see them through
        /// __cWaveTTS_WordEventHandler.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(4)]
        void Word([In(), Out()] ref int Position, [In(), Out()] ref int Length);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(5)]
        void Formats([In(), Out(), MarshalAs(UnmanagedType.BStr)] ref string sFormatName, [In(), Out()] ref int sFormatValue);
    }
    
    [ComImport()]
    [TypeLibType(TypeLibTypeFlags.FControl)]
    [Guid("DD601830-73C2-47DD-811D-7BC62F9A4F7F")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("WaveTTS_ActiveX.__cWaveTTS\0\0")]
    public partial class cWaveTTSClass : _cWaveTTS, cWaveTTS, __cWaveTTS_Event
    {
        
        /// <summary>
        /// Every member is extern with InternalCall and Runtime code type, so the runtime forwards
        /// each call to the COM object; there is no managed body to step into or change.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809352)]
        public virtual extern int Init([MarshalAs(UnmanagedType.BStr), In(), Optional()] string sKey);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809353)]
        public virtual extern int DeInit();
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809355)]
        [return : MarshalAs(UnmanagedType.Interface)]
        public virtual extern VBA.Collection GetVoices();
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809356)]
        public virtual extern int GetFormats();
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809357)]
        [return : MarshalAs(UnmanagedType.Interface)]
        public virtual extern VBA.Collection GetOutputs();
        
        /// <summary>
        /// Like the interface, this get/set pair shares one DispId and differs only in invoke kind.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027079)]
        public virtual extern int get_Voice_Rate();
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027079)]
        public virtual extern void set_Voice_Rate([In(), Out()] ref int Rate);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027078)]
        public virtual extern int get_Voice_Volume();
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027078)]
        public virtual extern void set_Voice_Volume([In(), Out()] ref int Volume);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809358)]
        public virtual extern int Speak([MarshalAs(UnmanagedType.BStr), In(), Out()] ref string sText);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809359)]
        public virtual extern int SpeakStop();
        
        /// <summary>
        /// Same default as on the interface: an omitted bVal is sent as true.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809360)]
        public virtual extern int SpeakPause([MarshalAs(UnmanagedType.Bool), In(), Out(), Optional(), DefaultParameterValue(true)] ref bool bVal);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809361)]
        public virtual extern int SpeakToWaveFile(
            [MarshalAs(UnmanagedType.BStr), In(), Out()] ref string sText, 
            [MarshalAs(UnmanagedType.BStr), In(), Out()] ref string sFileName, 
            [MarshalAs(UnmanagedType.Bool), In(), Out(), Optional()] ref bool bDoEvents);
    }
    
    /// <summary>
    /// Values run from 4 to 39 with four values per sample rate. Bit 0 marks stereo and bit 1 marks
    /// 16-bit, which gives value = 4 + 4 × rateIndex + 2 × is16Bit + isStereo. Example:
    /// F_22kHz16BitStereo has rateIndex 4 (8, 11, 12, 16, 22), so 4 + 16 + 2 + 1 = 23.
    /// </summary>
    [Guid("ED706F1E-9C9B-4C04-A853-DC69F50B12EC")]
    public enum VoiceFormats
    {
        
        F_8kHz8BitMono = 4,
        
        F_8kHz8BitStereo = 5,
        
        F_8kHz16BitMono = 6,
        
        F_8kHz16BitStereo = 7,
        
        F_11kHz8BitMono = 8,
        
        F_11kHz8BitStereo = 9,
        
        F_11kHz16BitMono = 10,
        
        F_11kHz16BitStereo = 11,
        
        F_12kHz8BitMono = 12,
        
        F_12kHz8BitStereo = 13,
        
        F_12kHz16BitMono = 14,
        
        F_12kHz16BitStereo = 15,
        
        F_16kHz8BitMono = 16,
        
        F_16kHz8BitStereo = 17,
        
        F_16kHz16BitMono = 18,
        
        F_16kHz16BitStereo = 19,
        
        F_22kHz8BitMono = 20,
        
        F_22kHz8BitStereo = 21,
        
        F_22kHz16BitMono = 22,
        
        F_22kHz16BitStereo = 23,
        
        F_24kHz8BitMono = 24,
        
        F_24kHz8BitStereo = 25,
        
        F_24kHz16BitMono = 26,
        
        F_24kHz16BitStereo = 27,
        
        F_32kHz8BitMono = 28,
        
        F_32kHz8BitStereo = 29,
        
        F_32kHz16BitMono = 30,
        
        F_32kHz16BitStereo = 31,
        
        F_44kHz8BitMono = 32,
        
        F_44kHz8BitStereo = 33,
        
        F_44kHz16BitMono = 34,
        
        F_44kHz16BitStereo = 35,
        
        F_48kHz8BitMono = 36,
        
        F_48kHz8BitStereo = 37,
        
        F_48kHz16BitMono = 38,
        
        F_48kHz16BitStereo = 39,
    }
    
    /// <summary>
    /// Each value is a single power of two, so flags are combined with bitwise OR; for example,
    /// FlagsAsync | PurgeBeforeSpeak equals 3.
    /// </summary>
    [Guid("69B93EFF-41FB-4A59-B692-151E5FEFAE45")]
    public enum TTSFlags
    {
        
        FlagsAsync = 1,
        
        PurgeBeforeSpeak = 2,
        
        IsFilename = 4,
        
        IsXML = 8,
        
        PersistXML = 0x20,
        
        SpeakPunc = 0x40,
    }
    
    /// <summary>
    /// Hidden from COM, because only managed subscribers use these delegate types; the control sees
    /// the sink helper instead.
    /// </summary>
    [ComVisible(false)]
    public delegate void __cWaveTTS_ErrorEventHandler([In(), Out()] ref int lErrNum, [In(), Out(), MarshalAs(UnmanagedType.BStr)] ref string sErrDescription);
    
    /// <summary>
    /// ComEventInterface ties these events to the __cWaveTTS source interface and to
    /// __cWaveTTS_EventProvider. The runtime creates that provider for the control's runtime
    /// wrapper the first time a handler is added.
    /// </summary>
    [ComEventInterface(typeof(__cWaveTTS), typeof(__cWaveTTS_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface __cWaveTTS_Event
    {
        
        /// <summary>
        /// Each event's DispId equals the DispId of the __cWaveTTS callback it maps to; for
        /// example, Error is 1 on both.
        /// </summary>
        [DispId(1)]
        event __cWaveTTS_ErrorEventHandler Error;
        
        [DispId(2)]
        event __cWaveTTS_DoneEventHandler Done;
        
        [DispId(3)]
        event __cWaveTTS_StartEventHandler Start;
        
        [DispId(4)]
        event __cWaveTTS_WordEventHandler Word;
        
        [DispId(5)]
        event __cWaveTTS_FormatsEventHandler Formats;
    }
    
    [ComVisible(false)]
    public delegate void __cWaveTTS_FormatsEventHandler([In(), Out(), MarshalAs(UnmanagedType.BStr)] ref string sFormatName, [In(), Out()] ref int sFormatValue);
    
    [ComVisible(false)]
    public delegate void __cWaveTTS_DoneEventHandler();
    
    [ComVisible(false)]
    public delegate void __cWaveTTS_StartEventHandler();
    
    [ComVisible(false)]
    public delegate void __cWaveTTS_WordEventHandler([In(), Out()] ref int Position, [In(), Out()] ref int Length);
    
    /// <summary>
    /// The object actually advised on the connection point. Each instance carries exactly one
    /// delegate, set by the add method that created it, and the cookie needed to unadvise it.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class __cWaveTTS_SinkHelper : __cWaveTTS
    {
        
        /// <summary>
        /// Cookie returned by Advise; the remove methods and Finalize pass it back to Unadvise to
        /// detach this exact helper.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// Only one of these five delegate fields is set on a given helper. Any callback whose
        /// matching field is null returns without doing anything.
        /// </summary>
        public __cWaveTTS_FormatsEventHandler m_FormatsDelegate;
        
        public __cWaveTTS_WordEventHandler m_WordDelegate;
        
        public __cWaveTTS_StartEventHandler m_StartDelegate;
        
        public __cWaveTTS_DoneEventHandler m_DoneDelegate;
        
        public __cWaveTTS_ErrorEventHandler m_ErrorDelegate;
        
        /// <summary>
        /// The null check lets a helper created for, say, Done ignore Formats callbacks that reach
        /// it through the shared connection point.
        /// </summary>
        public void Formats(ref string sFormatName, ref int sFormatValue)
        {
            // A Formats callback that arrives between Advise and the assignment of this field also
            // finds null and is dropped.
            if ((this.m_FormatsDelegate != null))
            {
                this.m_FormatsDelegate(ref sFormatName, ref sFormatValue);
            }
        }
        
        public void Word(ref int Position, ref int Length)
        {
            if ((this.m_WordDelegate != null))
            {
                this.m_WordDelegate(ref Position, ref Length);
            }
        }
        
        public void Start()
        {
            if ((this.m_StartDelegate != null))
            {
                this.m_StartDelegate();
            }
        }
        
        public void Done()
        {
            if ((this.m_DoneDelegate != null))
            {
                this.m_DoneDelegate();
            }
        }
        
        public void Error(ref int lErrNum, ref string sErrDescription)
        {
            if ((this.m_ErrorDelegate != null))
            {
                this.m_ErrorDelegate(ref lErrNum, ref sErrDescription);
            }
        }
        
        /// <summary>
        /// Internal, so only the event provider in this assembly creates helpers.
        /// </summary>
        internal __cWaveTTS_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_FormatsDelegate = null;
            this.m_WordDelegate = null;
            this.m_StartDelegate = null;
            this.m_DoneDelegate = null;
            this.m_ErrorDelegate = null;
        }
    }
    
    internal sealed partial class __cWaveTTS_EventProvider : __cWaveTTS_Event, IDisposable
    {
        
        /// <summary>
        /// Obtained by casting the runtime wrapper in the constructor; Init uses it to look up the
        /// connection point.
        /// </summary>
        private UCOMIConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Null until the first add. It is set back to null when the last helper is removed, and
        /// add uses this null test to decide whether to run Init.
        /// </summary>
        private UCOMIConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// One helper per added handler, across all five events. Null until Init runs, and again
        /// after the last removal.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Called under the lock from any add method when no connection point is held. It looks up
        /// the point and starts a fresh, empty helper list.
        /// </summary>
        private void Init()
        {
            UCOMIConnectionPoint tmpConnectionPoint = null;
            // The IID is built from a fixed 16-byte array in Guid's byte layout, then passed by
            // reference to FindConnectionPoint.
            Guid tmpIID = new Guid(new System.Byte[] {
                    145,
                    125,
                    111,
                    163,
                    62,
                    207,
                    120,
                    76,
                    129,
                    12,
                    162,
                    189,
                    79,
                    108,
                    131,
                    123});
            // If the control has no connection point for this IID, the COM error surfaces here as
            // an exception, before any helper is advised.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
            this.m_ConnectionPoint = tmpConnectionPoint;
            this.m_aEventSinkHelpers = new ArrayList();
        }
        
        /// <summary>
        /// Advises before the helper is stored, so if Advise throws, the list is left unchanged.
        /// Adding the same delegate twice creates two helpers and two cookies.
        /// </summary>
        public void add_Formats(__cWaveTTS_FormatsEventHandler value)
        {
            // Locks on the provider itself, so adds, removes and Finalize on one provider never
            // interleave.
            lock(this)
            {
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                __cWaveTTS_SinkHelper tmpSinkHelper = new __cWaveTTS_SinkHelper();
                int tmpCookie;
                // Every handler gets its own Advise, so the control calls back once per helper;
                // three Formats handlers mean three separate callbacks per event.
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_FormatsDelegate = value;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes at most one helper: the first one whose Formats delegate equals value. A handler
        /// that was never added is a no-op.
        /// </summary>
        public void remove_Formats(__cWaveTTS_FormatsEventHandler value)
        {
            lock(this)
            {
                int tmpIndex;
                int tmpCount;
                // A null list means nothing is advised, so the count is taken as 0 and the loop
                // body never runs.
                tmpCount = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                // tmpCount is read once before the loop and is not refreshed after RemoveAt. The
                // break after a removal is what keeps the stale count and the shifted indices from
                // being used.
                for (tmpIndex = 0; (tmpIndex < tmpCount); tmpIndex = (tmpIndex + 1))
                {
                    __cWaveTTS_SinkHelper tmpSinkHelper = ((__cWaveTTS_SinkHelper)(this.m_aEventSinkHelpers[tmpIndex]));
                    // Delegate equality compares target and method, so removing a different
                    // delegate instance built from the same method still matches.
                    if (((tmpSinkHelper.m_FormatsDelegate != null) 
                                && tmpSinkHelper.m_FormatsDelegate.Equals(value)))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        // Unadvise comes after RemoveAt. If Unadvise throws, the helper is already
                        // gone from the list, so Finalize will not try to unadvise it again.
                        this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        // tmpCount is the count before removal, so a value of 1 means the list is
                        // now empty. Example: one helper, tmpCount 1, removal leaves 0, and the
                        // point is released. The next add then finds it null and runs Init again.
                        if ((tmpCount <= 1))
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }
        
        /// <summary>
        /// Same pattern as add_Formats: lazy Init, Advise, store the cookie and the delegate, then
        /// keep the helper.
        /// </summary>
        public void add_Word(__cWaveTTS_WordEventHandler value)
        {
            lock(this)
            {
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                __cWaveTTS_SinkHelper tmpSinkHelper = new __cWaveTTS_SinkHelper();
                int tmpCookie;
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_WordDelegate = value;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }
        
        /// <summary>
        /// Same search as remove_Formats, matching on the Word delegate; the connection point is
        /// released when the last helper of any kind goes.
        /// </summary>
        public void remove_Word(__cWaveTTS_WordEventHandler value)
        {
            lock(this)
            {
                int tmpIndex;
                int tmpCount;
                tmpCount = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                for (tmpIndex = 0; (tmpIndex < tmpCount); tmpIndex = (tmpIndex + 1))
                {
                    __cWaveTTS_SinkHelper tmpSinkHelper = ((__cWaveTTS_SinkHelper)(this.m_aEventSinkHelpers[tmpIndex]));
                    if (((tmpSinkHelper.m_WordDelegate != null) 
                                && tmpSinkHelper.m_WordDelegate.Equals(value)))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if ((tmpCount <= 1))
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }
        
        /// <summary>
        /// Same add sequence as the other events, storing the Start delegate.
        /// </summary>
        public void add_Start(__cWaveTTS_StartEventHandler value)
        {
            lock(this)
            {
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                __cWaveTTS_SinkHelper tmpSinkHelper = new __cWaveTTS_SinkHelper();
                int tmpCookie;
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_StartDelegate = value;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }
        
        /// <summary>
        /// Matches only on the Start delegate; helpers added for other events are skipped even if
        /// the same method was used.
        /// </summary>
        public void remove_Start(__cWaveTTS_StartEventHandler value)
        {
            lock(this)
            {
                int tmpIndex;
                int tmpCount;
                tmpCount = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                for (tmpIndex = 0; (tmpIndex < tmpCount); tmpIndex = (tmpIndex + 1))
                {
                    __cWaveTTS_SinkHelper tmpSinkHelper = ((__cWaveTTS_SinkHelper)(this.m_aEventSinkHelpers[tmpIndex]));
                    if (((tmpSinkHelper.m_StartDelegate != null) 
                                && tmpSinkHelper.m_StartDelegate.Equals(value)))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if ((tmpCount <= 1))
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }
        
        /// <summary>
        /// Same add sequence, storing the Done delegate.
        /// </summary>
        public void add_Done(__cWaveTTS_DoneEventHandler value)
        {
            lock(this)
            {
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                __cWaveTTS_SinkHelper tmpSinkHelper = new __cWaveTTS_SinkHelper();
                int tmpCookie;
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_DoneDelegate = value;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }
        
        /// <summary>
        /// Same removal rule: the first match only, with release when the list would be empty.
        /// </summary>
        public void remove_Done(__cWaveTTS_DoneEventHandler value)
        {
            lock(this)
            {
                int tmpIndex;
                int tmpCount;
                tmpCount = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                for (tmpIndex = 0; (tmpIndex < tmpCount); tmpIndex = (tmpIndex + 1))
                {
                    __cWaveTTS_SinkHelper tmpSinkHelper = ((__cWaveTTS_SinkHelper)(this.m_aEventSinkHelpers[tmpIndex]));
                    if (((tmpSinkHelper.m_DoneDelegate != null) 
                                && tmpSinkHelper.m_DoneDelegate.Equals(value)))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if ((tmpCount <= 1))
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }
        
        /// <summary>
        /// Same add sequence, storing the Error delegate.
        /// </summary>
        public void add_Error(__cWaveTTS_ErrorEventHandler value)
        {
            lock(this)
            {
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                __cWaveTTS_SinkHelper tmpSinkHelper = new __cWaveTTS_SinkHelper();
                int tmpCookie;
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_ErrorDelegate = value;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }
        
        /// <summary>
        /// Same removal rule, matching on the Error delegate.
        /// </summary>
        public void remove_Error(__cWaveTTS_ErrorEventHandler value)
        {
            lock(this)
            {
                int tmpIndex;
                int tmpCount;
                tmpCount = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                for (tmpIndex = 0; (tmpIndex < tmpCount); tmpIndex = (tmpIndex + 1))
                {
                    __cWaveTTS_SinkHelper tmpSinkHelper = ((__cWaveTTS_SinkHelper)(this.m_aEventSinkHelpers[tmpIndex]));
                    if (((tmpSinkHelper.m_ErrorDelegate != null) 
                                && tmpSinkHelper.m_ErrorDelegate.Equals(value)))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if ((tmpCount <= 1))
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }
        
        /// <summary>
        /// The cast queries the control's wrapper for the connection point container interface, so
        /// an object without it fails here with InvalidCastException.
        /// </summary>
        public __cWaveTTS_EventProvider(System.Object RCWHandle)
        {
            this.m_ConnectionPointContainer = ((UCOMIConnectionPointContainer)(RCWHandle));
        }
        
        /// <summary>
        /// Runs the public Finalize cleanup under the provider's lock, then calls
        /// GC.SuppressFinalize.
        /// </summary>
        public void Dispose()
        {
            this.Finalize();
            GC.SuppressFinalize(this);
        }
    }
    
    public partial class cWaveTTSClass
    {
        
        /// <summary>
        /// Extern, like the methods; the runtime serves the getter through DispId 1745027073.
        /// </summary>
        [DispId(1745027073)]
        public virtual extern bool IsTTSPause {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        [DispId(1745027072)]
        public virtual extern int IsTTSSpeaking {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// These extern events are routed by the runtime to __cWaveTTS_EventProvider, so += and -=
        /// on a cWaveTTSClass land in the provider's add and remove methods.
        /// </summary>
        public virtual extern event __cWaveTTS_ErrorEventHandler Error;
        
        public virtual extern event __cWaveTTS_DoneEventHandler Done;
        
        public virtual extern event __cWaveTTS_StartEventHandler Start;
        
        public virtual extern event __cWaveTTS_WordEventHandler Word;
        
        public virtual extern event __cWaveTTS_FormatsEventHandler Formats;
    }
    
    internal sealed partial class __cWaveTTS_EventProvider
    {
        
        /// <summary>
        /// Explicit implementations that only forward to the add and remove methods. They are the
        /// path the runtime uses when a caller subscribes through the interface.
        /// </summary>
        event __cWaveTTS_ErrorEventHandler __cWaveTTS_Event.Error {
            add { this.add_Error(value); }
            remove { this.remove_Error(value); }
        }
        
        event __cWaveTTS_DoneEventHandler __cWaveTTS_Event.Done {
            add { this.add_Done(value); }
            remove { this.remove_Done(value); }
        }
        
        event __cWaveTTS_StartEventHandler __cWaveTTS_Event.Start {
            add { this.add_Start(value); }
            remove { this.remove_Start(value); }
        }
        
        event __cWaveTTS_WordEventHandler __cWaveTTS_Event.Word {
            add { this.add_Word(value); }
            remove { this.remove_Word(value); }
        }
        
        event __cWaveTTS_FormatsEventHandler __cWaveTTS_Event.Formats {
            add { this.add_Formats(value); }
            remove { this.remove_Formats(value); }
        }
        
        /// <summary>
        /// Unadvises every helper still held and releases the connection point. Failures are
        /// swallowed: the provider is being torn down either way.
        /// </summary>
        public void Finalize()
        {
            // Takes the same lock as add and remove, so teardown cannot race a subscription on
            // this provider.
            lock(this)
            {
                try
                {
                    // A null point means nothing is advised, either because no handler was ever
                    // added or because the last one was removed, so there is nothing to release.
                    if ((this.m_ConnectionPoint != null))
                    {
                        // One loop covers helpers of all five events, since they all share a
                        // single connection point.
                        foreach (__cWaveTTS_SinkHelper tmpSinkHelper in this.m_aEventSinkHelpers)
                        {
                            this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        }
                        // Releases the wrapper's reference to the connection point after every
                        // cookie has been unadvised.
                        System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    }
                }
                catch (System.Exception)
                {
                }
            }
        }
    }
}
