''' <summary>
''' Tests the terminal's frame decoder. Each test logs a raw frame through AddToList, selects its
''' row and raises the list's click inside one App.Ui call, then reads what the click filled: the
''' hex box and the tree. Decode flattens the tree depth-first after the hex box text, so assertions
''' can search every label.
''' </summary>
Public Class DecoderTests

    ' Logs a frame, clicks its row and returns the hex box and every node of the tree
    Private Shared Function Decode(ByVal App As Program, ByVal frame As String) As String()
        Return App.Ui(Function()
                          App.Terminal.AddToList("test", frame & "<CR>")
                          ' The frame just logged is the last row, so selecting the final item
                          ' picks it whatever rows came before.
                          App.Terminal.lsvFrame.Items(App.Terminal.lsvFrame.Items.Count - 1).Selected = True
                          Program.Raise(App.Terminal.lsvFrame, "OnClick", EventArgs.Empty)
                          Dim Texts As New List(Of String) From {App.Terminal.txtFrame.Text}
                          ' Walk captures its own variable so it can recurse; each node's text is
                          ' added before its children's, giving depth-first order.
                          Dim Walk As Action(Of TreeNodeCollection) = Sub(Nodes)
                                                                          For Each Node As TreeNode In Nodes
                                                                              Texts.Add(Node.Text)
                                                                              Walk(Node.Nodes)
                                                                          Next
                                                                      End Sub
                          Walk(App.Terminal.trvFrame.Nodes)
                          Return Texts.ToArray
                      End Function)
    End Function

    ''' <summary>
    ''' Each row gives a frame and two label fragments that must both appear in the hex box or the
    ''' tree; the frames cover commands, ATT requests and responses, and several kinds of event.
    ''' </summary>
    <Theory>
    <InlineData("010C20020100", "0C20 - scanning on/off -> OCF: 0x000C; OGF: 0x08", "01 -> scanning enabled")>
    <InlineData("01091000", "0910 - read bdaddr -> OCF: 0x0009; OGF: 0x04", "00 - parameter -> 0x00 = 0")>
    <InlineData("010D2019580290010000010000EEFFC0000600060000003C0000000000", "010000EEFFC0 -> addr: C0:FF:EE:00:00:01", "3C00 -> 0x003C (uint16)  Supervision_Timeout")>
    <InlineData("01060403400016", "4000 -> 0x0040 (uint16)  Connection_Handle", "16 - Reason -> 0x16 = 22")>
    <InlineData("0240000700080100FFFF002A", "08 -> PDU Attribute Op Code = 0x08 -> Read By Type Request", "002A -> 0x2A00 (uint16)  UUID")>
    <InlineData("0240000A00090803005365", "0300 -> 0x0003 (uint16)  handle", "5365 - value")>
    <InlineData("040E04010C2000", "0C20 - Scan on/off -> OCF: 0x000C; OGF: 0x08", "00 - Return_Parameters -> 0x00 = 0")>
    <InlineData("040E0A01091000010B0ADC1B00", "00 -> command succeeded", "010B0ADC1B00 -> addr: 00:1B:DC:0A:0B:01")>
    <InlineData("040F0400010D20", "0F - event code = 0x0F -> Command Status", "0D20 - create connection -> OCF: 0x000D; OGF: 0x08")>
    <InlineData("040F0400010604", "0F - event code = 0x0F -> Command Status", "0604 - disconnect -> OCF: 0x0006; OGF: 0x01")>
    <InlineData("043E2902010000010000EEFFC01D02010619FFFFFF00000100D700C2010100536500F10102030405060708C4", "536500F1 -> 0x6553F100 (uint32)  time: 14-11-2023 22:13:20", "0102030405060708 -> 0x0201040306050807 signature")>
    <InlineData("043E2802010000020000EEFFC01C0201061107669A0C200008E2A5E311F8A5C1E5D95603FF0200020A04B0", "669A0C200008E2A5E311F8A5C1E5D956 -> UUID 128 bit", "B0 -> RSSI: -80 dBm")>
    <InlineData("043E13010040000000010000EEFFC0060000003C0005", "010000EEFFC0 -> addr: C0:FF:EE:00:00:01", "05- Master_Clock_Accuracy -> 0x05")>
    <InlineData("04050400400016", "4000 -> 0x0040 (uint16)  Connection_Handle", "16 - reason -> 0x16 = 22")>
    Public Sub ClickingARowDecodesEachFrameFamily(ByVal frame As String, ByVal field1 As String, ByVal field2 As String)
        Using App As New Program
            Dim Shown As String() = Decode(App, frame)
            ' Shown(0) is the hex box, which holds the row as logged, end marker included.
            Assert.Equal(frame & "<CR>", Shown(0))
            Assert.Contains(Shown, Function(Text) Text.Contains(field1))
            Assert.Contains(Shown, Function(Text) Text.Contains(field2))
        End Using
    End Sub

    <Fact>
    Public Sub ClickingANodeSelectsItsBytes()
        Using App As New Program
            Decode(App, "040E0A01091000010B0ADC1B00")
            Dim Selected As String = App.Ui(Function()
                                                ' This path follows the tree the decoder builds for
                                                ' a read BD_ADDR answer; the node it reaches is the
                                                ' address field, and clicking it must select exactly
                                                ' that field's bytes in the hex box.
                                                Dim Node As TreeNode = App.Terminal.trvFrame.Nodes(0).Nodes(3).Nodes(1)
                                                Program.Raise(App.Terminal.trvFrame, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(Node, MouseButtons.Left, 1, 0, 0))
                                                Return App.Terminal.txtFrame.SelectedText
                                            End Function)
            ' 010B0ADC1B00 is the gateway's own address 001BDC0A0B01 written low byte first, as it
            ' sits in the frame.
            Assert.Equal("010B0ADC1B00", Selected)
        End Using
    End Sub
End Class
