Imports System.Runtime.InteropServices

Partial Public Class Focas1

#Region "Struct"

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure T_OFS_A
        ''' <summary>
        ''' The Int32 array aligns to 4, so tip is followed by 2 padding bytes. T_OFS_A is 2 + 2
        ''' + 16 = 20 bytes, and T_OFS_B is 2 + 2 + 32 = 36 bytes.
        ''' </summary>
        Public tip As Int16
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=4)>
        Public data() As Int32
    End Structure

    ''' <summary>
    ''' Sequential layout maps data1 to the first native entry, data2 to the second, and so on.
    ''' Reordering or removing a field shifts every later entry. Size is 5 × 20 = 100 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure T_OFS_A_data
        Public data1 As T_OFS_A
        Public data2 As T_OFS_A
        Public data3 As T_OFS_A
        Public data4 As T_OFS_A
        Public data5 As T_OFS_A
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure T_OFS_B
        Public tip As Int16
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8)>
        Public data() As Int32
    End Structure

    ''' <summary>
    ''' Size is 5 × 36 = 180 bytes, with the same ordering rule as T_OFS_A_data.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure T_OFS_B_data
        Public data1 As T_OFS_B
        Public data2 As T_OFS_B
        Public data3 As T_OFS_B
        Public data4 As T_OFS_B
        Public data5 As T_OFS_B
    End Structure


    ''' <summary>
    ''' Three Int16 fields plus two bytes make 8 bytes with no padding.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure _IODBSIG3_data
        Public ent_no As Int16      'Entry number
        Public pmc_no As Int16      'PMC table number 0:PMC-K1~K7 1:PMC-X0~ X127	    
        Public sig_no As Int16      ' signal number
        Public sig_name As Byte    'Name of PMC signal
        Public mask_pat As Byte    'Mask pattern
    End Structure

    ''' <summary>
    ''' Size is 2 + 2 + 1 + 1 = 6 bytes. The widest field is Int16, so pack 4 adds no trailing
    ''' padding.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure _IODBSIG2_data
        Public ent_no As Int16      'Entry number
        Public sig_no As Int16      ' signal number
        Public sig_name As Byte    'Name of PMC signal
        Public mask_pat As Byte    'Mask pattern
    End Structure

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi, pack:=4)> _
    Public Structure TCPPRM
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=16)> Public OwnIPAddress As String
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=16)> Public SubNetMask As String
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=16)> Public RouterIPAddress As String
    End Structure


    ''' <summary>
    ''' Dim members of a Structure are Public, so these fields are as accessible as the Public
    ''' ones elsewhere. The record is 8 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure PRGPNT
        Dim prog_no As Int32
        Dim blk_no As Int32
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REALDGN
        Public dgn_val As Integer
        Public dec_val As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REALPRM
        Public prm_val As Integer
        Public dec_val As Integer
    End Structure

    ''' <summary>
    ''' Eight REALPRM pairs of two 32-bit Integers each take 64 bytes. Sequential order maps
    ''' rdata1 to the first native entry.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REALPRMS
        Public rdata1 As REALPRM
        Public rdata2 As REALPRM
        Public rdata3 As REALPRM
        Public rdata4 As REALPRM
        Public rdata5 As REALPRM
        Public rdata6 As REALPRM
        Public rdata7 As REALPRM
        Public rdata8 As REALPRM
    End Structure

    ''' <summary>
    ''' Size is 8 × 8 = 64 bytes, laid out like REALPRMS.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REALDGNS
        Public rdata1 As REALDGN
        Public rdata2 As REALDGN
        Public rdata3 As REALDGN
        Public rdata4 As REALDGN
        Public rdata5 As REALDGN
        Public rdata6 As REALDGN
        Public rdata7 As REALDGN
        Public rdata8 As REALDGN
    End Structure


    ''' <summary>
    ''' Three Int16 fields make 6 bytes. The alignment is 2, so pack 4 adds nothing; TIMER_TIME
    ''' is the same.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure TIMER_DATE
        Public year As Int16   '年　'
        Public month As Int16  '月　'
        Public date1 As Int16    '日　'
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure TIMER_TIME
        Public hour As Int16    '時　'
        Public minute As Int16  '分　'
        Public second As Int16   '秒　'
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure SRAMADDR
        ''' <summary>
        ''' Pack 4 leaves 2 padding bytes after type, so size sits at offset 4 and offset at
        ''' offset 8. Native size is 12 bytes, not 10.
        ''' </summary>
        Public type As Int16
        Public size As Int32
        Public offset As Int32
    End Structure


    ''' <summary>
    ''' Size is 2 + 2 + 1 + 1 + 2 = 8 bytes, with dummy as the final 2.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_SGN2
        Public sig_name As Int16
        Public sig_no As Int16
        Public sig_old As Byte
        Public sig_new As Byte
        Public dummy As Int16
    End Structure

    ''' <summary>
    ''' Every _data wrapper puts a 4-byte header of rec_len and rec_type before the record, so
    ''' data always starts at offset 4. Here the total is 4 + 8 = 12 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_SGN2_data
        Public rec_len As Int16
        Public rec_type As Int16
        Public data As REC_SGN2
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_SGN4
        Public sig_name As Int16
        Public sig_no As Int16
        ''' <summary>
        ''' With ANSI marshaling each Char takes one byte, like the Byte fields of REC_SGN2.
        ''' This keeps pmc_no at offset 6 and the record at 16 bytes, or 20 with the header.
        ''' </summary>
        Public sig_old As Char
        Public sig_new As Char
        Public pmc_no As Int16
        Public hour As Int16
        Public minute As Int16
        Public second As Int16
        Public dummy As Int16
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_SGN4_data
        Public rec_len As Int16
        Public rec_type As Int16
        Public data As REC_SGN4
    End Structure

    ''' <summary>
    ''' Ten Int16 fields make 20 bytes. dummy occupies the slot that REC_ALM4 uses for pth_no,
    ''' so both records have the same size.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_ALM2
        Public alm_grp As Int16  ' Alarm group [0:P/S alarm(No.0000-0999)]
        Public alm_no As Int16   ' Alarm number
        Public axis_no As Int16  ' Axis number
        Public year As Int16     ' Occured year.
        Public month As Int16    ' Occured month.
        Public day As Int16      ' Occured day.
        Public hour As Int16     ' Occured hour.
        Public minute As Int16   ' Occured minute.
        Public second As Int16   '  Occured second.
        Public dummy As Int16    ' Dummy(for alignment)
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_ALM2_data
        Public rec_len As Int16
        Public rec_type As Int16
        Public data As REC_ALM2
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_ALM4
        Public alm_grp As Int16  ' Alarm group
        Public alm_no As Int16   ' Alarm number
        Public axis_no As Int16  ' Axis number
        Public year As Int16     ' Occured year.
        Public month As Int16    ' Occured month.
        Public day As Int16      ' Occured day.
        Public hour As Int16     ' Occured hour.
        Public minute As Int16   ' Occured minute.
        Public second As Int16   '  Occured second.
        Public pth_no As Int16   ' PATH number
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_ALM4_data
        Public rec_len As Int16
        Public rec_type As Int16
        Public data As REC_ALM4
    End Structure

    ''' <summary>
    ''' Eight Int16 fields make 16 bytes, or 20 with the header. REC_DATE4 has the same layout.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_DATE2
        Public evnt_type As Int16  ' Event Type
        Public year As Int16       ' Occured year
        Public month As Int16       ' Occured month
        Public day As Int16       ' Occured day
        Public hour As Int16       ' Occured hour
        Public minute As Int16       ' Occured minute
        Public second As Int16       ' seccond
        Public dummy As Int16       ' Dummy!
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_DATE2_data
        Public rec_len As Int16
        Public rec_type As Int16
        Public data As REC_DATE2
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_DATE4
        Public evnt_type As Int16  ' Event Type
        Public year As Int16       ' Occured year
        Public month As Int16       ' Occured month
        Public day As Int16       ' Occured day
        Public hour As Int16       ' Occured hour
        Public minute As Int16       ' Occured minute
        Public second As Int16       ' Occured second
        Public dummy As Int16       ' Dummy
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_DATE4_data
        Public rec_len As Int16
        Public rec_type As Int16
        Public data As REC_DATE4
    End Structure

    ''' <summary>
    ''' Give each ByValArray field an array of exactly sizeconst elements before marshaling to
    ''' native memory. The marshaler copies a fixed block of that many elements.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_IAL4
        Public alm_grp As Int16
        Public alm_no As Int16
        Public axis_no As Int16
        Public year As Int16
        Public month As Int16
        Public day As Int16
        Public hour As Int16
        Public minute As Int16
        Public second As Int16
        Public pth_no As Int16
        Public sys_alm As Int16
        Public dsp_flg As Int16
        Public axis_num As Int16
        ''' <summary>
        ''' The thirteen Int16 fields end at offset 26, so pack 4 inserts 2 padding bytes and
        ''' g_modal starts at 28. The same 2-byte gap follows g_dp and a_dp, which are 10 bytes
        ''' each. Native size is 452 bytes, or 456 with the record header.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> Public g_modal() As Int32
        ''' <summary>
        ''' Under the structure's default ANSI character set, each Char element takes one native
        ''' byte. These arrays are byte blocks in the native record, not UTF-16 text.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> Public g_dp() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> Public a_modal() As Int32
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> Public a_dp() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=32)> Public abs_pos() As Int32
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=32)> Public abs_dp() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=32)> Public mcn_pos() As Int32
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=32)> Public mcn_dp() As Char
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_IAL4_data
        Public rec_len As Int16
        Public rec_type As Int16
        Public data As REC_IAL4
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_MAC4
        Public mac_no As Int16   ' Macro variable number
        Public hour As Int16     ' Occured hour.
        Public minute As Int16   ' Occured minute.
        Public second As Int16   '  Occured second.
        Public pth_no As Int16   ' PATH number
        ''' <summary>
        ''' The five Int16 fields end at offset 10, so 2 padding bytes put mac_old at offset 12.
        ''' The record is 24 bytes.
        ''' </summary>
        Public mac_old As Int32  ' Old value.
        Public mac_new As Int32  ' New value.
        Public old_dp As Int16   ' Decimal point of OLD value
        Public new_dp As Int16   ' Decimal point of NEW value
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_MAC4_data
        Public rec_len As Int16
        Public rec_type As Int16
        Public data As REC_MAC4
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_MAL4
        Public alm_grp As Int16
        Public alm_no As Int16
        Public axis_no As Int16
        Public year As Int16
        Public month As Int16
        Public day As Int16
        Public hour As Int16
        Public minute As Int16
        Public second As Int16
        Public pth_no As Int16
        Public sys_alm As Int16
        Public dsp_flg As Int16
        Public axis_num As Int16
        ''' <summary>
        ''' alm_msg is 64 one-byte characters ending at offset 90, so the next Int32 array again
        ''' gets 2 padding bytes. Native size is 516 bytes, or 520 with the record header.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=64)> Public alm_msg() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> Public g_modal() As Int32
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> Public g_dp() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> Public a_modal() As Int32
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> Public a_dp() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=32)> Public abs_pos() As Int32
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=32)> Public abs_dp() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=32)> Public mcn_pos() As Int32
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=32)> Public mcn_dp() As Char
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_MAL4_data
        Public rec_len As Int16
        Public rec_type As Int16
        Public data As REC_MAL4
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_OFS4
        Public ofs_grp As Int16  ' Offset group number
        Public ofs_no As Int16   ' Offset number
        Public hour As Int16     ' Occured hour.
        Public minute As Int16   ' Occured minute.
        Public second As Int16   '  Occured second.
        Public pth_no As Int16   ' PATH number
        Public ofs_old As Int32  ' Old value.
        Public ofs_new As Int32  ' New value.
        Public old_dp As Int16   ' Decimal point of OLD value up to six decimal places
        Public new_dp As Int16   ' Decimal point of NEW value up to six decimal places
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_OFS4_data
        Public rec_len As Int16
        Public rec_type As Int16
        Public data As REC_OFS4
    End Structure

    ''' <summary>
    ''' 16 bytes of Int16 fields are followed by 256 one-byte characters. The record is 272
    ''' bytes, or 276 with the header.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_OPM4
        Public dsp_flg As Int16
        Public om_no As Int16
        Public year As Int16
        Public month As Int16
        Public day As Int16
        Public hour As Int16
        Public minute As Int16
        Public second As Int16
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=256)> Public ope_msg() As Char
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_OPM4_data
        Public rec_len As Int16
        Public rec_type As Int16
        Public data As REC_OPM4
    End Structure

    ''' <summary>
    ''' The six Int16 fields end at offset 12, so prm_no is aligned with no padding. The record
    ''' is 28 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_PRM4
        Public prm_grp As Int16   ' Parameter group number
        Public prm_num As Int16   ' Parameter number
        Public hour As Int16      ' Occured hour.
        Public minute As Int16    ' Occured minute.
        Public second As Int16    '  Occured second.
        Public prm_len As Int16   ' Parameter data length
        Public prm_no As Int32    ' Parameter Number
        Public prm_old As Int32   ' Old value.
        Public prm_new As Int32   ' New value.
        Public old_dp As Int16    ' Decimal point of OLD value up to six decimal places
        Public new_dp As Int16    ' Decimal point of NEW value up to six decimal places
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_PRM4_data
        Public rec_len As Int16
        Public rec_type As Int16
        Public data As REC_PRM4
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_WOF4
        Public ofs_grp As Int16  ' Offset group number
        Public ofs_no As Int16   ' Offset number
        Public hour As Int16     ' Occured hour.
        Public minute As Int16   ' Occured minute.
        Public second As Int16   '  Occured second.
        Public pth_no As Int16   ' PATH number
        Public axis_no As Int16  ' Axis number
        ''' <summary>
        ''' The explicit dummy brings the Int16 run to 16 bytes, so ofs_old lands on offset 16.
        ''' The record is 28 bytes.
        ''' </summary>
        Public dummy As Int16    ' Dummy(for alignment)
        Public ofs_old As Int32  ' Old value.
        Public ofs_new As Int32  ' New value.
        Public old_dp As Int16   ' Decimal point of OLD value
        Public new_dp As Int16   ' Decimal point of NEW value
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_WOF4_data
        Public rec_len As Int16
        Public rec_type As Int16
        Public data As REC_WOF4
    End Structure


    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_ALM
        Public rec_type As Int16    ' Record type[=0:Alarm history record]
        Public alm_grp As Int16     ' Alarm group [0:P/S alarm(No.0000-0999)]
        Public alm_no As Int16      ' Alarm number
        Public axis_no As SByte     ' Axis number
        Public dummy As SByte       ' dummy
    End Structure

    ''' <summary>
    ''' dummy puts sig_no at offset 6, an even position. The record is 8 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_SGN
        Public rec_type As Int16     ' Record type[=1:PMC status history record]
        Public sig_name As SByte     ' Name of PMC signal
        Public sig_old As Byte       ' Value before striking
        Public sig_new As Byte       ' Value after striking
        Public dummy As SByte        ' Dummy(for alignment)
        Public sig_no As Int16       ' Signal number
    End Structure


    ''' <summary>
    ''' The two-element dummy array completes 8 bytes and must be allocated with 2 elements
    ''' before marshaling to native memory. REC_TIME has the same rule.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_DATE
        Public rec_type As Int16 ' Record type[=4:Date type history record]
        Public year As SByte     ' Specifying Year
        Public month As SByte    ' Specifying Month
        Public day As SByte      ' Specifying Day
        Public pw_flag As SByte   ' Power-on determitarion flag
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2)> Public dummy() As SByte    ' Dummy(for alignment)
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_TIME
        Public rec_type As Int16     ' Record type[=5:Time type history record]				
        Public hour As SByte        'Specifying hour
        Public minute As SByte      ' Specifying minute
        Public second As SByte       'Specifying second
        Public pw_flag As SByte   ' Power-on determitarion flag
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2)> Public dummy() As SByte    ' Dummy(for alignment)
    End Structure

    ''' <summary>
    ''' Size is 2 + 1 + 1 + 4 = 8 bytes, matching the other single-record layouts. The dummy
    ''' array needs 4 elements.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_MDI
        Public rec_type As Int16  ' Record type[=11:MDI(Keyboard input) history record]
        Public key_code As Byte  ' Key code
        Public pw_flag As Byte ' Power-on determitarion flag
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=4)> Public dummy() As SByte    ' Dummy(for alignment)
    End Structure

    ''' <summary>
    ''' Size is 1 + 1 + 2 = 4 bytes, or 8 with the header.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_MDI2
        Public key_code As Byte  ' Key code
        Public pw_flag As Byte ' Power-on determitarion flag
        Public dummy As Int16    ' Dummy(for alignment)
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_MDI2_data
        Public rec_len As Int16
        Public rec_type As Int16
        Public data As REC_MDI2
    End Structure

    ''' <summary>
    ''' Two one-byte Chars are followed by five Int16 fields, giving 12 bytes, or 16 with the
    ''' header.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_MDI4
        Public key_code As Char  ' Key code
        Public pw_flag As Char ' Power-on determitarion flag
        Public pth_no As Int16   ' PATH number
        Public ex_flag As Int16
        Public hour As Int16     ' Occured hour.
        Public minute As Int16   ' Occured minute.
        Public second As Int16   '  Occured second.
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure REC_MDI4_data
        Public rec_len As Int16
        Public rec_type As Int16
        Public data As REC_MDI4
    End Structure


    ''' <summary>
    ''' Size is 4 + 2 + 2 + 2 + 1 + 1 = 12 bytes with no padding.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)> _
    Public Structure SPEEDELM
        Dim data As Int32   '  Speed data
        Dim dec As Int16    '  Number of digits below decimal point
        Dim unit As Int16   '  Data unit
        Dim disp As Int16   '  Number of display units
        Dim name As Byte    '  Name of speed                    (command value only)
        Dim suff As Byte    '  Subscript of name of speed (The axis name or spindle number follows.) (command value only)
    End Structure



    ''' <summary>
    ''' The ten entries lie back to back, so the total size depends on the native sizes of
    ''' DIR3_MDATE and DIR3_CDATE too.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure PRGDIR3
        Dim dir1 As PRGDIR3_data
        Dim dir2 As PRGDIR3_data
        Dim dir3 As PRGDIR3_data
        Dim dir4 As PRGDIR3_data
        Dim dir5 As PRGDIR3_data
        Dim dir6 As PRGDIR3_data
        Dim dir7 As PRGDIR3_data
        Dim dir8 As PRGDIR3_data
        Dim dir9 As PRGDIR3_data
        Dim dir10 As PRGDIR3_data
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure PRGDIR3_data
        Dim number As Int32  '  O No
        Dim length As Int32  '  size of the program
        Dim page As Int32    '  not used
        ''' <summary>
        ''' The 52 bytes include the terminating null, so a comment keeps at most 51 characters.
        ''' The string field makes this structure non-blittable, so it is copied during
        ''' marshaling rather than pinned.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=52)> Public comment As String    ' comment 
        Dim mdate As DIR3_MDATE
        Dim cdate1 As DIR3_CDATE
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure PRGDIR4
        Dim dir1 As PRGDIR4_data
        Dim dir2 As PRGDIR4_data
        Dim dir3 As PRGDIR4_data
        Dim dir4 As PRGDIR4_data
        Dim dir5 As PRGDIR4_data
        Dim dir6 As PRGDIR4_data
        Dim dir7 As PRGDIR4_data
        Dim dir8 As PRGDIR4_data
        Dim dir9 As PRGDIR4_data
        Dim dir10 As PRGDIR4_data
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure PRGDIR4_data
        Dim number As Int32  '  O No
        Dim length As Int32  '  size of the program
        Dim page As Int32    '  not used
        ''' <summary>
        ''' The same 51-character limit applies as in PRGDIR3_data.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=52)> Public comment As String    ' comment 
        Dim mdate As DIR3_MDATE
        Dim cdate1 As DIR3_CDATE
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure PRGDIRTM
        Dim data1 As PRGDIRTM_data
        Dim data2 As PRGDIRTM_data
        Dim data3 As PRGDIRTM_data
        Dim data4 As PRGDIRTM_data
        Dim data5 As PRGDIRTM_data
        Dim data6 As PRGDIRTM_data
        Dim data7 As PRGDIRTM_data
        Dim data8 As PRGDIRTM_data
        Dim data9 As PRGDIRTM_data
        Dim data10 As PRGDIRTM_data
    End Structure
    ''' <summary>
    ''' Each entry is 4 + 51 + 13 = 68 bytes. That is already a multiple of 4, so there is no
    ''' trailing padding, and the ten entries of PRGDIRTM take 680 bytes. m_name keeps at most
    ''' 50 characters and cuttime at most 12.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure PRGDIRTM_data
        Dim prg_no As Int32  '  O No
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=51)> Public m_name As String    '  M code name  
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=13)> Public cuttime As String      'cutting time
    End Structure

#End Region
End Class
