' Runs a Windows Forms terminal that exchanges Bluetooth HCI packets, written as hex text lines,
' with a controller over a USB serial port or over a TCP link to a network gateway found by SSDP
' multicast discovery. Worker threads (ComTh for serial, TcpAutomate for TCP) read whole lines and
' hand each one through BeginInvoke to SerialData. SerialData sorts a line by its leading bytes,
' logs it in lsvFrame with AddToList, and records advertiser addresses and connection keys.
' Clicking a logged row rebuilds trvFrame from the Get*Frame helpers, which all read the selected
' row's hex text, and each node's Tag marks the hex characters it came from so clicking the node
' highlights them in txtFrame. Commands go out through SendCommand, while SsdpSend and ReceiveUDP
' add to cmbPort only gateways that answer a random challenge with its AES-encrypted form.
Option Explicit On
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Net.Sockets
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text


Public Class frmTerminal
    ''' <summary>
    ''' Advertiser addresses in colon form, each keyed by itself so that AddAddr can test membership
    ''' and keep every address only once.
    ''' </summary>
    Public collAddr As New Collection            'buffor adresów do skanowania
    ''' <summary>
    ''' Connection keys taken from Connection Complete events, keyed by their own text; SerialData
    ''' adds a key only when it is absent, because Collection.Add throws on a duplicate key.
    ''' </summary>
    Public collConnections As New Collection     'buffor aktualnych połączeń
    ''' <summary>
    ''' Four hex characters copied from the most recent Connection Complete event; the "test"
    ''' command splits it into two bytes and swaps them.
    ''' </summary>
    Public lastConnection As String         'adres ostatniego połączenia
    Dim ComThread As Thread
    ''' <summary>
    ''' Holds the hex form of the SSDP challenge while the request is built, then the hex reply a
    ''' gateway must send back, which ReceiveUDP compares against.
    ''' </summary>
    Dim RndStr As String                    'losowa liczba
    Dim ThreadReceiveUdp As Thread
    ''' <summary>
    ''' Bound to local port 1500 by SsdpSend; closing it in FormClosing makes the blocked Receive in
    ''' ReceiveUDP throw, which ends that thread.
    ''' </summary>
    Dim UDP_In As New UdpClient
    ''' <summary>
    ''' Replaced by a new client on each TCP open; SendCommand and FormClosing test its Connected
    ''' flag to decide whether the TCP link is in use.
    ''' </summary>
    Dim Tcp As New TcpClient
    Dim collPort As New Collection
    Dim TcpThread As Thread
    ''' <summary>
    ''' Text received over TCP that does not yet end in CR LF, kept between reads so that a line
    ''' split across two reads is rebuilt whole.
    ''' </summary>
    Dim TcpBuff As String

    ' Form closed
    Private Sub frmTerminal_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Serial opened ?
        If Serial.IsOpen Then
            ' Teardown order: close the serial port and TCP stream first so the blocked ReadLine
            ' and Read calls in the worker threads end, close UDP_In so Receive throws, then abort
            ' whichever threads were started.
            Serial.Close()
        End If
        ' Tcp connected ?
        If Tcp.Connected Then
            Tcp.GetStream.Close()
            Tcp.Close()
        End If
        'UDP close
        UDP_In.Close()
        If Not IsNothing(ThreadReceiveUdp) Then ThreadReceiveUdp.Abort()
        ' Abort serial thread
        If Not IsNothing(ComThread) Then ComThread.Abort()
        ' Abort TCP thread
        If Not IsNothing(TcpThread) Then TcpThread.Abort()
    End Sub

    ' Load window
    Private Sub frmTerminal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Lists USB serial ports found by USBPortEnumerator for the two given ids, picks the port
        ' saved in settings or else the first one, and enables Open only when a port is selected.
        ' Network gateways are added later by ReceiveUDP, after SsdpSend below starts discovery.
        Dim Result As Collection
        Debug.Print("Load")

        ' Inhibit cross thread calls
        Form.CheckForIllegalCrossThreadCalls = False

        ' Search COM ports
        cmbPort.DropDownStyle = ComboBoxStyle.DropDownList
        ' DropDownList stops free text, so btnOpen_Click and btnExecute_Click only ever see names
        ' that were added here or by ReceiveUDP.
        cmbCommand.DropDownStyle = ComboBoxStyle.DropDownList

        ' PortName is declared by the For Each itself; each item is a COM port name that
        ' btnOpen_Click recognises by its "COM" prefix.
        Result = USBPortEnumerator.GetCOMPortNumberForUSBDevice("0403", "6015")
        For Each PortName In Result
            cmbPort.Items.Add(PortName)
        Next

        ' preferred port
        If cmbPort.Items.Contains(My.Settings.port) Then
            cmbPort.SelectedItem = My.Settings.port
            btnOpen.Enabled = True
        Else
            If cmbPort.Items.Count > 0 Then
                cmbPort.SelectedIndex = 0
                btnOpen.Enabled = True
            End If
        End If

        ' search UDP
        SsdpSend()

        ' Add commands
        cmbCommand.Items.Add("Scanning enable")
        ' These texts must match the Case labels in btnExecute_Click character for character, or
        ' the chosen command does nothing.
        cmbCommand.Items.Add("Scanning disable")
        cmbCommand.Items.Add("Read BDADDR")
        cmbCommand.Items.Add("Create connection ...")
        cmbCommand.Items.Add("Disconnect ...")
        cmbCommand.Items.Add("Read by type ...")
        cmbCommand.Items.Add("Write by handle ...")

    End Sub

    ' Data
    Private Sub SerialData(ByVal indata As String)
        ' The line's last character, the one before the line end, is replaced by the marker
        ' "<CR>"; GetHexFrame relies on this four-character suffix when it returns a field running
        ' to the end. For example a TCP line "0405...00" followed by CR becomes "0405...00<CR>".
        ' Offsets are hex character positions, two per byte: 0-1 packet indicator, 2-3 event code,
        ' 6-7 LE subevent.
        indata = indata.Substring(0, indata.Length - 1) & "<CR>"
        ' check type packet
        Select Case indata.Substring(0, 4)

            Case "043E"         ' event
                ' Subevent 02 is an advertising report, whose six-byte advertiser address starts
                ' at character 14; subevent 01 is a connection complete, whose four characters
                ' from position 8 are stored as the connection key.
                Select Case indata.Substring(6, 2)
                    Case "02"   ' LE Advertising Report event
                        ' nowy wpis do listy
                        AddToList("Advertising Report", indata)
                        ' zapis adresu nadajnika do buforu
                        AddAddr(indata.Substring(14, 12))
                    Case "01"
                        AddToList("Connection complete", indata)
                        lastConnection = indata.Substring(8, 4)
                        If Not collConnections.Contains(lastConnection) Then
                            collConnections.Add(lastConnection, lastConnection)
                        End If
                    Case Else
                        AddToList("?", indata)
                End Select

            Case "040E"
                AddToList("Command complete", indata)

            Case "040F"
                AddToList("Command in pending", indata)

            Case "0405"
                AddToList("Disconnection complete", indata)

            Case Else
                AddToList("?", indata)
        End Select
    End Sub

    ' Add frame to list
    Public Sub AddToList(ByVal frameType As String, ByVal frameData As String)
        ' Column 0 is the time, column 1 the frame type and column 2 the hex text; every decoder
        ' below reads column 2 of the first selected row, so that column must keep the raw hex
        ' with its "<CR>" suffix.
        Dim lsi As ListViewItem

        ' dodanie do listy
        lsi = lsvFrame.Items.Add(Date.Now.ToString("HH:mm:ss"))
        lsi.SubItems.Add(frameType)
        lsi.SubItems.Add(frameData)

        ' leave only last 30 
        If lsvFrame.Items.Count > 30 Then
            ' Only one row is removed per call, which is enough because each call adds exactly
            ' one, so the list stays at 30 rows at most with the oldest dropped first.
            lsvFrame.Items.RemoveAt(0)
        End If
    End Sub

    ' return value of Hex string
    Private Function GetHexFrame(ByVal startIndex As Integer, Optional ByVal len As Integer = 0) As String
        ' With a positive len, returns len hex characters from startIndex in upper case. With len
        ' 0, returns everything from startIndex to the end minus the last four characters, so for
        ' "02...ABCD<CR>" the result ends at "ABCD". Rows without the four-character "<CR>" suffix
        ' would lose real data here.
        If len > 0 Then
            Return lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex, len).ToUpper
        Else
            GetHexFrame = lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex).ToUpper
            ' remove end of new line
            GetHexFrame = GetHexFrame.Substring(0, GetHexFrame.Length - 4)
        End If
    End Function

    ' Zwraca informację o długości
    Private Function GetLenFrame(ByVal startIndex As Integer, ByVal text As String) As String
        ' Decodes one byte as a count: for "1A" at startIndex the text is "1A - total length ->
        ' 0x1A = 26", Val reading "&h1A" as hexadecimal.
        Dim LenFrame As String

        LenFrame = lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex, 2).ToUpper
        GetLenFrame = LenFrame & " - " & text & " -> 0x" & LenFrame & " = " & Val("&h" & LenFrame)
    End Function

    ' Zwraca informację o długości i typie
    Private Function GetLenType(ByVal startIndex As Integer, ByVal text As String) As String
        ' Reads a length-and-type pair: the byte at startIndex is the length and the next byte the
        ' type. Both bytes appear in the output, but only the length is converted, so "0201" gives
        ' "0201 -> Flags, data len: 0x02 = 2".
        Dim LenFrame As String, dataFrame As String

        LenFrame = lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex, 2).ToUpper
        dataFrame = lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex, 4).ToUpper
        Return dataFrame & " -> " & text & ", data len: 0x" & LenFrame & " = " & Val("&h" & LenFrame)
    End Function

    ' Zwraca informację o uint16
    Private Function GetUint16(ByVal startIndex As Integer, ByVal text As String) As String
        ' Turns a little-endian 16-bit field into its value by swapping the two bytes, so "3412"
        ' at startIndex becomes "3412 -> 0x1234 (uint16)" followed by the label.
        Dim HexFrame As String, DescFrame As String

        HexFrame = lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex, 4).ToUpper
        DescFrame = lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex + 2, 2).ToUpper
        DescFrame &= lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex, 2).ToUpper
        GetUint16 = HexFrame & " -> 0x" & DescFrame & " (uint16)  " & text
    End Function

    ' Zwraca informację o datagramie manufacture
    Private Function GetManufFrame(ByVal startIndex As Integer) As String
        ' Same little-endian byte swap as GetUint16, shown with a fixed label in place of a
        ' caller-supplied one.
        Dim HexFrame As String, DescFrame As String

        HexFrame = lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex, 4).ToUpper
        DescFrame = lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex + 2, 2).ToUpper
        DescFrame &= lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex, 2).ToUpper
        GetManufFrame = HexFrame & " -> 0x" & DescFrame & " mireZa"
    End Function

    ' Zwraca informację o 128 bit uuid
    Private Function GetUuid128(ByVal startIndex As Integer) As String
        ' Shows 16 bytes, which is 32 hex characters, as they appear in the frame, with no byte
        ' reordering.
        Dim HexFrame As String

        HexFrame = lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex, 32).ToUpper
        GetUuid128 = HexFrame & " -> UUID 128 bit"
    End Function

    ' Zwraca informację o 16 bit uuid
    Private Function GetUuid16(ByVal startIndex As Integer, ByVal text As String) As String
        ' Same byte swap and output format as GetUint16, used for 16-bit UUID fields.
        Dim HexFrame As String, DescFrame As String

        HexFrame = lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex, 4).ToUpper
        DescFrame = lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex + 2, 2).ToUpper
        DescFrame &= lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex, 2).ToUpper
        GetUuid16 = HexFrame & " -> 0x" & DescFrame & " (uint16)  " & text
    End Function

    ' Zwraca informację o czasie
    Private Function GetTimeFrame(ByVal startIndex As Integer) As String
        ' Reads four bytes and reorders them as byte 1, byte 0, byte 3, byte 2, swapping the bytes
        ' inside each 16-bit half but keeping the halves in place. For "01020304" this builds
        ' "02010403".
        Dim HexFrame As String, DescFrame As String, tmp As Double, d As Date

        HexFrame = lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex, 8).ToUpper
        DescFrame = lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex + 2, 2).ToUpper
        DescFrame &= lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex, 2).ToUpper
        DescFrame &= lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex + 6, 2).ToUpper
        DescFrame &= lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex + 4, 2).ToUpper

        ' CDbl reads the "&h" prefixed text as a hexadecimal number, and the value is taken as
        ' seconds since 1 January 1970, so 0x0000003C = 60 is shown as 01-01-1970 00:01:00.
        tmp = CDbl("&h" & DescFrame)
        d = #1/1/1970#
        d = d.AddSeconds(tmp)

        GetTimeFrame = HexFrame & " -> 0x" & DescFrame & " (uint32)  time: " & d.ToString("dd-MM-yyyy HH:mm:ss")
    End Function

    ' Zwraca informację o podpisie
    Private Function GetsignatureFrame(ByVal startIndex As Integer) As String
        ' Reads eight bytes and swaps the two bytes of each 16-bit pair in place, the same rule as
        ' GetTimeFrame stretched to four pairs: "0102030405060708" gives "0201040306050807".
        Dim HexFrame As String, DescFrame As String

        HexFrame = lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex, 16).ToUpper
        DescFrame = lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex + 2, 2).ToUpper
        DescFrame &= lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex, 2).ToUpper
        DescFrame &= lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex + 6, 2).ToUpper
        DescFrame &= lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex + 4, 2).ToUpper
        DescFrame &= lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex + 10, 2).ToUpper
        DescFrame &= lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex + 8, 2).ToUpper
        DescFrame &= lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex + 14, 2).ToUpper
        DescFrame &= lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex + 12, 2).ToUpper

        GetsignatureFrame = HexFrame & " -> 0x" & DescFrame & " signature"
    End Function

    ' Konwersja adresu
    Private Function GetAdrFrame(ByVal startIndex As Integer) As String
        Dim i As Integer
        Dim AdrFrame As String

        AdrFrame = ""
        ' Walks the six address bytes from the last to the first and joins them with colons, so
        ' frame text "112233445566" becomes "66:55:44:33:22:11", the byte order used for display.
        For i = 10 To 0 Step -2
            AdrFrame &= lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex + i, 2).ToUpper
            If i > 0 Then
                AdrFrame &= ":"
            End If
        Next
        Return AdrFrame
    End Function

    ' Dekodowanie OpCode w HCI
    Private Function GetOpCodeFrame(ByVal startIndex As Integer, ByVal text As String) As String
        ' Decodes an HCI opcode, which is sent little-endian: the two bytes are swapped, the low
        ' 10 bits give the OCF and the top 6 bits the OGF.
        Dim HexFrame As String, DescFrame As String
        Dim ocf, ogf As Integer

        HexFrame = lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex, 4).ToUpper
        DescFrame = lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex + 2, 2).ToUpper
        DescFrame &= lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex, 2).ToUpper

        ' Example: frame bytes "0C20" swap to "200C" = 0x200C; And &H3FF leaves OCF 0x000C, and
        ' shifting right by 10 leaves OGF 0x08.
        ocf = Val("&h" & DescFrame)
        ogf = ocf
        ocf = ocf And &H3FF
        ogf = ogf >> 10

        GetOpCodeFrame = HexFrame & " - " & text & " -> OCF: 0x" & ocf.ToString("X4") & "; OGF: 0x" & ogf.ToString("X2")

    End Function

    ' Dekodowanie power levelin HCI - Read TX Power Level Command
    Private Function GetPowerFrame(ByVal startIndex As Integer) As String
        ' Returns the byte and a label only; the power value itself is not converted.
        Dim HexFrame As String

        HexFrame = lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex, 2).ToUpper
        GetPowerFrame = HexFrame & " -> Power: "

    End Function

    ' Dekodowanie statusu HCI
    Private Function GetStatusFrame(ByVal startIndex As Integer) As String
        ' Any byte other than 00 is reported the same way, without telling error codes apart.
        Dim HexFrame As String

        HexFrame = lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex, 2).ToUpper
        If HexFrame = "00" Then
            GetStatusFrame = HexFrame & " -> command succeeded"
        Else
            GetStatusFrame = HexFrame & " -> command bad"
        End If

    End Function

    ' Sygnał RSSI
    Private Function GetRssiFrame(ByVal startIndex As Integer) As String
        ' Turns one byte into a signed dBm value.
        Dim HexFrame As String, tmp As Integer

        HexFrame = lsvFrame.SelectedItems(0).SubItems(2).Text.Substring(startIndex, 2).ToUpper

        tmp = Val("&h" & HexFrame)
        ' A byte with the top bit set is negative in two's complement, so "C4" = 196 becomes 196 -
        ' 256 = -60 dBm, while "3C" stays 60.
        If (tmp And &H80) <> 0 Then tmp = tmp - 256

        GetRssiFrame = HexFrame & " -> RSSI: " & tmp & " dBm"
    End Function

    ' resize
    Private Sub frmTerminal_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Fits the split panes to the window, leaving fixed margins for the border and title bar;
        ' column 2 of lsvFrame takes all the width the first two columns do not use.
        SplitContainer1.Width = Me.Width - 6

        lsvFrame.Width = SplitContainer1.Panel1.Width - 6
        lsvFrame.Columns(2).Width = lsvFrame.Width - lsvFrame.Columns(0).Width - lsvFrame.Columns(1).Width - 4

        trvFrame.Width = SplitContainer1.Panel2.Width - 6
        txtFrame.Width = SplitContainer1.Panel2.Width - 6

        SplitContainer1.Height = Me.Height - 36

    End Sub

    ' Open COM
    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        ' Toggles the link by the button text: "Open" starts a connection and "Close" ends it. A
        ' selected name starting with "COM" opens the serial port; anything else is taken as a
        ' gateway address from ReceiveUDP and reached over TCP port 5500.
        Dim SwReadCom As Stopwatch, dArray() As Byte

        If btnOpen.Text = "Open" Then
            ' OTWARCIE COM
            If cmbPort.SelectedItem.Substring(0, 3) = "COM" Then
                ' Configure and open communication
                Serial.PortName = cmbPort.SelectedItem
                ' 921600 baud, 8 data bits, no parity, one stop bit, no handshake; DTR and RTS are
                ' raised after opening.
                Serial.BaudRate = 921600
                Serial.StopBits = IO.Ports.StopBits.One
                Serial.DataBits = 8
                Serial.Handshake = IO.Ports.Handshake.None
                Serial.Parity = IO.Ports.Parity.None
                Serial.DtrEnable = True
                Serial.RtsEnable = True
                ' With LF as NewLine, ReadLine in ComTh returns each line without its LF, and
                ' WriteLine in SendCommand ends each command with LF.
                Serial.NewLine = vbLf
                Serial.Open()

                If Serial.IsOpen Then
                    ' update buttons
                    btnOpen.Text = "Close"
                    cmbPort.Enabled = False
                    btnExecute.Enabled = True

                    ' Start serial thread
                    ComThread = New Thread(AddressOf ComTh)
                    ' The reader thread starts only after the port is open, because ReadLine on a
                    ' closed port would throw and end the loop at once.
                    ComThread.Start()
                End If
            Else
                ' OTWARCIE TCP
                Tcp = New TcpClient
                Try
                    SwReadCom = New Stopwatch
                    ' Connect blocks until the connection is made or throws; a failure jumps to
                    ' the Catch and shows the message box, leaving the button on "Open".
                    Tcp.Connect(cmbPort.SelectedItem, 5500)
                    SwReadCom.Start()
                    Do While Tcp.Connected = False
                        If SwReadCom.ElapsedMilliseconds > 2000 Then
                            SwReadCom.Stop()
                            Exit Sub
                        End If
                        SwReadCom.Stop()
                    Loop

                    ' start
                    dArray = System.Text.Encoding.Default.GetBytes("01030C00" & vbCrLf)
                    Tcp.GetStream.Write(dArray, 0, dArray.Length)

                    ' TcpAutomate reads from the same TcpClient stream that SendCommand writes to.
                    TcpThread = New Thread(AddressOf TcpAutomate)
                    TcpThread.Start()

                    SwReadCom.Start()
                    ' Keeps the window responsive for about 200 ms, so BeginInvoke calls from
                    ' TcpAutomate can run, before the controls switch to the connected state.
                    Do While SwReadCom.ElapsedMilliseconds < 200
                        Application.DoEvents()
                    Loop
                    SwReadCom.Stop()


                    Tcp.GetStream.Flush()


                    btnOpen.Text = "Close"
                    cmbPort.Enabled = False
                    btnExecute.Enabled = True
                Catch
                    MsgBox("Can not connect to mireZa-LAN !", vbOKOnly Or vbCritical)
                End Try
            End If
            ' preferred port
            If btnOpen.Text = "Close" Then My.Settings.port = cmbPort.SelectedItem

        Else
            ' ZAMKNIECIE COM
            If Serial.IsOpen Then
                ' Closing the port first makes the blocked ReadLine in ComTh throw, so the thread
                ' is already leaving its loop when Abort is called.
                Serial.Close()
                ComThread.Abort()

                If Serial.IsOpen = False Then
                    btnOpen.Text = "Open"
                    cmbPort.Enabled = True
                    btnExecute.Enabled = False
                End If
            End If

            ' TCP close
            If Tcp.Connected Then
                ' The serial and TCP branches are tested one after the other, so whichever link is
                ' open gets closed and the controls reset.
                Tcp.GetStream.Close()
                Tcp.Close()
                btnOpen.Text = "Open"
                cmbPort.Enabled = True
                btnExecute.Enabled = False
            End If

        End If
    End Sub

    ' Click on ListView
    Private Sub lsvFrame_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvFrame.Click
        ' Rebuilds trvFrame from the selected row. The command, ACL, event and LE event checks
        ' below test different leading bytes (01, 02, 040E or 040F, 043E or 0405), so at most one
        ' adds nodes, and Nodes(0) is always the root node that branch has just added. Each Tag
        ' stores length times 100 plus the start position in hex characters, which
        ' trvFrame_NodeMouseClick uses.
        Dim Node1 As TreeNode, cmd, evnt, hexFrame As String

        ' Show data
        txtFrame.Text = lsvFrame.SelectedItems(0).SubItems(2).Text

        ' Clearing first is what makes the fixed indexes below, Nodes(0), Nodes(3) and the rest,
        ' point at nodes from this frame rather than the previous one.
        trvFrame.Nodes.Clear()

        ' Analize frame
        hexFrame = GetHexFrame(0, 6)
        ' The six characters are the indicator 01 and the opcode bytes in frame order, for example
        ' 010C20 for the scan enable command sent by btnExecute_Click.
        If hexFrame = "010C20" Then
            Node1 = trvFrame.Nodes.Add("01 - HCI packet indicator: 0x01 CMD (Core_V4.0.pdf: Volume 2 Part E, Section 5.4)")
            Node1.Tag = 200
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetOpCodeFrame(2, "scanning on/off"))
            Node1.Tag = 402
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetLenFrame(6, "total length"))
            Node1.Tag = 206
            If GetHexFrame(8, 2) = "00" Then
                Node1 = trvFrame.Nodes(0).Nodes.Add("00 -> scanning disbled")
            Else
                Node1 = trvFrame.Nodes(0).Nodes.Add("01 -> scanning enabled")
            End If
            Node1.Tag = 208
            If GetHexFrame(10, 2) = "00" Then
                Node1 = trvFrame.Nodes(0).Nodes.Add("00 -> duplicate filtering disabled")
            Else
                Node1 = trvFrame.Nodes(0).Nodes.Add("01 -> duplicate filtering enebled")
            End If
            Node1.Tag = 210

        ElseIf hexFrame = "010910" Then     ' READ_BD_ADDR
            Node1 = trvFrame.Nodes.Add("01 - HCI packet indicator: 0x01 CMD (Core_V4.0.pdf: Volume 2 Part E, Section 5.4)")
            Node1.Tag = 200
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetOpCodeFrame(2, "read bdaddr"))
            Node1.Tag = 402
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetLenFrame(6, "parameter"))
            Node1.Tag = 206

        ElseIf hexFrame = "010D20" Then     ' LE create connection
            Node1 = trvFrame.Nodes.Add("01 - HCI packet indicator: 0x01 CMD (Core_V4.0.pdf: Volume 2 Part E, Section 5.4)")
            Node1.Tag = 200
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetOpCodeFrame(2, "create connection"))
            Node1.Tag = 402
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetLenFrame(6, "total length"))
            Node1.Tag = 206
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetUint16(8, "LE_Scan_Interval"))
            Node1.Tag = 408
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetUint16(12, "LE_Scan_Window"))
            Node1.Tag = 412
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetHexFrame(16, 2) & " - Initiator_Filter_Policy, 0x00 -> Peer_Address_Type and Peer_Address shall be used")
            Node1.Tag = 216
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetHexFrame(18, 2) & " - Peer_Address_Type, 0x00 -> Public Device Address")
            Node1.Tag = 218
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetHexFrame(20, 12) & " -> addr: " & GetAdrFrame(20))
            Node1.Tag = 1220
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetHexFrame(32, 2) & " - Own_Address_Type, 0x00 -> Public Device Address")
            Node1.Tag = 232
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetUint16(34, "Conn_Interval_Min"))
            Node1.Tag = 434
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetUint16(38, "Conn_Interval_Max"))
            Node1.Tag = 438
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetUint16(42, "Conn_Latency"))
            Node1.Tag = 442
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetUint16(46, "Supervision_Timeout"))
            Node1.Tag = 446
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetUint16(50, "Minimum_CE_Length"))
            Node1.Tag = 450
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetUint16(54, "Maximum_CE_Length"))
            Node1.Tag = 454

        ElseIf hexFrame = "010604" Then     ' DISCONNECT
            Node1 = trvFrame.Nodes.Add("01 - HCI packet indicator: 0x01 CMD (Core_V4.0.pdf: Volume 2 Part E, Section 5.4)")
            Node1.Tag = 200
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetOpCodeFrame(2, "disconnect"))
            Node1.Tag = 402
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetLenFrame(6, "total length"))
            Node1.Tag = 206
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetUint16(8, "Connection_Handle"))
            Node1.Tag = 408
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetLenFrame(12, "Reason"))
            Node1.Tag = 212


        End If


        ' In this branch every field is a top-level node, added in the order indicator, handle,
        ' length, opcode, so Nodes(3) is the opcode node that the following fields hang under;
        ' adding a node earlier would shift that index.
        If GetHexFrame(0, 2) = "02" Then    ' acl data link
            Node1 = trvFrame.Nodes.Add("02 - HCI packet indicator: ACL DATA (Core_V4.0.pdf: Volume 2 Part E, Section 5.4)")
            Node1.Tag = 200

            ' packet boundary flags = 0x02 -> automatically flushable
            Node1 = trvFrame.Nodes.Add(GetUint16(2, "Connection handle"))
            Node1.Tag = 402
            Node1 = trvFrame.Nodes.Add(GetUint16(6, "Total length"))
            Node1.Tag = 406
            cmd = GetHexFrame(10, 2)
            If cmd = "08" Then
                Node1 = trvFrame.Nodes.Add("08 -> PDU Attribute Op Code = 0x08 -> Read By Type Request")
                Node1.Tag = 210
                ' Offsets here are hex characters counted from the indicator: handle at 2, length
                ' at 6, opcode at 10, then 16-bit fields at 12, 16 and 20, each with Tag 400 plus
                ' its start.
                Node1 = trvFrame.Nodes(3).Nodes.Add(GetUint16(12, "Starting Handle"))
                Node1.Tag = 412
                Node1 = trvFrame.Nodes(3).Nodes.Add(GetUint16(16, "Starting Handle"))
                Node1.Tag = 416
                Node1 = trvFrame.Nodes(3).Nodes.Add(GetUint16(20, "UUID"))
                Node1.Tag = 420
            ElseIf cmd = "09" Then
                Node1 = trvFrame.Nodes.Add("09 -> PDU Attribute Op Code = 0x09 -> Read By Type Response")
                Node1.Tag = 210
                Node1 = trvFrame.Nodes(3).Nodes.Add(GetLenFrame(12, "length"))
                Node1.Tag = 212
                Node1 = trvFrame.Nodes(3).Nodes.Add(GetUint16(14, "handle"))
                Node1.Tag = 414
                Node1 = trvFrame.Nodes(3).Nodes.Add(GetHexFrame(18, 0) & " - value")
                Node1.Tag = 218
            End If
        End If

        ' Analize event
        evnt = GetHexFrame(0, 12)
        ' Twelve characters cover the indicator, event code, parameter length, packet count and
        ' opcode, so each comparison picks one specific Command Complete or Command Status reply.
        If evnt = "040E04010C20" Then
            Node1 = trvFrame.Nodes.Add("04 - HCI packet indicator: 0x04 EVENT (Core_V4.0.pdf: Volume 2 Part E, Section 5.4)")
            Node1.Tag = 200
            Node1 = trvFrame.Nodes(0).Nodes.Add("0E - event code = 0x0E -> Command Complete")
            Node1.Tag = 202
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetLenFrame(4, "total length"))
            Node1.Tag = 204
            Node1 = trvFrame.Nodes(0).Nodes.Add("01 - Num_HCI_Command_Packet")
            Node1.Tag = 206
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetOpCodeFrame(8, "Scan on/off"))
            Node1.Tag = 408
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetLenFrame(12, "Return_Parameters"))
            Node1.Tag = 212

        ElseIf evnt = "040E0A010910" Then   ' READ_BD_ADDR event
            Node1 = trvFrame.Nodes.Add("04 - HCI packet indicator: 0x04 EVENT (Core_V4.0.pdf: Volume 2 Part E, Section 5.4)")
            Node1.Tag = 200
            Node1 = trvFrame.Nodes(0).Nodes.Add("0E - event code = 0x0E -> Command Complete")
            Node1.Tag = 202
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetLenFrame(4, "total length"))
            Node1.Tag = 204
            Node1 = trvFrame.Nodes(0).Nodes.Add("01 - Num_HCI_Command_Packet")
            Node1.Tag = 206
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetOpCodeFrame(8, "read bdaddr"))
            Node1.Tag = 408
            ' Nodes(3) is the opcode node, the fourth child after the event code, length and
            ' packet count, so status and address appear as children of the command they answer.
            Node1 = trvFrame.Nodes(0).Nodes(3).Nodes.Add(GetStatusFrame(12))
            Node1.Tag = 212
            Node1 = trvFrame.Nodes(0).Nodes(3).Nodes.Add(GetHexFrame(14, 12) & " -> addr: " & GetAdrFrame(14))
            Node1.Tag = 1214

        ElseIf evnt = "040F0400010D" Then   ' LE create connection event
            Node1 = trvFrame.Nodes.Add("04 - HCI packet indicator: 0x04 EVENT (Core_V4.0.pdf: Volume 2 Part E, Section 5.4)")
            Node1.Tag = 200
            Node1 = trvFrame.Nodes(0).Nodes.Add("0F - event code = 0x0F -> Command Status")
            Node1.Tag = 202
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetLenFrame(4, "total length"))
            Node1.Tag = 204
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetStatusFrame(6))
            Node1.Tag = 206
            Node1 = trvFrame.Nodes(0).Nodes.Add("01 - Num_HCI_Command_Packet")
            Node1.Tag = 208
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetOpCodeFrame(10, "create connection"))
            Node1.Tag = 410

        ElseIf evnt = "040F04000106" Then   ' disconnect - LE create connection
            Node1 = trvFrame.Nodes.Add("04 - HCI packet indicator: 0x04 EVENT (Core_V4.0.pdf: Volume 2 Part E, Section 5.4)")
            Node1.Tag = 200
            Node1 = trvFrame.Nodes(0).Nodes.Add("0F - event code = 0x0F -> Command Status")
            Node1.Tag = 202
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetLenFrame(4, "total length"))
            Node1.Tag = 204
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetStatusFrame(6))
            Node1.Tag = 206
            Node1 = trvFrame.Nodes(0).Nodes.Add("01 - Num_HCI_Command_Packet")
            Node1.Tag = 208
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetOpCodeFrame(10, "disconnect"))
            Node1.Tag = 410
        End If

        ' Children of the root are added in the order event code, length, subevent, so
        ' Nodes(0).Nodes(2) is the subevent node every later field hangs under.
        If GetHexFrame(0, 4) = "043E" Then      ' evnt
            Node1 = trvFrame.Nodes.Add("04 - HCI packet indicator: 0x04 EVENT (Core_V4.0.pdf: Volume 2 Part E, Section 5.4)")
            Node1.Tag = 200
            Node1 = trvFrame.Nodes(0).Nodes.Add("3E - event code = 0x3E -> LE Advertising Report")
            Node1.Tag = 202
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetLenFrame(4, "total length"))
            Node1.Tag = 204
            cmd = GetHexFrame(6, 2)
            If cmd = "02" Then      ' LE Advertising report event
                Node1 = trvFrame.Nodes(0).Nodes.Add("02 - subevent code = 0x02 ->  LE Advertising Report event")
                Node1.Tag = 206
                ' The report fields at characters 8 to 13 are shown with fixed texts, not read
                ' from the frame; only the address at 14 and the length at 26 are decoded.
                Node1 = trvFrame.Nodes(0).Nodes(2).Nodes.Add("01 - num reports = 0x01 ->  number of responses in event (always 1)")
                Node1.Tag = 208
                Node1 = trvFrame.Nodes(0).Nodes(2).Nodes.Add("00 - event type[i] = 0x00 -> connectable undirected advertising (ADV_IND)")
                Node1.Tag = 210
                Node1 = trvFrame.Nodes(0).Nodes(2).Nodes.Add("00 - address type[i] = 0x00 -> public device address")
                Node1.Tag = 212
                Node1 = trvFrame.Nodes(0).Nodes(2).Nodes.Add(GetHexFrame(14, 12) & " -> addr: " & GetAdrFrame(14))
                Node1.Tag = 1214
                Node1 = trvFrame.Nodes(0).Nodes(2).Nodes.Add(GetLenFrame(26, " - advertising frame len -> "))
                Node1.Tag = 226
                ' Nodes(4) is the advertising length node, the fifth child of the subevent; its
                ' children are the advertising data structures, and each structure's own fields go
                ' under it by position (0 flags, 1 the next one, and so on).
                Node1 = trvFrame.Nodes(0).Nodes(2).Nodes(4).Nodes.Add(GetLenType(28, "Flags"))
                Node1.Tag = 428
                Node1 = trvFrame.Nodes(0).Nodes(2).Nodes(4).Nodes(0).Nodes.Add("06 - EIR data = 0x06 -> LE General Discoverable Mode (bit 1), BR/EDR Not Supported (bit 2)")
                Node1.Tag = 232

                ' The two bytes at character 34 are the length and type of the second advertising
                ' structure, and they select which layout below is decoded.
                If GetHexFrame(34, 4) = "19FF" Then
                    Node1 = trvFrame.Nodes(0).Nodes(2).Nodes(4).Nodes.Add(GetLenType(34, "mireZa Sensor Data"))
                    Node1.Tag = 434
                    Node1 = trvFrame.Nodes(0).Nodes(2).Nodes(4).Nodes(1).Nodes.Add(GetManufFrame(38))
                    Node1.Tag = 438
                    Node1 = trvFrame.Nodes(0).Nodes(2).Nodes(4).Nodes(1).Nodes.Add(GetUint16(42, "alarms & groups"))
                    Node1.Tag = 442
                    Node1 = trvFrame.Nodes(0).Nodes(2).Nodes(4).Nodes(1).Nodes.Add(GetUint16(46, "flags"))
                    Node1.Tag = 446
                    Node1 = trvFrame.Nodes(0).Nodes(2).Nodes(4).Nodes(1).Nodes.Add(GetUint16(50, "value 1"))
                    Node1.Tag = 450
                    Node1 = trvFrame.Nodes(0).Nodes(2).Nodes(4).Nodes(1).Nodes.Add(GetUint16(54, "value 2"))
                    Node1.Tag = 454
                    Node1 = trvFrame.Nodes(0).Nodes(2).Nodes(4).Nodes(1).Nodes.Add(GetUint16(58, "value 3"))
                    Node1.Tag = 458
                    Node1 = trvFrame.Nodes(0).Nodes(2).Nodes(4).Nodes(1).Nodes.Add(GetTimeFrame(62))
                    Node1.Tag = 862
                    Node1 = trvFrame.Nodes(0).Nodes(2).Nodes(4).Nodes(1).Nodes.Add(GetsignatureFrame(70))
                    Node1.Tag = 1670
                    ' RSSI is added as a second top-level node rather than under the report, so it
                    ' shows beside the event in the tree.
                    Node1 = trvFrame.Nodes.Add(GetRssiFrame(86))
                    Node1.Tag = 286
                ElseIf GetHexFrame(34, 4) = "1107" Then
                    Node1 = trvFrame.Nodes(0).Nodes(2).Nodes(4).Nodes.Add(GetLenType(34, "128-bit Service Class UUID"))
                    Node1.Tag = 434
                    Node1 = trvFrame.Nodes(0).Nodes(2).Nodes(4).Nodes(1).Nodes.Add(GetUuid128(38))
                    Node1.Tag = 3238
                    Node1 = trvFrame.Nodes(0).Nodes(2).Nodes(4).Nodes.Add(GetLenType(70, "mireZa Type"))
                    Node1.Tag = 470
                    Node1 = trvFrame.Nodes(0).Nodes(2).Nodes(4).Nodes(2).Nodes.Add(GetManufFrame(74))
                    Node1.Tag = 474
                    Node1 = trvFrame.Nodes(0).Nodes(2).Nodes(4).Nodes.Add(GetLenType(78, "Tx Power Level"))
                    Node1.Tag = 478
                    Node1 = trvFrame.Nodes(0).Nodes(2).Nodes(4).Nodes(3).Nodes.Add(GetPowerFrame(82))
                    Node1.Tag = 282
                    Node1 = trvFrame.Nodes.Add(GetRssiFrame(84))
                    Node1.Tag = 284
                End If
            ElseIf cmd = "01" Then
                ' Connection complete fields from character 8: status, handle at 10, role at 14,
                ' peer address type at 16, address at 18, interval 30, latency 34, timeout 38,
                ' clock accuracy 42.
                Node1 = trvFrame.Nodes(0).Nodes.Add("01 - subevent code = 0x01 ->   LE Create Connection Complete event")
                Node1.Tag = 206
                If GetHexFrame(8, 2) = "00" Then
                    Node1 = trvFrame.Nodes(0).Nodes(2).Nodes.Add("00 - Status 0x00 -> Connection successfully")
                Else
                    Node1 = trvFrame.Nodes(0).Nodes(2).Nodes.Add(GetHexFrame(8, 2) & " - Status 0x" & GetHexFrame(8, 2) & " -> Connection failed")
                End If
                Node1.Tag = 208
                Node1 = trvFrame.Nodes(0).Nodes(2).Nodes.Add(GetUint16(10, "Connection_Handle"))
                Node1.Tag = 410
                If GetHexFrame(14, 2) = "00" Then
                    Node1 = trvFrame.Nodes(0).Nodes(2).Nodes.Add("00 - Role 0x00 -> Connection is master")
                Else
                    Node1 = trvFrame.Nodes(0).Nodes(2).Nodes.Add("01 - Role 0x01 -> Connection is slave")
                End If
                Node1.Tag = 214
                Node1 = trvFrame.Nodes(0).Nodes(2).Nodes.Add(GetHexFrame(16, 2) & " - Peer_Address_Type, 0x00 -> Public Device Address")
                Node1.Tag = 216
                Node1 = trvFrame.Nodes(0).Nodes(2).Nodes.Add(GetHexFrame(18, 12) & " -> addr: " & GetAdrFrame(18))
                Node1.Tag = 1218
                Node1 = trvFrame.Nodes(0).Nodes(2).Nodes.Add(GetUint16(30, "Conn_Interval"))
                Node1.Tag = 430
                Node1 = trvFrame.Nodes(0).Nodes(2).Nodes.Add(GetUint16(34, "Conn_Latency"))
                Node1.Tag = 434
                Node1 = trvFrame.Nodes(0).Nodes(2).Nodes.Add(GetUint16(38, "Supervision_Timeout"))
                Node1.Tag = 438
                Node1 = trvFrame.Nodes(0).Nodes(2).Nodes.Add(GetHexFrame(42, 2) & "- Master_Clock_Accuracy -> 0x" & GetHexFrame(42, 2))
                Node1.Tag = 242
            End If
        ElseIf GetHexFrame(0, 4) = "0405" Then
            Node1 = trvFrame.Nodes.Add("04 - HCI packet indicator: 0x04 EVENT (Core_V4.0.pdf: Volume 2 Part E, Section 5.4)")
            Node1.Tag = 200
            Node1 = trvFrame.Nodes(0).Nodes.Add("05 - event code = 0x05 -> Disconnection complete")
            Node1.Tag = 202
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetLenFrame(4, "total length"))
            Node1.Tag = 204
            Node1 = trvFrame.Nodes(0).Nodes.Add("00 -> disconnection has occurred")
            Node1.Tag = 206
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetUint16(8, "Connection_Handle"))
            Node1.Tag = 408
            Node1 = trvFrame.Nodes(0).Nodes.Add(GetLenFrame(12, "reason"))
            Node1.Tag = 212

        End If

    End Sub

    ' splitter moving
    Private Sub SplitContainer1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        ' Keeps both lists filling their panes down to the bottom after the splitter moves,
        ' measured from each control's top.
        lsvFrame.Height = SplitContainer1.Panel1.Height - lsvFrame.Top
        trvFrame.Height = SplitContainer1.Panel2.Height - trvFrame.Top
    End Sub

    ' Shown window
    Private Sub frmTerminal_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Applies the same layout as the Resize handler plus both control heights, once the window
        ' has its final size on screen.
        SplitContainer1.Width = Me.Width - 6
        SplitContainer1.Height = Me.Height - 36

        lsvFrame.Height = SplitContainer1.Panel1.Height - lsvFrame.Top
        trvFrame.Height = SplitContainer1.Panel2.Height - trvFrame.Top

        lsvFrame.Width = SplitContainer1.Panel1.Width - 6
        lsvFrame.Columns(2).Width = lsvFrame.Width - lsvFrame.Columns(0).Width - lsvFrame.Columns(1).Width - 4

        trvFrame.Width = SplitContainer1.Panel2.Width - 6
        txtFrame.Width = SplitContainer1.Panel2.Width - 6

    End Sub

    ' trvFrame Click
    Private Sub trvFrame_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trvFrame.NodeMouseClick
        ' Decodes the Tag set in lsvFrame_Click: Mod 100 gives the start and the hundreds give the
        ' length, so Tag 1220 selects 12 characters from position 20 of txtFrame, and Tag 200 the
        ' first two. Starts of 100 or more cannot be stored this way.
        txtFrame.SelectionStart = e.Node.Tag Mod 100
        txtFrame.SelectionLength = Int(e.Node.Tag / 100)
    End Sub

    ' Execute
    Private Sub btnExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExecute.Click
        ' The Case texts match the items added in frmTerminal_Load; the dialog items open other
        ' forms and send nothing themselves here.
        Select Case cmbCommand.SelectedItem
            Case "Scanning enable"
                SendCommand("010C20020100")
                ' Sent commands are logged with the "<CR>" suffix, like received lines, so
                ' GetHexFrame and the tree decoder treat them the same way.
                AddToList("Scan enable", "010C20020100<CR>")
            Case "Scanning disable"
                SendCommand("010c20020000" & vbLf)
                AddToList("Scan disable", "010C20020000<CR>")
                Debug.Print("Scan disable")
            Case "Read BDADDR"
                SendCommand("01091000")
                AddToList("Read BDADDR", "01091000<CR>")
            Case "Create connection ..."
                frmConnect.ShowDialog()
                Debug.Print("connect")
            Case "Disconnect ..."
                frmDisconnect.ShowDialog()
            Case "Read by type ..."
                frmRead.ShowDialog()
            Case "Write by handle ..."
                frmWrite.ShowDialog()
            Case "test"
                SendCommand("02" & lastConnection.Substring(2, 2) & lastConnection.Substring(0, 2) & " 0500 12 1400 0100")
                AddToList("test", "02" & lastConnection.Substring(2, 2) & lastConnection.Substring(0, 2) & " 0500 12 1400 0100<CR>")
        End Select
    End Sub

    ' Send command
    Public Sub SendCommand(ByVal cmd As String)
        Dim dArray() As Byte

        ' Serial has priority: if the port is open the command goes there with LF, otherwise to
        ' the TCP link with CR LF; with neither open the command is dropped without notice.
        If Serial.IsOpen Then
            ' Command line
            Serial.WriteLine(cmd)
        Else
            If Tcp.Connected Then
                ' Command line TCP
                dArray = System.Text.Encoding.Default.GetBytes(cmd & vbCrLf)
                Tcp.GetStream.Write(dArray, 0, dArray.Length)
            End If
        End If
    End Sub

    ' Add addr
    Private Sub AddAddr(ByVal text As String)
        ' Builds the colon form by reading the six bytes from last to first, the same order as
        ' GetAdrFrame but without upper-casing, so "112233445566" is stored as
        ' "66:55:44:33:22:11".
        Dim addr As String = text.Substring(10, 2) & ":" & text.Substring(8, 2) & ":" & text.Substring(6, 2) & ":" & text.Substring(4, 2) & ":" & text.Substring(2, 2) & ":" & text.Substring(0, 2)

        ' Sprawdza poprawność
        If collAddr.Contains(addr) Then
            Exit Sub
        Else
            ' The address is its own key, matching the Contains test above.
            collAddr.Add(addr, addr)
        End If
    End Sub

    ' Com thread
    Private Sub ComTh()

        ' Runs until ReadLine returns an empty line or throws. Each line is handed to the window
        ' thread with BeginInvoke, so this thread never touches the controls itself and goes
        ' straight back to reading.
        Do
            Try
                ' Get data string from serial port
                Dim TxtData As String
                TxtData = Serial.ReadLine
                ' Analize
                If TxtData = "" Then
                    Exit Do     ' nothing read, not even the end of a line: the port is gone
                Else
                    Me.BeginInvoke(New Action(Of String)(AddressOf SerialData), TxtData)  ' logged on the window's thread
                End If
            Catch
                Exit Do     ' the port is closed or failed
            End Try
        Loop
    End Sub

    ' Ssdp send
    Private Sub SsdpSend()
        ' Sends one SSDP M-SEARCH carrying a fresh 16-byte random challenge in hex, then works out
        ' the reply a gateway must return (the challenge encrypted by AesPswd) and starts
        ' ReceiveUDP to wait for answers.
        Dim dArray() As Byte
        Dim UDP_Out As UdpClient = Nothing
        Dim cnt1 As Integer
        Dim rndPswd As String
        Dim str As String
        Dim RndNumbers As New RNGCryptoServiceProvider
        Dim RndArray(15) As Byte

        ' Generate array random number
        RndStr = ""
        ' RNGCryptoServiceProvider fills all 16 bytes; they are written to RndStr from byte 15
        ' down to byte 0, so the header carries the bytes in reverse order.
        RndNumbers.GetBytes(RndArray)
        For cnt1 = 0 To 15
            RndStr &= RndArray(15 - cnt1).ToString("X2")
        Next

        ' Wysłanie SSDP search
        str = "M-SEARCH * HTTP/1.1" & vbCrLf
        ' Standard SSDP search fields: multicast host and port 1900, search target, discover
        ' method and a one-second MX, plus a custom header carrying the challenge.
        str &= "Host:239.255.255.250:1900" & vbCrLf
        str &= "ST:upnp:rootdevice" & vbCrLf
        str &= "Man:" & Chr(34) & "ssdp:discover" & Chr(34) & vbCrLf
        str &= "MX:1" & vbCrLf
        str &= "CH.mireZa.pl: " & RndStr & vbCrLf
        str &= vbCrLf

        dArray = System.Text.Encoding.Default.GetBytes(str)
        Try
            ' The request goes out from local port 1500, so replies to that source port reach
            ' UDP_In, which binds the same port further down.
            UDP_Out = New UdpClient(1500)
            UDP_Out.Connect(IPAddress.Parse(My.Settings.SsdpAddr), 1900)
            UDP_Out.Send(dArray, dArray.Length)
            UDP_Out.Close()
            UDP_Out = Nothing

            ' value password and aes
            rndPswd = "DEVICE_KEY_HERE"
            ' The random bytes themselves, not their hex text, are encrypted with the key text in
            ' rndPswd; the 16-byte result becomes the expected reply.
            dArray = AesPswd(RndArray, rndPswd)
            ' Pobranie 32 znaków z hasła
            RndStr = ""   ' rand string check
            ' The expected reply lists the 16-bit pairs of the cipher block from the last pair to
            ' the first, keeping the byte order inside each pair: bytes 14,15 then 12,13 down to
            ' 0,1, 32 hex characters in all.
            RndStr &= dArray(14).ToString("X2")
            RndStr &= dArray(15).ToString("X2")
            RndStr &= dArray(12).ToString("X2")
            RndStr &= dArray(13).ToString("X2")
            RndStr &= dArray(10).ToString("X2")
            RndStr &= dArray(11).ToString("X2")
            RndStr &= dArray(8).ToString("X2")
            RndStr &= dArray(9).ToString("X2")
            RndStr &= dArray(6).ToString("X2")
            RndStr &= dArray(7).ToString("X2")
            RndStr &= dArray(4).ToString("X2")
            RndStr &= dArray(5).ToString("X2")
            RndStr &= dArray(2).ToString("X2")
            RndStr &= dArray(3).ToString("X2")
            RndStr &= dArray(0).ToString("X2")
            RndStr &= dArray(1).ToString("X2")

            ' Start thread receive
            UDP_In = New UdpClient(1500)
            ' UDP_In can bind port 1500 only because UDP_Out was closed above; the listening
            ' thread starts only once both sends and binding have succeeded.
            ThreadReceiveUdp = New Thread(AddressOf ReceiveUDP)
            ThreadReceiveUdp.Start()
        Catch ex As Exception
            ' On any failure the outgoing client is closed and no listener is started, so no
            ' gateways will be added to cmbPort.
            If Not IsNothing(UDP_Out) Then UDP_Out.Close()
        End Try


    End Sub

    ' Szyfrowanie AES 128 bitów (ECB)
    Private Function AesPswd(ByVal data() As Byte, ByVal keystr As String) As Byte()
        ' Encrypts exactly one 16-byte block with AES-128 in ECB mode. data must hold at least 16
        ' bytes and only the first 16 are used; b receives the 16-byte result.
        Dim b() As Byte, e(15) As Byte


        ' Przygotowanie wszystkiego
        Dim key() As Byte

        ReDim b(15)
        Dim tmpCipher As RijndaelManaged = New RijndaelManaged

        ' Normalizuje klucz
        If keystr.Length > 16 Then keystr = keystr.Substring(0, 16)
        ' The key text is cut to 16 characters or padded with null characters until it has 16, so
        ' the key has the 128-bit length the cipher needs when each character encodes as one byte.
        Do Until keystr.Length >= 16
            keystr &= vbNullChar
        Loop
        key = System.Text.Encoding.Default.GetBytes(keystr)

        With tmpCipher
            ' ECB uses no IV, so the zero array e passed to CreateEncryptor has no effect on the
            ' result.
            .Mode = CipherMode.ECB                    ' Tryb pracy
        End With
        Dim transform As ICryptoTransform = tmpCipher.CreateEncryptor(key, e)
        ' TransformBlock handles the single full block with no padding step, so the output is
        ' exactly one block.
        transform.TransformBlock(data, 0, 16, b, 0)

        ' Zwrot danych
        Return b
    End Function

    ' Recive udp
    Private Sub ReceiveUDP()            ' odebranie pakietu UDP
        ' Loops on Receive until it throws, which happens when UDP_In is closed; the empty Catch
        ' ends the thread quietly. A sender's address is listed only if its reply holds the marker
        ' text, a name field and a challenge reply equal to RndStr.
        Dim dataUdp As String, iAddrStart, iAddrEnd As Integer, randStrSave As String
        Dim statusName As String
        Dim ipep = New IPEndPoint(IPAddress.Any, 0)    ' create temporary endpoint
        Dim dArray() As Byte

        Try
            While True
                ' ipep is filled with the sender's address, which becomes the gateway entry in
                ' cmbPort.
                dArray = UDP_In.Receive(ipep)
                dataUdp = System.Text.Encoding.Default.GetString(dArray)

                ' Check mireZa-LAN
                If InStr(dataUdp, "mireZa-LAN") > 0 Then
                    Debug.Print(ipep.Address.ToString)          ' print ip

                    ' scan Name
                    iAddrStart = InStr(dataUdp, "MYNAME:")
                    ' InStr and Mid count from 1; the name begins after the seven characters of
                    ' "MYNAME:" and stops at the following CR LF.
                    If iAddrStart > 0 Then iAddrEnd = InStr(iAddrStart, dataUdp, vbCrLf)
                    If (iAddrStart > 0) And (iAddrEnd - iAddrStart > 7) Then
                        statusName = Mid(dataUdp, iAddrStart + 7, iAddrEnd - iAddrStart - 7)

                        ' Check RND string
                        iAddrStart = InStr(dataUdp, "RE.mireZa.pl: ")
                        ' iAddrStart is the 1-based position of the 14-character header, so the
                        ' 0-based reply starts at iAddrStart - 1 + 14 = iAddrStart + 13; with the
                        ' header at position 40 the 32 reply characters are read from index 53.
                        If dataUdp.Length >= iAddrStart + 13 + 32 Then
                            randStrSave = dataUdp.Substring(iAddrStart + 13, 32)
                            ' Matching RndStr proves the sender encrypted this run's challenge
                            ' with the same key; other replies are ignored.
                            If randStrSave = RndStr Then
                                Dim gateway As String = ipep.Address.ToString
                                ' listed on the window's thread
                                Me.BeginInvoke(Sub()
                                                   ' copmbo box is exists ?
                                                   If cmbPort.Items.Contains(gateway) = False Then
                                                       ' Add device to combo box
                                                       cmbPort.Items.Add(gateway)
                                                       ' Select prefered device
                                                       If gateway = My.Settings.port Then cmbPort.SelectedItem = My.Settings.port
                                                       If cmbPort.SelectedItem = "" Then
                                                           btnOpen.Enabled = True
                                                           cmbPort.SelectedItem = gateway
                                                       End If
                                                   End If
                                               End Sub)
                            End If
                        End If
                    End If
                End If
            End While
        Catch ex As Exception
        End Try
    End Sub

    ' Automate TCP
    Private Sub TcpAutomate()
        ' Reads the TCP stream until the gateway closes it or a read fails, splits the received
        ' text into CR LF lines and passes each line, with its CR, to SerialData on the window
        ' thread.
        Dim ns As NetworkStream = Tcp.GetStream
        ' A VB array bound is its upper index, so the buffer has ReceiveBufferSize + 1 bytes, and
        ' each Read asks for at most ReceiveBufferSize.
        Dim buff(Tcp.ReceiveBufferSize) As Byte
        Dim bytesRead As Long
        Dim indx As Long

        Try
            Do While ns.CanRead
                ' Read blocks until data arrives; closing the client in btnOpen_Click or
                ' FormClosing makes it throw, which goes to the Catch.
                bytesRead = Tcp.GetStream.Read(buff, 0, Tcp.ReceiveBufferSize)
                ' 0: the gateway closed the connection; Close closes this end
                If bytesRead = 0 Then Exit Sub
                ' Convert the incoming message to ASCII.
                TcpBuff &= System.Text.Encoding.ASCII.GetString(buff, 0, bytesRead)

                ' Koniec linii ?
                Do
                    ' InStr gives the 1-based position of the CR, which equals the number of
                    ' characters up to and including it. For "ABCD" CR LF "EF" indx is 5,
                    ' Substring(0, 5) is "ABCD" plus CR, and Substring(6) keeps "EF" for the next
                    ' read.
                    indx = InStr(TcpBuff, vbCrLf)
                    If indx > 0 Then
                        ' linia
                        Me.BeginInvoke(New Action(Of String)(AddressOf SerialData), TcpBuff.Substring(0, indx))  ' logged on the window's thread
                        ' indx + 1 skips both the CR and the LF; the inner loop repeats so that
                        ' several lines from one read are all passed on before reading again.
                        TcpBuff = TcpBuff.Substring(indx + 1)
                    End If
                Loop While indx > 0

            Loop

            ' Reached when the stream can no longer be read; the same closing is done when a read
            ' throws.
            Tcp.Close()
            ns.Close()
        Catch
            Tcp.Close()
            ns.Close()
        End Try
        Debug.Print("TCP END")
    End Sub
End Class
