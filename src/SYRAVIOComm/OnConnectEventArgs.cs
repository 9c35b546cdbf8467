using System;
namespace SYRAVIO.Comm
{
	/// <summary>
	/// Class OnConnectEventArgs - arguments for protocol connect event.
	/// </summary>
	public class OnConnectEventArgs : EventArgs 
	{
		private int m_CommId;			// port number;  
		private short m_Action;			// action code FASYNC_<...>  
		private int m_Data;				// event specific data;
		private int m_RetCode;			// return code;  

		/// <summary>
		/// Class constructor.
		/// </summary>
		public OnConnectEventArgs(int Com, short Action, int Data,  int RetCode)
		{
			m_CommId = Com;
			m_Action = Action;
			m_Data = Data;
			// RetCode starts with the caller's value, not 0 as in OnDataPacketEventArgs and
			// OnPlugEventArgs.
			m_RetCode = RetCode;
		}

		/// <summary>
		/// Property ComId - SuperCOM communication port number.
		/// </summary>
		public int ComId
		{
			get
			{
				return m_CommId;
			}
		}
		/// <summary>
		/// Property Action - Action: SUPERCOMM_EVENT_<...>. 
		/// </summary>
		public short Action
		{
			get
			{
				return m_Action;
			}
		}
		/// <summary>
		/// Property Data - event specific data. 
		/// </summary>
		public int Data
		{
			get
			{
				return m_Data;
			}
		}
		/// <summary>
		/// Property RetCode - D=0, should be override if some codes have to be returned. 
		/// </summary>
		public int RetCode
		{
			get 
			{
				return m_RetCode;
			}
			set 
			{
				// A handler sets this to pass a code back to the caller of the event.
				m_RetCode = value;
			}
		}
	}
}
