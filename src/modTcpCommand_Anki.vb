''' <summary>
''' Builds and sends the serial-number command packet over TCP, then checks the reply for an ACK
''' byte. The module-level seqNo goes into each packet and moves on only after an ACK, so a failed
''' or refused exchange is retried with the same number.
''' </summary>
Module modTcpCommand_Anki

    Private Const CMD_ACK As Byte = &H41
    Private Const CMD_NAK As Byte = &H4E
    Private seqNo As Integer

    ''' <summary>
    ''' Counts from 0 to 255 and wraps, so &amp;HFF gives 0 and the value always fits the one-byte
    ''' sequence field.
    ''' </summary>
    Private Function incSeqNo_Anki(ByVal seq As Integer) As Integer
        Dim ret_seq As Integer
        If seq = &HFF Then
            ret_seq = &H0
        Else
            ret_seq = seq + 1
        End If
        Return (ret_seq)
    End Function
    Public Function CmdTcpSerialNumberSetting(ByVal rw As Byte, ByRef pDataDetail() As Byte) As Boolean
        Dim pDataArray(10) As Byte
        Dim byDataSet(1280) As Byte
        Dim datalength As Integer
        Dim rcvLength As Integer
        Dim ii As Integer
        Dim sn As Integer

        On Error GoTo exep

        Select Case rw
            Case PACKET_READ
                ReDim pDataArray(10)
            Case PACKET_WRITE
                ReDim pDataArray(13)
        End Select

        ' This is the byte count sent: 10 for a read, 13 with data. The length field subtracts
        ' the 7-byte header and the 2-byte &HAA trailer: 10 - 9 = 1, 13 - 9 = 4.
        datalength = UBound(pDataArray)
        pDataArray(0) = PACKET_KIND_R01D_PRODUCTION
        pDataArray(1) = seqNo
        pDataArray(2) = rw Or &H80
        pDataArray(3) = rw
        pDataArray(4) = CMD_SERIAL_NUMBER_SETTING
        pDataArray(5) = (datalength - 9) \ &H100&
        pDataArray(6) = (datalength - 9) Mod &H100&

        Select Case rw
            Case PACKET_READ
                pDataArray(7) = DATA_DUMMY
                pDataArray(8) = CHECK_SUM_DUMMY
                pDataArray(9) = CHECK_SUM_DUMMY
            Case PACKET_WRITE
                With FrmMain
                    Dim buf As String = .TxtSerialNo.Text
                    sn = Integer.Parse(buf)

                    ' The serial is split big-endian over four bytes: 305419896 (&H12345678) gives
                    ' &H12, &H34, &H56 and &H78. Text that Integer.Parse rejects, or a negative
                    ' serial that won't fit a byte, raises an error and returns False.
                    pDataArray(7) = sn \ &H1000000
                    pDataArray(8) = (sn Mod &H1000000) \ &H10000
                    pDataArray(9) = (sn Mod &H10000) \ &H100
                    pDataArray(10) = sn Mod &H100

                    pDataArray(11) = CHECK_SUM_DUMMY
                    pDataArray(12) = CHECK_SUM_DUMMY
                End With
        End Select

        If modEthernet_Anki.TcpSendPacket_Anki(pDataArray, datalength, byDataSet, rcvLength) = True Then
            ' Byte 3 of the reply carries ACK or NAK. Only an ACK advances seqNo and, for a read,
            ' copies as many bytes as pDataDetail holds.
            If byDataSet(3) = CMD_ACK Then
                If rw = PACKET_READ Then
                    For ii = 0 To UBound(pDataDetail)
                        ' /--- byDataSet(7)・・・関数のコマンド名以外が始まる位置
                        pDataDetail(ii) = byDataSet(&H7& + ii)
                    Next
                End If
                seqNo = incSeqNo_Anki(seqNo)
                Return True
            End If
        End If

exep:
        Return False
    End Function


End Module
