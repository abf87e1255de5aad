''' <summary>
''' Builds 10-byte command frames, sends them, then polls UdpRcvState and UdpRcvData, which the
''' receive side fills.
''' </summary>
Module modUdpCommand_Anki
    ''UDP受信用
    Public UdpRcvSize As Integer
    Public UdpRcvState As Integer
    ''' <summary>
    ''' Has 1281 elements (0..1280). It is zeroed after every command so that a previous reply
    ''' cannot satisfy the next one.
    ''' </summary>
    Public UdpRcvData(1280) As Byte
    Public Const UDP_UNI_RCV_IDLE As Integer = 0
    ''' <summary>
    ''' A wait loop keeps polling while the state is PEND. IDLE means a reply is ready to inspect in
    ''' UdpRcvData.
    ''' </summary>
    Public Const UDP_UNI_PEND_RCV As Integer = 1

    ''定数定義宣言
    ''送受信データ
    Private Const CMD_ACK As Byte = &H41S
    ''' <summary>
    ''' Only byte 3 equal to CMD_ACK counts as success. Any other reply, including NAK, is not
    ''' accepted as an answer.
    ''' </summary>
    Private Const CMD_NAK As Byte = &H4ES
    ''変数定義宣言
    Private seqNo As Integer

#Region "シーケンス番号"
    ''' <summary>
    ''' シーケンス番号のインクリメント
    ''' </summary>
    ''' <param name="seq">シーケンス番号</param>
    ''' <returns>更新後のシーケンス番号</returns>
    ''' <remarks></remarks>
    Private Function incSeqNo_Anki(seq As Integer) As Integer
        ' Wraps 255 to 0 so that CByte(seqNo) never overflows. For example, 254 becomes 255, then
        ' 0.
        If seq = 255 Then
            seq = 0
        Else
            seq += 1
        End If
        Return seq
    End Function
#End Region

#Region "局検索(Information detection)"
    ''' <summary>
    ''' コマンド:局検索
    ''' </summary>
    ''' <param name="rw">Read/Write指定</param>
    ''' <param name="pDataDetail">データ部</param>
    ''' <returns>処理結果</returns>
    ''' <remarks></remarks>
    Public Function CmdUdpDetectDevice(rw As Byte, ByRef pDataDetail As Byte()) As Boolean
        ''変数定義
        Dim bRtn As Boolean
        Dim lngLength As Integer
        ' UBound is 10, so lngLength is 10. Only bytes 0..9 are filled, and byte 10 stays 0.
        Dim bytCmd(10) As Byte
        Dim bytRcvData(1280) As Byte
        Dim RcvSize As Integer
        Dim i As Integer

        ''エラートラップ設定
        On Error GoTo ERR1

        ''初期処理---------------------------------------------------------------------
        ''配列の要素数の取得
        lngLength = UBound(bytCmd)
        ''パケット作成
        bytCmd(0) = PACKET_KIND_R01DGUI_R01D    ''header 1byte
        ' seqNo advances only after an ACK, so a failed or timed-out request reuses the same
        ' number next time.
        bytCmd(1) = CByte(seqNo)                ''sequence 1byte
        bytCmd(2) = &H0S                        ''Node No. 1byte(0x00 fixed)
        bytCmd(3) = rw                          ''r/w 1byte
        bytCmd(4) = CMD_DETECT_DEVICE           ''command 1byte(Information detectionコマンドコード 0x0A)
        ' The data length is lngLength - 9 = 1, which is sent as MSB 0x00 and LSB 0x01.
        bytCmd(5) = CByte((lngLength - 9) \ &H100S)            ''MSB data length 1byte
        bytCmd(6) = CByte((lngLength - 9) Mod &H100S)           ''LSB data length 1byte
        bytCmd(7) = DATA_DUMMY                  ''Always FF_H 1byte
        bytCmd(8) = CHECK_SUM_DUMMY             ''check sum (dummy) 1byte
        bytCmd(9) = CHECK_SUM_DUMMY             ''check sum (dummy) 1byte

        ''データ送信------------------------------------------------------------------
        ''Broadcast送信
        If UdpSendPacketBroadcast_Anki(bytCmd, lngLength, bytRcvData, RcvSize) = True Then

            ''受信待ち---------------------------------------------------
            Do

                ''受信、中
                Select Case UdpRcvState
                ''受信、中
                Case UDP_UNI_PEND_RCV
                    ''DoEvents
                    My.Application.DoEvents()

                    ''タイムアウト判定
                    If GetTimUdpRcv() >= 3 Then
                        ' Times out once the UDP counter reaches 3 ticks.
                        bRtn = False
                        GoTo ERR_END
                    End If

                    ''受信、完了
                Case UDP_UNI_RCV_IDLE

                    ''応答電文判定
                    ''応答コマンドコードの判定
                    If UdpRcvData(3) = CMD_ACK Then

                        ''応答データ部の取得。
                        For i = 0 To UBound(pDataDetail)
                            ' Copies UBound(pDataDetail)+1 bytes starting at reply offset 7. The
                            ' caller's array size decides how many bytes are read, and 7+UBound
                            ' beyond 1280 raises an error that ends at ERR1 with False.
                            pDataDetail(i) = UdpRcvData(7 + i)
                        Next i

                        ''シーケンス番号のインクリメント
                        seqNo = incSeqNo_Anki(seqNo)
                        bRtn = True
                        GoTo ERR_END

                    Else
                        ' Any other reply, NAK among them, fails the command.
                        bRtn = False
                        GoTo ERR_END
                    End If

                End Select

            Loop

        End If

        ''end--------------------------------------------------------------------------
    ERR_END:
        CmdUdpDetectDevice = bRtn
        ' The buffer is cleared on every exit, whether the command succeeded or failed.
        clearUdpRcvBuff()
        ' The client is closed on every exit too, and one still waiting for a reply stops waiting.
        S.u.Close()
        Exit Function
    ERR1:
        ' Any runtime error during send or copy returns False.
        CmdUdpDetectDevice = False
        clearUdpRcvBuff()
    End Function


#End Region

#Region "通信チェック（Connection Request)"
    ''' <summary>
    ''' コマンド:通信チェック
    ''' </summary>
    ''' <param name="rw">Read/Write指定</param>
    ''' <param name="pDataDetail">データ部</param>
    ''' <returns>処理結果</returns>
    ''' <remarks></remarks>
    Public Function CmdUdpConnectionRequest(rw As Byte, ByRef pDataDetail As Byte()) As Boolean
        ''変数定義
        Dim bRtn As Boolean
        Dim lngLength As Integer
        Dim bytCmd(10) As Byte
        Dim bytRcvData(1280) As Byte
        Dim RcvSize As Integer
        Dim i As Integer

        ''エラートラップ設定
        On Error GoTo ERR1

        ''初期処理---------------------------------------------------------------------
        ''配列の要素数の取得
        lngLength = UBound(bytCmd)
        ''パケット作成
        bytCmd(0) = PACKET_KIND_R01DGUI_R01D    ''header 1byte
        bytCmd(1) = CByte(seqNo)                ''sequence 1byte
        bytCmd(2) = &H0S                        ''Node No. 1byte(0x00 fixed)
        bytCmd(3) = rw                          ''r/w 1byte
        ' The frame is identical to the detection frame except for command 0x0B, and it is sent
        ' unicast instead of broadcast.
        bytCmd(4) = CMD_CONNECTION_REQUEST      ''command 1byte(Connection Requestコマンドコード 0x0B)
        bytCmd(5) = CByte((lngLength - 9) \ &H100S)            ''MSB data length 1byte
        bytCmd(6) = CByte((lngLength - 9) Mod &H100S)           ''LSB data length 1byte
        bytCmd(7) = DATA_DUMMY                  ''Always FF_H 1byte
        bytCmd(8) = CHECK_SUM_DUMMY             ''check sum (dummy) 1byte
        bytCmd(9) = CHECK_SUM_DUMMY             ''check sum (dummy) 1byte

        ''データ送信------------------------------------------------------------------
        ''Unicast送信
        If UdpSendPacketUnicast_Anki(bytCmd, lngLength, bytRcvData, RcvSize) = True Then

            ''受信待ち---------------------------------------------------
            Do

                ''受信、中
                Select Case UdpRcvState
                ''受信、中
                Case UDP_UNI_PEND_RCV
                    ''DoEvents
                    My.Application.DoEvents()

                    ''タイムアウト判定
                    If GetTimUdpRcv() >= 3 Then
                        bRtn = False
                        GoTo ERR_END
                    End If

                    ''受信、完了
                Case UDP_UNI_RCV_IDLE

                    ''応答電文判定
                    ''応答コマンドコードの判定
                    If UdpRcvData(3) = CMD_ACK Then

                        ''応答データ部の取得。
                        For i = 0 To UBound(pDataDetail)
                            pDataDetail(i) = UdpRcvData(7 + i)
                        Next i

                        ''シーケンス番号のインクリメント
                        seqNo = incSeqNo_Anki(seqNo)
                        bRtn = True
                        GoTo ERR_END

                    Else
                        ' Any other reply, NAK among them, fails the command.
                        bRtn = False
                        GoTo ERR_END
                    End If

                End Select

            Loop

        End If

        ''end--------------------------------------------------------------------------
    ERR_END:
        CmdUdpConnectionRequest = bRtn
        clearUdpRcvBuff()
        ' The client is closed on every exit too, and one still waiting for a reply stops waiting.
        S.u.Close()
        Exit Function
    ERR1:
        CmdUdpConnectionRequest = False
        clearUdpRcvBuff()
    End Function


#End Region


    ''' <summary>
    ''' 受信バッファクリア
    ''' </summary>
    Private Sub clearUdpRcvBuff()
        Dim i As Integer
        ''クリア
        For i = 0 To UBound(UdpRcvData)
            ' Zeroing makes byte 3 differ from CMD_ACK (0x41) until a new reply arrives.
            UdpRcvData(i) = 0
        Next
    End Sub

End Module
