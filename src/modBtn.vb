''' <summary>
''' Handles the main form's button actions for a target device: connecting and disconnecting,
''' running the full update sequence, reading and writing eight-byte EEPROM pages and fuse/lock
''' bytes, and writing a serial number. Each job validates the form input and calls command-layer
''' functions that return True on success. It then sets the enabled and visible state of the form's
''' buttons, check boxes and panels through the Control* helpers, so the form matches the new
''' connection state. The update job keeps a fixed order: target check, boot-loader entry, the
''' ticked image writes, then reboot. Errors are reported through SubMsg with a message code, or for
''' the sub-button jobs through a status label.
''' </summary>
Module modBtn
    '#####################################################
    ' button related
    '#####################################################
    Public Sub Btn_Connect_Disconnect_Job()
        Dim err As Integer
        Dim buf As String

        ' Any runtime error jumps to L1, which reports whatever code err holds at that moment.
        On Error GoTo L1

        ' Address and port are validated before the button text is looked at; a failure sets err
        ' and falls through past End If straight into L1.
        If Not CheckIPAddress(FrmMain.MaskedTxtIP.Text) Then
            err = MSG_ERR_IPADDRESS
        ElseIf Not CheckPortNo(FrmMain.MaskedTxtPortNo.Text) Then
            err = MSG_ERR_PORTNO
        Else
            ' The button caption chooses the action, so whatever sets it to "Connect" or
            ' "Disconnect" decides what the next click does; any other caption does nothing and
            ' returns silently.
            buf = FrmMain.BtnConnect.Text
            Select Case (buf)
                Case "Connect"
                    If ConnectTarget() Then
                        ' On success every check box and sub button is enabled; the Update button
                        ' is enabled only when bCheckPackage is set.
                        ControlEnabledCheckBox(True, True, True, True, True, True)
                        If bCheckPackage Then
                            ControlEnabledBtn(True, True, True)
                        Else
                            ControlEnabledBtn(True, False, True)
                        End If
                        ControlEnabledSubBtn(True, True, True, True, True, True)
                        ControlTlBootVersion(True)
                        ControlTlAplVersion(True)
                        ' The two ControlTlEnabled flags are set opposite to each other, chosen by
                        ' whether DispInfo is DISP_NORMAL.
                        If DispInfo = DISP_NORMAL Then
                            ControlTlEnabled(True, False)
                        Else
                            ControlTlEnabled(False, True)
                        End If
                    Else
                        ' On connect failure the form is put into the same disconnected state as
                        ' after a successful disconnect, with only Connect and Exit enabled.
                        ControlEnabledCheckBox(False, False, False, False, False, False)
                        ControlEnabledBtn(True, False, True)
                        ControlEnabledSubBtn(False, False, False, False, False, False)
                        ControlTlBootVersion(False)
                        ControlTlAplVersion(False)
                        ControlTlEnabled(False, False)
                        err = MSG_ERR_CONNECT ' connection error
                        GoTo L1
                    End If

                Case "Disconnect"
                    If DisconnectTarget() Then
                        ControlEnabledCheckBox(False, False, False, False, False, False)
                        ControlEnabledBtn(True, False, True)
                        ControlEnabledSubBtn(False, False, False, False, False, False)
                        ControlTlBootVersion(False)
                        ControlTlAplVersion(False)
                        ControlTlEnabled(False, False)
                    Else
                        ' A failed disconnect still leaves the form in the disconnected state
                        ' before the error is reported.
                        ControlEnabledCheckBox(False, False, False, False, False, False)
                        ControlEnabledBtn(True, False, True)
                        ControlEnabledSubBtn(False, False, False, False, False, False)
                        ControlTlBootVersion(False)
                        ControlTlAplVersion(False)
                        ControlTlEnabled(False, False)
                        err = MSG_ERR_DISCONNECT 'Disconnection error
                        GoTo L1
                    End If
                Case Else
            End Select
            ' Returning here on success skips L1, so no message is shown.
            Return
        End If
L1:
        SubMsg(err)
        Return

    End Sub

    ''' <summary>
    ''' Failures before boot entry go to L0, which only shows the message; failures from boot entry
    ''' onward, and any runtime error, go to L2, which also restores the buttons and hides the
    ''' progress bar.
    ''' </summary>
    Public Sub Btn_Update_Job()
        Dim err As Integer
        Dim readFilePath As T_FILE_PATH = Nothing
        Dim buf As String = Nothing

        On Error GoTo L2

        ' チェック
        If GuiType = GUI_TYPE_SERVICE Then
            ' Address and port are checked only in the service GUI, the only mode in which this
            ' method opens the connection itself.
            If Not CheckIPAddress(FrmMain.MaskedTxtIP.Text) Then
                err = MSG_ERR_IPADDRESS
                GoTo L0
            ElseIf Not CheckPortNo(FrmMain.MaskedTxtPortNo.Text) Then
                err = MSG_ERR_PORTNO
                GoTo L0
            End If
        End If

        If Not CheckFilePath(FrmMain.LblReadPath.Text) Then
            err = MSG_WARNING_FILEPATH
            GoTo L0
        End If

        ' The Zalmenex targets need no package check at this point; their file paths are resolved
        ' later.
        Select Case (Target)
            Case TARGET_ZALMENEX_R01D, TARGET_ZALMENEX_R02D, TARGET_ZALMENEX_R02DN, TARGET_ZALMENEX_R03D
                ' Nothing
            Case TARGET_RMU_01
                ' For TARGET_RMU_01, readFilePath is passed to CheckPackage here, and GetReadFilePath
                ' further down is not called for that target.
                If Not CheckPackage(FrmMain.LblReadPath.Text, readFilePath) Then
                    ' not file
                    err = MSG_WARNING_PACKAGE
                    GoTo L0
                End If
            Case Else
                ' Nothing
        End Select

        ' At least one update item must be ticked; otherwise the warning is shown and no control
        ' has been changed yet.
        If Not IsAnyChecked() Then
            ' erro
            err = MSG_WARNING_NOCHECK
            GoTo L0
        Else
            ' コントロール
            ControlEnabledCheckBox(False, False, False, False, False, False)
            ' From here the form is locked for the update: inputs and sub buttons are disabled,
            ' the main buttons hidden and the progress bar shown.
            ControlEnabledComboBox(False)
            ControlEnabledSubBtn(False, False, False, False, False, False)
            ControlVisibleBtn(False, False, False)
            ControlTlBootVersion(False)
            ControlTlAplVersion(False)
            ControlVisibleProgressBar(True)
            If GuiType = GUI_TYPE_SERVICE Then
                FrmMain.BtnWriteSerialNo.Enabled = False
                FrmMain.TxtSerialNo.Enabled = False
                ' If the connection fails, the lock is undone here before jumping, because L0
                ' restores no controls.
                If Not ConnectTarget() Then
                    ControlEnabledCheckBox(True, True, True, True, True, True)
                    ControlEnabledComboBox(True)
                    ControlEnabledSubBtn(True, True, True, True, True, True)
                    ControlVisibleBtn(False, True, True)
                    ControlTlBootVersion(True)
                    ControlTlAplVersion(True)
                    ControlVisibleProgressBar(False)
                    FrmMain.BtnWriteSerialNo.Enabled = True
                    FrmMain.TxtSerialNo.Enabled = True
                    err = MSG_ERR_CONNECT ' connection error
                    GoTo L0
                End If
            End If
        End If

        ' In debug test mode the selection is forced to the main CPU image only, overriding what
        ' the user ticked.
        If DebugUpdateTest Then
            FrmMain.ChkMainCPU.Checked = True
            FrmMain.ChkChPlan.Checked = False
            FrmMain.ChkFPGA.Checked = False
            FrmMain.ChkRmCPU.Checked = False
        End If

        ' choose updaye file path
        Select Case (Target)
            Case TARGET_ZALMENEX_R01D, TARGET_ZALMENEX_R02D, TARGET_ZALMENEX_R02DN, TARGET_ZALMENEX_R03D
                ' readFilePath and the channel plan text buf are filled here only for Zalmenex
                ' targets; for TARGET_RMU_01 buf stays Nothing.
                readFilePath = GetReadFilePath()
                buf = SetChPlan(readFilePath)
            Case TARGET_RMU_01
                ' Nothing
            Case Else
                ' Nothing
        End Select

        ' CheckTarget runs before the boot-loader entry request is sent; on failure the form is
        ' unlocked and the link closed here, since L0 only shows the message.
        If Not CheckTarget() Then
            ControlEnabledCheckBox(True, True, True, True, True, True)
            ControlEnabledComboBox(True)
            ControlEnabledSubBtn(True, True, True, True, True, True)
            If GuiType = GUI_TYPE_SERVICE Then
                ControlVisibleBtn(False, True, True)
                FrmMain.BtnWriteSerialNo.Enabled = True
                FrmMain.TxtSerialNo.Enabled = True
            Else
                ControlVisibleBtn(True, True, True)
            End If
            ControlTlBootVersion(True)
            ControlVisibleProgressBar(False)
            DisconnectTarget()
            ' The same code Btn_Write_SerialNo_Job uses when its connection request fails.
            err = MSG_ERR_TARGET ' "Wrong product version information file error"
            GoTo L0
        End If

        ' BootEntryJob leaves the target reconnected, which every write below relies on; from this
        ' point errors go to L2.
        If Not BootEntryJob() Then
            err = MSG_ERR_BOOT_ENTER
            GoTo L2
        End If

        ' Images are written in a fixed order: main CPU, channel plan, FPGA, RM CPU. The first
        ' failure jumps to L2, so later images are skipped and RebootJob is never called.
        If IsChecked(TYPE_MAIN_CPU) Then
            If Not Update_MainCPU(readFilePath.mainCpu) Then
                err = MSG_ERR_UPDATE_MAIN_CPU ' update ERROR
                GoTo L2
            End If
        End If

        Select Case (Target)
            Case TARGET_ZALMENEX_R01D, TARGET_ZALMENEX_R02D, TARGET_ZALMENEX_R02DN, TARGET_ZALMENEX_R03D
                ' The channel plan is written only for Zalmenex targets, using the text buf
                ' prepared by SetChPlan.
                If IsChecked(TYPE_CH_PLAN) Then
                    If Not Update_Ch_Plan(buf) Then
                        err = MSG_ERR_UPDATE_CH_PLAN 'update error
                        GoTo L2
                    End If
                End If
        End Select

        ' TARGET_RMU_01 has no case here, so its FPGA is never written even when box 2 is ticked.
        Select Case (Target)
            ' R01D, R02D and R02DN write a single FPGA image; R03D has its own case below.
            Case TARGET_ZALMENEX_R01D, TARGET_ZALMENEX_R02D, TARGET_ZALMENEX_R02DN
                If IsChecked(TYPE_FPGA) Then
                    If Not Update_FPGA(readFilePath.fpga) Then
                        err = MSG_ERR_UPDATE_FPGA 'update error
                        GoTo L2
                    End If
                End If
            ' TARGET_ZALMENEX_R03D has two configuration flashes. Each must be selected before its own image is
            ' written: fpga goes to flash 1 and fpga2 to flash 2. A failure at any of the four
            ' steps reports &H102.
            Case TARGET_ZALMENEX_R03D
                If IsChecked(TYPE_FPGA) Then
                    'config1
                    If Not Select_Config_Flash(CFG_FLASH_A) Then
                        err = MSG_ERR_UPDATE_FPGA ' update error
                        GoTo L2
                    End If
                    If Not Update_FPGA(readFilePath.fpga) Then
                        err = MSG_ERR_UPDATE_FPGA 'update error
                        GoTo L2
                    End If
                    'config2
                    If Not Select_Config_Flash(CFG_FLASH_B) Then
                        err = MSG_ERR_UPDATE_FPGA ' update error
                        GoTo L2
                    End If
                    If Not Update_FPGA(readFilePath.fpga2) Then
                        err = MSG_ERR_UPDATE_FPGA 'update error
                        GoTo L2
                    End If
                End If
        End Select

        ' The RM CPU image is written for any target whenever its box is ticked.
        If IsChecked(TYPE_RM_CPU) Then
            If Not Update_Rm_CPU(readFilePath.rmCpu) Then
                err = MSG_ERR_UPDATE_RM_CPU 'update error
                GoTo L2
            End If
        End If

        ' RebootJob disconnects and does not reconnect, so the final state set below is the
        ' disconnected one.
        If Not RebootJob() Then
            err = MSG_ERR_REBOOT
            GoTo L2
        End If


        ' In the final layout the normal GUI shows all three main buttons and the service GUI only
        ' Exit; Update stays disabled except in debug test mode, where all main buttons are forced
        ' visible and enabled for a repeat run.
        If GuiType = GUI_TYPE_NORMAL Then
            ControlVisibleBtn(True, True, True)
        Else
            ControlVisibleBtn(False, False, True)
        End If
        If DebugUpdateTest Then
            ControlVisibleBtn(True, True, True)
            ControlEnabledBtn(True, True, True)
        Else
            ControlEnabledBtn(True, False, True)
        End If
        ControlEnabledSubBtn(False, False, False, False, False, False)
        ControlEnabledComboBox(True)
        ControlVisibleProgressBar(False)
        PutProgressBarMsg("")
        ControlEnabledCheckBox(False, False, False, False, False, False)
        If GuiType = GUI_TYPE_NORMAL Then
            ControlTlBootVersion(False)
        Else
            FrmMain.BtnWriteSerialNo.Enabled = True
            FrmMain.TxtSerialNo.Enabled = True
            ControlTlBootVersion(True)
        End If
        ControlTlAplVersion(False)
        ControlTlEnabled(False, False)
        ' The display mode and form width go back to their initial values.
        DispInfo = DISP_NORMAL
        ControlFormWidth(WIDTH_INIT)

        ' Debug test mode returns without the completion message.
        If DebugUpdateTest Then
            Return
        End If

        SubMsg(MSG_COMPLETE) 'update complete
        Return

' L0 serves the input and connection errors; it shows the message and leaves the controls as they
' were at the jump.
L0:
        SubMsg(err)
        Return
' L2 re-enables the sub buttons and combo box and hides the progress bar, but leaves the check
' boxes disabled; the message is suppressed in debug test mode.
L2:
        If GuiType = GUI_TYPE_NORMAL Then
            ControlVisibleBtn(True, True, True)
        Else
            FrmMain.BtnWriteSerialNo.Enabled = True
            FrmMain.TxtSerialNo.Enabled = True
            ControlVisibleBtn(False, True, True)
        End If
        ControlEnabledBtn(True, False, True)
        ControlEnabledSubBtn(True, True, True, True, True, True)
        ControlEnabledComboBox(True)
        ControlVisibleProgressBar(False)
        PutProgressBarMsg("")
        If Not DebugUpdateTest Then
            SubMsg(err)
        End If
        Return
    End Sub

    '###############################
    ' return:TRUE success
    '       FALSE NG
    '###############################
    Public Function BootEntryJob() As Boolean

        On Error GoTo L1

        ' The main buttons are hidden and the progress bar reset to 0 in marquee style; on failure
        ' it returns False without restoring them, leaving that to the caller's L2.
        ControlVisibleBtn(False, False, False)
        ControlVisibleProgressBar(True)
        SetProgressBarValue(0)
        ControlBarStyleProgressBar(STYLE_MARQUEE)

        PutProgressBarMsg("Entring to boot loader mode ...")
        If Not CmdMainCpuEnterSelfProgram() Then
            ' bootloader entry command request
            Return False
        End If
        ' Each step must succeed before the next: entry request, disconnect, wait, reconnect. Any
        ' failed step or runtime error returns False.
        If Not DisconnectTarget() Then
            Return False
        End If
        ' The WAIT_9SEC pause sits between disconnect and reconnect, and ConnectTarget is tried
        ' only once after it.
        SoftWait(WAIT_9SEC)
        If Not ConnectTarget() Then
            Return False
        End If
        Return True
L1:
        Return False
    End Function

    '###############################
    ' return:TRUE success
    '       FALSE NG
    '###############################
    Public Function RebootJob() As Boolean


        On Error GoTo L1

        ControlVisibleBtn(False, False, False)
        ControlVisibleProgressBar(True)
        SetProgressBarValue(0)
        ControlBarStyleProgressBar(STYLE_MARQUEE)

        PutProgressBarMsg("Now reseting  ...")
        If Not CmdMainCpuRebootRequest() Then
            ' reset command request
            Return False
        End If
        ' Unlike BootEntryJob this does not reconnect; after the WAIT_3SEC pause the link stays
        ' closed.
        If Not DisconnectTarget() Then
            Return False
        End If
        SoftWait(WAIT_3SEC)
        Return True
L1:
        Return False
    End Function


    Public Sub Btn_Exit_Job()

        ' When connected in DISP_DEBUG mode, Tl_Return_Job runs before the form closes.
        If IsConnect() Then
            If (DispInfo = DISP_DEBUG) Then
                Tl_Return_Job()
            End If
        End If

        ' The End statement after Close terminates the whole application at once.
        FrmMain.Close()

        End
    End Sub

    Public Sub InitBtn()
        FrmMain.BtnConnect.Text = "Connect"

        ' In the normal GUI Update starts disabled until the connect job enables it; in the
        ' service GUI Connect is hidden and Update enabled, because Btn_Update_Job connects by
        ' itself in that mode.
        If GuiType = GUI_TYPE_NORMAL Then
            FrmMain.BtnConnect.Visible = True
        Else
            FrmMain.BtnConnect.Visible = False
        End If

        If GuiType = GUI_TYPE_NORMAL Then
            FrmMain.BtnUpdate.Enabled = False
        Else
            FrmMain.BtnUpdate.Enabled = True
        End If

        FrmMain.BtnExit.Enabled = True
    End Sub

    ''' <summary>
    ''' Flags are in the order Connect, Update, Exit; ControlVisibleBtn takes the same order.
    ''' </summary>
    Public Sub ControlEnabledBtn(ByVal bConnect As Boolean, ByVal bUpdate As Boolean, ByVal bExit As Boolean)
        FrmMain.BtnConnect.Enabled = bConnect
        FrmMain.BtnUpdate.Enabled = bUpdate
        FrmMain.BtnExit.Enabled = bExit
    End Sub

    Public Sub ControlVisibleBtn(ByVal bConnect As Boolean, ByVal bUpdate As Boolean, ByVal bExit As Boolean)
        FrmMain.BtnConnect.Visible = bConnect
        FrmMain.BtnUpdate.Visible = bUpdate
        FrmMain.BtnExit.Visible = bExit
    End Sub

    '########################################
    ' main CPUのEEPROM Read
    '########################################
    Public Sub Btn_MainCpuEepRead_Job()
        Dim data As T_DATA
        ' ReDim data.data(7) gives eight bytes, indices 0 to 7, matching the eight text boxes
        ' filled below.
        ReDim data.data(7)

        On Error GoTo L0

        ' The address box is read as hex: "1A" becomes CInt("&H1A") = 26. Text that is not hex
        ' raises an error, and On Error sends it to L0, which shows "Read NG!!".
        data.address = CInt("&H" & FrmMain.TxtMainCpuEepAddress.Text)

        ' message
        PutSubLblMsg(LBL_MAINCPU_EEPROM, "Now Reading...")


        If Not CmdTestReadCpuEepromPage(data) Then
            ' error
            GoTo L0
        End If

        ' Each byte is shown as two upper-case hex digits, so 10 becomes "0A".
        FrmMain.TxtMainCpuEepData0.Text = data.data(0).ToString("X2")
        FrmMain.TxtMainCpuEepData1.Text = data.data(1).ToString("X2")
        FrmMain.TxtMainCpuEepData2.Text = data.data(2).ToString("X2")
        FrmMain.TxtMainCpuEepData3.Text = data.data(3).ToString("X2")

        FrmMain.TxtMainCpuEepData4.Text = data.data(4).ToString("X2")
        FrmMain.TxtMainCpuEepData5.Text = data.data(5).ToString("X2")
        FrmMain.TxtMainCpuEepData6.Text = data.data(6).ToString("X2")
        FrmMain.TxtMainCpuEepData7.Text = data.data(7).ToString("X2")


        ' message
        PutSubLblMsg(LBL_MAINCPU_EEPROM, "Read OK!!")
        Return

L0:
        ' message
        PutSubLblMsg(LBL_MAINCPU_EEPROM, "Read NG!!")
    End Sub

    '########################################
    ' main CPUのEEPROM Write
    '########################################
    Public Sub Btn_MainCpuEepWrite_Job()
        Dim data As T_DATA
        ReDim data.data(7)

        On Error GoTo L0


        data.address = CInt("&H" & FrmMain.TxtMainCpuEepAddress.Text)

        ' Each data box must hold hex from 00 to FF; "100" gives 256, which CByte rejects with an
        ' overflow, so the job jumps to L0 before anything is sent.
        data.data(0) = CByte("&H" & FrmMain.TxtMainCpuEepData0.Text)
        data.data(1) = CByte("&H" & FrmMain.TxtMainCpuEepData1.Text)
        data.data(2) = CByte("&H" & FrmMain.TxtMainCpuEepData2.Text)
        data.data(3) = CByte("&H" & FrmMain.TxtMainCpuEepData3.Text)

        data.data(4) = CByte("&H" & FrmMain.TxtMainCpuEepData4.Text)
        data.data(5) = CByte("&H" & FrmMain.TxtMainCpuEepData5.Text)
        data.data(6) = CByte("&H" & FrmMain.TxtMainCpuEepData6.Text)
        data.data(7) = CByte("&H" & FrmMain.TxtMainCpuEepData7.Text)


        ' message
        PutSubLblMsg(LBL_MAINCPU_EEPROM, "Now Writing...")

        If Not CmdTestWriteCpuEepromPage(data) Then
            ' error
            GoTo L0
        End If

        ' message
        PutSubLblMsg(LBL_MAINCPU_EEPROM, "Write OK!!")
        Return

L0:
        ' message
        PutSubLblMsg(LBL_MAINCPU_EEPROM, "Write NG!!")
    End Sub

    '########################################
    ' RM CPUのEEPROM Read
    '########################################
    Public Sub Btn_RmEepRead_Job()
        Dim data As T_DATA
        ReDim data.data(7)

        On Error GoTo L0

        data.address = CInt("&H" & FrmMain.TxtRmEepAddress.Text)

        ' message
        PutSubLblMsg(LBL_RMCPU_EEPROM, "Now Reading...")
        ' Same flow as the main CPU read, but through CmdRmEepromPageRead and the RM text boxes
        ' and label.
        If Not CmdRmEepromPageRead(data) Then
            GoTo L0
        End If


        FrmMain.TxtRmEepData0.Text = data.data(0).ToString("X2")
        FrmMain.TxtRmEepData1.Text = data.data(1).ToString("X2")
        FrmMain.TxtRmEepData2.Text = data.data(2).ToString("X2")
        FrmMain.TxtRmEepData3.Text = data.data(3).ToString("X2")

        FrmMain.TxtRmEepData4.Text = data.data(4).ToString("X2")
        FrmMain.TxtRmEepData5.Text = data.data(5).ToString("X2")
        FrmMain.TxtRmEepData6.Text = data.data(6).ToString("X2")
        FrmMain.TxtRmEepData7.Text = data.data(7).ToString("X2")


        ' message
        PutSubLblMsg(LBL_RMCPU_EEPROM, "Read OK!!")

        Return

L0:
        ' message
        PutSubLblMsg(LBL_RMCPU_EEPROM, "Read NG!!")
    End Sub


    '########################################
    ' RM CPUのEEPROM Write
    '########################################
    Public Sub Btn_RmEepWrite_Job()
        Dim data As T_DATA
        ReDim data.data(7)

        On Error GoTo L0

        data.address = CInt("&H" & FrmMain.TxtRmEepAddress.Text)

        ' As in the main CPU write, every box is parsed before the command, so one bad entry shows
        ' "Write NG!!" and nothing is written.
        data.data(0) = CByte("&H" & FrmMain.TxtRmEepData0.Text)
        data.data(1) = CByte("&H" & FrmMain.TxtRmEepData1.Text)
        data.data(2) = CByte("&H" & FrmMain.TxtRmEepData2.Text)
        data.data(3) = CByte("&H" & FrmMain.TxtRmEepData3.Text)

        data.data(4) = CByte("&H" & FrmMain.TxtRmEepData4.Text)
        data.data(5) = CByte("&H" & FrmMain.TxtRmEepData5.Text)
        data.data(6) = CByte("&H" & FrmMain.TxtRmEepData6.Text)
        data.data(7) = CByte("&H" & FrmMain.TxtRmEepData7.Text)


        ' message
        PutSubLblMsg(LBL_RMCPU_EEPROM, "Now Writing...")

        If Not CmdRmEepromPageWrite(data) Then
            ' error
            GoTo L0
        End If

        ' message
        PutSubLblMsg(LBL_RMCPU_EEPROM, "Write OK!!")

        Return

L0:
        ' message
        PutSubLblMsg(LBL_RMCPU_EEPROM, "Write NG!!")
    End Sub

    '########################################
    ' RM CPUの他情報 Read
    '
    '　　RM CPUのfuse/lock bit Readを行う
    '
    '########################################
    Public Sub Btn_RmOtherRead_Job()
        Dim info As T_RM_INFO

        On Error GoTo L0

        ' message
        PutSubLblMsg(LBL_RM_OTHER, "Now Reading...")

        ' CmdRmFuseLockBitRead fills the four fuse/lock bytes, which are then shown as two-digit
        ' hex.
        If Not CmdRmFuseLockBitRead(info) Then
            GoTo L0
        End If


        FrmMain.TxtRmOtherLock.Text = info.lock.ToString("X2")
        FrmMain.TxtRmOtherExFuse.Text = info.exFuse.ToString("X2")
        FrmMain.TxtRmOtherFuseUpper.Text = info.fuseUpper.ToString("X2")
        FrmMain.TxtRmOtherFuseLower.Text = info.fuseLower.ToString("X2")

        ' message
        PutSubLblMsg(LBL_RM_OTHER, "Read OK!!")
        Return

L0:
        ' message
        PutSubLblMsg(LBL_RM_OTHER, "Read NG!!")

    End Sub

    '########################################
    ' RM CPUの他情報 Write
    '   RM CPUのfuse/lock bit Writeを行う
    '
    '　注：書き換えすると、ロードシェアリング
    '　　　の設定が消えます
    '########################################
    Public Sub Btn_RmOtherWrite_Job()
        Dim info As T_RM_INFO

        On Error GoTo L0

        ' All four boxes are parsed before the label changes, so a bad entry reports "Write NG!!"
        ' without sending anything.
        info.lock = CByte("&H" & FrmMain.TxtRmOtherLock.Text)
        info.exFuse = CByte("&H" & FrmMain.TxtRmOtherExFuse.Text)
        info.fuseUpper = CByte("&H" & FrmMain.TxtRmOtherFuseUpper.Text)
        info.fuseLower = CByte("&H" & FrmMain.TxtRmOtherFuseLower.Text)


        ' message
        PutSubLblMsg(LBL_RM_OTHER, "Now Writing...")

        If Not CmdRmFuseLockBitWrite(info) Then
            GoTo L0
        End If

        ' message
        PutSubLblMsg(LBL_RM_OTHER, "Write OK!!")
        Return

L0:
        ' message
        PutSubLblMsg(LBL_RM_OTHER, "Write NG!!")
    End Sub

    '#############################################################################################
    ' 機能      : シリアルNo設定処理
    ' 返り値    : なし
    '#############################################################################################
    Public Sub Btn_Write_SerialNo_Job()

        Dim data(7) As Byte
        Dim errCode As Integer

        On Error GoTo L0

        ' シリアルNo設定中はテキストボックス書き込み禁止
        ControlReadOnlyTextBox(True, True)
        ' Both the success path and L0 undo this lock, so every exit leaves the serial controls
        ' usable again.
        FrmMain.BtnWriteSerialNo.Enabled = False
        FrmMain.TxtSerialNo.Enabled = False

        ' チェック処理
        ' IPアドレスチェック
        If Not CheckIPAddress(FrmMain.MaskedTxtIP.Text) Then
            ' Only the IP address is checked here; the port box is not consulted by this job.
            errCode = MSG_ERR_IPADDRESS
            GoTo L0
        End If

        ' ログインシーケンス
        If Not CmdUdpConnectionRequest(PACKET_WRITE, data) Then
            ' A failed UDP connection request is reported as MSG_ERR_TARGET, not as a connection
            ' error.
            errCode = MSG_ERR_TARGET
            GoTo L0
        End If

        ' 接続処理
        If Not ConnectTarget_Anki() Then
            ' The TCP connection through ConnectTarget_Anki is opened only after the UDP request
            ' has succeeded.
            errCode = MSG_ERR_CONNECT
            GoTo L0
        End If

        ' set serial
        data(0) = DATA_DUMMY

        ' シリアル設定
        If Not CmdTcpSerialNumberSetting(PACKET_WRITE, data) Then
            ' Before this call data(0) is set to DATA_DUMMY; the other elements keep whatever they
            ' held after the UDP request.
            errCode = MSG_ERR_WRITE_SERIAL
            GoTo L0
        End If

        ControlReadOnlyTextBox(False, False)
        FrmMain.BtnWriteSerialNo.Enabled = True
        FrmMain.TxtSerialNo.Enabled = True

        ' シリアルNo設定完了表示
        SubMsg(MSG_COMPLETE_WRITE_SERIAL)

        Return


L0:

        ' message
        ControlReadOnlyTextBox(False, False)
        FrmMain.BtnWriteSerialNo.Enabled = True
        FrmMain.TxtSerialNo.Enabled = True
        SubMsg(errCode)

    End Sub

#Region "Sub Button"
    ' control sub btn

    Public Sub InitSubBtn()
        ' All six sub buttons start disabled; the connect job enables them once a target is
        ' connected.
        FrmMain.BtnMainCpuEepRead.Enabled = False
        FrmMain.BtnMainCpuEepWrite.Enabled = False
        FrmMain.BtnRmEepRead.Enabled = False
        FrmMain.BtnRmEepWrite.Enabled = False
        FrmMain.BtnRmOtherRead.Enabled = False
        FrmMain.BtnRmOtherWrite.Enabled = False
    End Sub

    Public Sub ControlEnabledSubBtn(ByVal bMainRead As Boolean, ByVal bMainWrite As Boolean, ByVal bRmRead As Boolean, _
                                     ByVal bRmWrite As Boolean, ByVal bOtherRead As Boolean, ByVal bOtherWrite As Boolean)
        ' The flags follow the parameter order: main CPU EEPROM read and write, RM EEPROM read and
        ' write, RM fuse/lock read and write.
        FrmMain.BtnMainCpuEepRead.Enabled = bMainRead
        FrmMain.BtnMainCpuEepWrite.Enabled = bMainWrite
        FrmMain.BtnRmEepRead.Enabled = bRmRead
        FrmMain.BtnRmEepWrite.Enabled = bRmWrite
        FrmMain.BtnRmOtherRead.Enabled = bOtherRead
        FrmMain.BtnRmOtherWrite.Enabled = bOtherWrite
    End Sub


#End Region

End Module
