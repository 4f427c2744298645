Public Class WebFileDownloader
    ' Downloads url into the file at path; throws when it cannot.
    Public Sub DownloadFileWithProgress(ByVal url As String, ByVal path As String)
        Using client As New System.Net.WebClient()
            client.DownloadFile(url, path)
        End Using
    End Sub
End Class
