Imports System.Runtime.InteropServices

' The FOCAS library (FWLIB32.DLL) calls and the structures they fill, as FocasInterface uses them.
' Every call returns a Short code that FocasInterface.ReturnCodes names; the handle is the Integer
' that cnc_allclibhndl3 hands back. Strings go out as null-terminated ANSI text, Char buffers come
' back one byte per character.
Partial Public Class Focas1

#Region "Struct"

    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure ODBERR
        Dim err_no As Short
        Dim err_dtno As Short
    End Structure

    ''' <summary>
    ''' Three two-character fields, 6 bytes: cnc_type ("30", "31" and "32" mark a 30 series),
    ''' mt_type, and axes (the axis count as text).
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure ODBSYS
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Public cnc_type() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Public mt_type() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Public axes() As Char
    End Structure

    ''' <summary>
    ''' Seven Shorts, 14 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure ODBST
        Dim aut As Short
        Dim run As Short
        Dim motion As Short
        Dim mstb As Short
        Dim emergency As Short
        Dim alarm As Short
        Dim edit As Short
    End Structure

    ''' <summary>
    ''' One sub-folder of IDBPDFSDIR.path: sub_exist counts the folders inside it and d_f is its
    ''' name (36 bytes with the null), 40 bytes in all.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure ODBPDFSDIR
        Dim sub_exist As Short
        Dim dummy As Short
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=36)> Public d_f As String
    End Structure

    ''' <summary>
    ''' Ten entries of a folder listing, 96 bytes each: data_kind (0 folder, 1 file), two bytes of
    ''' padding, size, name (36 bytes) and comment (52 bytes). An empty d_f ends the listing.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure ODBPDFADIR
        Dim data_kind_1 As Short
        Dim size_1 As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=36)> Public d_f_1 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=52)> Public comment_1 As String
        Dim data_kind_2 As Short
        Dim size_2 As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=36)> Public d_f_2 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=52)> Public comment_2 As String
        Dim data_kind_3 As Short
        Dim size_3 As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=36)> Public d_f_3 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=52)> Public comment_3 As String
        Dim data_kind_4 As Short
        Dim size_4 As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=36)> Public d_f_4 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=52)> Public comment_4 As String
        Dim data_kind_5 As Short
        Dim size_5 As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=36)> Public d_f_5 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=52)> Public comment_5 As String
        Dim data_kind_6 As Short
        Dim size_6 As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=36)> Public d_f_6 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=52)> Public comment_6 As String
        Dim data_kind_7 As Short
        Dim size_7 As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=36)> Public d_f_7 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=52)> Public comment_7 As String
        Dim data_kind_8 As Short
        Dim size_8 As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=36)> Public d_f_8 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=52)> Public comment_8 As String
        Dim data_kind_9 As Short
        Dim size_9 As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=36)> Public d_f_9 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=52)> Public comment_9 As String
        Dim data_kind_10 As Short
        Dim size_10 As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=36)> Public d_f_10 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=52)> Public comment_10 As String
    End Structure

    ''' <summary>
    ''' Up to 16 drive names of 12 bytes each; the unused ones are empty.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=4)>
    Public Structure ODBPDFDRV
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=12)> Public drive1 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=12)> Public drive2 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=12)> Public drive3 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=12)> Public drive4 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=12)> Public drive5 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=12)> Public drive6 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=12)> Public drive7 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=12)> Public drive8 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=12)> Public drive9 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=12)> Public drive10 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=12)> Public drive11 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=12)> Public drive12 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=12)> Public drive13 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=12)> Public drive14 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=12)> Public drive15 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=12)> Public drive16 As String
    End Structure

#End Region

#Region "Function"

    Public Declare Function cnc_allclibhndl3 Lib "FWLIB32.DLL" (<MarshalAs(UnmanagedType.LPStr)> ByVal ipaddr As String, ByVal port As Short, ByVal timeout As Integer, ByRef FlibHndl As Integer) As Short
    Public Declare Function cnc_freelibhndl Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer) As Short
    Public Declare Function cnc_getdtailerr Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByRef err As ODBERR) As Short
    Public Declare Function cnc_sysinfo Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByRef sysinfo As ODBSYS) As Short
    Public Declare Function cnc_statinfo Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByRef statinfo As ODBST) As Short
    Public Declare Function cnc_getpath Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByRef path_no As Short, ByRef maxpath_no As Short) As Short
    Public Declare Function cnc_setpath Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByVal path_no As Short) As Short
    Public Declare Function cnc_rdetherinfo Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByRef mtnum As Short, ByRef condition As Short) As Short

    ''' <summary>
    ''' type 1 is the foreground folder, 2 the background one. The buffer gets a null-terminated
    ''' path of at most 212 bytes.
    ''' </summary>
    Public Declare Function cnc_rdpdf_curdir Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByVal type As Short, <[In](), Out()> ByVal dir() As Char) As Short
    Public Declare Function cnc_wrpdf_curdir Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByVal type As Short, <MarshalAs(UnmanagedType.LPStr)> ByVal dir As String) As Short

    ''' <summary>
    ''' num is the count of entries asked for, from index req_num of the folder; it comes back as
    ''' the count filled.
    ''' </summary>
    Public Declare Function cnc_rdpdf_subdir Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByRef num As Short, ByRef subdir_in As IDBPDFSDIR, ByRef subdir_out As ODBPDFSDIR) As Short
    Public Declare Function cnc_rdpdf_alldir Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByRef num As Short, ByRef alldir_in As IDBPDFADIR, ByRef alldir_out As ODBPDFADIR) As Short
    Public Declare Function cnc_rdpdf_drive Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByRef drive As ODBPDFDRV) As Short

    ''' <summary>
    ''' Fills up to num_prog entries with the programs numbered top_prog and above; num_prog comes
    ''' back as the count filled.
    ''' </summary>
    Public Declare Function cnc_rdprogdir3 Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByVal type As Short, ByRef top_prog As Integer, ByRef num_prog As Short, ByRef buf As PRGDIR3) As Short
    Public Declare Function cnc_delete Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByVal prog_no As Short) As Short

    ''' <summary>
    ''' Upload (a program read from the control): start, then blocks of at most length bytes with
    ''' length coming back as the count read, then end.
    ''' </summary>
    Public Declare Function cnc_upstart3 Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByVal type As Short, ByVal startno As Integer, ByVal endno As Integer) As Short
    Public Declare Function cnc_upload3 Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByRef length As Integer, <[In](), Out()> ByVal data() As Char) As Short
    Public Declare Function cnc_upend Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer) As Short
    Public Declare Function cnc_upstart4 Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByVal type As Short, <MarshalAs(UnmanagedType.LPStr)> ByVal path As String) As Short
    Public Declare Function cnc_upload4 Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByRef length As Integer, <[In](), Out()> ByVal data() As Char) As Short
    Public Declare Function cnc_upend4 Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer) As Short

    ''' <summary>
    ''' Download (a program written into the control): start (4: into the folder path), blocks
    ''' of length characters, then end.
    ''' </summary>
    Public Declare Function cnc_dwnstart3 Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByVal type As Short) As Short
    Public Declare Function cnc_download3 Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByRef length As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal data As String) As Short
    Public Declare Function cnc_dwnend3 Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer) As Short
    Public Declare Function cnc_dwnstart4 Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByVal type As Short, <MarshalAs(UnmanagedType.LPStr)> ByVal path As String) As Short
    Public Declare Function cnc_download4 Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer, ByRef length As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal data As String) As Short
    Public Declare Function cnc_dwnend4 Lib "FWLIB32.DLL" (ByVal FlibHndl As Integer) As Short

#End Region
End Class
