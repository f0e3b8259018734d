' Reads the .NET Framework install folder from the local-machine registry and returns the names of
' its subfolders as a string array. If there are no subfolders, the array holds the single entry
' "NOT INSTALL".
Imports Microsoft.Win32
Imports System.IO
Imports System.Security.Permissions
Public Class DotNetFrameCheckClass

    Public Function virsioncheck() As String()
        Dim regkey1 As RegistryKey
        Dim path As String
        Dim aryList As ArrayList
        Dim udir As DirectoryInfo
        Dim Key1Str As String = "SOFTWARE\Microsoft\.NETFramework"
        Dim Key2Str As String = "InstallRoot"

        regkey1 = Registry.LocalMachine.OpenSubKey(Key1Str)
        path = CType(regkey1.GetValue(Key2Str), String)
        regkey1.Close()

        aryList = New ArrayList()
        udir = New DirectoryInfo(path)

        For Each sub_dir In udir.GetDirectories()
            aryList.Add(sub_dir.Name)
        Next

        ' This guarantees the caller gets at least one element, so it can test the first entry
        ' instead of checking for an empty array.
        If aryList.Count = 0 Then
            aryList.Add("NOT INSTALL")
        End If
        virsioncheck = aryList.ToArray(GetType(String))

    End Function

End Class
