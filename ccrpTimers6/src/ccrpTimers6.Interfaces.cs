/*
 * The coclass interfaces, which name each creatable class through CoClass and share its default
 * interface's identifier, and the event interfaces, which tie each source interface to the
 * provider that advises sinks on it, as type-library import joins them. The second part of each
 * event provider releases whatever sinks are still advised.
 */
namespace ccrpTimers6
{
	using System;
	using System.Runtime.InteropServices;

	[ComImport]
	[Guid("42F15927-830C-11D2-BBDE-0055003B26DE")]
	[CoClass(typeof(ccrpTimerClass))]
	public interface ccrpTimer : _ccrpTimer, __ccrpTimer_Event
	{
	}

	[ComImport]
	[Guid("42F15931-830C-11D2-BBDE-0055003B26DE")]
	[CoClass(typeof(ccrpCountdownClass))]
	public interface ccrpCountdown : _ccrpCountdown, __ccrpCountdown_Event
	{
	}

	[ComImport]
	[Guid("42F15921-830C-11D2-BBDE-0055003B26DE")]
	[CoClass(typeof(ccrpStopWatchClass))]
	public interface ccrpStopWatch : _ccrpStopWatch
	{
	}

	[ComImport]
	[Guid("42F15923-830C-11D2-BBDE-0055003B26DE")]
	[CoClass(typeof(ICcrpTimerNotifyClass))]
	public interface ICcrpTimerNotify : _ICcrpTimerNotify
	{
	}

	[ComImport]
	[Guid("42F15925-830C-11D2-BBDE-0055003B26DE")]
	[CoClass(typeof(ICcrpTimerNotifyExClass))]
	public interface ICcrpTimerNotifyEx : _ICcrpTimerNotifyEx
	{
	}

	[ComImport]
	[Guid("42F1592D-830C-11D2-BBDE-0055003B26DE")]
	[CoClass(typeof(ICcrpCountdownNotifyClass))]
	public interface ICcrpCountdownNotify : _ICcrpCountdownNotify
	{
	}

	[ComImport]
	[Guid("42F1592F-830C-11D2-BBDE-0055003B26DE")]
	[CoClass(typeof(ICcrpCountdownNotifyExClass))]
	public interface ICcrpCountdownNotifyEx : _ICcrpCountdownNotifyEx
	{
	}

	[ComEventInterface(typeof(__ccrpTimer), typeof(__ccrpTimer_EventProvider))]
	[ComVisible(false)]
	public interface __ccrpTimer_Event
	{
		void add_Timer(__ccrpTimer_TimerEventHandler TimerDelegate);
		void remove_Timer(__ccrpTimer_TimerEventHandler TimerDelegate);
	}

	[ComEventInterface(typeof(__ccrpCountdown), typeof(__ccrpCountdown_EventProvider))]
	[ComVisible(false)]
	public interface __ccrpCountdown_Event
	{
		void add_Timer(__ccrpCountdown_TimerEventHandler TimerDelegate);
		void remove_Timer(__ccrpCountdown_TimerEventHandler TimerDelegate);
		void add_Tick(__ccrpCountdown_TickEventHandler TickDelegate);
		void remove_Tick(__ccrpCountdown_TickEventHandler TickDelegate);
	}

	internal sealed partial class __ccrpTimer_EventProvider
	{
		/// <summary>
		/// Unadvises every sink still in the list and releases the connection point. The fields are
		/// cleared, so a second call finds nothing to do.
		/// </summary>
		void Finalize()
		{
			lock(this)
			{
				if (m_ConnectionPoint == null) return;
				foreach (__ccrpTimer_SinkHelper sinkHelper in m_aEventSinkHelpers)
					m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
				UCOMIConnectionPoint connectionPoint = m_ConnectionPoint;
				m_ConnectionPoint = null;
				m_aEventSinkHelpers = null;
				Marshal.ReleaseComObject(connectionPoint);
			}
		}
	}

	internal sealed partial class __ccrpCountdown_EventProvider
	{
		/// <summary>
		/// Same release as the timer provider's: every Timer and Tick sink left is unadvised.
		/// </summary>
		void Finalize()
		{
			lock(this)
			{
				if (m_ConnectionPoint == null) return;
				foreach (__ccrpCountdown_SinkHelper sinkHelper in m_aEventSinkHelpers)
					m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
				UCOMIConnectionPoint connectionPoint = m_ConnectionPoint;
				m_ConnectionPoint = null;
				m_aEventSinkHelpers = null;
				Marshal.ReleaseComObject(connectionPoint);
			}
		}
	}
}
