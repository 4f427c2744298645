' Stand-in, compiled into the installer when it is not built on Windows: Mono's Visual Basic
' runtime throws NullReferenceException in My.Computer.Network.DownloadFile when showUI is True.
' This one does that member's work as Windows' runtime does, less the progress dialog: it creates
' the destination's folder, then lets the runtime download with showUI False.
Namespace My
    Partial Friend Class MyComputer
        Private ReadOnly _network As New NetworkStandIn

        Public Shadows ReadOnly Property Network As NetworkStandIn
            Get
                Return _network
            End Get
        End Property
    End Class

    Friend Class NetworkStandIn
        Inherits Microsoft.VisualBasic.Devices.Network

        Public Overloads Sub DownloadFile(ByVal address As String, ByVal destinationFileName As String, ByVal userName As String, ByVal password As String, ByVal showUI As Boolean, ByVal connectionTimeout As Integer, ByVal overwrite As Boolean)
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(destinationFileName)))
            MyBase.DownloadFile(address, destinationFileName, userName, password, False, connectionTimeout, overwrite)
        End Sub
    End Class
End Namespace
