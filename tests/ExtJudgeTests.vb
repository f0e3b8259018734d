Imports Extdicision

Public Class ExtJudgeTests

    ''' <summary>
    ''' Extjudge returns an array that the assertions below read as extension, description and MIME
    ''' type, in that order.
    ''' </summary>
    Private Shared Function Judge(file As String) As String()
        Return New ExtjudgeClass().Extjudge(file)
    End Function

    <Fact>
    Sub MoviesAreJudgedByContentNotByName()
        Dim folder = NewFolder()
        Dim main As New ExtCodec
        ' The .txt and .dat names show that the extension is taken from the file's content, not
        ' from its name.
        Dim avi = Judge(MakeAvi(Path.Combine(folder, "avi.txt")))
        Assert.Equal("avi", avi(0))
        Assert.Contains("AVI", avi(1))
        Assert.True(main.movie_judge(avi(0)))

        Dim mpeg = Judge(MakeMpeg(Path.Combine(folder, "mpeg.dat")))
        Assert.Equal("mpg", mpeg(0))
        Assert.Equal("video/mpeg", mpeg(2))
        Assert.True(main.movie_judge(mpeg(0)))
        Assert.True(main.mpg_judge(mpeg(0)))
    End Sub

    <Fact>
    Sub NonMovieNamedAviIsNotAMovie()
        ' A text file named .avi is judged as txt, so movie_judge rejects it.
        Dim text = TextFile(Path.Combine(NewFolder(), "text.avi"))
        Dim judged = Judge(text)
        Assert.Equal("txt", judged(0))
        Assert.False(New ExtCodec().movie_judge(judged(0)))
    End Sub

    <Fact>
    Sub SelectingAFileFillsTheExtensionList()
        Dim movie = MakeAvi(Path.Combine(NewFolder(), "clip.avi"))
        WithMain(Sub(main)
                     ' Selecting a list entry fills EXT_INFO from the judged file. Its second line
                     ' starts with the RIFF header that AVI files begin with.
                     main.TARGET_FILE.SelectedIndex = 0
                     Dim shown = main.EXT_INFO.Items.Cast(Of String).ToArray()
                     Assert.Equal({"avi", "video/x-msvideo"}, {shown(0), shown(2)})
                     Assert.StartsWith("RIFF", shown(1))
                 End Sub, movie)
    End Sub
End Class
