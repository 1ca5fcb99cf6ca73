#pragma warning disable 1591

namespace AxWaveTTS_ActiveX {
    
    
    /// <summary>
    /// Error is the default event, so the designer creates an Error handler when the control is
    /// double-clicked. The class id here matches the string the constructor passes to AxHost.
    /// </summary>
    [System.ComponentModel.DefaultEventAttribute("Error")]
    [System.Windows.Forms.AxHost.ClsidAttribute("{dd601830-73c2-47dd-811d-7bc62f9a4f7f}")]
    [System.ComponentModel.DesignTimeVisibleAttribute(true)]
    public class AxcWaveTTS : System.Windows.Forms.AxHost {
        /// <summary>
        /// Stays null until AttachInterfaces or the CreateHandle fallback sets it. Each property
        /// and method throws InvalidActiveXStateException while it is null.
        /// </summary>
        private WaveTTS_ActiveX._cWaveTTS ocx;

        /// <summary>
        /// The sink whose methods the control calls for its events. Holding it in a field keeps it
        /// referenced for as long as the host exists.
        /// </summary>
        private AxcWaveTTSEventMulticaster eventMulticaster;

        /// <summary>
        /// Set only by CreateSink and used by DetachSink to stop event delivery. The CreateHandle
        /// fallback keeps its advise cookie in a local instead, so this field stays unset on that
        /// path.
        /// </summary>
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;
        
        /// <summary>
        /// Backing delegates for the five public events. Each is null while its event has no
        /// subscribers, and the RaiseOn methods check for that before they invoke it.
        /// </summary>
        private __cWaveTTS_FormatsEventHandler __cWaveTTS_FormatsEvent;
        
        private __cWaveTTS_WordEventHandler __cWaveTTS_WordEvent;
        
        private System.EventHandler __cWaveTTS_StartEvent;
        
        private System.EventHandler __cWaveTTS_DoneEvent;
        
        private __cWaveTTS_ErrorEventHandler __cWaveTTS_ErrorEvent;
        
        /// <summary>
        /// AxHost uses this class id to create the control when the handle is created.
        /// </summary>
        public AxcWaveTTS() : 
                base("dd601830-73c2-47dd-811d-7bc62f9a4f7f") {
        }
        
        /// <summary>
        /// Hidden keeps the designer from writing this read-only value into the form's code.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027073)]
        public virtual bool IsTTSPause {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsTTSPause", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IsTTSPause;
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027072)]
        public virtual int IsTTSSpeaking {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsTTSSpeaking", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IsTTSSpeaking;
            }
        }
        
        /// <summary>
        /// Add and remove are synchronized on the instance, so concurrent subscriptions do not
        /// overwrite each other's Combine or Remove result. Removing a handler that was never added
        /// leaves the list unchanged. The same pattern holds for all five events.
        /// </summary>
        public event __cWaveTTS_FormatsEventHandler Formats {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                this.__cWaveTTS_FormatsEvent = ((__cWaveTTS_FormatsEventHandler)(System.Delegate.Combine(this.__cWaveTTS_FormatsEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                this.__cWaveTTS_FormatsEvent = ((__cWaveTTS_FormatsEventHandler)(System.Delegate.Remove(this.__cWaveTTS_FormatsEvent, value)));
            }
        }
        
        public event __cWaveTTS_WordEventHandler Word {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                this.__cWaveTTS_WordEvent = ((__cWaveTTS_WordEventHandler)(System.Delegate.Combine(this.__cWaveTTS_WordEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                this.__cWaveTTS_WordEvent = ((__cWaveTTS_WordEventHandler)(System.Delegate.Remove(this.__cWaveTTS_WordEvent, value)));
            }
        }
        
        public event System.EventHandler Start {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                this.__cWaveTTS_StartEvent = ((System.EventHandler)(System.Delegate.Combine(this.__cWaveTTS_StartEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                this.__cWaveTTS_StartEvent = ((System.EventHandler)(System.Delegate.Remove(this.__cWaveTTS_StartEvent, value)));
            }
        }
        
        public event System.EventHandler Done {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                this.__cWaveTTS_DoneEvent = ((System.EventHandler)(System.Delegate.Combine(this.__cWaveTTS_DoneEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                this.__cWaveTTS_DoneEvent = ((System.EventHandler)(System.Delegate.Remove(this.__cWaveTTS_DoneEvent, value)));
            }
        }
        
        public event __cWaveTTS_ErrorEventHandler Error {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                this.__cWaveTTS_ErrorEvent = ((__cWaveTTS_ErrorEventHandler)(System.Delegate.Combine(this.__cWaveTTS_ErrorEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                this.__cWaveTTS_ErrorEvent = ((__cWaveTTS_ErrorEventHandler)(System.Delegate.Remove(this.__cWaveTTS_ErrorEvent, value)));
            }
        }
        
        /// <summary>
        /// This overload leaves out bDoEvents. It calls the control through reflection with
        /// Missing.Value in the third slot, so the control's default applies. For example,
        /// SpeakToWaveFile(ref "hi", ref "a.wav") builds the array {"hi", "a.wav", Missing.Value}.
        /// </summary>
        public virtual int SpeakToWaveFile(ref string sText, ref string sFileName) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SpeakToWaveFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[] {
                    sText,
                    sFileName,
                    System.Reflection.Missing.Value};
            System.Type targetType = typeof(WaveTTS_ActiveX._cWaveTTS);
            System.Reflection.MethodInfo bindResult = targetType.GetMethod("SpeakToWaveFile");
            int returnValue = ((int)(bindResult.Invoke(this.ocx, paramsArray)));
            // Invoke writes by-ref results back into paramsArray, so the control's changes to
            // sText and sFileName are copied out of the array.
            sText = ((string)(paramsArray[0]));
            sFileName = ((string)(paramsArray[1]));
            return returnValue;
        }
        
        /// <summary>
        /// This overload forwards directly by reference, so any change the control makes to the
        /// text, the file name or bDoEvents reaches the caller.
        /// </summary>
        public virtual int SpeakToWaveFile(ref string sText, ref string sFileName, ref bool bDoEvents) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SpeakToWaveFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.SpeakToWaveFile(ref sText, ref sFileName, ref bDoEvents);
        }
        
        /// <summary>
        /// Passes Missing.Value for the only parameter, so the control's default for bVal applies.
        /// No argument is copied back because the caller supplied none.
        /// </summary>
        public virtual int SpeakPause() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SpeakPause", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[] {
                    System.Reflection.Missing.Value};
            System.Type targetType = typeof(WaveTTS_ActiveX._cWaveTTS);
            System.Reflection.MethodInfo bindResult = targetType.GetMethod("SpeakPause");
            return ((int)(bindResult.Invoke(this.ocx, paramsArray)));
        }
        
        /// <summary>
        /// bVal is passed by reference, so the caller sees any value the control writes into it.
        /// </summary>
        public virtual int SpeakPause(ref bool bVal) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SpeakPause", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.SpeakPause(ref bVal);
        }
        
        public virtual int SpeakStop() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SpeakStop", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.SpeakStop();
        }
        
        /// <summary>
        /// The text goes by reference, so the caller's string can be replaced by whatever the
        /// control leaves in it.
        /// </summary>
        public virtual int Speak(ref string sText) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Speak", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.Speak(ref sText);
        }
        
        /// <summary>
        /// The volume and rate readers are plain methods that forward to the control's accessors.
        /// They have no setters in this wrapper.
        /// </summary>
        public virtual int get_Voice_Volume() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_Voice_Volume", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.get_Voice_Volume();
        }
        
        public virtual int get_Voice_Rate() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_Voice_Rate", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.get_Voice_Rate();
        }
        
        /// <summary>
        /// Returns the control's VBA.Collection as it is. The caller enumerates it through the VBA
        /// collection interface.
        /// </summary>
        public virtual VBA.Collection GetOutputs() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetOutputs", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetOutputs();
        }
        
        /// <summary>
        /// Returns the control's int result. The format details arrive through the Formats event,
        /// which the control raises to the multicaster.
        /// </summary>
        public virtual int GetFormats() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFormats", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetFormats();
        }
        
        public virtual VBA.Collection GetVoices() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetVoices", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetVoices();
        }
        
        /// <summary>
        /// Forwards with no arguments and returns the control's int result unchanged.
        /// </summary>
        public virtual int DeInit() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DeInit", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.DeInit();
        }
        
        /// <summary>
        /// Like the shorter SpeakPause, this passes Missing.Value so the control applies its
        /// default for sKey.
        /// </summary>
        public virtual int Init() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Init", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[] {
                    System.Reflection.Missing.Value};
            System.Type targetType = typeof(WaveTTS_ActiveX._cWaveTTS);
            System.Reflection.MethodInfo bindResult = targetType.GetMethod("Init");
            return ((int)(bindResult.Invoke(this.ocx, paramsArray)));
        }
        
        /// <summary>
        /// The given sKey is passed straight to the control's Init.
        /// </summary>
        public virtual int Init(string sKey) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Init", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.Init(sKey);
        }
        
        /// <summary>
        /// AxHost calls this once the control exists. It connects the multicaster to the control's
        /// __cWaveTTS source interface. Any failure is swallowed, so the form still loads, but no
        /// events are raised.
        /// </summary>
        protected override void CreateSink() {
            try {
                this.eventMulticaster = new AxcWaveTTSEventMulticaster(this);
                this.cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(WaveTTS_ActiveX.__cWaveTTS));
            }
            catch (System.Exception ) {
            }
        }

        /// <summary>
        /// Disconnects the sink that CreateSink connected. Any exception is swallowed, including
        /// the one raised when cookie was never set.
        /// </summary>
        protected override void DetachSink() {
            try {
                this.cookie.Disconnect();
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// Off Windows the base class creates no ActiveX control and throws NotSupportedException.
        /// The control's class is then made from its ProgId, and the multicaster is advised on its
        /// __cWaveTTS connection point, which is what AttachInterfaces and CreateSink do on Windows.
        /// </summary>
        protected override void CreateHandle() {
            // On Windows this creates the control, and AxHost then calls AttachInterfaces and
            // CreateSink, so the catch block below does not run.
            try {
                base.CreateHandle();
            }
            catch (System.NotSupportedException ) {
                // The null check stops the fallback from creating a second control and a second
                // subscription if the handle is created again.
                if ((this.ocx == null)) {
                    // The empty server name asks CreateObject for a local instance of the ProgId.
                    this.ocx = ((WaveTTS_ActiveX._cWaveTTS)(Microsoft.VisualBasic.Interaction.CreateObject("WaveTTS_ActiveX.cWaveTTS", "")));
                    this.eventMulticaster = new AxcWaveTTSEventMulticaster(this);
                    // The IID of the event source interface selects which connection point the
                    // control returns.
                    System.Guid tmpIID = typeof(WaveTTS_ActiveX.__cWaveTTS).GUID;
                    System.Runtime.InteropServices.UCOMIConnectionPoint tmpConnectionPoint;
                    ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(this.ocx)).FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
                    int tmpCookie;
                    // Advise starts delivering events to the multicaster. The cookie is kept only
                    // in this local, so DetachSink cannot disconnect this subscription.
                    tmpConnectionPoint.Advise(this.eventMulticaster, out tmpCookie);
                }
            }
        }
        
        /// <summary>
        /// GetOcx returns the hosted control's object. If the cast fails, the exception is
        /// swallowed and ocx stays null, so later calls throw InvalidActiveXStateException.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                this.ocx = ((WaveTTS_ActiveX._cWaveTTS)(this.GetOcx()));
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// The RaiseOn methods run on the thread on which the control calls the multicaster. They
        /// pass the host rather than the multicaster as the sender, and do nothing when no handler
        /// is attached.
        /// </summary>
        internal void RaiseOnFormats(object sender, __cWaveTTS_FormatsEvent e) {
            if ((this.__cWaveTTS_FormatsEvent != null)) {
                this.__cWaveTTS_FormatsEvent(sender, e);
            }
        }
        
        internal void RaiseOnWord(object sender, __cWaveTTS_WordEvent e) {
            if ((this.__cWaveTTS_WordEvent != null)) {
                this.__cWaveTTS_WordEvent(sender, e);
            }
        }
        
        internal void RaiseOnStart(object sender, System.EventArgs e) {
            if ((this.__cWaveTTS_StartEvent != null)) {
                this.__cWaveTTS_StartEvent(sender, e);
            }
        }
        
        internal void RaiseOnDone(object sender, System.EventArgs e) {
            if ((this.__cWaveTTS_DoneEvent != null)) {
                this.__cWaveTTS_DoneEvent(sender, e);
            }
        }
        
        internal void RaiseOnError(object sender, __cWaveTTS_ErrorEvent e) {
            if ((this.__cWaveTTS_ErrorEvent != null)) {
                this.__cWaveTTS_ErrorEvent(sender, e);
            }
        }
    }
    
    /// <summary>
    /// The event classes expose public mutable fields so handlers can change them. The multicaster
    /// copies the fields back into the control's ref arguments after the handlers return.
    /// </summary>
    public class __cWaveTTS_FormatsEvent {
        
        public string sFormatName;
        
        public int sFormatValue;
        
        public __cWaveTTS_FormatsEvent(string sFormatName, int sFormatValue) {
            this.sFormatName = sFormatName;
            this.sFormatValue = sFormatValue;
        }
    }
    
    public class __cWaveTTS_WordEvent {
        
        public int position;
        
        public int length;
        
        public __cWaveTTS_WordEvent(int position, int length) {
            this.position = position;
            this.length = length;
        }
    }
    
    public class __cWaveTTS_ErrorEvent {
        
        public int lErrNum;
        
        public string sErrDescription;
        
        public __cWaveTTS_ErrorEvent(int lErrNum, string sErrDescription) {
            this.lErrNum = lErrNum;
            this.sErrDescription = sErrDescription;
        }
    }
    
    /// <summary>
    /// Implements the control's __cWaveTTS source interface, so each method here is one event
    /// callback from the control. Each method forwards to the host's RaiseOn method of the same
    /// name.
    /// </summary>
    public class AxcWaveTTSEventMulticaster : WaveTTS_ActiveX.__cWaveTTS {
        
        private AxcWaveTTS parent;
        
        public AxcWaveTTSEventMulticaster(AxcWaveTTS parent) {
            this.parent = parent;
        }
        
        /// <summary>
        /// The ref values go in as a mutable event object and come back out after the handlers run.
        /// For example, if the control calls with ("PCM", 5) and a handler sets sFormatValue to 7,
        /// the control sees 7 on return.
        /// </summary>
        public virtual void Formats(ref string sFormatName, ref int sFormatValue) {
            __cWaveTTS_FormatsEvent e = new __cWaveTTS_FormatsEvent(sFormatName, sFormatValue);
            this.parent.RaiseOnFormats(this.parent, e);
            sFormatName = e.sFormatName;
            sFormatValue = e.sFormatValue;
        }
        
        /// <summary>
        /// The Word arguments are copied back the same way, so handlers can adjust position and
        /// length before the control reads them.
        /// </summary>
        public virtual void Word(ref int position, ref int length) {
            __cWaveTTS_WordEvent e = new __cWaveTTS_WordEvent(position, length);
            this.parent.RaiseOnWord(this.parent, e);
            position = e.position;
            length = e.length;
        }
        
        /// <summary>
        /// Start and Done carry no data, so each raises its event with a new empty EventArgs.
        /// </summary>
        public virtual void Start() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnStart(this.parent, e);
        }
        
        public virtual void Done() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnDone(this.parent, e);
        }
        
        /// <summary>
        /// The error number and description return to the control with any edits that handlers made
        /// to the event object.
        /// </summary>
        public virtual void Error(ref int lErrNum, ref string sErrDescription) {
            __cWaveTTS_ErrorEvent e = new __cWaveTTS_ErrorEvent(lErrNum, sErrDescription);
            this.parent.RaiseOnError(this.parent, e);
            lErrNum = e.lErrNum;
            sErrDescription = e.sErrDescription;
        }
    }
    
    /// <summary>
    /// These delegate types give the three argument-carrying events a typed event object. Start and
    /// Done use the standard EventHandler.
    /// </summary>
    public delegate void __cWaveTTS_FormatsEventHandler(object sender, __cWaveTTS_FormatsEvent e);
    
    public delegate void __cWaveTTS_WordEventHandler(object sender, __cWaveTTS_WordEvent e);
    
    public delegate void __cWaveTTS_ErrorEventHandler(object sender, __cWaveTTS_ErrorEvent e);
}
#pragma warning restore 1591
