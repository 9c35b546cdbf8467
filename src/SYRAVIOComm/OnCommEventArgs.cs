using System;
using System.Windows.Forms;
namespace SYRAVIO.Comm
{
	/// <summary>
	/// Class OnCommEventArgs - arguments for OnComm.
	/// </summary>
	public class OnCommEventArgs : EventArgs 
	{
		private int m_CommId;			// port number;  
		private OnCommEventCode m_EventCode;	// event
		private int m_RetCode;			// return code;  
		private IntPtr m_pData;			// event specific data

		/// <summary>
		/// Class constructor.
		/// </summary>
		public OnCommEventArgs(int Com, OnCommEventCode EventCode, IntPtr pData, int RetCode)
		{
			m_CommId = Com;
			m_EventCode = EventCode;
			m_pData = pData;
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
		/// Property EventCode - Events that can occur: SUPERCOMM_EVENT_<...>. 
		/// </summary>
		public OnCommEventCode EventCode
		{
			get
			{
				return m_EventCode;
			}
		}

		/// <summary>
		/// Clear event bits.
		/// </summary>
		/// <param name="bits">
		/// Bits to be switched off
		/// </param>
		public void ClearEventBits(int bits)
		{
			// The same args object is passed to every handler in the multicast delegate, so
			// cleared bits are seen by handlers that run later.
			m_EventCode=(OnCommEventCode) SuperCom.ClearBits((int)m_EventCode, bits);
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
				// The value left after all handlers have run is what stUserEventProc returns to
				// the dll.
				m_RetCode = value;
			}
		}
	}
}
