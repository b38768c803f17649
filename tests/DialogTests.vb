''' <summary>
''' Drives the connect, disconnect, read and write dialogs against a running gateway process. Each
''' test opens the gateway, fills a dialog through App.Ui, then checks the row the terminal logs for
''' the sent frame and, where needed, the line the gateway received or its reply row. Key filtering
''' is tested by raising OnKeyPress directly and reading Handled.
''' </summary>
Public Class DialogTests

    ''' <summary>
    ''' The result is whether the key press handler set Handled, which is how a key is refused; the
    ''' box may be a field or a group box.
    ''' </summary>
    Private Shared Function KeyRejected(ByVal Box As Control, ByVal Key As Char) As Boolean
        Dim e As New KeyPressEventArgs(Key)
        Program.Raise(Box, "OnKeyPress", e)
        Return e.Handled
    End Function

    <Fact>
    Public Sub CreateConnectionSendsTheDefaultsToAScannedAddressAndSavesThem()
        Using Gateway As New StandIn, App As New Program("127.0.0.1")
            App.OpenGateway()
            App.Execute("Scanning enable")
            ' The gateway advertises two peripherals, so two collected addresses means the dialog
            ' can offer both.
            StandIn.WaitFor(Function() App.Ui(Function() App.Terminal.collAddr.Count) = 2)
            App.Execute("Scanning disable")
            Dim Dialog As valraBex.frmConnect = App.Open(Of valraBex.frmConnect)("Create connection ...")
            App.Ui(Sub()
                       ' The defaults fill the timing fields whose values the expected frame and
                       ' the saved settings below hold.
                       Dialog.btnDefault.PerformClick()
                       Dialog.cmbAddr.SelectedItem = "C0:FF:EE:00:00:01"
                       Dialog.btnOK.PerformClick()
                   End Sub)
            ' Each field is the dialog's four-digit value written low byte first: scan interval
            ' 0258 goes out as 5802, and the address C0:FF:EE:00:00:01 as 010000EEFFC0.
            Dim Command As String = "010D2019" & "5802" & "9001" & "0000" & "010000EEFFC0" & "00" & "0600" & "0600" & "0100" & "3C00" & "0000" & "0000"
            Assert.Contains("Create connection|" & Command & "<CR>", App.Rows)
            ' The gateway prints received lines with CR and LF made visible, so this proves the
            ' frame arrived unchanged and ended in CRLF.
            StandIn.WaitFor(Function() Gateway.Log.Contains("< " & Command & "\r\n"))
            Dim Saved As valraBex.My.MySettings = valraBex.My.MySettings.Default
            ' The settings keep the values as typed, high byte first, and the address with its
            ' colons.
            Assert.Equal({"0258", "0190", "0006", "0006", "0001", "003C", "0000", "0000", "C0:FF:EE:00:00:01"},
                         {Saved.ConnectScanInterval, Saved.ConnectScanWindow, Saved.ConnectIntrevalMin, Saved.ConnectIntervalMax,
                          Saved.ConnectLatency, Saved.ConnectTimeout, Saved.ConnectMinLength, Saved.ConnectMaxLength, Saved.ConnectAddr})
        End Using
    End Sub

    <Fact>
    Public Sub ConnectFieldsTakeHexOnlyArePaddedAndAShortAddressSendsNothing()
        Using Gateway As New StandIn, App As New Program("127.0.0.1")
            App.OpenGateway()
            Dim Dialog As valraBex.frmConnect = App.Open(Of valraBex.frmConnect)("Create connection ...")
            Dim Rejected As Boolean() = App.Ui(Function()
                                                   ' Expected in order: g refused, while a, F, 7 and
                                                   ' backspace are let through in the hex field; g is
                                                   ' also refused when raised on GroupBox7 itself.
                                                   Dim Result As New List(Of Boolean) From {KeyRejected(Dialog.txtMinLength, "g"c), KeyRejected(Dialog.txtMinLength, "a"c),
                                                       KeyRejected(Dialog.txtMinLength, "F"c), KeyRejected(Dialog.txtMinLength, "7"c), KeyRejected(Dialog.txtMinLength, ChrW(8)), KeyRejected(Dialog.GroupBox7, "g"c)}
                                                   ' After AB a hex digit is refused and a colon
                                                   ' accepted; after AB: it is the reverse, so the
                                                   ' address box keeps two digits between colons.
                                                   Dialog.cmbAddr.Text = "AB"
                                                   Result.AddRange({KeyRejected(Dialog.cmbAddr, "C"c), KeyRejected(Dialog.cmbAddr, ":"c)})
                                                   Dialog.cmbAddr.Text = "AB:"
                                                   Result.AddRange({KeyRejected(Dialog.cmbAddr, "C"c), KeyRejected(Dialog.cmbAddr, ":"c)})
                                                   Dialog.cmbAddr.Text = "AB:CD:EF:01:23:45"
                                                   Result.Add(KeyRejected(Dialog.cmbAddr, "6"c))
                                                   Return Result.ToArray
                                               End Function)
            Assert.Equal({True, False, False, False, False, True, True, False, False, True, True}, Rejected)
            Dim Padded As String() = App.Ui(Function()
                                                ' Leaving the field pads it to four upper-case
                                                ' digits, 3c to 003C; leaving GroupBox7 pads it as
                                                ' well, 5 to 0005.
                                                Dialog.txtMinLength.Text = "3c"
                                                Program.Raise(Dialog.txtMinLength, "OnLostFocus", EventArgs.Empty)
                                                Dim Field As String = Dialog.txtMinLength.Text
                                                Dialog.txtMinLength.Text = "5"
                                                Program.Raise(Dialog.GroupBox7, "OnLostFocus", EventArgs.Empty)
                                                Return {Field, Dialog.txtMinLength.Text}
                                            End Function)
            Assert.Equal({"003C", "0005"}, Padded)
            ' "Bad device address !" stays open (modal) until the test closes it
            Dialog.BeginInvoke(Sub()
                                   Dialog.cmbAddr.Text = "AB:CD:EF:01:23"
                                   Dialog.btnOK.PerformClick()
                               End Sub)
            Dim Box As Form = Nothing
            StandIn.WaitFor(Function()
                                ' The message box is taken to be any open form that is neither the
                                ' dialog nor the terminal window.
                                Box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) Not TypeOf f Is valraBex.frmConnect AndAlso Not TypeOf f Is valraBex.frmTerminal)
                                Return Box IsNot Nothing
                            End Function)
            App.Ui(Sub() Box.Close())
            ' After the box closes, no frame was sent and the dialog is still shown for
            ' correction.
            Assert.DoesNotContain(App.Rows, Function(r) r.StartsWith("Create connection|"))
            Assert.True(App.Ui(Function() Dialog.Visible))
        End Using
    End Sub

    <Fact>
    Public Sub DisconnectSendsTheChosenHandleOnlyWithFourDigits()
        Using Gateway As New StandIn, App As New Program("127.0.0.1")
            App.OpenGateway()
            App.Connect()
            Dim Dialog As valraBex.frmDisconnect = App.Open(Of valraBex.frmDisconnect)("Disconnect ...")
            ' One connection exists and the gateway hands out handle 0x40 first, so the list
            ' offers only 0040.
            Assert.Equal({"0040"}, App.Ui(Function() Dialog.cmbHandle.Items.Cast(Of String).ToArray))
            Dim Enabled As Boolean() = App.Ui(Function()
                                                  Dim Before As Boolean = Dialog.btnOk.Enabled
                                                  ' Three digits disable OK; a four-digit handle
                                                  ' enables it again.
                                                  Dialog.cmbHandle.Text = "004"
                                                  Dim ThreeDigits As Boolean = Dialog.btnOk.Enabled
                                                  Dialog.cmbHandle.Text = "0040"
                                                  Return {Before, ThreeDigits, Dialog.btnOk.Enabled}
                                              End Function)
            Assert.Equal({True, False, True}, Enabled)
            App.Ui(Sub() Dialog.btnOk.PerformClick())
            ' The handle goes out low byte first, 0040 as 4000.
            Assert.Contains("Disconnect|01060403400016<CR>", App.Rows)
            ' The gateway knows this handle, so it answers with a disconnection complete carrying
            ' the same handle.
            StandIn.WaitFor(Function() App.Rows.Contains("Disconnection complete|04050400400016<CR>"))
        End Using
    End Sub

    <Fact>
    Public Sub ReadByTypeSendsSixteenAndOneHundredTwentyEightBitUuidsLowByteFirst()
        Using Gateway As New StandIn, App As New Program("127.0.0.1")
            App.OpenGateway()
            App.Connect()
            Dim Dialog As valraBex.frmRead = App.Open(Of valraBex.frmRead)("Read by type ...")
            Dim Shown As Boolean() = App.Ui(Function()
                                                Dialog.cmbConnection.Text = "004"
                                                Dim ThreeDigits As Boolean = Dialog.btnOk.Enabled
                                                Dialog.cmbConnection.Text = "0040"
                                                ' There is a valid connection but no UUID has been
                                                ' chosen: the click sends nothing and leaves the
                                                ' dialog open.
                                                Dialog.btnOk.PerformClick()     ' no UUID chosen
                                                Return {ThreeDigits, Dialog.btnOk.Enabled, Dialog.Visible}
                                            End Function)
            Assert.Equal({False, True, True}, Shown)
            Assert.DoesNotContain(App.Rows, Function(r) r.StartsWith("Read by type|"))
            App.Ui(Sub() Dialog.btnCancel.PerformClick())
            ' Each entry holds a UUID name, the expected request and the expected reply row. The
            ' 16-bit type 2A00 is sent as 002A and the 128-bit type fully byte-reversed; the
            ' replies carry handle 0003 with the ASCII bytes of Sensor, and handle 000E with its
            ' two value bytes.
            For Each Read As String() In {({"UUID_DEVICE_NAME", "0240000700080100FFFF002A", "?|0240000A0009080300" & "53656E736F72<CR>"}),
                                          ({"UUID_SENSOR_CHARACTERISTIC", "0240001500080100FFFF669A0C200008E2A5E31104BB7183D4D3", "?|024000060009040E000000<CR>"})}
                Dialog = App.Open(Of valraBex.frmRead)("Read by type ...")
                App.Ui(Sub()
                           Dialog.cmbUuid.SelectedItem = Read(0)
                           Dialog.btnOk.PerformClick()
                       End Sub)
                Assert.Contains("Read by type|" & Read(1) & "<CR>", App.Rows)
                StandIn.WaitFor(Function() App.Rows.Contains(Read(2)))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub WriteByHandleSendsTheHexLengthAndRemembersHandleAndValue()
        Using Gateway As New StandIn, App As New Program("127.0.0.1")
            App.OpenGateway()
            Dim Dialog As valraBex.frmWrite = App.Open(Of valraBex.frmWrite)("Write by handle ...")
            Dim Enabled As Boolean() = App.Ui(Function()
                                                  ' These checks run before any connection exists, so
                                                  ' OK depends only on the typed connection having
                                                  ' four digits.
                                                  Dim Before As Boolean = Dialog.btnOk.Enabled
                                                  Dialog.cmbConnection.Text = "0040"
                                                  Dim Typed As Boolean = Dialog.btnOk.Enabled
                                                  Dialog.cmbConnection.Text = "004"
                                                  Return {Before, Typed, Dialog.btnOk.Enabled}
                                              End Function)
            Assert.Equal({False, True, False}, Enabled)
            App.Ui(Sub() Dialog.btnCancel.PerformClick())
            App.Connect()
            Dialog = App.Open(Of valraBex.frmWrite)("Write by handle ...")
            App.Ui(Sub()
                       Dialog.txtHandle.Text = "000E"
                       Dialog.txtValue.Text = "0102"
                       Dialog.btnOk.PerformClick()
                   End Sub)
            ' The length 0500 counts opcode 12, handle 0E00 and the two value bytes: 1 + 2 + 2 =
            ' 5, low byte first.
            Assert.Contains("Write by handle|0240000500120E000102<CR>", App.Rows)
            ' The gateway stores the value at 0x0E and answers with the bare write response 13.
            StandIn.WaitFor(Function() App.Rows.Contains("?|024000010013<CR>"))
            Dialog = App.Open(Of valraBex.frmWrite)("Write by handle ...")
            Assert.Equal({"000E", "0102"}, App.Ui(Function() {Dialog.txtHandle.Text, Dialog.txtValue.Text}))
            App.Ui(Sub()
                       ' The one-digit handle E still goes out as 0E00, and eight value bytes give
                       ' length 0B = 1 + 2 + 8.
                       Dialog.txtHandle.Text = "E"
                       Dialog.txtValue.Text = "0102030405060708"
                       Dialog.btnOk.PerformClick()
                   End Sub)
            Assert.Contains("Write by handle|0240000B00120E000102030405060708<CR>", App.Rows)
        End Using
    End Sub
End Class
