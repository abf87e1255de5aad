''' <summary>The Update job through the stand-in.</summary>
Public Class UpdateTests
    ''' <summary>
    ''' Messages must match this text exactly, including its spelling and the single vbCr line
    ''' break.
    ''' </summary>
    Private Const Success As String = "Update is successfull." & vbCr & "Please turn off the Digital Wireless."

    <Fact>
    Public Sub R03DUpdateWritesEveryPart()
        Dim folder As String = R03DPackage()
        ' A plan above &HFFF that ends in a part-filled page.
        Put(folder, "Channel_Plan_YY_[0].hex", IntelHex(4, 0, &H1000, PlanYY.Take(48).ToArray()))
        Using unit As New Unit()
            OnUi(Sub()
                     OpenFolder(folder)
                     Assert.Equal(folder, Form.LblReadPath.Text)
                     Connect()
                     ' Update becomes enabled only once a folder is open and a connection is made.
                     Assert.True(Form.BtnUpdate.Enabled)
                     Form.CmbbxChPlan.SelectedIndex = Form.CmbbxChPlan.Items.IndexOf("YY")
                     Tick(True, True, True, True)
                     modBtn.Btn_Update_Job()
                     Assert.Equal({Success}, Messages)
                     ' The button reads "Connect" again after the update, so ConnectTarget is
                     ' needed before anything can be read back.
                     Assert.Equal("Connect", Form.BtnConnect.Text)

                     ' Read back through the program's own commands.
                     Assert.True(modEthernet.ConnectTarget())
                     ' Only the start of each image is compared. The main CPU's first 1024 bytes
                     ' are read from &H20000.
                     Assert.Equal(MainCpuImage.Take(1024), Read(AddressOf modCommand.CmdMainCpuFlashPageRead, &H20000, 1024))
                     Assert.Equal(RmImage.Take(256), Read(AddressOf modCommand.CmdRmFlashPageRead, 0, 256))
                     Assert.Equal(PlanYY.Take(32), Read(AddressOf modCommand.CmdTestReadRxEepromPage, &H1000, 32))
                     ' The part-filled second page holds plan bytes 32 to 47 and is padded with 16
                     ' bytes of &HFF.
                     Assert.Equal(PlanYY.Skip(32).Take(16).Concat(Enumerable.Repeat(CByte(&HFF), 16)), Read(AddressOf modCommand.CmdTestReadRxEepromPage, &H1020, 32))
                     For Each flash In {CByte(1), CByte(2)}
                         ' CmdCfgFlashPageRead takes no flash number, so it reads whichever
                         ' configuration flash was selected last. That is why the selection has to
                         ' come before each read.
                         Assert.True(modCommand.CmdMainCpuSelectCfgFlash(flash))
                         Dim image() As Byte = If(flash = 1, Fpga1Image, Fpga2Image)
                         ' The configuration flash holds each image byte bit-reversed. For
                         ' example, &H01 is stored as &H80.
                         Assert.Equal(image.Take(256).Select(AddressOf BitReversed), Read(AddressOf modCommand.CmdCfgFlashPageRead, 0, 256))
                     Next
                 End Sub)
            ' The exact count of this request is checked, so any change in how many of them the
            ' update sends will fail the test.
            Assert.Equal(224, unit.Count("request 5 0"))
        End Using
    End Sub

    <Fact>
    Public Sub Rmu01UpdateWithAnSRecordImage()
        Dim folder As String = NewFolder()
        ' The main CPU image is written as S-records starting at &HC0A0800, while the RM image is
        ' Intel HEX.
        Put(folder, "fw_RMU-01_CPU_2.06.mot", SRecords(&HC0A0800, MainCpuImage))
        Put(folder, "fw_RMU-01_RM_1.06.hex", IntelHex(2, 0, 0, RmImage))
        Using unit As New Unit("--sector-size", "65536")
            OnUi(Sub()
                     ' The target is switched inside OnUi, and the Finally block restores R03D
                     ' even if an assertion fails.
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
            ' No request of any kind may reach the unit when nothing is ticked.
            Assert.Equal(0, unit.Count("request"))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateLoopRepeatsTheMainCpuUntilUnticked()
        Dim folder As String = R03DPackage()
        Using unit As New Unit()
            OnUi(Sub()
                     ' Unticks LOOP while the second pass runs, as a click during it does.
                     Dim untick As New Timer With {.Interval = 500}
                     AddHandler untick.Tick, Sub() If Form.TxtLoopNum.Text = "2" Then Form.ChkUpdateLoop.Checked = False
                     modDefine.GuiType = modDefine.GUI_TYPE_SERVICE
                     modDefine.DebugUpdateTest = True
                     Try
                         ' InitBtn is called after GuiType and DebugUpdateTest change, and again
                         ' in Finally after they are reset, so the buttons follow whichever
                         ' settings are current.
                         modBtn.InitBtn()
                         OpenFolder(folder)
                         Form.MaskedTxtIP.Text = "127.000.000.001"
                         Tick(True, True, True, True)
                         Form.ChkUpdateLoop.Checked = True
                         untick.Start()
                         Form.BtnUpdate.PerformClick()
                         ' Passes 1 and 2 show "1" and "2". LOOP is cleared during pass 2, the
                         ' counter then moves on to "3", and no third pass runs, which matches the
                         ' two counted requests below.
                         Assert.Equal("3", Form.TxtLoopNum.Text)
                         ' A loop run shows no message box, not even the success text.
                         Assert.Empty(Messages)
                     Finally
                         untick.Dispose()
                         modDefine.GuiType = modDefine.GUI_TYPE_NORMAL
                         modDefine.DebugUpdateTest = False
                         modBtn.InitBtn()
                     End Try
                 End Sub)
            Assert.Equal(2, unit.Count("request 5 5"))
            Assert.Equal(0, unit.Count("request 3 6") + unit.Count("request 1 ") + unit.Count("request 2 "))
        End Using
    End Sub

    <Fact>
    Public Sub ChannelPlanBelowItsWindowFailsWithoutReboot()
        Dim folder As String = R03DPackage()
        ' The plan is placed at &H500, below the &H1000 address used for it in the full update
        ' test.
        Put(folder, "Channel_Plan_YY_[0].hex", IntelHex(4, 0, &H500, PlanYY))
        Using unit As New Unit()
            OnUi(Sub()
                     OpenFolder(folder)
                     Connect()
                     Form.CmbbxChPlan.SelectedIndex = Form.CmbbxChPlan.Items.IndexOf("YY")
                     Tick(False, True, False, False)
                     modBtn.Btn_Update_Job()
                     Assert.Equal({"Failed in updating channel plan."}, Messages)
                 End Sub)
            Assert.Equal(1, unit.Count("request 5 6"))
            ' The failure stops after a single 5 6 request and never sends 5 5.
            Assert.Equal(0, unit.Count("request 5 5"))
        End Using
    End Sub

    ''' <summary>
    ''' The delegate's signature takes T_DATA ByRef, so each command can fill page.data for the
    ''' caller.
    ''' </summary>
    Private Delegate Function PageRead(ByRef page As modDefine.T_DATA) As Boolean

    Private Function Read(ByVal command As PageRead, ByVal address As Long, ByVal size As Integer) As Byte()
        Dim page As New modDefine.T_DATA With {.address = address}
        ' ReDim takes the upper bound, so size - 1 gives a buffer of exactly size bytes.
        ReDim page.data(size - 1)
        Assert.True(command(page))
        Return page.data
    End Function

    Private Function BitReversed(ByVal value As Byte) As Byte
        ' Each set bit i adds &H80 >> i to the result. For example, &H03 has bits 0 and 1 set,
        ' giving &H80 + &H40 = &HC0.
        Return CByte(Enumerable.Range(0, 8).Where(Function(bit) (value And (1 << bit)) <> 0).Sum(Function(bit) &H80 >> bit))
    End Function
End Class
