''' <summary>The Update job through the stand-in.</summary>
Public Class UpdateTests
    Private Const Success As String = "Update is successfull." & vbCr & "Please turn off the Digital Wireless."

    <Fact>
    Public Sub R03DUpdateWritesEveryPart()
        Dim folder As String = R03DPackage()
        Using unit As New Unit()
            OnUi(Sub()
                     OpenFolder(folder)
                     Assert.Equal(folder, Form.LblReadPath.Text)
                     Connect()
                     Assert.True(Form.BtnUpdate.Enabled)
                     Form.CmbbxChPlan.SelectedIndex = Form.CmbbxChPlan.Items.IndexOf("YY")
                     Tick(True, True, True, True)
                     modBtn.Btn_Update_Job()
                     Assert.Equal({Success}, Messages)
                     Assert.Equal("Connect", Form.BtnConnect.Text)

                     ' Read back through the program's own commands.
                     Assert.True(modEthernet.ConnectTarget())
                     Assert.Equal(MainCpuImage.Take(1024), Read(AddressOf modCommand.CmdMainCpuFlashPageRead, &H20000, 1024))
                     Assert.Equal(RmImage.Take(256), Read(AddressOf modCommand.CmdRmFlashPageRead, 0, 256))
                     Assert.Equal(PlanYY.Take(32), Read(AddressOf modCommand.CmdTestReadRxEepromPage, &H600, 32))
                     For Each flash In {CByte(1), CByte(2)}
                         Assert.True(modCommand.CmdMainCpuSelectCfgFlash(flash))
                         Dim image() As Byte = If(flash = 1, Fpga1Image, Fpga2Image)
                         Assert.Equal(image.Take(256).Select(AddressOf BitReversed), Read(AddressOf modCommand.CmdCfgFlashPageRead, 0, 256))
                     Next
                 End Sub)
            Assert.Equal(224, unit.Count("request 5 0"))
        End Using
    End Sub

    <Fact>
    Public Sub Rmu01UpdateWithAnSRecordImage()
        Dim folder As String = NewFolder()
        Put(folder, "fw_RMU-01_CPU_2.06.mot", SRecords(&HC0A0800, MainCpuImage))
        Put(folder, "fw_RMU-01_RM_1.06.hex", IntelHex(2, 0, 0, RmImage))
        Using unit As New Unit("--sector-size", "65536")
            OnUi(Sub()
                     modDefine.Target = modDefine.TARGET_RMU_01
                     Try
                         modDefine.InitDefine()
                         OpenFolder(folder)
                         Connect()
                         Tick(True, False, False, True)
                         modBtn.Btn_Update_Job()
                         Assert.Equal({Success}, Messages)
                     Finally
                         modDefine.Target = modDefine.TARGET_ZALMENEX_R03D
                         modDefine.InitDefine()
                     End Try
                 End Sub)
            Assert.Equal(25, unit.Count("request 5 0"))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateWithNothingTickedSendsNothing()
        Dim folder As String = R03DPackage()
        Using unit As New Unit()
            OnUi(Sub()
                     OpenFolder(folder)
                     Connect()
                     Tick(False, False, False, False)
                     modBtn.Btn_Update_Job()
                     Assert.Equal({"Please check any checkbox"}, Messages)
                 End Sub)
            Assert.Equal(0, unit.Count("request"))
        End Using
    End Sub

    Private Delegate Function PageRead(ByRef page As modDefine.T_DATA) As Boolean

    Private Function Read(ByVal command As PageRead, ByVal address As Long, ByVal size As Integer) As Byte()
        Dim page As New modDefine.T_DATA With {.address = address}
        ReDim page.data(size - 1)
        Assert.True(command(page))
        Return page.data
    End Function

    Private Function BitReversed(ByVal value As Byte) As Byte
        Return CByte(Enumerable.Range(0, 8).Where(Function(bit) (value And (1 << bit)) <> 0).Sum(Function(bit) &H80 >> bit))
    End Function
End Class
