' Stand-in for the .NET Framework's My.Computer.Network.DownloadFile, which creates the target's
' folder before it downloads; Mono's throws DirectoryNotFoundException instead. This one creates
' the folder, then hands on to the runtime's own DownloadFile.
Namespace My
    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property Network As FolderCreatingNetwork
            Get
                Return New FolderCreatingNetwork()
            End Get
        End Property
    End Class

    Friend Class FolderCreatingNetwork
        Inherits Microsoft.VisualBasic.Devices.Network

        Public Shadows Sub DownloadFile(ByVal address As String, ByVal destinationFileName As String)
            System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(destinationFileName)))
            MyBase.DownloadFile(address, destinationFileName)
        End Sub
    End Class
End Namespace
