' Stand-in for one member of Mono's Visual Basic runtime: My.Computer.Network.DownloadFile with
' showUI True throws NullReferenceException inside this runtime's progress dialog, and this
' runtime does not make the destination folder as the documented member does. Off Windows the
' folder is made and the runtime's own download runs without that dialog; on Windows the member
' runs as called.
Namespace My

    Partial Friend Class MyComputer
        Private ReadOnly m_Network As New DownloadNetwork

        Public Shadows ReadOnly Property Network() As DownloadNetwork
            Get
                Return m_Network
            End Get
        End Property
    End Class

    Friend Class DownloadNetwork
        Inherits Global.Microsoft.VisualBasic.Devices.Network

        Public Shadows Sub DownloadFile(ByVal address As String, ByVal destinationFileName As String, ByVal userName As String, ByVal password As String, ByVal showUI As Boolean, ByVal connectionTimeout As Integer, ByVal overwrite As Boolean, ByVal onUserCancel As FileIO.UICancelOption)
            Dim onWindows As Boolean = Environment.OSVersion.Platform = PlatformID.Win32NT
            If Not onWindows Then
                Dim destination As String = destinationFileName.Replace("\"c, IO.Path.DirectorySeparatorChar)
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(IO.Path.GetFullPath(destination)))
            End If
            MyBase.DownloadFile(address, destinationFileName, userName, password, showUI AndAlso onWindows, connectionTimeout, overwrite, onUserCancel)
        End Sub
    End Class
End Namespace
