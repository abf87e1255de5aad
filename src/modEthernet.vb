Option Explicit On

Imports System.Net 'm2 20150813
Imports System.Net.Sockets

''' <summary>
''' Holds the one TcpClient used by ConnectTarget, DisconnectTarget, IsConnect and
''' SendEthernetPacket.
''' </summary>
Module modEthernet

#Region "member"
    Dim objNetStream As NetworkStream
    Dim objTcpClient As TcpClient
    ''' <summary>
    ''' Reply header length. Bytes 2 and 3 of the header give the payload length, high byte first.
    ''' </summary>
    Private Const GET_RCV_SIZE As Integer = 4    '受信時規定先頭データサイズ
#End Region 'member

    '///////////////////////////////////////////////////////////////////////////////////
    '//	関数名		:ConnectTarget
    '//	機能概要	:pingで応答を確認してからTCPコネクトを行う（リトライあり）
    '//	戻り値		:BOOL型　CONNECT結果
    '//				:TRUE		:正しく終了できた場合
    '//				:FALSE	:エラーが起こった場合
    '//	引数		:なし
    '//	備考		:なし
    '///////////////////////////////////////////////////////////////////////////////////
    Public Function ConnectTarget() As Boolean

        ' Pings first and opens TCP only after a ping succeeds. Any return path other than success
        ' gives False.
        Dim ip_address As IPAddress
        Dim intPortNo As Integer
        Dim cnt As Integer
        Dim strIP As String

        Dim ping As New Net.NetworkInformation.Ping()        'zero5　add
        Dim pingReply As System.Net.NetworkInformation.PingReply 'zero5 add

        '//IPアドレスをTCP/IPで通信する前にping通信を行い、IPアドレスが有効な場合に通信処理を行う
        strIP = TrimStrIp(FrmMain.MaskedTxtIP.Text)

        ' Parse and the Integer conversion of the port text run outside the Try. A malformed
        ' address or port therefore throws to the caller rather than returning False.
        ip_address = System.Net.IPAddress.Parse(strIP)
        intPortNo = FrmMain.MaskedTxtPortNo.Text

        ' A client from an earlier or failed connect is closed before it is replaced.
        If objTcpClient IsNot Nothing Then
            objTcpClient.Close()
        End If
        objTcpClient = New TcpClient

        Do
            With objTcpClient
                Try
                    ' 500 ms ping timeout. A failed ping reply is retried, but an exception is
                    ' not.
                    pingReply = ping.Send(ip_address, 500) 'zero5 modify

                    If (pingReply.Status = Net.NetworkInformation.IPStatus.Success) Then
                        ' If Connect throws, the Catch exits at once with no retry.
                        .Connect(ip_address, intPortNo)

                        FrmMain.BtnConnect.Text = STR_DISCONNECT 'm2 20150713    Connect     ->    Disconnect

                        ControlReadOnlyTextBox(True, True)
                        Exit Do
                    End If
                    ' cnt is checked before it is raised, so up to 6 pings are sent with 5 waits
                    ' between them.
                    If cnt >= MAX_CONNECT_CNT Then
                        Exit Function
                    End If
                    cnt = cnt + 1
                    SoftWait(WAIT_2SEC)
                Catch ex As Exception
                    Exit Function
                End Try
            End With
        Loop

        Return (True)
    End Function
    '///////////////////////////////////////////////////////////////////////////////////
    '//	関数名		:Disconnect
    '//	機能概要	:TCPコネクトのクローズを行う
    '//	戻り値		:BOOL型　CLOSE結果
    '//				:TRUE		:正しく終了できた場合
    '//				:FALSE	:エラーが起こった場合
    '//	引数		:なし
    '//	備考		:なし
    '///////////////////////////////////////////////////////////////////////////////////
    Public Function DisconnectTarget() As Boolean
        ' If no client exists yet, .Close throws inside the Try, the message is shown, and False
        ' is returned.
        With objTcpClient
            Try
                .Close()
                FrmMain.BtnConnect.Text = STR_CONNECT
                ControlReadOnlyTextBox(False, False)
            Catch e As Exception
                MsgBox(e.Message())
                Exit Function
            End Try
        End With
        Return (True)
    End Function

    '///////////////////////////////////////////////////////////////////////////////////
    '//	関数名		:IsConnect
    '//	機能概要	:connect判断
    '//
    '//	戻り値		:BOOL型　connect状態
    '//				:
    '//	引数		:なし
    '//	備考		:なし
    '///////////////////////////////////////////////////////////////////////////////////
    Public Function IsConnect() As Boolean
        ' A missing client jumps to the handler and yields False. Connected reflects the last
        ' socket operation, not a live check.
        On Error GoTo ERROR_STATUS
        Return (objTcpClient.Connected) 'm2 changed objNetStream　->objTcpClient
ERROR_STATUS:
        Return (False)
    End Function

    '///////////////////////////////////////////////////////////////////////////////////
    '//	関数名		:SendEthernetPacket
    '//	機能概要	:与えられたデータをターゲットにTCP送信する
    '//　　　　　　　　その後、ターゲットからの応答を待ち、受信することを試みる
    '//　　　　　　　　応答にかかる時間を予測できない為、応答にかかる時間をタイマで計測し
    '//　　　　　　　　無応答の場合、一定時間経過するとタイムアウトで終了する
    '//	戻り値		:BOOL型　送信結果
    '//				:TRUE		:送信に成功した場合　　受信していれば成功時と同じ
    '//				:FALSE	:送信に失敗しタイムアウトした場合
    '//　　　　　　　　　　　　　　　エラーが起こった場合
    '//	引数		:sndData	送信データ
    '//				:sndSize	送信データサイズ
    '//				:pRcvData	受信データを格納する配列　応答がある場合に格納する
    '//				:RcvSize	受信データサイズ
    '//	備考		:なし
    '///////////////////////////////////////////////////////////////////////////////////
    Public Function SendEthernetPacket(ByVal sndData() As Byte, ByVal sndSize As Integer, ByRef pRcvData() As Byte, ByRef pRcvSize As Integer) As Boolean

        ' The caller must allocate pRcvData. A reply larger than the array returns False.
        Dim readSize, dataSize, totalReadSize As Integer
        Dim readPhase As Integer = 0

        totalReadSize = 0

        With objTcpClient
            ' A Read that gets nothing for 10 seconds throws, and the Catch turns that into False.
            .SendTimeout = TCP_SEND_TIMEOUT
            .ReceiveTimeout = TCP_RCV_TIMEOUT

            Try
                objNetStream = .GetStream

                With objNetStream
                    .Write(sndData, 0, sndSize)

                    Do
                        Select Case readPhase
                            Case 0 'for read only header
                                ' The header may take several Reads too, each one after the bytes
                                ' already received.
                                readSize = .Read(pRcvData, totalReadSize, GET_RCV_SIZE - totalReadSize)
                                totalReadSize = totalReadSize + readSize

                                If (totalReadSize = GET_RCV_SIZE) Then
                                    ' Example: a header of 01 00 00 10 means a 16-byte payload, so
                                    ' pRcvSize becomes 20.
                                    dataSize = (pRcvData(2) * 256) + pRcvData(3)
                                    If (GET_RCV_SIZE + dataSize) > pRcvData.Length Then
                                        Return (False)
                                    End If
                                    totalReadSize = 0
                                    readPhase = 1
                                End If

                            Case 1 ''for read only payload
                                ' Reads the payload after the header. It may take several Reads,
                                ' and each one asks only for the bytes still missing.
                                readSize = .Read(pRcvData, GET_RCV_SIZE + totalReadSize, dataSize - totalReadSize)
                                totalReadSize = totalReadSize + readSize

                                ' A zero-length payload ends here with pRcvSize set to 4.
                                If (totalReadSize = dataSize) Then
                                    pRcvSize = (GET_RCV_SIZE + dataSize)
                                    Exit Do
                                End If
                        End Select
                        ' A Read of 0 means the target closed before the whole reply came.
                        If (readSize = 0) Then
                            Return (False)
                        End If
                    Loop
                End With

            Catch e As Exception
                Return (False)
            End Try
        End With

        Return (True)

    End Function
End Module
