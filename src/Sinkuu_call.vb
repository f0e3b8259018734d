' Wraps the native Sinku library: it declares the library's entry points, defines the fixed-size
' FILE_INFO layout the library fills, and turns a filled FILE_INFO into eight display strings.
' FILE_INFO.Initialize must run before filename_set or any native call, because both rely on
' arrays that already have their marshaled sizes and are zeroed. After GetFileInfo or
' GetFileInfoAuto fills the structure, movie_format_toarray reads its text fields through
' WideUseClass helpers. Those helpers expect zero-terminated code page 932 text. movie_dllcheck
' probes the library by asking for its version and reports either the result or the exception
' text.
Imports System.Runtime.InteropServices
Class Sinkuu_call
    Public Const SetupFilec As String = "codecs.ini"       'デフォルトの呼び出しＩＮＩファイル名
    Public Const SetupFilef As String = "format.ini"       'デフォルトの呼び出しＩＮＩファイル名
    Public Const DllFile As String = "Sinku.dll"

    ''' <summary>
    ''' Sizes the video and audio stream arrays of FILE_INFO; because these counts feed SizeConst,
    ''' changing them changes the marshaled layout.
    ''' </summary>
    Public Const VA_MAX_STREAM_COUNT As Integer = 10
    Public Const EX_MAX_STREAM_COUNT As Integer = 5

    ''' <summary>
    ''' One 512-byte zero-terminated text slot per stream, marshaled inline; ret_douga_format reads
    ''' only element 0 of the video and audio arrays.
    ''' </summary>
    Structure FILE_INFO_STRING
        ' DVD映像情報
        <VBFixedArray(512), MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=512)> Public text() As Byte
        ''' <summary>
        ''' Zeroes the buffer in place; text must already be allocated, since the loop reads
        ''' text.Length.
        ''' </summary>
        Sub initialize()
            Dim i As Integer
            For i = 0 To text.Length - 1
                text(i) = &H0
            Next i
        End Sub

    End Structure


    ''' <summary>
    ''' Marshaled field by field in declaration order, so reordering a field or changing an array
    ''' size changes the layout the native side writes into.
    ''' </summary>
    Structure FILE_INFO

        <VBFixedArray(512), MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=512)> Public fName() As Byte
        Public fType As Integer
        <VBFixedArray(32), MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=32)> Public container() As Byte
        <VBFixedArray(512), MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=512)> Public ferror() As Byte

        <VBFixedArray(VA_MAX_STREAM_COUNT), MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=VA_MAX_STREAM_COUNT)> Public video() As FILE_INFO_STRING
        Public video_count As Integer
        <VBFixedArray(VA_MAX_STREAM_COUNT), MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=VA_MAX_STREAM_COUNT)> Public audio() As FILE_INFO_STRING
        Public audio_count As Integer
        <VBFixedArray(EX_MAX_STREAM_COUNT), MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=EX_MAX_STREAM_COUNT)> Public extra() As FILE_INFO_STRING
        Public extra_count As Integer
        Public playtime As Double             ' 再生時間（秒）

        Public size_L As Integer           ' ファイルサイズ
        Public size_H As UInt64

        ''' <summary>
        ''' Allocates each array at the length its SizeConst declares, so the marshaled layout is
        ''' complete. It zeroes the three byte buffers so that any shorter text written later stays
        ''' zero-terminated for constr.
        ''' </summary>
        Sub Initialize()
            ReDim fName(0 To 511)
            ReDim container(0 To 31)
            ReDim ferror(0 To 511)
            ReDim video(0 To VA_MAX_STREAM_COUNT - 1)
            ReDim audio(0 To VA_MAX_STREAM_COUNT - 1)
            ReDim extra(0 To EX_MAX_STREAM_COUNT - 1)

            ini0set(fName)
            ini0set(container)
            ini0set(ferror)
        End Sub

        Private Sub ini0set(ByRef tmp As Byte())

            Dim i As Integer

            For i = 0 To tmp.Length - 1
                tmp(i) = &H0
            Next i

        End Sub

        ''' <summary>
        ''' Copies finename byte by byte into the start of struct_filename; finename must not be
        ''' longer than the target, 512 for fName. Bytes past it keep their old values, so calling
        ''' this after Initialize leaves the name zero-terminated.
        ''' </summary>
        Sub filename_set(ByRef struct_filename As Byte(), finename As Byte())
            Dim i As Integer

            For i = 0 To finename.Length - 1
                struct_filename(i) = finename(i)
            Next i
        End Sub


    End Structure


    ''' <summary>
    ''' Codes are grouped into ranges bounded by start and _END markers, for example media 10 to
    ''' 129, graphics 50 to 54, audio 100 to 128 and playlists 300 to 307, so a category can be
    ''' tested by comparing against the bounds.
    ''' </summary>
    Enum FILETYPE As UInteger

        ' ファイル形式
        FILETYPE_ERROR = 0
        FILETYPE_UNKNOWN = 1
        FILETYPE_OPENFAILED = 2
        FILETYPE_ERROR_END = 3
        FILETYPE_MEDIA = 10
        FILETYPE_VIDEO_AUDIO = 11   ' video・audio を含むファイル
        FILETYPE_AVI = 12           ' AVIファイル
        FILETYPE_MPEG1 = 13         ' MPEG1ファイル（mpg/mpeg/mpe）
        FILETYPE_MPEG1VCD = 14      ' MPEG1ファイル（dat）
        FILETYPE_OGGMEDIA = 15      ' OGGビデオファイル（プレビュー非対応）
        FILETYPE_MPEG2 = 16         ' MPEG2ファイル（m2v/mpv/m2p）
        FILETYPE_MPEG2_TS = 17      ' MPEG2ファイル（ts）
        FILETYPE_WMV = 18           ' WMVファイル（プレビュー非対応）
        FILETYPE_REALMEDIA = 19     ' REALMEDIAファイル（プレビュー非対応）
        FILETYPE_QUICKTIME = 20     ' QuickTimeファイル（プレビュー非対応）
        FILETYPE_RESERVED1 = 21     ' 予約枠1
        FILETYPE_RESERVED2 = 22     ' 予約枠2
        FILETYPE_RESERVED3 = 23     ' 予約枠3
        FILETYPE_RESERVED4 = 24     ' 予約枠4
        FILETYPE_MATROSKA = 25      ' Matroskaファイル（プレビュー非対応）
        FILETYPE_FLASHVIDEO = 26    'flashビデオファイル（プレビュー対応）
        FILETYPE_GRAPHIC = 50
        FILETYPE_BMP = 51           ' BMPファイル（プレビュー対応）
        FILETYPE_JPEG = 52          ' JPEGファイル（プレビュー対応）
        FILETYPE_GIF = 53
        FILETYPE_GRAPHIC_END = 54
        FILETYPE_VIDEO_AUDIO_END = 55
        FILETYPE_AUDIO = 100
        FILETYPE_WAV = 101          ' WAVファイル（プレビュー対応）
        FILETYPE_MID = 102          ' midiファイル（プレビュー非対応）
        FILETYPE_RMI = 103          ' rmi midiファイル（プレビュー非対応）
        FILETYPE_AU = 104           ' auファイル（プレビュー対応）
        FILETYPE_AIFF = 105         ' aiffファイル（プレビュー対応）
        FILETYPE_MP3 = 106          ' MP3ファイル（プレビュー対応）
        FILETYPE_CDA = 107          ' CDAファイル（プレビュー対応）
        FILETYPE_RMP3 = 108         ' RMP3ファイル（プレビュー非対応）
        FILETYPE_OGGVORBIS = 109    ' OGGファイル（プレビュー非対応）
        FILETYPE_OGGSPEEX = 110     ' OGGファイル（プレビュー非対応）
        FILETYPE_OGGFLAC = 111      ' OGGファイル（プレビュー非対応）
        FILETYPE_WMA = 112          ' WMAファイル（プレビュー非対応）
        FILETYPE_AC3 = 113          ' AC3ファイル（プレビュー非対応）
        FILETYPE_MONKEY = 114       ' Monkey's Audioファイル（プレビュー非対応）
        FILETYPE_MUSEPACK = 115     ' Musepackファイル（プレビュー非対応）
        FILETYPE_FLAC = 116         ' FLACファイル（プレビュー非対応）
        FILETYPE_AAC = 117          ' AACファイル（プレビュー非対応）
        FILETYPE_REALAUDIO = 118    ' RealAudioファイル（プレビュー非対応）
        FILETYPE_TTA = 119          ' TTAファイル（プレビュー非対応）
        FILETYPE_DTS14LE = 120      ' DTS16bit14bps ビッグエンディアンファイル（プレビュー非対応）
        FILETYPE_DTS14BE = 121      ' DTS16bit14bps リトルエンディアンファイル（プレビュー非対応）
        FILETYPE_DTS16L = 122       ' DTS16bit16bps ビッグエンディアンファイル（プレビュー非対応）
        FILETYPE_DTS16BE = 123      ' DTS16bit16bps リトルエンディアンファイル（プレビュー非対応）
        FILETYPE_WAVPACK = 124      ' WAVPACCファイル（プレビュー非対応）
        FILETYPE_OPTIMFROG = 125    ' Optimfrogファイル（プレビュー非対応）
        FILETYPE_VQ = 126           ' VQFファイル（プレビュー非対応）
        FILETYPE_SWA = 127          ' SWAFファイル（プレビュー非対応）
        FILETYPE_AUDIO_END = 128
        FILETYPE_MEDIA_END = 129
        FILETYPE_TEST = 200
        FILETYPE_RESERVED5 = 201    ' 予約枠5
        FILETYPE_TEST_END = 202
        FILETYPE_PLAYLIST = 300     ' プレイリストファイル
        PLAYLIST_SHDKL = 301         ' SHD(組み込み用プレイリスト)ファイル
        PLAYLIST_PLS = 302          ' 内部処理用プレイリストファイル
        PLAYLIST_LST = 303          ' 内部処理用プレイリストファイル
        PLAYLIST_ZPL = 304          ' ZPL(Zoom player)ファイル
        PLAYLIST_BSL = 305          ' BSL(BS2B playlist)ファイル
        PLAYLIST_M3U = 306          ' m3u(JRiver playlist)ファイル
        FILETYPE_PLAYLIST_END = 307
    End Enum


    ''' <summary>
    ''' Declare binds to the library by name when a function is first called, so a missing library
    ''' or entry point surfaces as an exception at that call; movie_dllcheck relies on this.
    ''' </summary>
    Public Declare Function GetDllVersion Lib "Sinku" Alias "GetDllVersion" () As Integer
    Public Declare Sub SetPath Lib "Sinku" Alias "SetPath" (ByVal strPath As String)
    ''' <summary>
    ''' FI is passed ByRef, so the results come back in the caller's own variable.
    ''' </summary>
    Public Declare Sub GetFileInfoAuto Lib "Sinku" Alias "GetFileInfoAuto" (<MarshalAs(UnmanagedType.Struct)> ByRef FI As FILE_INFO)
    Public Declare Sub GetFileInfo Lib "Sinku" Alias "GetFileInfo" (<MarshalAs(UnmanagedType.Struct)> ByRef FI As FILE_INFO)

    ''' <summary>
    ''' Builds an eight-element array: file name without folder, container or codec, frame size,
    ''' frame-rate token, first digits:digits token, audio text, play time and size. Slots 2 to 4
    ''' stay Nothing when no token matches.
    ''' </summary>
    Private Function ret_douga_format(ByRef udtFileInfo As FILE_INFO) As String()

        Dim sizeEx As Double
        Dim size_m As Double
        Dim str_format(7) As String
        Dim WUC As New Extdicision.WideUseClass
        Dim seperate() As Char = {" "c}
        Dim videos() As String
        Dim videoxi As String
        Dim tmp As String
        Dim codec_end_st As Integer
        Dim codec_start_st As Integer

        Dim playsec As Integer
        Dim hh As Double
        Dim tt As Integer
        Dim mm As Double


        str_format(0) = WUC.constr(udtFileInfo.fName)
        ' basename returns an empty string unless the file still exists on disk, so slot 0 is
        ' empty for a missing file.
        str_format(0) = WUC.basename(str_format(0))
        str_format(1) = WUC.constr(udtFileInfo.container)

        ' Splits the first video stream's text on spaces, dropping the empty runs that repeated
        ' spaces would leave.
        videos = WUC.constr(udtFileInfo.video(0).text).Split(seperate, System.StringSplitOptions.RemoveEmptyEntries)

        For Each videoxi In videos
            ' Tokens are tested in this order, and a later matching token overwrites an earlier
            ' one. IndexOf is case-sensitive while exgfind ignores case, so a frame size is taken
            ' only from tokens with a lowercase x after the first character; for example,
            ' '640x480,' yields '640x480'.
            If videoxi.IndexOf("x") > 0 AndAlso WUC.exgfind(videoxi, "[0-9]+x[0-9]+") <> "" Then
                str_format(2) = WUC.exgfind(videoxi, "[0-9]+x[0-9]+")
            ElseIf videoxi.IndexOf("fps") > 0 Then
                str_format(3) = videoxi
            ElseIf videoxi.IndexOf(":") > 0 AndAlso WUC.exgfind(videoxi, "[0-9]+:[0-9]+") <> "" Then
                str_format(4) = WUC.exgfind(videoxi, "[0-9]+:[0-9]+")
            End If
        Next

        ' For containers other than MPEG1 and MPEG2, the container name is replaced by text cut
        ' from the video description.
        If str_format(1) <> "MPEG1" AndAlso str_format(1) <> "MPEG2" Then
            tmp = WUC.constr(udtFileInfo.video(0).text)
            codec_start_st = tmp.IndexOf("Bit")
            codec_end_st = tmp.IndexOf("fps")
            If (codec_start_st >= 0 AndAlso codec_end_st > 0 AndAlso codec_end_st > codec_start_st) Then
                ' Starts just after 'Bit' and takes end minus start characters, which ends exactly
                ' at the end of 'fps'. Example: '32Bit XVID 29.97fps' gives ' XVID 29.97fps', and
                ' removing the fps token and the spaces leaves 'XVID'.
                tmp = tmp.Substring(codec_start_st + 3, codec_end_st - codec_start_st)
                If str_format(3) <> "" Then
                    tmp = tmp.Replace(str_format(3), "")
                End If
                tmp = tmp.Replace(" ", "")
                ' Strips characters not allowed in file names, then shortens the Windows Media
                ' Video name.
                tmp = WUC.taboo_fnameCheck(tmp)
                tmp = tmp.Replace("WindowsMediaVideo", "WMV")
                str_format(1) = tmp
            End If
        End If

        str_format(5) = WUC.constr(udtFileInfo.audio(0).text)

        ' Fractional seconds are dropped before formatting.
        playsec = CInt(Math.Floor(udtFileInfo.playtime))
        ' Comparisons are strict: exactly 3600 s falls to the minute branch as '60m0s', and
        ' exactly 60 s to the seconds branch as '60s'. Example: 3725 s gives 1 hour with 125 s
        ' left, then 2 minutes and 5 seconds, '1h2m5s'.
        If (playsec > 3600) Then
            '時間単位
            hh = Math.Floor(playsec / 3600)
            tt = playsec Mod 3600
            mm = Math.Floor(tt / 60)
            tt = tt Mod 60
            tmp = String.Format("{0}h{1}m{2}s", CInt(hh).ToString, CInt(mm).ToString, tt.ToString)
            str_format(6) = tmp
        ElseIf (playsec > 60) Then
            '分単位
            mm = Math.Floor(playsec / 60)
            tt = playsec Mod 60
            tmp = String.Format("{0}m{1}s", CInt(mm).ToString, tt.ToString)
            str_format(6) = tmp
        Else
            '秒単位
            tmp = String.Format("{0}s", playsec.ToString)
            str_format(6) = tmp
        End If

        ' Only size_L feeds the size text. Example: 2,500,000 bytes exceeds 1,048,576, so 2.384
        ' rounds to '2.4MB'; 500,000 bytes gives 488.28, shown as '488.3KB'.
        sizeEx = udtFileInfo.size_L
        If (sizeEx > 1024 * 1024) Then
            size_m = WUC.ToHalfAdjust(sizeEx / (1024 * 1024), 1)
            tmp = String.Format("{0}MB", size_m.ToString)
            str_format(7) = tmp
        Else
            size_m = WUC.ToHalfAdjust(sizeEx / (1024), 1)
            tmp = String.Format("{0}KB", size_m.ToString)
            str_format(7) = tmp
        End If

        Return str_format
    End Function

    ''' <summary>
    ''' Msg must hold at least two elements. On success, it receives a status text and the version,
    ''' and the version is returned. If the call throws, for example when the library cannot be
    ''' loaded, Msg receives the exception message and -1 is returned.
    ''' </summary>
    Function movie_dllcheck(ByRef Msg As String()) As Integer
        Dim rec As Integer = -1
        Try
            rec = GetDllVersion()
            Msg(0) = "正常完了"
            Msg(1) = rec.ToString
        Catch ex As Exception
            Msg(0) = "例外発生"
            Msg(1) = ex.Message
        End Try

        Return rec
    End Function

    ''' <summary>
    ''' Public entry to ret_douga_format; FI is expected to have been filled by one of the native
    ''' calls.
    ''' </summary>
    Function movie_format_toarray(ByRef FI As FILE_INFO) As String()
        Dim movie_format_array As String()
        movie_format_array = ret_douga_format(FI)

        Return movie_format_array
    End Function

End Class
