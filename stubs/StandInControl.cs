// What the native controls' stand-ins share: one connection point for their event interface, and
// their events raised on the thread that created them, as a native control raises them on its
// window's thread.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;

namespace AudioStubs
{
    public abstract class StandInControl<TSink> : UCOMIConnectionPointContainer, UCOMIConnectionPoint
    {
        private readonly SynchronizationContext context = SynchronizationContext.Current;
        private readonly Thread thread = Thread.CurrentThread;
        private readonly Dictionary<int, TSink> sinks = new Dictionary<int, TSink>();
        private int lastCookie;

        /// <summary>
        /// Finds the connection point of TSink; another IID finds none.
        /// </summary>
        public void FindConnectionPoint(ref Guid riid, out UCOMIConnectionPoint ppCP)
        {
            ppCP = riid == typeof(TSink).GUID ? this : null;
        }

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            lock (sinks)
            {
                pdwCookie = ++lastCookie;
                sinks.Add(pdwCookie, (TSink)pUnkSink);
            }
        }

        public void Unadvise(int dwCookie)
        {
            lock (sinks)
            {
                sinks.Remove(dwCookie);
            }
        }

        public void EnumConnectionPoints(out UCOMIEnumConnectionPoints ppEnum)
        {
            throw new NotImplementedException();
        }

        public void GetConnectionInterface(out Guid pIID)
        {
            throw new NotImplementedException();
        }

        public void GetConnectionPointContainer(out UCOMIConnectionPointContainer ppCPC)
        {
            throw new NotImplementedException();
        }

        public void EnumConnections(out UCOMIEnumConnections ppEnum)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Calls each advised sink: at once on the thread that created the control, or where no
        /// SynchronizationContext was current then; posted to that context from other threads.
        /// </summary>
        protected void Raise(Action<TSink> call)
        {
            if (context == null || Thread.CurrentThread == thread)
            {
                RaiseNow(call);
            }
            else
            {
                context.Post(state => RaiseNow(call), null);
            }
        }

        private void RaiseNow(Action<TSink> call)
        {
            TSink[] advised;
            lock (sinks)
            {
                advised = sinks.Values.ToArray();
            }
            foreach (TSink sink in advised)
            {
                call(sink);
            }
        }

        /// <summary>
        /// Raises the control's error event for a failing call, and gives back its code.
        /// </summary>
        protected int Check(string function, int code)
        {
            if (code != SoundDevices.Success)
            {
                OnError(function, code, SoundDevices.ErrorText(code));
            }
            return code;
        }

        protected abstract void OnError(string function, int code, string text);
    }
}
