' Stand-in, compiled into the installer when it is not built on Windows: under Mono,
' System.Diagnostics.Process.Start(url or folder) throws "Cannot find the specified file".
' This one hands the url or folder to the desktop's opener, xdg-open, as one argument, a folder's
' backslashes turned into slashes as MONO_IOMAP turns them for the file system.
Public Class Process
    Public Shared Function Start(ByVal fileName As String) As System.Diagnostics.Process
        If Not fileName.Contains("://") Then fileName = fileName.Replace("\"c, "/"c)
        Dim info As New ProcessStartInfo("xdg-open", """" & fileName.Replace("""", "\""") & """")
        info.UseShellExecute = False
        Return System.Diagnostics.Process.Start(info)
    End Function
End Class
