Imports System.Text
Imports Extdicision

Public Class SinkuTests

    ''' <summary>
    ''' Builds the expected size line with the program's own rounding, because the exact byte count
    ''' depends on ffmpeg's output.
    ''' </summary>
    Private Shared Function SizeText(file As String, unit As String, bytes As Integer) As String
        Return "容量：" & New WideUseClass().ToHalfAdjust(New FileInfo(file).Length / bytes, 1).ToString() & unit
    End Function

    <Fact>
    Sub SelectedMoviesShowTheirFactsAndName()
        Dim folder = NewFolder()
        Dim avi = MakeAvi(Path.Combine(folder, "動画.avi"), "320x240", 3)
        Dim mpeg = MakeMpeg(Path.Combine(folder, "mpeg.mpg"), "160x120", 65)
        WriteIni("[オプション]")
        WithMain(Sub(main)
                     main.TARGET_FILE.SelectedIndex = 0
                     ' For the 3-second AVI, the lines are name, codec, resolution, fps, ratio,
                     ' audio, time and size.
                     Assert.Equal({"名称：動画.avi", "種別：mpeg4", "解像：320x240", "FPS ：25fps", "比率：4:3",
                                   "音声：mp3 44100Hz 1ch", "時間：3s", SizeText(avi, "KB", 1024)}, main.MOVIE_INFO.Items.Cast(Of String))
                     Assert.Equal("動画 [3s mpeg4 320x240].avi", main.renamefile.Text)

                     main.TARGET_FILE.SelectedIndex = 1
                     ' 65 seconds shows as 1m5s, and the size of the mpeg file is given in MB.
                     Assert.Equal({"名称：mpeg.mpg", "種別：MPEG1", "解像：160x120", "FPS ：25fps", "比率：4:3",
                                   "音声：mp2 44100Hz 1ch", "時間：1m5s", SizeText(mpeg, "MB", 1048576)}, main.MOVIE_INFO.Items.Cast(Of String))
                     Assert.Equal("mpeg [1m5s MPEG1 160x120].mpg", main.renamefile.Text)
                 End Sub, avi, mpeg)
    End Sub

    ''' <summary>
    ''' Builds a FILE_INFO by hand, with each string as zero-terminated ASCII bytes.
    ''' movie_format_toarray's result puts the codec at index 1, resolution, fps and ratio at 2 to
    ''' 4, time at 6 and size at 7.
    ''' </summary>
    Private Shared Function Facts(container As String, video As String, playtime As Double, size As Integer) As String()
        Dim info As New Sinkuu_call.FILE_INFO
        info.Initialize()
        info.container = Encoding.ASCII.GetBytes(container & ChrW(0))
        info.video(0).text = Encoding.ASCII.GetBytes(video & ChrW(0))
        ' The audio text is just the terminator, that is, empty.
        info.audio(0).text = {0}
        info.playtime = playtime
        info.size_L = size
        Return New Sinkuu_call().movie_format_toarray(info)
    End Function

    <Fact>
    Sub TimeIsShownInHoursMinutesOrSeconds()
        ' 3725.9 s is 3600 + 120 + 5.9, which shows as 1h2m5s: the fraction is dropped, not
        ' rounded.
        Assert.Equal("1h2m5s", Facts("AVI", "", 3725.9, 0)(6))
        ' Hours are used only above 3600 s, so exactly 3600 shows as 60m0s and exactly 60 shows as
        ' 60s.
        Assert.Equal("60m0s", Facts("AVI", "", 3600, 0)(6))
        Assert.Equal("1m1s", Facts("AVI", "", 61, 0)(6))
        Assert.Equal("60s", Facts("AVI", "", 60, 0)(6))
    End Sub

    <Fact>
    Sub SizeIsShownInMegabytesAboveOneMegabyte()
        ' 1572864 bytes is 1.5 × 1048576 and shows as 1.5MB. Exactly 1048576 stays in KB as
        ' 1024KB.
        Assert.Equal("1.5MB", Facts("AVI", "", 0, 1572864)(7))
        Assert.Equal("1024KB", Facts("AVI", "", 0, 1048576)(7))
    End Sub

    <Fact>
    Sub CodecIsCutBetweenBitAndFpsExceptForMpeg()
        ' The codec is the text between the "Bit" word and the fps value: "Windows Media Video 9"
        ' shows as WMV9.
        Dim wmv = Facts("ASF", "640x480 24Bit Windows Media Video 9 30fps 4:3", 0, 0)
        Assert.Equal({"WMV9", "640x480", "30fps", "4:3"}, wmv.Skip(1).Take(4))
        ' An MPEG2 container shows its own name. So does OGG here, where the video text has no Bit
        ' or fps part.
        Assert.Equal("MPEG2", Facts("MPEG2", "720x480 12Bit mpeg2video 29.97fps 16:9", 0, 0)(1))
        Assert.Equal("OGG", Facts("OGG", "320x240", 0, 0)(1))
    End Sub
End Class
