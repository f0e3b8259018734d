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
        ui.Start()
        ui.Join()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>
    ''' Runs action, answering each message box it opens with the next of answers (then OK), and
    ''' returns the texts of those boxes.
    ''' </summary>
    Function Answer(action As Action, ParamArray answers As DialogResult()) As List(Of String)
        Dim texts As New List(Of String)
        Dim pending As New Queue(Of DialogResult)(answers)
        Dim answered As New HashSet(Of Form)
        Using timer As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                        If answered.Add(box) Then
                            texts.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                            box.DialogResult = If(pending.Count > 0, pending.Dequeue(), DialogResult.OK)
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

    Function CallPrivate(target As Object, name As String, ParamArray arguments As Object()) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, arguments)
    End Function
End Module
