/*
 * Gives .NET code typed access to a COM timing component, with identifiers and dispatch ids
 * matching the component so calls and notifications marshal correctly. Event providers turn each
 * handler added to a timer or countdown into a sink object registered with the component's
 * connection point. The component calls the sink, and the sink forwards to the stored delegate. A
 * provider looks up its connection point on the first add, keeps one sink per handler, and
 * releases the connection point when the last sink is removed.
 */
namespace ccrpTimers6
{
	using System;
	using System.Reflection;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	/// <summary>
	/// The sink the component calls for each timer notification. ClassInterface None means COM sees
	/// only the implemented event interface, not a generated class interface.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	 public sealed class __ccrpTimer_SinkHelper : __ccrpTimer
	{
		/// <summary>
		/// The handler this sink forwards to. The provider sets it only after Advise returns, and a
		/// notification that comes before then does nothing.
		/// </summary>
		public  __ccrpTimer_TimerEventHandler m_TimerDelegate;
		/// <summary>
		/// The cookie Advise returned. Unadvise needs this exact value to detach this sink.
		/// </summary>
		public int m_dwCookie;

		/// <summary>
		/// Passes the component's milliseconds argument unchanged to the handler, or does nothing
		/// when no handler is set.
		/// </summary>
		public void Timer(int Milliseconds)
		{
			if (m_TimerDelegate != null) m_TimerDelegate(Milliseconds);
		}

		 internal __ccrpTimer_SinkHelper()
		{
			m_dwCookie = 0;
			m_TimerDelegate = null;
		}
	}

	 internal sealed partial class __ccrpTimer_EventProvider : __ccrpTimer_Event, System.IDisposable
	{
		/// <summary>
		/// The component object cast in the constructor. That cast throws InvalidCastException if
		/// the object does not support connection points.
		/// </summary>
		UCOMIConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// Holds one sink per added handler, in the order they were added. It is null until Init
		/// runs, and null again after the last handler is removed.
		/// </summary>
		System.Collections.ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null before the first add and after a full release. The add methods test it to decide
		/// whether Init must run.
		/// </summary>
		UCOMIConnectionPoint m_ConnectionPoint = null;

		/// <summary>
		/// Looks up the connection point for the event interface given by the byte array and starts
		/// an empty sink list, so a provider can reconnect after a full release.
		/// </summary>
		void Init()
		{
			UCOMIConnectionPoint tmp = null;
			Guid g ;
			g = new Guid(new byte[] { 0x2a, 0x59, 0xf1, 0x42, 0x0c, 0x83, 0xd2, 0x11, 0xbb, 0xde, 0x00, 0x55, 0x00, 0x3b, 0x26, 0xde });
			m_ConnectionPointContainer.FindConnectionPoint(ref g, out tmp);
			m_ConnectionPoint = tmp;
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}
		
		/// <summary>
		/// Every call creates and advises a new sink, even for a delegate already added. Adding the
		/// same handler twice therefore gives two sinks and two calls per notification.
		/// </summary>
		public void add_Timer(__ccrpTimer_TimerEventHandler TimerDelegate)
		{
			lock(this)
			{
				if (m_ConnectionPoint == null) Init();
				__ccrpTimer_SinkHelper sinkHelper =  new __ccrpTimer_SinkHelper();
				int cookie = 0;
				// Advise runs before the sink is stored, so if Advise throws, the sink never
				// enters the list.
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_TimerDelegate = TimerDelegate;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}

		/// <summary>
		/// Removes only the first sink whose delegate equals the one given, so a handler added
		/// twice needs two removes.
		/// </summary>
		public void remove_Timer(__ccrpTimer_TimerEventHandler TimerDelegate)
		{
			lock(this)
			{
				// count is read before RemoveAt, so a count of 1 in the test below means the list
				// has just become empty.
				int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				if (0 < count)
				{
					for(int index = 0; index < count; index++)
					{
						__ccrpTimer_SinkHelper sinkHelper = (__ccrpTimer_SinkHelper)(m_aEventSinkHelpers[index]);
						if (sinkHelper.m_TimerDelegate != null && sinkHelper.m_TimerDelegate.Equals(TimerDelegate) == true)
						{
							m_aEventSinkHelpers.RemoveAt(index);
							// Example: with sinks A and B, removing A sees a count of 2 and keeps
							// the connection point. Removing B then sees 1, releases the
							// connection point and clears both fields, so the next add calls Init
							// again.
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (1 >= count)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							// Leaving the loop matters because the list has shrunk; going on with
							// the old count would index past its end.
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// Only stores the container; no connection point is looked up until a handler is added.
		/// </summary>
		public __ccrpTimer_EventProvider(object container)
		{
			m_ConnectionPointContainer = (UCOMIConnectionPointContainer)container;
		}

		/// <summary>
		/// Calls Finalize directly, then suppresses the garbage collector's own finalizer call so
		/// that work is not repeated.
		/// </summary>
		public void Dispose()
		{
			Finalize();
			System.GC.SuppressFinalize(this);
		}
	}

	/// <summary>
	/// Countdown sink with one slot for each of the two notifications. Each add fills only one
	/// slot, so every sink carries either a Timer handler or a Tick handler.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	 public sealed class __ccrpCountdown_SinkHelper : __ccrpCountdown
	{
		public  __ccrpCountdown_TimerEventHandler m_TimerDelegate;
		public  __ccrpCountdown_TickEventHandler m_TickDelegate;
		public int m_dwCookie;

		/// <summary>
		/// Forwards the argumentless Timer notification, or does nothing when this sink holds a
		/// Tick handler instead.
		/// </summary>
		public void Timer()
		{
			if (m_TimerDelegate != null) m_TimerDelegate();
		}

		/// <summary>
		/// Passes the remaining-time value unchanged to the Tick handler, if one is set.
		/// </summary>
		public void Tick(int TimeRemaining)
		{
			if (m_TickDelegate != null) m_TickDelegate(TimeRemaining);
		}

		 internal __ccrpCountdown_SinkHelper()
		{
			m_dwCookie = 0;
			m_TimerDelegate = null;
			m_TickDelegate = null;
		}
	}

	 internal sealed partial class __ccrpCountdown_EventProvider : __ccrpCountdown_Event, System.IDisposable
	{
		UCOMIConnectionPointContainer m_ConnectionPointContainer;
		System.Collections.ArrayList m_aEventSinkHelpers;
		UCOMIConnectionPoint m_ConnectionPoint = null;

		void Init()
		{
			UCOMIConnectionPoint tmp = null;
			Guid g ;
			// The same lookup as the timer provider, but for the countdown event interface given
			// by this byte array.
			g = new Guid(new byte[] { 0x33, 0x59, 0xf1, 0x42, 0x0c, 0x83, 0xd2, 0x11, 0xbb, 0xde, 0x00, 0x55, 0x00, 0x3b, 0x26, 0xde });
			m_ConnectionPointContainer.FindConnectionPoint(ref g, out tmp);
			m_ConnectionPoint = tmp;
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}
		
		/// <summary>
		/// Timer and Tick sinks share one list and one connection point, so removing the last sink
		/// of either kind releases it for both.
		/// </summary>
		public void add_Timer(__ccrpCountdown_TimerEventHandler TimerDelegate)
		{
			lock(this)
			{
				if (m_ConnectionPoint == null) Init();
				__ccrpCountdown_SinkHelper sinkHelper =  new __ccrpCountdown_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_TimerDelegate = TimerDelegate;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}

		public void remove_Timer(__ccrpCountdown_TimerEventHandler TimerDelegate)
		{
			lock(this)
			{
				int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				if (0 < count)
				{
					for(int index = 0; index < count; index++)
					{
						__ccrpCountdown_SinkHelper sinkHelper = (__ccrpCountdown_SinkHelper)(m_aEventSinkHelpers[index]);
						// Tick sinks have a null m_TimerDelegate and are skipped here.
						if (sinkHelper.m_TimerDelegate != null && sinkHelper.m_TimerDelegate.Equals(TimerDelegate) == true)
						{
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (1 >= count)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		
		public void add_Tick(__ccrpCountdown_TickEventHandler TickDelegate)
		{
			lock(this)
			{
				if (m_ConnectionPoint == null) Init();
				__ccrpCountdown_SinkHelper sinkHelper =  new __ccrpCountdown_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_TickDelegate = TickDelegate;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}

		public void remove_Tick(__ccrpCountdown_TickEventHandler TickDelegate)
		{
			lock(this)
			{
				int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				if (0 < count)
				{
					for(int index = 0; index < count; index++)
					{
						__ccrpCountdown_SinkHelper sinkHelper = (__ccrpCountdown_SinkHelper)(m_aEventSinkHelpers[index]);
						// Timer sinks have a null m_TickDelegate, so only Tick sinks can match.
						if (sinkHelper.m_TickDelegate != null && sinkHelper.m_TickDelegate.Equals(TickDelegate) == true)
						{
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (1 >= count)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}

		public __ccrpCountdown_EventProvider(object container)
		{
			m_ConnectionPointContainer = (UCOMIConnectionPointContainer)container;
		}

		public void Dispose()
		{
			Finalize();
			System.GC.SuppressFinalize(this);
		}
	}

	/// <summary>
	/// ComImport with extern InternalCall members means each call goes to the underlying COM
	/// object; these members have no .NET bodies.
	/// </summary>
	[ComImport]
	[Guid("42F1592E-830C-11D2-BBDE-0055003B26DE")]
	[ClassInterface(ClassInterfaceType.None)]
	public class ICcrpCountdownNotifyClass : _ICcrpCountdownNotify, ICcrpCountdownNotify
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809344)]
		public virtual extern void Tick([In] int TimeRemaining);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809345)]
		public virtual extern void Timer();
	}

	[ComImport]
	[Guid("42F15930-830C-11D2-BBDE-0055003B26DE")]
	[ClassInterface(ClassInterfaceType.None)]
	public class ICcrpCountdownNotifyExClass : _ICcrpCountdownNotifyEx, ICcrpCountdownNotifyEx
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809344)]
		public virtual extern void Tick([In] int TimeRemaining, [In, MarshalAs(UnmanagedType.Interface)] ccrpCountdown Tmr);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809345)]
		public virtual extern void Timer([In, MarshalAs(UnmanagedType.Interface)] ccrpCountdown Tmr);
	}

	[ComImport]
	[Guid("42F15924-830C-11D2-BBDE-0055003B26DE")]
	[ClassInterface(ClassInterfaceType.None)]
	public class ICcrpTimerNotifyClass : _ICcrpTimerNotify, ICcrpTimerNotify
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809344)]
		public virtual extern void Timer([In] int Milliseconds);
	}

	[ComImport]
	[Guid("42F15926-830C-11D2-BBDE-0055003B26DE")]
	[ClassInterface(ClassInterfaceType.None)]
	public class ICcrpTimerNotifyExClass : _ICcrpTimerNotifyEx, ICcrpTimerNotifyEx
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809344)]
		public virtual extern void Timer([In] int Milliseconds, [In, MarshalAs(UnmanagedType.Interface)] ccrpTimer Tmr);
	}

	/// <summary>
	/// These values are passed to the component as they are, so they must keep the component's
	/// numbering.
	/// </summary>
	[Guid("42F15929-830C-11D2-BBDE-0055003B26DE")]
	public enum TimerEventTypes
	{
		TimerOneShot = 0,
		TimerPeriodic = 1,
	}

	/// <summary>
	/// Dual interface: callers can reach its members by vtable or through IDispatch, so the DispIds
	/// must match the component's.
	/// </summary>
	[ComImport]
	[Guid("42F1592D-830C-11D2-BBDE-0055003B26DE")]
	[InterfaceType(ComInterfaceType.InterfaceIsDual)]
	[TypeLibType(4304)]
	public interface _ICcrpCountdownNotify
	{
		[DispId(1610809344)]
		void Tick([In] int TimeRemaining);

		[DispId(1610809345)]
		void Timer();
	}

	[ComImport]
	[Guid("42F1592F-830C-11D2-BBDE-0055003B26DE")]
	[InterfaceType(ComInterfaceType.InterfaceIsDual)]
	[TypeLibType(4304)]
	public interface _ICcrpCountdownNotifyEx
	{
		[DispId(1610809344)]
		void Tick([In] int TimeRemaining, [In, MarshalAs(UnmanagedType.Interface)] ccrpCountdown Tmr);

		[DispId(1610809345)]
		void Timer([In, MarshalAs(UnmanagedType.Interface)] ccrpCountdown Tmr);
	}

	[ComImport]
	[Guid("42F15923-830C-11D2-BBDE-0055003B26DE")]
	[InterfaceType(ComInterfaceType.InterfaceIsDual)]
	[TypeLibType(4304)]
	public interface _ICcrpTimerNotify
	{
		[DispId(1610809344)]
		void Timer([In] int Milliseconds);
	}
	
	[ComImport]
	[Guid("42F15925-830C-11D2-BBDE-0055003B26DE")]
	[InterfaceType(ComInterfaceType.InterfaceIsDual)]
	[TypeLibType(4304)]
	public interface _ICcrpTimerNotifyEx
	{
		[DispId(1610809344)]
		void Timer([In] int Milliseconds, [In, MarshalAs(UnmanagedType.Interface)] ccrpTimer Tmr);
	}

	/// <summary>
	/// The countdown's event interface, reached only through IDispatch. The component calls sinks
	/// by DispId 1 for Tick and 2 for Timer, and PreserveSig keeps the signatures exactly as
	/// declared.
	/// </summary>
	[ComImport]
	[Guid("42F15933-830C-11D2-BBDE-0055003B26DE")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[TypeLibType(4240)]
	public interface __ccrpCountdown
	{
		[PreserveSig]
		[DispId(1)]
		void Tick([In] int TimeRemaining);

		[PreserveSig]
		[DispId(2)]
		[TypeLibFunc((short)512)]
		void Timer();
	}

	/// <summary>
	/// The timer's event interface; notifications arrive as DispId 1 carrying the milliseconds
	/// value.
	/// </summary>
	[ComImport]
	[Guid("42F1592A-830C-11D2-BBDE-0055003B26DE")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[TypeLibType(4240)]
	public interface __ccrpTimer
	{
		[PreserveSig]
		[DispId(1)]
		[TypeLibFunc((short)512)]
		void Timer([In] int Milliseconds);
	}

	/// <summary>
	/// The delegate types the providers store. ComVisible false keeps them out of what COM can see.
	/// </summary>
	[ComVisible(false)]
	public delegate void __ccrpCountdown_TickEventHandler([In] int TimeRemaining);

	[ComVisible(false)]
	public delegate void __ccrpCountdown_TimerEventHandler();

	[ComVisible(false)]
	public delegate void __ccrpTimer_TimerEventHandler([In] int Milliseconds);

	/// <summary>
	/// DefaultMember marks Interval as the member used when the object itself is read as a value.
	/// </summary>
	[ComImport]
	[Guid("42F15931-830C-11D2-BBDE-0055003B26DE")]
	[TypeLibType(4304)]
	[DefaultMember("Interval")]
	public interface _ccrpCountdown
	{
		[DispId(1610809353)]
		void About();
	}

	[ComImport]
	[Guid("42F15921-830C-11D2-BBDE-0055003B26DE")]
	[InterfaceType(ComInterfaceType.InterfaceIsDual)]
	[TypeLibType(4304)]
	public interface _ccrpStopWatch
	{
		[DispId(1610809349)]
		void About();

		[DispId(1610809350)]
		void Reset();
	}

	[ComImport]
	[Guid("42F15927-830C-11D2-BBDE-0055003B26DE")]
	[TypeLibType(4304)]
	[DefaultMember("Interval")]
	public interface _ccrpTimer
	{
		[DispId(1610809352)]
		void About();
	}

	/// <summary>
	/// ComSourceInterfaces names __ccrpCountdown as this class's event interface, which is what
	/// links handlers added on this class to the countdown event provider.
	/// </summary>
	[ComImport]
	[Guid("42F15932-830C-11D2-BBDE-0055003B26DE")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[DefaultMember("Interval")]
	[ComSourceInterfaces("ccrpTimers6.__ccrpCountdown\0\0")]
	[ClassInterface(ClassInterfaceType.None)]
	public class ccrpCountdownClass : _ccrpCountdown, ccrpCountdown, __ccrpCountdown_Event, _ICcrpTimerNotify
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809353)]
		public virtual extern void About();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Timer([In] int Milliseconds);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void add_Timer(__ccrpCountdown_TimerEventHandler TimerDelegate);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void remove_Timer(__ccrpCountdown_TimerEventHandler TimerDelegate);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void add_Tick(__ccrpCountdown_TickEventHandler TickDelegate);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void remove_Tick(__ccrpCountdown_TickEventHandler TickDelegate);
	}

	/// <summary>
	/// Declares no event interface, so the stopwatch has no event provider and is used only through
	/// direct calls such as Reset.
	/// </summary>
	[ComImport]
	[Guid("42F15922-830C-11D2-BBDE-0055003B26DE")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[ClassInterface(ClassInterfaceType.None)]
	public class ccrpStopWatchClass : _ccrpStopWatch, ccrpStopWatch
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809349)]
		public virtual extern void About();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809350)]
		public virtual extern void Reset();
	}

	/// <summary>
	/// Names __ccrpTimer as the event interface, which links handlers on this class to the timer
	/// event provider above.
	/// </summary>
	[ComImport]
	[Guid("42F15928-830C-11D2-BBDE-0055003B26DE")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[DefaultMember("Interval")]
	[ComSourceInterfaces("ccrpTimers6.__ccrpTimer\0\0")]
	[ClassInterface(ClassInterfaceType.None)]
	public class ccrpTimerClass : _ccrpTimer, ccrpTimer, __ccrpTimer_Event
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809352)]
		public virtual extern void About();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void add_Timer(__ccrpTimer_TimerEventHandler TimerDelegate);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void remove_Timer(__ccrpTimer_TimerEventHandler TimerDelegate);
	}
}
