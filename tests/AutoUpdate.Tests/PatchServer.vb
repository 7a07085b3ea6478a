Imports System.IO
Imports System.Net
Imports System.Net.Sockets

' A patch folder served on 127.0.0.1 by stubs/patch-server.sh, for one test; Publish lays out a window's
' Version.txt and files and points that window's setting at them. Dispose also clears what a window leaves
' beside the program (Version.txt, the version folder).
Friend Class PatchServer
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Public ReadOnly Address As String
    Private ReadOnly server As Process

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Address = "http://127.0.0.1:" & port & "/"
        server = Process.Start(New ProcessStartInfo("bash", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "patch-server.sh") & """ """ & Folder & """ " & port) With {.UseShellExecute = False, .RedirectStandardError = True})
        server.BeginErrorReadLine()
        Dim deadline As Date = Now.AddSeconds(10)
        Do
            Try
                Using New TcpClient("127.0.0.1", port)
                End Using
                Exit Do
            Catch ex As SocketException When Now < deadline
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Sub

    ' The content each served file has: its window, version and name.
    Public Shared Function Content(ByVal name As String, ByVal version As String, ByVal file As String) As String
        Return name & " " & version & " " & file
    End Function

    Public Sub Publish(ByVal name As String, ByVal version As String, ByVal ParamArray files As String())
        Directory.CreateDirectory(Path.Combine(Folder, name, version))
        File.WriteAllText(Path.Combine(Folder, name, "Version.txt"), version & "," & String.Join(",", files))
        For Each f In files
            File.WriteAllText(Path.Combine(Folder, name, version, f), Content(name, version, f))
        Next
        AutoUpdate.My.MySettings.Default(name & "PatchServer") = Address & name & "/"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
        server.WaitForExit()
        For Each f In {Folder, Path.Combine(Application.StartupPath, "2.0")}
            If Directory.Exists(f) Then Directory.Delete(f, True)
        Next
        File.Delete(Path.Combine(Application.StartupPath, "Version.txt"))
    End Sub
End Class
