using System;

namespace SYRAVIO.Comm
{
	/// <summary>
	/// Class OnDataPacketEventArgs - arguments for Data Packet function.
	/// </summary>
	public class OnDataPacketEventArgs : EventArgs 
	{
		private int m_CommId;		// port number;  
		private OnDataPacketEventCode m_Action;	// action
		private int m_RetCode;		// return code;  
		private byte[] m_RxData;	// data;

		/// <summary>
		/// Class constructor.
		/// </summary>
		public OnDataPacketEventArgs(int Com, OnDataPacketEventCode Action, byte[] DataBuffer, int DataCount)
		{
			m_CommId = Com;
			m_RetCode = 0;
			m_Action = Action;
			// Copies exactly DataCount bytes, so RxData does not depend on DataBuffer afterwards.
			// DataCount 0 gives an empty array, a negative count throws OverflowException, and a
			// count above DataBuffer.Length throws IndexOutOfRangeException.
			m_RxData = new byte[DataCount];
			for (int i=0; i< DataCount; i++)
			{
				m_RxData[i] = DataBuffer[i];
			}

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
		/// Property Action - SUPERCDATAPACKET_... 
		/// </summary>
		public OnDataPacketEventCode Action
		{
			get
			{
				return m_Action;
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
		/// Property RxData - bytes of the data packet.
		/// </summary>
		public byte[] RxData
		{
			get
			{
				// Returns the internal array, so a handler can modify the bytes in place.
				return m_RxData;
			}
		}
	}
}
