/*
 * Gives the SuperCom wrapper static helpers that sit between callers and its native calls. Port
 * queries fill a TRS232PARAM, TSOCKETPARAMS, QUEUEDATA or TCOMPRESENTDATAEX with request flags,
 * pass it by ref to a native get/set call, and read the answer from the same structure. Text
 * requests and replies travel through one zero-terminated ASCII byte buffer, built and parsed by
 * the copy and convert helpers. Chunked read/write loops, half-word splitting of data-pump return
 * codes and bit-mask helpers support the rest. Shared state is a few public static fields, of
 * which bUseSComDelegate and ExtraBitsForDelegates steer GetCallBackPtr.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;
using System.Threading;

namespace SYRAVIO.Comm {

    public partial class SuperCom
    {

        public static IntPtr Form_Handle = IntPtr.Zero;
        /// <summary>
        /// When true, GetCallBackPtr wraps callbacks through ComDelegate, but only if a nonzero
        /// window handle is also given.
        /// </summary>
        public static bool bUseSComDelegate = true;
        public static int nInvoked = 0;
        /// <summary>
        /// ORed into the event type passed to ComDelegate, so every delegate registration carries
        /// these extra bits.
        /// </summary>
        public static int ExtraBitsForDelegates = 0;
        public static object GlobalLock = new object();
        /// <summary>
        /// Lookup table indexed by a 0..15 nibble value; ByteToHexString uses it to emit upper-case
        /// hex digits.
        /// </summary>
        private static readonly char[] hex_a = "0123456789ABCDEF".ToCharArray();

        /// <summary>
        /// Byte 1, compared against native return values; int results compare to it after implicit
        /// widening.
        /// </summary>
        public static byte TRUE
        {
            get { return 0x01; }
        }
        public static byte FALSE
        {
            get { return 0x00; }
        }

        /// <summary>
        /// Fills a 255-character StringBuilder through the native GetShortPathName and returns
        /// whatever text it leaves there.
        /// </summary>
        public static string GetShortPath(string longPath)
        {
            StringBuilder sb = new StringBuilder(255);
            GetShortPathName(longPath, sb, 255);
            return sb.ToString();
        }

        /// <summary>
        /// Only the directory part is shortened; the file name is appended unchanged after a
        /// backslash, so the result can mix a short directory with a long file name.
        /// </summary>
        public static string GetShortPathName(string strPathName)
        {
            string dir = System.IO.Path.GetDirectoryName(strPathName);

            // Get short version of directory
            string shortDir = GetShortPath(dir);

            // Append remaining file name
            return shortDir + "\\" + System.IO.Path.GetFileName(strPathName);
        }

        /// <summary>
        /// Any value up to 3 counts as OK, including zero and all negative values.
        /// </summary>
        public bool CAPI_INFO_OK(int v)
        {
            if (v <= 3)
                return true;
            return false;
        }

        /// <summary>
        /// C# masks an int shift count to its low five bits, so BIT_TO_SET 32 gives 1 and 31 gives
        /// the sign bit.
        /// </summary>
        public int CIP_TO_MASK(int BIT_TO_SET)
        {
            return 1 << BIT_TO_SET;
        }

        /// <summary>
        /// The high byte of the native version becomes the major part and the low byte the minor
        /// part; for example 0x0A05 gives "10.5".
        /// </summary>
        public static string ComGetVersionString()
        {
            short nVer = ComGetVersion();
            byte low = (byte)(nVer & 0xFF);
            byte hi = (byte)((nVer>>0x08) & 0xFF);
            return hi.ToString()+"."+low.ToString();
        }

        /// <summary>
        /// The serial goes to the native call as a freshly allocated zero-terminated ASCII buffer,
        /// and the native result is passed back unchanged.
        /// </summary>
        public static int SetLicense(string sSerial)
        {
            byte[] sSerial_ = CopyStringToZeroTerminatedBuffer(sSerial);
            int nResult = SuperCom.ComLicense(sSerial_);
            return nResult;
        }

        public static int GetComType(int Com)
        {
            // 255 is returned both for a port number outside 0..254 and when the native config
            // query does not return TRUE.
            int nType = 255; // Default value
            if (Com >= 0 && Com <= 254)
            {
                TRS232PARAM Config = new TRS232PARAM();
                // Only the port-type flag is set, so the native call fills ComType and the other
                // fields are not read.
                Config.wFlags = (short)SCOM_CFG.FLAG_CONFIG_COMTYPE;
                if (SuperCom.TRUE == SuperCom.ComGetSetConfig(Com, ref Config))
                {
                    nType = (int)Config.ComType;
                }
            }
            return nType;
        }

        public static bool IsTCPServerListen(int Com)
        {
            bool bIsServer = false;
            if (Com >= 0 && Com <= 254)
            {
                TSOCKETPARAMS Config = new TSOCKETPARAMS();
                Config.szIP = new byte[64]; // [64]
                Config.wFlags = (short)SCOM_CFG.FLAG_CONFIG_IP;
                // Reports true only when the IP config query succeeds and the port type is a
                // TCP server.
                if (SuperCom.TRUE == SuperCom.ComGetSetConfig(Com, ref Config))
                {
                    // A second native query is made here through GetComType; the IP data fetched
                    // above is not used further.
                    bIsServer = (GetComType(Com) == (int)SCOM_DEV.SCOM_DEV_TCPSERVER);
                }
            }
            return bIsServer;
        }

        public static IntPtr GetCallBackPtr(int CommId, int SComEventType,
                        IntPtr /* HWND */ hWnd,
                        IntPtr /* PUSEREVENTPROC */ intUserEventProc)
        {
            // Both the global switch and a nonzero window handle are needed; otherwise the
            // caller's own callback pointer is returned untouched.
            if (bUseSComDelegate == true && (hWnd != IntPtr.Zero))
                return SuperCom.ComDelegate(CommId, SComEventType | ExtraBitsForDelegates, hWnd, intUserEventProc);
            return intUserEventProc;
        }

        /// <summary>
        /// Passes both arrays with their full lengths to the native search; neither array may be
        /// null, since Length is read first.
        /// </summary>
        public static int SCMemPos(byte[] AllBytes, byte[] SearchBytes, bool bHonorCase, bool bHonowWildCard)
        {
            return SC_MemPos(AllBytes, AllBytes.Length,
                    SearchBytes, SearchBytes.Length,
                    bHonorCase, bHonowWildCard);

        }

        /// <summary>
        /// Naive byte search returning the first index where SearchBytes matches fully, else -1;
        /// for example {1,2,3,4} searched for {3,4} gives 2. An empty SearchBytes never reaches the
        /// inner return, so it yields -1.
        /// </summary>
        public static int NetMemPos(byte[] AllBytes, byte[] SearchBytes)
        {
            int nPos = -1;
            if (AllBytes.Length >= SearchBytes.Length)
            {
                // The upper bound leaves room for the whole pattern, so i + j stays inside
                // AllBytes.
                for (int i = 0; i <= (AllBytes.Length - SearchBytes.Length); ++i)
                {
                    for (int j = 0; j < SearchBytes.Length; ++j)
                    {
                        if (AllBytes[i + j] != SearchBytes[j])
                        {
                            break;
                        }
                        // A match is confirmed only after the last pattern byte compares equal;
                        // any mismatch breaks to the next start position.
                        if ((j+1) == SearchBytes.Length)
                            return i;
                    }
                }
            }
            return nPos;
        }

        /// <summary>
        /// Sleeps the calling thread for ms milliseconds; any exception from Sleep, such as a
        /// negative timeout other than -1, is swallowed.
        /// </summary>
        public static void ThreadDelay(int ms)
        {
            try
            {
                System.Threading.Thread.Sleep(ms);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Reads up to count bytes into buffer starting at offset, in native calls of at most 32000
        /// bytes each. The loop ends when count bytes are in or a call reports zero bytes, so the
        /// return can be short. The caller must size buffer for offset + count.
        /// </summary>
        public static int ReadBuffer(int Com, byte[] buffer, int offset, int OneChTimeOut, int count)
        {
            // Scratch array sized to count; each native call fills it from index 0, then the bytes
            // are copied to the caller's buffer at the moving offset.
            byte[] _BUFFER32K = new byte[count];
            int i;

            int nTotalBytesRead = 0;

            
            {
                short nAttemptToRead = 0;
                // Starts at 1 so the loop condition lets the first read happen.
                short nBytesReallyRead = 1;
                for (; 
                        ((count - nTotalBytesRead) > 0) &&
                        (nBytesReallyRead > 0); nTotalBytesRead += nBytesReallyRead)
                {
                    // Caps each request at 32000 so it fits the short parameter; for example count
                    // 70000 is requested as 32000, 32000, then 6000.
                    if ((count - nTotalBytesRead) > 32000)
                        nAttemptToRead = 32000;
                    else
                        nAttemptToRead = (short)(count - nTotalBytesRead);

                    SuperCom.RS_RXPInTime(Com, _BUFFER32K, nAttemptToRead, OneChTimeOut, ref nBytesReallyRead);
                    for (i = 0; i < nBytesReallyRead; ++i)
                        buffer[offset++] = _BUFFER32K[i];
                }
            }

            return nTotalBytesRead;
        }

        /// <summary>
        /// Sends count bytes from buffer at offset in native calls of at most 32000 bytes,
        /// advancing offset by what each call reports as written. A call that writes zero bytes
        /// ends the loop, so the returned total can be below count.
        /// </summary>
        public static int WriteBuffer(int Com, byte[] buffer, int offset, int OneChTimeOut, int count)
        {
            int i;
            int nTotalBytesWritten = 0;
            {
                short nAttemptToWrite = 0;
                // Starts at 1 so the first pass of the while loop runs.
                short nBytesReallyWritten = 1;

                while (((count - nTotalBytesWritten) > 0) && (nBytesReallyWritten > 0))
                {
                    if ((count - nTotalBytesWritten) > 32000)
                        nAttemptToWrite = 32000;
                    else
                        nAttemptToWrite = (short)(count - nTotalBytesWritten);

                    // A fresh array of exactly the chunk size is made each pass, because the
                    // native call takes its length from nAttemptToWrite and the data must start at
                    // index 0.
                    byte[] _BUFFER32K = new byte[nAttemptToWrite];

                    for (i = 0; i < nAttemptToWrite; ++i)
                        _BUFFER32K[i] = buffer[offset + i];

                    SuperCom.RS_TXPInTime(Com, _BUFFER32K, nAttemptToWrite, OneChTimeOut, ref nBytesReallyWritten);
                    nTotalBytesWritten += nBytesReallyWritten;

                    // Advances by the bytes actually written, not by the bytes attempted, so a
                    // partial write resends the rest on the next pass.
                    offset += nBytesReallyWritten;
                }
            }
            return nTotalBytesWritten;
        }

        #region Data Pump helper GBOOL wrappers

        public static Boolean SCOM_DP_FAILED(int retcode)
        {
            // Returns true when either half word differs from SCOM_NO_ERROR; SCOM_DP_OK is its
            // negation.
            if (((LOWORD(retcode)) != (int)SCOM_ERR.SCOM_NO_ERROR) ||
                ((HIWORD(retcode)) != (int)SCOM_ERR.SCOM_NO_ERROR))
                return true;
            return false;
        }

        public static Boolean SCOM_DP_OK(int retcode)
        {
            return !SCOM_DP_FAILED(retcode);
        }

        public static int SCOM_DP_START_WHICH(int retcode)
        {
            // Low half-word of a data-pump code; for example 0x00020001 gives 1 here and 2 from
            // SCOM_DP_END_WHICH.
            return (LOWORD(retcode));
        }

        public static int SCOM_DP_END_WHICH(int retcode)
        {
            return (HIWORD(retcode));
        }
        #endregion

        #region Data Pump Queue Wrappers

        /// <summary>
        /// Sends TFQ_DATA_INIT for the port's transfer queue through the native get/set call; its
        /// return value is ignored.
        /// </summary>
        public static void TFQ_Clear(int Com)
        {
            QUEUEDATA Data = new QUEUEDATA();
            Data.dwFlags = (uint)TFQConstants.TFQ_DATA_INIT;
            SuperCom.RS_GetSetTFQ(Com, ref Data);
        }

        public static int TFQ_QueueCount(int Com)
        {
            // Passes a null data pointer instead of a QUEUEDATA, and the native return value
            // itself is the count.
            return SuperCom.RS_GetSetTFQ(Com, IntPtr.Zero);
        }

        /// <summary>
        /// Each of these queries sets one request flag, lets the native call fill the structure,
        /// and returns one field; the native return value is not checked.
        /// </summary>
        public static long TFQ_QueueFileSize(int Com)
        {
            QUEUEDATA Data = new QUEUEDATA();
            Data.dwFlags = (uint)TFQConstants.TFQ_DATA_TOTALFILESIZE;
            SuperCom.RS_GetSetTFQ(Com, ref Data);
            return Data.TotalFileSize;
        }

        public static long TFQ_QueueRxFileCount(int Com)
        {
            QUEUEDATA Data = new QUEUEDATA();
            Data.dwFlags = (uint)TFQConstants.TFQ_DATA_TOTALRXFILECOUNT;
            SuperCom.RS_GetSetTFQ(Com, ref Data);
            return Data.TotalFileCount;
        }

        public static long TFQ_QueueTxFileCount(int Com)
        {
            QUEUEDATA Data = new QUEUEDATA();
            Data.dwFlags = (uint)TFQConstants.TFQ_DATA_TOTALTXFILECOUNT;
            SuperCom.RS_GetSetTFQ(Com, ref Data);
            return Data.TotalFileCount;
        }

        /// <summary>
        /// Asks for info on the file at TFQ_AT_FILETOTRANSFER; a native result other than 1 yields
        /// 0.
        /// </summary>
        public static int TFQ_GetErrorCode(int Com)
        {
            QUEUEDATA Data = new QUEUEDATA();
            Data.dwFlags = (uint)TFQConstants.TFQ_DATA_GETINFO;
            Data.dwAt = (uint)TFQIndex.TFQ_AT_FILETOTRANSFER;
            if (1 == SuperCom.RS_GetSetTFQ(Com, ref Data))
                return Data.XData.nErrorCode;
            return 0; // None
        }

        public static string TFQ_GetFileName(int Com)
        {
            QUEUEDATA Data = new QUEUEDATA();
            Data.dwFlags = (uint)TFQConstants.TFQ_DATA_GETINFO;
            Data.dwAt = (uint)TFQIndex.TFQ_AT_FILETOTRANSFER;

            // On success the file name comes from an ANSI string pointer inside XData; otherwise
            // an empty string is returned.
            if (1 == SuperCom.RS_GetSetTFQ(Com, ref Data))
                return Marshal.PtrToStringAnsi(Data.XData.pFileName);
            return "";
        }

        // No error checks
        public static bool TFQ_Stop(int Com)
        {
            QUEUEDATA Data = new QUEUEDATA();
            Data.dwFlags = (uint)TFQConstants.TFQ_DATA_STOP;
            Data.dwRes1 = 0; // ZERO - Just impliy Thread is stopped.
            return (1 == SuperCom.RS_GetSetTFQ(Com, ref Data));
        }

        /// <summary>
        /// Same request as TFQ_Stop but with dwRes1 set to 1; TFQ_StopStatus is the matching query
        /// for when the stop has completed.
        /// </summary>
        public static bool TFQ_TriggerStop(int Com)
        {
            QUEUEDATA Data = new QUEUEDATA();
            Data.dwFlags = (uint)TFQConstants.TFQ_DATA_STOP;
            Data.dwRes1 = 1; // 1 Trigger Stop, wait for Status result.
            return (1 == SuperCom.RS_GetSetTFQ(Com, ref Data));
        }

        public static bool TFQ_StopStatus(int Com)
        {
            QUEUEDATA Data = new QUEUEDATA();
            Data.dwFlags = (uint)TFQConstants.TFQ_DATA_TFQ_HASSTOPPED;
            return (1 == SuperCom.RS_GetSetTFQ(Com, ref Data));
        }

        public static bool TFQ_Status(int Com)
        {
            QUEUEDATA Data = new QUEUEDATA();
            Data.dwFlags = (uint)TFQConstants.TFQ_DATA_TFQ_STATUS;
            return (1 == SuperCom.RS_GetSetTFQ(Com, ref Data));
        }
        #endregion

        #region Copy, Compare, Convert etc.
        /// <summary>
        /// Buffers of different lengths are unequal at once; otherwise bytes are compared in order,
        /// stopping at the first difference.
        /// </summary>
        public static Boolean CompareBuffer(ref byte[] buf1, ref byte[] buf2)
        {
            int n1 = buf1.GetLength(0);
            int n2 = buf2.GetLength(0);
            if (n1 != n2)
                return false;

            for (int i = 0; i < n1; ++i)
            {
                if (buf1[i] != buf2[i])
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Encodes s and copies it into Buffer with a zero terminator, only when Buffer is strictly
        /// longer than the encoded bytes. For example "hello" needs at least 6 bytes; a shorter
        /// buffer is left unchanged without any signal.
        /// </summary>
        private static void h_CopyStringToByteArray(System.Text.Encoding enc, ref byte[] Buffer, string s)
        {
            int i, n;
            byte[] ssBytes = enc.GetBytes(s);
            n = ssBytes.Length;
            if (Buffer.Length > n)
            {
                for (i = 0; i < n; ++i)
                    Buffer[i] = ssBytes[i];
                Buffer[n] = 0;
            }
        }

        public static void CopyStringToByteArray(System.Text.Encoding enc, ref byte[] Buffer, string s)
        {
            h_CopyStringToByteArray(enc, ref Buffer, s);
        }

        public static void CopyStringToByteArray(ref byte[] Buffer, string s)
        {
            h_CopyStringToByteArray(System.Text.Encoding.ASCII, ref Buffer, s);
        }

        public static void CopyFileNameToByteArray(System.Text.Encoding enc, ref byte[] Buffer, string sFileName)
        {
            // Used only to copy full path name
            h_CopyStringToByteArray(enc, ref Buffer, sFileName);
        }

        // Pass nullbyte array pointer
        public static void CopyStringToByteArray(ref byte[] Buffer, string s, Boolean bAllocDestination)
        {
            int i, n;
            byte[] ssBytes = ASCIIEncoding.ASCII.GetBytes(s);
            n = ssBytes.Length;

            if (bAllocDestination)
            {
                if (Buffer == null)
                    Buffer = new byte[n + 1];
                else if (Buffer.Length < (n + 1))
                    Buffer = new byte[n + 1];
            }

            for (i = 0; i < n; ++i)
                Buffer[i] = ssBytes[i];

            if (Buffer.Length > n)
                Buffer[n] = 0;
        }

        /// <summary>
        /// Builds the string one char per byte up to the first zero, mapping each byte value
        /// straight to the same char code. Buffer must contain a zero byte, or indexing runs past
        /// its end.
        /// </summary>
        public static void CopyByteArrayToString(ref string s, byte[] Buffer)
        {
            // Do not use Marshal; otherwise errors where 0xb5 like characters come as garbage
            int i = 0;
            s = "";
            while (Buffer[i] != 0)
            {
                s += System.Convert.ToChar(Buffer[i]);
                ++i;
            }
        }

        public static byte[] CopyStringToZeroTerminatedBuffer(string s)
        {
            // Null makes CopyStringToByteArray allocate exactly length + 1 bytes.
            byte[] Buffer = null; // key to allocate it.
            CopyStringToByteArray(ref Buffer, s, true);
            return Buffer;
        }

        public static string CopyZeroTerminatedBufferToString(byte[] Buffer)
        {
            string s = "";
            CopyByteArrayToString(ref s, Buffer);
            return s;
        }

        public static byte[] StringToByteArray(System.Text.Encoding enc, string strval)
        {
            return enc.GetBytes(strval);
        }

        public static byte[] StringToByteArray(string strval)
        {
            return System.Text.Encoding.ASCII.GetBytes(strval);
        }

        public static string ByteArrayToString(byte[] ba)
        {
            return System.Text.Encoding.ASCII.GetString(ba);
        }

        public static byte[] StringToFileAnsiBuffer(string strFilePathName)
        {
            // Fixed 512-byte buffer; since the copy needs room for a terminator, a path over 511
            // bytes leaves it all zeros.
            byte[] Bytes = new byte[512]; // Max file path is 512 chars

            System.Text.Encoding enc = System.Text.ASCIIEncoding.ASCII;
            if (strFilePathName.Length > 0)
            { // Used CopyFileNameToByteArray instead of CopyStringToByteArray
                CopyFileNameToByteArray(enc, ref Bytes, strFilePathName);
            }
            else
                Bytes[0] = 0;
            return Bytes;
        }

        public static byte[] StringToZeroTerminatedAnsiBuffer(string strVal)
        {
            // ASCII gives one byte per char, so length + 1 always fits the terminator and the copy
            // always happens.
            byte[] Bytes = new byte[strVal.Length+1];

            if (strVal.Length > 0)
            {
                h_CopyStringToByteArray(System.Text.Encoding.ASCII, ref Bytes, strVal);
            }
            else
                Bytes[0] = 0;
            return Bytes;
        }

        /// <summary>
        /// Two upper-case hex characters per byte, high nibble first; for example {0x1F, 0xA0}
        /// gives "1FA0". Null or empty input gives an empty string.
        /// </summary>
        public static string ByteToHexString(byte[] ba)
        {
            if (ba == null || ba.Length == 0)
                return string.Empty;

            int nLen = ba.Length;
            // nLen << 1 is twice the byte count; positions i << 1 and (i << 1) | 1 are the two
            // characters for byte i.
            char[] lpsz = new char[nLen << 1];

            for (int i = 0; i < nLen; i++)
            {
                byte bInput = ba[i];
                lpsz[i << 1] = hex_a[(bInput >> 4)];
                lpsz[(i << 1) | 1] = hex_a[(bInput & COM_16)];
            }
            return new string(lpsz);
        }
        #endregion

        #region Internal helpers like GetToken

        /// <returns>Tokenized half of the string sent ZME=1;AAE=0</returns>
        public static string GetStrVal(string str, string sKey)
        {
            // Splits on ';' and returns the text after the first '=' of the first segment that
            // contains the key; for example "ZME=1;AAE=0" with key "AAE" gives "0". The match is a
            // case-insensitive substring test, so a key can also match the end of a longer key.
            string[] sStrArray = str.Split(';');
            int nSize = sStrArray.Length;

            // Appending '=' keeps a key from matching inside a value; a key that already has '='
            // is searched as given.
            if (sKey.IndexOf("=") == -1)
                sKey = sKey + "=";

            for (int i = 0; i < nSize; ++i)
            {
                if (sStrArray[i].IndexOf(sKey, StringComparison.OrdinalIgnoreCase) != -1)
                    return sStrArray[i].Split('=')[1];
            }
            return "";
        }
        #endregion

        #region Some simple 8bit minded helpers ..
        [CLSCompliant(false)]
        public static uint MakeWord(byte low, byte high)
        {
            uint ul = (uint)(high);
            ul <<= 8;
            return (ul | low);
        }


        [CLSCompliant(false)]
        public static uint MakeDWord(ushort low, ushort high)
        {
            uint ul = (uint)(high);
            ul <<= 16;
            return (ul | low);
        }


        [CLSCompliant(false)]
        public static byte LoByte(ushort wVal)
        {
            return (byte)(wVal & 0x00FF);
        }

        [CLSCompliant(false)]
        public static byte HiByte(ushort wVal)
        {
            ushort us;
            us = (ushort)((wVal >> 8) & 0x00FF);
            return (byte)(us);
        }

        [CLSCompliant(false)]
        public static uint LoWord(uint dwVal)
        {
            return dwVal & 0xffff;
        }

        [CLSCompliant(false)]
        public static uint HiWord(uint dwVal)
        {
            return (dwVal >> 16);
        }

        [CLSCompliant(false)]
        public static uint ToUINT(int n)
        {
            return (uint)n;
        }


        public static bool ToBoolean(byte b)
        {
            if (b == 0)
                return false;
            return true;
        }
        /// <summary>
        /// Convenient replacement to ToBoolean
        /// </summary>
        public static bool ToBool(byte b)
        {
            if (b == 0)
                return false;
            return true;
        }

        [CLSCompliant(false)]
        public static ushort[] ByteArrayToWordArray(byte[] aSource, int nByteCount)
        {
            ushort[] _dest = new ushort[nByteCount / 2];
            Buffer.BlockCopy(aSource, 0, _dest, 0, nByteCount);
            return _dest;
        }

        [CLSCompliant(false)]
        public static uint[] ByteArrayToDWordArray(byte[] aSource, int nByteCount)
        {
            uint[] _dest = new uint[nByteCount / 4];
            Buffer.BlockCopy(aSource, 0, _dest, 0, nByteCount);
            return _dest;
        }
        #endregion

        #region New interface helpers like BitsSet, BitSet etc.,
        public static bool BitsSet(OnCommEventCode v, OnCommEventCode bits)
        {
            return BitsSet((int)v, (int)bits);
        }

        public static bool BitsSet(int v, OnCommEventCode bits)
        {
            return BitsSet(v, (int)bits);
        }

        public static bool BitsSet(SNGStatus v, SNGStatus bits)
        {
            return BitsSet((int)v, (int)bits);
        }
        public static bool BitsSet(int v, SNGStatus bits)
        {
            return BitsSet(v, (int)bits);
        }

        /// <summary>
        /// True only when every bit of the mask is set in v; a zero mask is always reported as set.
        /// </summary>
        public static bool BitsSet(int v, int bits)
        {
            uint u = (uint)bits;
            uint w = (uint)v;
            if ((u & w) == u)
                return true;
            return false;
        }

        public static int SetBits(int v, int bits)
        {
            uint u = (uint)bits;
            uint w = (uint)v;
            w |= u;
            return (int)w;
        }
        [CLSCompliant(false)]
        public static uint SetBits(uint v, uint bits)
        {
            return (v | bits);
        }

        /// <summary>
        /// Works in uint and casts back, so the sign bit is cleared like any other; for example
        /// ClearBits(0x0F, 0x05) gives 0x0A.
        /// </summary>
        public static int ClearBits(int v, int bits)
        {
            uint u = (uint)bits;
            uint w = (uint)v;
            w &= ~u;
            return (int)w;
        }

        public static short SetBits(short v, short bits)
        {
            ushort u = (ushort)bits;
            ushort w = (ushort)v;
            w |= u;
            return (short)w;
        }

        [CLSCompliant(false)]
        public static ushort SetBits(ushort v, ushort bits)
        {
            ushort wV = (ushort)(v | bits);
            return wV;
        }

        public static short ClearBits(short v, short bits)
        {
            ushort u = (ushort)bits;
            ushort w = (ushort)v;
            // ~u is an int in C#, so it is cast back to ushort before the compound assignment.
            w &= (ushort)~u;
            return (short)w;
        }

        public static int LOWORD(int v)
        {
            return (v & 0xFFFF);
        }

        public static int HIWORD(int v)
        {
            // The value is cast to uint before shifting so a negative input does not sign-extend;
            // for example -1 gives 0xFFFF, not -1.
            return (int)((uint)(v & unchecked((int)0xFFFF0000)) >> 16);
        }

        /// <summary>
        /// True for both ZModem and YModem.
        /// </summary>
        public static bool IsZMODEM(int p)
        {
            if (p == (int)XFRProtocol.ZModem ||
                p == (int)XFRProtocol.YModem)
                return true;
            return false;
        }

        public static bool IsExtXMODEM(int p)
        {
            // Inclusive range check, so it depends on the XFRProtocol values between these two
            // members.
            if (p >= (int)XFRProtocol.XModem1K1KG && p <= (int)XFRProtocol.XModem1K)
                return true;
            return false;
        }

        /// <summary>
        /// Returns an empty array for a port outside 0..254 or when the native call does not return
        /// TRUE.
        /// </summary>
        public static string[] GetAllIPAddresses(int Com, int nFlags)
        {
            uint ui_Flags = (uint)nFlags;
            string[] sIPArray = new string[0];
            if (Com >= 0 && Com <= 254)
            {
                TSOCKETPARAMS TSockParams = new TSOCKETPARAMS();
                // The request flag depends on whether the port is already open according to
                // ComValid.
                if (SuperCom.ComValid(Com) == SuperCom.TRUE)
                    TSockParams.wFlags = unchecked((short)SCOM_CFG.FLAG_CONFIG_GETDYNAMICPARAMS);
                else
                    TSockParams.wFlags = unchecked((short)0x8100);
                TSockParams.ComType = (int)SCOM_DEV.SCOM_DEV_TCPSERVER;
                TSockParams.dwFlagsEx = (uint)SCOM_SRVR_CFG.GET_ALLIPS_FLAGS;

                // The same 1024-byte array carries the text request to the native call and
                // receives the ';'-separated reply.
                byte[] _ba = new byte[1024];

                // The request names the buffer size and the caller's flags, the latter as
                // lower-case hex of at least two digits.
                string strBufferSize = string.Format("{0}={1};{2}={3:x2};",
                        SET_CFGSTRBUFSIZE, _ba.Length,
                        GET_ALLIP_FLAGS, ui_Flags);
                SuperCom.CopyStringToByteArray(ref _ba, strBufferSize);

                int nReturn = SuperCom.ComGetSetConfigEx(Com, ref TSockParams, _ba);
                if (SuperCom.TRUE == nReturn)
                {
                    string sRet = SuperCom.CopyZeroTerminatedBufferToString(_ba);

                    char[] sepr = new char[] { ';' };
                    // Empty entries, such as after a trailing ';', are dropped.
                    sIPArray = sRet.Split(sepr, StringSplitOptions.RemoveEmptyEntries);
                }
            }

            return sIPArray;
        }

        public static int GetConnectionTime(int Com)
        {
            if (Com >= 0 && Com <= 254)
            {
                TSOCKETPARAMS TSockParams = new TSOCKETPARAMS();
                TSockParams.szIP = new byte[64]; // [64]
                TSockParams.wFlags = unchecked((short)0x8204);
                TSockParams.ComType = (int)SCOM_DEV.SCOM_DEV_TCPSERVER;
                TSockParams.dwFlagsEx = (uint)SCOM_SRVR_CFG.GET_CONNECTION_TIME;

                int nReturn = SuperCom.ComGetSetConfigEx(Com, ref TSockParams, IntPtr.Zero);
                // Any nonzero native result counts as success here; otherwise, and for a port
                // outside 0..254, 0 is returned.
                if (0 != nReturn)
                    return (int)TSockParams.dwConnectTime;
            }
            return 0;
        }

        /// <summary>
        /// Only for a port where ComValid is TRUE; returns true only when the native reply sets the
        /// SOCK_SRVR_GET_NODELAY bit in dwFlagsEx.
        /// </summary>
        public static Boolean GetTCPNoDelay(int Com)
        {
            if (SuperCom.ComValid(Com) == SuperCom.TRUE)
            { // COM is initialized.
                TSOCKETPARAMS _TSockParams = new TSOCKETPARAMS();
                _TSockParams.wFlags = unchecked((short)SCOM_CFG.FLAG_CONFIG_GETDYNAMICPARAMS);
                // ComType is don't care
                _TSockParams.dwFlagsEx = (uint)(SCOM_TCP_FLAGS.SCOM_SRVR_CFG_GET_NODELAY);
                if (SuperCom.ComGetSetConfigEx(Com, ref _TSockParams, IntPtr.Zero) != SuperCom.FALSE)
                {
                    if((_TSockParams.dwFlagsEx & (uint)SCOM_SRVR_CFG.SOCK_SRVR_GET_NODELAY) != 0)
                        return true;
                }
            }
            return false;
        }

        public static Boolean SetTCPNoDelay(int Com, Boolean bOnOff)
        {
            if (SuperCom.ComValid(Com) == SuperCom.TRUE)
            { // COM is initialized.
                TSOCKETPARAMS _TSockParams = new TSOCKETPARAMS();
                _TSockParams.wFlags = unchecked((short)SCOM_CFG.FLAG_CONFIG_GETDYNAMICPARAMS);
                // ComType is don't care
                _TSockParams.dwFlagsEx = (uint)0x820;
                // dwRes1 carries the requested state, 0 for off and 1 for on.
                if (!bOnOff)
                    _TSockParams.dwRes1 = (uint)0; // OFF.
                else
                    _TSockParams.dwRes1 = (uint)1; // ON

                // The result of the set call is ignored; the state is read back through
                // GetTCPNoDelay, so the return value shows the state actually in effect.
                SuperCom.ComGetSetConfigEx(Com, ref _TSockParams, IntPtr.Zero);
                return SuperCom.GetTCPNoDelay(Com);
            }
            return false;
        }

        /// <summary>
        /// Sends the buffer size as a text request in the same array that then receives the reply;
        /// returns an empty string when the native call does not return TRUE.
        /// </summary>
        public static string GetIPOptionsString(int Com)
        {
            int nBufferSize = 1024;
            byte[] _ba = new byte[nBufferSize];
            TSOCKETPARAMS TSockParams = new TSOCKETPARAMS();
            TSockParams.wFlags = unchecked((short)SCOM_CFG.FLAG_CONFIG_GETDYNAMICPARAMS);
            TSockParams.dwFlagsEx = (uint)0x14;

            string strBufferSize = SET_CFGSTRBUFSIZE + "=" + nBufferSize.ToString() + ";";
            SuperCom.CopyStringToByteArray(ref _ba, strBufferSize);

            if (SuperCom.ComGetSetConfigEx(Com, ref TSockParams, _ba) == SuperCom.TRUE)
                return SuperCom.CopyZeroTerminatedBufferToString(_ba);
            return "";
        }

        /// <summary>
        /// The three controller queries differ only in dwFlags and controller id, and each returns
        /// the native ComPortPresentEx result directly.
        /// </summary>
        public static int GetControllerCount()
        {
            TCOMPRESENTDATAEX Data = new TCOMPRESENTDATAEX();
            Data.dwFlags = 16;
            return SuperCom.ComPortPresentEx(0, 10, IntPtr.Zero, ref Data);
        }

        public static int GetControllerBChannels(int ControllerId)
        {
            TCOMPRESENTDATAEX Data = new TCOMPRESENTDATAEX();
            Data.dwFlags = 32;
            return SuperCom.ComPortPresentEx(ControllerId, 10, IntPtr.Zero, ref Data);
        }

        public static int GetControllerBChannelsConnected(int ControllerId)
        {
            TCOMPRESENTDATAEX Data = new TCOMPRESENTDATAEX();
            Data.dwFlags = 64;
            return SuperCom.ComPortPresentEx(ControllerId, 10, IntPtr.Zero, ref Data);
        }

        #endregion
    }
}
