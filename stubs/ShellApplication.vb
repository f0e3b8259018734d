Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices

' Stand-in for the Windows shell's Shell.Application object, which ZipExtraClass makes with
' CreateObject("Shell.Application"). It shows folders and zip files as shell folders, keeps a
' window for each zip that ShellExecute opens, and CopyHere extracts a zip's items. Only the
' members that ZipExtraClass calls are here.
<ProgId("Shell.Application")>
Public Class ShellApplication

    ' The shell's windows belong to the whole session, not to one Shell.Application object.
    Private Shared ReadOnly shellWindows As New List(Of ShellWindow)

    ' folder is a path, or a special folder, whose numbers match the shell's own.
    Public Function [NameSpace](ByVal folder As Object) As ShellFolder
        If TypeOf folder Is String Then
            Return New ShellFolder(CStr(folder))
        End If
        Return New ShellFolder(Environment.GetFolderPath(CType(folder, Environment.SpecialFolder)))
    End Function

    ' Opens file as Explorer opens a zip: in a window showing it as a folder; show 0 hides it.
    Public Sub ShellExecute(ByVal file As String, Optional ByVal arguments As Object = Nothing, Optional ByVal directory As Object = Nothing, Optional ByVal operation As Object = Nothing, Optional ByVal show As Object = 1)
        SyncLock shellWindows
            shellWindows.Add(New ShellWindow(New IShellFolderViewDual(Me, [NameSpace](file)), CInt(show) <> 0))
        End SyncLock
    End Sub

    Public Function Windows() As List(Of ShellWindow)
        SyncLock shellWindows
            Return New List(Of ShellWindow)(shellWindows)
        End SyncLock
    End Function
End Class

Public Class ShellWindow
    Public ReadOnly Document As Object
    Public ReadOnly Visible As Boolean
    Public ReadOnly Busy As Boolean = False
    Public ReadOnly ReadyState As Integer = 4 ' complete

    Public Sub New(ByVal view As IShellFolderViewDual, ByVal shown As Boolean)
        Document = view
        Visible = shown
    End Sub
End Class

' Named as the shell's own view type, which ZipExtraClass looks for in TypeName.
Public Class IShellFolderViewDual
    Public ReadOnly Application As ShellApplication
    Public ReadOnly Folder As ShellFolder

    Public Sub New(ByVal shell As ShellApplication, ByVal shown As ShellFolder)
        Application = shell
        Folder = shown
    End Sub
End Class

Public Class ShellFolder
    Public ReadOnly Self As ShellFolderItem

    Public Sub New(ByVal folderPath As String)
        Self = New ShellFolderItem(folderPath)
    End Sub

    ' The items at the top of a zip file.
    Public Function Items() As List(Of ShellFolderItem)
        Using zip = ZipFile.OpenRead(Self.Path)
            Return zip.Entries.Select(Function(entry) entry.FullName.Split("/"c)(0)).Distinct().
                Select(Function(name) New ShellFolderItem(Self.Path & "\" & name, name, Self.Path)).ToList()
        End Using
    End Function

    ' Column 0 is the name.
    Public Function GetDetailsOf(ByVal item As ShellFolderItem, ByVal column As Integer) As String
        Return If(column = 0, item.Name, "")
    End Function

    ' Extracts zip items into this folder; options are the shell's, and existing files are replaced.
    Public Sub CopyHere(ByVal zipItems As IEnumerable(Of ShellFolderItem), ByVal options As Integer)
        For Each item In zipItems
            Using zip = ZipFile.OpenRead(item.Zip)
                For Each entry In zip.Entries.Where(Function(e) e.FullName = item.Name OrElse e.FullName.StartsWith(item.Name & "/"))
                    Dim target = Path.Combine(Self.Path, entry.FullName)
                    Directory.CreateDirectory(Path.GetDirectoryName(target))
                    If entry.Name <> "" Then entry.ExtractToFile(target, True)
                Next
            End Using
        Next
    End Sub
End Class

Public Class ShellFolderItem
    Public ReadOnly Path As String
    Public ReadOnly Name As String
    ' The zip file that holds the item.
    Public ReadOnly Zip As String

    Public Sub New(ByVal itemPath As String, Optional ByVal itemName As String = Nothing, Optional ByVal zipFile As String = Nothing)
        Path = itemPath
        Name = itemName
        Zip = zipFile
    End Sub
End Class
