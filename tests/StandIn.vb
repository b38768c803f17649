' Runs the gateway stand-in (stubs/Gateway.vb) beside a test, and ends it by its id.
Public Class StandIn
    Implements IDisposable

    Public Const DeviceKey As String = "DEVICE_KEY_HERE"
    Private ReadOnly Proc As Process
    Private ReadOnly Lines As New List(Of String)

    Public Sub New(Optional ByVal key As String = DeviceKey)
        Dim Info As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Gateway.exe") & """ " & key) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Proc = Process.Start(Info)
        AddHandler Proc.OutputDataReceived, Sub(sender, e)
                                                If e.Data IsNot Nothing Then SyncLock Lines : Lines.Add(e.Data) : End SyncLock
                                            End Sub
        Proc.BeginOutputReadLine()
        WaitFor(Function() Log.Contains("ready"))
    End Sub

    ' What it printed: "answered ...", and "< " with each line that it received
    Public ReadOnly Property Log As String()
        Get
            SyncLock Lines
                Return Lines.ToArray
            End SyncLock
        End Get
    End Property

    Public Shared Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal milliseconds As Integer = 10000)
        Dim Waited As Stopwatch = Stopwatch.StartNew
        Do Until condition()
            If Waited.ElapsedMilliseconds > milliseconds Then Throw New TimeoutException
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Proc.HasExited Then Proc.Kill()
        Proc.WaitForExit()
    End Sub
End Class

' The stand-in adapter: the port listed in the registry by the stand-in's --register, and a pty
' linked as ./COMn (where Mono opens COMn) that socat bridges to the stand-in's TCP port.
Public Class SerialAdapter
    Implements IDisposable

    Private ReadOnly Socat As Process
    Private ReadOnly Link As String

    Public Sub New(ByVal port As String)
        Dim Register As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Gateway.exe") & """ --register " & port) With {.UseShellExecute = False}
        Register.EnvironmentVariables("MONO_REGISTRY_PATH") = Program.RegistryDir
        Process.Start(Register).WaitForExit()
        Link = IO.Path.Combine(Environment.CurrentDirectory, port)
        Socat = Process.Start(New ProcessStartInfo("socat", "PTY,link=" & Link & ",raw,echo=0 TCP:127.0.0.1:5500") With {.UseShellExecute = False})
        StandIn.WaitFor(Function() IO.File.Exists(Link))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Socat.HasExited Then Socat.Kill()
        Socat.WaitForExit()
        IO.File.Delete(Link)
    End Sub
End Class
