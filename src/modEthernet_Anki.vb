Option Explicit On

Imports System.Net 'm2 20150813
Imports System.Net.Sockets

''' <summary>
''' Passed as the BeginReceive state so the callback can reach the client and endpoint.
''' </summary>
Public Class UDPState
    Public e As IPEndPoint
    Public u As UdpClient
End Class

''' <summary>
''' Reply traffic uses TCP port 51000 and UDP port 51010. Each UDP send replaces S.
''' </summary>
Module modEthernet_Anki

    Public S As UDPState 'as svr_udpstate

#Region "member"

    Dim objNetStream_Anki As NetworkStream
    Dim objTcpClient_Anki As TcpClient
    Dim objUdpEndPoint_Anki As IPEndPoint

    ''' <summary>
    ''' Reply header length. Bytes 5 and 6 give a length, high byte first, and 2 more bytes follow
    ''' that length.
    ''' </summary>
    Private Const GET_RCV_SIZE_ANKI As Integer = 7    '受信時規定先頭データサイズ    + +
    Private intSrcPort_Anki As Integer = 51011

#End Region 'member

    '///////////////////////////////////////////////////////////////////////////////////
    '//	関数名		:ConnectTarget
    '//	機能概要	:TCPコネクトを行う
    '//	戻り値		:BOOL型　CONNECT結果
    '//				:TRUE		:正しく終了できた場合
    '//				:FALSE	:エラーが起こった場合
    '//	引数		:なし
    '//	備考		:なし
    '///////////////////////////////////////////////////////////////////////////////////
    Public Function ConnectTarget_Anki() As Boolean

        Dim ip_address As IPAddress
        Dim intPortNo As Integer
        Dim strIP As String

        ' The port is fixed here, whatever is typed in the port box.
        intPortNo = 51000
        strIP = TrimStrIp(FrmMain.MaskedTxtIP.Text)





        ' A client from an earlier or failed connect is closed before it is replaced.
        If objTcpClient_Anki IsNot Nothing Then
            objTcpClient_Anki.Close()
        End If
        objTcpClient_Anki = New TcpClient
        With objTcpClient_Anki

            Try
                ip_address = System.Net.IPAddress.Parse(strIP)

                .Connect(ip_address, intPortNo)

            Catch e As Exception
                MsgBox(e.Message()) '20150812
                Return (False)
            End Try
        End With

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
    Public Function DisconnectTarget_Anki() As Boolean
        With objTcpClient_Anki

            Try

                .Close()

            Catch e As Exception
                MsgBox(e.Message)
                Return (False)
            End Try
        End With

        Return (True)
    End Function

    '///////////////////////////////////////////////////////////////////////////////////
    '//	関数名		:SendEthernetPacket
    '//	機能概要	:与えられたデータをターゲットにTCP送信する
    '//　　　　　　　　その後、ターゲットからの応答を待ち、受信することを試みる
    '//　　　　　　　　応答にかかる時間を予測できない為、応答にかかる時間をタイマで計測し
    '//　　　　　　　　無応答の場合、一定時間経過するとタイムアウトで終了する
    '//	戻り値		:BOOL型　送信結果
    '//				:TRUE		:送信に成功した場合　　受信していれば成功時と同じ
    '//				:FALSE	:送信に失敗しタイムアウトした場合　エラーが起こった場合
    '//	引数		:sndData	送信データ
    '//				:sndSize	送信データサイズ
    '//				:pRcvData	受信データを格納する配列　応答がある場合に格納する
    '//				:RcvSize	受信データサイズ
    '//	備考		:なし
    '///////////////////////////////////////////////////////////////////////////////////
    Public Function TcpSendPacket_Anki(ByVal sndData() As Byte, ByVal sndSize As Integer, ByRef pRcvData() As Byte, ByRef pRcvSize As Integer) As Boolean
        ' Bytes are read only while DataAvailable is true, so Read is never called on an empty
        ' stream. A reply that has not fully come TCP_RCV_TIMEOUT ms after the send gives False.
        Dim readSize, dataSize, totalReadSize As Integer
        Dim readPhase As Integer = 0
        Dim limit As Date
        totalReadSize = 0

        With objTcpClient_Anki

            Try
                objNetStream_Anki = .GetStream

                With objNetStream_Anki
                    .Write(sndData, 0, sndSize)
                    limit = Now.AddMilliseconds(TCP_RCV_TIMEOUT)

                    Do
                        If (.DataAvailable) Then

                            Select Case readPhase
                                Case 0 'for read only header
                                    ' A header split over segments is put together after the
                                    ' bytes already received.
                                    readSize = .Read(pRcvData, totalReadSize, GET_RCV_SIZE_ANKI - totalReadSize)
                                    totalReadSize = totalReadSize + readSize

                                    If (totalReadSize = GET_RCV_SIZE_ANKI) Then
                                        ' Example: bytes 5 and 6 of 00 20 give 32 + 2 = 34 bytes
                                        ' after the header, 41 in all.
                                        dataSize = ((pRcvData(5) * 256) + pRcvData(6)) + CHECK_SUM_SIZE    'live

                                        If (GET_RCV_SIZE_ANKI + dataSize) > pRcvData.Length Then
                                            Return (False)
                                        End If

                                        totalReadSize = 0
                                        readPhase = 1
                                    End If

                                Case 1 ''for read only payload
                                    readSize = .Read(pRcvData, GET_RCV_SIZE_ANKI + totalReadSize, dataSize - totalReadSize)
                                    totalReadSize = totalReadSize + readSize

                                    If (totalReadSize = dataSize) Then
                                        pRcvSize = (GET_RCV_SIZE_ANKI + dataSize)
                                        Exit Do
                                    End If
                            End Select
                        ElseIf (Now > limit) Then
                            Return (False)
                        End If

                    Loop

                End With

            Catch e As Exception

                MsgBox(e.Message)
                Return (False)
            End Try
        End With

        Return (True)

    End Function

    '///////////////////////////////////////////////////////////////////////////////////
    '//	関数名		:SendEthernetPacket 'unicast
    '//	機能概要	:与えられたデータをターゲットにuDP＿unicast送信する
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
    Public Function UdpSendPacketUnicast_Anki(ByVal sndData() As Byte, ByVal sndSize As Integer, ByRef pRcvData() As Byte, ByRef pRcvSize As Integer) As Boolean

        Dim ret As Boolean = True
        Dim ip_address As IPAddress
        Dim strIP As String

        ' A new state and client for each send. A receive still pending keeps its own client
        ' through AsyncState.
        S = New UDPState  '初期化必須　それまでないとシグナル送信不能失敗

        'changed FrmMain.comboBoxIP.Text -> FrmMain.MaskedTxtIP.Text 20150921
        strIP = TrimStrIp(FrmMain.MaskedTxtIP.Text) 'm2

        ip_address = System.Net.IPAddress.Parse(strIP)
        S.e = New IPEndPoint(ip_address, 51010) 'Anki 130

        S.u = New UdpClient() ' 作成

        With S.u

            Try

                .Send(sndData, sndSize, S.e)

            Catch e As Exception
                MsgBox(e.Message)
                ret = False
            End Try
        End With

        If (ret) Then

            With S.u

                Try
                    ClrTimUdpRcv()
                    ' Set before BeginReceive, so a quick reply cannot write 0 and then be
                    ' overwritten back to waiting. Nonzero means a reply is still awaited.
                    UdpRcvState = UDP_UNI_PEND_RCV

                    .BeginReceive(AddressOf receivecallback, S)

                Catch e As Exception
                    MsgBox(e.Message)
                    ret = False
                End Try
            End With
        End If

        Return (ret)

    End Function

    '///////////////////////////////////////////////////////////////////////////////////
    '//	関数名		:SendEthernetPacket 'broadcast送信
    '//	機能概要	:与えられたデータをターゲットにUDPbroadcast送信する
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
    Public Function UdpSendPacketBroadcast_Anki(ByVal sndData() As Byte, ByVal sndSize As Integer, ByRef pRcvData() As Byte, ByRef pRcvSize As Integer) As Boolean

        Dim ret As Boolean = True
        Dim ip_address As IPAddress

        S = New UDPState  '初期化必須　それまでないとシグナル送信不能失敗

        ' Limited broadcast address, used when the unit's address is not needed.
        ip_address = System.Net.IPAddress.Parse("255.255.255.255")
        S.e = New IPEndPoint(ip_address, 51010) 'Anki 130

        S.u = New UdpClient()  ' 作成

        With S.u

            Try

                .Send(sndData, sndSize, S.e)

            Catch e As Exception
                MsgBox(e.Message)
                ret = False
            End Try
        End With

        If (ret) Then

            With S.u

                Try
                    ClrTimUdpRcv()
                    UdpRcvState = UDP_UNI_PEND_RCV

                    .BeginReceive(AddressOf receivecallback, S)

                Catch e As Exception
                    MsgBox(e.Message)
                    ret = False
                End Try
            End With
        End If

        Return (ret)

    End Function
    ''' <summary>
    ''' Runs on a thread-pool thread, not the UI thread. It handles one datagram and does not start
    ''' another receive.
    ''' </summary>
    Private Sub receivecallback(ByVal AR As IAsyncResult)

        Dim c As Integer
        Dim u As UdpClient = CType(AR.AsyncState, UDPState).u
        Dim e As IPEndPoint = CType(AR.AsyncState, UDPState).e
        Dim bytes() As Byte
        Dim lastIndex As Integer
        ' EndReceive replaces e with the sender's endpoint. It throws when the wait closed the
        ' client before any reply came, and then there is nothing to keep.
        Try
            bytes = u.EndReceive(AR, e)
        Catch ex As Exception
            Exit Sub
        End Try
        ' A datagram shorter than the header is dropped, and UdpRcvState keeps its wait value.
        If (bytes Is Nothing) OrElse (bytes.Length < GET_RCV_SIZE_ANKI) Then
            Exit Sub
        End If
        UdpRcvSize = (256 * bytes(5)) + bytes(6) + CHECK_SUM_SIZE + GET_RCV_SIZE_ANKI 'rev use anki 
        ' Copies up to the shorter of the two arrays. Extra received bytes are dropped.
        lastIndex = Math.Min(UBound(bytes), UBound(UdpRcvData))
        For c = 0 To lastIndex
            UdpRcvData(c) = bytes(c)
        Next
        ' Cleared only after the copy, so a poll that sees 0 finds the data already in place.
        UdpRcvState = UDP_UNI_RCV_IDLE

    End Sub

End Module
