' Stand-in for the digital wireless receiver unit, a device that is not rebuilt here. It listens
' on 127.0.0.1 only, keeps in memory what the updater writes and gives it back (erased flash and
' unwritten memory read &HFF), and prints a line for each connection and request.
' Options: --port (main TCP port, 50005), --sector-size (main CPU flash sector in bytes, 4096),
' --boot (boot loader version text), --apl (application version text), --flash-id (configuration
' flash ID, 32).
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module ReceiverUnit
    Private Const ACK As Byte = &H41
    Private Const NAK As Byte = &H4E

    Private ReadOnly Memory As New Dictionary(Of String, Dictionary(Of Long, Byte))
    Private FuseLock() As Byte = {&HFF, &HFF, &HFF, &HFF}
    Private SerialNo() As Byte = {&HFF, &HFF, &HFF, &HFF}
    Private CfgFlash As Byte = 1
    Private SectorSize As Integer = 4096
    Private BootVersion As String = "1.00180117ARX   "
    Private AplVersion As String = "2.13180117A"
    Private FlashId As Byte = &H20

    Sub Main(ByVal args() As String)
        Dim port As Integer = 50005
        For i = 0 To args.Length - 2 Step 2
            Select Case args(i)
                Case "--port" : port = CInt(args(i + 1))
                Case "--sector-size" : SectorSize = CInt(args(i + 1))
                Case "--boot" : BootVersion = args(i + 1)
                Case "--apl" : AplVersion = args(i + 1)
                Case "--flash-id" : FlashId = CByte(args(i + 1))
            End Select
        Next

        Dim mainPort As New TcpListener(IPAddress.Loopback, port)
        Dim serialPort As New TcpListener(IPAddress.Loopback, 51000)
        Dim udp As New UdpClient(New IPEndPoint(IPAddress.Loopback, 51010))
        mainPort.Start()
        serialPort.Start()
        StartThread(Sub() Listen(mainPort, AddressOf ServeMain))
        StartThread(Sub() Listen(serialPort, AddressOf ServeSerial))
        StartThread(Sub() ServeUdp(udp))
        Console.WriteLine("listening " & port)
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Private Sub StartThread(ByVal work As ThreadStart)
        Dim t As New Thread(work)
        t.IsBackground = True
        t.Start()
    End Sub

    Private Sub Listen(ByVal listener As TcpListener, ByVal serve As Action(Of NetworkStream))
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Console.WriteLine("connect " & CType(listener.LocalEndpoint, IPEndPoint).Port)
            StartThread(Sub()
                            Try
                                serve(client.GetStream())
                            Catch ex As System.IO.IOException
                                ' the updater dropped the connection
                            End Try
                            client.Close()
                        End Sub)
        Loop
    End Sub

    ''' <summary>Reads n bytes, or returns Nothing when the peer closes first.</summary>
    Private Function ReadExact(ByVal stream As NetworkStream, ByVal n As Integer) As Byte()
        Dim buf(n - 1) As Byte
        Dim got As Integer = 0
        Do While got < n
            Dim count As Integer = stream.Read(buf, got, n - got)
            If count = 0 Then Return Nothing
            got += count
        Loop
        Return buf
    End Function

    ' Main port. Request: &H01, seq, length (bytes that follow), group, command, parameters.
    ' Reply: &H01, seq, length, group, command, ACK or NAK, data.
    Private Sub ServeMain(ByVal stream As NetworkStream)
        Do
            Dim head() As Byte = ReadExact(stream, 4)
            If head Is Nothing Then Exit Do
            Dim body() As Byte = ReadExact(stream, head(2) * 256 + head(3))
            If body Is Nothing Then Exit Do
            Console.WriteLine("request " & body(0) & " " & body(1))

            Dim data() As Byte
            SyncLock Memory
                data = Handle(body(0), body(1), body)
            End SyncLock
            Dim status As Byte = If(data Is Nothing, NAK, ACK)
            If data Is Nothing Then data = New Byte() {}

            Dim reply(6 + data.Length) As Byte
            reply(0) = &H1
            reply(1) = head(1)
            reply(2) = CByte((3 + data.Length) \ 256)
            reply(3) = CByte((3 + data.Length) Mod 256)
            reply(4) = body(0)
            reply(5) = body(1)
            reply(6) = status
            data.CopyTo(reply, 7)
            stream.Write(reply, 0, reply.Length)
        Loop
    End Sub

    ''' <summary>Carries out one command; p holds group, command and parameters. Nothing means NAK.</summary>
    Private Function Handle(ByVal group As Byte, ByVal command As Byte, ByVal p() As Byte) As Byte()
        Dim none() As Byte = {}
        Dim cfg As String = "cfg" & CfgFlash
        Select Case group
            Case 1 ' configuration flash
                Select Case command
                    Case 0 : Return {FlashId}
                    Case 1 : EraseRange(cfg, p(2) * 65536L, 65536) : Return none
                    Case 2 : Area(cfg).Clear() : Return none
                    Case 3 : Store(cfg, Address(p, 3), p, 5, 256) : Return none
                    Case 4 : Return Fetch(cfg, Address(p, 3), 256)
                End Select
            Case 2 ' RM CPU
                Select Case command
                    Case 0 : Return none
                    Case 1 : Area("rm").Clear() : Return none
                    Case 2 : Store("rm", Address(p, 3), p, 5, 256) : Return none
                    Case 3 : Return Fetch("rm", Address(p, 3), 256)
                    Case 4 : Store("rmEeprom", Address(p, 2), p, 4, 8) : Return none
                    Case 5 : Return Fetch("rmEeprom", Address(p, 2), 8)
                    Case 6 : FuseLock = p.Skip(2).Take(4).ToArray() : Return none
                    Case 7 : Return FuseLock
                End Select
            Case 3 ' test
                Select Case command
                    Case 0 : Return Text.Encoding.ASCII.GetBytes(AplVersion)
                    Case 1, 2 : Return none
                    Case 3 : Return Fetch("cpuEeprom", Address(p, 2), 8)
                    Case 4 : Store("cpuEeprom", Address(p, 2), p, 4, 8) : Return none
                    Case 5 : Return Fetch("rxEeprom", Address(p, 2), 32)
                    Case 6 : Store("rxEeprom", Address(p, 2), p, 4, 32) : Return none
                End Select
            Case 5 ' main CPU
                Select Case command
                    Case 0 : EraseRange("main", CLng(p(2)) * SectorSize, SectorSize) : Return none
                    Case 1 : Store("main", Address(p, 4), p, 6, p.Length - 6) : Return none
                    Case 2 : Return Fetch("main", Address(p, 4), 1024)
                    Case 5, 6 : Return none
                    Case 7 : Return Text.Encoding.ASCII.GetBytes(BootVersion)
                    Case 8 : CfgFlash = p(2) : Return none
                End Select
        End Select
        Return Nothing
    End Function

    ''' <summary>The address of width bytes, high byte first, that follows group and command.</summary>
    Private Function Address(ByVal p() As Byte, ByVal width As Integer) As Long
        Dim value As Long = 0
        For i = 2 To width + 1
            value = value * 256 + p(i)
        Next
        Return value
    End Function

    Private Function Area(ByVal name As String) As Dictionary(Of Long, Byte)
        If Not Memory.ContainsKey(name) Then Memory(name) = New Dictionary(Of Long, Byte)
        Return Memory(name)
    End Function

    Private Sub Store(ByVal name As String, ByVal address As Long, ByVal p() As Byte, ByVal offset As Integer, ByVal count As Integer)
        For i = 0 To count - 1
            Area(name)(address + i) = p(offset + i)
        Next
    End Sub

    Private Function Fetch(ByVal name As String, ByVal address As Long, ByVal count As Integer) As Byte()
        Dim data(count - 1) As Byte
        For i = 0 To count - 1
            If Not Area(name).TryGetValue(address + i, data(i)) Then data(i) = &HFF
        Next
        Return data
    End Function

    Private Sub EraseRange(ByVal name As String, ByVal address As Long, ByVal count As Integer)
        For i = 0 To count - 1
            Area(name).Remove(address + i)
        Next
    End Sub

    ' Serial number port 51000. Frame: &H03, seq, r/w Or &H80, r/w, &H92, length, data, &HAA, &HAA.
    ' A write keeps the 4 data bytes; the reply carries the serial number kept.
    Private Sub ServeSerial(ByVal stream As NetworkStream)
        Do
            Dim head() As Byte = ReadExact(stream, 7)
            If head Is Nothing Then Exit Do
            Dim rest() As Byte = ReadExact(stream, head(5) * 256 + head(6) + 2)
            If rest Is Nothing Then Exit Do
            If head(3) = 1 Then
                SerialNo = rest.Take(4).ToArray()
                Console.WriteLine("serial " & ((CLng(SerialNo(0)) * 256 + SerialNo(1)) * 256 + SerialNo(2)) * 256 + SerialNo(3))
            End If
            Dim reply() As Byte = {&H3, head(1), head(2), ACK, head(4), 0, 4, SerialNo(0), SerialNo(1), SerialNo(2), SerialNo(3), &HAA, &HAA}
            stream.Write(reply, 0, reply.Length)
        Loop
    End Sub

    ' UDP port 51010: detect (&H0A) and connection request (&H0B), answered to the sender with the
    ' serial number kept and &HFF in 8 data bytes.
    Private Sub ServeUdp(ByVal udp As UdpClient)
        Do
            Dim sender As New IPEndPoint(IPAddress.Any, 0)
            Dim frame() As Byte = udp.Receive(sender)
            Console.WriteLine("udp " & frame(4))
            Dim reply() As Byte = {&H1, frame(1), frame(2), ACK, frame(4), 0, 8, SerialNo(0), SerialNo(1), SerialNo(2), SerialNo(3), &HFF, &HFF, &HFF, &HFF, &HAA, &HAA}
            udp.Send(reply, reply.Length, sender)
        Loop
    End Sub

End Module
