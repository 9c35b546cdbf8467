using System;
using System.Runtime.InteropServices;
namespace SYRAVIO.Comm
{
	/// <summary>
	/// Class OnFileEventArgs - argumets for OnProtocolFile.
	/// </summary>
	public class OnFileEventArgs : EventArgs 
	{
		private int m_CommId;		// port id
		private short m_Action;		// action: SUPERFWRITE_<...>
		private int m_Data;			// event specific data.
		private SuperCom.TFDATA m_FileData;	// file data; cast to structure.
		private int m_RetCode;		// return code.

		/// <summary>
		/// Class constructor.
		/// </summary>
		public OnFileEventArgs(int Com, short Action, int Data, IntPtr pFileData, int RetCode)
		{
			m_CommId = Com;
			m_Action = Action;
			m_Data = Data;
			// TFDATA is copied once here and pFileData is not kept, so the setters below change
			// only this managed copy. pFileData must point to a valid TFDATA.
			m_FileData = (SuperCom.TFDATA) Marshal.PtrToStructure(pFileData, typeof(SuperCom.TFDATA));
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
		/// Property Action - SUPERFWRITE_<...>.
		/// </summary>
		public short Action
		{
			get
			{
				return m_Action;
			}
		}
		/// <summary>
		/// Property Data - Byte count processed or written on current event.
		/// </summary>
		public int Data
		{
			get
			{
				return m_Data;
			}
		}
		/// <summary>
		/// Property Filedata - see SuperCOM_GUI.H, TFDATA structure; all information about file.
		/// </summary>
		public SuperCom.TFDATA FileData
		{
			get
			{
				return m_FileData;
			}
		}
		/// <summary>
		/// Property DWORD dwZMFileOptions; // 000 options ZMODEM...
		/// </summary>
		public int ExtFileOptions
		{
			set
			{
				// Changes the copy only; the ZMODEM options in native memory are not updated by
				// this class.
				m_FileData.ExtData.dwZMFileOptions = value;
			}
			get
			{
				return m_FileData.ExtData.dwZMFileOptions;
			}
		}
		/// <summary>
		/// 	get: Property FileData Protocol.
		/// </summary>
		public int Protocol
		{
			get
			{
				return m_FileData.Protocol;
			}
		}
		/// <summary>
		/// Property FileData ProtFlags.
		/// </summary>
		public	int	ProtFlags
		{
			get 
			{ 
				return m_FileData.ProtFlags;
			}
			set 
			{
				m_FileData.ProtFlags = value;
			}
		}

		/// <summary>
		/// Property FileData Flags.
		/// </summary>
		public	int	Flags2
		{
			get 
			{ 
				return m_FileData.Flags2;
			}
			set 
			{
				m_FileData.Flags2 = value;
			}
		}
		/// <summary>
		/// 	get/set: Property FileData Date as structure system DateTime.
		/// </summary>
		public DateTime FileDateTime
		{
			get
			{
				// The DateTime constructor throws ArgumentOutOfRangeException for out-of-range
				// parts, e.g. an all-zero FileDate with Year 0 or Month 0.
				return new DateTime((int)m_FileData.FileDate.Year, 
									(int)m_FileData.FileDate.Month,
									(int)m_FileData.FileDate.Day,
									(int)m_FileData.FileDate.Hour,
									(int)m_FileData.FileDate.Min,
									(int)m_FileData.FileDate.Sec);
			}
			set
			{
				// DateTime parts are at most 9999, so the short casts never truncate.
				m_FileData.FileDate.Year = (short)value.Year;
				m_FileData.FileDate.Month = (short)value.Month;
				m_FileData.FileDate.Day = (short)value.Day;
				m_FileData.FileDate.Hour = (short)value.Hour;
				m_FileData.FileDate.Min = (short)value.Minute;
				m_FileData.FileDate.Sec = (short)value.Second;
			}
		}
		/// <summary>
		/// 	get/set: Property FileData Date as array.
		/// </summary>
		public SuperCom.TFDATE FileDate
		{
			get
			{
				return m_FileData.FileDate;
			}
			set
			{
				m_FileData.FileDate = value;
			}
		}
		/// <summary>
		/// Property FileData FileName as string.
		/// </summary>
		public string FileName
		{
			set
			{
				// The string is written into the fixed 512-byte FileName array via
				// CopyStringToByteArray.
				SuperCom.CopyStringToByteArray(ref m_FileData.FileName, value);
			}
			get
			{
				string ret= "";
				SuperCom.CopyByteArrayToString(ref ret, m_FileData.FileName);
				return ret;
			}
		}
		/// <summary>
		/// Property RetCode - D=0, see SuperCOM_GUI.H for return codes. 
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
