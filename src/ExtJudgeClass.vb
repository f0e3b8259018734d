Imports System.Runtime.InteropServices

Friend Class ExtjudgeClass

#Region "DLLimport"
    ''' <summary>
    ''' The file name that virtion2str in HelpF compares against, case-insensitively, to pick the
    ''' WinEx32 version format, so "WinEx32.DLL" matches it.
    ''' </summary>
    Public Const DllFile As String = "WinEx32.dll"
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure tExInfo
        ''' <summary>
        ''' Each array is marshalled inline as a fixed block of SizeConst bytes (512, 256 and 512),
        ''' so the structure passes 1280 bytes of buffer to the native call.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=512)> <VBFixedArray(512)> Public szFileEx() As Byte     '頭トラックファイルの情報
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> <VBFixedArray(256)> Public szExInfo1() As Byte   '全トラックファイルの情報
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=512)> <VBFixedArray(512)> Public szExInfo2() As Byte   '全トラックファイルの情報
        ''' <summary>
        ''' 配列のゼロセット
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub initialize()
            ' ReDim gives each buffer exactly the SizeConst length the ByValArray marshalling
            ' expects, so initialize must run before the structure is passed to WinExGetInfo.
            ReDim szFileEx(511)
            ReDim szExInfo1(255)
            ReDim szExInfo2(511)
            ini0set(szFileEx)
            ini0set(szExInfo1)
            ini0set(szExInfo2)
        End Sub
        ''' <summary>
        ''' 汎用ゼロセット
        ''' </summary>
        ''' <param name="tmp"></param>
        ''' <remarks></remarks>
        Private Sub ini0set(ByRef tmp() As Byte)
            Dim i As Integer
            For i = 0 To tmp.Length - 1
                tmp(i) = 0
            Next
        End Sub
    End Structure
    ''' <summary>
    ''' With CharSet.Ansi, the file name is converted to an ANSI string before the call, and the
    ''' structure is passed by reference so the DLL can fill its buffers.
    ''' </summary>
    <DllImport("WinEx32.DLL", CharSet:=CharSet.Ansi, EntryPoint:="WinExGetInfo", _
                SetLastError:=False, ExactSpelling:=False)> _
    Public Shared Function WinExGetInfo( _
         ByVal pcszFileName As String, _
         ByVal nBuff As Integer, _
         ByRef Data As tExInfo, _
         ByVal dwFlag As UInteger) As Integer
    End Function
    <DllImport("WinEx32.DLL", EntryPoint:="WinExGetFileCRC32", _
                SetLastError:=False, ExactSpelling:=False)> _
    Public Shared Function WinExGetFileCRC32( _
         ByVal pcszFileName As String _
         ) As Integer
    End Function
    <DllImport("WinEx32.DLL", EntryPoint:="WinExGetVersion", _
                SetLastError:=False, ExactSpelling:=False)> _
    Public Shared Function WinExGetVersion() As Integer
    End Function
#End Region
    ''' <summary>
    ''' Each buffer is decoded with code page 932 (Shift_JIS), and trailing NUL padding is removed,
    ''' so an unused buffer becomes an empty string.
    ''' </summary>
    Private Function getextstr(ByRef dat As tExInfo) As String()
        Dim extstr(2) As String

        extstr(0) = System.Text.Encoding.GetEncoding(932).GetString(dat.szFileEx).TrimEnd(ChrW(0))
        extstr(1) = System.Text.Encoding.GetEncoding(932).GetString(dat.szExInfo1).TrimEnd(ChrW(0))
        extstr(2) = System.Text.Encoding.GetEncoding(932).GetString(dat.szExInfo2).TrimEnd(ChrW(0))
        Return extstr
    End Function
    ''' <summary>
    ''' Returns three strings that follow the buffer order szFileEx, szExInfo1 and szExInfo2. On an
    ''' exception, element 0 holds the marker "例外発生", element 1 holds the message and element 2
    ''' stays empty.
    ''' </summary>
    Public Function Extjudge(ByVal filename As String) As String()
        Dim stInfo As tExInfo
        Dim retInfo As String()
        Dim dllmsg As Integer

        ' Starts as three empty strings, so the exception path can fill slots 0 and 1 without
        ' allocating a new array.
        retInfo = {"", "", ""}
        stInfo.initialize()
        Try
            dllmsg = WinExGetInfo(filename, 3000, stInfo, 0)
            retInfo = getextstr(stInfo)
        Catch ex As Exception
            retInfo(0) = "例外発生"
            retInfo(1) = ex.Message
        End Try
        Return retInfo
    End Function

    ''' <summary>
    ''' Msg needs at least two elements. Element 0 receives "正常完了" or "例外発生", which
    ''' HelpF.ChkListUpdate matches by exact string. Element 1 receives the version or the exception
    ''' message.
    ''' </summary>
    Public Function Ext_dllcheck(ByRef Msg As String()) As Integer
        ' Stays -1 when the call throws, for example when the DLL cannot be loaded, so a caller
        ' can tell failure apart from a real version.
        Dim winexver As Integer = -1
        Try
            winexver = WinExGetVersion()
            Msg(0) = "正常完了"
            Msg(1) = winexver.ToString()
        Catch ex As Exception
            Msg(0) = "例外発生"
            Msg(1) = ex.Message
        End Try
        Return winexver
    End Function
End Class
