' Stand-in for one member of Mono's Visual Basic run-time library: My.Computer.Network.DownloadFile.
' The .NET Framework's DownloadFile creates the destination folder; Mono's does not. This one
' creates it, then hands on to the run-time's own DownloadFile. Compiled into the launcher.
Namespace My

    Partial Friend Class MyComputer
        Private ReadOnly m_Network As New FolderCreatingNetwork

        Public Shadows ReadOnly Property Network As FolderCreatingNetwork
            Get
                Return m_Network
            End Get
        End Property
    End Class

    Friend Class FolderCreatingNetwork
        Inherits Global.Microsoft.VisualBasic.Devices.Network

        Public Shadows Sub DownloadFile(address As String, destinationFileName As String)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(destinationFileName))
            MyBase.DownloadFile(address, destinationFileName)
        End Sub
    End Class
End Namespace
