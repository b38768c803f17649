' STAND-IN, not the real device: the LAN gateway with its BLE dongle and two BLE peripherals.
' It answers the SSDP discovery on UDP 127.0.0.1:1900 and the dongle's HCI text lines on
' TCP 127.0.0.1:5500, computing each answer from what it receives.
' Run: mono Gateway.exe KEY   (KEY: the AES key of the discovery answer)
' or:  mono Gateway.exe --register COMn   (lists COMn in the registry as an FTDI adapter, then ends)
Module Gateway
    Private Key As String
    Private ReadOnly OwnAddr As String = "001BDC0A0B01"          ' addresses as shown, high byte first
    Private ReadOnly SensorAddr As String = "C0FFEE000001"
    Private ReadOnly BeaconAddr As String = "C0FFEE000002"
    Private ReadOnly BeaconUuid As String = "56D9E5C1A5F811E3A5E20800200C9A66"
    Private ReadOnly Rnd As New Random
    Private ReadOnly Connections As New Dictionary(Of Integer, String)
    Private NextHandle As Integer = &H40
    ' attribute table: handle -> {type UUID, value}
    Private ReadOnly Attributes As New SortedDictionary(Of Integer, String()) From {
        {&H3, {"2A00", Hex("Sensor")}},
        {&H5, {"2A24", Hex("SB-1")}},
        {&H7, {"2A26", Hex("1.0")}},
        {&H9, {"2A19", "64"}},
        {&HB, {"2A07", "04"}},
        {&HE, {"D3D48371BB0411E3A5E20800200C9A66", "0000"}}}

    Sub Main(ByVal args As String())
        If args(0) = "--register" Then
            Register(args(1))
            Return
        End If
        Key = args(0)
        Dim Listener As New TcpListener(IPAddress.Loopback, 5500)
        Listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        Listener.Start()
        Dim Udp As New UdpClient(New IPEndPoint(IPAddress.Loopback, 1900))
        Dim SsdpThread As New Thread(Sub() Ssdp(Udp)) With {.IsBackground = True}
        SsdpThread.Start()
        Console.WriteLine("ready")
        Do
            Dim Session As New Session(Listener.AcceptTcpClient())
            Dim SessionThread As New Thread(AddressOf Session.Run) With {.IsBackground = True}
            SessionThread.Start()
        Loop
    End Sub

    ' The entry of the FTDI driver: Enum\FTDIBUS\VID_0403+PID_6015+<serial>\0000\Device Parameters\PortName
    Private Sub Register(ByVal port As String)
        Using Parameters As RegistryKey = Registry.LocalMachine.CreateSubKey("SYSTEM\CurrentControlSet\Enum\FTDIBUS\VID_0403+PID_6015+SB" & port & "A\0000\Device Parameters")
            Parameters.SetValue("PortName", port)
        End Using
    End Sub

    ' Discovery: the answer is the challenge encrypted with the key (AES-128 ECB)
    Private Sub Ssdp(ByVal Udp As UdpClient)
        Do
            Dim From As New IPEndPoint(IPAddress.Any, 0)
            Dim Text As String = Encoding.ASCII.GetString(Udp.Receive(From))
            Dim Challenge As Match = Regex.Match(Text, "CH\.mireZa\.pl: ([0-9A-Fa-f]{32})")
            If Not Text.StartsWith("M-SEARCH") OrElse Not Challenge.Success Then Continue Do
            Dim MX As Match = Regex.Match(Text, "MX:\s*(\d+)")
            Dim Wait As Integer = If(MX.Success, CInt(MX.Groups(1).Value), 1) * 1000
            Thread.Sleep(Rnd.Next(Math.Min(200, Wait \ 2), Math.Max(Wait - 100, Wait \ 2)))
            Dim Reply As String = "HTTP/1.1 200 OK" & vbCrLf & "ST:upnp:rootdevice" & vbCrLf & "SERVER:mireZa-LAN" & vbCrLf &
                "MYNAME:Gateway stand-in" & vbCrLf & "RE.mireZa.pl: " & Answer(Challenge.Groups(1).Value) & vbCrLf & vbCrLf
            Dim Data As Byte() = Encoding.ASCII.GetBytes(Reply)
            Udp.Send(Data, Data.Length, From)
            Console.WriteLine("answered " & From.ToString)
        Loop
    End Sub

    Private Function Answer(ByVal challenge As String) As String
        ' the challenge is written last byte first
        Dim Plain(15) As Byte
        For i As Integer = 0 To 15
            Plain(i) = Convert.ToByte(challenge.Substring((15 - i) * 2, 2), 16)
        Next
        Dim KeyText As String = Key.PadRight(16, vbNullChar).Substring(0, 16)
        Dim Cipher As Byte()
        Using Engine As Aes = Aes.Create()
            Engine.Mode = CipherMode.ECB
            Engine.Padding = PaddingMode.None
            Cipher = Engine.CreateEncryptor(Encoding.Default.GetBytes(KeyText), New Byte(15) {}).TransformFinalBlock(Plain, 0, 16)
        End Using
        ' byte pairs from the last pair to the first
        Dim Result As String = ""
        For i As Integer = 14 To 0 Step -2
            Result &= Cipher(i).ToString("X2") & Cipher(i + 1).ToString("X2")
        Next
        Return Result
    End Function

    ' hex string in the other byte order
    Public Function Swap(ByVal hexText As String) As String
        Dim Result As String = ""
        For i As Integer = hexText.Length - 2 To 0 Step -2
            Result &= hexText.Substring(i, 2)
        Next
        Return Result
    End Function

    Public Function Le16(ByVal value As Integer) As String
        Return Swap(value.ToString("X4"))
    End Function

    Public Function Hex(ByVal text As String) As String
        Return BitConverter.ToString(Encoding.ASCII.GetBytes(text)).Replace("-", "")
    End Function

    ' One TCP client (the program, or socat for the serial line)
    Private Class Session
        Private ReadOnly Client As TcpClient
        Private ReadOnly Stream As NetworkStream
        Private Scanning As Boolean

        Public Sub New(ByVal client As TcpClient)
            Me.Client = client
            Stream = client.GetStream
        End Sub

        Public Sub Run()
            Dim Line As New StringBuilder
            Dim Buffer(1023) As Byte
            Try
                Do
                    Dim Count As Integer = Stream.Read(Buffer, 0, Buffer.Length)
                    If Count = 0 Then Exit Do
                    For Each c As Char In Encoding.ASCII.GetString(Buffer, 0, Count)
                        Line.Append(c)
                        If c = vbLf Then
                            Console.WriteLine("< " & Line.ToString.Replace(vbCr, "\r").Replace(vbLf, "\n"))
                            Dim Command As String = Line.ToString.Replace(" ", "").Trim.ToUpper
                            If Command <> "" Then Execute(Command)
                            Line.Clear()
                        End If
                    Next
                Loop
            Catch ex As IOException
            End Try
            Scanning = False
            Client.Close()
        End Sub

        Private Sub Send(ByVal line As String)
            Dim Data As Byte() = Encoding.ASCII.GetBytes(line & vbCrLf)
            SyncLock Stream
                Stream.Write(Data, 0, Data.Length)
            End SyncLock
        End Sub

        Private Sub Execute(ByVal line As String)
            If line.StartsWith("02") AndAlso line.Length >= 12 Then
                Att(line.Substring(2, 4), line.Substring(10))
                Return
            End If
            If Not line.StartsWith("01") OrElse line.Length < 8 Then Return
            Dim Opcode As String = line.Substring(2, 4)
            Select Case Opcode
                Case "030C"                 ' reset
                    ' On a controller, HCI_Reset also drops its connections; here only scanning
                    ' stops, and Connections, which every session shares, keeps its handles.
                    Scanning = False
                    Send("040E0401030C00")
                Case "0C20"                 ' LE set scan enable
                    Send("040E04010C2000")
                    ' Only the enable byte is read and the filter-duplicates byte after it is
                    ' ignored, so every round repeats both reports even when the command asks for
                    ' duplicates to be filtered, as a controller would then do.
                    Dim Enable As Boolean = line.Length >= 10 AndAlso line.Substring(8, 2) = "01"
                    If Enable And Not Scanning Then
                        Scanning = True
                        Dim Advertiser As New Thread(AddressOf Advertise) With {.IsBackground = True}
                        Advertiser.Start()
                    End If
                    Scanning = Enable
                Case "0910"                 ' read BD_ADDR
                    Send("040E0A01091000" & Swap(OwnAddr))
                Case "0D20"                 ' LE create connection
                    ' A controller completes LE Create Connection only after it hears the peer
                    ' advertising; here the completion follows at once for any address, whether or
                    ' not it is one of the two peripherals.
                    Send("040F0400010D20")
                    Dim Handle As Integer
                    SyncLock Connections
                        Handle = NextHandle
                        NextHandle += 1
                        Connections(Handle) = line.Substring(20, 12)
                    End SyncLock
                    ' peer address, interval (the minimum), latency and timeout as asked
                    Send("043E130100" & Le16(Handle) & "0000" & line.Substring(20, 12) & line.Substring(34, 4) & line.Substring(42, 4) & line.Substring(46, 4) & "00")
                Case "0604"                 ' disconnect
                    Dim Handle As Integer = Convert.ToInt32(Swap(line.Substring(8, 4)), 16)
                    Dim Known As Boolean
                    SyncLock Connections
                        Known = Connections.Remove(Handle)
                    End SyncLock
                    If Known Then
                        Send("040F0400010604")
                        Send("04050400" & Le16(Handle) & "16")
                    Else
                        Send("040F0402010604")      ' unknown connection identifier
                    End If
                Case Else
                    Send("040F040101" & Opcode)     ' unknown HCI command
            End Select
        End Sub

        ' ATT over ACL: 02, connection handle, length, PDU (all low byte first)
        Private Sub Att(ByVal connection As String, ByVal pdu As String)
            Dim Reply As String
            Select Case pdu.Substring(0, 2)
                Case "08"                   ' read by type request
                    Dim First As Integer = Convert.ToInt32(Swap(pdu.Substring(2, 4)), 16)
                    Dim Last As Integer = Convert.ToInt32(Swap(pdu.Substring(6, 4)), 16)
                    Dim Type As String = Swap(pdu.Substring(10))
                    Reply = "0108" & pdu.Substring(2, 4) & "0A"      ' attribute not found
                    SyncLock Attributes
                        For Each Attribute As KeyValuePair(Of Integer, String()) In Attributes
                            If Attribute.Key >= First AndAlso Attribute.Key <= Last AndAlso Attribute.Value(0) = Type Then
                                Dim Item As String = Le16(Attribute.Key) & Attribute.Value(1)
                                ' Only the first matching attribute is returned, while an ATT
                                ' server may put several handle-value pairs of equal length into
                                ' one Read By Type response.
                                Reply = "09" & (Item.Length \ 2).ToString("X2") & Item
                                Exit For
                            End If
                        Next
                    End SyncLock
                Case "12"                   ' write request
                    Dim Handle As Integer = Convert.ToInt32(Swap(pdu.Substring(2, 4)), 16)
                    SyncLock Attributes
                        If Attributes.ContainsKey(Handle) Then
                            Attributes(Handle)(1) = pdu.Substring(6)
                            Reply = "13"
                        Else
                            Reply = "0112" & pdu.Substring(2, 4) & "01"  ' invalid handle
                        End If
                    End SyncLock
                Case Else
                    Reply = "01" & pdu.Substring(0, 2) & "000006"       ' request not supported
            End Select
            Send("02" & connection & Le16(Reply.Length \ 2) & Reply)
        End Sub

        ' Advertising reports of both peripherals every half second while scanning
        Private Sub Advertise()
            Dim Count As Integer = 0
            Try
                Do While Scanning
                    Count += 1
                    ' manufacturer data: company 0xFFFF, alarms & groups, flags, three values, Unix time
                    ' (high word first, each word low byte first), signature
                    Dim Now As Long = DateTimeOffset.UtcNow.ToUnixTimeSeconds
                    Dim Sensor As String = "FFFF" & Le16(0) & Le16(1) & Le16(215 + Rnd.Next(10)) & Le16(450 + Rnd.Next(20)) & Le16(Count) &
                        Le16(CInt(Now >> 16)) & Le16(CInt(Now And &HFFFF))
                    Sensor &= Signature(Sensor)
                    Send(Report(SensorAddr, "020106" & (Sensor.Length \ 2 + 1).ToString("X2") & "FF" & Sensor))
                    ' 128-bit service UUID, manufacturer type and Tx power level
                    Send(Report(BeaconAddr, "020106" & "1107" & Swap(BeaconUuid) & "03FF" & Le16(2) & "020A" & "04"))
                    Thread.Sleep(500)
                Loop
            Catch ex As IOException
            End Try
        End Sub

        Private Function Report(ByVal address As String, ByVal data As String) As String
            Dim Body As String = "02010000" & Swap(address) & (data.Length \ 2).ToString("X2") & data & (256 - Rnd.Next(40, 80)).ToString("X2")
            Return "043E" & (Body.Length \ 2).ToString("X2") & Body
        End Function

        ' 8 bytes of an HMAC-SHA256 of the data with the key
        Private Function Signature(ByVal data As String) As String
            Using Mac As New HMACSHA256(Encoding.ASCII.GetBytes(Key))
                Dim Bytes As Byte() = Mac.ComputeHash(Encoding.ASCII.GetBytes(data))
                Return BitConverter.ToString(Bytes, 0, 8).Replace("-", "")
            End Using
        End Function
    End Class
End Module
