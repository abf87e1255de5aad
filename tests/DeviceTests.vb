Imports System.Net
Imports System.Net.Sockets

''' <summary>The jobs that talk to the unit, each against the stand-in.</summary>
Public Class DeviceTests
    <Fact>
    Public Sub ConnectThenDisconnect()
        Using unit As New Unit()
            OnUi(Sub()
                     ' The first octet 999 is above 255, so the job shows "Error IP address" and
                     ' leaves the button at Connect.
                     Form.MaskedTxtIP.Text = "999.000.000.001"
                     modBtn.Btn_Connect_Disconnect_Job()
                     Assert.Equal({"Error IP address"}, Messages)
                     Assert.Equal("Connect", Form.BtnConnect.Text)

                     Connect()
                     Assert.True(Form.OtherToolStripMenuItem.Enabled)
                     Assert.True(Form.BootVersionToolStripMenuItem.Enabled)
                     Assert.True(Form.ChkMainCPU.Enabled)
                     Assert.True(Form.MaskedTxtIP.ReadOnly)

                     ' The same job disconnects while connected, which disables the menus and the
                     ' part boxes again.
                     modBtn.Btn_Connect_Disconnect_Job()
                     Assert.Equal("Connect", Form.BtnConnect.Text)
                     Assert.False(modEthernet.IsConnect())
                     Assert.False(Form.OtherToolStripMenuItem.Enabled)
                     Assert.False(Form.ChkMainCPU.Enabled)
                     ' The one message is the IP error from above, so disconnecting shows no
                     ' dialog.
                     Assert.Single(Messages)
                 End Sub)
            ' The bad address never reached the socket, so the unit printed a single connect line.
            Assert.Equal(1, unit.Count("connect 50005"))
        End Using
    End Sub

    <Fact>
    Public Sub BootVersionShowsTheBootLoaderText()
        Using unit As New Unit()
            OnUi(Sub()
                     Connect()
                     modToolStrip.Tl_Boot_Version_Job()
                     ' The unit's boot text "1.00180117ARX   " is split into version "1.00", date
                     ' "180117A" and kind "RX", each followed by a blank line.
                     Assert.Equal({"ZALMENEX-R03D Boot Loader" & vbCrLf & vbCrLf & "Version: 1.00" & vbCrLf & vbCrLf & "Date: 180117A" & vbCrLf & vbCrLf & "Kind: RX" & vbCrLf & vbCrLf}, Messages)
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub BootVersionOnTheServiceGuiDisconnectsWhenTheCommandFails()
        ' No Unit runs here; a scripted peer takes the one connection on port 50005.
        Peer.Serve(50005, Sub(stream)
                              ' The target check gets the boot loader text, the version command a NAK.
                              Dim ask() As Byte = Request(stream)
                              ' The target check is answered with the boot loader text so that the
                              ' connection succeeds.
                              Dim reply() As Byte = BootVersionReply(ask)
                              stream.Write(reply, 0, reply.Length)
                              ask = Request(stream)
                              ' Length 3 covers group 5, command 7 and NAK (&H4E), so the version
                              ' command gets no data.
                              stream.Write({CByte(1), ask(1), CByte(0), CByte(3), CByte(5), CByte(7), CByte(&H4E)}, 0, 7)
                              ' Waiting for another request holds the connection open until the
                              ' program drops it.
                              Request(stream)
                          End Sub)
        OnUi(Sub()
                 ' On the service GUI the job connects by itself, so only the IP box is set and
                 ' Connect is not pressed.
                 modDefine.GuiType = modDefine.GUI_TYPE_SERVICE
                 Try
                     Form.MaskedTxtIP.Text = "127.000.000.001"
                     modToolStrip.Tl_Boot_Version_Job()
                     Assert.Equal({"Unnabled to connect to the target"}, Messages)
                     Assert.False(modEthernet.IsConnect())
                 Finally
                     ' Restores the normal GUI and closes any connection left open, so later tests
                     ' start at Connect.
                     modDefine.GuiType = modDefine.GUI_TYPE_NORMAL
                     If Form.BtnConnect.Text = "Disconnect" Then modEthernet.DisconnectTarget()
                 End Try
             End Sub)
    End Sub

    ''' <summary>A reply whose header comes in two pieces, then one that the unit cuts short by closing.</summary>
    <Fact>
    Public Sub RepliesInPiecesOrCutShort()
        Peer.Serve(50005, Sub(stream)
                              Dim reply() As Byte = BootVersionReply(Request(stream))
                              ' The first 2 header bytes arrive, then the rest 300 ms later, so
                              ' the program must keep reading until the header is whole.
                              stream.Write(reply, 0, 2)
                              Threading.Thread.Sleep(300)
                              stream.Write(reply, 2, reply.Length - 2)
                              reply = BootVersionReply(Request(stream))
                              ' Only 9 of the 23 bytes (7 header, 16 text) are sent, then the peer
                              ' closes the connection.
                              stream.Write(reply, 0, 9)
                          End Sub)
        OnUi(Sub()
                 Form.MaskedTxtIP.Text = "127.000.000.001"
                 Assert.True(modEthernet.ConnectTarget())
             End Sub)
        ' The buffer holds 17 bytes; only the first 16 carry the boot text.
        Dim bootVer(16) As Byte
        ' Within runs the command off the UI thread; a hang past 15 s yields Nothing, which also
        ' fails the assert.
        Assert.True(Within(15, Function() modCommand.CmdMainCpuBootVersionInfo(bootVer)))
        Assert.Equal("1.00180117ARX   ", Text.Encoding.ASCII.GetString(bootVer, 0, 16))
        ' The cut-short reply has to end in False within 15 s instead of a wait that never ends.
        Assert.False(Within(15, Function() modCommand.CmdMainCpuBootVersionInfo(bootVer)))
        OnUi(Sub() modEthernet.DisconnectTarget())
    End Sub

    <Fact>
    Public Sub AplVersionOnTheRmu01Build()
        Using unit As New Unit()
            OnUi(Sub()
                     ' The RMU-01 target takes effect only after InitDefine and InitToolStrip, and
                     ' then Apl Version stays disabled until a connection exists.
                     modDefine.Target = modDefine.TARGET_RMU_01
                     Try
                         modDefine.InitDefine()
                         modToolStrip.InitToolStrip()
                         Assert.False(Form.AplVersionToolStripMenuItem.Enabled)
                         Connect()
                         Assert.True(Form.AplVersionToolStripMenuItem.Enabled)
                         modToolStrip.Tl_Apl_Version_Job()
                         ' The unit's application text "2.13180117A" is split into version "2.13"
                         ' and date "180117A".
                         Assert.Equal({"RMU-01 Aplication" & vbCrLf & vbCrLf & "Version: 2.13" & vbCrLf & vbCrLf & "Date: 180117A" & vbCrLf & vbCrLf}, Messages)
                     Finally
                         ' Puts the default target back for the tests that follow.
                         modDefine.Target = modDefine.TARGET_ZALMENEX_R03D
                         modDefine.InitDefine()
                         modToolStrip.InitToolStrip()
                     End Try
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub OtherEntersBootModeAndReturnReboots()
        Using unit As New Unit()
            OnUi(Sub()
                     Connect()
                     ' The Other job widens the form to 750, enables the RM CPU page and keeps the
                     ' connection.
                     modToolStrip.Tl_Other_Job()
                     Assert.Equal(1, modDefine.DispInfo)
                     Assert.Equal(750, Form.Width)
                     Assert.True(Form.BtnRmOtherWrite.Enabled)
                     Assert.True(Form.ReturnToolStripMenuItem.Enabled)
                     Assert.Equal("Disconnect", Form.BtnConnect.Text)

                     ' Return shrinks the form back to 440 and disconnects without showing a
                     ' message.
                     modToolStrip.Tl_Return_Job()
                     Assert.Equal(0, modDefine.DispInfo)
                     Assert.Equal(440, Form.Width)
                     Assert.False(Form.BtnMainCpuEepRead.Enabled)
                     Assert.Equal("Connect", Form.BtnConnect.Text)
                     Assert.Empty(Messages)
                 End Sub)
            ' The unit saw main CPU commands 6 and 5 once each, and two connections on its main
            ' port during the test.
            Assert.Equal(1, unit.Count("request 5 6"))
            Assert.Equal(1, unit.Count("request 5 5"))
            Assert.Equal(2, unit.Count("connect 50005"))
        End Using
    End Sub

    <Fact>
    Public Sub MainCpuEepromWriteThenRead()
        Using unit As New Unit()
            OnUi(Sub()
                     Connect()
                     ' Writes eight bytes at 01A0 and reads them back through the form's own boxes
                     ' and buttons.
                     WriteThenReadPage(Form.TxtMainCpuEepAddress, {Form.TxtMainCpuEepData0, Form.TxtMainCpuEepData1, Form.TxtMainCpuEepData2, Form.TxtMainCpuEepData3,
                                       Form.TxtMainCpuEepData4, Form.TxtMainCpuEepData5, Form.TxtMainCpuEepData6, Form.TxtMainCpuEepData7},
                                       Form.LblMainCpuEepResult, AddressOf modBtn.Btn_MainCpuEepWrite_Job, AddressOf modBtn.Btn_MainCpuEepRead_Job)

                     ' Nothing was written at 01A8, the next 8-byte page, so the unit returns &HFF
                     ' and the first box shows "FF".
                     Form.TxtMainCpuEepAddress.Text = "01A8"
                     modBtn.Btn_MainCpuEepRead_Job()
                     Assert.Equal("FF", Form.TxtMainCpuEepData0.Text)

                     ' With an empty address the read fails as "Read NG!!".
                     Form.TxtMainCpuEepAddress.Text = ""
                     modBtn.Btn_MainCpuEepRead_Job()
                     Assert.Equal("Read NG!!", Form.LblMainCpuEepResult.Text)
                 End Sub)
            ' Two reads reached the unit, the page read and the one at 01A8, so the empty address
            ' sent nothing.
            Assert.Equal(2, unit.Count("request 3 3"))
        End Using
    End Sub

    <Fact>
    Public Sub RmEepromWriteThenRead()
        Using unit As New Unit()
            OnUi(Sub()
                     Connect()
                     WriteThenReadPage(Form.TxtRmEepAddress, {Form.TxtRmEepData0, Form.TxtRmEepData1, Form.TxtRmEepData2, Form.TxtRmEepData3,
                                       Form.TxtRmEepData4, Form.TxtRmEepData5, Form.TxtRmEepData6, Form.TxtRmEepData7},
                                       Form.LblRmEepResult, AddressOf modBtn.Btn_RmEepWrite_Job, AddressOf modBtn.Btn_RmEepRead_Job)

                     ' "G1" is not hex, so the write is refused.
                     Form.TxtRmEepData3.Text = "G1"
                     modBtn.Btn_RmEepWrite_Job()
                     Assert.Equal("Write NG!!", Form.LblRmEepResult.Text)
                 End Sub)
            ' Only the first write reached the unit, so the refused write sent no request.
            Assert.Equal(1, unit.Count("request 2 4"))
        End Using
    End Sub

    ''' <summary>Types an address and eight bytes, writes them, clears the boxes and reads them back.</summary>
    Private Sub WriteThenReadPage(ByVal address As TextBox, ByVal boxes() As TextBox, ByVal result As Label, ByVal write As Action, ByVal read As Action)
        address.Text = "01A0"
        Dim written() As String = {"12", "34", "56", "78", "9A", "BC", "DE", "F0"}
        For i = 0 To 7
            boxes(i).Text = written(i)
        Next
        write()
        Assert.Equal("Write OK!!", result.Text)

        ' The boxes are emptied, so only the read can refill them with the written values.
        For Each box In boxes
            box.Text = ""
        Next
        read()
        Assert.Equal("Read OK!!", result.Text)
        Assert.Equal(written, boxes.Select(Function(b) b.Text).ToArray())
    End Sub

    <Fact>
    Public Sub FuseLockWriteThenRead()
        Using unit As New Unit()
            OnUi(Sub()
                     Connect()
                     ' The unit keeps the four bytes in the order they are sent and returns them
                     ' in that order.
                     Form.TxtRmOtherLock.Text = "3F"
                     Form.TxtRmOtherExFuse.Text = "FD"
                     Form.TxtRmOtherFuseUpper.Text = "D9"
                     Form.TxtRmOtherFuseLower.Text = "E2"
                     modBtn.Btn_RmOtherWrite_Job()
                     Assert.Equal("Write OK!!", Form.LblRmOtherResult.Text)

                     Form.TxtRmOtherLock.Text = ""
                     Form.TxtRmOtherExFuse.Text = ""
                     Form.TxtRmOtherFuseUpper.Text = ""
                     Form.TxtRmOtherFuseLower.Text = ""
                     modBtn.Btn_RmOtherRead_Job()
                     Assert.Equal("Read OK!!", Form.LblRmOtherResult.Text)
                     Assert.Equal({"3F", "FD", "D9", "E2"}, {Form.TxtRmOtherLock.Text, Form.TxtRmOtherExFuse.Text, Form.TxtRmOtherFuseUpper.Text, Form.TxtRmOtherFuseLower.Text})
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub SerialNoWriteOnTheServiceGui()
        Using unit As New Unit()
            OnUi(Sub()
                     ' On the service GUI the serial write does its own UDP connection request and
                     ' then writes on TCP port 51000.
                     modDefine.GuiType = modDefine.GUI_TYPE_SERVICE
                     Try
                         Form.MaskedTxtIP.Text = "127.000.000.001"
                         Form.TxtSerialNo.Text = "123456"
                         modBtn.Btn_Write_SerialNo_Job()
                         Assert.Equal({"Writing serial number is successfull."}, Messages)
                         ' The unit's UDP reply has 7 header bytes, 8 data bytes and 2 trailer
                         ' bytes, 17 in all.
                         Assert.Equal(17, modUdpCommand_Anki.UdpRcvSize)
                         Assert.Null(modEthernet_Anki.S.u.Client)
                         ' After the write the button is enabled again and the IP box can be
                         ' edited.
                         Assert.True(Form.BtnWriteSerialNo.Enabled)
                         Assert.False(Form.MaskedTxtIP.ReadOnly)
                     Finally
                         modDefine.GuiType = modDefine.GUI_TYPE_NORMAL
                     End Try
                 End Sub)
            ' "udp 11" is the connection request &H0B.
            Assert.Equal(1, unit.Count("udp 11"))
            ' The unit prints the four serial bytes as one big-endian number, so 123456 went out
            ' as 00 01 E2 40.
            Assert.Equal(1, unit.Count("serial 123456"))
        End Using
        ' With no unit to answer, the wait for the reply ends and closes its socket.
        OnUi(Sub()
                 ' The Unit process has been killed, so nobody answers the request.
                 modBtn.Btn_Write_SerialNo_Job()
                 Assert.Equal({"ZALMENEX-R01D is not found." & vbCrLf & "Please check IP Address."}, Messages)
                 Assert.Null(modEthernet_Anki.S.u.Client)
             End Sub)
    End Sub

    <Fact>
    Public Sub SerialNoCommandsGetNoAnswerOrANak()
        ' The serial port takes the request and never answers.
        Peer.Serve(51000, Sub(stream) Request(stream))
        OnUi(Sub()
                 Form.MaskedTxtIP.Text = "127.000.000.001"
                 ' The Anki connection is opened directly here, on the UI thread.
                 Assert.True(modEthernet_Anki.ConnectTarget_Anki())
             End Sub)
        ' The command must give up and return False within 20 s, because the serial port never
        ' answers.
        Assert.False(Within(20, Function() modTcpCommand_Anki.CmdTcpSerialNumberSetting(modDefine.PACKET_READ, New Byte(3) {})))
        OnUi(Sub() modEthernet_Anki.DisconnectTarget_Anki())

        ' Binds port 51010 here, to act as a unit that refuses the request.
        Using udp As New UdpClient(New IPEndPoint(IPAddress.Loopback, 51010))
            Dim nak As New Threading.Thread(Sub()
                                                Try
                                                    Dim sender As New IPEndPoint(IPAddress.Any, 0)
                                                    Dim ask() As Byte = udp.Receive(sender)
                                                    ' The 9-byte reply carries NAK (&H4E) at index 3 and
                                                    ' a length of 0.
                                                    udp.Send({CByte(1), ask(1), CByte(0), CByte(&H4E), ask(4), CByte(0), CByte(0), CByte(&HAA), CByte(&HAA)}, 9, sender)
                                                Catch ex As Exception
                                                End Try
                                            End Sub)
            ' Running in the background means a thread still blocked in Receive does not keep the
            ' run alive; disposing the socket ends it, and the catch takes the exception.
            nak.IsBackground = True
            nak.Start()
            ' On a thread of its own the form is another one, so its IP box is set there too.
            Assert.False(Within(10, Function()
                                               Form.MaskedTxtIP.Text = "127.000.000.001"
                                               ' The NAK has to make the connection request return
                                               ' False.
                                               Return modUdpCommand_Anki.CmdUdpConnectionRequest(1, New Byte(7) {})
                                           End Function))
        End Using
    End Sub
End Class
