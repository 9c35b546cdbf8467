using System;

using System.Runtime.InteropServices;

namespace SYRAVIO.Comm
{
    /// <summary>
    /// PLSV2 DLL Wrapper
    /// </summary>
    public partial class SuperCom
    {
        /// <summary>
        /// Top Class PLSV2
        /// </summary>
        /// <remarks>The LSV-2 wrapper classes mirror the P_LSV2HN.dll</remarks>
        public partial class PLSV2
        {
            /// <summary>
            /// Heidenhain Class in PLSV2
            /// </summary>
            public partial class Heidenhain
            {
                /// <summary>
                /// Success is reported as zero, so callers test a result against this constant (or
                /// HN_NO_ERROR, which has the same value) rather than for truth or sign alone.
                /// </summary>
                public const int HN_ERR_NONE = 0;

                /// <summary>
                /// Same value as HN_ERR_NONE; the two names can be used interchangeably in
                /// comparisons.
                /// </summary>
                public const int HN_NO_ERROR = 0;
                /// <summary>
                /// The codes in this group are all negative, while the TNC_ERR_* codes further down
                /// are all positive, so the sign of a value tells which group it comes from.
                /// </summary>
                public const int HN_ERR_NO_RESPONSE = -1;
                public const int HN_ERR_RESPONSE = -2;
                public const int HN_ERR_CANNOT_OVERWRITE = -5;
                public const int HN_ERR_NO_MEMORY = -10;
                public const int HN_ERR_NO_MORE_FILES = -11;
                public const int HN_ERR_FILE_NOT_FOUND = -12;
                public const int HN_ERR_FILE_READ = -13;
                public const int HN_ERR_FILE_WRITE = -14;
                public const int HN_ERR_NOT_SUPPORTED = -15;
                public const int HN_ERR_FILE_EMPTY = -16;
                public const int HN_ERR_NOT_FOUND_OR_PROTECTED = -17;
                public const int HN_ERR_DIR_NOT_EMPTY = -18;
                public const int HN_ERR_NO_INDEX = -19;
                public const int HN_ERR_USER = -20;
                public const int HN_ERR_WRONG_PARAM = -21;
                public const int HN_ERR_NEED_MORE_MEMORY = -22;
                public const int HN_ERR_UNDEFINED23 = -23;
                public const int HN_ERR_UNKNOW_ERROR = -24;
                /// <summary>
                /// The tool-table codes start at -60 and the busy code sits at -70, leaving gaps
                /// after -24; a range test such as "code &lt;= -20" would also catch these.
                /// </summary>
                public const int HN_ERR_TOOL_INVTABLE = -60;
                public const int HN_ERR_TOOL_FILENOTFOUND = -61;
                public const int HN_ERR_TOOL_ENTRY_NOT_FOUND = -62;
                public const int HN_ERR_TOOL_ENTRY_INVALID = -63;
                public const int HN_ERR_BUSY = -70;

                /// <summary>
                /// The TNC_ERR_* codes are positive and start at 20, so they never collide with the
                /// negative HN_ERR_* codes above.
                /// </summary>
                public const int TNC_ERR_BAD_DATA_FORMAT = 20;
                public const int TNC_ERR_UNEXPECTED_DATA_PACKET = 21;
                public const int TNC_ERR_UKNOWN_DATA_PACKET = 22;
                /// <summary>
                /// Shares the value 23 with nothing in the negative group; HN_ERR_UNDEFINED23 is
                /// -23, so a sign mix-up would map one onto the other.
                /// </summary>
                public const int TNC_ERR_NO_PRIVILEGE = 23;
                public const int TNC_ERR_UNEXPECTED_PARAMETER = 24;

                public const int TNC_ERR_FILE_BAD_LOGIN_KEY = 30;
                public const int TNC_ERR_BAD_FILE_NAME = 31;
                public const int TNC_ERR_FILE_DOES_NOT_EXISTS = 32;
                public const int TNC_ERR_OPEN_FILE = 33;
                public const int TNC_ERR_FILE_EXISTS = 34;
                public const int TNC_ERR_BAD_FILE = 35;
                public const int TNC_ERR_FILE_NO_DELETE = 36;
                public const int TNC_ERR_FILE_NO_CREATE = 37;
                public const int TNC_ERR_FILE_NO_CHANGE_ATTRIBUTE = 38;

                public const int TNC_ERR_MACHINE_PARAM_NOTFOUND = 40;
                public const int TNC_ERR_FILE_ACCESS_NOT_POSSIBLE = 45;
                public const int TNC_ERR_FILE_NO_CHANGE_DIR = 47;
                public const int TNC_ERR_FILE_NO_RENAME = 48;
                public const int TNC_ERR_LOGIN_NOTPOSSIBLE = 49;
                public const int TNC_ERR_PARAMETER_OR_FILEFORMAT = 50;
                public const int TNC_ERR_ILLEGAL_ADDRESS = 52;
                public const int TNC_ERR_DIRECTORY_DOES_NOT_EXISTS = 55;
                public const int TNC_ERR_WRONG_OPERATING_MODE = 56;
                public const int TNC_ERR_NO_MORE_ERRORS = 57;

                public const int TNC_ERR_PARAMETER_OUTOFRANGE = 72;
                public const int TNC_ERR_UNAVAILABLE_CONFIG_ENTRY = 79;

                /// <summary>
                /// These are bit positions, not masks: the matching HN_ATTR_* mask is 1 &lt;&lt;
                /// index. For example index 4 gives 0x10 (HN_ATTR_DIR) and index 5 gives 0x20
                /// (HN_ATTR_ARCHIVE). Bit 3 has no name here.
                /// </summary>
                public const byte HN_ATTR_INDEX_READONLY = 0;
                public const byte HN_ATTR_INDEX_HIDDEN = 1;
                public const byte HN_ATTR_INDEX_SYSTEM = 2;
                /// <summary>
                /// Index 3 is skipped, so the directory bit is 4, not 3.
                /// </summary>
                public const byte HN_ATTR_INDEX_DIR = 4;
                /// <summary>
                /// HN_ChangeFileAttr takes one of these indices as a byte, while
                /// HN_ChangeFileAttrEx takes an HN_ATTR_* mask; passing a mask where an index is
                /// expected selects the wrong bit.
                /// </summary>
                public const byte HN_ATTR_INDEX_ARCHIVE = 5;

                /// <summary>
                /// Masks that can be OR-combined; each equals 1 shifted left by the matching
                /// HN_ATTR_INDEX_* value.
                /// </summary>
                public const int HN_ATTR_READONLY = 1;
                public const int HN_ATTR_HIDDEN = 2;
                public const int HN_ATTR_SYSTEM = 4;
                public const int HN_ATTR_DIR = 0x10;
                public const int HN_ATTR_ARCHIVE = 0x20;
                /// <summary>
                /// Same value as TNC_ATTR_SELECTED below, so a test against either mask matches the
                /// same bit.
                /// </summary>
                public const int HN_ATTR_TNC_M = 0x200;

                //! TNC Internal flag
                public const int TNC_ATTR_SELECTED = 0x200;

                /// <summary>
                /// Size limits in characters or bytes; buffers handed to the native calls that fill
                /// text should be at least this large plus room for the terminating zero.
                /// </summary>
                public const int HN_MAXTELEGRAM = 256;
                public const int HN_MAXVERSION = 16;
                public const int HN_MAXERROR = 256;
                public const int HN_MAXPASSWORD = 16;
                /// <summary>
                /// Length of one command code as counted here, in characters.
                /// </summary>
                public const int HN_CMD_LENGTH = 4; //LSV2 Command

                // Areas
                public const string AREA_INSPECT = "INSPECT";
                /// <summary>
                /// Area names are passed as zero-terminated ANSI byte arrays to HN_LogIn, HN_LogOut
                /// and HN_Logged, because those imports take byte[] rather than string.
                /// </summary>
                public const string AREA_FILE = "FILE";
                public const string AREA_DATA = "DATA";
                public const string AREA_PLCDEBUG = "PLCDEBUG";
                public const string AREA_FILESYS = "FILESYS";
                public const string AREA_DIAGNOSTICS = "DIAGNOSTICS";
                public const string AREA_DNC = "DNC";
                public const string AREA_DSP = "DSP";

                // Area values
                public const int HN_AREA_VAL_INSPECT = 0x0001;
                /// <summary>
                /// Each area value is a distinct single bit, so several areas can be OR-combined
                /// into one int. Example: FILE | DATA gives 0x0006.
                /// </summary>
                public const int HN_AREA_VAL_FILE = 0x0002;
                public const int HN_AREA_VAL_DATA = 0x0004;
                public const int HN_AREA_VAL_PLCDEBUG = 0x0008;
                /// <summary>
                /// FILESYS has a name constant above but no value bit in this list; DIAGNOSTICS
                /// takes 0x0010 directly after PLCDEBUG.
                /// </summary>
                public const int HN_AREA_VAL_DIAGNOSTICS = 0x0010;
                public const int HN_AREA_VAL_DNC = 0x0020;
                public const int HN_AREA_VAL_DSP = 0x0040;

                // Settings
                public const string HN_SET_MASTER = "IsMASTER";
                /// <summary>
                /// Setting names are text keys; they are written into the byte buffer given to
                /// HN_SetConfig together with their values.
                /// </summary>
                public const string HN_SET_OPTIMIZE_BUFFER = "IsML";
                public const string HN_SET_BUFFER = "SetBuf";
                public const string HN_SET_TO_REPLY = "TOReply";
                public const string HN_SET_FILE_MODE = "FMODE";
                public const string HN_SET_DONT_OVERRIDE_SETTINGS = "DontOverride";
                public const string HN_SET_LOGIN_MODE = "LoginMode";
                /// <summary>
                /// Numeric and text forms of the same login mode: 0 pairs with "ALWAYS", 1 pairs
                /// with "IFNOT".
                /// </summary>
                public const int HN_SET_LOGIN_VAL_ALWAYS = 0;
                public const int HN_SET_LOGIN_VAL_IFNOT = 1;
                public const string HN_SET_LOGIN_VAL_T_ALWAYS = "ALWAYS";
                public const string HN_SET_LOGIN_VAL_T_IFNOT = "IFNOT";
                public const string HN_SET_LOADINI = "HN_LOADINI";
                public const string HN_SET_EXECMODE = "HN_EXECMODE";
                public const string HN_SET_EXECMODEOMG = "HN_EXECMODEOMG";
                public const string HN_SET_SYMFILEPATH = "HN_SYMFILEPATH";

                /// <summary>
                /// Option bits for HN_GetConfig's dwOptBits; each is a single bit, so several can
                /// be requested at once. Example: MASTER | TO_REPLY gives 0x9.
                /// </summary>
                public const int HN_CFG_MASTER = 0x1;
                public const int HN_CFG_OPTIMIZE_BUFFER = 0x2;
                public const int HN_CFG_BUFFER = 0x4;
                public const int HN_CFG_TO_REPLY = 0x8;
                public const int HN_CFG_FILE_MODE = 0x10;
                public const int HN_CFG_DONT_OVERRIDE_SETTINGS = 0x20;
                /// <summary>
                /// Unlike its neighbours this name lacks the HN_ prefix, but its value 0x40
                /// continues the same bit sequence.
                /// </summary>
                public const int N_CFG_LOGIN_MODE = 0x40;
                //! Config options
                public const int HN_CFG_SYMFILEPATH = 0x100;
                public const int HN_CFG_SYMFILENAME = 0x200;

                // Spindle Speed through HN_SetConfig/HN_GetConfig
                public const string HN_SET_SPINDLESPEEDPROG_ADDR = "HN_SPINDLESPEEDPROG";
                /// <summary>
                /// Address keys and result keys come in pairs: the *_ADDR names set where a speed
                /// is read from, the plain names below label the values returned.
                /// </summary>
                public const string HN_SET_SPINDLESPEEDNOM_ADDR = "HN_SPINDLESPEEDNOM";
                public const string HN_SET_SPINDLESPEEDACT_ADDR = "HN_SPINDLESPEEDACT";
                public const string HN_SPINDLESPEEDPROG = "ProgrammedSpeed";
                public const string HN_SPINDLESPEEDNOM = "NominalSpeed";
                public const string HN_SPINDLESPEEDACT = "ActualSpeed";

                public const string HN_SET_SPINDLENO = "Spindle";     // Get spindle in use

                // Tool pocket number through HN_SetConfig/HN_GetConfig
                public const string HN_SET_TOOLPN_ADDR = "HN_TOOLPOCKETNUMBER";
                //
                // End of Settings

                // Buffer sizes
                public const int HN_BUFFERSIZE_512 = 1;
                /// <summary>
                /// These are selector codes passed to HN_SetBufferSize, not byte counts. Example:
                /// passing 3 selects 2048, not 3 bytes.
                /// </summary>
                public const int HN_BUFFERSIZE_1024 = 2;
                public const int HN_BUFFERSIZE_2048 = 3;
                public const int HN_BUFFERSIZE_3072 = 4;
                public const int HN_BUFFERSIZE_4096 = 5;
                /// <summary>
                /// 255 is a separate selector rather than the next step in the 1..5 sequence.
                /// </summary>
                public const int HN_BUFFERSIZE_BEST = 255;

                // Machine operating status bits
                public const int HN_ST_ENABLE_M_CR = 0x1;
                public const int HN_ST_ENABLE_MPXX = 0x2;
                public const int HN_ST_ENABLE_MP_TC = 0x4;
                public const int HN_ST_ENABLE_M_LB = 0x8;
                public const int HN_ST_ENABLE_X_PC = 0x10;
                public const int HN_ST_ENABLE_M_RI = 0x20;
                public const int HN_ST_ENABLE_M_TD = 0x40;
                public const int HN_ST_ENABLE_M_AD = 0x80;
                public const int HN_ST_ENABLE_M_DS = 0x100;
                public const int HN_ST_ENABLE_M_EV = 0x200;
                /// <summary>
                /// The sequence skips 0x400 between M_EV and M_PC.
                /// </summary>
                public const int HN_ST_ENABLE_M_PC = 0x800;
                public const int HN_ST_ENABLE_M_DV = 0x1000;
                /// <summary>
                /// The sequence skips 0x2000 between M_DV and PAL_C.
                /// </summary>
                public const int HN_ST_ENABLE_PAL_C = 0x4000;
                public const int HN_ST_ENABLE_M_SC = 0x8000;

                // flags for HN_SendFileEx
                public const int HN_SF_OVERWRITE = 0x1;

                /// <summary>
                /// Mode values, not bits: 0, 1 and 2 are mutually exclusive choices.
                /// </summary>
                public const int HN_FLAG_SMP_PERSISTENT = 0;
                public const int HN_FLAG_SMP_TEMPORARY = 1;
                public const int HN_FLAG_SMP_PERSISTENT_ON_RESET = 2;

                // Functionalities available in some Machines
                public const int HN_FUNCT_GET_SYMFILENAME = 0x0;
                public const int HN_FUNCT_PGM_STATUS_LEGACY = 0x1;
                public const int HN_FUNCT_EXECMODE_LEGACY = 0x2;
                public const int HN_FUNCT_GET_POSSIBLE_SYMFILENAME = 0x4;
                public const int HN_FUNCT_PGM_STATUS_NATIVE = 0x10;
                public const int HN_FUNCT_PGM_STATUS_NATIVE2 = 0x20;
                public const int HN_FUNCT_PGM_STATUS_STBLKNR = 0x40;
                public const int HN_FUNCT_EXECMODE_NATIVE = 0x100;
                public const int HN_FUNCT_M02M30 = 0x200;

                public const string HN_GET_M30_EXECUTED = "ExecutedM02M30";

                // Options for HN_DataItemsRead()
                public const int HN_OPT_READITEM_NONE = 0x0;
                public const int HN_OPT_READITEM_SORTED = 0x1;

                // Options for HNGetLog()
                public const int HN_GL_ZERO_OPTIONS = 0x10000; // Nothing special
                /// <summary>
                /// The HN_GL_* options occupy bits 16 to 19, above the ranges of the other flag
                /// groups in this file.
                /// </summary>
                public const int HN_GL_FORMAT_FIELDS = 0x20000;
                public const int HN_GL_FORMAT_640_LOG = 0x40000;
                public const int HN_GL_TIME_LAST = 0x80000;

                // -----------------------------------------------
                // Toolhandling
                public const string OPTSTR_HNTOOL_TOOLFILEPATHNAME = "ToolFilePathName";
                /// <summary>
                /// Option bit passed as dwOptions to HNExtractToolDataEx.
                /// </summary>
                public const int OPT_HNTOOL_RETURN_BUFFER_AS_IS = 1;

                /// <summary>
                /// Sizes in characters: 2 * 1024 gives 2048 per line and 128 per entry; return
                /// buffers for table lines and entries need at least this plus one byte for the
                /// terminating zero.
                /// </summary>
                public const int DEF_TOOL_T_MAX_LINE_LENGTH = 2 * 1024;  // max characters per file line
                public const int DEF_TOOL_T_MAX_ENTRY_LENGTH = 128;      // max characters per entry in tool table

                /// <summary>
                /// Feed rate value that marks "not set" when passed to the axis positioning calls.
                /// </summary>
                public const int HN_AXES_FEEDRATE_NOT_SET_VAL = -1;

                // -----------------------------------------------
                // Operating modes
                public const int HN_LSV2_XNC_MANUAL = 128;
                /// <summary>
                /// The operating modes form a consecutive run from 128 to 133; HN_NCSetMode takes
                /// the mode as a byte, and all these values fit in an unsigned byte.
                /// </summary>
                public const int HN_LSV2_XNC_MDI = 129;
                public const int HN_LSV2_XNC_RPF = 130;
                public const int HN_LSV2_XNC_SINGLESTEP = 131;
                public const int HN_LSV2_XNC_AUTOMATIC = 132;
                public const int HN_LSV2_XNC_SMART = 133;

                // -----------------------------------------------
                // Counter settings
                public const string HN_SET_WORKPIECECOUNTER = "HN_WRKPCCNT";

                // -----------------------------------------------
                // Emergency stop
                public const string HN_SET_EMERGENCYSTOP = "HN_EMERGENCYSTOP";
                // ----------------------------------------------------------------------------
                // Function definitions
                // !---------------------------------
                // ! Version / Lizenz
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern short HN_GetVersion();                     // ! Version

                /// <summary>
                /// The flag travels as a single byte; use 0 or 1.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern byte HN_GetSetMasterFlag(int Com, byte bIsMaster);

                /// <summary>
                /// The entry point name differs from the managed name, so renaming this method does
                /// not change which native function is bound.
                /// </summary>
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_SetLicense", CharSet = CharSet.Ansi)]
                public static extern int HNSetLicense(byte[] lpszCOMName);      // ! COM name

                /* @brief  get TNC type and number
                 * @param  Com parameter
                 * @param  lpszRetTNCName  return parameter String of the TNC type and TNC number
                 * @param count   count of the number character
                 */
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_GetTNCTypeAndNumber", CharSet = CharSet.Ansi)]
                public static extern int HNGetTNCTypeAndNumber
                (
                    int Com,                            // < Com port
                    [In, Out] byte[] lpszRetTNCName,    // > TNC Name
                    ref int lpdwRetTNCNameCount         // > Count of characters from the TNC Name
                );
                /// <summary>
                /// Second binding to the same native function with both buffer arguments passed as
                /// pointers, so IntPtr.Zero can be sent for each; the byte[] overload above cannot
                /// express a null count.
                /// </summary>
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_GetTNCTypeAndNumber", CharSet = CharSet.Ansi)]
                public static extern int HNGetTNCTypeAndNumber
                (
                    int Com,                            // < Com port
                    IntPtr pNotUsed1,                   // @Dummy
                    IntPtr pNotUsed2                    // @Dummy
                );
                // !-----------------
                // ! Config
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_SetConfig
                (
                    int Com,                        // < Com port
                    byte[] pszHNConfig               // > Config parameters and values
                );

                /// <summary>
                /// lpdwRetCount is passed by reference: set it to the capacity of pszHNConfig
                /// before the call, and it may hold a different count afterwards.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_GetConfig
                (
                    int Com,                        // < Com port
                    int dwOptBits,                  // > Config option bits
                    [In, Out] byte[] pszHNConfig,    // < Config parameters and values
                    ref int lpdwRetCount            // < Max count of character
                );

                // ! Buffer handling
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_SetBufferSize
                (
                    int Com,                        // < Com port
                    int dwBufferSizeVal             // > Buffer size
                );

                /// <summary>
                /// Takes only the port handle; its return follows the same integer result
                /// convention as the other calls here.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_Alive (int Com);       // < Com port

                /// <summary>
                /// pwErrorLen is a 16-bit value, unlike the 32-bit counts used by most other calls;
                /// set it to the buffer size before calling.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_GetLastError
                (
                    int Com,                        // < Com port
                    [In, Out] byte[] pszErrorText,   // < Error text message
                    ref short pwErrorLen            // < Message length
                );
                /// <summary>
                /// Same native function, bound with pointers so both outputs can be passed as
                /// IntPtr.Zero.
                /// </summary>
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_GetLastError", CharSet = CharSet.Ansi)]
                public static extern int HN_GetLastError
                (
                    int Com,                        // < Com port
                    IntPtr pNotUsed1,               // @Dummy
                    IntPtr pNotUsed2                // @Dummy
                );
                /// <summary>
                /// pszArea must be a zero-terminated ANSI byte array holding one of the AREA_*
                /// names; because the parameter is byte[], the CharSet setting does not convert it.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_LogIn
                (
                    int Com,                        // < Com port
                    byte[] pszArea                   // < Area settings
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_LogOut
                (
                    int Com,                        // < Com port
                    byte[] pszArea                   // < Area settings
                );
                /// <summary>
                /// Needs no area argument, unlike HN_LogOut.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_LogOutAll (int Com);   // < Com port
                /// <summary>
                /// Returns a single byte rather than an int result code.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern byte HN_Logged
                (
                    int Com,                        // < Com port
                    byte[] pszArea                   // < Area settings
                );
                /// <summary>
                /// The version buffer has no length argument, so the array must already be large
                /// enough for the full text and its terminating zero.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_GetTNCVersion
                (
                    int Com,                        // < Com port
                    [In, Out] byte[] pszVersion      // < NC SW identification
                );
                /// <summary>
                /// Like HN_GetTNCVersion, no length is passed; size the array before the call.
                /// </summary>
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_GetTNCVersionEx", CharSet = CharSet.Ansi)]
                public static extern int HNGetTNCVersionEx
                (
                    int Com,                        // < Com port
                    [In, Out] byte[] pszVersion      // < NC SW identification
                );
                /// <summary>
                /// No length is passed; the array must be sized beforehand.
                /// </summary>
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_GetTNCSIKKey", CharSet = CharSet.Ansi)]
                public static extern int HNGetTNCSIKKey
                (
                    int Com,                        // < Com port
                    [In, Out] byte[] pszSIKString    // > TNC SIKKey
                );
                /// <summary>
                /// HNMemParamId is an enum marshalled as its underlying integer.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_UseMemInfo
                (
                    int Com,                        // < Com port
                    HNMemParamId MemParamId         // > Parameter of Information
                );
                /// <summary>
                /// The int receives a set of HN_ST_ENABLE_* bits.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_GetTNCStatus
                (
                    int Com,                        // < Com port
                    ref int pdwTNCStatus             // < TNC status bits
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_SetTNCStatus
                (
                    int Com,                        // < Com port
                    int dwTNCStatus                 // > TNC status bits
                );
                /// <summary>
                /// pszRetBuffer is not marked [In, Out]; for a blittable byte array the native side
                /// writes to the pinned array directly, so results still appear in it.
                /// </summary>
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_GetTimes", CharSet = CharSet.Ansi)]
                public static extern int HNGetTimes
                (
                    int Com,                        // < Com port
                    [In, Out] byte[] pszParam,       // > Parameters
                    byte[] pszRetBuffer              // > Return buffer as Time value
                );
                /// <summary>
                /// No length is passed for the value buffer; it must be sized in advance.
                /// </summary>
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_GetMachineParameters", CharSet = CharSet.Ansi)]
                public static extern int HNGetMachineParameters
                (
                    int Com,                        // < Com port
                    byte[] pszWhichParam,            // > which Machine parameter
                    [In, Out] byte[] pszMachineParamStringValues     // > Machine parameters values
                );
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_SetMachineParameters", CharSet = CharSet.Ansi)]
                public static extern int HNSetMachineParameters
                (
                    int Com,                        // < Com port
                    int dwMode,                     // > Mode
                    byte[] pszSetNameValues          // > Names and values to set
                );

                /// <summary>
                /// pdwFreeSpace is a 32-bit int, so free space above int.MaxValue cannot be
                /// represented in it.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_GetCurrentDir
                (
                    int Com,                        // < Com port
                    [In, Out] byte[] pszCurrentDir,  // < Current directory
                    ref int pdwFreeSpace            // < Free space accessable on this path
                );
                /// <summary>
                /// Accepts a relative or an absolute path as a zero-terminated byte array.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_ChangeDir
                (
                    int Com,                        // < Com port
                    byte[] pszTNCPath                // > Path, relative or absolute
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_MakeDir
                (
                    int Com,                        // < Com port
                    byte[] pszTNCPath                // > New path name
                );
                /// <summary>
                /// Alias that binds to the same native function as HN_MakeDir through its
                /// EntryPoint.
                /// </summary>
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_MakeDir", CharSet = CharSet.Ansi)]
                public static extern int HN_CreateDir
                (
                    int Com,                        // < Com port
                    byte[] pszTNCPath                // > New path name
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_RemoveDir
                (
                    int Com,                        // < Com port
                    byte[] pszTNCPath                // > Path name
                );
                /// <summary>
                /// Converts attribute encodings; the result is returned as the int value rather
                /// than through a parameter.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_TNCAttrToPCAttr
                (
                    int Com,                        // < Com port
                    int dwTNCAttrib                 // > TNC Attributes
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_PCAttrToTNCAttr
                (
                    int Com,                        // < Com port
                    int dwPCAttr                    // > PC-Attributes
                );
                /// <summary>
                /// Returns a bit index in the HN_ATTR_INDEX_* form rather than a mask.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_PCAttrToTNCAttrIndex
                (
                    int Com,                        // < Com port
                    int dwPCAttr                    // > PC-Attributes
                );
                /// <summary>
                /// Three overloads bind this function: this one fills the date, the next takes a
                /// pointer for the date so IntPtr.Zero can skip it, and the last skips size,
                /// attribute and date.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_FileExists
                (
                    int Com,                        // < Com port
                    byte[] pszTNCFileName,           // > File/Dir name
                    ref int pdwFileSize,            // < File size
                    ref int pdwAttr,                // < File attribute
                    ref TFDATE pDate                // < File Date
                );
                /// <summary>
                /// Pass IntPtr.Zero for pDate when only size and attribute are wanted.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_FileExists
                (
                    int Com,                        // < Com port
                    byte[] pszTNCFileName,           // > File/Dir name
                    ref int pdwFileSize,            // < File size
                    ref int pdwAttr,                // < File attribute
                    IntPtr pDate                    // < File Date
                );

                /// <summary>
                /// All outputs are pointers here, so the call can be used just to test for
                /// existence with IntPtr.Zero in each.
                /// </summary>
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_FileExists", CharSet = CharSet.Ansi)]
                public static extern int HN_FileExists
                (
                    int Com,                        // < Com port
                    byte[] pszTNCFileName,           // > File/Dir name
                    IntPtr pdwFileSize,             // < File size
                    IntPtr pdwAttr,                 // < File attribute
                    IntPtr pDate                    // < File Date
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_DeleteFile
                (
                    int Com,                        // < Com port
                    byte[] pszTNCFileName            // > File/Dir name
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_RenameFile
                (
                    int Com,                        // < Com port
                    byte[] pszFromFileName,          // > Old file/dir name
                    byte[] pszToFileName             // > New file/dir name
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_CopyFile
                (
                    int Com,                        // < Com port
                    byte[] pszFromFileName,          // > Source file/dir name
                    byte[] pszToFileName             // > Destination file/dir name
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_SetFileTime
                (
                    int Com,                        // < Com port
                    byte[] pszFileName,              // > File/Dir name
                    ref TFDATE pDate                // > File Date
                );
                /// <summary>
                /// AttrBitIndex takes an HN_ATTR_INDEX_* value; bSetOrClear is 1 to set and 0 to
                /// clear.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_ChangeFileAttr
                (
                    int Com,                        // < Com port
                    byte[] pszFileName,              // > File/Dir name
                    byte AttrBitIndex,              // > The bit number of attributes
                    byte bSetOrClear                // > 1==Set or 0 == Clear
                );
                /// <summary>
                /// dwPCAttrib takes an HN_ATTR_* mask, not a bit index.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_ChangeFileAttrEx
                (
                    int Com,                        // < Com port
                    byte[] pszFileName,              // > File/Dir name
                    int dwPCAttrib,                 // > PC-Attributes
                    byte bSetOrClear                // > 1==Set or 0 == Clear
                );
                /// <summary>
                /// pDir receives a native listing handle; it is passed by reference to every
                /// HN_File* call that follows and released with HN_FileClose.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_FileFirst
                (
                    int Com,                        // < Com port
                    ref IntPtr pDir                 // < The first file handle
                );
                /// <summary>
                /// Expects the handle filled by HN_FileFirst.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_FileNext
                (
                    int Com,                        // < Com port
                    ref IntPtr pDir                 // < The next file handle
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_FileCount
                (
                    int Com,                        // < Com port
                    ref IntPtr pDir                 // < File handle
                );
                /// <summary>
                /// dwIndex selects an entry in the listing; dwBufferLen tells the native side how
                /// many bytes pszFileName can hold.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_FileName
                (
                    int Com,                        // < Com port
                    ref IntPtr pDir,                // < File handle
                    int dwIndex,                    // > File handle index
                    byte[] pszFileName,              // < File name
                    int dwBufferLen                 // > Buffer count
                );
                /// <summary>
                /// Attribute value in the same mask form as the HN_ATTR_* constants.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_FileAttr
                (
                    int Com,                        // < Com port
                    ref IntPtr pDir,                // < File handle
                    int dwIndex,                    // > File handle index
                    ref int pdwAttr                 // < File attribute value
                );
                /// <summary>
                /// Size is a 32-bit int, so sizes above int.MaxValue cannot be represented.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_FileSize
                (
                    int Com,                        // < Com port
                    ref IntPtr pDir,                // < File handle
                    int dwIndex,                    // > File handle index
                    ref int pdwFileSize             // < File size value
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_FileTime
                (
                    int Com,                        // < Com port
                    ref IntPtr pDir,                // < File handle
                    int dwIndex,                    // > File handle index
                    ref TFDATE pDate                // < File Date
                );
                /// <summary>
                /// Releases the handle from HN_FileFirst; after this the IntPtr must not be reused
                /// with the other HN_File* calls.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_FileClose
                (
                    int Com,                        // < Com port
                    ref IntPtr pDir                 // > Close file handle/directory
                );
                /// <summary>
                /// InfoProc is a raw function pointer. A delegate turned into this pointer must
                /// stay referenced by the caller until the call returns, or the garbage collector
                /// may collect it while native code still uses it.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_SendFile
                (
                    int Com,                        // < Com port
                    byte[] pszSourceFileName,        // > File/path name on PC
                    byte[] pszDestFileName,          // > File/path name on TNC
                    IntPtr InfoProc                 // > Call back fnct pointer
                );
                /// <summary>
                /// dwFlags takes HN_SF_OVERWRITE to replace an existing file; the same delegate
                /// lifetime rule applies to InfoProc.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_SendFileEx
                (
                    int Com,                        // < Com port
                    byte[] pszSourceFileName,        // > File/path name on PC
                    byte[] pszDestFileName,          // > File/path name on TNC
                    IntPtr InfoProc,                // > Call back fnct pointer
                    int dwFlags                     // > Flags: if ::HN_SF_OVERWRITE than overwrite existing file
                );
                /// <summary>
                /// Source is the path on the controller and destination the path on the PC, the
                /// reverse of HN_SendFile.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_ReceiveFile
                (
                    int Com,                        // < Com port
                    byte[] pszSourceFileName,        // > File/path name on TNC
                    byte[] pszDestFileName,          // > File/path name on PC
                    IntPtr InfoProc                 // > Call back fnct pointer
                );
                /// <summary>
                /// pdwLen is in and out: set it to the number of bytes to read, which must not
                /// exceed pRetBuffer.Length.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_ReadMemory
                (
                    int Com,                        // < Com port
                    int dwAddress,                  // > Memory address
                    [Out]byte[] pRetBuffer,          // > Return buffer
                    ref int pdwLen                  // > Read byte length
                );
                /// <summary>
                /// dwLen must not exceed the length of the write buffer.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_WriteMemory
                (
                    int Com,                        // < Com port
                    int dwAddress,                  // > Memory address
                    byte[] pRetBuffer,               // < Write buffer
                    int dwLen                       // < Write byte length
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_ReadMemoryEx
                (
                    int Com,                        // < Com port
                    int dwAddress,                  // > Memory address
                    [Out]byte[] pRetBuffer,         // > Return buffer
                    ref int pdwLen                  // > Read byte length
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_WriteMemoryEx
                (
                    int Com,                        // < Com port
                    int dwAddress,                  // > Memory address
                    byte[] pRetBuffer,              // < Write buffer
                    int dwLen                       // < Write byte length
                );
                /// <summary>
                /// The element count is in and out and counts bytes; it must not exceed the array
                /// length.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_ReadMarkers
                (
                    int Com,                        // < Com port
                    int dwFromMarker,               // > Start marker number
                    [Out]byte[] pRetBuffer,         // > Return marker byte buffer
                    ref int pdwElements             // > Elements (bytes) in pRetBuffer to copy
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_ReadBytes
                (
                    int Com,                        // < Com port
                    int dwFromByte,                 // > Start Byte Offset number
                    [Out]byte[] pRetBuffer,         // > Return byte buffer
                    ref int pdwElements             // > Elements (bytes) in pRetBuffer to copy
                );
                /// <summary>
                /// Elements are 16-bit values, so the count is in shorts, not bytes. Example: 10
                /// elements fill 20 bytes.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_ReadWords
                (
                    int Com,                        // < Com port
                    int dwFromWord,                 // > Start Word Offset number
                    [Out]short[] pRetBuffer,        // > Return word buffer
                    ref int pdwElements             // > Elements in pRetBuffer to copy
                );
                /// <summary>
                /// Elements are 32-bit values; the count is in ints.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_ReadDWords
                (
                    int Com,                        // < Com port
                    int dwFromDWord,                // > Start DWord Offset number
                    [Out]int[] pRetBuffer,          // > Return dword buffer
                    ref int pdwElements             // > Elements in pRetBuffer to copy
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_ReadInputs
                (
                    int Com,                        // < Com port
                    int dwFromInput,                // > Start input number
                    [Out]byte[] pRetBuffer,         // > Return input byte buffer
                    ref int pdwElements             // > Elements (bytes) in pRetBuffer to copy
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_ReadOutputs
                (
                    int Com,                        // < Com port
                    int dwFromOutput,               // > Start output number
                    [Out]byte[] pRetBuffer,         // > Return output byte buffer
                    ref int pdwElements             // > Elements (bytes) in pRetBuffer to copy
                );
                /// <summary>
                /// Elements are 8-byte doubles; the count is in doubles, not bytes.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_ReadDouble64
                (
                    int Com,                        // < Com port
                    int dwFromOffset,               // > Start Offset number
                    [Out]double[] pRetBuffer,       // > Return double buffer
                    ref int pdwElements             // > Elements (doubles) in pRetBuffer to copy
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_ReadTimers
                (
                    int Com,                        // < Com port
                    int dwFromOffset,               // > Start Offset number
                    [Out]int[] pRetBuffer,          // > Return int buffer
                    ref int pdwElements             // > Elements (int) in pRetBuffer to copy
                );
                /// <summary>
                /// pdwCount is in and out: buffer capacity on entry, string length after the call.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_ReadString
                (
                    int Com,                        // < Com port
                    int dwStringNo,                 // > String number
                    [Out]byte[] pRetBuffer,         // < Return given string number
                    ref int pdwCount                // <> String length
                );
                /// <summary>
                /// The managed name drops the HN_ prefix; the EntryPoint keeps the binding to the
                /// native name.
                /// </summary>
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_WriteMarkers", CharSet = CharSet.Ansi)]
                public static extern int WriteMarkers
                (
                     int Com,                        // < Com port
                     int dwFromMarker,               // > Start marker number
                     byte[] pRetBuffer,              // > Marker byte buffer
                     int dwElements                  // > Elements (bytes) in pRetBuffer to copy
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_WriteBytes
                (
                    int Com,                        // < Com port
                    int dwFromByte,                 // > Start Byte Offset number
                    byte[] pRetBuffer,              // > Byte buffer
                    int dwElements                  // > Elements (bytes) in pRetBuffer to copy
                );
                /// <summary>
                /// Unlike the other write calls the element count is passed by reference here.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_WriteWords
                (
                    int Com,                        // < Com port
                    int dwFromWord,                 // > Start Word Offset number
                    short[] pRetBuffer,             // > Word buffer
                    ref int pdwElements             // > Elements in pRetBuffer to copy
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_WriteDWords
                (
                    int Com,                        // < Com port
                    int dwFromDWord,                // > Start DWord Offset number
                    int[] pRetBuffer,               // > DWord buffer
                    int dwElements                  // > Elements in pRetBuffer to copy
                );
                /// <summary>
                /// The buffer is marked [In, Out], so any change the native side makes to it is
                /// copied back.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_WriteDouble64
                (
                    int Com,                        // < Com port
                    int dwFromOffset,               // > Start Offset number
                    [In, Out] double[] pRetBuffer,      // > Double buffer
                    int dwElements                  // > Elements in pRetBuffer to copy
                );

                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_GetTNCDateTime
                (
                    int Com,                        // < Com port
                    ref TFDATE pDate                // < Date and time of the TNC
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_SetTNCDateTime
                (
                    int Com,                        // < Com port
                    ref TFDATE pDate                // > Date and time of the TNC
                );
                // ! For ExecMode queries
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_GetExecMode", CharSet = CharSet.Ansi)]
                public static extern int HNGetExecMode
                (
                    int Com,                        // < Com port
                    PLSV2.Heidenhain.TTNCType dwTNCType, // < TNC type
                    [Out]byte[] pszRetValBuffer1024  // > Return value buffer
                );
                /// <summary>
                /// Result buffer size follows the parameter name: 1024 bytes.
                /// </summary>
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_GetPgmStatus", CharSet = CharSet.Ansi)]
                public static extern int HNGetPgmStatus
                (
                    int Com,                        // < Com port
                    PLSV2.Heidenhain.TTNCType dwTNCType, // < TNC type
                    [Out]byte[] pszRetValBuffer1024  // > Return value buffer
                );
                /// <summary>
                /// Both address outputs are passed by reference and filled on success.
                /// </summary>
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_ExtractPlcAddressEx", CharSet = CharSet.Ansi)]
                public static extern int HNExtractPlcAddressEx
                (
                    int Com,                        // < Com port
                    byte[] pszFilePathName,              // > Symbol file or PLC source
                    byte[] pszEntryName,                 // > Entry name to find in the file
                    int dwOptions,                      // > Options
                    ref int pdwAddress,                 // < Entry address
                    ref int pdwAddressType              // < Entry address type
                );
                /// <summary>
                /// dwFuncId takes one of the HN_FUNCT_* values.
                /// </summary>
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_ExecuteFunc", CharSet = CharSet.Ansi)]
                public static extern int HNExecuteFunc
                (
                    int Com,                        // < Com port
                    int dwFuncId,                   // > One of HN_FUNCT_*
                    int nTNCType,                   // > TNC type
                    [Out]byte[] pszRetBuffer        // < Result data
                );
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_ReadVariable", CharSet = CharSet.Ansi)]
                public static extern int HNReadVariable
                (
                    int Com,                        // < Com port
                    byte[] pszVarAddressOrName,          // > Address string or name
                    ref int pdwRetVal                   // < return value
                );
                /// <summary>
                /// hItem receives a native handle that must later be released with HN_DataItemFree.
                /// </summary>
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_DataItemCreate", CharSet = CharSet.Ansi)]
                public static extern int HNDataItemCreate
                (
                    int Com,                        // < Com port
                    byte[] pszVarAddressOrName,          // > Address string or name
                    ref IntPtr hItem                    // < Handle to the Data item
                );
                /// <summary>
                /// Releases a handle from HNDataItemCreate; the handle must not be used afterwards.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern void HN_DataItemFree
                (
                    IntPtr hItem                    // > Handle to the Data item
                );
                /// <summary>
                /// dwCount must not exceed hItem.Length.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_DataItemsRead
                (
                    int Com,                        // < Com port
                    IntPtr[] hItem,                 // <> Handles to the Data items
                    int dwCount,                    // > Data item handles count
                    int dwOptions                   // > options HN_OPT_READITEM_SORTED and HN_OPT_READITEM_NONE
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_DataItemsWrite
                (
                    int Com,                        // < Com port
                    IntPtr[] hItem,                 // <> Handles to the Data item
                    int dwCount,                    // > Data item handles count
                    int dwOptions                   // > Options
                );
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_DataItemSucceeded", CharSet = CharSet.Ansi)]
                public static extern int HNDataItemSucceeded
                (
                    IntPtr hItem                    // > Handle to the Data item
                );
                /// <summary>
                /// Returns the value directly, not a result code, so it cannot report a failure on
                /// its own; check HNDataItemSucceeded first.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_DataItemVal
                (
                    IntPtr hItem                    // > Handle to the Data item
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_DataItemSetVal
                (
                    IntPtr hItem,                   // > Handle to the Data item
                    int dwNewVal                    // > New item value to set
                );
                /// <summary>
                /// lpdwRetCount is the capacity of pszRetBuffer on entry.
                /// </summary>
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_TableSessionGetDefaults", CharSet = CharSet.Ansi)]
                public static extern int HNTableSessionGetDefaults
                (
                    int Com,                        // < Com port
                    [In, Out] byte[] pszRetBuffer,  // < Return buffer
                    ref int lpdwRetCount            // < Count of characters
                );
                /// <summary>
                /// Returns the session handle directly; it is passed to every HN_TableSession* call
                /// and released with HN_TableSessionClose.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern IntPtr HN_TableSessionCreate
                (
                    int Com,                        // < Com port
                    byte[] pszRemoteFilePathName,    // > NC table path
                    byte[] pszLocalFilePathName,     // > Local Table file path
                    byte[] pszConfigParams           // > configuration parameters
                );
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_TableSessionFileNames", CharSet = CharSet.Ansi)]
                public static extern int HNTableSessionGetFileNames
                (
                    IntPtr h,                       // < Table session handle
                    [In, Out] byte[] pszRemoteFilePathName,      // < NC table file path
                    ref int lpdwRemoteCount,        // < Count of characters in NC file path
                    [In, Out] byte[] pszLocalFilePathName,      // < Local table file path
                    ref int lpdwLocalCount          // < Count of characters in local file path
                );
                /// <summary>
                /// Buffers here should hold DEF_TOOL_T_MAX_ENTRY_LENGTH characters plus a
                /// terminating zero.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_TableSessionRead
                (
                    IntPtr h,                       // < Table session handle
                    byte[] pszToolValuePath,         // > Value path
                    [In, Out] byte[] pszRetBuffer,   // < Return buffer
                    ref int lpdwRetCount            // < Count of characters in return buffer
                );

                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_TableSessionWrite
                (
                    IntPtr h,                       // < Table session handle
                    byte[] pszToolValuePath,         // > Value path
                    byte[] pszToolValue              // > Value
                );
                /// <summary>
                /// A full line can reach DEF_TOOL_T_MAX_LINE_LENGTH characters, so size the buffer
                /// for 2048 plus a terminating zero.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_TableSessionReadLine
                (
                    IntPtr h,                       // < Table session handle
                    byte[] pszToolValuePath,         // > Line path
                    [In, Out] byte[] pszRetBuffer,   // < Return buffer
                    ref int lpdwRetCount            // < Count of characters in return buffer
                );

                /// <summary>
                /// pszRetBuffer is not marked [In, Out]; as a blittable byte array it is pinned and
                /// still receives the line.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_TableSessionReadLastLine
                (
                    IntPtr h,                       // < Table session handle
                    byte[] pszRetBuffer,             // < Return line buffer
                    ref int lpdwRetCount            // < Count of characters in return buffer
                );

                /// <summary>
                /// The line number is passed as text, for example "1", as a zero-terminated byte
                /// array.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_TableSessionCreateLine
                (
                    IntPtr h,                       // < Table session handle
                    byte[] pszLineNumber,            // > Line number as ascii "1"
                    byte[] pszRetBuffer,             // < Return line buffer
                    ref int lpdwRetCount            // < Count of characters in return line buffer
                );

                /// <summary>
                /// The line buffer is updated in place, so it must already have room for the
                /// changed line.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_TableSessionUpdateLineBuffer
                (
                    IntPtr h,                       // < Table session handle
                    byte[] pszValues,                // > Column names and values
                    byte[] pszToolLine               // <> Line buffer
                );

                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_TableSessionExtractLineBuffer
                (
                    IntPtr h,                       // < Table session handle
                    byte[] pszToolLine,              // > Line buffer
                    byte[] pszToolValueName,         // > Column name
                    [In, Out] byte[] pszRetBuffer,   // < Return value
                    ref int lpdwRetCount            // < Count of string bytes returned
                );

                /// <summary>
                /// Marked not CLS compliant because of the uint parameters.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                [CLSCompliant(false)]
                public static extern int HN_TableSessionEntryPosWidth
                (
                    IntPtr h,                       // < Table session handle
                    byte[] pszEntry,                 // > Column name
                    ref uint pdwPos,                 // < Position
                    ref uint pdwWidth                // < Width
                );
                /// <summary>
                /// bAddIfNotThere is 1 to add a missing line.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_TableSessionWriteLine
                (
                    IntPtr h,                       // < Table session handle
                    byte bAddIfNotThere,            // > 1: Add line if not available
                    byte[] pszToolLine               // <> Line buffer
                );
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_TableSessionUpdate
                (
                    IntPtr h,                       // < Table session handle
                    byte[] pszRemoteFilePathName,    // > NC table path
                    byte[] pszLocalFilePathName      // > Local table file path
                );
                /// <summary>
                /// Ends the session; the handle must not be reused afterwards.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_TableSessionClose(IntPtr h);  // > Table session handle

                // ! NC Program handling
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_SetAxisDatumShiftPosition
                (
                    int Com,                        // < Com port
                    ref int pdwDatumShift,          // > Datum shift
                    ref int pdwFeedRate,            // > Feed rate
                    byte[] pszParams,                // > Axes
                    int dwElements,                 // > Axes element count
                    ref int dwTimeOut               // > Time-out
                );

                /// <summary>
                /// dwTimeOut is passed by reference.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_SetAxesPosition
                (
                    int Com,                        // < Com port
                    byte[] pszParams,               // > Axes
                    ref int dwTimeOut               // > Time-out
                );

                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_ActiveAxesPositioning
                (
                    int Com,                        // < Com port
                    int dwMode                      // > Mode
                );

                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_AxesPositioning(int Com);     // > Com port

                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_Set_Q_Param
                (
                    int Com,                        // < Com port
                    int dwQNo,                      // > Q-Parameter number
                    int dwValue                     // > Value
                );
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_ActivateAndRun", CharSet = CharSet.Ansi)]
                public static extern int HNActivateAndRun
                (
                    int Com,                        // < Com port
                    byte[] szFilePathName            // > Path and name
                );

                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_Activate", CharSet = CharSet.Ansi)]
                public static extern int HNActivate
                (
                    int Com,                        // < Com port
                    byte[] szFilePathName            // > Path and name
                );

                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_RunActivated(int Com);        // > Com port

                /// <summary>
                /// Takes one of the HN_LSV2_XNC_* modes as a byte.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_NCSetMode
                (
                    int Com,                        // < Com port
                    byte nNCMode                    // > NC mode
                );

                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_NCStart(int Com);     // < Com port

                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_NCStop(int Com);      // < Com port

                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_PLCStart(int Com);    // < Com port

                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_PLCStop(int Com);     // < Com port
                // ! Configuration
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_DataGetValue", CharSet = CharSet.Ansi)]
                public static extern int HNDataGetValue
                (
                    int Com,                        // < Com port
                    byte[] pszValName,               // > Option name string to read
                    ref byte pcRetType,             // < Value type
                    [In, Out] byte[] pszRetValBuffer256  // < Value to the option
                );

                /// <summary>
                /// pszValBuffer256 names a 256-byte value buffer.
                /// </summary>
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_DataSetValue", CharSet = CharSet.Ansi)]
                public static extern int HNDataSetValue
                (
                    int Com,                        // < Com port
                    byte[] pszValName,               // > Option name string to write
                    byte cType,                     // > Value type
                    byte[] pszValBuffer256           // > Value to the option
                );

                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_DataSetTypeToName", CharSet = CharSet.Ansi)]
                public static extern int HNDataSetTypeToName
                (
                    byte cType,                     // > Value type
                    [In, Out] byte[] pszValBuffer256 // < Type name
                );
#region Spindle Info queries
                /// <summary>
                /// The result buffer has no length argument; size it before the call.
                /// </summary>
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_GetRunInfoEx", CharSet = CharSet.Ansi)]
                public static extern int HNGetRunInfoEx
                (
                    int Com,                        // < Com port
                    int dwRunInfoRequestType,       // > Parameter to return
                    [Out]byte[] pszRetBuffer        // < Return buffer
                );
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_GetOverrides", CharSet = CharSet.Ansi)]
                public static extern int HNGetOverrides
                (
                    int Com,                        // < Com port
                    [Out]byte[] pszRetBuffer        // < Return buffer
                );
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_GetSpindleSpeedW", CharSet = CharSet.Ansi)]
                public static extern int HNGetSpindleSpeedW
                (
                    int Com,                        // < Com port
                    [Out]byte[] pszRetBuffer        // < Return buffer
                );
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_GetSpindleSpeedDW", CharSet = CharSet.Ansi)]
                public static extern int HNGetSpindleSpeedDW
                (
                    int Com,                        // < Com port
                    [Out]byte[] pszRetBuffer        // < Return buffer
                );
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_GetSpindleSpeed", CharSet = CharSet.Ansi)]
                public static extern int HNGetSpindleSpeed
                (
                    int Com,                        // < Com port
                    PLSV2.Heidenhain.TTNCType dwTNCType, // < TNC type
                    [Out]byte[] pszRetBuffer        // < Return value buffer
                );
                /// <summary>
                /// The spindle number comes back through nVal, not the return value.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_GetSpindleNo
                (
                    int Com,                        // < Com port
                    PLSV2.Heidenhain.TTNCType dwTNCType, // < TNC type
                    ref int nVal                    // < Spindle number
                );
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_GetToolInfo", CharSet = CharSet.Ansi)]
                public static extern int HNGetToolInfo
                (
                    int Com,                        // < Com port
                    PLSV2.Heidenhain.TTNCType dwTNCType, // < TNC type
                    [Out]byte[] pszRetBuffer        // < Return value buffer
                );
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_GetWorkpieceCounter", CharSet = CharSet.Ansi)]
                public static extern int HNGetWorkpieceCounter
                (
                    int Com,                        // < Com port
                    PLSV2.Heidenhain.TTNCType dwTNCType, // < TNC type
                    [Out]byte[] pszRetBuffer        // < Return value buffer
                );
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_GetEmergencyStopActive", CharSet = CharSet.Ansi)]
                public static extern int HNGetEmergencyStopActive
                (
                    int Com,                        // < Com port
                    PLSV2.Heidenhain.TTNCType dwTNCType, // < TNC type
                    [Out]byte[] pszRetBuffer        // < Return value buffer
                );
#endregion Spindle Info queries
                // !---- NC log file access ----
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_GetLog", CharSet = CharSet.Ansi)]
                public static extern int HNGetLog
                (
                    int Com,                        // < Com port
                    ref TFDATE pStartDate,          // > Start date
                    ref TFDATE pEndDate,            // > End date
                    [Out]byte[] pszFileName,         // > Log file name
                    int dwOptions,                  // > HN_GL_* options
                    ref int pdwMaxRun,              // <> Records
                    IntPtr pInfoProc                // > Progress call back fnct pointer
                );
                /// <summary>
                /// Works on a log file without a port handle; dwRetBufferCount holds the buffer
                /// capacity on entry.
                /// </summary>
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_SearchLogFile", CharSet = CharSet.Ansi)]
                public static extern int HNSearchLogFile
                (
                    byte[] pszFileName,              // > Log file name
                    byte[] pszSearchForText,         // > Text to search in the log file
                    [Out]byte[] pszRetBuffer,        // < Return line buffer
                    ref int dwRetBufferCount,       // < Count of bytes in <pszRetBuffer> buffer
                    int dwGetLogOptions             // > HN_GL_* options
                );
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_ExtractToolData", CharSet = CharSet.Ansi)]
                public static extern int HNExtractToolData
                (
                    int Com,                        // < Com port
                    byte[] pszToolPathName,          // > Path and file containing tool data
                    byte[] pszToolValuePath,         // > Value path
                    [In, Out] byte[] pszRetBuffer,   // < Return value buffer
                    ref int lpdwRetCount            // < Count of characters in <pszRetBuffer> buffer
                );

                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_ExtractToolDataEx", CharSet = CharSet.Ansi)]
                public static extern int HNExtractToolDataEx
                (
                    int Com,                        // < Com port
                    int dwOptions,                  // > Options
                    byte[] pszToolPathName,          // > Path and file containing tool data
                    byte[] pszToolValuePath,         // > Value path
                    [In, Out] byte[] pszRetBuffer,   // < Return value buffer
                    ref int lpdwRetCount            // < Count of characters in <pszRetBuffer> buffer
                );
                /// <summary>
                /// Both buffer and count are in and out.
                /// </summary>
                [DllImport("P_LSV2HN.dll", EntryPoint = "HN_UpdateToolData", CharSet = CharSet.Ansi)]
                public static extern int HNUpdateToolData
                (
                    int Com,                        // < Com port
                    byte[] pszToolPathName,          // > Tool file
                    byte[] pszToolValuePath,         // > Value path
                    byte[] pszRetBuffer,             // <> Buffer
                    ref int lpdwRetCount            // <> Count of characters in buffer
                );
                // ! Helper funcs ///
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_ErrorFromResponse
                (
                    [In, Out] byte[] pszResponse,     // > Original response buffer
                    int wResponseLen,               // > Count of character in <original response buffer>
                    [In, Out] byte[] pszErrorText,    // < Error text
                    ref int pwErrorTextLen          // < Count of characters in error text
                );
                /// <summary>
                /// Reverses byte order. Example: 0x1234 becomes 0x3412.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern short HN_SwapWord(short wVal);
                /// <summary>
                /// Reverses the four bytes. Example: 0x11223344 becomes 0x44332211.
                /// </summary>
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern int HN_SwapDWord(int dwVal);
                [DllImport("P_LSV2HN.dll", CharSet = CharSet.Ansi)]
                public static extern double HN_SwapDouble64(double dVal);
            }
        }
    }
}
