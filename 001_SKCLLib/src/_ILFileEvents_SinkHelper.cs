/*
 * Receives callbacks through the _ILFileEvents interface and relays each one to its matching
 * delegate field. When the COM source calls an interface method, the method passes its arguments
 * on if a delegate is assigned. If none is assigned, the call does nothing, so an event without a
 * handler is dropped.
 */
namespace SKCLLib
{
	using System.Runtime.InteropServices;

	/// <summary>
	/// ClassInterfaceType.None stops COM from generating a class interface, so callers reach this
	/// object only through _ILFileEvents.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class _ILFileEvents_SinkHelper : _ILFileEvents {
		public int m_dwCookie;
		public _ILFileEvents_CPCheckFailedEventHandler m_CPCheckFailedDelegate;
		public _ILFileEvents_ErrorEventHandler m_ErrorDelegate;
		public _ILFileEvents_TriggerEventHandler m_TriggerDelegate;
		public _ILFileEvents_TimerExpiredEventHandler m_TimerExpiredDelegate;
		public _ILFileEvents_ClockTurnedBackEventHandler m_ClockTurnedBackDelegate;
		public _ILFileEvents_ExpiredEventHandler m_ExpiredDelegate;
		public _ILFileEvents_StatusChangedEventHandler m_StatusChangedDelegate;
		/// <summary>
		/// The constructor is internal, so only this assembly can create a sink; every delegate
		/// starts null and the cookie starts at 0.
		/// </summary>
		internal _ILFileEvents_SinkHelper() {
			m_dwCookie = 0;
			m_CPCheckFailedDelegate = null;
			m_ErrorDelegate = null;
			m_TriggerDelegate = null;
			m_TimerExpiredDelegate = null;
			m_ClockTurnedBackDelegate = null;
			m_ExpiredDelegate = null;
			m_StatusChangedDelegate = null;
		}
		public void CPCheckFailed() {
			if (m_CPCheckFailedDelegate != null) m_CPCheckFailedDelegate();
		}
		public void Error() {
			if (m_ErrorDelegate != null) m_ErrorDelegate();
		}
		public void Trigger(int event_num, int event_data) {
			if (m_TriggerDelegate != null) m_TriggerDelegate(event_num, event_data);
		}
		public void TimerExpired() {
			if (m_TimerExpiredDelegate != null) m_TimerExpiredDelegate();
		}
		public void ClockTurnedBack() {
			if (m_ClockTurnedBackDelegate != null) m_ClockTurnedBackDelegate();
		}
		public void Expired() {
			if (m_ExpiredDelegate != null) m_ExpiredDelegate();
		}
		public void StatusChanged(bool startup) {
			if (m_StatusChangedDelegate != null) m_StatusChangedDelegate(startup);
		}
	}
}
