' Starts the web service stand-in in the test process on a free loopback port and points http_proxy at it.
' The URL opener on PATH records the URLs it is handed, and My.Settings are saved in a folder of its own.
Public Class ServerFixture
    Implements IDisposable
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Global.server.Server.Start(port)
        Directory.CreateDirectory(Folder)
        File.WriteAllText(Path.Combine(Folder, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & Path.Combine(Folder, "opened") & """" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(Folder, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", Folder & ":" & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & port)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Folder)
    End Sub

    Public Function Opened() As String
        Dim file As String = Path.Combine(Folder, "opened")
        Return If(IO.File.Exists(file), IO.File.ReadAllText(file), "")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Folder, True)
    End Sub
End Class
