''' <summary>
''' Tests discovery, opening and closing the gateway link, a link the gateway drops, scanning, and
''' the row log against a running gateway process. Each test watches both the terminal window, read
''' through App.Ui, and the lines the gateway prints.
''' </summary>
Public Class GatewayTests

    <Fact>
    Public Sub DiscoveryAddsTheGatewayOnlyForTheRightAnswer()
        Using Gateway As New StandIn("ANOTHER_KEY"), App As New Program
            StandIn.WaitFor(Function() Gateway.Log.Any(Function(l) l.StartsWith("answered")))
            Threading.Thread.Sleep(500)
            Assert.DoesNotContain("127.0.0.1", App.Ui(Function() App.Terminal.cmbPort.Items.Cast(Of String).ToArray))
        End Using
        ' the answer changes Port on the window's thread
        Dim Threads As New List(Of Threading.Thread)
        Using Gateway As New StandIn, App As New Program("127.0.0.1", Sub(Terminal) AddHandler Terminal.cmbPort.SelectedIndexChanged, Sub() Threads.Add(Threading.Thread.CurrentThread))
            ' Waits until the answer from the gateway with the right key has selected its address;
            ' the handler passed to the constructor records the thread of each selection change.
            StandIn.WaitFor(Function() "127.0.0.1".Equals(App.Ui(Function() App.Terminal.cmbPort.SelectedItem)))
            Assert.All(Threads, Sub(Thread) Assert.Same(App.UiThread, Thread))
        End Using
    End Sub

    <Fact>
    Public Sub OpenSendsResetAndLogsTheAnswerAndCloseReenablesPort()
        Using Gateway As New StandIn, App As New Program("127.0.0.1")
            App.OpenGateway()
            ' Opening sends an HCI reset; the test checks both the line the gateway received and
            ' the answer row.
            StandIn.WaitFor(Function() App.Rows.Contains("Command complete|040E0401030C00<CR>"))
            Assert.Contains("< 01030C00\r\n", Gateway.Log)
            ' While the link is open the port list is locked; clicking btnOpen again closes the
            ' link and unlocks it.
            Assert.False(App.Ui(Function() App.Terminal.cmbPort.Enabled))
            App.Ui(Sub() App.Terminal.btnOpen.PerformClick())
            Assert.True(App.Ui(Function() App.Terminal.cmbPort.Enabled))
            Assert.Equal("Open", App.Ui(Function() App.Terminal.btnOpen.Text))
        End Using
    End Sub

    <Fact>
    Public Sub WhenTheGatewayDropsTheConnectionTheReaderEndsAndCloseStillWorks()
        Using Gateway As New StandIn, App As New Program("127.0.0.1")
            App.OpenGateway()
            StandIn.WaitFor(Function() App.Rows.Contains("Command complete|040E0401030C00<CR>"))
            ' The gateway goes away while the link is open; the reader thread must end by itself,
            ' and the button must still return to Open.
            Gateway.Dispose()
            StandIn.WaitFor(Function() Not App.Reader("TcpThread").IsAlive)
            App.Ui(Sub() App.Terminal.btnOpen.PerformClick())
            Assert.Equal("Open", App.Ui(Function() App.Terminal.btnOpen.Text))
        End Using
    End Sub

    <Fact>
    Public Sub ScanningLogsAdvertisingReportsAndCollectsEachAdvertiserOnce()
        Using Gateway As New StandIn, App As New Program("127.0.0.1")
            App.OpenGateway()
            App.Execute("Scanning enable")
            Assert.Contains("Scan enable|010C20020100<CR>", App.Rows)
            ' Six reports need at least three half-second rounds from the two advertisers, yet
            ' each address is collected once.
            StandIn.WaitFor(Function() App.Rows.Count(Function(r) r.StartsWith("Advertising Report|")) >= 6)
            Assert.Equal({"C0:FF:EE:00:00:01", "C0:FF:EE:00:00:02"}, App.Ui(Function() App.Terminal.collAddr.Cast(Of String).ToArray))
            App.Execute("Scanning disable")
            App.Execute("Read BDADDR")
            StandIn.WaitFor(Function() App.Rows.Contains("Command complete|040E0A01091000010B0ADC1B00<CR>"))
            Assert.Contains("Scan disable|010C20020000<CR>", App.Rows)
            ' The gateway logs lines as received, so the app sent scan disable in lower case
            ' ending in LF only; the gateway upper-cases each line before executing it.
            Assert.Contains("< 010c20020000\n", Gateway.Log)
        End Using
    End Sub

    <Fact>
    Public Sub EachFrameLandsUnderItsTypeAndTheLogKeepsThirtyRows()
        Using Gateway As New StandIn, App As New Program("127.0.0.1")
            App.OpenGateway()
            App.Connect()
            ' The reply echoes the address, interval 0600, latency 0100 and timeout 3C00 from the
            ' connect command.
            Assert.Contains("Connection complete|043E130100400000000100" & "00EEFFC0060001003C0000<CR>", App.Rows)
            Assert.Equal("0040", App.Ui(Function() App.Terminal.lastConnection))
            App.Ui(Sub() App.Terminal.SendCommand("0240000700080100FFFF002A"))
            App.Ui(Sub() App.Terminal.SendCommand("01060403400016"))
            StandIn.WaitFor(Function() App.Rows.Contains("Disconnection complete|040504004000" & "16<CR>"))
            Dim Rows As String() = App.Rows
            Assert.Contains("Command in pending|040F0400010D20<CR>", Rows)
            Assert.Contains("?|0240000A0009080300" & "53656E736F72<CR>", Rows)
            Assert.Equal({"0040"}, App.Ui(Function() App.Terminal.collConnections.Cast(Of String).ToArray))
            App.Execute("Scanning enable")
            ' Thirty report rows out of thirty rows in all means the earlier command rows were
            ' pushed out; the wait allows up to 30 s.
            StandIn.WaitFor(Function() Gateway.Log.Count > 0 AndAlso App.Rows.Count(Function(r) r.StartsWith("Advertising Report|")) = 30, 30000)
            Assert.Equal(30, App.Rows.Length)
        End Using
    End Sub
End Class
