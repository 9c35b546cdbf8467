using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;
namespace SYRAVIO.Comm
{
	/// <summary>
	/// Class EventOnComm implements the system event OnComm via delegates
	/// </summary>
	public class EventOnComm
	{
		/// <summary>
		/// Dedelegation of the event handler
		/// </summary>
		/// <param name="e"></param>
		public delegate void OnCommEvent(OnCommEventArgs e);

		/// <summary>
		/// A single lock guards all static state and per-instance registration, because native
		/// callbacks read stEvArray concurrently.
		/// </summary>
		private static object csOnComm = new object();

		private int m_CommId;					// local com id ;
		private static IntPtr stm_wndHandle = IntPtr.Zero;				// windows handle
		private OnCommEvent d=null;			// temporaray event variable
		private IntPtr m_UserEventProc=IntPtr.Zero;	// local array of the user event proc for later unhooking...
		private SuperCom.PUSEREVENTPROC cbPrevUserEventProc=null;	// pointer to the old 
		private static SuperCom.PUSEREVENTPROC stcbUserEventProc=null;	// pointer to all callback procedures declared
		private static IntPtr stintUserEventProc=IntPtr.Zero;			// local array of the user event proc for later unhooking...

		// static global variables for the calback functions...
		private static int stUseCount=0;		// value counting the common sue of the callback functions


		/// <summary>
		/// Addidional events and arrays to store several events
		/// </summary>
		private static OnCommEvent[] stEvArray=null;			// static variable to store all event handler...

		/// <summary>
		/// Class constructor
		/// </summary>
		/// <param name="Com"></param>
		/// <param name="hWindowHandle"></param>
		/// <param name="eventHandler"></param>
		public EventOnComm(int Com, IntPtr hWindowHandle, OnCommEvent eventHandler)
		{
			m_CommId = Com;
			int i;
			lock(csOnComm)
			{
				// Basic array of all Events
				if (stEvArray == null)
				{
					// Slots are indexed by Com, so only ports 0..254 can be stored.
					stEvArray = new OnCommEvent[255];
					for (i=0; i<255; i++)
					{
						stEvArray[i] = null;
					}
				}
				// Always store the topmost window handle...
				if (stm_wndHandle == IntPtr.Zero)
				{
					// The first non-zero handle is kept for all ports; a zero handle is replaced
					// by the next one supplied.
					stm_wndHandle = hWindowHandle;
				}
				Subscribe(eventHandler);
			}

		}

		#region Ctor/Dtor

		/// <summary>
		/// Destructor
		/// </summary>
		~EventOnComm()
		{
			// Runs on the finalizer thread and takes csOnComm through DisConnectEvent.
			UnSubscribe();
		}

		#endregion

		#region Function Subscribe, UnSubscribe, ReConnectEvent

		/// <summary>
		/// Subscribe to the Event.....
		/// </summary>
		private void Subscribe(OnCommEvent eventHandler)
		{
			d = eventHandler;
			ReConnectEvent();
		}

		/// <summary>
		/// UnSubscribe to the event....
		/// </summary>
		private void UnSubscribe()
		{
			DisConnectEvent();
			d = null;
		}

		/// <summary>
		/// Reconnect after a previous disconnect.
		/// </summary>
		public void ReConnectEvent()
		{
			lock (csOnComm)
			{
				// Subscribe only once ...
				if ((d != null) && (SuperCom.ComValid(m_CommId) == SuperCom.TRUE))
				{
					// A non-zero m_UserEventProc marks this instance as registered, which keeps
					// stUseCount from counting it twice.
					if (m_UserEventProc == IntPtr.Zero)
					{
						stUseCount += 1;
						// One shared delegate serves all ports; the static reference keeps it
						// alive while the dll holds its pointer.
						if (stcbUserEventProc == null)
						{
							// Hold the delgated and convert function pointer from the callback
							// function static handler inside this class...
							stcbUserEventProc = new SuperCom.PUSEREVENTPROC(stUserEventProc);
							stintUserEventProc = System.Runtime.InteropServices.Marshal.GetFunctionPointerForDelegate(stcbUserEventProc);

						}
						// Prepare userevnet structure and connect to SuperCOM.Dll
						m_UserEventProc = SuperCom.GetCallBackPtr(m_CommId, 1, stm_wndHandle, stintUserEventProc);

						// Store the event handler of this port in the array
						stEvArray[m_CommId] = d;

						// Connect to the SuperCOM.DLL
						cbPrevUserEventProc = SuperCom.ComGetSetEventProc(m_CommId, m_UserEventProc);
					}
				}
			}
		}

		/// <summary>
		/// Disconnect the Event but do NOT unsubscribe...
		/// </summary>
		public void DisConnectEvent()
		{
			lock (csOnComm)
			{
				if (m_UserEventProc != IntPtr.Zero)
				{
					if (stUseCount > 0)
					{
						stUseCount -= 1;
					}
					// Each instance unhooks its own port; the shared callback stays for the others.
					if (SuperCom.ComValid(m_CommId) == SuperCom.TRUE)
					{
						SuperCom.ComGetSetEventProc(m_CommId, cbPrevUserEventProc);
						SuperCom.ComDelegate(m_CommId, 
							(1 | SuperCom.ExtraBitsForDelegates),
							IntPtr.Zero, IntPtr.Zero);
					}
					stEvArray[m_CommId] = null;
					// Cleared even when the port is no longer valid, so ReConnectEvent can
					// register again.
					m_UserEventProc = IntPtr.Zero;
				}
			}
		}
		#endregion

		#region Events

		/// <summary>
		/// UserEventProc
		/// </summary>
		/// <returns></returns>
		public IntPtr UserEventProc
		{
			get
			{
				IntPtr ret;
				lock (csOnComm)
				{
					ret = m_UserEventProc;
				}
				return ret;
			}
		}

		public event OnCommEvent OnComm
		{
			add
			{
				lock(csOnComm)
				{
					if (stEvArray[m_CommId] != null)
					{
						// Only takes effect once this port's slot holds a delegate; handlers added
						// earlier are not stored.
						d += value;
						stEvArray[m_CommId] = d;
					}
				}
				
			}
			remove
			{
				lock (csOnComm)
				{
					if ((stEvArray[m_CommId] != null)  && (d != null))
					{
						d -= value;
						stEvArray[m_CommId] = d;
					}
				}
			}
		}

		#endregion 


		#region Callback

		/// <summary>
		/// Static Arry of all events....This function is called frim the superlib
		/// </summary>
		/// <param name="Com"></param>
		/// <param name="SComEvents"></param>
		/// <returns></returns>
		private static int stUserEventProc(byte Com, int SComEvents)
		{
			int i=0;
			OnCommEvent d;
			OnCommEventArgs e;
			lock (csOnComm)
			{
				// Only the lookup is locked; handlers run outside the lock, so a slow handler does
				// not block other ports or subscription changes.
				d = stEvArray[Com];
			}
			if (d != null)
			{
				// SuperCOMMEvent...
				// Set RLSD with DSR
				if ((SComEvents & 0x02000000) == 0x02000000)
				{
					// Done before the args are built, so EventCode already carries the added bit.
					SComEvents = SComEvents | 0x00000001;
				}
				e = new OnCommEventArgs(Com, (OnCommEventCode)SComEvents, IntPtr.Zero, i);
				// An event code of 0 skips the handlers and returns 0.
				if (e.EventCode != 0)
				{
					d(e);
				}
				// The RetCode left after all handlers have run is returned to the dll.
				i = e.RetCode;
			}
			return i;
		}

		#endregion
	}
}
