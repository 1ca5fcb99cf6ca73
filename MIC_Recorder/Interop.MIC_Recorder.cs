/*
 * Declares the managed view of a COM library: its dispatch interfaces, a coclass whose members are
 * all extern and run inside the COM object, the structs and enums it marshals, and a bridge for
 * its events. Subscribing to an event on __cMIC_Event goes through the explicit event accessors of
 * __cMIC_EventProvider to an add_ method. That method finds the connection point on first use,
 * wraps the handler in a new __cMIC_SinkHelper and Advises it. The COM source then calls the
 * sink's __cMIC methods, and each one forwards to the delegate stored in the sink. Removing the
 * last handler Unadvises it, releases the connection point and drops the sink list, so the next
 * add starts over with Init; every add and remove path locks on the provider instance.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Threading;

namespace MIC_Recorder
{
	/// <summary>
	/// Outgoing dispatch interface that the COM source calls on each sink. Calls arrive through
	/// IDispatch by DispId, so the numbers 1 to 4 must stay paired with these methods or events
	/// reach the wrong handler.
	/// </summary>
	[ComImport, TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), Guid("ED5D498A-B305-45AA-8C6A-ED340A748E2D")]
	public interface __cMIC
	{
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(1)]
		void DoneRecord();

		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(2)]
		void InMeter([In, Out] ref short Meter);

		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(3)]
		void InBuffer([In, Out] ref int pBytes, [In, Out] ref int nSize);

		/// <summary>
		/// Both strings cross as BSTRs in both directions, and ErrorNumber is in/out like the
		/// others.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(4)]
		void Err([In, MarshalAs(UnmanagedType.BStr), Out] ref string FunctionName, [In, Out] ref int ErrorNumber, [In, MarshalAs(UnmanagedType.BStr), Out] ref string ErrorDecription);
	}
	/// <summary>
	/// Each delegate mirrors one __cMIC method signature exactly, so a sink can pass its arguments
	/// on unchanged, ref included. ComVisible(false) keeps the delegates out of COM's view.
	/// </summary>
	[ComVisible(false)]
	public delegate void __cMIC_DoneRecordEventHandler();

	[ComVisible(false)]
	public delegate void __cMIC_ErrEventHandler([In, MarshalAs(UnmanagedType.BStr), Out] ref string FunctionName, [In, Out] ref int ErrorNumber, [In, MarshalAs(UnmanagedType.BStr), Out] ref string ErrorDecription);

	[ComVisible(false)]
	public delegate void __cMIC_InBufferEventHandler([In, Out] ref int pBytes, [In, Out] ref int nSize);

	[ComVisible(false)]
	public delegate void __cMIC_InMeterEventHandler([In, Out] ref short Meter);

	/// <summary>
	/// Each subscribed handler gets its own instance. The add_ method that creates a sink sets only
	/// one of the four delegate fields and leaves the other three null. Every sink is Advised on
	/// the whole interface, so COM calls all four methods on it, and calls for events the sink was
	/// not made for fall through and do nothing. ClassInterfaceType.None exposes only __cMIC to
	/// COM.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class __cMIC_SinkHelper : __cMIC
	{
		public __cMIC_ErrEventHandler m_ErrDelegate;

		public __cMIC_InBufferEventHandler m_InBufferDelegate;

		public __cMIC_InMeterEventHandler m_InMeterDelegate;

		public __cMIC_DoneRecordEventHandler m_DoneRecordDelegate;

		/// <summary>
		/// Cookie returned by Advise. remove_ methods hand it back to Unadvise to disconnect
		/// exactly this sink. It stays 0 until Advise succeeds.
		/// </summary>
		public int m_dwCookie;

		public void DoneRecord()
		{
			// With no Done handler set, as on sinks made for other events, the call is a no-op.
			if (m_DoneRecordDelegate != null)
			{
				m_DoneRecordDelegate();
				return;
			}
		}

		public void InMeter(ref short Meter)
		{
			if (m_InMeterDelegate != null)
			{
				// Meter is passed on by ref, so a value the handler writes flows back through this
				// method's own ref parameter to the COM caller.
				m_InMeterDelegate(ref Meter);
				return;
			}
		}

		public void InBuffer(ref int pBytes, ref int nSize)
		{
			if (m_InBufferDelegate != null)
			{
				// Both counts go on by ref, so handler changes reach the caller in the same way.
				m_InBufferDelegate(ref pBytes, ref nSize);
				return;
			}
		}

		public void Err(ref string FunctionName, ref int ErrorNumber, ref string ErrorDecription)
		{
			if (m_ErrDelegate != null)
			{
				// All three arguments are forwarded by ref; a handler may rewrite the strings and
				// the number.
				m_ErrDelegate(ref FunctionName, ref ErrorNumber, ref ErrorDecription);
				return;
			}
		}

		/// <summary>
		/// Internal, so only this assembly creates sinks, and only the add_ methods do so here. The
		/// fields are reset to their default values.
		/// </summary>
		internal __cMIC_SinkHelper()
		{
			m_dwCookie = 0;
			m_ErrDelegate = null;
			m_InBufferDelegate = null;
			m_InMeterDelegate = null;
			m_DoneRecordDelegate = null;
		}
	}

	internal sealed partial class __cMIC_EventProvider : __cMIC_Event, IDisposable
	{
		/// <summary>
		/// The COM object handed to the constructor. It is kept for the provider's whole life and
		/// queried again each time Init runs.
		/// </summary>
		private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;

		/// <summary>
		/// Null means no sink is connected. Each add_ method checks it to decide whether to call
		/// Init, and a remove_ method clears it when the last sink goes.
		/// </summary>
		private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Holds every live sink so remove_ methods can find their cookies. Init creates it, and it
		/// is cleared together with m_ConnectionPoint.
		/// </summary>
		private System.Collections.ArrayList m_aEventSinkHelpers;

		/// <summary>
		/// Looks up the connection point on the container and starts an empty sink list. It runs
		/// only under the lock, from an add_ method, when m_ConnectionPoint is null. If
		/// FindConnectionPoint throws, the exception leaves the add_ method through its finally,
		/// the field stays null and no sink is registered.
		/// </summary>
		private void Init()
		{
			System.Runtime.InteropServices.UCOMIConnectionPoint pConnectionPoint = null;
			// Interface ID handed to FindConnectionPoint, built from 16 raw bytes with the
			// Guid(byte[]) constructor; it selects which connection point the container returns.
			System.Guid riid = new System.Guid(new byte[]
			{
				0x8a,
				0x49,
				0x5d,
				0xed,
				0x5,
				0xb3,
				0xaa,
				0x45,
				0x8c,
				0x6a,
				0xed,
				0x34,
				0xa,
				0x74,
				0x8e,
				0x2d
			});
			// riid goes by ref only because the UCOMIConnectionPointContainer signature requires
			// it.
			this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out pConnectionPoint);
			this.m_ConnectionPoint = pConnectionPoint;
			this.m_aEventSinkHelpers = new System.Collections.ArrayList();
		}

		/// <summary>
		/// Every call creates and Advises a new sink, even for a delegate already added. Adding the
		/// same handler twice gives two sinks and two cookies, so it runs twice per event, and each
		/// remove_Err call takes out only one of them.
		/// </summary>
		public void add_Err(__cMIC_ErrEventHandler value)
		{
			Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				__cMIC_SinkHelper cMIC_SinkHelper = new __cMIC_SinkHelper();
				int cookie;
				// If Advise throws, the finally still releases the lock and the sink is never put
				// in the list.
				this.m_ConnectionPoint.Advise(cMIC_SinkHelper, out cookie);
				cMIC_SinkHelper.m_dwCookie = cookie;
				cMIC_SinkHelper.m_ErrDelegate = value;
				this.m_aEventSinkHelpers.Add(cMIC_SinkHelper);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Looks for the first sink whose Err delegate equals value. Delegate equality compares
		/// method and target, so a new delegate for the same method on the same object matches an
		/// earlier subscription. If no sink matches, nothing changes.
		/// </summary>
		public void remove_Err(__cMIC_ErrEventHandler value)
		{
			Monitor.Enter(this);
			try
			{
				// If every handler has been removed, or none was ever added, m_aEventSinkHelpers
				// is null here and there is nothing to remove.
				int count = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
				if (0 < count)
				{
					for (int i = 0; i < count; i++)
					{
						__cMIC_SinkHelper cMIC_SinkHelper = (__cMIC_SinkHelper) this.m_aEventSinkHelpers[i];
						// The null check passes over sinks made for the other three events, whose
						// Err field is null.
						if (cMIC_SinkHelper.m_ErrDelegate != null && cMIC_SinkHelper.m_ErrDelegate.Equals(value))
						{
							this.m_aEventSinkHelpers.RemoveAt(i);
							this.m_ConnectionPoint.Unadvise(cMIC_SinkHelper.m_dwCookie);
							// count was taken before RemoveAt, so count <= 1 means the list is now
							// empty. Example: with one sink, count is 1, so the connection point
							// is released and both fields are nulled. With three sinks, count is
							// 3, so only this sink goes and the connection point stays.
							if (count <= 1)
							{
								// Drops the provider's reference to the connection point. Nulling
								// the field makes the next add_ call run Init again.
								Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							// Stopping at the first match means duplicate subscriptions need one
							// remove per add. It also keeps the loop, still bounded by the old
							// count, from reading past the shortened list.
							break;
						}
					}
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same flow as add_Err, except the handler goes into m_InBufferDelegate, so only InBuffer
		/// calls on this sink reach it.
		/// </summary>
		public void add_InBuffer(__cMIC_InBufferEventHandler value)
		{
			Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				__cMIC_SinkHelper cMIC_SinkHelper = new __cMIC_SinkHelper();
				int cookie;
				this.m_ConnectionPoint.Advise(cMIC_SinkHelper, out cookie);
				cMIC_SinkHelper.m_dwCookie = cookie;
				cMIC_SinkHelper.m_InBufferDelegate = value;
				this.m_aEventSinkHelpers.Add(cMIC_SinkHelper);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same flow as remove_Err, matching on m_InBufferDelegate. A sink made for another event
		/// never matches, because its InBuffer field is null.
		/// </summary>
		public void remove_InBuffer(__cMIC_InBufferEventHandler value)
		{
			Monitor.Enter(this);
			try
			{
				int count = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
				if (0 < count)
				{
					for (int i = 0; i < count; i++)
					{
						__cMIC_SinkHelper cMIC_SinkHelper = (__cMIC_SinkHelper) this.m_aEventSinkHelpers[i];
						if (cMIC_SinkHelper.m_InBufferDelegate != null && cMIC_SinkHelper.m_InBufferDelegate.Equals(value))
						{
							this.m_aEventSinkHelpers.RemoveAt(i);
							this.m_ConnectionPoint.Unadvise(cMIC_SinkHelper.m_dwCookie);
							// count is the size before removal, so this branch runs only when the
							// sink just removed was the last one.
							if (count <= 1)
							{
								Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same flow as add_Err; each call adds one sink that answers only InMeter.
		/// </summary>
		public void add_InMeter(__cMIC_InMeterEventHandler value)
		{
			Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				__cMIC_SinkHelper cMIC_SinkHelper = new __cMIC_SinkHelper();
				int cookie;
				this.m_ConnectionPoint.Advise(cMIC_SinkHelper, out cookie);
				cMIC_SinkHelper.m_dwCookie = cookie;
				cMIC_SinkHelper.m_InMeterDelegate = value;
				this.m_aEventSinkHelpers.Add(cMIC_SinkHelper);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same flow as remove_Err, matching on m_InMeterDelegate and releasing the connection
		/// point once the list empties.
		/// </summary>
		public void remove_InMeter(__cMIC_InMeterEventHandler value)
		{
			Monitor.Enter(this);
			try
			{
				int count = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
				if (0 < count)
				{
					for (int i = 0; i < count; i++)
					{
						__cMIC_SinkHelper cMIC_SinkHelper = (__cMIC_SinkHelper) this.m_aEventSinkHelpers[i];
						if (cMIC_SinkHelper.m_InMeterDelegate != null && cMIC_SinkHelper.m_InMeterDelegate.Equals(value))
						{
							this.m_aEventSinkHelpers.RemoveAt(i);
							this.m_ConnectionPoint.Unadvise(cMIC_SinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same flow as add_Err for DoneRecord, whose handler takes no arguments.
		/// </summary>
		public void add_DoneRecord(__cMIC_DoneRecordEventHandler value)
		{
			Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				__cMIC_SinkHelper cMIC_SinkHelper = new __cMIC_SinkHelper();
				int cookie;
				this.m_ConnectionPoint.Advise(cMIC_SinkHelper, out cookie);
				cMIC_SinkHelper.m_dwCookie = cookie;
				cMIC_SinkHelper.m_DoneRecordDelegate = value;
				this.m_aEventSinkHelpers.Add(cMIC_SinkHelper);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same flow as remove_Err, matching on m_DoneRecordDelegate.
		/// </summary>
		public void remove_DoneRecord(__cMIC_DoneRecordEventHandler value)
		{
			Monitor.Enter(this);
			try
			{
				int count = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
				if (0 < count)
				{
					for (int i = 0; i < count; i++)
					{
						__cMIC_SinkHelper cMIC_SinkHelper = (__cMIC_SinkHelper) this.m_aEventSinkHelpers[i];
						if (cMIC_SinkHelper.m_DoneRecordDelegate != null && cMIC_SinkHelper.m_DoneRecordDelegate.Equals(value))
						{
							this.m_aEventSinkHelpers.RemoveAt(i);
							this.m_ConnectionPoint.Unadvise(cMIC_SinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							// Break before the loop can index past the list that RemoveAt just
							// shortened.
							break;
						}
					}
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Only stores the container. Nothing connects until the first handler is added. The cast
		/// queries the COM object for UCOMIConnectionPointContainer and throws InvalidCastException
		/// if it is not supported.
		/// </summary>
		public __cMIC_EventProvider(object container)
		{
			this.m_ConnectionPointContainer = (System.Runtime.InteropServices.UCOMIConnectionPointContainer) container;
		}

		/// <summary>
		/// Runs the teardown in Finalize, then tells the GC not to finalize this object.
		/// </summary>
		public void Dispose()
		{
			this.Finalize();
			GC.SuppressFinalize(this);
		}
	}

	[Guid("F92D7123-7272-48D7-9213-11B8E3C89259")]
	public enum EMsgResponse
	{
		emrConsume,
		emrPostProcess,
		emrPreprocess
	}

	/// <summary>
	/// ISubclass names this class through CoClass, so creating an ISubclass creates this COM class.
	/// Its one member is dispatched with the same DispId as in _ISubclass.
	/// </summary>
	[ComImport, Guid("0F508832-BD62-420E-9D3E-D10FD2AFA3C9"), ClassInterface(ClassInterfaceType.None)]
	public class ISubclassClass : _ISubclass, ISubclass
	{
		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809344)]
		public virtual extern int WindowProc([In] int hwnd, [In] int iMsg, [In] int wParam, [In] int lParam);
	}

	/// <summary>
	/// Numbered from 1, so WAVEOUT is 2 and the default value 0 names no member.
	/// </summary>
	[Guid("D3389EDE-2175-4E42-A7FB-3AF322E6E75F")]
	public enum InOut
	{
		WAVEIN = 1,
		WAVEOUT
	}

	/// <summary>
	/// Sequential layout with Pack = 4 fixes the byte layout the COM side reads and writes, so
	/// fields must not be reordered. The strings cross as BSTRs.
	/// </summary>
	[StructLayout(LayoutKind.Sequential, Pack = 4), Guid("E7D89F03-0997-4D12-84ED-AAD0551E8272")]
	public struct WaveDeviceDetails
	{
		[MarshalAs(UnmanagedType.BStr)]
		public string DeviceName;

		[MarshalAs(UnmanagedType.BStr)]
		public string DeviceDriver;

		public short DeviceChannels;

		public int DeviceFormat;
	}

	/// <summary>
	/// Starts with the same seven numeric fields, in the same order, as WaveFormat, then adds two
	/// BSTRs and an int.
	/// </summary>
	[StructLayout(LayoutKind.Sequential, Pack = 4), Guid("D64DDA7E-97A2-43EA-AEDD-FBED198EE593")]
	public struct WaveFileDetails
	{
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

	/// <summary>
	/// The first seven fields match the names, types and order of the Windows WAVEFORMATEX header;
	/// xBytes follows them.
	/// </summary>
	[StructLayout(LayoutKind.Sequential, Pack = 4), Guid("09E49790-7A49-43EF-8A62-E7F3B970CB58")]
	public struct WaveFormat
	{
		public short wFormatTag;

		public short nChannels;

		public int nSamplesPerSec;

		public int nAvgBytesPerSec;

		public short nBlockAlign;

		public short wBitsPerSample;

		public short cbSize;

		/// <summary>
		/// Marshaled inline as 10 elements at the end of the struct, not as a pointer.
		/// </summary>
		[MarshalAs(UnmanagedType.ByValArray, ArraySubType = (UnmanagedType)80, SizeConst = 10)]
		public byte[] xBytes;
	}

	[Guid("C594C084-5D54-4074-B601-92469B5DC615")]
	public enum WaveTags
	{
		WAVE_FORMAT_UNKNOWN,
		WAVE_FORMAT_PCM = 1
	}

	/// <summary>
	/// Dual interface; its WindowProc DispId matches the one on ISubclassClass and cMICClass.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("D8E8D147-104C-40DA-AE92-4263F4205C6C")]
	[ComImport]
	public interface _ISubclass
	{
		[DispId(1610809344), MethodImpl(MethodImplOptions.InternalCall)]
		int WindowProc([In] int hwnd, [In] int iMsg, [In] int wParam, [In] int lParam);
	}

	/// <summary>
	/// ComSourceInterfaces names __cMIC as this class's event source. Implementing __cMIC_Event
	/// gives it the four events, which the runtime serves through __cMIC_EventProvider. Every
	/// member is extern, so all work happens in the COM object.
	/// </summary>
	[ComImport, Guid("BA3D1D73-DB3E-45A3-8EC5-443C7822E380"), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("MIC_Recorder.__cMIC\0\0"), TypeLibType(TypeLibTypeFlags.FControl)]
	public class cMICClass : _cMIC, cMIC, __cMIC_Event, _ISubclass
	{
		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809431)]
		public virtual extern int RecordPause();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809432)]
		public virtual extern int RecordUnPause();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809433)]
		public virtual extern bool IsPausedIn();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809434)]
		public virtual extern int Init([In, Optional, MarshalAs(UnmanagedType.BStr)] string sKey);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809435)]
		public virtual extern int DeInit();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809440)]
		public virtual extern int PreScreenClose();

		/// <summary>
		/// ToDeviceIndex defaults to -1 when omitted; WaveFormatPreScreen is in/out.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809441)]
		public virtual extern int PreScreenOpen([In, Out] ref WaveFormat WaveFormatPreScreen, [In] int ToDeviceIndex = -1);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809442)]
		public virtual extern int CheckDeviceFormat([In] int DeviceIndex, [In, Out] ref InOut iInOut, [In, Out] ref WaveFormat ChkFormat);

		/// <summary>
		/// Seconds is in/out, so the value left in it after the call is copied back to the caller's
		/// variable.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809443)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetSecondsAsTimeString([In, Out] ref int Seconds);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809444)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string WaveInErrText([In] int ErrNum);

		/// <summary>
		/// BufferSize is in/out, so the value left in it after the call is copied back, and it
		/// carries a default of 8000 for callers that use defaults.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809446)]
		public virtual extern int RecordStart([In] int DeviceIndex, [In, MarshalAs(UnmanagedType.BStr)] string sFileName, [In, Out] ref WaveFormat InputFormat, [In, Optional, DefaultParameterValue(8000), Out] ref int BufferSize);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809447)]
		public virtual extern int RecordStop();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809456)]
		public virtual extern bool IsRecording();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809459)]
		public virtual extern int GetDetailsDevice([In] int DeviceIndex, [In, Out] ref WaveDeviceDetails DeviceDetails, [In] InOut InOut);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809460)]
		public virtual extern int GetDetailsWaveFile([In, MarshalAs(UnmanagedType.BStr)] string WaveFile, [In, Out] ref WaveFileDetails WaveFileDetailsType);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809461)]
		public virtual extern int NumOfWaveDevices([In] InOut InOut);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809463)]
		public virtual extern bool IsPreScreen();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern int WindowProc([In] int hwnd, [In] int iMsg, [In] int wParam, [In] int lParam);

		/// <summary>
		/// Reserves vtable space that _cMIC declares, with no DispId.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void _VtblGap7_485();

		/// <summary>
		/// CutSilence, CutSilenceVal and MeterIn are reached by these DispIds, which match the ones
		/// in _cMIC.
		/// </summary>
		[DispId(1745027154)]
		public virtual extern bool CutSilence { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

		[DispId(1745027153)]
		public virtual extern int CutSilenceVal { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

		[DispId(1745027152)]
		public virtual extern bool MeterIn { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

		/// <summary>
		/// Extern events; adding or removing a handler is routed by the runtime to
		/// __cMIC_EventProvider.
		/// </summary>
		public virtual extern event __cMIC_DoneRecordEventHandler DoneRecord;

		public virtual extern event __cMIC_InMeterEventHandler InMeter;

		public virtual extern event __cMIC_InBufferEventHandler InBuffer;

		public virtual extern event __cMIC_ErrEventHandler Err;
	}

	/// <summary>
	/// Dual interface whose members are called through vtable slots. The declaration order
	/// therefore has to match the COM object's slot order.
	/// </summary>
	[Guid("8BC89CD4-806E-494E-86F6-F7D129DE51C4"), ComImport, TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	public interface _cMIC
	{
		/// <summary>
		/// Declared first so the following members take the slots after the reserved gap. Moving or
		/// removing it would shift every later slot.
		/// </summary>
		void _VtblGap7_485();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809431)]
		int RecordPause();

		[DispId(1610809432), MethodImpl(MethodImplOptions.InternalCall)]
		int RecordUnPause();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809433)]
		bool IsPausedIn();

		[DispId(1610809434), MethodImpl(MethodImplOptions.InternalCall)]
		int Init([In, Optional, MarshalAs(UnmanagedType.BStr)] string sKey);

		[DispId(1610809435), MethodImpl(MethodImplOptions.InternalCall)]
		int DeInit();

		[DispId(1610809440), MethodImpl(MethodImplOptions.InternalCall)]
		int PreScreenClose();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809441)]
		int PreScreenOpen([In, Out] ref WaveFormat WaveFormatPreScreen, [In] int ToDeviceIndex = -1);

		[DispId(1610809442), MethodImpl(MethodImplOptions.InternalCall)]
		int CheckDeviceFormat([In] int DeviceIndex, [In, Out] ref InOut iInOut, [In, Out] ref WaveFormat ChkFormat);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809443)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetSecondsAsTimeString([In, Out] ref int Seconds);

		[return: MarshalAs(UnmanagedType.BStr)]
		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809444)]
		string WaveInErrText([In] int ErrNum);

		[DispId(1610809446), MethodImpl(MethodImplOptions.InternalCall)]
		int RecordStart([In] int DeviceIndex, [In, MarshalAs(UnmanagedType.BStr)] string sFileName, [In, Out] ref WaveFormat InputFormat, [In, Optional, DefaultParameterValue(8000), Out] ref int BufferSize);

		[DispId(1610809447), MethodImpl(MethodImplOptions.InternalCall)]
		int RecordStop();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809456)]
		bool IsRecording();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610809459)]
		int GetDetailsDevice([In] int DeviceIndex, [In, Out] ref WaveDeviceDetails DeviceDetails, [In] InOut InOut);

		[DispId(1610809460), MethodImpl(MethodImplOptions.InternalCall)]
		int GetDetailsWaveFile([In, MarshalAs(UnmanagedType.BStr)] string WaveFile, [In, Out] ref WaveFileDetails WaveFileDetailsType);

		[DispId(1610809461), MethodImpl(MethodImplOptions.InternalCall)]
		int NumOfWaveDevices([In] InOut InOut);

		[DispId(1610809463), MethodImpl(MethodImplOptions.InternalCall)]
		bool IsPreScreen();

		[DispId(1745027154)]
		bool CutSilence { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

		[DispId(1745027153)]
		int CutSilenceVal { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

		[DispId(1745027152)]
		bool MeterIn { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
	}

	/// <summary>
	/// Shares _cMIC's GUID and names cMICClass as its CoClass, so creating a cMIC creates a
	/// cMICClass. It also carries the events through __cMIC_Event.
	/// </summary>
	[ComImport, Guid("8BC89CD4-806E-494E-86F6-F7D129DE51C4"), CoClass(typeof(cMICClass))]
	public interface cMIC : _cMIC, __cMIC_Event
	{
	}

	/// <summary>
	/// Shares _ISubclass's GUID; creating an ISubclass creates an ISubclassClass.
	/// </summary>
	[ComImport, Guid("D8E8D147-104C-40DA-AE92-4263F4205C6C"), CoClass(typeof(ISubclassClass))]
	public interface ISubclass : _ISubclass
	{
	}

	/// <summary>
	/// ComEventInterface ties this managed event interface to the __cMIC sink interface and to
	/// __cMIC_EventProvider. The runtime creates that provider with the COM object as its container
	/// to handle add and remove.
	/// </summary>
	[ComEventInterface(typeof(__cMIC), typeof(__cMIC_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
	public interface __cMIC_Event
	{
		event __cMIC_DoneRecordEventHandler DoneRecord;

		event __cMIC_InMeterEventHandler InMeter;

		event __cMIC_InBufferEventHandler InBuffer;

		event __cMIC_ErrEventHandler Err;
	}

	internal sealed partial class __cMIC_EventProvider
	{
		/// <summary>
		/// Each explicit event forwards to the matching add_ or remove_ method. This is how
		/// subscriptions made through __cMIC_Event reach the connection point.
		/// </summary>
		event __cMIC_DoneRecordEventHandler __cMIC_Event.DoneRecord
		{
			add { this.add_DoneRecord(value); }
			remove { this.remove_DoneRecord(value); }
		}

		event __cMIC_InMeterEventHandler __cMIC_Event.InMeter
		{
			add { this.add_InMeter(value); }
			remove { this.remove_InMeter(value); }
		}

		event __cMIC_InBufferEventHandler __cMIC_Event.InBuffer
		{
			add { this.add_InBuffer(value); }
			remove { this.remove_InBuffer(value); }
		}

		event __cMIC_ErrEventHandler __cMIC_Event.Err
		{
			add { this.add_Err(value); }
			remove { this.remove_Err(value); }
		}

		/// <summary>
		/// Unadvises every sink still held and releases the connection point. Failures are
		/// swallowed: the provider is being torn down either way.
		/// </summary>
		public void Finalize()
		{
			// Takes the same lock as the add_ and remove_ methods, so teardown cannot interleave
			// with a subscription change.
			Monitor.Enter(this);
			try
			{
				// A null m_ConnectionPoint means no sink is connected and there is nothing to
				// unadvise. When it is set, Init has also created the list.
				if (this.m_ConnectionPoint != null)
				{
					foreach (__cMIC_SinkHelper cMIC_SinkHelper in this.m_aEventSinkHelpers)
					{
						// Disconnects each listed sink by the cookie its add_ method stored.
						this.m_ConnectionPoint.Unadvise(cMIC_SinkHelper.m_dwCookie);
					}
					// Releases the provider's reference to the connection point once the loop has
					// finished.
					Marshal.ReleaseComObject(this.m_ConnectionPoint);
				}
			}
			catch (Exception)
			{
			}
			finally
			{
				Monitor.Exit(this);
			}
		}
	}
}
