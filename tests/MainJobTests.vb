Imports System.Text
Imports Extdicision

''' <summary>
''' Runs the main form's jobs (open, drop, rename, batch file, refresh and log) on real files that
''' ffmpeg makes in a fresh folder for each test.
''' </summary>
Public Class MainJobTests

    ''' <summary>
    ''' The confirmation asked before any rename. Tests that answer Yes check that this box came
    ''' first.
    ''' </summary>
    Private Const Answered As String = "ファイル名を変更しますか？"

    Private Shared Function Listed(main As ExtCodec) As String()
        Return main.TARGET_FILE.Items.Cast(Of String).ToArray()
    End Function

    Private Shared Function Renamed(main As ExtCodec) As String
        ' Reads the private change_name_index field through reflection. The tests expect the
        ' renamed list indexes joined by commas, such as "1" or "1,2".
        Return CStr(GetType(ExtCodec).GetField("change_name_index", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(main))
    End Function

    <Fact>
    Sub OpenReplacesTheListWithTheChosenFile()
        Dim folder = NewFolder()
        Dim movie = MakeAvi(Path.Combine(folder, "opened.avi"))
        WithMain(Sub(main)
                     ' Drive(Of Form) catches the open dialog, and ChooseFile types the path into
                     ' it and presses its button.
                     Drive(Of Form)(Sub() main.ファイルを開くToolStripMenuItem.PerformClick(), Sub(dialog) ChooseFile(dialog, movie))
                     ' The chosen file replaces the pre-listed "old entry" instead of being added
                     ' to it.
                     Assert.Equal({movie}, Listed(main))
                     Assert.Equal("opened [2s mpeg4 320x240].avi", main.renamefile.Text)
                 End Sub, "old entry")
    End Sub

    <Fact>
    Sub DropReplacesTheListWithFilesAndFolderContents()
        Dim folder = NewFolder()
        Dim inner = Directory.CreateDirectory(Path.Combine(folder, "inner")).FullName
        Dim movie = MakeAvi(Path.Combine(folder, "dropped.avi"))
        Dim text = TextFile(Path.Combine(inner, "note.txt"))
        Directory.CreateDirectory(Path.Combine(inner, "deeper"))
        WithMain(Sub(main)
                     ' The drop holds a file, a folder and a path that does not exist.
                     Dim drop As New DataObject(DataFormats.FileDrop, {movie, inner, Path.Combine(folder, "missing.avi")})
                     ' The private drop handler is called directly because no real drag takes
                     ' place.
                     CallPrivate(main, "TARGET_FILE_DragDrop", main.TARGET_FILE, New DragEventArgs(drop, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                     ' The missing path is left out, the folder gives its file, and the empty
                     ' "deeper" folder adds no entry.
                     Assert.Equal({movie, text}, Listed(main))
                     Assert.Equal(0, main.TARGET_FILE.SelectedIndex)
                     ' Eight lines (name, codec, resolution, fps, ratio, audio, time and size)
                     ' show for the first entry, which gets selected automatically.
                     Assert.Equal(8, main.MOVIE_INFO.Items.Count)

                     main.TARGET_FILE.SelectedIndex = 1
                     Assert.Equal("txt", main.EXT_INFO.Items(0))
                     ' A non-movie fills only EXT_INFO and leaves both the facts and the proposed
                     ' name empty.
                     Assert.Empty(main.MOVIE_INFO.Items)
                     Assert.Equal("", main.renamefile.Text)
                 End Sub, "old entry")
    End Sub

    <Fact>
    Sub FolderArgumentsExpandAndMissingPathsDrop()
        Dim folder = NewFolder()
        Dim first = TextFile(Path.Combine(folder, "a.txt"))
        Dim main As New ExtCodec
        Dim expand = Function(paths As String()) CType(CallPrivate(main, "argsdir2file", New Object() {paths}), String())
        ' argsdir2file replaces a folder with its files and drops missing paths.
        Assert.Equal({first}, expand({folder, Path.Combine(folder, "missing")}))
        ' When nothing remains, the result is a single empty string, not an empty array.
        Assert.Equal({""}, expand({Path.Combine(folder, "missing")}))
    End Sub

    <Fact>
    Sub RenameSelectedMovesTheFileAndLogsIt()
        Dim folder = NewFolder()
        Dim text = TextFile(Path.Combine(folder, "first.txt"))
        Dim movie = MakeAvi(Path.Combine(folder, "clip.avi"))
        ' An empty options section means no prefix and no removals, so the new name is the old one
        ' plus the facts.
        WriteIni("[オプション]")
        WithMain(Sub(main)
                     main.TARGET_FILE.SelectedIndex = 1
                     Assert.Equal({Answered}, Answer(Sub() main.Button1.PerformClick(), DialogResult.Yes))

                     ' The list entry is expected with a backslash joining the folder and the
                     ' name, while the file itself is checked through Path.Combine.
                     Dim newPath = folder & "\clip [2s mpeg4 320x240].avi"
                     Assert.False(File.Exists(movie))
                     Assert.True(File.Exists(Path.Combine(folder, "clip [2s mpeg4 320x240].avi")))
                     Assert.Equal({text, newPath}, Listed(main))
                     ' Index 1 is recorded as renamed, and owner drawing is on afterwards.
                     Assert.Equal("1", Renamed(main))
                     Assert.Equal(DrawMode.OwnerDrawFixed, main.TARGET_FILE.DrawMode)
                     ' The program's log records both the old and the new full path.
                     Assert.Contains(String.Format("変更前：{0} 変更後：{1}", movie, newPath), File.ReadAllText(ProgramLog()))
                 End Sub, text, movie)
    End Sub

    <Fact>
    Sub RenameSelectedRefusesNothingANonMovieOrARenamedMovie()
        Dim folder = NewFolder()
        Dim text = TextFile(Path.Combine(folder, "text.avi"))
        Dim movie = MakeAvi(Path.Combine(folder, "PRE clip [2s mpeg4 320x240].avi"))
        WriteIni("[オプション]", "選択ヘッダNo=1", "追加ヘッダ1=PRE")
        WithMain(Sub(main)
                     ' With nothing selected, the program refuses before asking anything.
                     Assert.Equal({"ファイルが選択されていません"}, Answer(Sub() main.Button1.PerformClick()))
                     main.TARGET_FILE.SelectedIndex = 0
                     ' A text file named .avi is not a movie, so the program refuses before
                     ' asking.
                     Assert.Equal({"変更対象ファイルではありません"}, Answer(Sub() main.Button1.PerformClick()))
                     main.TARGET_FILE.SelectedIndex = 1
                     Dim messages = Answer(Sub() main.Button1.PerformClick(), DialogResult.Yes)
                     Assert.Equal(Answered, messages(0))
                     ' An already renamed movie is asked about first and then reported as already
                     ' changed, and the file stays where it was.
                     Assert.StartsWith("変更済です", messages(1))
                     Assert.True(File.Exists(movie))
                 End Sub, text, movie)
    End Sub

    <Fact>
    Sub RenameAllMovesEveryMovie()
        Dim folder = NewFolder()
        Dim text = TextFile(Path.Combine(folder, "note.txt"))
        Dim first = MakeAvi(Path.Combine(folder, "one.avi"))
        Dim second = MakeMpeg(Path.Combine(folder, "two.mpg"))
        WriteIni("[オプション]")
        WithMain(Sub(main)
                     ' With only a text file listed, Button2 finds nothing to rename and asks
                     ' nothing.
                     Assert.Equal({"変更対象ファイルがリスト内に存在しません"}, Answer(Sub() main.Button2.PerformClick()))
                     main.TARGET_FILE.Items.AddRange({first, second})
                     ' After adding two movies, a single Yes renames both. The text file is
                     ' skipped.
                     Assert.Equal({Answered}, Answer(Sub() main.Button2.PerformClick(), DialogResult.Yes))
                     ' The mpeg file's codec shows as MPEG1.
                     Assert.Equal({"note.txt", "one [2s mpeg4 320x240].avi", "two [2s MPEG1 320x240].mpg"},
                                  Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
                     ' Both added entries, indexes 1 and 2, are recorded as renamed.
                     Assert.Equal("1,2", Renamed(main))
                 End Sub, text)
    End Sub

    <Fact>
    Sub BatchFileGetsOneLinePerMovieAndMovesNothing()
        Dim folder = NewFolder()
        Dim movie = MakeAvi(Path.Combine(folder, "a.avi"))
        Dim done = MakeAvi(Path.Combine(folder, "PRE b [2s mpeg4 320x240].avi"))
        Dim text = TextFile(Path.Combine(folder, "c.txt"))
        Dim batch = Path.Combine(folder, "rename.bat")
        WriteIni("[オプション]", "選択ヘッダNo=1", "追加ヘッダ1=PRE")
        WithMain(Sub(main)
                     ' The dialog first asks whether to create the new file.
                     Assert.Equal("拡張子をBATにしてください",
                                  Drive(Of Form)(Sub() main.一括変更BAT作成ToolStripMenuItem.PerformClick(), Sub(dialog) ChooseFile(dialog, Path.Combine(folder, "rename.txt")), DialogResult.Yes).Last())
                     ' A .txt name is refused with a box asking for the BAT extension, while
                     ' rename.bat is accepted and written.
                     Dim messages = Drive(Of Form)(Sub() main.一括変更BAT作成ToolStripMenuItem.PerformClick(), Sub(dialog) ChooseFile(dialog, batch), DialogResult.Yes)
                     Assert.Equal("BATファイルが作成されました", messages.Last())
                 End Sub, movie, done, text)
        ' The batch file is read as code page 932 (Shift JIS), and blank lines are skipped.
        Dim lines = File.ReadAllLines(batch, Encoding.GetEncoding(932)).Where(Function(l) l <> "").ToArray()
        ' The movie gets a REN line with its new name quoted. The already renamed one gets a REM
        ' line noting the error instead, and the text file gets no line.
        Assert.Equal({"REN " & movie & " ""PRE a [2s mpeg4 320x240].avi""",
                      "REM 変更エラー """ & done & """→変更済"}, lines)
        ' Making the batch file moves nothing.
        Assert.True(File.Exists(movie) AndAlso File.Exists(done))
    End Sub

    <Fact>
    Sub RefreshRereadsTheFactsAndEmptiesTheListWhenTheFileIsGone()
        Dim movie = MakeAvi(Path.Combine(NewFolder(), "clip.avi"), seconds:=2)
        WithMain(Sub(main)
                     main.TARGET_FILE.SelectedIndex = 0
                     ' Writing over the same path makes a 4-second movie, and the refresh must
                     ' show the new time instead of the 2 seconds read before.
                     MakeAvi(movie, seconds:=4)
                     main.最新情報に更新ToolStripMenuItem.PerformClick()
                     Assert.Contains("時間：4s", main.MOVIE_INFO.Items.Cast(Of String))
                     File.Delete(movie)
                     ' Once the file is gone, the refresh reports that it is missing and clears
                     ' the lists and the name.
                     Assert.Equal({"対象ファイルが存在しません"}, Answer(Sub() main.最新情報に更新ToolStripMenuItem.PerformClick()))
                     AssertCleared(main)
                 End Sub, movie)
    End Sub

    ''' <summary>The log in the program's folder, whatever the current folder.</summary>
    Private Shared Function ProgramLog(Optional suffix As String = "") As String
        ' suffix picks an archive, "_01" to "_09", beside the log.
        Return Path.Combine(Application.StartupPath, "Extdicision" & suffix & ".log")
    End Function

    <Fact>
    Sub ShowLogWithoutALogReportsE23()
        ' Only the log in the program's folder counts. A file with the same name in the current
        ' folder must not make the log viewer open.
        File.Delete(ProgramLog())
        InNewCurrentFolder(Sub()
                               File.WriteAllText("Extdicision.log", "another program's log")
                               WithMain(Sub(main)
                                            Assert.Equal({"ログファイルが存在しません"}, Answer(Sub() main.ログを表示ToolStripMenuItem.PerformClick()))
                                        End Sub)
                           End Sub)
    End Sub

    <Fact>
    Sub LogPastTenMegabytesRotates()
        InNewCurrentFolder(
            Sub()
                ' Writes one line to the log; when the log has grown past 10 MB, it rotates first.
                Dim rotate = Sub()
                                 Dim logging As New LoggingSaveClass
                                 logging.LogSet("line")
                                 logging.LogSwitch()
                             End Sub
                ' Archives are cleared before and after, so left-over files cannot change the
                ' counts.
                Dim dropArchives = Sub() Array.ForEach(Directory.GetFiles(Application.StartupPath, "Extdicision_0?.log"), AddressOf File.Delete)
                dropArchives()
                Try
                    ' At 10 MB the log is kept, and the new line is added to it.
                    File.WriteAllBytes(ProgramLog(), New Byte(10 * 1024 * 1024 - 1) {})
                    rotate()
                    ' Exactly 10 MB is not past the limit: the line is appended and no archive
                    ' appears.
                    Assert.True(New FileInfo(ProgramLog()).Length > 10 * 1024 * 1024)
                    Assert.False(File.Exists(ProgramLog("_09")))

                    ' One byte past 10 MB triggers rotation. Each archive moves down one number,
                    ' so _09 becomes _08 and _02 becomes _01, and the old _01 is lost. The full
                    ' log becomes _09, with its 10 MB + 1 bytes.
                    File.WriteAllBytes(ProgramLog(), New Byte(10 * 1024 * 1024) {})
                    File.WriteAllText(ProgramLog("_01"), "one")
                    File.WriteAllText(ProgramLog("_02"), "two")
                    File.WriteAllText(ProgramLog("_09"), "nine")
                    rotate()
                    ' The log starts again with the new line only.
                    Assert.True(New FileInfo(ProgramLog()).Length < 100)
                    Assert.Equal(10 * 1024 * 1024 + 1, New FileInfo(ProgramLog("_09")).Length)
                    Assert.Equal("nine", File.ReadAllText(ProgramLog("_08")))
                    Assert.Equal("two", File.ReadAllText(ProgramLog("_01")))
                Finally
                    dropArchives()
                End Try
            End Sub)
    End Sub
End Class
