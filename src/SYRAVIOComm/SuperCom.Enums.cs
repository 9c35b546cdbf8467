using System;
using System.Runtime.InteropServices;

namespace SYRAVIO.Comm
{
	/// <summary>
	/// OnComm event bits (the EV_* values of SuperCom).
	/// </summary>
	[Flags]
	public enum OnCommEventCode : int
	{
		EV_RXCHAR = SuperCom.EV_RXCHAR,
		EV_RXFLAG = SuperCom.EV_RXFLAG,
		EV_TXEMPTY = SuperCom.EV_TXEMPTY,
		EV_CTS = SuperCom.EV_CTS,
		EV_DSR = SuperCom.EV_DSR,
		EV_RLSD = SuperCom.EV_RLSD,
		EV_BREAK = SuperCom.EV_BREAK,
		EV_ERR = SuperCom.EV_ERR,
		EV_RING = SuperCom.EV_RING,
		EV_RX80FULL = SuperCom.EV_RX80FULL,
	}

	/// <summary>
	/// Action passed to a PONDATAPACKETPROC.
	/// </summary>
	public enum OnDataPacketEventCode : int
	{
	}

	/// <summary>
	/// Plug events (the SCOMM_*_STATE_* values of SuperCom).
	/// </summary>
	public enum OnPlugEventCode : int
	{
		SCOMM_PORT_STATE_NOTHING = SuperCom.SCOMM_PORT_STATE_NOTHING,
		SCOMM_PORT_STATE_PLUGGED = SuperCom.SCOMM_PORT_STATE_PLUGGED,
		SCOMM_PORT_STATE_UNPLUGGED = SuperCom.SCOMM_PORT_STATE_UNPLUGGED,
		SCOMM_NETWORK_STATE_PLUGGED = SuperCom.SCOMM_NETWORK_STATE_PLUGGED,
		SCOMM_NETWORK_STATE_UNPLUGGED = SuperCom.SCOMM_NETWORK_STATE_UNPLUGGED,
	}

	/// <summary>
	/// SNG status bits (the SNG_STATUS_* values of SuperCom).
	/// </summary>
	[Flags]
	public enum SNGStatus : int
	{
		SNG_STATUS_ERROR = SuperCom.SNG_STATUS_ERROR,
		SNG_STATUS_RUNNING = SuperCom.SNG_STATUS_RUNNING,
		SNG_STATUS_FAILURE_CABLE = SuperCom.SNG_STATUS_FAILURE_CABLE,
		SNG_STATUS_FAILURE_ETHERNET = SuperCom.SNG_STATUS_FAILURE_ETHERNET,
		SNG_STATUS_FAILURE_ADDRESS = SuperCom.SNG_STATUS_FAILURE_ADDRESS,
		SNG_STATUS_FAILURE_ROUTING = SuperCom.SNG_STATUS_FAILURE_ROUTING,
	}

	/// <summary>
	/// ComShareableHandle actions (the SH_HANDLE_* values of SuperCom).
	/// </summary>
	public enum SHARED_HANDLE_INFO : int
	{
		SH_HANDLE_ALLOC = SuperCom.SH_HANDLE_ALLOC,
		SH_HANDLE_ALLOC2 = SuperCom.SH_HANDLE_ALLOC2,
		SH_HANDLE_FREE = SuperCom.SH_HANDLE_FREE,
	}

	public partial class SuperCom
	{
		/// <summary>
		/// wFlags of the ComGetSetConfig structures.
		/// </summary>
		public enum SCOM_CFG : int
		{
			FLAG_CONFIG_IP = SOCKET_PARAM_GET_IP,
			FLAG_CONFIG_COMTYPE = PARAM_GET_COMTYPE,
			FLAG_CONFIG_GETDYNAMICPARAMS = 1 << 15,
		}

		public enum SCOM_DEV : int
		{
			SCOM_DEV_TCPSERVER = COMTYPE_WINSOCK_SERVER,
		}

		public enum SCOM_ERR : int
		{
			SCOM_NO_ERROR = 0,
		}

		/// <summary>
		/// dwFlagsEx of TSOCKETPARAMS (the extended SOCKET_PARAM_* values).
		/// </summary>
		public enum SCOM_SRVR_CFG : int
		{
			GET_CONNECTION_TIME = SOCKET_PARAM_GET_CONNECT_TIME,
			GET_ALLIPS_FLAGS = SOCKET_PARAM_GET_ALL_IP,
			SOCK_SRVR_GET_NODELAY = SOCKET_PARAM_IP_OPTION_NODELAY,
		}

		public enum SCOM_TCP_FLAGS : int
		{
			SCOM_SRVR_CFG_GET_NODELAY = SOCKET_PARAM_GET_IP_OPTIONS | SOCKET_PARAM_IP_OPTION_NODELAY,
		}

		/// <summary>
		/// QUEUEDATA.dwFlags (the FLAG_QUEUE_* values).
		/// </summary>
		public enum TFQConstants : int
		{
			TFQ_DATA_GETINFO = FLAG_QUEUE_GET,
			TFQ_DATA_INIT = FLAG_QUEUE_CLEAR,
			TFQ_DATA_STOP = FLAG_QUEUE_STOP,
			TFQ_DATA_TOTALFILESIZE = FLAG_QUEUE_GET_FILESIZE,
			TFQ_DATA_TFQ_STATUS = FLAG_QUEUE_STATUS,
			TFQ_DATA_TFQ_HASSTOPPED = FLAG_QUEUE_STOP | FLAG_QUEUE_STATUS,
			TFQ_DATA_TOTALRXFILECOUNT = FLAG_QUEUE_GET_FILERXCOUNT,
			TFQ_DATA_TOTALTXFILECOUNT = FLAG_QUEUE_GET_FILETXCOUNT,
		}

		/// <summary>
		/// QUEUEDATA.dwAt.
		/// </summary>
		public enum TFQIndex : int
		{
			TFQ_AT_FILETOTRANSFER = CURRENT_TFQ_FILE,
		}

		/// <summary>
		/// File transfer protocols (the PROTOCOL_* values); XModem1K1KG..XModem1K is the extended
		/// XMODEM range EXMODEM_START..EXMODEM_END.
		/// </summary>
		public enum XFRProtocol : int
		{
			YModem = PROTOCOL_YMODEM,
			ZModem = PROTOCOL_ZMODEM,
			XModem1K1KG = EXMODEM_START,
			XModem1K = EXMODEM_END,
		}

		public partial class S7ISOonTCP
		{
			[DllImport(strS7DLLName)]
			public static extern int RS_S7GetBlockInfo2(int Com, IntPtr pBlockInfo, short wBlockNumber, short BlockType);
			[DllImport(strS7DLLName)]
			public static extern int RS_S7GetPlcCPUInfo(int Com, [In, Out] byte[] lpBuffer, ref int lpdwBufferSize);
			[DllImport(strS7DLLName, EntryPoint = "RS_IsLinkConnected")]
			public static extern int RSIsLinkConnected(int Com);
		}

		public partial class PAS511
		{
			/// <summary>
			/// System parameters: 'to' operating system type, 'no' its version, 'fehle0'/'fehler'
			/// error counts 0..255 and 256..511.
			/// </summary>
			[StructLayout(LayoutKind.Sequential, Pack = 1)]
			public struct TSYSPAR
			{
				public short wID;
				public int dwPar;
				public short wFehle;
				public short wFehl;
			}

			/// <summary>
			/// Data module header for RS_AS511DataModuleCreate: identity, number, word count, 0=RAM
			/// 1=EPROM.
			/// </summary>
			[StructLayout(LayoutKind.Sequential, Pack = 1)]
			public struct DMHEADERDATA
			{
				public short wID;
				public short wDbNr;
				public short wCount;
				public short wCode;
			}

			/// <summary>
			/// Data module info: the DBHEADERWORDSIZE (5) header words.
			/// </summary>
			[StructLayout(LayoutKind.Sequential, Pack = 1)]
			public struct DMINFO
			{
				public short wID;
				public short wDbNr;
				public short wCount;
				public short wCode;
				public short wRes;
			}
		}

		public partial class PLSV2
		{
			public partial class Heidenhain
			{
				/// <summary>
				/// TNC type passed to the HN_Get* queries.
				/// </summary>
				public enum TTNCType : int
				{
				}

				/// <summary>
				/// Memory parameter for HN_UseMemInfo.
				/// </summary>
				public enum HNMemParamId : int
				{
				}
			}
		}
	}
}
