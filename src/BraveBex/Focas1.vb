' Declares value types whose field order, padding and inline buffers are fixed by interop layout
' attributes, so that each one can be copied to and from an unmanaged memory block byte for byte.
' Most use sequential layout with Pack:=4, and the padding in these layouts comes from aligning
' each Integer to 4 and each Short to 2. A few use explicit layout to pin each block at a given
' offset. Fixed-length text and arrays are embedded inline with ByValTStr and ByValArray. Repeated
' records are written as numbered fields of one element type, so record n always begins at (n - 1)
' times that element's native size.
Partial Public Class Focas1

#Region "Structure"

    ''' <summary>
    ''' Two 2-byte fields with no padding, so the native size is 4 bytes; ALMINFO_1 strings five of
    ''' these together.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure ALMINFO1_data
        Public axis As Short
        Public alm_no As Short
    End Structure

    ''' <summary>
    ''' Three Shorts fill offsets 0 to 6 and the inline string fills the next 32 bytes, giving 38
    ''' bytes. The widest alignment is 2, so no tail padding is added.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure ALMINFO2_data
        Public axis As Short
        Public alm_no As Short
        Public msg_len As Short
        ''' <summary>
        ''' With the default Ansi character set this is a 32-byte buffer at one byte per character.
        ''' The marshaler writes at most 31 characters plus a terminating zero when going to native,
        ''' and reads back up to the first zero byte.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=32)>
        Public alm_msg As String
    End Structure

    ''' <summary>
    ''' Each ALMINFO1_data is 4 bytes and aligns to 2, so msg1 to msg5 sit at offsets 0, 4, 8, 12
    ''' and 16, and the structure totals 22 bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure ALMINFO_1
        Public msg1 As ALMINFO1_data
        Public msg2 As ALMINFO1_data
        Public msg3 As ALMINFO1_data
        Public msg4 As ALMINFO1_data
        Public msg5 As ALMINFO1_data
        ''' <summary>
        ''' Follows msg5 with no gap, at offset 20, because every member before it aligns to 2.
        ''' </summary>
        Public data_end As Short
    End Structure

    ''' <summary>
    ''' Records step by 38 bytes, the size of ALMINFO2_data, so msg2 is at 38 and msg5 at 152.
    ''' dataend sits at 190 and the whole structure is 192 bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure ALMINFO_2
        Public msg1 As ALMINFO2_data
        Public msg2 As ALMINFO2_data
        Public msg3 As ALMINFO2_data
        Public msg4 As ALMINFO2_data
        Public msg5 As ALMINFO2_data
        Public dataend As Short
    End Structure

    ''' <summary>
    ''' Ten 48-byte ALM_HIS_data records, for example data4 at 3 × 48 = 144, for 480 bytes in all.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure ALM_HIS1
        Public data1 As ALM_HIS_data
        Public data2 As ALM_HIS_data
        Public data3 As ALM_HIS_data
        Public data4 As ALM_HIS_data
        Public data5 As ALM_HIS_data
        Public data6 As ALM_HIS_data
        Public data7 As ALM_HIS_data
        Public data8 As ALM_HIS_data
        Public data9 As ALM_HIS_data
        Public data10 As ALM_HIS_data
    End Structure

    ''' <summary>
    ''' Ten 52-byte ALM_HIS2_data records totalling 520 bytes, with data10 starting at 9 × 52 = 468.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure ALM_HIS2
        Public data1 As ALM_HIS2_data
        Public data2 As ALM_HIS2_data
        Public data3 As ALM_HIS2_data
        Public data4 As ALM_HIS2_data
        Public data5 As ALM_HIS2_data
        Public data6 As ALM_HIS2_data
        Public data7 As ALM_HIS2_data
        Public data8 As ALM_HIS2_data
        Public data9 As ALM_HIS2_data
        Public data10 As ALM_HIS2_data
    End Structure

    ''' <summary>
    ''' Ten Shorts take offsets 0 to 20 and the 32-byte message follows, for 52 bytes. Unlike
    ''' ALM_HIS_data, the time fields here are 2 bytes each and there are no leading or filler
    ''' fields.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure ALM_HIS2_data
        Public alm_grp As Short
        Public alm_no As Short
        Public axis_no As Short
        Public year As Short
        Public month As Short
        Public day As Short
        Public hour As Short
        Public minute As Short
        Public second As Short
        Public len_msg As Short
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=32)>
        Public alm_msg As String
    End Structure

    ''' <summary>
    ''' Ten 56-byte ALM_HIS3_data records, for 560 bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure ALM_HIS3
        Public data1 As ALM_HIS3_data
        Public data2 As ALM_HIS3_data
        Public data3 As ALM_HIS3_data
        Public data4 As ALM_HIS3_data
        Public data5 As ALM_HIS3_data
        Public data6 As ALM_HIS3_data
        Public data7 As ALM_HIS3_data
        Public data8 As ALM_HIS3_data
        Public data9 As ALM_HIS3_data
        Public data10 As ALM_HIS3_data
    End Structure

    ''' <summary>
    ''' Adds pth_no and dummy to the ALM_HIS2_data field set, so twelve Shorts end at 24 and the
    ''' message fills 24 to 56.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure ALM_HIS3_data
        Public alm_grp As Short
        Public alm_no As Short
        Public axis_no As Short
        Public year As Short
        Public month As Short
        Public day As Short
        Public hour As Short
        Public minute As Short
        Public second As Short
        Public len_msg As Short
        Public pth_no As Short
        ''' <summary>
        ''' Occupies offset 22. Removing it would move alm_msg to 22 and shift every later byte
        ''' against the native block.
        ''' </summary>
        Public dummy As Short
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=32)>
        Public alm_msg As String
    End Structure

    ''' <summary>
    ''' Ten records stepped by the native size of ALM_HIS5_data. Any change to that element's fields
    ''' changes the offset of data2 onward.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure ALM_HIS5
        Public data1 As ALM_HIS5_data
        Public data2 As ALM_HIS5_data
        Public data3 As ALM_HIS5_data
        Public data4 As ALM_HIS5_data
        Public data5 As ALM_HIS5_data
        Public data6 As ALM_HIS5_data
        Public data7 As ALM_HIS5_data
        Public data8 As ALM_HIS5_data
        Public data9 As ALM_HIS5_data
        Public data10 As ALM_HIS5_data
    End Structure

    ''' <summary>
    ''' Fourteen Shorts end at offset 28 and the 64-byte message fills 28 to 92. g_modal therefore
    ''' begins at 92, which is already a multiple of 4, so no padding is added before it.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure ALM_HIS5_data
        Public alm_grp As Short
        Public alm_no As Short
        Public axis_no As Short
        Public year As Short
        Public month As Short
        Public day As Short
        Public hour As Short
        Public minute As Short
        Public second As Short
        Public len_msg As Short
        Public pth_no As Short
        Public sys_alm As Short
        Public dsp_flg As Short
        Public axis_num As Short
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=64)>
        Public alm_msg As String
        ''' <summary>
        ''' Each ByValArray field must be assigned an array of its SizeConst length before the
        ''' structure goes to native, because the marshaler rejects a shorter embedded array. On the
        ''' way back the marshaler creates each array at that length.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)>
        Public g_modal() As Integer
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)>
        Public g_dp() As Char
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)>
        Public a_modal() As Integer
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)>
        Public a_dp() As Char
        ''' <summary>
        ''' The position arrays take 32 entries, against 10 for the modal arrays. Each count fixes
        ''' the offset of every field after it, so resizing any of them moves the rest.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=32)>
        Public abs_pos() As Integer
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=32)>
        Public abs_dp() As Char
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=32)>
        Public mcn_pos() As Integer
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=32)>
        Public mcn_dp() As Char
    End Structure

    ''' <summary>
    ''' Layout: dummy at 0, alm_grp at 2, alm_no at 4, eight single bytes from 6 to 13, len_msg at
    ''' 14 and alm_msg from 16 to 48, for 48 bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure ALM_HIS_data
        Public dummy As Short
        Public alm_grp As Short
        Public alm_no As Short
        ''' <summary>
        ''' Each of these is a single unsigned byte, so it can hold only 0 to 255.
        ''' </summary>
        Public axis_no As Byte
        Public year As Byte
        Public month As Byte
        Public day As Byte
        Public hour As Byte
        Public minute As Byte
        Public second As Byte
        ''' <summary>
        ''' Fills offset 13. len_msg would land at 14 even without it, because a Short aligns to 2.
        ''' </summary>
        Public dummy2 As Byte
        Public len_msg As Short
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=32)>
        Public alm_msg As String
    End Structure

    ''' <summary>
    ''' Ten 32-byte CFILEINFO_data records, for 320 bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure CFILEINFO
        Public data1 As CFILEINFO_data
        Public data2 As CFILEINFO_data
        Public data3 As CFILEINFO_data
        Public data4 As CFILEINFO_data
        Public data5 As CFILEINFO_data
        Public data6 As CFILEINFO_data
        Public data7 As CFILEINFO_data
        Public data8 As CFILEINFO_data
        Public data9 As CFILEINFO_data
        Public data10 As CFILEINFO_data
    End Structure

    ''' <summary>
    ''' fname holds up to 11 characters plus its terminator in bytes 0 to 12. file_size starts at
    ''' 12, already 4-aligned, and file_attr at 16. The six Shorts run from 20 to 32, for a 32-byte
    ''' record.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure CFILEINFO_data
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=12)>
        Public fname As String
        Public file_size As Integer
        Public file_attr As Integer
        Public year As Short
        Public month As Short
        Public day As Short
        Public hour As Short
        Public minute As Short
        Public second As Short
    End Structure

    ''' <summary>
    ''' Six Shorts, 12 bytes, with dummy filling the last slot. The three date structures that
    ''' follow have the same layout but are distinct types, so one cannot be assigned to another
    ''' without copying fields.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure DIR3_CDATE
        Public year As Short
        Public month As Short
        Public day As Short
        Public hour As Short
        Public minute As Short
        Public dummy As Short
    End Structure

    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure DIR3_MDATE
        Public year As Short
        Public month As Short
        Public day As Short
        Public hour As Short
        Public minute As Short
        Public dummy As Short
    End Structure

    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure DIR4_CDATE
        Public year As Short
        Public month As Short
        Public day As Short
        Public hour As Short
        Public minute As Short
        Public dummy As Short
    End Structure

    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure DIR4_MDATE
        Public year As Short
        Public month As Short
        Public day As Short
        Public hour As Short
        Public minute As Short
        Public dummy As Short
    End Structure

    ''' <summary>
    ''' Shows implicit padding: empty_cnt is at 0, two pad bytes follow so that total_size starts at
    ''' a multiple of 4, ReadPtr is at 8 and WritePtr at 10. The total is 12 bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure DSMNTINFO
        Public empty_cnt As Short
        ''' <summary>
        ''' As an Integer it needs 4-byte alignment under Pack:=4, which is what forces the two pad
        ''' bytes after empty_cnt.
        ''' </summary>
        Public total_size As Integer
        Public ReadPtr As Short
        Public WritePtr As Short
    End Structure

    ''' <summary>
    ''' The 13-byte string holds up to 12 characters. One pad byte moves the first Short to 14, then
    ''' 16 and 18, for 20 bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure ETBPRM
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=13)>
        Public OwnMACAddress As String
        Public MaximumChannel As Short
        Public HDDExistence As Short
        Public NumberOfScreens As Short
    End Structure

    ''' <summary>
    ''' Four blocks of eight Integers: absolute at 0, machine at 32, relative at 64 and distance at
    ''' 96, for 128 bytes. Each array must have exactly eight elements when sent.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure FAXIS
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public absolute() As Integer
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public machine() As Integer
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public relative() As Integer
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public distance() As Integer
    End Structure

    ''' <summary>
    ''' Three inline strings of 32, 32 and 128 bytes back to back, for 192 bytes. Each holds one
    ''' character fewer than its SizeConst because of the terminator.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure FTPPRM
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=32)>
        Public FTPServerUserName As String
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=32)>
        Public FTPServerPassword As String
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=128)>
        Public FTPServerLoginDirectory As String
    End Structure

    ''' <summary>
    ''' Nine Shorts, 18 bytes in all. reserve must be allocated with three elements even if its
    ''' contents are unused.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure GASFLOW
        Public slct As Short
        Public pre_time As Short
        Public pre_press As Short
        Public proc_press As Short
        Public end_time As Short
        Public end_press As Short
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=3)>
        Public reserve() As Short
    End Structure

    ''' <summary>
    ''' DataServerPort is at 0 and the four strings follow at 2, 18, 50 and 82, ending at 210. The
    ''' 16-byte address field fits up to 15 characters, the length of a dotted IPv4 address such as
    ''' 255.255.255.255.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure HOSTPRM
        Public DataServerPort As Short
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=16)>
        Public DataServerIPAddress As String
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=32)>
        Public DataServerUserName As String
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=32)>
        Public DataServerPassword As String
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=128)>
        Public DataServerLoginDirectory As String
    End Structure

    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure HSPDATA_1
        ''' <summary>
        ''' Explicit offsets fix where each block starts, whatever its length. Each 8-byte block
        ''' starts 8 bytes after the one before, so cdatas10 is at 72 and the native size is 80.
        ''' A SizeConst above 8 would run into the next block rather than push it along.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffsetAttribute(0)>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public cdatas1() As Byte
        <System.Runtime.InteropServices.FieldOffsetAttribute(8)>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public cdatas2() As Byte
        <System.Runtime.InteropServices.FieldOffsetAttribute(16)>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public cdatas3() As Byte
        <System.Runtime.InteropServices.FieldOffsetAttribute(24)>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public cdatas4() As Byte
        <System.Runtime.InteropServices.FieldOffsetAttribute(32)>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public cdatas5() As Byte
        <System.Runtime.InteropServices.FieldOffsetAttribute(40)>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public cdatas6() As Byte
        <System.Runtime.InteropServices.FieldOffsetAttribute(48)>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public cdatas7() As Byte
        <System.Runtime.InteropServices.FieldOffsetAttribute(56)>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public cdatas8() As Byte
        <System.Runtime.InteropServices.FieldOffsetAttribute(64)>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public cdatas9() As Byte
        <System.Runtime.InteropServices.FieldOffsetAttribute(72)>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public cdatas10() As Byte
    End Structure

    ''' <summary>
    ''' The same pinned-block scheme as HSPDATA_1 with 2-byte elements. Eight Shorts are 16 bytes,
    ''' so offsets step by 16, idatas10 sits at 144 and the native size is 160.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure HSPDATA_2
        <System.Runtime.InteropServices.FieldOffsetAttribute(0)>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public idatas1() As Short
        <System.Runtime.InteropServices.FieldOffsetAttribute(16)>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public idatas2() As Short
        <System.Runtime.InteropServices.FieldOffsetAttribute(32)>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public idatas3() As Short
        <System.Runtime.InteropServices.FieldOffsetAttribute(48)>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public idatas4() As Short
        <System.Runtime.InteropServices.FieldOffsetAttribute(64)>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public idatas5() As Short
        <System.Runtime.InteropServices.FieldOffsetAttribute(80)>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public idatas6() As Short
        <System.Runtime.InteropServices.FieldOffsetAttribute(96)>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public idatas7() As Short
        <System.Runtime.InteropServices.FieldOffsetAttribute(112)>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public idatas8() As Short
        <System.Runtime.InteropServices.FieldOffsetAttribute(128)>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public idatas9() As Short
        <System.Runtime.InteropServices.FieldOffsetAttribute(144)>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public idatas10() As Short
    End Structure

    ''' <summary>
    ''' Sequential rather than explicit. Each block of eight Integers is 32 bytes, so the blocks
    ''' fall at 0, 32 and so on up to 288, for 320 bytes. Here the offsets follow from the SizeConst
    ''' values, so changing one block's length moves every later block.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure HSPDATA_3
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public ldatas1() As Integer
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public ldatas2() As Integer
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public ldatas3() As Integer
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public ldatas4() As Integer
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public ldatas5() As Integer
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public ldatas6() As Integer
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public ldatas7() As Integer
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public ldatas8() As Integer
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public ldatas9() As Integer
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public ldatas10() As Integer
    End Structure

    ''' <summary>
    ''' Ten 128-byte HSPINFO_data records, 1280 bytes in all, with prminfo7 at 6 × 128 = 768.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure HSPINFO
        Public prminfo1 As HSPINFO_data
        Public prminfo2 As HSPINFO_data
        Public prminfo3 As HSPINFO_data
        Public prminfo4 As HSPINFO_data
        Public prminfo5 As HSPINFO_data
        Public prminfo6 As HSPINFO_data
        Public prminfo7 As HSPINFO_data
        Public prminfo8 As HSPINFO_data
        Public prminfo9 As HSPINFO_data
        Public prminfo10 As HSPINFO_data
    End Structure

    ''' <summary>
    ''' Eight 16-byte arrays with no padding, for 128 bytes. Each must be allocated with 16 elements
    ''' before marshaling.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure HSPINFO_data
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=16)>
        Public data1() As Byte
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=16)>
        Public data2() As Byte
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=16)>
        Public data3() As Byte
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=16)>
        Public data4() As Byte
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=16)>
        Public data5() As Byte
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=16)>
        Public data6() As Byte
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=16)>
        Public data7() As Byte
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=16)>
        Public data8() As Byte
    End Structure

    ''' <summary>
    ''' Eight 12-byte IDBCHAN_data records, for 96 bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure IDBCHAN
        Public data1 As IDBCHAN_data
        Public data2 As IDBCHAN_data
        Public data3 As IDBCHAN_data
        Public data4 As IDBCHAN_data
        Public data5 As IDBCHAN_data
        Public data6 As IDBCHAN_data
        Public data7 As IDBCHAN_data
        Public data8 As IDBCHAN_data
    End Structure

    ''' <summary>
    ''' chno is at 0 and axis at 1, a signed byte from -128 to 127. Two pad bytes put datanum at 4,
    ''' then datainf at 8 and dataadr at 10, for 12 bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure IDBCHAN_data
        Public chno As Byte
        Public axis As SByte
        Public datanum As Integer
        Public datainf As Short
        Public dataadr As Short
    End Structure

    ''' <summary>
    ''' Two Shorts at 0 and 2, then an Integer at 4, for 8 bytes with no padding.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure IDBITD
        Public datano As Short
        Public type As Short
        Public data As Integer
    End Structure

    ''' <summary>
    ''' Three Shorts end at 6 and group follows with 500 Shorts, 1000 bytes, for 1006 in all. group
    ''' must always be allocated with all 500 elements, however many of them are filled.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure IDBMGRP
        Public s_no As Short
        Public dummy As Short
        Public num As Short
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=500)>
        Public group() As Short
    End Structure

    ''' <summary>
    ''' The 212-byte path holds up to 211 characters, and the four Shorts follow at 212 to 220.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure IDBPDFADIR
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=212)>
        Public path As String
        Public req_num As Short
        Public size_kind As Short
        Public type As Short
        Public dummy As Short
    End Structure

    ''' <summary>
    ''' Same path buffer as IDBPDFADIR but with only two trailing Shorts, for 216 bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure IDBPDFSDIR
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=212)>
        Public path As String
        Public req_num As Short
        Public dummy As Short
    End Structure

    ''' <summary>
    ''' Two Integers, 8 bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure IDBPDFTDIR
        Public slct As Integer
        Public attr As Integer
    End Structure


    ''' <summary>
    ''' A byte at 0, a signed byte at 1 and a Short at 2, packed into 4 bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure IDBSFBCHAN
        Public chno As Byte
        Public axis As SByte
        Public shift As Short
    End Structure

    ''' <summary>
    ''' item aligns to 4 because of its Integer member, so two pad bytes follow data_id and item
    ''' starts at 4. The total is 8 bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure IDBTLM
        Public data_id As Short
        Public item As IDBTLM_item
    End Structure

    ''' <summary>
    ''' All three members share offset 0, so writing one overwrites the others. On a little-endian
    ''' machine, setting data4 to &amp;H12345678 makes data2 read &amp;H5678 and data1 read
    ''' &amp;H78. The native size is 4.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure IDBTLM_item
        <System.Runtime.InteropServices.FieldOffsetAttribute(0)>
        Public data1 As SByte
        <System.Runtime.InteropServices.FieldOffsetAttribute(0)>
        Public data2 As Short
        <System.Runtime.InteropServices.FieldOffsetAttribute(0)>
        Public data4 As Integer
    End Structure

    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure IDBUNSOLICMSG
        Public getno As Short
        Public msg As IDBUNSOLICMSG1
    End Structure

    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure IDBUNSOLICMSG1
        Public msg1 As IDBUNSOLICMSG_msg
        Public msg2 As IDBUNSOLICMSG_msg
        Public msg3 As IDBUNSOLICMSG_msg
    End Structure

    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure IDBUNSOLICMSG_msg
        Public rdsize As Short
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.AsAny)>
        Public data As Object
    End Structure

    ''' <summary>
    ''' datano is at 0, type at 2 and eight Integers from 4 to 36, for 36 bytes; data must have
    ''' eight elements.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure IDBWRA
        Public datano As Short
        Public type As Short
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public data() As Integer
    End Structure

    ''' <summary>
    ''' datano_s is at 0, dummy at 2 and datano_e at 4. IDBWRC1 aligns to 4, so two pad bytes follow
    ''' and data starts at 8. Five 12-byte records bring the total to 68.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure IDBWRC
        Public datano_s As Short
        Public dummy As Short
        Public datano_e As Short
        Public data As IDBWRC1
    End Structure

    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure IDBWRC1
        Public data1 As IDBWRC_data
        Public data2 As IDBWRC_data
        Public data3 As IDBWRC_data
        Public data4 As IDBWRC_data
        Public data5 As IDBWRC_data
    End Structure

    ''' <summary>
    ''' Two Integers in dummy plus count, 12 bytes. dummy must be allocated with two elements.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure IDBWRC_data
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)>
        Public dummy() As Integer
        Public count As Integer
    End Structure

    ''' <summary>
    ''' Same layout as IDBWRA: two Shorts, then eight Integers from 4, for 36 bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure IDBWRR
        Public datano As Short
        Public type As Short
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)>
        Public data() As Integer
    End Structure

    ''' <summary>
    ''' Three Shorts end at 6, and two pad bytes put ofs at 8. Eighteen Integers, 72 bytes, take the
    ''' total to 80.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure IODBBTO
        Public datano_s As Short
        Public type As Short
        Public datano_e As Short
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=18)>
        Public ofs() As Integer
    End Structure

    ''' <summary>
    ''' Single bytes and Shorts are interleaved so that most fields fall on natural boundaries.
    ''' fdl_add is at 0, baudrate at 1, tsl at 2, min_tsdr at 4, max_tsdr at 6, tqui at 8 and tset
    ''' at 9. The native size is 224.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure IODBBUSPRM
        Public fdl_add As SByte
        Public baudrate As SByte
        Public tsl As Short
        Public min_tsdr As Short
        Public max_tsdr As Short
        Public tqui As Byte
        Public tset As Byte
        ''' <summary>
        ''' Two pad bytes follow tset, so this Integer starts at 12. gap, hsa, max_retry and bp_flag
        ''' then fill 16 to 19.
        ''' </summary>
        Public ttr As Integer
        Public gap As SByte
        Public hsa As SByte
        Public max_retry As SByte
        Public bp_flag As Byte
        ''' <summary>
        ''' min_slv_int is at 20, poll_tout at 22 and data_cntl at 24.
        ''' </summary>
        Public min_slv_int As Short
        Public poll_tout As Short
        Public data_cntl As Short
        ''' <summary>
        ''' Fills 26 to 32, so cls2_name starts at 32 and runs to 64.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=6)>
        Public reserve1() As Byte
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=32)>
        Public cls2_name() As Byte
        ''' <summary>
        ''' Sits at 64, with user_data from 66 to 128 and reserve2 from 128 to 224. The total is
        ''' already a multiple of 4, so there is no tail padding.
        ''' </summary>
        Public user_dlen As Short
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=62)>
        Public user_data() As Byte
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=96)>
        Public reserve2() As Byte
    End Structure

    ''' <summary>
    ''' Each 65-byte string is followed by a filler byte, giving 66 bytes per pair. NcApli fills 0
    ''' to 65, Dummy1 is at 65, HostApli fills 66 to 131 and Dummy2 is at 131. That makes 132, a
    ''' multiple of 4, so StatPstv starts there with no implicit padding.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)>
    Public Structure IODBCPRM
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=65)>
        Public NcApli As String
        Public Dummy1 As Byte
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=65)>
        Public HostApli As String
        Public Dummy2 As Byte
        Public StatPstv As Integer
        Public StatNgtv As Integer
        Public Statmask As Integer
        Public AlarmStat As Integer
        Public PsclHaddr As Integer
        Public PsclLaddr As Integer
        ''' <summary>
        ''' The six Integers take 132 to 156, and the two Shorts fill 156 to 160, so FileTout lands
        ''' at 160 and RemTout at 164, for 168 bytes.
        ''' </summary>
        Public SvcMode1 As Short
        Public SvcMode2 As Short
        Public FileTout As Integer
        Public RemTout As Integer
    End Structure

#End Region

End Class
