Imports System.Reflection
Imports System.Threading
Imports Extdicision

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's forms as the program does, on a UI thread of their own, and answers the
''' message boxes that they show.
''' </summary>
Module TestSupport

    ''' <summary>Runs action on a new STA thread, so that the default forms (My.Forms) are new.</summary>
    Sub OnUiThread(action As Action)
        Dim failure As Exception = Nothing
        Dim ui As New Thread(Sub()
                                 Try
                                     action()
                                 Catch ex As Exception
                                     failure = ex
                                 End Try
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        If Not ui.Join(TimeSpan.FromMinutes(2)) Then Throw New TimeoutException("The UI thread did not finish; a dialog may be unanswered.")
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>
    ''' Runs action, answering each message box it opens with the next of answers (then OK), and
    ''' returns the texts of those boxes.
    ''' </summary>
    Function Answer(action As Action, ParamArray answers As DialogResult()) As List(Of String)
        Return Drive(Of Form)(action, Nothing, answers)
    End Function

    ''' <summary>
    ''' Runs action; once a dialog of type T is shown, hands it to handle. Message boxes are answered
    ''' as by Answer, and their texts are returned.
    ''' </summary>
    Function Drive(Of T As Form)(action As Action, handle As Action(Of T), ParamArray answers As DialogResult()) As List(Of String)
        Dim texts As New List(Of String)
        Dim pending As New Queue(Of DialogResult)(answers)
        Dim handled As New HashSet(Of Form)
        Using timer As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each shown In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).ToList()
                        If shown.GetType().Name = "MessageBoxForm" AndAlso handled.Add(shown) Then
                            texts.Add(CStr(shown.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(shown)))
                            shown.DialogResult = If(pending.Count > 0, pending.Dequeue(), DialogResult.OK)
                        ElseIf TypeOf shown Is T AndAlso handle IsNot Nothing AndAlso shown.Modal AndAlso handled.Add(shown) Then
                            ' Handled after this tick, so that boxes it opens are answered by later ticks.
                            shown.BeginInvoke(Sub() handle(CType(shown, T)))
                        End If
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return texts
    End Function

    ''' <summary>Shows the program's main form, as its start does; messages gets the boxes shown.</summary>
    Function ShowMain(Optional ByRef messages As List(Of String) = Nothing) As ExtCodec
        ' ExtCodec_Load fills the shared message table, once per process in the program.
        Dim table = GetType(ErrCodeClass).GetField("Errtable", BindingFlags.NonPublic Or BindingFlags.Static)
        CType(table.GetValue(Nothing), Hashtable).Clear()
        Dim main = Extdicision.My.Forms.ExtCodec
        messages = Answer(Sub() main.Show())
        Return main
    End Function

    Sub CloseMain(main As ExtCodec)
        Answer(Sub() main.Close(), DialogResult.Yes)
    End Sub

    ''' <summary>On a UI thread, shows the main form with listed in its file list, runs check, and closes it.</summary>
    Sub WithMain(check As Action(Of ExtCodec), ParamArray listed As String())
        OnUiThread(Sub()
                       Dim main = ShowMain()
                       main.TARGET_FILE.Items.AddRange(listed)
                       check(main)
                       CloseMain(main)
                   End Sub)
    End Sub

    ''' <summary>The file list, both info lists and the proposed name are empty.</summary>
    Sub AssertCleared(main As ExtCodec)
        Assert.Empty(main.TARGET_FILE.Items)
        Assert.Empty(main.EXT_INFO.Items)
        Assert.Empty(main.MOVIE_INFO.Items)
        Assert.Equal("", main.renamefile.Text)
    End Sub

    ''' <summary>Runs action with a new empty folder as the current folder, where the program keeps its log.</summary>
    Sub InNewCurrentFolder(action As Action)
        Dim before = Environment.CurrentDirectory
        Environment.CurrentDirectory = NewFolder()
        Try
            action()
        Finally
            Environment.CurrentDirectory = before
        End Try
    End Sub

    Function TextFile(file As String) As String
        IO.File.WriteAllText(file, "text")
        Return file
    End Function

    ''' <summary>A new empty folder for one test.</summary>
    Function NewFolder() As String
        Dim folder = Path.Combine(Path.GetTempPath(), "extdicision-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>Makes a movie of test patterns with Debian's ffmpeg.</summary>
    Function MakeMovie(file As String, size As String, seconds As Integer, options As String) As String
        Dim start As New ProcessStartInfo("ffmpeg", String.Format(
            "-loglevel error -y -f lavfi -i testsrc=size={0}:rate=25:duration={1} -f lavfi -i sine=duration={1} {2} ""{3}""",
            size, seconds, options, file)) With {.UseShellExecute = False}
        Using ffmpeg = Process.Start(start)
            ffmpeg.WaitForExit()
            Assert.Equal(0, ffmpeg.ExitCode)
        End Using
        Return file
    End Function

    Function MakeAvi(file As String, Optional size As String = "320x240", Optional seconds As Integer = 2) As String
        Return MakeMovie(file, size, seconds, "-c:v mpeg4 -c:a mp3 -f avi")
    End Function

    Function MakeMpeg(file As String, Optional size As String = "320x240", Optional seconds As Integer = 2) As String
        Return MakeMovie(file, size, seconds, "-c:v mpeg1video -c:a mp2 -f mpeg")
    End Function

    ''' <summary>
    ''' Puts the Extdicision.ini that ships beside the program where the program reads it, which
    ''' under dotnet test is the folder of the test host (Application.StartupPath).
    ''' </summary>
    Sub PlaceShippedIni()
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Extdicision.ini"), New iniReadWriteClass().inifilepath, True)
    End Sub

    ''' <summary>Replaces the program's Extdicision.ini with the given lines.</summary>
    Sub WriteIni(ParamArray lines As String())
        File.WriteAllLines(New iniReadWriteClass().inifilepath, lines)
    End Sub

    ''' <summary>Types file into an open or save dialog shown by the program, and presses its button.</summary>
    Sub ChooseFile(dialog As Form, file As String)
        Dim owner = dialog.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
        Dim field = Function(name As String) GetType(FileDialog).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner)
        CType(field("fileNameComboBox"), ComboBox).Text = file
        CType(field("openSaveButton"), Button).PerformClick()
    End Sub

    Function CallPrivate(target As Object, name As String, ParamArray arguments As Object()) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, arguments)
    End Function
End Module
