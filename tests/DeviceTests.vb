''' <summary>The jobs that talk to the unit, each against the stand-in.</summary>
Public Class DeviceTests
    <Fact>
    Public Sub ConnectThenDisconnect()
        Using unit As New Unit()
            OnUi(Sub()
                     Form.MaskedTxtIP.Text = "999.000.000.001"
                     modBtn.Btn_Connect_Disconnect_Job()
                     Assert.Equal({"Error IP address"}, Messages)
                     Assert.Equal("Connect", Form.BtnConnect.Text)

                     Connect()
                     Assert.True(Form.OtherToolStripMenuItem.Enabled)
                     Assert.True(Form.BootVersionToolStripMenuItem.Enabled)
                     Assert.True(Form.ChkMainCPU.Enabled)
                     Assert.True(Form.MaskedTxtIP.ReadOnly)

                     modBtn.Btn_Connect_Disconnect_Job()
                     Assert.Equal("Connect", Form.BtnConnect.Text)
                     Assert.False(modEthernet.IsConnect())
                     Assert.False(Form.OtherToolStripMenuItem.Enabled)
                     Assert.False(Form.ChkMainCPU.Enabled)
                     Assert.Single(Messages)
                 End Sub)
            Assert.Equal(1, unit.Count("connect 50005"))
        End Using
    End Sub

    <Fact>
    Public Sub BootVersionShowsTheBootLoaderText()
        Using unit As New Unit()
            OnUi(Sub()
                     Connect()
                     modToolStrip.Tl_Boot_Version_Job()
                     Assert.Equal({"ZALMENEX-R03D Boot Loader" & vbCrLf & vbCrLf & "Version: 1.00" & vbCrLf & vbCrLf & "Date: 180117A" & vbCrLf & vbCrLf & "Kind: RX" & vbCrLf & vbCrLf}, Messages)
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AplVersionOnTheRmu01Build()
        Using unit As New Unit()
            OnUi(Sub()
                     modDefine.Target = modDefine.TARGET_RMU_01
                     Try
                         modDefine.InitDefine()
                         modToolStrip.InitToolStrip()
                         Assert.False(Form.AplVersionToolStripMenuItem.Enabled)
                         Connect()
                         Assert.True(Form.AplVersionToolStripMenuItem.Enabled)
                         modToolStrip.Tl_Apl_Version_Job()
                         Assert.Equal({"RMU-01 Aplication" & vbCrLf & vbCrLf & "Version: 2.13" & vbCrLf & vbCrLf & "Date: 180117A" & vbCrLf & vbCrLf}, Messages)
                     Finally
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
                     modToolStrip.Tl_Other_Job()
                     Assert.Equal(1, modDefine.DispInfo)
                     Assert.Equal(750, Form.Width)
                     Assert.True(Form.BtnRmOtherWrite.Enabled)
                     Assert.True(Form.ReturnToolStripMenuItem.Enabled)
                     Assert.Equal("Disconnect", Form.BtnConnect.Text)

                     modToolStrip.Tl_Return_Job()
                     Assert.Equal(0, modDefine.DispInfo)
                     Assert.Equal(440, Form.Width)
                     Assert.False(Form.BtnMainCpuEepRead.Enabled)
                     Assert.Equal("Connect", Form.BtnConnect.Text)
                     Assert.Empty(Messages)
                 End Sub)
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
                     WriteThenReadPage(Form.TxtMainCpuEepAddress, {Form.TxtMainCpuEepData0, Form.TxtMainCpuEepData1, Form.TxtMainCpuEepData2, Form.TxtMainCpuEepData3,
                                       Form.TxtMainCpuEepData4, Form.TxtMainCpuEepData5, Form.TxtMainCpuEepData6, Form.TxtMainCpuEepData7},
                                       Form.LblMainCpuEepResult, AddressOf modBtn.Btn_MainCpuEepWrite_Job, AddressOf modBtn.Btn_MainCpuEepRead_Job)

                     Form.TxtMainCpuEepAddress.Text = "01A8"
                     modBtn.Btn_MainCpuEepRead_Job()
                     Assert.Equal("FF", Form.TxtMainCpuEepData0.Text)

                     Form.TxtMainCpuEepAddress.Text = ""
                     modBtn.Btn_MainCpuEepRead_Job()
                     Assert.Equal("Read NG!!", Form.LblMainCpuEepResult.Text)
                 End Sub)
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

                     Form.TxtRmEepData3.Text = "G1"
                     modBtn.Btn_RmEepWrite_Job()
                     Assert.Equal("Write NG!!", Form.LblRmEepResult.Text)
                 End Sub)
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
                     modDefine.GuiType = modDefine.GUI_TYPE_SERVICE
                     Try
                         Form.MaskedTxtIP.Text = "127.000.000.001"
                         Form.TxtSerialNo.Text = "123456"
                         modBtn.Btn_Write_SerialNo_Job()
                         Assert.Equal({"Writing serial number is successfull."}, Messages)
                         Assert.True(Form.BtnWriteSerialNo.Enabled)
                         Assert.False(Form.MaskedTxtIP.ReadOnly)
                     Finally
                         modDefine.GuiType = modDefine.GUI_TYPE_NORMAL
                     End Try
                 End Sub)
            Assert.Equal(1, unit.Count("udp 11"))
            Assert.Equal(1, unit.Count("serial 123456"))
        End Using
    End Sub
End Class
