' Stand-in for System.ServiceProcess, whose ServiceController Mono does not implement on Linux:
' the services are the scripts in /etc/init.d, and one is Running when "/etc/init.d/NAME status"
' exits 0.

Public Enum ServiceControllerStatus
    Stopped = 1
    Running = 4
End Enum

Public Class ServiceController
    Public ReadOnly Property ServiceName As String

    Public Sub New(name As String)
        ServiceName = name
    End Sub

    Public ReadOnly Property Status As ServiceControllerStatus
        Get
            Using estado = Process.Start(New ProcessStartInfo("/etc/init.d/" & ServiceName, "status") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                estado.StandardOutput.ReadToEnd()
                estado.WaitForExit()
                Return If(estado.ExitCode = 0, ServiceControllerStatus.Running, ServiceControllerStatus.Stopped)
            End Using
        End Get
    End Property

    Public Shared Function GetServices() As ServiceController()
        Return IO.Directory.GetFiles("/etc/init.d").Select(Function(f) New ServiceController(IO.Path.GetFileName(f))).ToArray
    End Function
End Class
