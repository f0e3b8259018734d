''' <summary>
''' Wraps the standard open and save dialogs and returns the chosen path as a string, with ""
''' meaning the user cancelled. The open dialog takes its start folder and filter from the public
''' fields sFolderPath and FileFiler, so callers must set these before calling select_file. The save
''' dialog is fixed to .bat files. Both methods store the result in strFilePath before returning it.
''' </summary>
Public Class FileDialogClass
    Private strFilePath As String
    Public sFolderPath As String
    Public FileFiler As String

    Public Function select_file() As String
        '動画ファイル選択.
        Using ofd As New OpenFileDialog
            ofd.FileName = ""
            ofd.InitialDirectory = sFolderPath
            ofd.Filter = FileFiler
            ' FilterIndex is 1-based, so this preselects the second description|pattern pair in
            ' FileFiler.
            ofd.FilterIndex = 2
            ofd.Title = "開くファイルを選択してください"
            ofd.RestoreDirectory = True
            ofd.CheckFileExists = True
            ofd.CheckPathExists = True

            If ofd.ShowDialog() = DialogResult.OK Then
                strFilePath = ofd.FileName
            Else
                ' On cancel, strFilePath keeps any earlier value, but only "" is returned.
                Return ""
            End If
        End Using
        Return strFilePath
    End Function

    Public Function save_file() As String
        'BATファイル出力
        Using sfd As New SaveFileDialog()
            sfd.Title = "一括変更処理BATファイル作成"
            sfd.InitialDirectory = "C:\"
            sfd.FileName = "動画ファイル名一括変更.BAT"
            sfd.Filter = "BAT ファイル|*.bat"
            sfd.FilterIndex = 1
            sfd.RestoreDirectory = True
            sfd.ShowHelp = False
            sfd.CreatePrompt = True
            sfd.OverwritePrompt = True
            sfd.CheckPathExists = True
            ' With AddExtension, a name typed without an extension gets the .bat extension of the
            ' selected filter.
            sfd.AddExtension = True
            sfd.ValidateNames = True

            If (sfd.ShowDialog() = DialogResult.OK) Then
                '名前を付けて保存
                strFilePath = sfd.FileName
            Else
                Return ""
            End If
        End Using
        Return strFilePath
    End Function
End Class
