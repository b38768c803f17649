''' <summary>
''' Checks start-up and shut-down: the command list and resize layout, the port list filtered from
''' the private registry, start-up with the discovery UDP port taken, and settings written on close.
''' Each Program waits until the window is visible; controls are read through Ui on its thread.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowOpensWithCommandsAndFollowsResize()
        Using App As New Program
            Dim Commands As String() = App.Ui(Function() App.Terminal.cmbCommand.Items.Cast(Of String).ToArray)
            Assert.Equal({"Scanning enable", "Scanning disable", "Read BDADDR", "Create connection ...", "Disconnect ...", "Read by type ...", "Write by handle ..."}, Commands)
            Dim Widths As Integer() = App.Ui(Function()
                                                 App.Terminal.Width = 900
                                                 Return {App.Terminal.SplitContainer1.Width, App.Terminal.lsvFrame.Width}
                                             End Function)
            ' At width 900 the split container is 894, six less, and the list is six narrower than
            ' its panel.
            Assert.Equal({894, App.Ui(Function() App.Terminal.SplitContainer1.Panel1.Width) - 6}, Widths)
        End Using
    End Sub

    <Fact>
    Public Sub PortListsTheFtdiAdapterOnlyAndPreselectsTheSavedPort()
        Using App As New Program("COM9")
            Dim Ports As String() = App.Ui(Function() App.Terminal.cmbPort.Items.Cast(Of String).ToArray)
            Assert.Contains("COM9", Ports)
            ' COM8 sits under USB with a VID/PID other than FTDI 0403/6015, so only COM9 is
            ' listed.
            Assert.DoesNotContain("COM8", Ports)
            Assert.Equal("COM9", App.Ui(Function() App.Terminal.cmbPort.SelectedItem))
            Assert.True(App.Ui(Function() App.Terminal.btnOpen.Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub WithTheDiscoveryPortTakenTheWindowStillGetsItsCommandsAndCloses()
        ' another program holds UDP port 1500, so discovery fails
        Using OtherProgram As New Net.Sockets.Socket(Net.Sockets.AddressFamily.InterNetwork, Net.Sockets.SocketType.Dgram, Net.Sockets.ProtocolType.Udp) With {.ExclusiveAddressUse = True}
            ' Exclusive use keeps the program from binding port 1500 too.
            OtherProgram.Bind(New Net.IPEndPoint(Net.IPAddress.Any, 1500))
            Using App As New Program
                Assert.Equal(7, App.Ui(Function() App.Terminal.cmbCommand.Items.Count))
                App.Ui(Sub() App.Terminal.Close())
                ' True only if the entry point returned within 10 s despite failed discovery.
                Assert.True(App.UiThread.Join(10000))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ClosingTheWindowEndsTheProgramAndSavesTheSettings()
        ' Reading SettingsDir runs the shared constructor first, so XDG_DATA_HOME points here;
        ' deleting the folder leaves only this run's save to read back.
        If IO.Directory.Exists(Program.SettingsDir) Then IO.Directory.Delete(Program.SettingsDir, True)
        Dim Saved As valraBex.My.MySettings = valraBex.My.MySettings.Default
        Saved.Reload()
        Using Gateway As New StandIn, App As New Program("127.0.0.1")
            App.OpenGateway()
            App.Ui(Sub() App.Terminal.Close())
            Assert.True(App.UiThread.Join(10000))
        End Using
        ' Reads what the program's thread wrote on exit, after Join has returned.
        Saved.Reload()
        Assert.Equal({"127.0.0.1", "0000"}, {Saved.port, Saved.CharacteristicHandle})
    End Sub
End Class
