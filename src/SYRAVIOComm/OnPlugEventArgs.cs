using System;
namespace SYRAVIO.Comm
{
	/// <summary>
	/// Class OnPlugEventArgs - arguments for OnPlugin.
	/// </summary>
	public class OnPlugEventArgs : EventArgs 
	{
		private OnPlugEventCode m_EventCode;	// event
		private string m_Name;			// name of file with error, etc.
		private int m_Data;				// event specific data;
		private int m_RetCode;			// return code;  

		/// <summary>
		/// Class constructor.
		/// </summary>
		public OnPlugEventArgs(OnPlugEventCode EventCode, IntPtr pszName, int Data) 
		{
			// RetCode defaults to 0 until a handler overrides it.
			m_RetCode = 0;
			m_EventCode = EventCode;
			m_Data = Data;
			// PtrToStringAnsi returns null for a zero pointer, so Name can be null for events
			// without a file name.
			m_Name = System.Runtime.InteropServices.Marshal.PtrToStringAnsi(pszName);
		}
		/// <summary>
		/// Property EventCode - Events that can occur: SUPERPLUG_EVENT_<...>. 
		/// </summary>
		public OnPlugEventCode EventCode
		{
			get
			{
				return m_EventCode;
			}
		}
		/// <summary>
		/// Property Name - File name if event is a file access or a file error.
		/// </summary>
		public string Name
		{
			get
			{
				return m_Name;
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
				m_RetCode = value;
			}
		}
	}
}
