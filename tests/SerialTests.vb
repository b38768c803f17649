Public Class SerialTests

    <Fact>
    Public Sub OpenOnTheComPortLogsTheAnswersAndIsPreselectedNextTime()
        Using Gateway As New StandIn, Adapter As New SerialAdapter("COM7")
            Using App As New Program("COM9")
                App.Ui(Sub()
                           App.Terminal.cmbPort.SelectedItem = "COM7"
                           App.Terminal.btnOpen.PerformClick()
                       End Sub)
                Assert.Equal("Close", App.Ui(Function() App.Terminal.btnOpen.Text))
                App.Execute("Read BDADDR")
                StandIn.WaitFor(Function() App.Rows.Contains("Command complete|040E0A01091000010B0ADC1B00<CR>"))
                Assert.Contains("< 01091000\n", Gateway.Log)
                App.Ui(Sub() App.Terminal.btnOpen.PerformClick())
                Assert.True(App.Ui(Function() App.Terminal.cmbPort.Enabled))
                Assert.Equal("Open", App.Ui(Function() App.Terminal.btnOpen.Text))
            End Using
            ' Nothing keeps the saved port, so COM7 can only come from the first window's save on
            ' exit.
            Using App As New Program(Nothing)
                Assert.Equal("COM7", App.Ui(Function() App.Terminal.cmbPort.SelectedItem))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub UnpluggingTheAdapterEndsTheReaderAndCloseStillWorks()
        Using Gateway As New StandIn, Adapter As New SerialAdapter("COM7"), App As New Program("COM7")
            App.Ui(Sub() App.Terminal.btnOpen.PerformClick())
            Assert.Equal("Close", App.Ui(Function() App.Terminal.btnOpen.Text))
            ' Kills socat and deletes the link under an open port, as pulling the plug would.
            Adapter.Dispose()
            StandIn.WaitFor(Function() Not App.Reader("ComThread").IsAlive)
            App.Ui(Sub() App.Terminal.btnOpen.PerformClick())
            Assert.Equal("Open", App.Ui(Function() App.Terminal.btnOpen.Text))
        End Using
    End Sub
End Class
