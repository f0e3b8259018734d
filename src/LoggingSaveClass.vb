' Collects log text in memory and appends it to Extdicision.log in the executable's folder.
' LogHead, LogSet and LogTail append timestamped lines to a StringBuilder, with the timestamp text
' taken from the inherited GetDateTime. LogSwitch first rotates the file if it has grown past 10
' MB, then writes the whole buffer through a FileLogTraceListener. The buffer is never cleared, so
' each LogSwitch call writes everything appended since construction. display opens the current log
' file with its associated application.
Imports System.Text
Imports System.IO
Imports Microsoft.VisualBasic.Logging

Public Class LoggingSaveClass
    Inherits GetDateTimeClass
    ''' <summary>
    ''' Base name shared by the listener and by LogRotate; both must agree so that rotation renames
    ''' the file the listener writes to.
    ''' </summary>
    Private fname As String
    Private logfile As String
    Private logb As StringBuilder
    Public Sub New()
        fname = "Extdicision"
        ' The listener below writes into the executable directory, so the rotation checks and
        ' display look there too, whatever the current directory.
        logfile = Path.Combine(System.Windows.Forms.Application.StartupPath, String.Format("{0}.log", fname))
        logb = New StringBuilder

    End Sub
    Public Sub LogHead(ByVal Zumenfile As String, ByVal Partsfile As String)
        logb.AppendFormat("********** {0} 変換開始 **********{1}", GetDateTime, vbNewLine)
        logb.AppendFormat("図面フォルダ {0} {1}", Zumenfile, vbNewLine)
        logb.AppendFormat("部品フォルダ {0} {1}", Partsfile, vbNewLine)
        logb.AppendFormat("**************************************************{0}", vbNewLine)
    End Sub
    Public Sub LogTail()
        logb.AppendFormat("********** {0} 変換終了 **********{1}", GetDateTime, vbNewLine)
    End Sub

    Public Sub LogSet(ByVal log As String)
        ' Empty text adds no line, and a Nothing argument throws because Length is read first.
        If log.Length > 0 Then
            ' The timestamp and the message are joined with no separator, so any spacing must come
            ' from GetDateTime's output.
            logb.AppendFormat("{0}{1}{2}", GetDateTime, log, vbNewLine)
        End If
    End Sub

    Public Sub LogSwitch()
        ' With nothing buffered, neither rotation nor writing happens.
        If logb.Length > 0 Then
            ' ログの切り替え
            Me.LogRotate()
            ' ログファイルへ出力
            Using listener As FileLogTraceListener = New FileLogTraceListener
                listener.Location = LogFileLocation.ExecutableDirectory
                listener.BaseFileName = fname
                ' LogRotate bounds the file, so the listener's own limit, which drops every
                ' message once the file passes 5,000,000 bytes, is lifted.
                listener.MaxFileSize = Long.MaxValue
                ' The listener writes the builder's ToString text to the file.
                listener.Write(logb)
                listener.Flush()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Shifts the numbered archives down one place and moves the current log into the freed slot.
    ''' For example, with _01 through _09 present, _01 is deleted, _02 becomes _01 and so on up to
    ''' _09 becoming _08, and then Extdicision.log becomes _09. The numbered files therefore run
    ''' from oldest (_01) to newest (_09), with at most nine kept. Any file error returns False and
    ''' leaves the rotation partly done.
    ''' </summary>
    Private Function LogRotate() As Boolean
        Try
            If File.Exists(logfile) Then
                Dim fileInfo As New System.IO.FileInfo(logfile)
                ' The byte count is converted to megabytes as a Double, so 10,485,761 bytes gives
                ' just over 10 and triggers rotation, while exactly 10,485,760 bytes does not.
                Dim fsize As Double = fileInfo.Length / 1024 / 1024
                If fsize > 10 Then
                    Dim logbase As String = Path.Combine(Path.GetDirectoryName(logfile), fname)
                    Dim shi As String = String.Format("{0}_01.log", logbase)
                    If File.Exists(shi) Then
                        ' The deletion is needed because File.Move throws when the destination
                        ' already exists, and _01 is the first destination.
                        File.Delete(shi)
                    End If
                    Dim str1 As String = ""
                    Dim str2 As String = ""
                    Dim str3 As String = ""
                    Dim idxstr As String = ""
                    For i As Integer = 2 To 9
                        str1 = i.ToString
                        ' Pads to two digits, so i = 2 yields "02" and matches the _NN names.
                        str1 = str1.PadLeft(2, "0"c)
                        str2 = (i - 1).ToString
                        str2 = str2.PadLeft(2, "0"c)
                        str3 = String.Format("{0}_{1}.log", logbase, str1)
                        idxstr = String.Format("{0}_{1}.log", logbase, str2)
                        If File.Exists(str3) Then
                            ' Ascending order matters, because each destination was vacated by the
                            ' move one step earlier.
                            File.Move(str3, idxstr)
                        End If
                    Next
                    str3 = logfile
                    idxstr = String.Format("{0}_09.log", logbase)
                    If File.Exists(str3) Then
                        File.Move(str3, idxstr)
                    End If
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Function display() As Boolean
        Dim result As Boolean = False
        If File.Exists(logfile) Then
            ' Hands the path to the shell, which opens it in whatever application is associated
            ' with .log files.
            Process.Start(logfile)
            result = True
        Else
            result = False
        End If
        Return result
    End Function


End Class
