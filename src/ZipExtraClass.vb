'[ZipExtraClass.vb]
'
'zipファイルの展開を行います。
'=========================================================
Imports System.Runtime.InteropServices
Imports System.Runtime
Imports System.IO
Imports System.IO.File

Imports System.Security.Permissions
Imports System.Runtime.InteropServices.ComTypes

''' <summary>
''' Extracts a .zip archive into the shell's Templates folder through the Windows Shell COM objects.
''' ExtraZip checks the path with Zipcheck and opens the archive hidden. It waits for the matching
''' shell window to finish loading, deletes destination files named like archive entries, then
''' copies the archive's items in. Any exception, including the window wait timing out, records
''' error E21 and returns False.
''' </summary>
Public Class ZipExtraClass
    Inherits ErrMsgClass
    ''' <summary>
    ''' For a non-null path, returns False when the name is empty, the extension is not .zip in any
    ''' letter case, or the file does not exist; otherwise True.
    ''' </summary>
    Private Function Zipcheck(ByVal zipfile As String) As Boolean
        Dim chk As Boolean = True

        If IsNothing(zipfile) = False Then
            If zipfile.Length >= 1 Then         'ファイル名はある？
            Else
                Return False
            End If
            If Path.GetExtension(zipfile.ToLower) = ".zip" Then
            Else
                Return False
            End If
            If File.Exists(zipfile) = True Then  'ファイルは存在している
            Else
                Return False
            End If
        End If

        Return chk
    End Function


    ''' <summary>
    ''' Returns False without recording an error when Zipcheck rejects the path.
    ''' </summary>
    Public Function ExtraZip(ByVal zippath As String) As Boolean
        Dim objShell, wd, objDirectory, srcShell, dctory As Object
        Dim fPath As String
        Dim DelPath As String
        Dim Src_Item As Object
        Dim src As String
        Dim Src_S As Object
        Dim flag As Boolean = True

        wd = Nothing

        If Zipcheck(zippath) = False Then
            flag = False
            Return flag
        End If

        Try
            objShell = CreateObject("Shell.Application")
            ' Resolving the archive through the shell namespace yields the path string that shell
            ' windows report, so the later window comparison can match it.
            src = objShell.NameSpace(Path.GetFullPath(zippath)).Self.Path
            objShell.ShellExecute(src, , , , 0)      '（2）
            ' Polls every 100 ms until a window showing the archive's folder is found. After 10
            ' seconds without one, the wait ends as a failure, which records E21.
            Dim polls As Integer = 0
            Do
                For Each wd In objShell.Windows
                    If wd.Visible Then
                        'Windowsの場合は抜ける
                    ElseIf InStr(TypeName(wd.Document), "IShellFolderViewDual") = 0 Then
                        'wdに対応するフォルダオブジェクトでない場合は抜ける
                    ElseIf wd.Document.Folder.Self.Path <> src Then
                        '目的のフォルダオブジェクトでない場合は抜ける
                    Else
                        '目的のフォルダオブジェクトに一致した場合はループを抜ける
                        GoTo SetVaule
                    End If
                    'ループの先頭に戻る
                Next
                'ループを抜けた場合は、nothingを設定する
                wd = Nothing
                Threading.Thread.Sleep(100)
                polls += 1
            Loop While polls < 100
            Throw New TimeoutException()
            '読み込みが完了していない（Busy）場合、完了の状態を表す
            'Readystateが4：Complete　以外の場合は、待機する
SetVaule:
            ' Without this wait, Document.Folder may be read before the view has loaded.
            While (wd.Busy) OrElse (wd.ReadyState) <> 4
                Threading.Thread.Sleep(100)
            End While

            objShell = wd.Document.Application
            '圧縮ファイルのフォルダオブジェクトを設定する

            objDirectory = wd.Document.Folder
            ' The Templates special-folder enum value is passed as a shell folder number, so the
            ' destination is whatever folder the shell resolves for it.
            dctory = objShell.NameSpace(Environment.SpecialFolder.Templates)

            fPath = dctory.Self.Path

            srcShell = CreateObject("Shell.Application")
            Src_S = srcShell.NameSpace(Path.GetFullPath(zippath))
            Src_Item = Src_S.Items

            DelPath = ""
            ' The trailing separator stops a sibling such as C:\T2\a from passing a prefix check
            ' against C:\T; with baseDir C:\T\, an entry named ..\a resolves to C:\a and is
            ' skipped.
            Dim baseDir As String = Path.GetFullPath(fPath).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
            For Each objItem In Src_Item
                '削除パスを設定する
                DelPath = Path.GetFullPath(String.Format("{0}\{1}", fPath, Src_S.GetDetailsOf(objItem, 0)))
                If DelPath.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase) Then
                    ' File.Delete does nothing when the file is absent, so entries not yet in the
                    ' destination are harmless here.
                    File.Delete(DelPath)
                End If
            Next
            'コピー
            dctory.CopyHere(objDirectory.Items, 16)
            '展開処理の待機時間であり、本処理では10秒設定している
            Threading.Thread.Sleep(10000)

        Catch ex As Exception
            ' The error is recorded on a new ErrMsgClass instance, not on this object.
            Dim SumError As New ErrMsgClass
            SumError.errSetMsg("E21", "")
            flag = False
        Finally
            srcShell = Nothing
            objShell = Nothing
            wd = Nothing

        End Try

        Return flag

    End Function

End Class
