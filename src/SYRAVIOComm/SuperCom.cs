/*
 * Collects the constants and platform-invoke entry points of a serial, modem, ISDN and socket
 * communication library in one partial class. Core port functions come from supercom.dll,
 * file-transfer protocols from PROTOCOL.DLL, terminal emulation from Terminal.dll and data
 * monitoring from SCMON.DLL. Nearly every call takes an int port index (Com) that selects the port
 * the native side works on. The byte, short and int constants supply the codes, bit masks and flag
 * words those calls take and return. Every member is const or static, so this part holds no state,
 * and each native library loads when one of its functions is first called.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using System.IO;

namespace SYRAVIO.Comm
{
    public partial class SuperCom
    {
        #region SuperCom Constants
        // FIXED SIZE FOR VB.NET
        #region fixed constants for VB.NET
        public const string sName = "SuperCom .NET Class Library";
        public const string sDLLComment = "SYRAVIO Data Communication Library - SuperCom";
        public const string strSLASH = @"\";
        /// <summary>
        /// DllImport arguments must be compile-time constants, so the library file names are const
        /// strings, and the declarations below name them through strDLLName, strProtocolDLLName,
        /// strTerminalDLLName and strSCMONDLLName. No directory is given, so Windows finds each
        /// file through its normal DLL search order. A missing file shows up as
        /// DllNotFoundException at the first call into it, not when SuperCom is first touched.
        /// </summary>
        public const string strDLLName = "supercom.dll";
        public const string strProtocolDLLName = "PROTOCOL.DLL";
        public const string strTerminalDLLName = "Terminal.dll";
        public const string strSCMONDLLName = "SCMON.DLL";
        #endregion
        // Windows Constants
        public const string strModbusDLLName = "P_MODBUS.dll";
        public const string str3964DLLName = "P_3964R.dll";
        public const string strAS511DLLName = "P_AS511.dll";
        public const string strS7DLLName = "P_S7ISOTCP.dll";
        public const string strLSV2DLLName = "P_LSV2.dll";
        public const string strLSV2HNDLLName = "P_LSV2HN.dll";
        /// <summary>
        /// With CharSet.Auto and no ExactSpelling, the marshaller binds to the Unicode export
        /// GetShortPathNameW and passes both strings as wide characters. The StringBuilder needs a
        /// capacity of at least cchBuffer characters, because the API writes up to that many into
        /// it. The result is the length copied without the terminator. When the buffer is too
        /// small, it is the larger size needed; on failure it is 0.
        /// </summary>
        [DllImport("kernel32.dll", CharSet = CharSet.Auto)]
        public static extern int GetShortPathName(
             [MarshalAs(UnmanagedType.LPTStr)]
                                             string lpszLongPath,
             [MarshalAs(UnmanagedType.LPTStr)]
                                             StringBuilder lpszShortPath,
             int cchBuffer);

        /// <summary>
        /// (1 &gt;&gt; 1) evaluates to 0, so IS_FALSE is 0 and IS_TRUE is 1. Many imports below
        /// return a byte. Testing such a byte with != IS_FALSE accepts every nonzero value, while
        /// == IS_TRUE accepts only 1.
        /// </summary>
        public const byte IS_FALSE = (1 >> 1);
        public const byte IS_TRUE = (1);
        // COM-Ports
        public const int COM_1 = (0);
        /// <summary>
        /// Port indices are zero-based, so COM_n equals n - 1: COM_1 is 0 and COM_16 is 15. COM_255
        /// = 254 is the highest index and is also LAST_COM. MAX_COM = 255 counts the indices 0 to
        /// 254. INVALID_COMMID reuses 255, the first value past that range, so it never names a
        /// real port.
        /// </summary>
        public const int COM_2 = (1);
        public const int COM_3 = (2);
        public const int COM_4 = (3);
        public const int COM_5 = (4);
        public const int COM_6 = (5);
        public const int COM_7 = (6);
        public const int COM_8 = (7);
        public const int COM_9 = (8);
        public const int COM_10 = (9);
        public const int COM_11 = (10);
        public const int COM_12 = (11);
        public const int COM_13 = (12);
        public const int COM_14 = (13);
        public const int COM_15 = (14);
        public const int COM_16 = (15);
        public const int COM_255 = (254);
        public const int LAST_COM = COM_255;
        public const int MAX_COM = (255);
        public const int INVALID_COMMID = 255;

        /// <summary>
        /// MAX_PATH here is 512, about twice the 260 of the Windows headers' MAX_PATH. SC_MAXPATH
        /// further down carries the same 512.
        /// </summary>
        public const int MAX_PATH = (512);
        // answer from TTY files
        public const byte ANSISTRING = 20;
        /// <summary>
        /// ANSISTRING, VT52STRING and TTYSTRING all hold 20, one name for each of the three
        /// terminal flavours declared at the end (ANSI, VT52, TTY).
        /// </summary>
        public const byte VT52STRING = 20;
        public const byte TTYSTRING = 20;
        // scanner
        public const byte scanESC = 1;
        /// <summary>
        /// scanESC, scanESC2 and scanDATA are distinct small codes 1 to 3 rather than bits, so they
        /// are compared with == and not combined.
        /// </summary>
        public const byte scanESC2 = 2;
        public const byte scanDATA = 3;
        // Virtual Keys, Standard Set

        public const byte SOH = 0x01;
        /// <summary>
        /// These are ASCII control codes as the ASCII standard numbers them. Several names share
        /// one byte: BREAK and ETX are both 0x03, DC1 is XON (0x11), DC3 is XOFF (0x13) and SUB is
        /// EOF (0x1A). A C# switch over received bytes may therefore use only one name per value,
        /// since two case labels with the same constant do not compile.
        /// </summary>
        public const byte STX = 0x02;
        public const byte ETX = 0x03;
        public const byte BREAK = 0x03;
        public const byte EOT = 0x04;
        public const byte ENQ = 0x05;
        public const byte ACK = 0x06;
        public const byte BEL = 0x07;
        public const byte BS = 0x08;
        public const byte TAB = 0x09;
        public const byte LF = 0x0A;
        public const byte VT = 0x0B;
        public const byte FF = 0x0C;
        public const byte CR = 0x0D;
        /// <summary>
        /// 0x010 is hexadecimal 10, which is decimal 16, the ASCII DLE code. The extra leading zero
        /// does not change the value.
        /// </summary>
        public const byte DLE = 0x010;
        public const byte XON = 0x11;
        public const byte DC1 = XON;
        public const byte DC2 = 0x12;
        public const byte XOFF = 0x13;
        public const byte DC3 = XOFF;
        public const byte NAK = 0x15;
        public const byte SYN = 0x16;
        public const byte ETB = 0x17;
        public const byte CAN = 0x18;
        public const byte EOF = 0x1A;
        public const byte SUB = EOF;
        public const byte ESC = 0x1B;
        public const byte SP = 0x20;

        // protocol call back structure
        public const int ERRTIMEOUT = (-9999);
        /// <summary>
        /// These protocol error codes count down without gaps from -9999 (ERRTIMEOUT) to -9992.
        /// ERRGOTNAK through ERRTIMEOUTACK further down continue the run from -9991 to -9987. A
        /// range test on -9999..-9987 therefore covers every named protocol error in this class.
        /// </summary>
        public const int ERRCANCELED = (-9998);
        public const int ERRBADLINE = (-9997);
        public const int ERRGOTCAN = (-9996);
        public const int ERRNOHEADER = (-9995);
        public const int ERRBADSTRUCT = (-9994);
        public const int ERRNOMEMORY = (-9993);
        public const int ERRINVSETTINGS = (-9992);
        // Action event, VARIANT

        public const short acTXING = 0;
        /// <summary>
        /// Action codes fall into three bands: 0 to 10 for transfer progress, 32 to 38 for
        /// connection stages (the acCONNECT_* names) and 128 (acUSER) for user-defined values.
        /// Nothing is named in 11 to 31 or 39 to 127. A handler can sort a code into its band by
        /// comparing it with 32 and 128, e.g. acCONNECT_TAPI_RING = 38 lands in the connection
        /// band.
        /// </summary>
        public const short acRXING = 1;
        public const short acUSERBREAK = 2;
        public const short acSYN = 3;     /* (user defined) */
        public const short acRETRY = 4;
        public const short acFILENAME = 5;
        public const short acRXFIN = 6;     /* gets returned if transfer was FINished by other side */
        public const short acTXFIN = 7;
        public const short acFILEDATA = 8;     /* if file data is submitted */
        public const short acBUFFERSIZE = 9;
        public const short acQUEUEFIN = 10;     /* if queued file transfer is finished, sender or receiver */
        public const short acCONNECT_INFO = 32;
        public const short acCONNECT_OK = 33;
        public const short acCONNECT_FAILED = 34;
        public const short acCONNECT_INIT = 35;
        public const short acCONNECT_DIALING = 36;
        public const short acCONNECT_CONNECTING = 37;
        public const short acCONNECT_TAPI_RING = 38;
        public const short acUSER = 128;
        // Protocols
        public const short PROTOCOL_ASCII = 0;
        /// <summary>
        /// Protocol numbers are short, the type of the Protocol parameter of RS_TXFileEx and
        /// RS_RXFileEx below, so they pass without a cast. Numbers 0 to 18 are named, and
        /// PROTOCOL_USER = 64 lies well above LAST_PROTOCOL_DEFINED.
        /// </summary>
        public const short PROTOCOL_XMODEM = 1;
        public const short PROTOCOL_XMODEMCRC = 2;
        public const short PROTOCOL_XMODEM1K = 3;
        public const short PROTOCOL_YMODEM = 3;
        public const short PROTOCOL_YMODEMBATCH = 4;
        public const short PROTOCOL_ZMODEM = 5;
        public const short PROTOCOL_ZMODEM_SAFE = 6;
        public const short PROTOCOL_3964 = 7;
        public const short PROTOCOL_YMODEM_G = 8;
        public const short PROTOCOL_KERMIT = 9;
        /// <summary>
        /// EXMODEM_START (10) and EXMODEM_END (16) bracket the block-size variants that follow. The
        /// PROTOCOL_XMODEM_* and PROTOCOL_EXMODEM_* names are two spellings of the same numbers 10
        /// to 16. A test such as p &gt;= EXMODEM_START &amp;&amp; p &lt;= EXMODEM_END therefore
        /// catches every one of them, e.g. PROTOCOL_XMODEM_2K = 13 and PROTOCOL_EXMODEM_2K = 13.
        /// </summary>
        public const short EXMODEM_START = 10;

        /// <summary>
        /// The numeric order is not the size order. 10 is the 32K variant and 11 the 64K one; from
        /// 12 (8K) onward the values rise as the names' block sizes shrink, ending at 16 for the
        /// 01K name.
        /// </summary>
        public const short PROTOCOL_XMODEM_32K = 10;
        public const short PROTOCOL_XMODEM_64K = 11;
        public const short PROTOCOL_XMODEM_8K = 12;
        public const short PROTOCOL_XMODEM_2K = 13;
        public const short PROTOCOL_XMODEM_1K = 14;
        public const short PROTOCOL_XMODEM_05K = 15;
        public const short PROTOCOL_XMODEM_01K = 16;

        public const short PROTOCOL_EXMODEM_32K = 10;
        public const short PROTOCOL_EXMODEM_64K = 11;
        public const short PROTOCOL_EXMODEM_8K = 12;
        public const short PROTOCOL_EXMODEM_2K = 13;
        public const short PROTOCOL_EXMODEM_1K = 14;
        public const short PROTOCOL_EXMODEM_05K = 15;
        public const short PROTOCOL_EXMODEM_01K = 16;
        public const short EXMODEM_END = 16;

        /// <summary>
        /// HEIDENHAIN (17) and BIN (18) follow the block-size range. LAST_PROTOCOL_DEFINED is
        /// defined as PROTOCOL_BIN, so a protocol numbered past 18 also needs that alias moved if
        /// range checks use it.
        /// </summary>
        public const short PROTOCOL_HEIDENHAIN = 17;
        public const short PROTOCOL_BIN = 18;
        public const short LAST_PROTOCOL_DEFINED = PROTOCOL_BIN;
        public const short PROTOCOL_USER = 64;
        /** connect return defines */
        public const short CONNECT_CONNECTED = 0;
        /// <summary>
        /// Two sets share the numbers 0 to 4. CONNECT_CONNECTED through CONNECT_THREAD_FAILED are
        /// outcomes of a connect call, while CONNECT_STATE_IDLE through CONNECT_STATE_CONNECTED
        /// describe progress. CONNECT_CONNECTED and CONNECT_STATE_IDLE are both 0, so a value must
        /// be read against the set that matches where it came from.
        /// </summary>
        public const short CONNECT_USERBREAK = 1;
        public const short CONNECT_FAILED = 2;
        public const short CONNECT_THREAD_STARTED = 3;
        public const short CONNECT_THREAD_FAILED = 4;
        public const short CONNECT_STATE_IDLE = 0;
        public const short CONNECT_STATE_INIT = 1;
        public const short CONNECT_STATE_DIAL = 2;
        public const short CONNECT_STATE_CONNECTING = 3;
        public const short CONNECT_STATE_CONNECTED = 4;
        /// <summary>
        /// Times are scaled so that 1000 is one second: SEC0_01 = 10 is a hundredth of a second,
        /// SEC0_5 = 500 is half a second and SEC_60 = 60000 is one minute. The digits after SEC0_
        /// are the decimal fraction. They are plain ints, like the WaitTime and timeout parameters
        /// of RS_TXInTime, RS_RXInTime and RS_WaitLineClear.
        /// </summary>
        public const int SEC0_01 = 10;
        public const int SEC0_05 = 50;
        public const int SEC0_1 = 100;
        public const int SEC0_2 = 200;
        public const int SEC0_3 = 300;
        public const int SEC0_4 = 400;
        public const int SEC0_5 = 500;
        public const int SEC_1 = 1000;
        public const int SEC_2 = 2000;
        public const int SEC_3 = 3000;
        public const int SEC_4 = 4000;
        public const int SEC_5 = 5000;
        public const int SEC_10 = 10000;
        public const int SEC_20 = 20000;
        public const int SEC_30 = 30000;
        public const int SEC_40 = 40000;
        public const int SEC_50 = 50000;
        public const int SEC_60 = 60000;

        /// <summary>
        /// flRS485 (1) and flPORT_INIT (2) occupy separate bits, so both can be set in one byte as
        /// 3.
        /// </summary>
        public const byte flRS485 = 1;
        public const byte flPORT_INIT = 2;
        /// <summary>
        /// Parity is given as one ASCII letter. ComSetDataStopParity and ComGetDataStopParity take
        /// it as a byte, so a cast is needed: (byte)PARITY_EVEN is 0x45 and (byte)PARITY_NONE is
        /// 0x4E.
        /// </summary>
        public const char PARITY_NONE = 'N';
        public const char PARITY_EVEN = 'E';
        public const char PARITY_ODD = 'O';
        public const char PARITY_MARK = 'M';
        public const char PARITY_SPACE = 'S';
        // Return code za optwait
        public const int scOK = 0;
        /// <summary>
        /// scOK is 0, so any nonzero value is a failure. The failure codes jump from 1 (scINVPORT)
        /// to 12, 13 and 14 and are compared with ==, not tested as bits.
        /// </summary>
        public const int scINVPORT = 1;
        public const int scINVBAUD = 12;
        public const int scINVFUNC = 13;
        public const int scINVSN = 14;

        /// <summary>
        /// Output signal masks are DTR = 1 (bit 0), RTS = 2 (bit 1) and OUT2 = 8 (bit 3). The
        /// combined names are their ORs, e.g. SIGNAL_DTR_RTS_OUT2 = 1 | 2 | 8 = 11 and
        /// SIGNAL_RTS_OUT2 = 2 | 8 = 10. SIGNAL_NONE (0) leaves all of them off. They are bytes,
        /// the type of the SignalState parameter of ComSetDefaultConfig, ComResetEx and
        /// ComSetStateEx.
        /// </summary>
        public const byte SIGNAL_DTR = (1);
        public const byte SIGNAL_RTS = (2);
        public const byte SIGNAL_DTR_RTS = (3);
        public const byte SIGNAL_OUT2 = (8);
        public const byte SIGNAL_DTR_OUT2 = (9);
        public const byte SIGNAL_RTS_OUT2 = (10);
        public const byte SIGNAL_DTR_RTS_OUT2 = (11);
        /// <summary>
        /// SIGNAL_LOOP and SIGNAL_CTS both hold 0x10. The input group (CTS 0x10, DSR 0x20, XON
        /// 0x80) reuses bit positions of the output group above. Its combinations are
        /// SIGNAL_DSR_CTS = 0x30 (48) and SIGNAL_DSR_CTS_XON = 0x20 | 0x10 | 0x80 = 0xB0 (176).
        /// </summary>
        public const byte SIGNAL_LOOP = ((byte)(0x10));
        public const byte SIGNAL_NONE = (0);
        public const byte SIGNAL_CTS = (byte)0x10;
        public const byte SIGNAL_DSR = (byte)0x20;
        public const byte SIGNAL_DSR_CTS = (byte)(0x20 | 0x10);
        public const byte SIGNAL_XON = (byte)(0x80);
        public const byte SIGNAL_DSR_CTS_XON = (byte)(0x20 | 0x10 | 0x80);

        /// <summary>
        /// RX_READY through TX_READY occupy bits 0 to 5 (1 to 32), and CLEAR_TO_SEND through
        /// DATA_CARRIER_DETECT occupy bits 4 to 7 (16 to 128). CLEAR_TO_SEND equals BREAK_DETECT
        /// (16) and DATA_SET_READY equals TX_READY (32). A status byte is therefore tested with
        /// &amp; against the one set that matches it. For example, 0x90 (144) has CLEAR_TO_SEND and
        /// DATA_CARRIER_DETECT set, 16 + 128.
        /// </summary>
        public const byte RX_READY = (1);
        public const byte OVERRUN_ERROR = (2);
        public const byte PARITY_ERROR = (4);
        public const byte FRAMING_ERROR = (8);
        public const byte BREAK_DETECT = (16);
        public const byte TX_READY = (32);
        public const byte CLEAR_TO_SEND = (16);
        public const byte DATA_SET_READY = (32);
        public const byte RING_INDICATOR = (64);
        public const byte DATA_CARRIER_DETECT = (128);
        /// <summary>
        /// The DELTA_* values use the low nibble, one bit each (1, 2, 4, 8). Several changes can
        /// thus be reported in one byte and tested independently; 0x05 has DELTA_CTS and DELTA_RI.
        /// </summary>
        public const byte DELTA_CTS = 0x01;
        public const byte DELTA_DSR = 0x02;
        public const byte DELTA_RI = 0x04;
        public const byte DELTA_DCD = 0x08;
        /// <summary>
        /// brkChain, brkDiscard and brkNow are plain choices 0, 1 and 2, not bits. They are
        /// compared with ==, since ORing brkDiscard and brkNow would give 3, a value with no name.
        /// </summary>
        public const byte brkChain = 0;
        public const byte brkDiscard = 1;
        public const byte brkNow = 2;


        /// <summary>
        /// Standard HAYES modem init string
        /// <para>ATE0L1M0Q0V1&C1&D2&S1S0=0</para>
        /// </summary>
        public const string HAYES_INIT_STRING = "ATE0L1M0Q0V1&C1&D2&S1S0=0" + "\0";

        /// <summary>
        /// Standard modem-share (isdn) init string
        /// <para>ATE0L1M0Q0V1&C1&D0&S1S0=0</para>
        /// </summary>
        public const string MODEM_SHARE_INIT_STRING = "ATE0L1M0Q0V1&C1&D0&S1S0=0" + "\0";

        /// <summary>
        /// MAXCONNECTRESULT is defined through MAXMODEMRESULT, so both are 80 and changing the
        /// first changes the second. As bytes they stay within 0 to 255.
        /// </summary>
        public const byte MAXMODEMRESULT = (80);
        public const byte MAXCONNECTRESULT = MAXMODEMRESULT;
        // axRS232 Comm Events (from CommTypes.h)
        public const int EV_RXCHAR = (1);              // Any Character received
        /// <summary>
        /// The event bits EV_RXCHAR through EV_RING take bits 0 to 8, and EV_RX80FULL takes bit 10;
        /// bit 9 has no name here. The masks are ints, the type of dwNewEventMask in
        /// ComGetSetEventMask and ComGetSetEventMaskEx.
        /// </summary>
        public const int EV_RXFLAG = (2);              // Received certain character
        public const int EV_TXEMPTY = (4);                                // Tx Buffer is empty
        public const int EV_CTS = (8);                                    // CTS changed state
        public const int EV_DSR = (16);                                   // DSR changed state
        public const int EV_RLSD = (32);                                  // DCD changed state
        public const int EV_BREAK = (64);                                 // BREAK received
        public const int EV_ERR = (128);                                  // Line Status error occurred
        public const int EV_RING = (256);                                 // Ring signal detected
        public const int EV_RX80FULL = (1024);                            // Rx Buffer is 80% full
        public const int EV_RI = EV_RING;
        public const int EV_DCD = EV_RLSD;          // new flag, gives the same event codes as
        // EV_RLSD , better understanding and readibility                                    
        public const int EV_TXCACHE_EMPTY = (1 << 24);
        public const int EV_RXCOUNT = (1 << 25);    // 25 Bit         
        public const int EV_CLOSE = (1 << 26);    // 26 Bit         
        /// <summary>
        /// 1 &lt;&lt; 31 is int.MinValue (-2147483648), so this mask is negative. Test it with
        /// (mask &amp; EV_3964) != 0. A check such as (mask &amp; EV_3964) &gt; 0 is false exactly
        /// when this bit is set.
        /// </summary>
        public const int EV_3964 = unchecked((int)(1 << 31));        // 31 Bit  
        public const int EV_TRIGGER = (1 << 27);      // 27 Bit  

        /// <summary>
        /// -1 has all 32 bits set (0xFFFFFFFF). This value therefore includes every EV_ bit,
        /// EV_3964 among them.
        /// </summary>
        public const int ZEROEVENTMASK = unchecked((int)-1);

        /// <summary>
        /// STDEVENTMASK = 1 | 4 | 8 | 16 | 32 | 64 | 128 | 256 | 1024 = 1533 (0x5FD). It leaves out
        /// EV_RXFLAG (2) and every bit from 24 upward.
        /// </summary>
        public const int STDEVENTMASK = (EV_RXCHAR | EV_TXEMPTY | EV_CTS | EV_DSR | EV_RLSD | EV_BREAK | EV_ERR | EV_RING | EV_RX80FULL);
        /// <summary>
        /// RS485EVENTMASK keeps only the receive, transmit-empty, error and 80%-full events: 1 + 4
        /// + 128 + 1024 = 1157 (0x485). The modem-line events CTS, DSR, RLSD, BREAK and RING are
        /// left out.
        /// </summary>
        public const int RS485EVENTMASK = (EV_RXCHAR | EV_TXEMPTY | EV_ERR | EV_RX80FULL);

        // Protocol call back status bits
        public const int PROTOCOL_STATUS_NULL = 65535;
        /// <summary>
        /// PROTOCOL_STATUS_NULL and PROTOCOL_STATUS_GET are both 65535 (0xFFFF). RS_ProtStatus
        /// takes short parameters, and 65535 is above short.MaxValue, so the const int does not
        /// convert implicitly. unchecked((short)PROTOCOL_STATUS_GET) gives -1, which has the same
        /// 16 bits. STOP, RUNNING, VALUE and DELAY are single bits 1, 2, 4 and 8.
        /// </summary>
        public const int PROTOCOL_STATUS_GET = 65535;
        public const int PROTOCOL_STATUS_STOP = 1;
        public const int PROTOCOL_STATUS_RUNNING = 2;
        public const int PROTOCOL_STATUS_VALUE = 4;
        public const int PROTOCOL_STATUS_DELAY = 8;

        /// <summary>
        /// DIR_INC (0) and DIR_OUT (1) are bytes, the same type as the BufDir parameters of
        /// ComBufCount, ComBufSize, ComBufClear, ComHWBufCount and RS_WaitLineClear.
        /// </summary>
        public const byte DIR_INC = (0);
        public const byte DIR_OUT = (1);

        //  flags: for socket 'dwPortIdx' parameter holds server port number
        public const int SCOM_ONCOMM = (1 << 0);
        /// <summary>
        /// The SCOM_ON* flags take bits 0 to 7 and SCOM_DOEVENTS takes bit 28, so any selection ORs
        /// into one int. For example, SCOM_ONCOMM | SCOM_ONCONNECT = 3, and adding SCOM_DOEVENTS
        /// gives 268435459.
        /// </summary>
        public const int SCOM_ONCONNECT = (1 << 1);
        public const int SCOM_ONFILE = (1 << 2);
        public const int SCOM_ONRXCHARS = (1 << 3);
        public const int SCOM_ONTXCHARS = (1 << 4);
        public const int SCOM_ONMONITOR = (1 << 5);
        public const int SCOM_ONPLUG = (1 << 6);
        public const int SCOM_ONTERMINAL = (1 << 7);
        public const int SCOM_DOEVENTS = (1 << 28);

        /// <summary>
        /// Priorities run from 0 (very low) to 5 (ultra high), and PRIORITY_NORMAL is another name
        /// for 2. PRIORITY_DEFAULT = 0x0F = 15 lies outside that range, so it cannot be mistaken
        /// for a real level. ComGetSetPriority takes the value as ref byte, so the native side can
        /// write a value back into the caller's variable.
        /// </summary>
        public const byte PRIORITY_VERY_LOW = (0);
        public const byte PRIORITY_LOW = (1);
        public const byte PRIORITY_MEDIUM = (2);
        public const byte PRIORITY_NORMAL = PRIORITY_MEDIUM;
        public const byte PRIORITY_HIGH = (3);
        public const byte PRIORITY_VERY_HIGH = (4);
        public const byte PRIORITY_ULTRA_HIGH = (5);
        public const byte PRIORITY_DEFAULT = (0xf);

        /// <summary>
        /// The three RS485 values are bytes 0, 1 and 2, the same type as the Action parameter of
        /// ComRS485. They are choices rather than bits.
        /// </summary>
        public const byte RS485DISABLE = (0x00);
        public const byte RS485ENABLE = (0x01);
        public const byte RS485STATUS = (0x02);

        /// <summary>
        /// PORT_AVAILABLE = 1 | 2 = 3. (state &amp; PORT_AVAILABLE) != 0 therefore holds for both a
        /// ready and a busy port, and fails only for PORT_UNAVAILABLE (0). These are shorts, like
        /// the result of ComPortPresent.
        /// </summary>
        public const short PORT_UNAVAILABLE = 0;
        public const short PORT_AVAILABLE_READY = 1;
        public const short PORT_AVAILABLE_BUSY = 2;
        public const short PORT_AVAILABLE = (PORT_AVAILABLE_READY | PORT_AVAILABLE_BUSY);

        /// <summary>
        /// The thresholds use the top two bits of a byte: 0x00, 0x40 (64), 0x80 (128) and 0xC0
        /// (192). The digits in the names are not the stored values. All four are bytes, like the
        /// Threshold argument of ComEnableFIFO.
        /// </summary>
        public const byte THRESHOLD01 = (0x00);
        public const byte THRESHOLD04 = (64);              // unchecked((byte)(1 << 6))            
        public const byte THRESHOLD08 = unchecked((byte)(1 << 7));
        public const byte THRESHOLD14 = unchecked((byte)((1 << 7) | (1 << 6)));

        #region protocol (lpProt->CallBackInfo)
        // extended datastructure for HOST (XMODEM, ...) protocols
        public const int infBREAK = (0);             /* User break */
        /// <summary>
        /// The info codes 0 to 4 are exclusive choices, not bits. infBREAK is 0, so a
        /// zero-initialised field reads as infBREAK.
        /// </summary>
        public const int infCONTINUE = (1);           /* continue protocol with info about resuming */
        public const int infZRECOVERY = (2);          /* Z Recovery, continue, don't close file */
        public const int infCONTSESSION = (3);        /* host stops session, be prepared for more */
        public const int infCLOSEFILE = (4);          /* close file, don't remove old one */

        /// <summary>
        /// SC_MAXPATH repeats the 512 of MAX_PATH, and SC_SN_LEN is 128. Both are ints, so they can
        /// size managed byte arrays directly, e.g. new byte[SC_MAXPATH].
        /// </summary>
        public const int SC_MAXPATH = 512;
        public const int SC_SN_LEN = 128;
        /* Bit definitions for Flags in CallBackStruct (from protocol.h from SComLib)*/
        public const int FLAG_ZMODEM_BITS = unchecked((int)(255 << 0));
        /// <summary>
        /// FLAG_ZMODEM_BITS is 255 &lt;&lt; 0 = 0xFF, the low byte in which the FLAG_ZMODEM_* bits
        /// 0 to 7 live. ZMODEM_PROTOCOL_FLAGS ORs bits 0 to 5 to 0x3F (63), which leaves out LNAI
        /// (bit 6) and EXTDATA (bit 7).
        /// </summary>
        public const int FLAG_ZMODEM_FDX = unchecked((int)(1 << 0));
        public const int FLAG_ZMODEM_OVIO = unchecked((int)(1 << 1));
        public const int FLAG_ZMODEM_RES1 = unchecked((int)(1 << 2));
        public const int FLAG_ZMODEM_RES2 = unchecked((int)(1 << 3));
        public const int FLAG_ZMODEM_RES3 = unchecked((int)(1 << 4));
        public const int FLAG_ZMODEM_CRC32 = unchecked((int)(1 << 5));
        public const int ZMODEM_PROTOCOL_FLAGS = unchecked((int)FLAG_ZMODEM_FDX | FLAG_ZMODEM_OVIO | FLAG_ZMODEM_RES1 | FLAG_ZMODEM_RES2 | FLAG_ZMODEM_RES3 | FLAG_ZMODEM_CRC32);
        public const int FLAG_ZMODEM_LNAI = unchecked((int)(1 << 6));
        public const int FLAG_ZMODEM_EXTDATA = unchecked((int)(1 << 7));
        /// <summary>
        /// FO_ZM_ZF1_MASK = 1 | 2 | 4 | 8 | 128 = 0x8F (143). Its low nibble carries one of the
        /// numbered FO_ZM_RX_* modes 1 to 8 below, which are counts rather than bits (8 is binary
        /// 1000 and still fits the nibble). A mode is read back with options &amp; 0x0F and
        /// compared with ==. FO_HONOR_DIR, FO_HONOR_OPTIONS, FO_ZM_RESUME and FO_ZM_SKIP_IF_ABSENT
        /// are separate bits 4 to 7, and FO_ZM_TXNORZ is bit 8.
        /// </summary>
        public const int FO_ZM_ZF1_MASK = unchecked((int)(((1 << 3) | (1 << 2) | (1 << 1) | (1 << 0)) | (1 << 7)));
        public const int FO_HONOR_DIR = unchecked((int)(1 << 4));
        public const int FO_HONOR_OPTIONS = unchecked((int)(1 << 5));
        public const int FO_ZM_RESUME = unchecked((int)(1 << 6));
        public const int FO_ZM_SKIP_IF_ABSENT = unchecked((int)(1 << 7));
        /// <summary>
        /// The mode numbers 1 to 8 exclude one another. ORing two of them yields some other mode,
        /// e.g. FO_ZM_RX_NEWER_OR_LONGER | FO_ZM_RX_IF_CRC = 1 | 2 = 3, which is FO_ZM_RX_APPEND.
        /// At most one is placed in the low nibble.
        /// </summary>
        public const int FO_ZM_RX_NEWER_OR_LONGER = (1);
        public const int FO_ZM_RX_IF_CRC = (2);
        public const int FO_ZM_RX_APPEND = (3);
        public const int FO_ZM_RX_REPLACE = (4);
        public const int FO_ZM_RX_IF_DIFFERENT = (5);
        public const int FO_ZM_RX_IF_ABSENT = (6);
        public const int FO_ZM_RX_NEWER = (7);
        public const int FO_ZM_RX_CHANGE_NAME = (8);
        public const int FO_ZM_TXNORZ = unchecked((int)(1 << 8));
        /// <summary>
        /// FLAG_YMODEM_BITS = 3840 = 0xF00, bits 8 to 11. This field holds FLAG_YMODEM_USE_G (bit
        /// 8), FLAG_YMODEM_LNAI (bit 9) and FLAG_SET_SYN_TIMEOUT (bit 11); bit 10 has no name. The
        /// field sits directly above the ZMODEM low byte, so one int can carry both sets.
        /// </summary>
        public const int FLAG_YMODEM_BITS = unchecked((int)3840);
        public const int FLAG_YMODEM_USE_G = unchecked((int)(1 << 8));
        public const int FLAG_YMODEM_LNAI = unchecked((int)(1 << 9));
        public const int FLAG_SET_SYN_TIMEOUT = unchecked((int)(1 << 11));
        /// <summary>
        /// 1 &lt;&lt; 31 | 1 &lt;&lt; 7 is 0x80000080, the top bit plus the number 128, which reads
        /// as the int -2147483520. The 1024 variant below is 0x80000400 (-2147482624). In both,
        /// masking with 0x7FFFFFFF leaves 128 or 1024.
        /// </summary>
        public const int YMODEM_RX_BUFFER_128_CHK = unchecked((int)(int)(1 << 31 | 1 << 7));        // YMODEM_RX_BUFFER_128_CHK  = (2147483776L)
        public const int YMODEM_RX_BUFFER_1024_CHK = unchecked((int)(int)(1 << 31 | 1 << 10));    // YMODEM_RX_BUFFER_1024_CHK = (2147484672L)
        /// <summary>
        /// 1 &lt;&lt; 12 is 4096 (0x1000), and XMODEM_REQ_FILE adds bit 13 for 0x3000 = 12288.
        /// KERMIT_REQ_FILE writes that same number in decimal. All fit a short without wrapping,
        /// because 12288 is below 32767.
        /// </summary>
        public const short XMODEM_REQ_FILE_INFO = unchecked((short)(1 << 12));
        public const short XMODEM_REQ_FILE = unchecked((short)((1 << 12) | (1 << 13)));

        public const short KERMIT_REQ_FILE = 12288;

        /// <summary>
        /// FLAG_ASCII_BITS spans bits 12 to 23, which is 0x00FFF000. The named ASCII options use
        /// bits 12 to 20, so bits 21 to 23 inside the field have no name. FLAG_ASCII_RES1 to RES3
        /// are bits 25 to 27, outside this field and at the same positions as
        /// FLAG_DATA_FILTER_TX_STRIP_NULL, TX_ADD_NULL and TX_DOUBLE_FF.
        /// </summary>
        public const int FLAG_ASCII_BITS = unchecked((int)((1 << 12) | (1 << 13) | (1 << 14) | (1 << 15) |
            (1 << 16) | (1 << 17) | (1 << 18) | (1 << 19) | (1 << 20) | (1 << 21) | (1 << 22) | (1 << 23)));

        public const int FLAG_ASCII_STRIP_CR = unchecked((int)(1 << 12));
        public const int FLAG_ASCII_STRIP_LF = unchecked((int)(1 << 13));
        public const int FLAG_ASCII_STRIP_EOF = unchecked((int)(1 << 14));
        public const int FLAG_ASCII_STRIP_NULL = unchecked((int)(1 << 15));
        public const int FLAG_ASCII_ADD_LF_AFTER_CR = unchecked((int)(1 << 16));
        public const int FLAG_ASCII_ADD_CR_BEFORE_LF = unchecked((int)(1 << 17));
        public const int FLAG_ASCII_RX_CONTINUE_ON_EOF = unchecked((int)(1 << 18));
        public const int FLAG_ASCII_TX_STOP_ON_EOF = unchecked((int)(1 << 19));
        public const int FLAG_ASCII_TIMEOUT = unchecked((int)(1 << 20));
        public const int FLAG_ASCII_RES1 = unchecked((int)(1 << 25));
        public const int FLAG_ASCII_RES2 = unchecked((int)(1 << 26));
        public const int FLAG_ASCII_RES3 = unchecked((int)(1 << 27));
        // bits for file filtering
        public const int FLAG_DATA_FILTER_BITS = unchecked((int)(255 << 24));
        /// <summary>
        /// FLAG_DATA_FILTER_BITS = 255 &lt;&lt; 24 = 0xFF000000, the top byte, which as an int is
        /// -16777216. RES3 at bit 31 is int.MinValue. The field includes the sign bit, so these
        /// flags are tested with &amp; and != 0 rather than by sign.
        /// </summary>
        public const int FLAG_DATA_FILTER_RX_STRIP_NULL = unchecked((int)(1 << 24));
        public const int FLAG_DATA_FILTER_TX_STRIP_NULL = unchecked((int)(1 << 25));
        public const int FLAG_DATA_FILTER_TX_ADD_NULL = unchecked((int)(1 << 26));
        public const int FLAG_DATA_FILTER_TX_DOUBLE_FF = unchecked((int)(1 << 27));
        public const int FLAG_DATA_FILTER_RX_STRIP_FF = unchecked((int)(1 << 28));
        public const int FLAG_DATA_FILTER_RES1 = unchecked((int)(1 << 29));
        public const int FLAG_DATA_FILTER_RES2 = unchecked((int)(1 << 30));
        public const int FLAG_DATA_FILTER_RES3 = unchecked((int)(1 << 31));

        /// <summary>
        /// NULL_PREVIOUS and DF_FILE are both 0. DF_GLOBAL (1), DF_DISABLE (2) and DF_PROT (4) are
        /// distinct bits. The DF_GET* values take bits 4 to 6 (16, 32, 64) and do not overlap the
        /// lower ones.
        /// </summary>
        public const int NULL_PREVIOUS = 0;
        public const int DF_FILE = 0;
        public const int DF_GLOBAL = 1;
        public const int DF_DISABLE = 2;
        public const int DF_PROT = 4;
        public const int DF_GETFILE = 16;
        public const int DF_GETGLOBAL = 32;
        public const int DF_GETACTIVE = 64;


        #endregion ** protocol **

        // constants for PortIOCTL struct ((.NET xp5.dll)
        // comtypes
        public const byte INVALID_COMTYPE = (255);
        /// <summary>
        /// The COMTYPE values are codes, not bits: RS232 is 0 (RS422 shares it), RS485 is 1, TAPI
        /// is 2, CAPI is 10 (ISDN shares it) and the sockets are 20 to 22. INVALID_COMTYPE is 255.
        /// They are bytes, like the nComType of ComSetComType and the result of ComGetComType.
        /// EXTENSIONSIZE also equals 20 but is a size rather than a comtype.
        /// </summary>
        public const byte COMTYPE_RS232 = (0);
        public const byte COMTYPE_RS422 = COMTYPE_RS232;
        public const byte COMTYPE_RS485 = (1);
        public const byte COMTYPE_TAPI = (2);
        public const byte COMTYPE_CAPI = (10);
        public const byte COMTYPE_ISDN = COMTYPE_CAPI;
        public const byte COMTYPE_WINSOCK = (20);
        public const byte COMTYPE_WINSOCK_SERVER = (21);
        public const byte COMTYPE_WINSOCK_CLIENT = (22);
        public const byte EXTENSIONSIZE = (20);    // extension field !!

        /// <summary>
        /// Bits 8, 9 and 15 here have the same values as SOCKET_PARAM_SET_COMTYPE,
        /// SOCKET_PARAM_GET_COMTYPE and SOCKET_PARAM_EXTENDED, and as CAPI_PARAM_SET_COMTYPE,
        /// CAPI_PARAM_GET_COMTYPE and CAPI_PARAM_EXTENDED. These flags therefore sit at one
        /// position across all three parameter sets. (short)(1 &lt;&lt; 15) is -32768, which is
        /// outside the positive short range, hence the unchecked.
        /// </summary>
        public const short PARAM_SET_COMTYPE = unchecked((short)(1 << 8));
        public const short PARAM_GET_COMTYPE = unchecked((short)(1 << 9));
        public const short PARAM_EXT_STRUCT = unchecked((short)(1 << 15));

        // socket error codes
        // -.NET xp5.dll
        public const byte scINVIP = (201);
        /// <summary>
        /// 64 bytes holds any IPv4 address in dotted text and also the longest IPv6 text form (45
        /// characters) plus a terminating zero.
        /// </summary>
        public const byte MAX_IP_LEN = (64);

        // flags
        public const short SOCKET_PARAM_SET_IP = (1 << 0);
        /// <summary>
        /// The SET/GET pairs use neighbouring bits: IP uses 0 and 2, PORT uses 1 and 3, MAX_CON
        /// uses 4 and 5 and COMTYPE uses 8 and 9. The RES names fill positions 7 and 10 to 14. Bit
        /// 15, SOCKET_PARAM_EXTENDED, is -32768 as a short, so a combined short word with that bit
        /// set is negative.
        /// </summary>
        public const short SOCKET_PARAM_SET_PORT = (1 << 1);
        public const short SOCKET_PARAM_GET_IP = (1 << 2);
        public const short SOCKET_PARAM_GET_PORT = (1 << 3);
        public const short SOCKET_PARAM_SET_MAX_CON = (1 << 4);
        public const short SOCKET_PARAM_GET_MAX_CON = (1 << 5);
        public const short SOCKET_PARAM_IS_SERVER_LISTEN = (1 << 6);
        public const short SOCKET_PARAM_RES0080 = (1 << 7);
        public const short SOCKET_PARAM_SET_COMTYPE = (1 << 8);
        public const short SOCKET_PARAM_GET_COMTYPE = (1 << 9);
        public const short SOCKET_PARAM_RES0400 = (1 << 10);
        public const short SOCKET_PARAM_RES0800 = (1 << 11);
        public const short SOCKET_PARAM_RES1000 = (1 << 12);
        public const short SOCKET_PARAM_RES2000 = (1 << 13);
        public const short SOCKET_PARAM_RES4000 = (1 << 14);
        public const short SOCKET_PARAM_EXTENDED = unchecked((short)(1 << 15));
        // extended setting - Flags, Allowed Commands
        public const int SOCKET_PARAM_GET_CONNECT_TIME = (1 << 0);
        /// <summary>
        /// The extended socket flags are ints. The query and setting bits take 0 to 2 and 4 to 5,
        /// and the IP options V6, DUALSTACK and NODELAY take bits 9 to 11. For example,
        /// SOCKET_PARAM_SET_IP_OPTIONS | SOCKET_PARAM_IP_OPTION_NODELAY = 32 | 2048 = 2080.
        /// </summary>
        public const int SOCKET_PARAM_GET_ALL_IP = (1 << 1);
        public const int SOCKET_PARAM_P2_STR_CONFIG = (1 << 2);        // Don't enable - for internal use only ! (IRMC only !)

        public const int SOCKET_PARAM_GET_IP_OPTIONS = (1 << 4);
        public const int SOCKET_PARAM_SET_IP_OPTIONS = (1 << 5);

        public const int SOCKET_PARAM_IP_OPTION_V6 = (1 << 9);
        public const int SOCKET_PARAM_IP_OPTION_DUALSTACK = (1 << 10);
        public const int SOCKET_PARAM_IP_OPTION_NODELAY = (1 << 11);

        // Socket Return-Codes
        public const byte SC_STATUS_IDLE = 0;
        /// <summary>
        /// Socket status values are codes, not bits: 0, 1, 2 and 6, with 255 as the invalid marker.
        /// SC_STATUS_CONNECTED (6) equals the ISDN SC_STATUS_CONNECTED_B3, and the ISDN states 3 to
        /// 5 fill the gap between 2 and 6.
        /// </summary>
        public const byte SC_STATUS_CONNECTING = 1;
        public const byte SC_STATUS_DISCONNECTING = 2;
        public const byte SC_STATUS_CONNECTED = 6;
        public const byte SC_STATUS_INV = 255;

        // Client Reject Reasons
        public const byte SOCKET_RR_ACCEPT = 0;
        /// <summary>
        /// The socket reject codes reuse the CAPI_RR numbers for the same names: ACCEPT 0, BUSY 3,
        /// UNAVAILABLE 4, INCOMPATIBLE 7 and OUT_OF_ORDER 8. Socket code has no counterpart for
        /// CAPI_RR values 1, 2, 5 or 6.
        /// </summary>
        public const byte SOCKET_RR_BUSY = 3;
        public const byte SOCKET_RR_UNAVAILABLE = 4;
        public const byte SOCKET_RR_INCOMPATIBLE = 7;
        public const byte SOCKET_RR_OUT_OF_ORDER = 8;

        // Constants for ISDN CAPI (also see CAPI.H)
        // CAPI constants
        public const short CAPI_PARAM_EXT = unchecked((short)(1 << 0));
        /// <summary>
        /// The CAPI parameter flags occupy bits 0 to 15 of a short. The setting items take bits 0
        /// to 5, the GET queries take 6, 7, 10 and 11, COMTYPE takes 8 and 9, and LLC data takes 12
        /// and 13. CAPI_PARAM_CIPVALUE is another name for bit 2, and bit 15 (CAPI_PARAM_EXTENDED)
        /// is -32768.
        /// </summary>
        public const short CAPI_PARAM_CTRL = unchecked((short)(1 << 1));
        public const short CAPI_PARAM_CIPVAL = unchecked((short)(1 << 2));
        public const short CAPI_PARAM_CIPVALUE = CAPI_PARAM_CIPVAL;
        public const short CAPI_PARAM_CIPMASK = unchecked((short)(1 << 3));
        public const short CAPI_PARAM_INFOMASK = unchecked((short)(1 << 4));
        public const short CAPI_PARAM_GETREASONS = unchecked((short)(1 << 5));

        public const short CAPI_PARAM_GET_EXT = unchecked((short)(1 << 6));
        public const short CAPI_PARAM_GET_CTRL = unchecked((short)(1 << 7));
        public const short CAPI_PARAM_SET_COMTYPE = unchecked((short)(1 << 8));
        public const short CAPI_PARAM_GET_COMTYPE = unchecked((short)(1 << 9));
        public const short CAPI_PARAM_GET_CIPVAL = unchecked((short)(1 << 10));
        public const short CAPI_PARAM_GET_CIPMASK = unchecked((short)(1 << 11));

        public const short CAPI_PARAM_GETLLCDATA = unchecked((short)(1 << 12));
        public const short CAPI_PARAM_PUTLLCDATA = unchecked((short)(1 << 13));

        public const short CAPI_PARAM_RES4000 = unchecked((short)(1 << 14));
        public const short CAPI_PARAM_EXTENDED = unchecked((short)(1 << 15));

        /// <summary>
        /// As a short this value is -32768. Converting it to int keeps -32768, which is 0xFFFF8000
        /// and has bits 15 to 31 set, not just bit 15. ORed into an int event mask it would also
        /// carry bits such as EV_RXCOUNT and EV_3964.
        /// </summary>
        public const short EV_ISDN_INFO = unchecked((short)(1 << 15));

        /// <summary>
        /// The ISDN connection states 3 to 6 extend the socket states 0 to 2.
        /// SC_STATUS_CONNECTED_B3 is 6, the same number as SC_STATUS_CONNECTED.
        /// </summary>
        public const byte SC_STATUS_CONNECTED_L1 = 3;
        public const byte SC_STATUS_CONNECTING_B3 = 4;
        public const byte SC_STATUS_DISCONNECTING_B3 = 5;
        public const byte SC_STATUS_CONNECTED_B3 = 6;

        // Reject codes
        public const byte CAPI_RR_ACCEPT = 0;  // same as ESP_SOCKET_RR_ACCEPT
        /// <summary>
        /// The CAPI reject codes run from 0 to 8 with 1, 2, 5 and 6 added to the socket set. They
        /// are exclusive choices compared with ==.
        /// </summary>
        public const byte CAPI_RR_IGNORE = 1;
        public const byte CAPI_RR_NORMAL = 2;
        public const byte CAPI_RR_BUSY = 3;
        public const byte CAPI_RR_UNAVAILABLE = 4;
        public const byte CAPI_RR_FACILITY = 5;
        public const byte CAPI_RR_CHANNEL = 6;
        public const byte CAPI_RR_INCOMPATIBLE = 7;
        public const byte CAPI_RR_OUT_OF_ORDER = 8;

        // Travel in Cause Information Element
        public const short CAPI_INFOMASK_CAUSE = unchecked((short)(1 << 0));
        // Travel in Date/Time IE
        public const short CAPI_INFOMASK_DATETIME = unchecked((short)(1 << 1));
        // Travel in Display IE
        public const short CAPI_INFOMASK_DISPLAY = unchecked((short)(1 << 2));
        // Travel in User User Information IE
        public const short CAPI_INFOMASK_UTU_INFO = unchecked((short)(1 << 3));
        // Travel in Charging IE
        public const short CAPI_INFOMASK_CHARGING = unchecked((short)(1 << 6));
        /// <summary>
        /// CAPI_INFOMASK_ALL = bits 0 to 6 = 0x7F (127). It includes bits 4 and 5, which have no
        /// name of their own, as literal shifts.
        /// </summary>
        public const short CAPI_INFOMASK_ALL = unchecked((short)(CAPI_INFOMASK_CAUSE | CAPI_INFOMASK_DATETIME | CAPI_INFOMASK_DISPLAY |
            CAPI_INFOMASK_UTU_INFO | (1 << 4) | (1 << 5) | CAPI_INFOMASK_CHARGING));

        /// <summary>
        /// CAPI_CIPMASK_NONE (0) selects nothing and bit 0 is ANY. CAPI_SPEECH and
        /// CAPI_CIPMASK_SPEECH both hold bit 1 (2), so either name sets the same bit.
        /// </summary>
        public const int CAPI_CIPMASK_NONE = 0;
        public const int CAPI_CIPMASK_ANY = unchecked((int)(1 << 0));
        public const int CAPI_SPEECH = unchecked((int)(1 << 1));
        public const int CAPI_CIPMASK_SPEECH = unchecked((int)(1 << 1));
        public const int CAPI_CIPMASK_DIGITAL_DATA = unchecked((int)(1 << 2));
        public const int CAPI_CIPMASK_DIGITAL_DATA2 = unchecked((int)(1 << 3));
        public const int CAPI_CIPMASK_3_AUDIO = unchecked((int)(1 << 4));
        public const int CAPI_CIPMASK_7_AUDIO = unchecked((int)(1 << 5));
        public const int CAPI_CIPMASK_PACKET_MODE = unchecked((int)(1 << 7));
        public const int CAPI_CIPMASK_56KBITS = unchecked((int)(1 << 8));
        public const int CAPI_CIPMASK_TELEPHONY = unchecked((int)(1 << 16));
        /// <summary>
        /// 0x1FFF03FF sets bits 0 to 9 and 16 to 28, and leaves bits 10 to 15 and 29 to 31 clear.
        /// Every named CIP mask bit above lies inside it.
        /// </summary>
        public const int CAPI_CIPMASK_ALL = unchecked((int)0x1FFF03FF);

        // cipvalue
        public const byte CAPI_CIPVAL_SPEECH = 1;
        /// <summary>
        /// Each CIP value is the bit number of the matching CIP mask, so mask = 1 &lt;&lt; value.
        /// CAPI_CIPVAL_TELEPHONY = 16 gives 1 &lt;&lt; 16 = CAPI_CIPMASK_TELEPHONY, and
        /// CAPI_CIPVAL_PACKET_MODE = 7 gives 128 = CAPI_CIPMASK_PACKET_MODE.
        /// </summary>
        public const byte CAPI_CIPVAL_DIGITAL_DATA = 2;
        public const byte CAPI_CIPVAL_DIGITAL_DATA2 = 3;
        public const byte CAPI_CIPVAL_3_AUDIO = 4;
        public const byte CAPI_CIPVAL_7_AUDIO = 5;
        public const byte CAPI_CIPVAL_PACKET_MODE = 7;
        public const byte CAPI_CIPVAL_56KBITS = 8;
        public const byte CAPI_CIPVAL_TELEPHONY = 16;

        /// <summary>
        /// The B-channel protocol numbers restart at 0 in each layer: layer 1 uses 0 to 6, layer 2
        /// uses 0 to 6 and layer 3 uses 0 to 4. A B1, B2 and B3 value is chosen independently, and
        /// the same number means different protocols in different layers.
        /// </summary>
        public const byte B1_0_HDLC = 0;
        public const byte B1_1_TRANSPARENT = 1;
        public const byte B1_2_V110_SYNC = 2;
        public const byte B1_3_V110_ASSYNC = 3;
        public const byte B1_4_T30 = 4;
        public const byte B1_5_HDLC_INVERTED = 5;
        public const byte B1_6_HDLCR = 6;

        // extension from CAPI 2.0 standard
        public const byte B2_0_X75 = 0;
        public const byte B2_1_TRANSPARENT = 1;
        public const byte B2_2_SDLC = 2;
        public const byte B2_3_LAPD = 3;
        public const byte B2_4_T30 = 4;
        public const byte B2_5_PPP = 5;
        public const byte B2_6_TRANSPARENT_NO_CRC = 6;

        public const byte B3_0_TRANSPARENT = 0;
        public const byte B3_1_T90NL = 1;
        public const byte B3_2_ISO8208 = 2;
        public const byte B3_3_X25_DCE = 3;
        public const byte B3_4_T30 = 4;

        // service numbers
        public const byte CAPI_ALERT = 1;
        /// <summary>
        /// The basic command codes are small numbers (CONNECT 2, LISTEN 5, SELECT_B_PROTOCOL 65 =
        /// 0x41). The B3-level commands set bit 7 over a low number, e.g. CAPI_DATA_B3 = 0x80 |
        /// 0x06 = 0x86 (134) and CAPI_DISCONNECT_B3 = 0x84. CAPI_FACILITY is 0x80 with no low bits.
        /// </summary>
        public const byte CAPI_CONNECT = 2;
        public const byte CAPI_CONNECT_ACT = 3;
        public const byte CAPI_DISCONNECT = 4;
        public const byte CAPI_LISTEN = 5;
        public const byte CAPI_INFO = 8;
        public const byte CAPI_SELECT_B_PROTOCOL = 65;
        public const byte CAPI_FACILITY = unchecked((byte)(1 << 7));
        public const byte CAPI_CONNECT_B3 = unchecked((byte)(1 << 7 | 0x02));
        public const byte CAPI_CONNECT_B3_ACT = unchecked((byte)(1 << 7 | 0x03));
        public const byte CAPI_DISCONNECT_B3 = unchecked((byte)(1 << 7 | 0x04));
        public const byte CAPI_DATA_B3 = unchecked((byte)(1 << 7 | 0x06));
        public const byte CAPI_CONNECT_B3_T90_ACT = unchecked((byte)(1 << 7 | 0x08));

        /// <summary>
        /// The subcommands are REQUEST 0x80, CONFIRM 0x81, INDICATION 0x82 and RESPONSE 0x83. In a
        /// CAPI 2.0 message the command and the subcommand are separate bytes. CAPI_REQUEST and
        /// CAPI_FACILITY, both 0x80, therefore live in different fields, as do CAPI_INDICATION and
        /// CAPI_CONNECT_B3, both 0x82.
        /// </summary>
        public const byte CAPI_REQUEST = unchecked((byte)(1 << 7));
        public const byte CAPI_CONFIRM = unchecked((byte)(1 << 7 | 0x01));
        public const byte CAPI_INDICATION = unchecked((byte)(1 << 7 | 0x02));
        public const byte CAPI_RESPONSE = unchecked((byte)(1 << 7 | 0x03));

        // actual CAPI Error codes
        public const short CAPI_OK = (0x0000);
        /// <summary>
        /// Values 0 to 3 are the OK variants. The other codes put a class in the high byte and a
        /// detail in the low byte: CAPI_TOO_MANY = 0x10 &lt;&lt; 8 | 0x01 = 0x1001 (4097),
        /// CAPI_BUSY = 0x1107 (4359) and CAPI_BUSY_STATE = 0x2001 (8193). All of them fit in a
        /// short, so the unchecked casts leave them unchanged.
        /// </summary>
        public const short CAPI_OK_1 = (0x0001);
        public const short CAPI_OK_2 = (0x0002);
        public const short CAPI_OK_3 = (0x0003);
        public const short CAPI_TOO_MANY = unchecked((short)(0x10 << 8 | 0x01));
        public const short CAPI_BUFFER_FULL = unchecked((short)(0x11 << 8 | 0x03));
        public const short CAPI_QUEUE_OVERFLOW = unchecked((short)(0x11 << 8 | 0x05));
        public const short CAPI_BUSY = unchecked((short)(0x11 << 8 | 0x07));
        public const short CAPI_BUSY_STATE = unchecked((short)(0x20 << 8 | 0x01));



        // -.NET SuperCom Constants (from SCom.vb)

        // Flags in l_DataBuffer (f_offset unused)
        public const int SCOMM_STD_RTHRESHOLD = (-1);
        /// <summary>
        /// The three markers are -1, -2 and -3. Being negative, they stay apart from any zero or
        /// positive value in the same int.
        /// </summary>
        public const int SCOMM_STRICT_RTHRESHOLD = (-2);
        public const int SCOMM_DEFAULT_RTHRESHOLD = (-3);

        // SEARCH port info
        public const int LEN_COMNAME = 64;
        /// <summary>
        /// INVALID_PORT_ID is -1, a different marker from INVALID_COMMID (255). Each is compared
        /// against the kind of value it belongs with. LEN_COMNAME (64) can size a byte array for a
        /// port name.
        /// </summary>
        public const int INVALID_PORT_ID = -1;
        public const int PORT_GET_NAMES_ONLY = 1;
        public const int PORT_GET_TYPE_NAME = 2;
        /// <summary>
        /// PORT_USE_ALT_SEARCH_2 sits at bit 28, far above the low query bits 0, 1 and 4 to 6, so
        /// all of them combine without overlap.
        /// </summary>
        public const int PORT_USE_ALT_SEARCH_2 = (1 << 28);   // used for faster search next time !

        // used as an extended parameter to the TPCOMPRESENTDATAEX struct
        public const int INVALID_CAPI_CONTROLLER_ID = 0x00000000;
        /// <summary>
        /// The CAPI query flags take bits 4 to 6 (16, 32, 64) and stay clear of PORT_GET_NAMES_ONLY
        /// (1), PORT_GET_TYPE_NAME (2) and bit 28. INVALID_CAPI_CONTROLLER_ID is 0, so a
        /// zero-initialised controller field reads as invalid.
        /// </summary>
        public const int PORT_GET_CAPI_CONTROLLER_COUNT = (1 << 4);
        public const int PORT_GET_CAPI_BCHANNEL_COUNT = (1 << 5);
        public const int PORT_GET_CAPI_BCHANNEL_BUSY = (1 << 6);

        /// <summary>
        /// STD_GET_PORT_MASK = (1 &lt;&lt; 28) | 2 | 1 = 0x10000003 (268435459).
        /// </summary>
        public const int STD_GET_PORT_MASK = (PORT_USE_ALT_SEARCH_2 | PORT_GET_TYPE_NAME | PORT_GET_NAMES_ONLY);

        // ASYNC_RESET -> nur Async, letzterChar = dwReternFlags
        public const int AR_DEFAULT = 0;                   // use default (from DCB structure)
        /// <summary>
        /// The AR flags use bits 0 to 3. Enable and disable for one signal are separate bits: DTR
        /// uses 1 and 4, RTS uses 2 and 8. Setting both bits of a pair asks for opposite states at
        /// once. AR_DEFAULT (0) sets none of them.
        /// </summary>
        public const int AR_ENABLE_DTR = 0x00000001;       // Bit0
        public const int AR_ENABLE_RTS = 0x00000002;       // Bit1
        public const int AR_DISABLE_DTR = 0x00000004;      // Bit2
        public const int AR_DISABLE_RTS = 0x00000008;      // Bit3

        // actions for SNG(Snap) functions
        public const int SNG_STATUS = 0x0001;
        /// <summary>
        /// SNG_STATUS, SNG_SETPOLLTIMER and SNG_SETEVENT are bits 0 to 2 (1, 2, 4).
        /// </summary>
        public const int SNG_SETPOLLTIMER = 0x0002;
        public const int SNG_SETEVENT = 0x0004;
        // return codes
        // IDLE state normal status
        public const int SNG_STATUS_ERROR = -1;
        /// <summary>
        /// SNG_STATUS_ERROR is -1, which has every bit set. Compare it with == before testing bits
        /// with &amp;, or an error result would also seem to carry RUNNING and every failure bit.
        /// </summary>
        public const int SNG_STATUS_RUNNING = 0x00000001;
        // poll or net layer failures
        public const int SNG_STATUS_FAILURE_CABLE = 0x00000010;
        /// <summary>
        /// The failure bits 0x10 to 0x80 share one byte with RUNNING (0x01). For example, 0x31
        /// means running with both the cable (0x10) and the ethernet (0x20) bit set.
        /// </summary>
        public const int SNG_STATUS_FAILURE_ETHERNET = 0x00000020;
        public const int SNG_STATUS_FAILURE_ADDRESS = 0x00000040;
        public const int SNG_STATUS_FAILURE_ROUTING = 0x00000080;

        /// <summary>
        /// The port states are 0 to 2 and the network states are 11 and 12. Because the two ranges
        /// are disjoint, one int can report either kind without ambiguity.
        /// </summary>
        public const int SCOMM_PORT_STATE_NOTHING = (0);
        public const int SCOMM_PORT_STATE_PLUGGED = (1);
        public const int SCOMM_PORT_STATE_UNPLUGGED = (2);
        public const int SCOMM_NETWORK_STATE_PLUGGED = (11);
        public const int SCOMM_NETWORK_STATE_UNPLUGGED = (12);

        /// <summary>
        /// REP_PLUG_OFF, REP_PLUG_ON and REP_PLUG_STATUS are plain codes 0 to 2, compared with ==
        /// rather than combined.
        /// </summary>
        public const int REP_PLUG_OFF = 0;
        public const int REP_PLUG_ON = 1;
        public const int REP_PLUG_STATUS = 2;

        // SH_HANDLE functions
        public const int SH_HANDLE_ALLOC = 0;
        /// <summary>
        /// SH_HANDLE_ALLOC, SH_HANDLE_ALLOC2 and SH_HANDLE_FREE are exclusive codes 0, 1 and 2.
        /// </summary>
        public const int SH_HANDLE_ALLOC2 = 1;
        public const int SH_HANDLE_FREE = 2;

        // SC_MONITOR functions
        public const int SCMON_FUNC_STOP = 0;
        /// <summary>
        /// The monitor function codes are 0, 1, 3, 4, 5 and 6; value 2 has no name here. The
        /// display modes 0 to 3 (hex, decimal, ASCII, mixed) form a separate numbering that
        /// restarts at 0.
        /// </summary>
        public const int SCMON_FUNC_START = 1;
        public const int SCMON_FUNC_GETDATA = 3;
        public const int SCMON_FUNC_GETCOUNT = 4;
        public const int SCMON_FUNC_CLEARBUFFER = 5;
        public const int SCMON_FUNC_SETBUFFERSIZE = 6;
        public const int SCMON_DISP_HEX = 0;
        public const int SCMON_DISP_DEC = 1;
        public const int SCMON_DISP_ASCII = 2;
        public const int SCMON_DISP_MIXED = 3;

        /// <summary>
        /// WSCF_SMART is 0, meaning no option bit. BINARY, IGNORECASE, IGNORE_MULTISTRING and
        /// IGNORE_WILDCARD are bits 0 to 3 and combine freely, e.g. 1 | 2 = 3.
        /// </summary>
        public const int WSCF_SMART = (0);
        public const int WSCF_BINARY = (1);
        public const int WSCF_IGNORECASE = (2);
        public const int WSCF_IGNORE_MULTISTRING = (4);
        public const int WSCF_IGNORE_WILDCARD = (8);

        // SC_MONITOR trigger options
        public const int WSCF_TRIGGER_ADD = (1 << 16);
        /// <summary>
        /// The trigger options take bits 16 to 19 and 24. They stay clear of the WSCF search bits 0
        /// to 3, so both groups can share one int.
        /// </summary>
        public const int WSCF_TRIGGER_DEL = (1 << 17);
        public const int WSCF_TRIGGER_CLEAR = (1 << 18);
        public const int WSCF_TRIGGER_GET = (1 << 19);
        public const int WSCF_TRIGGER_OPT_AMOUNT = (1 << 24);
        // any incoming bit is set !
        public const int WSCF_ALERTING = unchecked((int)(1 << 31));
        /// <summary>
        /// WSCF_TRIGGER_FUNC = 0x80000000 | 0x0FFF0000 = 0x8FFF0000, which as an int is
        /// -1879113728. It covers bit 31 and bits 16 to 27, so it includes every trigger bit above
        /// plus WSCF_ALERTING. (flags &amp; WSCF_TRIGGER_FUNC) != 0 reports whether any of them is
        /// present.
        /// </summary>
        public const int WSCF_TRIGGER_FUNC = unchecked((int)(WSCF_ALERTING | 0x0FFF0000));

        public const int DP_OPTION_IGNORE_NODATA_TIMEOUT = 1;

        /// <summary>
        /// INV_TAPI_DEVICE and ERR_OL_WRONGPARAMETER are both -1. The ERR_OL_* codes then run down
        /// to -7, so they do not reach the -9999..-9987 protocol error range.
        /// </summary>
        public const int INV_TAPI_DEVICE = ((-1));  /* use TAPI MAPPER, if possible */
        public const int ERR_OL_WRONGPARAMETER = (-1);
        public const int ERR_OL_NOPORTFOUND = (-2);
        public const int ERR_OL_ERR_NOTCONNECTED = (-3);
        public const int ERR_OL_ERR_CONNECTED = (-4);
        public const int ERR_OL_ERR_COMTYPE = (-5);
        public const int ERR_OL_ERR_INIT = (-6);
        public const int ERR_OL_ERR_INVSN = (-7);


        //***            SYRAVIO's .NET library object constants           ***
        #region SYRAVIO's object constants
        // from TSerialDevice

        /// <summary>
        /// Port defined by "CommID" (ComIdx)
        /// </summary>
        public const string SET_COMMID = "CommID";
        /// <summary>
        /// Port defined by "SerialNr" (PortSN)
        /// <para> allocated by current settings </para>
        /// </summary>
        public const string SET_SERIAL = "Serial";
        /// <summary>
        /// Port defined by "hCOM" handle
        /// <para> allocated by current settings </para>
        /// </summary>
        public const string SET_HCOM = "HCOM";


        // from TSDConnectBase

        /// <summary>
        /// "RS232", "RS422", "TAPI", "CAPI", "ISDN" or "TCPIP-CLIENT"
        /// </summary>
        public const string SET_COMTYPE = "ComType";

        /// <summary>
        /// default, also used if COMTYPE is unknown
        /// <para> = "RS232" </para>
        /// </summary>
        public const string STR_VAL_COMTYPE_RS232 = "RS232";
        /// <summary>
        /// = "RS422" = "RS232"
        /// </summary>
        public const string STR_VAL_COMTYPE_RS422 = "RS422";
        /// <summary>
        /// = "RS485" => EV_TXEMPTY event is available
        /// </summary>
        public const string STR_VAL_COMTYPE_RS485 = "RS485";
        /// <summary>
        /// = "TAPI"
        /// <para> => TAPI based modem CAPISettings.Find('(TAPI extension needed)</para>
        /// </summary>
        public const string STR_VAL_COMTYPE_TAPI = "TAPI";
        /// <summary>
        /// = "ISDN"
        /// <para> => CAPI based modem CAPISettings.Find('(CAPI extension needed)</para>
        /// </summary>
        public const string STR_VAL_COMTYPE_ISDN = "ISDN";
        /// <summary>
        /// = "TCPIP-CLIENT"
        /// <para> => For initial connection either the socket serial number must be known
        /// or the server IP address and binding port have to be included also.
        /// </para>
        /// </summary>
        public const string STR_VAL_COMTYPE_CLIENT = "TCPIP-CLIENT";

        /// <summary>
        /// "19200", "115200" ...
        /// </summary>
        public const string SET_BAUDRATE = "BaudRate";


        /// <summary>
        /// "5", "6", "7" or "8"
        /// </summary>
        public const string SET_DATABITS = "DataBits";


        /// <summary>
        /// "0", "1" or "2"
        /// </summary>
        public const string SET_STOPBITS = "StopBits";

        /// <summary>
        /// "NONE", "ODD", "EVEN", "MARK" or "SPACE"
        /// </summary>
        public const string SET_PARITY = "Parity";


        /// <summary>
        /// "NONE", "XONXOFF", "DSR", "CTS"
        /// </summary>
        public const string SET_HANDSHAKING = "Handshaking";

        /// <summary>
        /// Standard setting for Handshaking
        /// <para> = "NONE" </para>
        /// </summary>
        public const string STR_VAL_HANDSHACKING_NONE = "NONE";

        /// <summary>
        /// Possible Handshaking option (Hardware)
        /// <para> = "CTS" </para>
        /// </summary>
        public const string STR_VAL_HANDSHACKING_CTS = "CTS";

        /// <summary>
        /// Possible Handshaking option (Hardware)
        /// <para> = "DSR" </para>
        /// </summary>
        public const string STR_VAL_HANDSHACKING_DSR = "DSR";

        /// <summary>
        /// Possible Handshaking option (Software)
        /// <para> = "XON" (Handshaking param. XONXOFF doesn't work !) </para>
        /// </summary>
        public const string STR_VAL_HANDSHACKING_XON = "XON";

        /// <summary>
        /// from SignalState
        /// A = Enabled, X = Don't care, 1 = Switched ON, 0 = Switched OFF
        /// </summary>
        public const string SET_DTRSTATE = "DTR";

        /// <summary>
        /// from SignalState
        /// A = Enabled, X = Don't care, 1 = Switched ON, 0 = Switched OFF
        /// </summary>
        public const string SET_RTSSTATE = "RTS";

        /// <summary>
        /// ConnectTimeout
        /// <para> Time that is willing to wait for a successfull physical connection </para>
        /// </summary>
        public const string SET_CONNECTTIMEOUT = "ConnectTimeout";

        /// <summary>
        /// Used by RS485, RS422 RS232
        /// </summary>
        public const string SET_CONNECTADDRESS = "ConnectAddress";

        /// <summary>
        /// Used by RS485, RS422 RS232
        /// <para> - The standard "AT..."-command </para>
        /// </summary>
        public const string SET_MODEMINITSTRING = "ModemInitString";

        /// <summary>
        /// Only used by TAPI
        /// <para> - Device ID of the requested TAPI device </para>
        /// </summary>
        public const string SET_TAPIID = "TAPIDeviceId";

        /// <summary>
        /// Used by WINSOCK Server(socket)
        /// <para> - IP-nnn.nnn.nnn.nnn </para>
        /// </summary>
        public const string SET_IP = "IP";

        /// <summary>
        /// Used by WINSOCK Server(socket)
        /// <para> - Port-nnn </para>
        /// </summary>
        public const string SET_PORT = "Port";

        /// <summary>
        /// Used by WINSOCK COMTYPE=-TCPIP-CLIENT
        /// <para> - IP-nnn.nnn.nnn.nnn </para>
        /// </summary>
        public const string SET_IP_ADDR = "IP";

        /// <summary>
        /// Used by WINSOCK COMTYPE=TCPIP-CLIENT
        /// <para> - Port-nnn </para>
        /// </summary>
        public const string SET_PORT_ADDR = "Port";

        /// <summary>
        /// "4", "6" or "A"
        /// </summary>
        public const string SET_FAMILY = "Family";

        /// <summary>
        /// "1", "0"
        /// </summary>
        public const string SET_DUALSTACK = "DualStack";

        /// <summary>
        /// ELSA Reader switch - "0", "1" or "2"
        /// </summary>
        public const string SET_OWNEXTENSION = "OwnExtension";

        /// <summary>
        /// Used by TAPI (AdCapiConnect in TAPI mode)
        /// <para> - Name of the only one controller </para>
        /// </summary>
        public const string SET_CONTROLLER = "Controller";

        /// <summary>
        /// Used by CAPI (AdCapiConnect)
        /// <para>
        /// - Value from the CIP_LIST  (1 - SPEECH, 2 - DIGITAL_DATA, 3 - DIGITAL_DATA2 etc.)   
        /// </para>
        /// <para>
        /// - Only necessary for database searches (used to filter Callers)
        /// </para>
        /// </summary>
        public const string SET_CIPVALUE = "CIPValue";

        /// <summary>
        /// Used by CAPI (AdCapiConnect)
        /// <para>
        /// - A combination of values from the class CapiEventEnum
        /// </para>
        /// <para>
        ///  - can be used to enable or disable certain CAPI events,
        ///  - is set at loadtime of the DLL
        /// </para>
        /// </summary>
        public const string SET_CIPMASK = "CIPMask";


        /// <summary>
        /// Switches tracing on or off
        /// <para> - tracing for XML commands </para>
        /// </summary>
        public const string SET_TRACE = "TRACE";


        /// <summary>
        /// Change buffer size for internal SComLib string functions
        /// <para> - Default based on size of MAX_PATH => MAX_PATH * 2 </para>
        /// </summary>
        public const string SET_CFGSTRBUFSIZE = "STRBUFSIZE";
        #endregion
        #endregion
        #region SuperCom API Extensions for .NET

        /// <summary>
        /// GET_ALLIP_FLAGS is a text key, unlike the numeric flags around it.
        /// </summary>
        public const string GET_ALLIP_FLAGS = "GETALLIPFLAGS";
        /* flags for SOCKET_PARAM_EXT_GET_ALLIP, PORT_GET_ALLIP */
        public const int FALLIP_GET_UNICAST = unchecked((int)(1 << 0));
        /// <summary>
        /// The FALLIP flags have address kinds at bits 0 to 2, IP families at bits 4 and 5, and
        /// gateways and MAC at bits 8 and 9. FALLIP_GET_STD = FALLIP_GET_IPV4 | FALLIP_GET_UNICAST
        /// = 16 | 1 = 17.
        /// </summary>
        public const int FALLIP_GET_MULTICAST = unchecked((int)(1 << 1));
        public const int FALLIP_GET_ANYCAST = unchecked((int)(1 << 2));
        public const int FALLIP_GET_IPV4 = unchecked((int)(1 << 4));
        public const int FALLIP_GET_IPV6 = unchecked((int)(1 << 5));
        public const int FALLIP_GET_GATEWAYS = unchecked((int)(1 << 8));
        public const int FALLIP_GET_MAC = unchecked((int)(1 << 9));
        public const int MAX_MAC_LEN = 32;      // (32 * 3)
        public const int FALLIP_GET_STD = (FALLIP_GET_IPV4 | FALLIP_GET_UNICAST);

        /// <summary>
        /// SetUserBreak bit for RS_ReceivedResponse
        /// </summary>
        public const int INUSE_COMRESET = 1;

        /// <summary>
        /// SetUserBreak bit for RS_HangUp
        /// </summary>
        public const int INUSE_HANGUP = (1 << 1);

        /// <summary>
        /// SetUserBreak bit for RS_TX/RX File
        /// </summary>
        public const int INUSE_FILE_TRANSFER = (1 << 2);

        /// <summary>
        /// SetUserBreak bit for RS_WaitDataPacket
        /// </summary>
        public const int INUSE_WAITDATAPACKET = (1 << 3);

        /// <summary>
        /// SetUserBreak bit for File-Transfer Queue (TFQ)
        /// <para> used for RS_GetSetTFQ </para>
        /// </summary>
        public const int INUSE_FILE_TRANSFER_QUEUE = (1 << 4);

        /// <summary>
        /// SetUserBreak bit for x Data Collect (DPCollect)
        /// </summary>
        public const int INUSE_DPCOLLECT = (1 << 5);

        /// <summary>
        /// SetUserBreak bit (CUSTOM)
        /// <para> Job = RS_Dial (non-blocking) </para> 
        /// </summary>
        public const int INUSE_CUSTOM_BIT_1 = unchecked((int)(1 << 16));

        /// <summary>
        /// SetUserBreak bit (CUSTOM)
        /// <para> Job = RS_TXFileEx (non-blocking) </para> 
        /// </summary>
        public const int INUSE_CUSTOM_BIT_2 = unchecked((int)(1 << 17));

        /// <summary>
        /// SetUserBreak bit (CUSTOM)
        /// <para> Not in use yet </para> 
        /// </summary>
        public const int INUSE_CUSTOM_BIT_3 = unchecked((int)(1 << 18));

        /// <summary>
        /// SetUserBreak bit (CUSTOM)
        /// <para> Not in use yet </para> 
        /// </summary>
        public const int INUSE_CUSTOM_BIT_4 = unchecked((int)(1 << 19));



        /// <summary>
        /// - for ComGetSetInUseBits , GETINUSE
        /// </summary>
        public const int INUSE_BIT_GET = 0;

        /// <summary>
        /// - for ComGetSetInUseBits , SETINUSE
        /// </summary>
        public const int INUSE_BIT_SET = 1;

        /// <summary>
        /// - for ComGetSetInUseBits , CLEARINUSE
        /// </summary>
        public const int INUSE_BIT_CLEAR = 2;



        // Flags for RS_JobProcessing
        /// <summary>
        /// SetUserBreak bit flag, valid jobs:
        /// <para>RS_ReceivedResponse</para>
        /// </summary>
        public const int JOB_IN_COMRESET = (INUSE_COMRESET);
        /// <summary>
        /// SetUserBreak bit flag, valid jobs:
        /// <para>RS_HangUp</para>
        /// </summary>
        public const int JOB_IN_HANGUP = (INUSE_HANGUP);

        /// <summary>
        /// SetUserBreak bit flag, valid jobs:
        /// <para>RS_GetDataPacket, RS_GetDataPacketEx, RS_WaitDataPacket</para>
        /// </summary>
        public const int JOB_IN_WAITDATAPACKET = (INUSE_WAITDATAPACKET);
        /// <summary>
        /// SetUserBreak bit flag, valid jobs:
        /// <para>All Data Collect functions</para>
        /// </summary>
        public const int JOB_IN_DPCOLLECT = (INUSE_DPCOLLECT);

        /// <summary>
        /// JOB_IN_DIALING (512), JOB_IN_DIALING_NONBLOCKING (1024) and
        /// JOB_IN_FILE_TRANSFER_NONBLOCKING (2048) take bits 9 to 11, which no INUSE constant uses.
        /// The other JOB_IN_* names reuse the INUSE bits 0 to 5.
        /// </summary>
        public const int JOB_IN_DIALING = (1 << 9);

        public const int JOB_IN_DIALING_NONBLOCKING = (1 << 10);
        /// <summary>
        /// JOB_IN_FILE_TRANSFER is INUSE_FILE_TRANSFER, bit 2 (4). The blocking and non-blocking
        /// file jobs therefore differ by bit, 4 versus 2048.
        /// </summary>
        public const int JOB_IN_FILE_TRANSFER = (INUSE_FILE_TRANSFER);
        public const int JOB_IN_FILE_TRANSFER_NONBLOCKING = (1 << 11);


        // Flags for TFQ



        public const int FLAG_QUEUE_ADD = (1 << 0);
        /// <summary>
        /// The queue flags take one bit each, from 0 to 11, so requests combine by OR. For example,
        /// FLAG_QUEUE_GET_FILESIZE | FLAG_QUEUE_GET_FILECOUNT = 128 | 256 = 384.
        /// </summary>
        public const int FLAG_QUEUE_GET = (1 << 1);
        public const int FLAG_QUEUE_DEL = (1 << 2);
        public const int FLAG_QUEUE_CLEAR = (1 << 3);
        public const int FLAG_QUEUE_STOP = (1 << 4);
        public const int FLAG_QUEUE_PAUSE = (1 << 5);
        public const int FLAG_QUEUE_GO = (1 << 6);
        public const int FLAG_QUEUE_GET_FILESIZE = (1 << 7);
        public const int FLAG_QUEUE_GET_FILECOUNT = (1 << 8);
        public const int FLAG_QUEUE_STATUS = (1 << 9);
        public const int FLAG_QUEUE_GET_FILERXCOUNT = (1 << 10);
        public const int FLAG_QUEUE_GET_FILETXCOUNT = (1 << 11);

        /// <summary>
        /// TFQ_ERROR is short -1, which has all 16 bits set. It is compared with == rather than
        /// tested as a bit.
        /// </summary>
        public const short TFQ_ERROR = unchecked((short)-1);


        /// <summary>
        /// FUNC_RX_FILE is 0 and FUNC_TX_FILE is 1. CURRENT_TFQ_FILE also holds 1, so the three are
        /// not mutually distinct.
        /// </summary>
        public const int FUNC_RX_FILE = 0;
        public const int FUNC_TX_FILE = 1;
        public const int CURRENT_TFQ_FILE = 1;
        // Errorcodes for Protocols - unexpected acknowledges

        /// <summary>
        /// =(-9991)
        /// </summary>
        public const int ERRGOTNAK = -9991;
        #region comented
        /// <summary>
        /// =(-9990)
        /// </summary>
        public const int ERRCHECK = -9990;
                                                           /// <summary>
                                                           /// =(-9989)
                                                           /// </summary>
        public const int ERRIGNORE = -9989;
                                                           /// <summary>
                                                           /// =(-9988)
                                                           /// </summary>
        public const int ERRWRONGSEQ = -9988;
                                                           /// <summary>
                                                           /// =(-9987)
                                                           /// </summary>
        public const int ERRTIMEOUTACK = -9987;

        /// <summary>
        /// Function XMODEM with CRC
        /// <para>= (1 << 0)
        /// </para>
        /// </summary>

        public const int FUNC_XMO_DOCRC = (1 << 0);
        #endregion
        #endregion

        #region SuperCom API
        // supercom.dll
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComFilterInit(int Com, int dwNewFlags, int dwAction);
        /// <summary>
        /// ExactSpelling = true makes the marshaller look up only the exact export name, with no A
        /// or W suffix tried. No CharSet is given, so the default Ansi applies. A byte[] argument
        /// is passed as a pointer to the array's data, so the native side sees raw bytes and not a
        /// .NET string.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComFilterFlush(int Com, byte BufDir);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComFilterRX(int Com, byte RCh);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern short ComFilterTX(int Com, byte[] lpBuffer);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComGetSysTime();
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComGetElapsedTime(int Start);
        /// <summary>
        /// ComGetVersion returns a short, so a version value above 32767 would read as negative on
        /// the managed side.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern short ComGetVersion();
        /// <summary>
        /// ComPortPresent returns a short, the same type as the PORT_UNAVAILABLE,
        /// PORT_AVAILABLE_READY and PORT_AVAILABLE_BUSY constants above.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern short ComPortPresent(int Com);
        /// <summary>
        /// Four overloads bind one export and cover every mix of byte[] and IntPtr for the name
        /// buffer and the extended data, so either pointer can be IntPtr.Zero. In the ref
        /// TCOMPRESENTDATAEX forms the structure goes by address, and values the native side writes
        /// into it are copied back to the caller's variable.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComPortPresentEx(int dwPortIdx, int dwComType, byte[] lpszCOMName, ref TCOMPRESENTDATAEX pExtData);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComPortPresentEx(int dwPortIdx, int dwComType, IntPtr lpszCOMName, ref TCOMPRESENTDATAEX pExtData);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComPortPresentEx(int dwPortIdx, int dwComType, byte[] lpszCOMName, IntPtr pExtData);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComPortPresentEx(int dwPortIdx, int dwComType, IntPtr lpszCOMName, IntPtr pExtData);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComSetDefaultConfig(int Com, byte SignalState);
        /// <summary>
        /// Every setting is passed by ref, so the caller's variables must be definitely assigned
        /// before the call. They can come back changed.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComSetDefaultConfigEx(int Com, ref int lpBaud, ref byte lpDataBits, ref byte lpStopBits, ref byte lpParity, ref byte lpFlow);
        /// <summary>
        /// ComLicense and ComSetCOMName take byte arrays for lpsz-style text. Nothing on the
        /// managed side appends a terminating zero, so the array supplies it, e.g.
        /// Encoding.ASCII.GetBytes(name + "\0").
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComLicense(byte[] lpszCOMName);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComSetCOMName(byte[] pszNewCOMName);
        /// <summary>
        /// One export carries five managed signatures. The IntPtr form lets a caller pass
        /// IntPtr.Zero or a block it marshalled itself. The ref forms pass the address of a
        /// TRS232PARAM, TSOCKETPARAMS or TCAPIPARAMS, and the C# compiler picks the overload from
        /// the argument's type. ComGetSetConfigEx repeats the pattern with a second pointer, which
        /// also has a byte[] form for the socket structure.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComGetSetConfig(int Com, IntPtr pConfig);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComGetSetConfig(int Com, ref TRS232PARAM Config);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComGetSetConfig(int Com, ref TSOCKETPARAMS Config);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComGetSetConfig(int Com, ref TCAPIPARAMS Config);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComGetSetConfigEx(int Com, IntPtr Config, IntPtr lpParam2);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComGetSetConfigEx(int Com, ref TRS232PARAM Config, IntPtr lpParam2);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComGetSetConfigEx(int Com, ref TSOCKETPARAMS Config, IntPtr lpParam2);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComGetSetConfigEx(int Com, ref TCAPIPARAMS Config, IntPtr lpParam2);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComGetSetConfigEx(int Com, ref TSOCKETPARAMS Config, byte[] lpParam2);
        /// <summary>
        /// ComGetInfo has three ref overloads, one per structure type. The chosen structure is
        /// passed by address and filled in place, then copied back to the caller's variable.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComGetInfo(int Com, ref TRS232INFO pRS232Info);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComGetInfo(int Com, ref TCAPIINFO pCAPIInfo);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComGetInfo(int Com, ref TSOCKETINFO pSocketInfo);
        /// <summary>
        /// ComGetComType returns one of the byte COMTYPE_* codes. RS232 and RS422 share 0, and CAPI
        /// and ISDN share 10, so those pairs cannot be told apart from this value alone.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComGetComType(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComSetComType(int Com, byte nComType);
        /// <summary>
        /// ComRS485 takes a byte action, the type of RS485DISABLE, RS485ENABLE and RS485STATUS, and
        /// answers with a byte.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComRS485(int Com, byte Action);
        /// <summary>
        /// ComSetRIGuard is bound through EntryPoint to the export spelled ComSetRIQuard. The next
        /// declaration reaches that same export under its own name, so both managed names call one
        /// native routine.
        /// </summary>
        [DllImport(strDLLName, EntryPoint = "ComSetRIQuard", ExactSpelling = true)]
        public static extern void ComSetRIGuard(int Com, int bState);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComSetRIQuard(int Com, int bState);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComValid(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComInit(int Com);
        /// <summary>
        /// ComInithCom takes an existing native handle as IntPtr, while ComInit takes only the
        /// index. ComGethCom further down hands such a handle back as IntPtr.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComInithCom(int Com, IntPtr hCom);
        /// <summary>
        /// ComSetState passes all five settings by value. ComGetState takes the same five by ref to
        /// read them back. NewParity is a byte, so a PARITY_* char needs a cast, e.g.
        /// (byte)PARITY_ODD = 0x4F.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComSetState(int Com, int NewBaud, byte NewDataBits, byte NewStopBits, byte NewParity, byte NewFlow);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComGetState(int Com, ref int NewBaud, ref byte NewDataBits, ref byte NewStopBits, ref byte NewParity, ref byte NewFlow);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComResetEx(int Com, byte SignalState);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComSetStateEx(int Com, int NewBaud, byte NewDataBits, byte NewStopBits, byte NewParity, byte NewFlow, byte SignalState);
        /// <summary>
        /// cParity is one ASCII letter sent as a byte, e.g. (byte)'N' = 0x4E (78).
        /// ComGetDataStopParity writes all three values back through ref.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComSetDataStopParity(int Com, byte DataBits, byte StopBits, byte cParity);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComGetDataStopParity(int Com, ref byte DataBits, ref byte StopBits, ref byte cParity);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComSetFlow(int Com, byte NewFlow);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern short ComResult(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern IntPtr ComGethCom(int Com);
        /// <summary>
        /// ComSpyChar and ComRead take the received character as ref byte, so the native side
        /// stores it straight into the caller's variable. ComUngetChar takes a byte by value.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComSpyChar(int Com, ref byte RCh);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComUngetChar(int Com, byte SCh);
        /// <summary>
        /// ComSpyCharEx and ComSwapChar address a position in a buffer with the int SpyPos. BufDir
        /// is the byte direction, the same type as DIR_INC and DIR_OUT.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComSpyCharEx(int Com, ref byte RCh, byte BufDir, int SpyPos);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComSwapChar(int Com, byte BufDir, int SpyPos, byte NewCh);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComReset(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComFIFOEnabled(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComDisableFIFO(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComEnableFIFO(int Com, byte Threshold);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComRead(int Com, ref byte RCh);
        /// <summary>
        /// The char overloads of ComWrite and ComKickOut marshal their argument as one ANSI byte
        /// under the default CharSet. ComWrite(com, 'A') and ComWrite(com, (byte)0x41) therefore
        /// send the same value. A char outside the ANSI code page is converted by best-fit mapping
        /// or a replacement character.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComWrite(int Com, char SCh);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComWrite(int Com, byte SCh);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComKickOut(int Com, char SCh);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComKickOut(int Com, byte SCh);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComKickOutXOFF(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComKickOutXON(int Com);
        /// <summary>
        /// ComBufCount, ComBufSize and ComBufClear take a byte BufDir to pick the buffer.
        /// ComHWBufSize and ComHWBufCount below follow the same pattern.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComBufCount(int Com, byte BufDir);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComBufSize(int Com, byte BufDir);
        /// <summary>
        /// The receive and transmit sizes are separate int arguments, so one call sets both
        /// buffers.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComSetBufSize(int Com, int RxBufferSize, int TxBufferSize);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComBufClear(int Com, byte BufDir);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComHWBufSize(int Com, byte BufDir);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComHWBufCount(int Com, byte BufDir);
        /// <summary>
        /// ComSetXONXOFFChars takes the two characters as bytes. XON (0x11) and XOFF (0x13) above
        /// are bytes and pass without a cast.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComSetXONXOFFChars(int Com, byte NewXONChar, byte NewXOFFChar);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern short ComGetXONXOFFChars(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComSetXONState(int Com, int State);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComXONState(int Com);
        /// <summary>
        /// Count is separate from the array, so it can be smaller than SCh.Length to send only a
        /// prefix. Only a pointer to the data crosses to the native side. The IntPtr overload takes
        /// unmanaged memory instead of a managed array.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComWriteEx(int Com, byte[] SCh, int Count);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComWriteEx(int Com, IntPtr SCh, int Count);
        /// <summary>
        /// ComReadEx writes into the array through a pointer. The array passed must have room for
        /// Count bytes, because the native side receives no array length.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComReadEx(int Com, byte[] RCh, int Count);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComReadEx(int Com, IntPtr RCh, int Count);
        /// <summary>
        /// A delegate argument becomes a native function pointer and is kept alive by the
        /// marshaller only for the duration of this call. If the native side keeps the pointer for
        /// later events, the caller must hold a reference to the same delegate instance, e.g. in a
        /// field, for as long as it is installed. Otherwise the garbage collector can reclaim it.
        /// The IntPtr overload passes a raw pointer or IntPtr.Zero.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern PUSEREVENTPROC ComGetSetEventProc(int Com, PUSEREVENTPROC pEventProc);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern PUSEREVENTPROC ComGetSetEventProc(int Com, IntPtr pEventProc);
        /// <summary>
        /// ComCallUserEventProc takes the procedure as a delegate or a raw IntPtr, plus the port
        /// index and an int event word in the EV_* bit layout.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComCallUserEventProc(PUSEREVENTPROC lpEventProc, int Com, int dwSComEvent);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComCallUserEventProc(IntPtr lpEventProc, int Com, int dwSComEvent);
        /// <summary>
        /// Three typed overloads and an IntPtr one bind the same ComDelegate export. The C#
        /// argument type decides which delegate type is marshalled and returned, and each delegate
        /// passed in follows the lifetime rule described at ComGetSetEventProc.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern PUSEREVENTPROC ComDelegate(int Com, int dwType, IntPtr hWnd, PUSEREVENTPROC pEventProc);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern PFILEINFOPROC ComDelegate(int Com, int dwType, IntPtr hWnd, PFILEINFOPROC pEventProc);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern PCONNECTINFOPROC ComDelegate(int Com, int dwType, IntPtr hWnd, PCONNECTINFOPROC pEventProc);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern IntPtr ComDelegate(int Com, int dwType, IntPtr hWnd, IntPtr pEventProc);
        /// <summary>
        /// RS_ReportPlug and RS_GuardNetworkStatus accept a PPLUGINFOPROC delegate, an IntPtr and,
        /// for the latter, a ref int. A delegate handed in for later notifications has to stay
        /// referenced by the caller for the whole time it may be called.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_ReportPlug(int dwFunctionCode, PPLUGINFOPROC pPlugEventProc);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_ReportPlug(int dwFunctionCode, IntPtr pPlugEventProc);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_GuardNetworkStatus(int dwFunctionCode, PPLUGINFOPROC pParam);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_GuardNetworkStatus(int dwFunctionCode, IntPtr pParam);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_GuardNetworkStatus(int dwFunctionCode, ref int pParam);
        /// <summary>
        /// pTimeOut is ref int, so the native side can write a new value into the caller's
        /// variable. A local that is reused must be reset before each call.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComAcceptClient(int ServerCom, ref int pTimeOut);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern IntPtr ComShareableHandle(IntPtr hConnection, SHARED_HANDLE_INFO dwInfo);
        /// <summary>
        /// The int mask takes the EV_* bits, e.g. STDEVENTMASK (1533), and cEventChar is a single
        /// byte. The Ex forms take a TEVENTDATA by ref, or IntPtr.Zero through the IntPtr overload.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComGetSetEventMask(int Com, int dwNewEventMask, byte cEventChar);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComGetSetEventMaskEx(int Com, int dwNewEventMask, ref TEVENTDATA EventData);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComGetSetEventMaskEx(int Com, int dwNewEventMask, IntPtr NoEventData);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComGetSetPriority(ref byte lpPriority);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComBreakOn(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComBreakOff(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComModemState(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComLineState(int Com);
        /// <summary>
        /// The DTR and RTS lines each have a separate On and Off call taking only the port index.
        /// ComStateDTR and ComStateRTS below read them back as bytes.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComDTROn(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComDTROff(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComRTSOn(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComRTSOff(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComStateDTR(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComStateRTS(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComStateCTS(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComStateDSR(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComStateDCD(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComStateRI(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComStateDeltaCTS(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComStateDeltaDSR(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComStateDeltaDCD(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComStateDeltaRI(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComGetCharTime(int Com);
        /// <summary>
        /// Enter and Leave are separate calls. A try/finally around the code between them keeps
        /// them balanced when managed code in between throws.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComEnterCritSec();
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComLeaveCritSec();
        /// <summary>
        /// ComEnterCritPortSec and ComLeaveCritPortSec take the port as a byte, unlike the int Com
        /// elsewhere. Indices 0 to 254 fit, and an int index needs an explicit (byte) cast.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComEnterCritPortSec(byte Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void ComLeaveCritPortSec(byte Com);
        /// <summary>
        /// The Peek and Poke calls address an offset with the byte Bofs, so offsets are limited to
        /// 0 to 255. The width is chosen by the function: byte, short word, int long, or IntPtr for
        /// pointers and handles.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComPeekByte(int Com, byte Bofs);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern short ComPeekWord(int Com, byte Bofs);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int ComPeekLong(int Com, byte Bofs);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern IntPtr ComPeekPointer(int Com, byte Bofs);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern IntPtr ComPeekHandle(int Com, byte Bofs);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComPokeByte(int Com, byte Bofs, byte data);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComPokeWord(int Com, byte Bofs, short data);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComPokeLong(int Com, byte Bofs, int data);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComPokePointer(int Com, byte Bofs, IntPtr data);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComPokeHandle(int Com, byte Bofs, IntPtr data);
        /// <summary>
        /// SC_MoveMemory works on raw IntPtr addresses and an int byte count, with no bounds known
        /// to the managed side. Both blocks must already be allocated for dwAmountBytes bytes.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern IntPtr SC_MoveMemory(IntPtr pDest, IntPtr pSource, int dwAmountBytes);
        /// <summary>
        /// The bool parameters marshal by default as 4-byte Win32 BOOL values (0 or 1). Each byte
        /// array travels with its own count argument.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int SC_MemPos(byte[] AllBytes, int dwAllBytesCount, byte[] SearchBytes, int dwSearchBytesCount, bool bHonorCase, bool bHonowWildCard);

        // SCMON.DLL
        [DllImport(strSCMONDLLName, ExactSpelling = true)]
        public static extern int RS_MonitorData(int Com, int dwFunction, byte[] lpBuffer, ref int lpdwCount);
        /// <summary>
        /// The four RS_MonitorData overloads cover byte[] or IntPtr for the buffer and ref int or
        /// IntPtr for the count. A caller can therefore omit either pointer with IntPtr.Zero. The
        /// ref count is read and can be rewritten by the native side.
        /// </summary>
        [DllImport(strSCMONDLLName, ExactSpelling = true)]
        public static extern int RS_MonitorData(int Com, int dwFunction, IntPtr lpBuffer, ref int lpdwCount);
        [DllImport(strSCMONDLLName, ExactSpelling = true)]
        public static extern int RS_MonitorData(int Com, int dwFunction, byte[] lpBuffer, IntPtr lpdwCount);
        [DllImport(strSCMONDLLName, ExactSpelling = true)]
        public static extern int RS_MonitorData(int Com, int dwFunction, IntPtr lpBuffer, IntPtr lpdwCount);

        /// <summary>
        /// From here the declarations bind to supercom.dll again. RS_RXOnLine returns its character
        /// through ref byte, while RS_TXOnLine sends one by value.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_TXOnLine(int Com, byte SCh);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_RXOnLine(int Com, ref byte SCh);
        /// <summary>
        /// The InTime variants add an int WaitTime and return a byte result. RS_RXInTime stores the
        /// received character into the ref byte argument.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte RS_TXInTime(int Com, byte SCh, int WaitTime);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte RS_RXInTime(int Com, ref byte SCh, int WaitTime);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_Delay(int WaitTime);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte RS_GetYieldState();
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_SetYieldState(byte State);
        /// <summary>
        /// The XON and XOFF limits are shorts, read by RS_XONLimit and RS_XOFFLimit and written by
        /// the matching Set calls.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern short RS_XOFFLimit(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern short RS_XONLimit(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_SetXONLimit(int Com, short XONLimit);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_SetXOFFLimit(int Com, short XOFFLimit);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte RS_GetXONState(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_SetXONState(int Com, byte State);
        /// <summary>
        /// RS_UserBreak and RS_UserBreakPressed return bytes. RS_DisableUserBreak and
        /// RS_EnableUserBreak are separate calls, so a disable needs a matching enable on every
        /// exit path, including exceptions.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte RS_UserBreak();
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_DisableUserBreak();
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_EnableUserBreak();
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_UserBreakOption(int Option);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte RS_UserBreakPressed();
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte RS_ErrorState(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte RS_ModemState(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte RS_LineState(int Com);
        /// <summary>
        /// RS_TXCtlChar takes one control byte such as XON or ACK, plus two int wait bounds.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_TXCtlChar(int Com, byte SCh, int minWait, int maxWait);
        /// <summary>
        /// Len is a short, so one call covers at most 32767 bytes. RS_TXPInTimeEx takes an int
        /// length and an int result. Result is a ref short, written by the native side into the
        /// caller's variable.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_TXPacket(int Com, byte[] cPacket, short Len, ref short Result);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_TXQPacket(int Com, byte[] cPacket, short Len, ref short Result);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_TXPInTime(int Com, byte[] cPacket, short Len, int OneChTimeOut, ref short Result);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_TXPInTime(int Com, IntPtr cPacket, short Len, int OneChTimeOut, ref short Result);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_TXPInTimeEx(int Com, byte[] cPacket, int Len, int OneChTimeOut, ref int Result);
        /// <summary>
        /// The 9-bit senders take an int byte count and return int. RS_TXPacket9BitCond adds
        /// nPosOfModeByte, an int position in the buffer.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_TXPacket9Bit(int Com, byte[] cBuffer, int dwAmount, int OneChTimeOut);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_TXPacket9Bit(int Com, IntPtr pBuffer, int dwAmount, int OneChTimeOut);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_TXPacket9BitCond(int Com, byte[] cBuffer, int dwAmount, int OneChTimeOut, int nPosOfModeByte);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_TXPacket9BitCond(int Com, IntPtr pBuffer, int dwAmount, int OneChTimeOut, int nPosOfModeByte);
        /// <summary>
        /// The receive calls fill cPacket through a pointer. The array must hold at least Len
        /// bytes, and the count outcome comes back in the ref Result.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_RXPacket(int Com, byte[] cPacket, short Len, ref short Result);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_RXQPacket(int Com, byte[] cPacket, short Len, ref short Result);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_RXPInTime(int Com, byte[] cPacket, short Len, int OneChTimeOut, ref short Result);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_RXPInTimeEx(int Com, byte[] cPacket, int Len, int OneChTimeOut, ref int Result);
        /// <summary>
        /// RS_GetChkSum and RS_GetBCC take a short length, so they cover up to 32767 bytes, and
        /// return a single byte.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte RS_GetChkSum(byte[] cPacket, short Len);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte RS_GetBCC(byte[] cPacket, short Len);
        /// <summary>
        /// The CRC results come back through ref: a short for the 16-bit variants and an int for
        /// RS_GetCRC_CCITT32. A 16-bit CRC above 0x7FFF reads as a negative short, and (ushort)crc
        /// gives the unsigned value.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_GetCRC_CCITT(byte[] cPacket, short Len, ref short CRC);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_GetCRC_KERMIT(byte[] cPacket, short Len, ref short CRC);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_GetCRC16(byte[] cPacket, short Len, ref short CRC);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_GetCRC_CCITT32(byte[] cPacket, short Len, ref int CRC32);
        /// <summary>
        /// Do_CRC, Do_CRC16 and Do_CRC32 take the accumulator by ref and one byte by value. The
        /// same variable is carried from call to call while a buffer is fed byte by byte.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte Do_CRC(ref short crc, byte c);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte Do_CRC16(ref short crc, byte c);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte Do_CRC32(ref int crc32, byte c);
        /// <summary>
        /// The byte[] and ref int overload returns the data in lpRetBuffer and its length in
        /// lpdwRetLen. pTimeOut is also ref, so its value can change across the call. The IntPtr
        /// overloads let any of these pointers be IntPtr.Zero.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_WaitString(int Com, byte[] lpRetBuffer, ref int lpdwRetLen, byte[] lpDataToWait, int dwDataLen, ref int pTimeOut, int dwFlags);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_WaitString(int Com, IntPtr lpRetBuffer, IntPtr lpdwRetLen, byte[] lpDataToWait, int dwDataLen, IntPtr pTimeOut, int dwFlags);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_WaitString(int Com, byte[] lpRetBuffer, ref int lpdwRetLen, IntPtr lpDataToWait, IntPtr dwDataLen, IntPtr pTimeOut, int dwFlags);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_WaitString(int Com, IntPtr lpRetBuffer, IntPtr lpdwRetLen, IntPtr lpDataToWait, IntPtr dwDataLen, IntPtr pTimeOut, int dwFlags);
        /// <summary>
        /// The start and end markers each come with their own length, and dwMaxChars is a separate
        /// int. The received bytes and their count return through lpRetBuffer and the ref
        /// lpdwRetBufLen, and pTimeOut is ref as well.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_GetDataPacket(int Com, byte[] lpRetBuffer, ref int lpdwRetBufLen, byte[] pStartString, int dwStartLen, byte[] pEndString, int dwEndLen, int dwMaxChars, ref int pTimeOut);
        /// <summary>
        /// RS_GetDataPacketEx adds a PONDATAPACKETPROC delegate. Delegate arguments are kept alive
        /// by the marshaller only during the call, so any use after it returns needs a reference
        /// held by the caller.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_GetDataPacketEx(int Com, byte[] lpRetBuffer, ref int lpdwRetBufLen, byte[] pStartString, int dwStartLen, byte[] pEndString, int dwEndLen, int dwMaxChars, ref int pTimeOut, PONDATAPACKETPROC pOnDataPacket);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_GetSetDataPacketExOptions(int Com, int dwOptionBits);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte RS_LittleEndian();
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte RS_BigEndian();
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern short RS_SwapWord(short w);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_SwapDWord(int dw);
        /// <summary>
        /// RS_SingleToDWord and RS_DWordToSingle pass a float and an int by value across the native
        /// boundary.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_SingleToDWord(float fValue);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern float RS_DWordToSingle(int dwValue);
        /// <summary>
        /// TriggerAdd and TriggerDel take a byte array with an explicit length. TriggerSignaled
        /// writes the matching trigger into the buffer and its length into the ref int.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte TriggerAdd(int Com, byte[] pTriggerBuffer, int TriggerLen);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte TriggerDel(int Com, byte[] pTriggerBuffer, int TriggerLen);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte TriggerClear(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte TriggerSignaled(int Com, byte[] pTriggerBuffer, ref int pTriggerLen);
        /// <summary>
        /// The TriggerGet functions fill a caller-supplied buffer and report its length through ref
        /// int. The TriggerIs functions test a buffer and answer with a byte.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void TriggerGetZMODEM(int Id, byte[] pTriggerBuffer, ref int pTriggerLen);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void TriggerGetKERMIT(byte[] pTriggerBuffer, ref int pTriggerLen);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void TriggerGetEXMODEM(byte[] pTriggerBuffer, ref int pTriggerLen);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte TriggerIsEXMODEM(byte[] pTriggerBuffer, int TriggerLen);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte TriggerIsZMODEM(byte[] pTriggerBuffer, int TriggerLen);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte TriggerIsKERMIT(byte[] pTriggerBuffer, int TriggerLen);
        /// <summary>
        /// TriggersEXMODEM, TriggersKERMIT and TriggersZMODEM take the switch as a byte, for which
        /// IS_TRUE (1) and IS_FALSE (0) fit without a cast.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte TriggersEXMODEM(int Com, byte bSetTrigger);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte TriggersKERMIT(int Com, byte bSetTrigger);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte TriggersZMODEM(int Com, byte bSetTrigger);
        /// <summary>
        /// pszDestination is raw bytes, so it must include its own terminating zero byte for the
        /// native side to find the end.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_Dial(int Com, byte[] pszDestination);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte RS_Carrier(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_HangUp(int Com);
        /// <summary>
        /// RSH_HangUp and RHS_HangUp bind the same export RSH_HangUp, the second through
        /// EntryPoint. Either managed name makes the same native call.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RSH_HangUp(int Com);
        [DllImport(strDLLName, EntryPoint = "RSH_HangUp", ExactSpelling = true)]
        public static extern void RHS_HangUp(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RS_PickUp(int Com);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte RS_Ringing(int Com);
        /// <summary>
        /// InitString is handed over as raw bytes. HAYES_INIT_STRING and MODEM_SHARE_INIT_STRING
        /// already end with "\0", so Encoding.ASCII.GetBytes on either yields an array that carries
        /// the terminating zero byte.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RSH_ModemInit(int Com, byte[] InitString);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern void RSH_ModemWaitOK(int Com);
        /// <summary>
        /// RS_Connect takes the modem result buffer as byte[] or IntPtr, beside a PCONNECTINFOPROC
        /// delegate or an IntPtr.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte RS_Connect(int Com, int ConnectDelay, byte bCheckModemResult, byte[] pModemResult, PCONNECTINFOPROC pInfoProc);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte RS_Connect(int Com, int ConnectDelay, byte bCheckModemResult, IntPtr pModemResult, IntPtr pInfoProc);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_ConnectState(int Com);
        /// <summary>
        /// In the string overloads, UnmanagedType.LPStr makes the marshaller convert each string to
        /// ANSI and append the terminating zero. The byte[] overloads below leave that terminator
        /// to the caller. bRunThreaded is a byte flag, and CONNECT_THREAD_STARTED and
        /// CONNECT_THREAD_FAILED are among the named connect results. A PCONNECTINFOPROC passed to
        /// a call that returns while work goes on must stay referenced by the caller.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern int RS_ConnectEx(int Com, int ConnectDelay, byte bCheckModemResult, [MarshalAs(UnmanagedType.LPStr)] string lpszModemResult, PCONNECTINFOPROC pInfoProc, [MarshalAs(UnmanagedType.LPStr)] string lpszInitString, [MarshalAs(UnmanagedType.LPStr)] string lpszDestAddress, byte bRunThreaded);
        [DllImport(strDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern int RS_ConnectEx(int Com, int ConnectDelay, byte bCheckModemResult, [MarshalAs(UnmanagedType.LPStr)] string lpszModemResult, IntPtr pInfoProc, [MarshalAs(UnmanagedType.LPStr)] string lpszInitString, [MarshalAs(UnmanagedType.LPStr)] string lpszDestAddress, byte bRunThreaded);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_ConnectEx(int Com, int ConnectDelay, byte bCheckModemResult, byte[] lpszModemResult, PCONNECTINFOPROC pInfoProc, byte[] lpszInitString, byte[] lpszDestAddress, byte bRunThreaded);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_ConnectEx(int Com, int ConnectDelay, byte bCheckModemResult, byte[] lpszModemResult, IntPtr pInfoProc, byte[] lpszInitString, byte[] lpszDestAddress, byte bRunThreaded);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_ConnectEx(int Com, int ConnectDelay, byte bCheckModemResult, IntPtr lpszModemResult, IntPtr pInfoProc, byte[] lpszInitString, byte[] lpszDestAddress, byte bRunThreaded);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_ConnectEx(int Com, int ConnectDelay, byte bCheckModemResult, IntPtr lpszModemResult, IntPtr pInfoProc, IntPtr lpszInitString, IntPtr lpszDestAddress, byte bRunThreaded);
        /// <summary>
        /// RS_TAPIGetDeviceName takes lpdwBufferLen by ref, so the native side can write a length
        /// back into the caller's variable. The IntPtr overload can pass IntPtr.Zero for both the
        /// name and the length.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_TAPIGetDeviceName(int Com, int dwDeviceIndex, byte[] lpszDevName, ref int lpdwBufferLen);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_TAPIGetDeviceName(int Com, int dwDeviceIndex, IntPtr lpszDevName, IntPtr lpdwBufferLen);
        /// <summary>
        /// RS_OpenLink takes a configuration as raw bytes and returns an int. RS_CloseLink takes a
        /// port index, so the value from RS_OpenLink is what callers keep for later calls.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_OpenLink(byte[] pszConfigString);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_CloseLink(int Com);
        /// <summary>
        /// ComGetSetInUseBits takes dwAction as one of INUSE_BIT_GET (0), INUSE_BIT_SET (1) or
        /// INUSE_BIT_CLEAR (2), and dwBits as an OR of INUSE_* bits. For example, INUSE_HANGUP |
        /// INUSE_FILE_TRANSFER = 2 | 4 = 6.
        /// </summary>
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern byte ComGetSetInUseBits(int Com, int dwAction, int dwBits);
        [DllImport(strDLLName, ExactSpelling = true)]
        public static extern int RS_JobProcessing(int Com);

        // PROTOCOL.DLL
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern int RS_GetSetTFQ(int Com, ref QUEUEDATA lpQData);
        /// <summary>
        /// From here the declarations bind to PROTOCOL.DLL. RS_GetSetTFQ passes a QUEUEDATA by ref,
        /// which is copied back after the call, or a raw pointer through the IntPtr overload.
        /// </summary>
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern int RS_GetSetTFQ(int Com, IntPtr lpQData);
        /// <summary>
        /// Each single-protocol transfer has three overloads: a PFILEINFOPROC delegate, a
        /// PFILEINFOPROCPTR delegate, or a raw IntPtr that can be IntPtr.Zero. ErrorCode is ref
        /// int, so the native side can store a code in the caller's variable, e.g. one of the ERR*
        /// values from -9999 to -9987.
        /// </summary>
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_KERMIT(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROC pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_KERMIT(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROCPTR pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_KERMIT(int Com, byte[] pszFileName, ref int ErrorCode, IntPtr pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_ZMODEM(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROC pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_ZMODEM(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROCPTR pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_ZMODEM(int Com, byte[] pszFileName, ref int ErrorCode, IntPtr pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_YMODEM(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROC pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_YMODEM(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROCPTR pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_YMODEM(int Com, byte[] pszFileName, ref int ErrorCode, IntPtr pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_YMODEM_BATCH(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROC pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_YMODEM_BATCH(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROCPTR pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_YMODEM_BATCH(int Com, byte[] pszFileName, ref int ErrorCode, IntPtr pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_XMODEM(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROC pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_XMODEM(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROCPTR pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_XMODEM(int Com, byte[] pszFileName, ref int ErrorCode, IntPtr pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_XMODEMCRC(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROC pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_XMODEMCRC(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROCPTR pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_XMODEMCRC(int Com, byte[] pszFileName, ref int ErrorCode, IntPtr pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_ASCII(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROC pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_ASCII(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROCPTR pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_ASCII(int Com, byte[] pszFileName, ref int ErrorCode, IntPtr pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_BIN(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROC pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_BIN(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROCPTR pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_TXFile_BIN(int Com, byte[] pszFileName, ref int ErrorCode, IntPtr pInfoProc);
        /// <summary>
        /// CharSet.Ansi does not affect byte[] arguments, which pass as raw bytes in either case,
        /// so the file name needs its own terminating zero. Protocol is a short, like the
        /// PROTOCOL_* constants, e.g. PROTOCOL_ZMODEM = 5.
        /// </summary>
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern int RS_TXFileEx(int Com, short Protocol, byte[] pszFileName, PFILEINFOPROC pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern int RS_TXFileEx(int Com, short Protocol, byte[] pszFileName, PFILEINFOPROCPTR pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern int RS_TXFileEx(int Com, short Protocol, byte[] pszFileName, IntPtr pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern int RS_RXFileEx(int Com, short Protocol, byte[] pszFileName, PFILEINFOPROC pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern int RS_RXFileEx(int Com, short Protocol, byte[] pszFileName, PFILEINFOPROCPTR pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern int RS_RXFileEx(int Com, short Protocol, byte[] pszFileName, IntPtr pInfoProc);
        /// <summary>
        /// The receive declarations carry CharSet.Ansi and the single-protocol send ones do not.
        /// With byte[] file names and no string or char parameters, that difference does not change
        /// how the arguments are passed.
        /// </summary>
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_KERMIT(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROC pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_KERMIT(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROCPTR pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_KERMIT(int Com, byte[] pszFileName, ref int ErrorCode, IntPtr pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_ZMODEM(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROC pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_ZMODEM(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROCPTR pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_ZMODEM(int Com, byte[] pszFileName, ref int ErrorCode, IntPtr pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_YMODEM(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROC pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_YMODEM(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROCPTR pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_YMODEM(int Com, byte[] pszFileName, ref int ErrorCode, IntPtr pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_YMODEM_BATCH(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROC pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_YMODEM_BATCH(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROCPTR pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_YMODEM_BATCH(int Com, byte[] pszFileName, ref int ErrorCode, IntPtr pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_XMODEM(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROC pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_XMODEM(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROCPTR pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_XMODEM(int Com, byte[] pszFileName, ref int ErrorCode, IntPtr pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_XMODEMCRC(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROC pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_XMODEMCRC(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROCPTR pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_XMODEMCRC(int Com, byte[] pszFileName, ref int ErrorCode, IntPtr pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_ASCII(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROC pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_ASCII(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROCPTR pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_ASCII(int Com, byte[] pszFileName, ref int ErrorCode, IntPtr pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_BIN(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROC pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_BIN(int Com, byte[] pszFileName, ref int ErrorCode, PFILEINFOPROCPTR pInfoProc);
        [DllImport(strProtocolDLLName, ExactSpelling = true, CharSet = CharSet.Ansi)]
        public static extern byte RS_RXFile_BIN(int Com, byte[] pszFileName, ref int ErrorCode, IntPtr pInfoProc);
        /// <summary>
        /// RS_PackFileData and RS_UnPackFileData convert between a TFDATA passed by ref and a byte
        /// array. The array must be large enough for the packed form.
        /// </summary>
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern void RS_PackFileData(byte[] dest, ref TFDATA pFileData);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern void RS_UnPackFileData(ref TFDATA pFileData, byte[] src);
        /// <summary>
        /// RS_WaitLineClear takes the byte buffer direction (DIR_INC or DIR_OUT) and an int time.
        /// RS_CancelProtocol takes an int maxWait and returns a byte.
        /// </summary>
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern void RS_WaitLineClear(int Com, byte BufDir, int Timedelay);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_CancelProtocol(int Com, int maxWait);
        /// <summary>
        /// Both arguments of RS_ProtStatus are short, so the 65535-valued status constants need an
        /// unchecked short cast to -1. The bit values 1 to 8 pass as they are.
        /// </summary>
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern int RS_ProtStatus(int Com, short wNewStatus, short wNewValue);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern byte RS_GetFileData(ref TFDATA FData);
        /// <summary>
        /// dwFileOptions is an int, wide enough for the FO_* option bits up to FO_ZM_TXNORZ (bit
        /// 8).
        /// </summary>
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern int RS_GetSetFileOptions(int Com, int dwFileOptions);
        /// <summary>
        /// The packet sequence number is a byte. Incremented with ++ in default unchecked C# it
        /// wraps from 255 to 0. wDataCount is a short, so one packet's count is limited to 32767.
        /// </summary>
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern int RS_TXPXMODEM(int Com, byte[] pData, short wDataCount, byte PacketSeqNumber, int dwOptions, int ACKTimeout);
        [DllImport(strProtocolDLLName, ExactSpelling = true)]
        public static extern int RS_RXPXMODEM(int Com, byte[] pData, short wDataCount, byte PacketSeqNumber, int dwOptions, int OneCharTimeout);

        // Terminal.dll
        [DllImport(strTerminalDLLName, ExactSpelling = true)]
        public static extern byte RS_ANSIInit(int Com, ref TANSIDATA TermData);
        /// <summary>
        /// From here the declarations bind to Terminal.dll. Each Init call takes its terminal's
        /// data structure by ref, so the native side can fill it in and the changes are copied
        /// back.
        /// </summary>
        [DllImport(strTerminalDLLName, ExactSpelling = true)]
        public static extern byte RS_VT52Init(int Com, ref TVT52DATA TermData);
        /// <summary>
        /// This second RS_VT52Init is bound through EntryPoint to RS_TTYInit. Passing a TTTYDATA
        /// therefore calls the TTY initialiser although the managed name says VT52, with overload
        /// resolution on the structure type choosing the export.
        /// </summary>
        [DllImport(strTerminalDLLName, EntryPoint = "RS_TTYInit", ExactSpelling = true)]
        public static extern byte RS_VT52Init(int Com, ref TTTYDATA TermData);
        /// <summary>
        /// The three Read functions return the character through ref byte and a byte result, one
        /// per terminal flavour.
        /// </summary>
        [DllImport(strTerminalDLLName, ExactSpelling = true)]
        public static extern byte RS_ANSIRead(int Com, ref byte RCh);
        [DllImport(strTerminalDLLName, ExactSpelling = true)]
        public static extern byte RS_VT52Read(int Com, ref byte RCh);
        [DllImport(strTerminalDLLName, ExactSpelling = true)]
        public static extern byte RS_TTYRead(int Com, ref byte RCh);
        /// <summary>
        /// Each RS_TranslateTo* exists twice: with a TSCRPOS by ref for cursor positions, or with
        /// an IntPtr pVal for other values or IntPtr.Zero. The translated sequence is written into
        /// the caller's byte array.
        /// </summary>
        [DllImport(strTerminalDLLName, ExactSpelling = true)]
        public static extern byte RS_TranslateToANSI(TANSITERMCMD Cmd, ref TSCRPOS XYPos, byte[] ANSIString);
        [DllImport(strTerminalDLLName, ExactSpelling = true)]
        public static extern byte RS_TranslateToVT52(TVT52TERMCMD Cmd, ref TSCRPOS XYPos, byte[] VT52String);
        [DllImport(strTerminalDLLName, ExactSpelling = true)]
        public static extern byte RS_TranslateToTTY(TTTYTERMCMD Cmd, ref TSCRPOS XYPos, byte[] TTYString);
        [DllImport(strTerminalDLLName, ExactSpelling = true)]
        public static extern byte RS_TranslateToANSI(TANSITERMCMD Cmd, IntPtr pVal, byte[] ANSIString);
        [DllImport(strTerminalDLLName, ExactSpelling = true)]
        public static extern byte RS_TranslateToVT52(TVT52TERMCMD Cmd, IntPtr pVal, byte[] VT52String);
        [DllImport(strTerminalDLLName, ExactSpelling = true)]
        public static extern byte RS_TranslateToTTY(TTTYTERMCMD Cmd, IntPtr pVal, byte[] TTYString);
        /// <summary>
        /// RS_ANSIGetXY fills the caller's TSCRPOS through ref and returns a byte result.
        /// </summary>
        [DllImport(strTerminalDLLName, ExactSpelling = true)]
        public static extern byte RS_ANSIGetXY(int Com, ref TSCRPOS ScrPos);
        #endregion
    }
}
