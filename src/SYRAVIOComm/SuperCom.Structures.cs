/*
 * Declares the interop side of the partial SuperCom class: the fixed memory layouts of structures
 * exchanged with the native library, the callback delegate signatures, and the enum codes used by
 * those calls. The nested S7ISOonTCP class adds managed wrappers. Each wrapper passes a native
 * call either an unmanaged buffer or a byte array, then copies the result into a managed structure
 * or string. Most structures use Pack = 1, so no padding is inserted between fields; the explicit
 * Gap and Res fields fill the slots instead. Structures with IntPtr fields change size between
 * 32-bit and 64-bit processes.
 */
using System;
using System.Runtime.InteropServices;
namespace SYRAVIO.Comm
{
	public partial class SuperCom
	{
		/// <summary>
		/// Class S7ISOonTCP - S7 communication via ISO on TCP.
		/// </summary>
		public partial class S7ISOonTCP
		{
			/// <summary>
			/// Read the information of a block from the PLC.
			/// </summary>
			public static int S7GetBlockInfo2(int Com, ref TDATA_BLOCK_INFO BlockInfo, short wBlockNumber, S7_BLOCKTYPE BlockType)
			{
				// The size comes from the marshalled layout, so the buffer has the extent that
				// Marshal.PtrToStructure reads back below.
				int size = Marshal.SizeOf(typeof(CTDATA_BLOCK_INFO));
				// The buffer is unmanaged memory. It is released further down whether the call
				// succeeds or fails.
				IntPtr pBlock = Marshal.AllocHGlobal(size);
				int ret = RS_S7GetBlockInfo2(Com, pBlock, wBlockNumber, (short)BlockType);
				// A negative result counts as failure. In that case BlockInfo keeps whatever the
				// caller passed in, and only ret is returned.
				if (ret >= 0)
				{
					CTDATA_BLOCK_INFO info = (CTDATA_BLOCK_INFO)Marshal.PtrToStructure(pBlock, typeof(CTDATA_BLOCK_INFO));
					// Only the first of the two Type bytes is used, cast straight to the enum. For
					// example, a byte of 65 becomes BLOCK_TYPE_DB.
					BlockInfo.Type = (S7_BLOCKTYPE)info.Type[0];
					BlockInfo.Number = info.Number;
					BlockInfo.Length = info.Length;
					// Name is the fixed 9-byte field from the raw structure. It is converted to a
					// string for the managed counterpart.
					BlockInfo.Name = SuperCom.ByteArrayToString(info.Name);
				}
				Marshal.FreeHGlobal(pBlock);
				return ret;
			}

			/// <summary>
			/// Read the CPU information of the PLC as string.
			/// </summary>
			public static int S7GetPlcCPUInfo(int Com, ref string strStringVals)
			{
				// bufferSize is passed by ref as the 1024-byte capacity and may come back changed.
				// A returned size of 0 means no text, even when ret is not negative.
				int bufferSize = 1024;
				byte[] buffer = new byte[bufferSize];
				int ret = RS_S7GetPlcCPUInfo(Com, buffer, ref bufferSize);
				// Outcomes: ret 5 with size 40 yields the text and returns 0. ret -2 yields "" and
				// returns -2. ret 0 with size 0 yields "" and returns 0.
				if (ret >= 0 && bufferSize > 0)
				{
					// The returned bufferSize is not passed to the conversion; the helper receives
					// only the buffer.
					strStringVals = SuperCom.CopyZeroTerminatedBufferToString(buffer);
					ret = 0;
				}
				else
				{
					strStringVals = "";
				}
				return ret;
			}

			/// <summary>
			/// TRUE if the link is connected.
			/// </summary>
			public bool RS_IsLinkConnected(int Com)
			{
				// Only an exact result of 1 reports true. Every other value, including other
				// nonzero values, reports false.
				return RSIsLinkConnected(Com) == 1;
			}

			/// <summary>
			/// Block information as returned by the dll.
			/// </summary>
			[StructLayout(LayoutKind.Sequential, Pack = 1, Size = 14)]
			public struct CTDATA_BLOCK_INFO
			{
				/// <summary>
				/// Both arrays are marshalled inline with fixed lengths. On read, the marshaller
				/// creates arrays of exactly 2 and 9 bytes.
				/// </summary>
				[MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
				public byte[] Type;
				public short Number;
				public short Length;
				[MarshalAs(UnmanagedType.ByValArray, SizeConst = 9)]
				public byte[] Name;
			}

			/// <summary>
			/// Directory entry as returned by the dll.
			/// </summary>
			[StructLayout(LayoutKind.Sequential, Pack = 1, Size = 4)]
			public struct CTDBDIRENTRY
			{
				/// <summary>
				/// Pack = 1 with byte, byte and short fills the declared 4 bytes with no padding.
				/// </summary>
				public byte Type;
				public byte Type2;
				public short Length;
			}

			/// <summary>
			/// Data type of the last extracted data.
			/// </summary>
			public enum ExtractedDataType : int
			{
				LAST_DATATYPE_NONE = 0,
				LAST_DATATYPE_BITS = 1,
				LAST_DATATYPE_BYTES = 2,
				LAST_DATATYPE_WORDS = 3,
				LAST_DATATYPE_DWORDS = 4,
			}

			/// <summary>
			/// S7 block types.
			/// </summary>
			public enum S7_BLOCKTYPE : int
			{
				BLOCK_TYPE_OB = 56,
				BLOCK_TYPE_DB = 65,
				BLOCK_TYPE_SDB = 66,
				BLOCK_TYPE_FC = 67,
				BLOCK_TYPE_SFC = 68,
				BLOCK_TYPE_FB = 69,
				BLOCK_TYPE_SFB = 70,
			}

			/// <summary>
			/// Block information.
			/// </summary>
			public struct TDATA_BLOCK_INFO
			{
				/// <summary>
				/// This is the managed counterpart of CTDATA_BLOCK_INFO, with an enum and a string
				/// in place of the raw byte arrays. S7GetBlockInfo2 fills it field by field.
				/// </summary>
				public S7_BLOCKTYPE Type;
				public short Number;
				public short Length;
				public string Name;
			}

			/// <summary>
			/// Directory entry.
			/// </summary>
			public struct TDBDIRENTRY
			{
				/// <summary>
				/// The managed directory entry keeps one enum type. The raw entry above has two
				/// separate type bytes.
				/// </summary>
				public S7_BLOCKTYPE BlockType;
				public short Length;
			}
		}

		/// <summary>
		/// Callback delegates.
		/// </summary>
		public delegate int PANSIPROC(byte Com, byte Action, short Data, IntPtr pParam);
		/// <summary>
		/// A delegate handed to native code must stay referenced while the native side can still
		/// call it. EventOnComm keeps its PUSEREVENTPROC in a static field for this reason.
		/// </summary>
		public delegate int PCONNECTINFOPROC(byte Com, short Action, int Data, IntPtr pNotUsed);
		public delegate int PFILEINFOPROC(byte Com, short Action, int Data, ref TFDATA pFileData);
		/// <summary>
		/// The IntPtr form suits OnFileEventArgs, whose constructor copies the structure from the
		/// pointer with Marshal.PtrToStructure.
		/// </summary>
		public delegate int PFILEINFOPROCPTR(byte Com, short Action, int Data, IntPtr pFileData);
		/// <summary>
		/// This declaration carries no MarshalAs size, so the marshaller does not know how many
		/// bytes to take from the data pointer.
		/// </summary>
		public delegate int PONDATAPACKETPROC(byte Com, short Action, byte[] cDataPacket, int dwDataCount);
		public delegate int PPLUGINFOPROC(int dwEventCode, IntPtr Name, int Data);
		public delegate int PTERMPROC(byte Com, byte Action, short Data, IntPtr pParam);
		public delegate int PTTYPROC(byte Com, byte Action, short Data, IntPtr pParam);
		public delegate int PUSEREVENTPROC(byte Com, int SCommEvent);
		public delegate int PVT52PROC(byte Com, byte Action, short Data, IntPtr pParam);

		/// <summary>
		/// Queue data.
		/// </summary>
		public struct QUEUEDATA
		{
			/// <summary>
			/// No StructLayout attribute is given, so C# default sequential layout with natural
			/// alignment applies. This differs from the Pack = 1 structures.
			/// </summary>
			public uint dwFlags;
			public uint dwAt;
			public uint dwRes1;
			public int TotalFileCount;
			public long TotalFileSize;
			public IntPtr pRes0;
			public IntPtr pRes1;
			public XFDATA XData;
		}

		/// <summary>
		/// ANSI terminal actions.
		/// </summary>
		public enum TANSIACTION : int
		{
			cfANSINONE = 0,
			cfANSIGETXY = 1,
			cfANSIGOTOXY = 2,
			cfANSICHECKXY = 3,
			cfANSICLEARSCR = 4,
			cfANSICLEAREOL = 5,
			cfANSISETVIDEO = 6,
			cfANSIDELCHAR = 7,
			cfANSIDELLINE = 8,
			cfSCROLLDOWN = 9,
			cfSCROLLUP = 10,
			cfANSIINSLINE = 11,
			cfANSIINSCHAR = 12,
			cfANSIUSER = 13,
		}

		/// <summary>
		/// ANSI terminal data.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack = 1)]
		public struct TANSIDATA
		{
			/// <summary>
			/// The procedure pointer comes first. Its width depends on the process, which shifts
			/// every later field.
			/// </summary>
			public IntPtr ANSIProc;
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
			public byte[] Msg;
			public byte ScanState;
			public byte RXRemXY;
			/// <summary>
			/// Both screen positions are embedded inline as two shorts each, not referenced by
			/// pointer.
			/// </summary>
			public TSCRPOS RemScrPos;
			public TSCRPOS SaveScrPos;
		}

		/// <summary>
		/// ANSI terminal commands.
		/// </summary>
		public enum TANSITERMCMD : int
		{
			tcANSINONE = 0,
			tcANSICURSORUP = 1,
			tcANSICURSORDOWN = 2,
			tcANSICURSORRIGHT = 3,
			tcANSICURSORLEFT = 4,
			tcANSICURSORHOME = 5,
			tcANSIGOTOXY = 6,
			tcANSICLEARSCREEN = 7,
			tcANSICLEAREOL = 8,
			tcANSIGETXY = 9,
			tcANSISAVEXY = 10,
			tcANSIGOTOSAVEDXY = 11,
			tcANSIDELCHAR = 12,
			tcANSIDELLINE = 13,
			tcSCROLLDOWN = 14,
			tcSCROLLUP = 15,
			tcANSIINSLINE = 16,
			tcANSIINSCHAR = 17,
		}

		/// <summary>
		/// CAPI connection info.
		/// </summary>
		public struct TCAPIINFO
		{
			/// <summary>
			/// The caller must supply arrays of exactly 20 bytes when this structure is marshalled
			/// to native memory.
			/// </summary>
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
			public byte[] szCalled;
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
			public byte[] szCalling;
		}

		/// <summary>
		/// CAPI parameters.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack = 1)]
		public struct TCAPIPARAMS
		{
			public short wFlags;
			public byte ComType;
			/// <summary>
			/// Gap0 keeps szOwnExtension at the offset the native side expects, because packing
			/// adds no padding.
			/// </summary>
			public byte Gap0;
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
			public byte[] szOwnExtension;
			public int dwController;
			public short wCIP_Value;
			public short wGap1;
			public int dwCIP_Mask;
			public int dwINFO_Mask;
			public short wLLCBufSize;
			public short wLLCCount;
			public short wLLCPos;
			public short wGap2;
			/// <summary>
			/// This is the only pointer field. Everything after it moves by 4 bytes between 32-bit
			/// and 64-bit processes.
			/// </summary>
			public IntPtr pLLCBuffer;
			public short L1_Reason;
			public short B3_Reason;
			public int dwFlagsEx;
			public short B1_Protocol;
			public short B2_Protocol;
			public short B3_Protocol;
			public short wRes0;
			public short wRes1;
			public short wRes2;
			public int dwRes0;
			public int dwRes1;
			public int dwRes2;
		}

		/// <summary>
		/// Extended port present data.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack = 1)]
		public struct TCOMPRESENTDATAEX
		{
			public int dwFlags;
			public int Val1;
			public int Val2;
			public IntPtr pVal;
		}

		/// <summary>
		/// Event data.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack = 1)]
		public struct TEVENTDATA
		{
			public int dwFlags;
			public int dwXThreshold;
			public IntPtr pBuffer;
			public int dwBufferLen;
			public int dwRes1;
			public int dwRes2;
			public byte cEventChar;
		}

		/// <summary>
		/// File data.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack = 1)]
		public struct TFDATA
		{
			/// <summary>
			/// The name occupies 512 inline bytes. OnFileEventArgs.FileName reads and writes this
			/// array through SuperCom helpers.
			/// </summary>
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 512)]
			public byte[] FileName;
			public short Protocol;
			public int FileSize;
			/// <summary>
			/// The date is embedded inline. OnFileEventArgs exposes it both as this structure and
			/// as a DateTime.
			/// </summary>
			public TFDATE FileDate;
			public int ProtFlags;
			public int Flags2;
			/// <summary>
			/// OnFileEventArgs.ExtFileOptions writes into this nested copy, not into the native
			/// memory it was read from.
			/// </summary>
			public TFEXTDATA ExtData;
		}

		/// <summary>
		/// File date.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack = 1, Size = 12)]
		public struct TFDATE
		{
			/// <summary>
			/// The six shorts fill the declared 12 bytes. If a field is out of range, such as Month
			/// 0, the DateTime conversion in OnFileEventArgs throws ArgumentOutOfRangeException.
			/// </summary>
			public short Year;
			public short Month;
			public short Day;
			public short Hour;
			public short Min;
			public short Sec;
		}

		/// <summary>
		/// Extended file data.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack = 1)]
		public struct TFEXTDATA
		{
			public int dwZMFileOptions;
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 128)]
			public byte[] SN;
			public int dwMode;
			public int dwTotalFiles;
			/// <summary>
			/// This 8-byte field directly follows two ints because Pack = 1 inserts no alignment
			/// padding.
			/// </summary>
			public long TotalFileSize;
			public int dwRes1;
			public IntPtr pRes1;
		}

		/// <summary>
		/// RS-232 info.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack = 1)]
		public struct TRS232INFO
		{
			public IntPtr hCom;
			public byte ComType;
		}

		/// <summary>
		/// RS-232 parameters.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack = 1)]
		public struct TRS232PARAM
		{
			public short wFlags;
			public byte ComType;
		}

		/// <summary>
		/// Screen position.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack = 1)]
		public struct TSCRPOS
		{
			/// <summary>
			/// OnTerminalEventArgs.ScrPos falls back to X = 1, Y = 1 when no pointer was given. The
			/// value is written back with Marshal.StructureToPtr only when a pointer exists.
			/// </summary>
			public short X;
			public short Y;
		}

		/// <summary>
		/// Socket info.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack = 1)]
		public struct TSOCKETINFO
		{
			public IntPtr hCom;
			public short wPort;
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 64)]
			public byte[] szIP;
		}

		/// <summary>
		/// Socket parameters.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack = 1)]
		public struct TSOCKETPARAMS
		{
			public short wFlags;
			public byte ComType;
			public byte MaxServerConnections;
			public short wPort;
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 64)]
			public byte[] szIP;
			/// <summary>
			/// The fields from here on extend the layout. The first six fields match
			/// TSOCKETPARAMS00, so both structures share the same 70-byte prefix.
			/// </summary>
			public short wRes0;
			public uint dwFlagsEx;
			public uint dwConnectTime;
			public uint dwRes1;
			public int dwRes2;
			public IntPtr pBuffer;
		}

		/// <summary>
		/// Socket parameters, short form.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack = 1, Size = 70)]
		public struct TSOCKETPARAMS00
		{
			/// <summary>
			/// The size works out as 2 + 1 + 1 + 2 + 64 = 70 bytes, matching the declared Size.
			/// </summary>
			public short wFlags;
			public byte ComType;
			public byte MaxServerConnections;
			public short wPort;
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 64)]
			public byte[] szIP;
		}

		/// <summary>
		/// Terminal types.
		/// </summary>
		public enum TTERMTYPE : int
		{
			/// <summary>
			/// These values select which of the TTY, ANSI or VT52 action and command sets below
			/// applies.
			/// </summary>
			TT_TTY = 0,
			TT_ANSI = 1,
			TT_VT52 = 2,
		}

		/// <summary>
		/// TTY terminal actions.
		/// </summary>
		public enum TTTYACTION : int
		{
			cfTTYNONE = 0,
			cfTTYGETXY = 1,
			cfTTYGOTOXY = 2,
			cfTTYCHECKXY = 3,
			cfTTYCLEARSCR = 4,
		}

		/// <summary>
		/// TTY terminal data.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack = 1)]
		public struct TTTYDATA
		{
			public IntPtr TTYProc;
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
			public byte[] Msg;
			public byte TABLen;
			public byte AddLF;
		}

		/// <summary>
		/// TTY terminal commands.
		/// </summary>
		public enum TTTYTERMCMD : int
		{
			/// <summary>
			/// These are the TTY control commands. Their numbering is separate from the TTY actions
			/// above.
			/// </summary>
			tcBEL = 0,
			tcBS = 1,
			tcTAB = 2,
			tcLF = 3,
			tcFF = 4,
			tcCR = 5,
		}

		/// <summary>
		/// VT52 terminal actions.
		/// </summary>
		public enum TVT52ACTION : int
		{
			cfVT52NONE = 0,
			cfVT52GETXY = 1,
			cfVT52GOTOXY = 2,
			cfVT52CHECKXY = 3,
			cfVT52CLEAREOS = 4,
			cfVT52CLEAREOL = 5,
			cfVT52USER = 6,
		}

		/// <summary>
		/// VT52 terminal data.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack = 1)]
		public struct TVT52DATA
		{
			public IntPtr VT52Proc;
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
			public byte[] Msg;
			public byte ScanState;
		}

		/// <summary>
		/// VT52 terminal commands.
		/// </summary>
		public enum TVT52TERMCMD : int
		{
			tcVT52NONE = 0,
			tcVT52CURSORUP = 1,
			tcVT52CURSORDOWN = 2,
			tcVT52CURSORRIGHT = 3,
			tcVT52CURSORLEFT = 4,
			tcVT52CURSORHOME = 5,
			tcVT52GOTOXY = 6,
			tcVT52CLEARSCR = 7,
			tcVT52CLEAREOL = 8,
			tcVT52CLEAREOS = 9,
			tcVT52SHIFT_F1 = 10,
			tcVT52SHIFT_F2 = 11,
			tcVT52SHIFT_F3 = 12,
			tcVT52SHIFT_F4 = 13,
		}

		/// <summary>
		/// Extended file transfer data.
		/// </summary>
		public struct XFDATA
		{
			/// <summary>
			/// Like QUEUEDATA, which embeds it, this structure has no packing attribute, so default
			/// alignment decides its field offsets.
			/// </summary>
			public int Com;
			public int nFunction;
			public int XProtocol;
			public int nErrorCode;
			public IntPtr InfoProc;
			public IntPtr pFileName;
			public long FileSize;
			public int dwRes1;
			public int dwRes2;
			public IntPtr pRes;
		}
	}
}
