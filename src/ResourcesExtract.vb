Public Class ResourcesExtract
    ' Writes the resource of that name, embedded in the installer, to path.
    Public Shared Sub SaveToDisk(ByVal resourceName As String, ByVal path As String)
        Using resource As Stream = GetType(ResourcesExtract).Assembly.GetManifestResourceStream(resourceName)
            If resource Is Nothing Then Throw New FileNotFoundException("Resource not found: " & resourceName)
            Using target As Stream = File.Create(path)
                resource.CopyTo(target)
            End Using
        End Using
    End Sub
End Class
