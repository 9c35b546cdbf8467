using System;
using System.Runtime.InteropServices;
namespace SYRAVIO.Comm
{
	/// <summary>
	/// Class OnTerminalEventArgs - arguments for terminal events.
	/// </summary>
	public class OnTerminalEventArgs : EventArgs 
	{
		private int m_CommId;			// port number;  
		private int m_EventCode;		// event
		private int m_RetCode;			// return code;  
		private short m_wParam;			// wParam specific data;
		private IntPtr m_pParam = IntPtr.Zero;		// pParam specific data;
		private short m_ScrPosCnt;		// State of m_ScrPos
											// 0 = values not yet copied
											// 1 = values copied from pParam or set via ScrPos
		private SuperCom.TSCRPOS m_ScrPos; // cast of pParam;
		private byte[] m_Msg;			// Copy of the msg
											// Data


		/// <summary>
		/// Class constructor.
		/// </summary>
		public OnTerminalEventArgs(int Com, int Action, short wParam, IntPtr pParam)
		{
			m_CommId = Com;
			m_RetCode = 0;
			m_EventCode = Action;
			m_wParam = wParam;
			m_pParam = pParam;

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
		public int EventCode
		{
			get
			{
				return m_EventCode;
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
				m_RetCode = value;
			}
		}
		/// <summary>
		/// Cast structure TSCRPOSto class
		/// </summary>
		public SuperCom.TSCRPOS ScrPos
		{
			set
			{
				m_ScrPos = value;
				m_ScrPosCnt = 1;
			}
			get
			{
				// Lazy copy: the first get reads TSCRPOS from pParam, and later gets return the
				// cached value, so native changes after that are not seen.
				if (m_ScrPosCnt == 0)
				{
					if (m_pParam != IntPtr.Zero)
					{
						m_ScrPos = (SuperCom.TSCRPOS)Marshal.PtrToStructure(m_pParam, typeof(SuperCom.TSCRPOS));
					}
					else
					{
						// With no pParam, the position defaults to 1,1.
						m_ScrPos.X = 1;
						m_ScrPos.Y = 1;
					}
				}
				// Set even on a plain read, so ReturnStructureDataBackToSuperCom writes the value
				// back once it has been read.
				m_ScrPosCnt = 1;
				return m_ScrPos;
			}
		}
		/// <summary>
		/// Copy data back to SuperCOM-Dll
		/// </summary>
		public void ReturnStructureDataBackToSuperCom()
		{
			// Native memory is written only after ScrPos was read or set. fDeleteOld is false, and
			// TSCRPOS holds only shorts, so there is nothing to free.
			if (m_pParam != IntPtr.Zero && m_ScrPosCnt == 1)
			{
				Marshal.StructureToPtr(m_ScrPos, m_pParam, false);
			}
		}
		/// <summary>
		/// Message text from pParam as byte array
		/// </summary>
		public byte[] Msg
		{
			get
			{
				if (m_Msg == null)
				{
					// The same pParam is read here as a zero-terminated UTF-16 string, so whether
					// Msg or ScrPos is meaningful depends on the event.
					m_Msg = SuperCom.StringToByteArray(Marshal.PtrToStringUni(m_pParam));
				}
				return m_Msg;
			}
		}
		/// <summary>
		/// unchanged wParam.
		/// </summary>
		public short wParam
		{
			get
			{
				return m_wParam;
			}
		}
		/// <summary>
		/// unchanged pParam.
		/// </summary>
		public IntPtr pParam
		{
			get
			{
				return m_pParam;
			}
		}

	}
}
