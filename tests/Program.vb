<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Starts the program as its own entry point does, on a thread of its own, and runs test code on
' that thread: My.Forms' default instances (frmTerminal in the dialogs) belong to it.
Public Class Program
    Implements IDisposable

    Public Shared ReadOnly RegistryDir As String
    Public Shared ReadOnly SettingsDir As String
    Public ReadOnly UiThread As Threading.Thread
    Private Dialog As IAsyncResult
    Public ReadOnly Terminal As valraBex.frmTerminal

    ' The adapters in a private registry: FTDI 0403/6015 on COM9, another VID/PID on COM8;
    ' the saved user settings in a private folder
    Shared Sub New()
        SettingsDir = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "settings")
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", SettingsDir)
        RegistryDir = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "registry")
        If IO.Directory.Exists(RegistryDir) Then IO.Directory.Delete(RegistryDir, True)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", RegistryDir)
        Dim Base As String = "SYSTEM\CurrentControlSet\Enum\"
        Registry.LocalMachine.CreateSubKey(Base & "FTDIBUS\VID_0403+PID_6015+FT1A2B3CA\0000\Device Parameters").SetValue("PortName", "COM9")
        Registry.LocalMachine.CreateSubKey(Base & "USB\VID_10C4&PID_EA60\0001\Device Parameters").SetValue("PortName", "COM8")
    End Sub

    ' port: the saved port, Nothing to keep it; beforeLoad: runs on the window before it loads
    Public Sub New(Optional ByVal port As String = "", Optional ByVal beforeLoad As Action(Of valraBex.frmTerminal) = Nothing)
        UiThread = New Threading.Thread(Sub()
                                            ' as in a new process, the first use of My.Settings joins its save on exit to this thread's My.Application
                                            GetType(valraBex.My.MySettings).GetField("addedHandler", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, False)
                                            valraBex.My.MySettings.Default("SsdpAddr") = "127.0.0.1"
                                            If port IsNot Nothing Then valraBex.My.MySettings.Default.port = port
                                            If beforeLoad IsNot Nothing Then beforeLoad(valraBex.My.MyProject.Forms.frmTerminal)
                                            GetType(valraBex.frmTerminal).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
                                        End Sub)
        UiThread.SetApartmentState(Threading.ApartmentState.STA)
        UiThread.Start()
        Dim Waited As Stopwatch = Stopwatch.StartNew
        Do Until Not IsNothing(Terminal) AndAlso Terminal.IsHandleCreated AndAlso Terminal.Visible
            If Waited.ElapsedMilliseconds > 20000 Then Throw New TimeoutException("frmTerminal did not open")
            Threading.Thread.Sleep(50)
            For Each Form As Form In Application.OpenForms
                If TypeOf Form Is valraBex.frmTerminal Then Terminal = Form
            Next
        Loop
    End Sub

    ' Runs code on the program's thread (Mono's Invoke runs it on the caller's)
    Public Function Ui(Of T)(ByVal code As Func(Of T)) As T
        Return Terminal.EndInvoke(Terminal.BeginInvoke(code))
    End Function

    Public Sub Ui(ByVal code As Action)
        Terminal.EndInvoke(Terminal.BeginInvoke(code))
    End Sub

    ' The log: "type|data" a row
    Public Function Rows() As String()
        Return Ui(Function() Terminal.lsvFrame.Items.Cast(Of ListViewItem).Select(Function(r) r.SubItems(1).Text & "|" & r.SubItems(2).Text).ToArray)
    End Function

    ' A reader thread of the window: "ComThread" or "TcpThread"
    Public Function Reader(ByVal name As String) As Threading.Thread
        Return GetType(valraBex.frmTerminal).GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Terminal)
    End Function

    ' Opens the gateway once discovery has preselected it (the saved port is 127.0.0.1)
    Public Sub OpenGateway()
        StandIn.WaitFor(Function() "127.0.0.1".Equals(Ui(Function() Terminal.cmbPort.SelectedItem)))
        Ui(Sub() Terminal.btnOpen.PerformClick())
    End Sub

    ' Chooses a command and clicks Execute on the program's thread
    Private Function BeginExecute(ByVal command As String) As IAsyncResult
        Return Terminal.BeginInvoke(Sub()
                                        Terminal.cmbCommand.SelectedItem = command
                                        Terminal.btnExecute.PerformClick()
                                    End Sub)
    End Function

    Public Sub Execute(ByVal command As String)
        Terminal.EndInvoke(BeginExecute(command))
    End Sub

    ' Opens a dialog through Execute as the user does; it stays open (modal) until the test closes it
    Public Function Open(Of T As Form)(ByVal command As String) As T
        If Dialog IsNot Nothing Then Terminal.EndInvoke(Dialog)     ' the last one has returned
        Dialog = BeginExecute(command)
        Dim Shown As T = Nothing
        StandIn.WaitFor(Function()
                            Shown = Application.OpenForms.OfType(Of T).FirstOrDefault
                            Return Shown IsNot Nothing AndAlso Shown.Visible
                        End Function)
        Return Shown
    End Function

    ' A connection through the gateway stand-in, to the first advertiser
    Public Sub Connect()
        Ui(Sub() Terminal.SendCommand("010D2019580290010000010000EEFFC0000600060001003C0000000000"))
        StandIn.WaitFor(Function() Rows.Any(Function(r) r.StartsWith("Connection complete|")))
    End Sub

    ' Raises a control's protected On... method, as a click of the user does
    Public Shared Sub Raise(ByVal target As Control, ByVal method As String, ByVal e As EventArgs)
        target.GetType.GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(target, {e})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not UiThread.IsAlive Then Return
        Ui(Sub()
               For Each Form As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot Terminal).ToArray
                   Form.Close()
               Next
           End Sub)
        If Dialog IsNot Nothing Then Dialog.AsyncWaitHandle.WaitOne(5000)
        Ui(Sub() Terminal.Close())
        UiThread.Join(10000)
    End Sub
End Class
