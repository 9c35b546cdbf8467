using System;
using System.Runtime.InteropServices;

namespace SYRAVIO.Comm
{
    public partial class SuperCom
    {
        public class P3964
        {
            /// <summary>
            /// TQ_MASTER and the default TQ are both 550, so the default matches the master value
            /// rather than TQ_SLAVE.
            /// </summary>
            public const int TQ_MASTER = 550;
            public const int TQ_SLAVE = 2000;

            //default parameter
            public const int TQ = 550;
            public const int TZ = 200;

            // Fehlercodes, werden zurückgegeben wenn ein Fehler auftritt
            public const int ERRSTX = -9000;    //Sync-Character DLE (1010H) or NAK fehlt
            public const int ERRDATA = -9001;    // Datenfehler wenn Block von Übertragungsleitung empfangen wird
            public const int ERRBUFFULL = -9002;    // Block zu groß, Empfangspuffer zu klein!
            public const int ERRREK = -9003;    // REK-Überschreitung
            public const int ERRMASTER = -9004;    // Partner sendet auch, Master-Konflikt
            public const int ERRNAK = -9005;    // negative Quittung vom Programm,TX-Block wurde trotzdem übertragen , 3964R-Prozedur muß von Datenendgerät aufgerufen werden um Fehler zu beseitigen
            public const int ERRDUPLEX = -9006;    // Versuch in beide Richtungen zu senden oder zu empfangen
            public const int ERRPARAM = -9007;    // Parameterfehler
            public const int ERRUSERBREAK = -9008;    // User brach ab

            /// <summary>
            /// A job was queued when the result is 0; queueing failed when it is ERR_JOB_FAILED.
            /// </summary>
            public const int ERR_JOB_ADDED = 0;
            public const int ERR_JOB_FAILED = -9011;

            // Job Codes
            public const int JOB_RK512_READ = 1;
            public const int JOB_RK512_WRITE = 2;
            public const int JOB_TX3964 = 20;
            public const int JOB_RX3964 = 21;
            public const int JOB_RX3964_LOOP = 22;

            public const int JOB_STATUS_NOP = 0;
            public const int JOB_STATUS_IDLE = 1;
            public const int JOB_STATUS_BUSY = 2;
            public const int JOB_STATUS_ENDED = 3;    // Job is ended, see ErrorCode for success

            // Flags
            public const short FLAG_3964_SUPPORT_EVENT = unchecked((short)0x8001);
            public const short FLAG_3964_SUPPORT_NONBLOCKING = unchecked((short)0x8002);

            public const short FLAG_3964_GETJOBCOUNT = unchecked((short)0x8004);
            public const short FLAG_3964_CLEARJOBQUEUE = unchecked((short)0x8008);
            public const short FLAG_3964_STOPJOBQUEUE = unchecked((short)0x8010);
            public const short FLAG_3964_GETJOB = unchecked((short)0x8020);

            /// <summary>
            /// BREAK3964 and BREAK_INDUSTRIAL share the value -1.
            /// </summary>
            public const int BREAK3964 = -1;
            public const int BREAK_INDUSTRIAL = -1;

            // Events
            public const int EV_3964_SYN_OK = 0x01;    //3964-DLL hat zuletzt STX-Received rückgemeldet
            public const int EV_3964_SYN_RETRY = 0x02;    //3964-DLL hat zuletzt ein STX-Retry gemeldet
            public const int EV_3964_SYN_MASTER = 0x04;    //Master-Repeat bzw. WAIT ON Bestätigt
            public const int EV_3964_SYN_TIMEOUT = 0x08;    //3964-DLL hat zuletzt ein SYN-TimeOut gemeldet
            public const int EV_3964_RX_PACKET = 0x10;    //Job für 3964(R) empfangen
            public const int EV_3964_TX_PACKET = 0x20;    //Job für 3964(R) gesendet
            public const int EV_3964_ACK = 0x40;    //Telegramm positiv quittiert
            public const int EV_3964_NAK = 0x80;    //Telegramm negativ quittiert
            public const int EV_3964_JOB = 0x100;   //Job fertig gestellt
            /// <summary>
            /// The FROM_TX and FROM_RX bits sit far above the event bits so they can be ORed onto
            /// any of them to show the direction.
            /// </summary>
            public const int EV_3964_FROM_TX = 0x10000000;  //Wenn 3964_TX_PACKET auch von Rx kommen könnte
            public const int EV_3964_FROM_RX = 0x20000000;  //Wenn 3964_RX_PACKET auch von Tx kommen k#nnte

            /// <summary>
            /// These repeat the EV_3964 values without the prefix; both sets must be kept equal.
            /// </summary>
            public const int EV_SYN_OK = 0x01;	//3964-DLL hat zuletzt STX-Received rückgemeldet
            public const int EV_SYN_RETRY = 0x02;	//3964-DLL hat zuletzt ein STX-Retry gemeldet
            public const int EV_SYN_MASTER = 0x04;	//Master-Repeat bzw. WAIT ON Bestätigt
            public const int EV_SYN_TIMEOUT = 0x08;	//3964-DLL hat zuletzt ein SYN-TimeOut gemeldet
            public const int EV_RX_PACKET = 0x10;	//Job für 3964(R) empfangen
            public const int EV_TX_PACKET = 0x20;	//Job für 3964(R) gesendet
            public const int EV_ACK = 0x40;  //Telegramm positiv quitiert
            public const int EV_NAK = 0x80;	//Telegramm negativ quitiert
            public const int EV_FROM_TX = 0x10000000; //Wenn 3964_TX_PACKET auch von Rx kommen k#nnte
            public const int EV_FROM_RX = 0x20000000; //Wenn 3964_RX_PACKET auch von Tx kommen könnte

            /// <summary>
            /// Each memory area type is sent as a single ASCII letter; these are the byte values
            /// passed as wType to RS_RK512Read and RS_RK512Write.
            /// </summary>
            public const byte RK512_TYPE_OUTPUT = (byte)'A';
            public const byte RK512_TYPE_INPUT = (byte)'E';
            public const byte RK512_TYPE_MB = (byte)'M';
            public const byte RK512_TYPE_P = (byte)'P';
            public const byte RK512_TYPE_EP = (byte)'Q';

            public const byte RK512_TYPE_SYSTEM = (byte)'B';
            public const byte RK512_TYPE_DB = (byte)'D';
            public const byte RK512_TYPE_TIMER = (byte)'T';
            public const byte RK512_TYPE_MEMORY = (byte)'S';

            public const byte RK512_TYPE_EDB = (byte)'X';
            public const byte RK512_TYPE_COUNTER = (byte)'Z';

            [DllImport("P_3964R.dll", EntryPoint = "RS_3964Version")]
            public static extern short RS_3964Version();

            [DllImport("P_3964R.dll")]
            public static extern void RS_SetTQTZ(int Com, int NewTQ, int NewTZ);

            [DllImport("P_3964R.dll")]
            public static extern void RS_SetMZ1MZ2(int Com, short NewMZ1, short NewMZ2);

            /// <summary>
            /// wCount is a short, so a telegram longer than 32767 bytes cannot be passed; the byte
            /// result is the driver's success flag and ErrorCode receives one of the ERR codes.
            /// </summary>
            [DllImport("P_3964R.dll")]
            public static extern byte RS_TX3964R(int Com, byte[] cTx, short wCount, ref int ErrorCode, byte last, byte DK3964R, byte Master);

            /// <summary>
            /// wCount goes in as the buffer size and comes back as the number of bytes received, so
            /// cRx must be at least that long.
            /// </summary>
            [DllImport("P_3964R.dll")]
            public static extern byte RS_RX3964R(int Com, byte[] cRx, ref short wCount, ref int ErrorCode, int WaitTime, ref byte last, byte DK3964R);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_TXRK512(int Com, byte[] cTx, short wCount, byte[] cRx, ref short RXCount, ref int ErrorCode, byte DK3964R, byte Master);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RXRK512(int Com, byte[] cRx, ref short wCount, ref int ErrorCode, int WaitTime, byte DK3964R, byte Master, ref byte Reaction);

            /// <summary>
            /// TXCount is a byte, so at most 255 request bytes can be sent in one call.
            /// </summary>
            [DllImport("P_3964R.dll")]
            public static extern byte RS_FETCH_RK512(int Com, byte[] cTx, byte TXCount, byte[] cRx, ref short RXCount, ref int ErrorCode, int WaitTime, byte DK3964R, byte Master);

            [DllImport("P_3964R.dll")]
            [CLSCompliant(false)]
           public static extern byte RS_GetADSAPIConfig(int Com, ref ADSAPICONFIG lpConfig);

            [DllImport("P_3964R.dll")]
            [CLSCompliant(false)]
            public static extern byte RS_SetADSAPIConfig(int Com, ref ADSAPICONFIG lpConfig);
            
            [DllImport("P_3964R.dll")]
           public static extern int RS_RK512_GetErrorCode(int Com);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512Read(int Com, short wType, short wAddress, short wSize, byte[] lpRetBuffer);
            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_DataModuleRead(int Com, short wDataModule, short wStartAddress, short wSize, byte[] lpRetBuffer);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_ExtDataModuleRead(int Com, short wExtDataModule, short wStartAddress, short wSize, byte[] lpRetBuffer);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_InputRead(int Com, short wStartAddress, short wSize, byte[] lpRetBuffer);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_OutputRead(int Com, short wStartAddress, short wSize, byte[] lpRetBuffer);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_MBRead(int Com, short wStartAddress, short wSize, byte[] lpRetBuffer);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_PeripheralRead(int Com, short wStartAddress, short wSize, byte[] lpRetBuffer);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_ExtPeripheralRead(int Com, short wStartAddress, short wSize, byte[] lpRetBuffer);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_CounterRead(int Com, short wStartAddress, short wSize, byte[] lpRetBuffer);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_TimerRead(int Com, short wStartAddress, short wSize, byte[] lpRetBuffer);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_SystemRead(int Com, short wStartAddress, short wSize, byte[] lpRetBuffer);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_MemoryRead(int Com, short wStartAddress, short wSize, byte[] lpRetBuffer);

            /// <summary>
            /// lpwSize is passed by reference, so the driver can change the count the caller passed
            /// in.
            /// </summary>
            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512Write(int Com, short wType, short wAddress, byte[] lpRetBuffer, ref short lpwSize);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_DataModuleWrite(int Com, short wDataModule, short wStartAddress, byte[] lpBuffer, ref short lpwSize);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_ExtDataModuleWrite(int Com, short wExtDataModule, short wStartAddress, byte[] lpBuffer, ref short lpwSize);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_InputWrite(int Com, short wStartAddress, byte[] lpBuffer, ref short lpwSize);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_OutputWrite(int Com, short wStartAddress, byte[] lpBuffer, ref short lpwSize);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_MBWrite(int Com, short wStartAddress, byte[] lpBuffer, ref short lpwSize);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_PeripheralWrite(int Com, short wStartAddress, byte[] lpBuffer, ref short lpwSize);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_ExtPeripheralWrite(int Com, short wStartAddress, byte[] lpBuffer, ref short lpwSize);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_CounterWrite(int Com, short wStartAddress, byte[] lpBuffer, ref short lpwSize);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_TimerWrite(int Com, short wStartAddress, byte[] lpBuffer, ref short lpwSize);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_SystemWrite(int Com, short wStartAddress, byte[] lpBuffer, ref short lpwSize);

            [DllImport("P_3964R.dll")]
            public static extern byte RS_RK512_MemoryWrite(int Com, short wStartAddress, byte[] lpBuffer, ref short lpwSize);

            /// <summary>
            /// Returns the event bits of the driver's last callback for this port; test them
            /// against the EV_3964 masks, and they may be combined with EV_3964_FROM_TX or
            /// EV_3964_FROM_RX.
            /// </summary>
            public static int Get3964EventCode(int Com)
            {
                ADSAPICONFIG cfg = new ADSAPICONFIG();
                // The return value is ignored, so on failure the event code of the
                // zero-initialised structure, 0, is returned.
                RS_GetADSAPIConfig(Com, ref cfg);
                return cfg.dwEvents;
            }

            public static long Get3964JobQueueCount(int Com)
            {
                ADSAPICONFIG cfg = new ADSAPICONFIG();
                // The flag bit tells the driver to report the queue length in dwRes4 instead of
                // only returning the configuration; unchecked keeps the 0x8004 bit pattern when
                // the negative short becomes ushort.
                cfg.wFlags = unchecked((ushort)FLAG_3964_GETJOBCOUNT);
                // A driver result other than 1 is reported as an empty queue, so a failed call
                // cannot be told apart from zero queued jobs.
                if (RS_GetADSAPIConfig(Com, ref cfg) == 1)
                    return cfg.dwRes4;
                else
                    return 0;
            }

            public static bool Clear3964JobQueue(int Com)
            {
                ADSAPICONFIG cfg = new ADSAPICONFIG();
                // The same GetConfig entry point carries the clear command, selected only by this
                // flag bit in wFlags.
                cfg.wFlags = unchecked((ushort)FLAG_3964_CLEARJOBQUEUE);
                // Returns true only when the driver returns exactly 1.
                if (RS_GetADSAPIConfig(Com, ref cfg) == 1)
                    return true;
                else
                    return false;
            }

            /// <summary>
            /// Pack = 1 fixes the field order and offsets to the byte layout the native driver
            /// expects; reordering, adding or resizing fields shifts every later field and corrupts
            /// the exchange.
            /// </summary>
            [StructLayout(LayoutKind.Sequential, Pack = 1)]
            [CLSCompliant(false)]
            public struct ADSAPICONFIG
            {
                public byte bUseBCC;       // Boolean parameter, 1 byte
                public byte bIsMaster;     // Boolean parameter, 1 byte
                public short MZ1;
                public short MZ2;
                /// <summary>
                /// wRes1 fills the two bytes after MZ2 so that TZ starts on a four-byte boundary
                /// even with Pack = 1.
                /// </summary>
                public short wRes1;                // used for padding
                public int TZ;
                public int TQ;
                public int ErrorCode;
                public int ACKTimeOut;
                public short wCPU;                 // read: CPU type to connect
                public short wKMByte;              // read: Memory Map Byte to connect
                public short wKMBit;               // read: Memory Map Bit to connect
                /// <summary>
                /// A ushort is used so the FLAG_3964 values, all with the high bit 0x8000 set, can
                /// be stored bit for bit.
                /// </summary>
                public ushort wFlags;   // read: Special Flags for New Functionality
                public short wRes2;                // read; used for paddings in this structure
                public short wRes3;                // read; used for paddings in this structure
                public int dwEvents;   // Event Code of Last callback
                public int dwRes3;                 // Reserved
                /// <summary>
                /// Holds the queue length after a call made with FLAG_3964_GETJOBCOUNT.
                /// </summary>
                public int dwRes4;                 // Reserved
                /// <summary>
                /// IntPtr is 4 or 8 bytes depending on process bitness, so the structure size
                /// differs between 32 and 64 bit processes and must match the bitness of the loaded
                /// driver.
                /// </summary>
                public IntPtr pRes;                 // Reserved
                /// <summary>
                /// Points into driver memory laid out like TJOB3964RK512; it is only read here and
                /// never freed.
                /// </summary>
                public IntPtr pJobData;             // Pointer to JOB Structure

            }


            /// <summary>
            /// The offsets are fixed explicitly so the header matches the native job record; dwRes1
            /// and bReaction share offset 44, and dwRes2 and TimeOut share 48, so each pair holds
            /// one value under two names.
            /// </summary>
            [StructLayout(LayoutKind.Explicit)]
            public struct TJOB3964RK512
            {
                [FieldOffset(0)]
                public int dwStructSize;
                [FieldOffset(4)]
                public int Com;

                [FieldOffset(8)]
                public int dwType;
                [FieldOffset(12)]
                public int dwAddress;
                [FieldOffset(16)]
                public int dwSize;

                [FieldOffset(20)]
                public int b3964Last;
                [FieldOffset(24)]
                public int bDK3964R;
                [FieldOffset(28)]
                public int bMaster;

                [FieldOffset(32)]
                public int dwJobAction;
                [FieldOffset(36)]
                public int dwStatus;

                [FieldOffset(40)]
                public int ErrorCode;
                [FieldOffset(44)]
                public int dwRes1;
                [FieldOffset(44)]
                public int bReaction;
                [FieldOffset(48)]
                public int dwRes2;
                [FieldOffset(48)]
                public int TimeOut;

                /// <summary>
                /// A managed array reference cannot be filled by marshalling at this offset; the
                /// payload is copied in by hand in the ADSAPI constructor.
                /// </summary>
                [FieldOffset(52)]
                public byte[] Buffer;

            };

            /// <summary>
            /// Same fields in the same order as TJOB3964RK512, but with sequential layout and
            /// without the overlaid bReaction and TimeOut names.
            /// </summary>
            public struct TJOB3964RK512_A
            {
                public int dwStructSize;
                public int Com;

                public int dwType;
                public int dwAddress;
                public int dwSize;

                public int b3964Last;
                public int bDK3964R;
                public int bMaster;

                public int dwJobAction;
                public int dwStatus;

                public int ErrorCode;
                public int dwRes1;
                public int dwRes2;

                public byte[] Buffer;
            };

            [CLSCompliant(false)]
            public class ADSAPI
            {
                private int m_CommId;
                public ADSAPICONFIG Config;
                public TJOB3964RK512 JobData;

                /// <summary>
                /// Takes a snapshot of the driver configuration and of the finished job for one
                /// port at construction time; later driver events are not reflected in this object.
                /// </summary>
                public ADSAPI(int Com)
                {
                    m_CommId = Com;
                    Config = new ADSAPICONFIG();
                    // wFlags is cleared so that this call only fetches the configuration and none
                    // of the job queue actions selected by the FLAG_3964 bits is triggered.
                    Config.wFlags = 0;
                    RS_GetADSAPIConfig(m_CommId, ref Config);
                    // Job data is read only when the last event carries the EV_3964_JOB bit and
                    // the driver supplies a job pointer; otherwise JobData stays default with a
                    // null Buffer.
                    if (BitsSet(Config.dwEvents, SuperCom.P3964.EV_3964_JOB) && Config.pJobData != IntPtr.Zero)
                    {
                        // The managed byte[] Buffer field cannot be marshalled, so the header
                        // fields are read one by one at their fixed offsets and the payload is
                        // copied byte by byte afterwards from the offset that field holds in the
                        // managed layout.
                        JobData = new TJOB3964RK512();
                        JobData.dwStructSize = Marshal.ReadInt32(Config.pJobData, 0);
                        JobData.Com = Marshal.ReadInt32(Config.pJobData, 4);
                        JobData.dwType = Marshal.ReadInt32(Config.pJobData, 8);
                        JobData.dwAddress = Marshal.ReadInt32(Config.pJobData, 12);
                        JobData.dwSize = Marshal.ReadInt32(Config.pJobData, 16);
                        JobData.b3964Last = Marshal.ReadInt32(Config.pJobData, 20);
                        JobData.bDK3964R = Marshal.ReadInt32(Config.pJobData, 24);
                        JobData.bMaster = Marshal.ReadInt32(Config.pJobData, 28);
                        JobData.dwJobAction = Marshal.ReadInt32(Config.pJobData, 32);
                        JobData.dwStatus = Marshal.ReadInt32(Config.pJobData, 36);
                        JobData.ErrorCode = Marshal.ReadInt32(Config.pJobData, 40);
                        JobData.dwRes1 = Marshal.ReadInt32(Config.pJobData, 44);
                        JobData.dwRes2 = Marshal.ReadInt32(Config.pJobData, 48);
                        if (JobData.dwSize > 0)
                        {
                            JobData.Buffer = new byte[JobData.dwSize];
                            IntPtr ptr = Config.pJobData;
                            // The copy starts at the managed offset of Buffer, which the
                            // FieldOffset attribute fixes at 52, so the native job record is read
                            // as 52 header bytes followed directly by dwSize payload bytes.
                            int ofs = (int)Marshal.OffsetOf(typeof(TJOB3964RK512), "Buffer");
                            // The loop reads exactly dwSize bytes; a dwSize of zero or below
                            // leaves Buffer unset, so callers must check Buffer for null before
                            // using it.
                            for (int i = 0; i < JobData.dwSize; i++)
                            {
                                JobData.Buffer[i] = Marshal.ReadByte(ptr, ofs + i);
                            }

                        }
                    }
                }


            }
        }

        public partial class PAS511
        {

            public const int DEFAULT_AS511_TIMEOUT = 550;
            /// <summary>
            /// A data module header is five words, ten bytes, long.
            /// </summary>
            public const int DBHEADERWORDSIZE = 5;

            //Datenbaustein - Identifier
            public const byte DMID_DB = 1;    //normale DM
            public const byte DMID_SB = 2;    //Systemdatenbaustein
            public const byte DMID_PB = 4;    //Taktmerkerdatenbaustein
            public const byte DMID_FX = 5;    //normale DX
            public const byte DMID_FB = 8;    //Flags
            public const byte DMID_DX = 12;    //Master-Slave DM (PII)
            public const byte DMID_OB = 16;    //Organisationsbausteine

            // Fehlercodes, werden zurückgegeben wenn ein Fehler auftritt
            public const int ERRSTX = -9000;    //Sync-Character DLE (1010H) or NAK fehlt
            public const int ERRDATA = -9001;    // Datenfehler wenn Block von Übertragungsleitung empfangen wird
            public const int ERRBUFFULL = -9002;    // Block zu groß, Empfangspuffer zu klein!
            /// <summary>
            /// AS511 reuses the 3964 error numbers, but -9004 carries a different meaning here than
            /// ERRMASTER in P3964.
            /// </summary>
            public const int ERRMASTER = -9004;    // 3964R-Prozedur läuft schon auf anderem Kanal
            public const int ERRNAK = -9005;    // AS-L1-Telegramm wurde vom Partner abgelehnt, illegales AS-Protokoll durch Programmfehler
            public const int ERRPARAM = -9007;    // Parameterfehler
            public const int ERRFUNC = -9050;    // falsche Function Number in Response
            public const int ERRBREAK = -9051;    // Fehler beim Empfang des 3964- Bus-Breaks

            public const int RC_FUNC_UNKNOWN = 3;    // unbekannte Function Number
            public const int RC_FUNC_NOMEM = 4;    // Laden nicht möglich, zu wenig Speicherplatz
            public const int RC_FUNC_DBEXISTS = 5;    // Laden nicht möglich, DM ist bereits vorhanden
            public const int RC_FUNC_DBEXISTSEPROM = 6;    // Laden nicht möglich, DM ist schon im EPROM
            public const int RC_FUNC_DBCANCREATE = 9;    // Laden nicht möglich, obwohl RAM ausreicht!(Programmfehler bei der Speicheranordnung!)
            public const int RC_FUNC_WRONGMODE = 13;    // RUN-Mode nicht möglich, falscher verwendeter Speicher
            public const int RC_FUNC_DBMISSING = 20;    // DM ist gar nicht vorhanden
            /// <summary>
            /// Success is reported as 22, not 0, so a check against zero does not detect success.
            /// </summary>
            public const int RC_FUNC_OK = 22;    // Funktion erfolgreich

            // AS511 Function Numbers
            public const byte FUNC_ADDR_WR = 3;
            public const byte FUNC_ADDR_RD = 4;
            public const byte FUNC_DM_TESTMEM = 5;
            public const byte FUNC_DM_READ = 6;
            public const byte FUNC_MEM_COMPRESS = 7;
            public const byte FUNC_DM_CREATE = 8;
            public const byte FUNC_GET_SYSPAR = 24;
            public const byte FUNC_GET_DM_INFO = 26;
            public const byte FUNC_GET_DIRECTORY = 27;

            // Statuscodes
            public const byte AS_STATE_IDLE = 0;
            public const byte AS_STATE_STX = 1;
            public const byte AS_STATE_FUNCTION = 2;
            public const byte AS_STATE_DATA = 3;
            public const byte AS_STATE_DATA2 = 4;
            public const byte AS_STATE_ANSWER = 5;
            public const byte AS_STATE_WAITACK = 6;
            public const byte AS_STATE_PRE_DONE = 7;
            public const byte AS_STATE_DONE = 8;
            public const byte AS_STATE_BREAK = 9;
            public const byte AS_STATE_AG_SENDRETCODE = 10;
            public const byte AS_STATE_AG_DONE = 11;
            public const byte AS_STATE_WAITINGCOMPRESS = 12;
            public const byte AS_STATE_AG_STX = 13;

            // Options der Erweiterten Funktionen
            public const short AS_OPTION_CONVERT_DATA = 0x0001;    // wenn die Daten intel konvertiert werden sollen
            /// <summary>
            /// The byte size and word size options are separate bits, so only one of them should be
            /// set per call.
            /// </summary>
            public const short AS_OPTION_BYTE_SIZE_DATA = 0x0010;    // wenn die Größe der Daten in Bytes angegeben wird
            public const short AS_OPTION_WORD_SIZE_DATA = 0x0020;    // wenn die Größe der Daten in Worten angegeben wird


            [DllImport("P_AS511.dll", EntryPoint = "RS_AS511Version")]
            public static extern short RS_AS511Version();

            //* Diese Function dient dazu vom Default herunterzugehen.
            // * Man kann den Timeout und die Retrys der TX-Funktion nachträglich auf einen
            // * beliebigen Wert einstellen. Wenn statt 550ms z.B. 60000 ms für eine
            // * Schrittkette  übergeben werden, dann kommt der TimeOut auch nur alle 60
            // * sek

            [DllImport("P_AS511.dll")]
            public static extern void RS_AS511SetParams(int Com, int Timeout, short wRetry);

            /// <summary>
            /// Gibt Wortbreite der CPU zurück
            /// </summary>
            /// <param name="Com">unsigned int which shows the Com-Id</param>
            /// <returns>Returns the Word-Size or 0 if not set! ;)</returns>
            [DllImport("P_AS511.dll")]
            public static extern short RS_AS511GetCPUWordSize(int Com);


            // Funktion: fragt Programmiergerätetaugliche Systemdatenbausteine ab.

            // Parameter: wID   :    'to' = Betriebssystemtyp
            //            dwPar :    'no' = Betriebssystem Versionsnummer
            //            wFehle:   'fehle0' = Zahltei von    Fehler   0..255
            //            wFehl :   'fehler' = Zahltei von    Fehler 256..511
            //            *pRetCode      Returncode oder Fehlernummer

            [DllImport("P_AS511.dll")]
            public static extern byte RS_AS511GetSysPar(int Com, ref TSYSPAR lpSysPar, ref int lpRetCode);

            // Funktion: liest einen zusammenhängenden Variablenbereich einer bestimmten
            //           SPS über den angegebenen seriellen Kanal aus.

            // Parameter: nAdrLow     Startadresse des zu lesenden Variablenbereiches im Register
            //            nAdrHigh    Endadresse des zu lesenden Variablenbereiches im Register
            //            pRetBuffer  Pufferadresse zum Speichern der gelesenen Werte
            //            pRetCode      Returncode oder Fehlernummer

            // Rückgabe:  Returncode (1 wenn Befehl akzeptiert wurde)

            [DllImport("P_AS511.dll", EntryPoint = "RS_AS511AddrRead")]
            public static extern byte RS_AS511AddrRead(int Com, short wStartAddress, short wEndAddress, byte[] lpRetBuffer, ref int lpRetCode);

            // Funktion: schreibt einen zusammenhängenden Variablenbereich im Register
            //           einer bestimmten SPS über den angegebenen seriellen Kanal.

            // Parameter: nAdrLow     Startadresse des zu schreibenden Variablenbereiches im Register
            //            pOutBuffer  Pufferadresse der zu speichernden Werte
            //            nOutBufferCount Anzahl der auszugebenden Bytes (MUSS GERADE SEIN !!!)
            //            pRetCode      Returncode oder Fehlernummer

            // Rückgabe:  Returncode (1 wenn Befehl akzeptiert wurde)

            [DllImport("P_AS511.dll")]
            public static extern byte RS_AS511AddrWrite(int Com, short wStartAddress, byte[] lpOutBuffer, short wOutBufferCount, ref int lpRetCode);

            // Funktion: liest einen zusammenhängenden Variablenbereich einer bestimmten
            //           SPS über den angegebenen seriellen Kanal aus.

            // Parameter: wAddress Adresse	0= Eingang
            //										1= Ausgang
            //										2= Merker
            //										3= PII
            //										4= PIQ

            //				       wFrom      ab welchem Byte gelesen werden soll
            //			     	       wElementCount	Anzahl der zu lesenden Bytes
            //            pRetBuffer  Pufferadresse zum Speichern der gelesenen Werte
            //				 wOptions Wenn AS_OPTION_CONVERT_DATA gesetzt wird,
            //                         ist für den byte-weisen leser nichts zu beachten,
            //								 bei engere worten als bytes sind die daten intel.

            //            pwReadCount - Anzahl der gelesenen Bytes
            //            pRetCode      Returncode oder Fehlernummer

            [DllImport("P_AS511.dll")]
            public static extern byte RS_AS511AddrReadEx(int Com, short wAddress, short wFrom, short wElementCount, byte[] lpRetBuffer, short wOptions, ref int lpRetCode);

            // wAddress Adresse	0= Eingang
            //						 1= Ausgang
            //						 2= Merker
            //						 3= PII
            //						 4= PIQ

            // Funktion: schreibt einen zusammenhängenden Variablenbereich im Register
            //           einer bestimmten SPS über den angegebenen seriellen Kanal.

            // Parameter: wAddress Adresse  0= Eingang
            //				                1= Ausgang
            //                              2= Merker
            //                              3= PII
            //                              4= PIQ

            //            wFrom        ab welchem Byte geschrieben werden soll
            //            wElementCount   Anzahl der zu schreibenden Bytes (MUSS GERADE SEIN !!!)
            //            pOutBuffer   Pufferadresse der zu speichernden Werte

            //            wOptions     Wenn AS_OPTION_CONVERT_DATA gesetzt wird,
            //                         ist für den byte-weisen Schreiber nichts zu beachten,
            //                         bei engere worten als bytes werden die daten intel.-aufbereitet.

            //            pwReadCount - Anzahl der geschriebenen Bytes
            //            pRetCode      Returncode oder Fehlernummer

            // Rückgabe:  Returncode (1 wenn Befehl akzeptiert wurde)

            [DllImport("P_AS511.dll")]
            public static extern byte RS_AS511AddrWriteEx(int Com, short wAddress, short wFrom, short wElementCount, byte[] lpOutBuffer, short wOptions, ref int lpRetCode);

            // Funktion: fragt Infos über einen Datenbaustein ab.

            // Parameter: wID     'id' = Identity		1 = normale DM
            //									2 = DX mit Systemdaten
            //									4 = Flag DB
            //									5 = normale DX

            //            dwPar   'no' = Nummer des DB
            //            *pInfo  Pufferadresse des Info-Buffers
            //            *pRetCode      Returncode oder Fehlernummer

            [DllImport("P_AS511.dll")]
            public static extern byte RS_AS511GetDataModuleInfo(int Com, byte DM_Id, byte DM_Nr, IntPtr lpInfo, ref int lpRetCode);

            [DllImport("P_AS511.dll")]
            public static extern byte RS_AS511DataModuleRead(int Com, byte DM_Id, byte DM_Nr, IntPtr lpRetBuffer, short wRetBufferSize, ref int lpRetCode);

            /// <summary>
            /// The Ex data module calls work on short arrays, so the buffer is sized in words, not
            /// bytes.
            /// </summary>
            [DllImport("P_AS511.dll")]
            public static extern byte RS_AS511DataModuleReadEx(int Com, byte DM_Id, byte DM_Nr, short wFrom, short wAmount, short wOptions, short[] lpwRetBuffer, ref int lpRetCode);

            [DllImport("P_AS511.dll")]
            public static extern byte RS_AS511DataModuleWriteEx(int Com, byte DM_Id, byte DM_Nr, short wFrom, short wAmount, short wOptions, short[] lpwBuffer, ref int lpRetCode);

            // Funktion: Legt einen neuen Datenbaustein an.

            // Parameter: wID     'id'=Identity  1 = normale DM
            //		 	 2 = DX mit Systemdaten
            //					 4 = Flag DB
            //					 5 = normale DX

            //            wDbNr   'no'=Nummer des DB	0..255
            //            wCount  'count'=Wortanzahl
            //            wCode   0=RAM   1=EPROM
            //            *DMBuffer   Vorher gelesene INFO-Struktur
            //            *pRetCode      Returncode oder Fehlernummer

            [DllImport("P_AS511.dll")]
            public static extern byte RS_AS511DataModuleCreate(int Com, ref DMHEADERDATA lpDMBuffer, ref int lpRetCode);

            // Funktion: fragt den tatsächlich frei verfügbaren Speicherplatz ab.

            // Parameter: *pRetCode      Returncode oder Fehlernummer

            // Rückgabe:  Anzahl Worte von verfügbarem Speicher im Automaten

            [DllImport("P_AS511.dll")]
            public static extern byte RS_AS511TestCreate(int Com, byte DM_Id, byte DM_Nr, short DM_Len, ref int lpRetCode);

            // Funktion: löscht Bausteine auf Modulen
            //           bleiben RAM-Module frei, so wird gar nichts komprimiert,
            //           falls die EPROM-Module ohne Platz geblieben sind, wird das RAM
            //           zurück nach EPROM kopiert und in der CPU gelöschte Bausteine nicht mehr kopiert.

            // Parameter: wTimeOut     Maximale Dauer des Kommandos in Sek.
            //            pRetCode     Returncode oder Fehlernummer in dieser Reihenfolge

            //            TXByte[0] ist die Länge des TX-Protokollteiles = 7
            //            TXByte[1] ist 99, das Funktion delete bedeutet
            //            TXByte[2] bis TXByte[6] beziehen sich auf den Baustein

            // Rückgabe: Returncode (1 wenn Befehl akzeptiert wurde)

            [DllImport("P_AS511.dll")]
            public static extern byte RS_AS511MemCompress(int Com, int TimeOut, ref int lpRetCode);

            // Funktion: konvertiert ein PLC-Wort intel in ein PLC-Wort

            // Parameter: IntelWord:	 intel Wort bsp 0x0012

            // Rückgabe: PLC Wort bsp 0x1200

            [DllImport("P_AS511.dll")]
            public static extern short RS_AS511ConvertToWORD(short PLCWord);

            // Funktion: konvertiert eine Zahl 0..65535 so, dass sie in der
            //           in der PLC richtig ist. (bytevertauscht)

            // Parameter:nSource	  Zahl im intel-Format,bsp	0x0012

            // Rückgabe: RS_AS511ConvertToADDRPLC: Zahl im PLC-Format
            //           Bsp: PLC Wort in Intel Wort

            [DllImport("P_AS511.dll")]
            public static extern short RS_AS511ConvertToADDRPLC(short IntelWord);

            // Funktion: holt einen Wert vom Datenblock des PLC-Wortes
            //           und addiert ihn auf einen gegebenen intel-Wert

            // Parameter:wPLC:	Datenwort in PLC Format
            //           wIntel: Ein Intel Datenwort worauf addiert werden soll

            // Rückgabe: Bsp: AS511ADDToADDRPLC :  Zahl im PLC-Format

            //           PLCWord  IntelWord  Ergebniss  1234   + 0  =  3412

            [DllImport("P_AS511.dll")]
            public static extern short RS_AS511ADDToADDRPLC(short PLCWord, short IntelWord);

            // --- Externe Funktionen ---
            public static int ReadDataModuleInfo(int ComId, byte nDM_Id, byte nDM_Nr, ref DMINFO dmi)
            {
                // Returns the driver status; a negative value is one of the ERR codes and leaves
                // dmi unchanged.
                short wSize = 0;
                int Status = 0;

                wSize = (short)Marshal.SizeOf(dmi);
                // Unmanaged memory is used because the native call takes a raw pointer to the info
                // buffer; its size is the marshalled size of DMINFO.
                IntPtr ptr = Marshal.AllocHGlobal(wSize);
                // The current contents of dmi are copied in first, so the driver sees the caller's
                // values in any field it does not fill.
                Marshal.StructureToPtr(dmi, ptr, false);

                RS_AS511GetDataModuleInfo(ComId, nDM_Id, nDM_Nr, ptr, ref Status);
                // The result is copied back only on a non-negative status, so on an error the
                // caller keeps its original dmi.
                if (Status >= 0)
                    dmi = (DMINFO)Marshal.PtrToStructure(ptr, typeof(DMINFO));
                // The memory is released on both paths; if the native call throws, FreeHGlobal is
                // not reached and the block leaks.
                Marshal.FreeHGlobal(ptr);
                ptr = IntPtr.Zero;

                return Status;
            }
        }
    }
}
