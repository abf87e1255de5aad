Module modSub

    ''' <summary>
    ''' Firmware paths of the last package accepted from the command line; within this module only
    ''' SetReadFilePath writes it and GetReadFilePath returns it.
    ''' </summary>
    Dim tReadFilePath As modDefine.T_FILE_PATH
    ''' <summary>
    ''' Channel-plan paths in combo-box order. It starts with one slot, and CheckPackage writes the
    ''' slot at the plan count and then adds one, so after n plans there are n+1 slots and the last
    ''' one is empty.
    ''' </summary>
    Dim chPlanFilePath(0) As String
    Public Function CheckIPAddress(ByVal strIP As String) As Boolean
        Dim intFirstIP As Integer
        Dim intSecondIP As Integer
        Dim intThirdIP As Integer
        Dim intFourthIP As Integer

        On Error GoTo exep

        intFirstIP = CInt(Mid(strIP, 1, 3))
        intSecondIP = CInt(Mid(strIP, 5, 3))
        intThirdIP = CInt(Mid(strIP, 9, 3))
        intFourthIP = CInt(Mid(strIP, 13, 3))

        If (intFirstIP <= 255) And (intSecondIP <= 255) And (intThirdIP <= 255) And (intFourthIP <= 255) Then
            Return True
        End If

exep:
        Return False
    End Function
    ''' <summary>
    ''' Accepts any text CInt converts to a value no greater than 65535; text it can't convert, or a
    ''' larger value, reaches the False return at exep.
    ''' </summary>
    Public Function CheckPortNo(ByVal strPortNo As String) As Boolean
        Dim intPortNo As Integer

        On Error GoTo exep

        intPortNo = CInt(strPortNo)
        If intPortNo <= 65535 Then
            Return True
        End If

exep:
        Return False

    End Function
    ''' <summary>
    ''' True for any non-empty text; the path is not looked up on disk, and an empty string falls
    ''' through to the False at exep.
    ''' </summary>
    Public Function CheckFilePath(ByVal strFilePath As String) As Boolean
        On Error GoTo exep

        If strFilePath = "" Then
        Else
            Return True
        End If

exep:
        Return False

    End Function
    ''' <summary>
    ''' Scans the folder's files once with Dir and sorts each name by case-insensitive substring
    ''' against the TargetInfo names for the current Target, writing found paths into ptFileName and
    ''' the result into modDefine.bCheckPackage. Because of the ElseIf chains, a name is claimed by
    ''' the first pattern it contains and by no later one. A repeated match adds to the count again,
    ''' and its path replaces the earlier one. ptFileName keeps whatever was found even when False
    ''' is returned.
    ''' </summary>
    Public Function CheckPackage(ByVal strFilePath As String, ByRef ptFileName As modDefine.T_FILE_PATH) As Boolean

        Dim strFileName As String
        Dim intFileCnt As Integer
        Dim intCpNode As Integer
        Dim intChPlanCnt As Integer
        Dim strChPlan As String

        Dim bMain As Boolean
        Dim bFpga As Boolean
        Dim bRm As Boolean

        Dim ChkResult As Boolean

        intFileCnt = 0
        intChPlanCnt = 0
        strChPlan = ""
        bMain = False
        bFpga = False
        bRm = False

        On Error GoTo exep

        ' The combo box is emptied before the scan so that its items line up with the
        ' chPlanFilePath slots, which are written from index 0 below.
        Call modComboBox.ClrItemComboBox()

        ' Dir with a pattern starts the listing; each later Dir() with no argument returns the
        ' next name, and an empty string ends each loop.
        strFileName = Dir(strFilePath & "\*.*", FileAttribute.Normal)
        Select Case modDefine.Target
            Case modDefine.TARGET_ZALMENEX_R01D
                Do Until strFileName = ""
                    If InStr(1, strFileName, "Channel_Plan_", vbTextCompare) Then
                        ' Length of the plan name, the text between the prefix and the next
                        ' underscore, taking the name to begin with the prefix. For
                        ' Channel_Plan_JP_v1.bin the search starts at 14 and finds the underscore
                        ' at 16, and 16 - 13 - 1 = 2, so Mid takes JP. With no later underscore
                        ' InStr gives 0 and the length is negative, so the file is skipped.
                        intCpNode = InStr((Len("Channel_Plan_") + 1), strFileName, "_", vbTextCompare) - Len("Channel_Plan_") - 1
                        If intCpNode > 0 And intCpNode < Len(strFileName) Then
                            chPlanFilePath(intChPlanCnt) = strFilePath & "\" & strFileName
                            strChPlan = Mid(strFileName, Len("Channel_Plan_") + 1, intCpNode)
                            Call modComboBox.AddItemComboBox(strChPlan)
                            ' Only the first plan found becomes the combo box text.
                            If intChPlanCnt = 0 Then
                                Call modComboBox.SetTextComboBox(strChPlan)
                            End If
                            ' Growing the array after each write keeps one spare slot ready for
                            ' the next plan.
                            ReDim Preserve chPlanFilePath(UBound(chPlanFilePath) + 1)
                            intFileCnt = intFileCnt + 1
                            intChPlanCnt = intChPlanCnt + 1
                        End If
                    ElseIf InStr(1, strFileName, modDefine.TargetInfo.strMainCpu, vbTextCompare) Then
                        bMain = True
                        ptFileName.mainCpu = strFilePath & "\" & strFileName
                        intFileCnt = intFileCnt + 1
                    ElseIf InStr(1, strFileName, modDefine.TargetInfo.strRmCpu, vbTextCompare) Then
                        bRm = True
                        ptFileName.rmCpu = strFilePath & "\" & strFileName
                        intFileCnt = intFileCnt + 1
                    ElseIf InStr(1, strFileName, modDefine.TargetInfo.strFpga, vbTextCompare) Then
                        bFpga = True
                        ptFileName.fpga = strFilePath & "\" & strFileName
                        intFileCnt = intFileCnt + 1
                    End If
                    strFileName = Dir()
                Loop
            Case modDefine.TARGET_ZALMENEX_R02D
                Do Until strFileName = ""
                    If InStr(1, strFileName, "Channel_Plan_", vbTextCompare) Then
                        intCpNode = InStr((Len("Channel_Plan_") + 1), strFileName, "_", vbTextCompare) - Len("Channel_Plan_") - 1
                        If intCpNode > 0 And intCpNode < Len(strFileName) Then
                            chPlanFilePath(intChPlanCnt) = strFilePath & "\" & strFileName
                            strChPlan = Mid(strFileName, Len("Channel_Plan_") + 1, intCpNode)
                            Call modComboBox.AddItemComboBox(strChPlan)
                            If intChPlanCnt = 0 Then
                                Call modComboBox.SetTextComboBox(strChPlan)
                            End If
                            ReDim Preserve chPlanFilePath(UBound(chPlanFilePath) + 1)
                            intFileCnt = intFileCnt + 1
                            intChPlanCnt = intChPlanCnt + 1
                        End If
                    ElseIf InStr(1, strFileName, modDefine.TargetInfo.strMainCpu, vbTextCompare) Then
                        bMain = True
                        ptFileName.mainCpu = strFilePath & "\" & strFileName
                        intFileCnt = intFileCnt + 1
                    ElseIf InStr(1, strFileName, modDefine.TargetInfo.strRmCpu_and_Fpga, vbTextCompare) = 0 Then
                        If InStr(1, strFileName, modDefine.TargetInfo.strRmCpu2, vbTextCompare) Then
                            bRm = True
                            ptFileName.rmCpu = strFilePath & "\" & strFileName
                            intFileCnt = intFileCnt + 1
                        ElseIf InStr(1, strFileName, modDefine.TargetInfo.strFpga2, vbTextCompare) Then
                            bFpga = True
                            ptFileName.fpga = strFilePath & "\" & strFileName
                            intFileCnt = intFileCnt + 1
                        End If
                    End If

                    strFileName = Dir()
                Loop

            ' This target has no channel plans and sets no flags; only the file count decides the
            ' result below.
            Case modDefine.TARGET_RMU_01
                Do Until strFileName = ""
                    If InStr(1, strFileName, modDefine.TargetInfo.strMainCpu, vbTextCompare) Then
                        ptFileName.mainCpu = strFilePath & "\" & strFileName
                        intFileCnt = intFileCnt + 1
                    ElseIf InStr(1, strFileName, modDefine.TargetInfo.strRmCpu, vbTextCompare) Then
                        ptFileName.rmCpu = strFilePath & "\" & strFileName
                        intFileCnt = intFileCnt + 1
                    End If
                    strFileName = Dir()
                Loop

            Case modDefine.TARGET_ZALMENEX_R02DN
                Do Until strFileName = ""
                    If InStr(1, strFileName, "Channel_Plan_", vbTextCompare) Then
                        ' Here the plan name runs up to a square bracket instead of an underscore.
                        ' For Channel_Plan_EU_[v2].bin the bracket is at 17 and 17 - 13 - 1 = 3,
                        ' so Mid gives EU_, and the trailing underscore is dropped to leave EU.
                        intCpNode = InStr((Len("Channel_Plan_") + 1), strFileName, "[", vbTextCompare) - Len("Channel_Plan_") - 1
                        If intCpNode > 0 And intCpNode < Len(strFileName) Then
                            chPlanFilePath(intChPlanCnt) = strFilePath & "\" & strFileName
                            strChPlan = Mid(strFileName, Len("Channel_Plan_") + 1, intCpNode)
                            If Mid(strChPlan, intCpNode, 1) = "_" Then
                                strChPlan = Left(strChPlan, intCpNode - 1)
                            End If
                            Call modComboBox.AddItemComboBox(strChPlan)
                            If intChPlanCnt = 0 Then
                                Call modComboBox.SetTextComboBox(strChPlan)
                            End If
                            ReDim Preserve chPlanFilePath(UBound(chPlanFilePath) + 1)
                            intFileCnt = intFileCnt + 1
                            intChPlanCnt = intChPlanCnt + 1
                        End If
                    ElseIf InStr(1, strFileName, modDefine.TargetInfo.strMainCpu, vbTextCompare) Then
                        bMain = True
                        ptFileName.mainCpu = strFilePath & "\" & strFileName
                        intFileCnt = intFileCnt + 1
                    ElseIf InStr(1, strFileName, modDefine.TargetInfo.strRmCpu, vbTextCompare) Then
                        bRm = True
                        ptFileName.rmCpu = strFilePath & "\" & strFileName
                        intFileCnt = intFileCnt + 1
                    ElseIf InStr(1, strFileName, modDefine.TargetInfo.strFpga, vbTextCompare) Then
                        bFpga = True
                        ptFileName.fpga = strFilePath & "\" & strFileName
                        intFileCnt = intFileCnt + 1
                    End If

                    strFileName = Dir()
                Loop

            Case modDefine.TARGET_ZALMENEX_R03D

                Do Until strFileName = ""
                    If InStr(1, strFileName, "Channel_Plan_", vbTextCompare) Then
                        intCpNode = InStr((Len("Channel_Plan_") + 1), strFileName, "[", vbTextCompare) - Len("Channel_Plan_") - 1
                        If intCpNode > 0 And intCpNode < Len(strFileName) Then
                            chPlanFilePath(intChPlanCnt) = strFilePath & "\" & strFileName
                            strChPlan = Mid(strFileName, Len("Channel_Plan_") + 1, intCpNode)
                            If Mid(strChPlan, intCpNode, 1) = "_" Then
                                strChPlan = Left(strChPlan, intCpNode - 1)
                            End If
                            Call modComboBox.AddItemComboBox(strChPlan)
                            If intChPlanCnt = 0 Then
                                Call modComboBox.SetTextComboBox(strChPlan)
                            End If
                            ReDim Preserve chPlanFilePath(UBound(chPlanFilePath) + 1)
                            intFileCnt = intFileCnt + 1
                            intChPlanCnt = intChPlanCnt + 1
                        End If
                    ElseIf InStr(1, strFileName, modDefine.TargetInfo.strMainCpu, vbTextCompare) Then
                        bMain = True
                        ptFileName.mainCpu = strFilePath & "\" & strFileName
                        intFileCnt = intFileCnt + 1
                    ElseIf InStr(1, strFileName, modDefine.TargetInfo.strRmCpu, vbTextCompare) Then
                        bRm = True
                        ptFileName.rmCpu = strFilePath & "\" & strFileName
                        intFileCnt = intFileCnt + 1
                    ElseIf InStr(1, strFileName, modDefine.TargetInfo.strFpga, vbTextCompare) Then
                        bFpga = True
                        ptFileName.fpga = strFilePath & "\" & strFileName
                        intFileCnt = intFileCnt + 1
                    ElseIf InStr(1, strFileName, modDefine.TargetInfo.strFpga2, vbTextCompare) Then
                        bFpga = True
                        ptFileName.fpga2 = strFilePath & "\" & strFileName
                        intFileCnt = intFileCnt + 1
                    End If

                    strFileName = Dir()
                Loop

        End Select

        Select Case modDefine.Target
            Case modDefine.TARGET_ZALMENEX_R01D, modDefine.TARGET_ZALMENEX_R02D, modDefine.TARGET_ZALMENEX_R02DN, modDefine.TARGET_ZALMENEX_R03D
                ' These targets need at least intFileNum matched files, at least one channel plan,
                ' and a main CPU, FPGA and RM CPU file; any shortfall falls through to exep.
                If intFileCnt >= modDefine.TargetInfo.intFileNum And intChPlanCnt <> 0 Then
                    If bMain = True Then
                        If bFpga = True Then
                            If bRm = True Then
                                ChkResult = True
                                modDefine.bCheckPackage = True
                                Return ChkResult
                            End If
                        End If
                    End If
                End If

            Case modDefine.TARGET_RMU_01
                ' Here the count must equal intFileNum exactly, so an extra matching file fails
                ' the check just as a missing one does.
                If intFileCnt = modDefine.TargetInfo.intFileNum Then
                    ChkResult = True
                    modDefine.bCheckPackage = True
                    Return ChkResult
                End If

        End Select
' Reached by a failed check, by any runtime error such as an unreadable folder, and by a Target
' that matches no Case.
exep:
        ChkResult = False
        modDefine.bCheckPackage = False
        Return ChkResult

    End Function
    Public Function GetReadFilePath() As modDefine.T_FILE_PATH
        GetReadFilePath = tReadFilePath
    End Function
    Public Sub SetReadFilePath(ByVal tFilePath As modDefine.T_FILE_PATH)
        tReadFilePath = tFilePath
    End Sub
    ''' <summary>
    ''' Ignores tFilePath and returns the plan path at the combo box's selected index, relying on
    ''' CheckPackage having added items and paths in the same order. With nothing selected the index
    ''' is -1 and the array access throws, since there is no handler here.
    ''' </summary>
    Public Function SetChPlan(ByVal tFilePath As modDefine.T_FILE_PATH) As String
        Dim strChPlanPath As String = ""
        Dim intIndex As Integer
        intIndex = FrmMain.CmbbxChPlan.SelectedIndex
        strChPlanPath = chPlanFilePath(intIndex)
        Return strChPlanPath
    End Function
    Public Function TrimStrIp(ByVal strIP As String) As String

        Dim strNewIP As String = ""
        Dim strFirstIP As String
        Dim strSecondIP As String
        Dim strThirdIP As String
        Dim strFourthIP As String

        strFirstIP = Mid(strIP, 1, 3)
        strSecondIP = Mid(strIP, 5, 3)
        strThirdIP = Mid(strIP, 9, 3)
        strFourthIP = Mid(strIP, 13, 3)

        strFirstIP = CInt(strFirstIP)
        strSecondIP = CInt(strSecondIP)
        strThirdIP = CInt(strThirdIP)
        strFourthIP = CInt(strFourthIP)

        strNewIP = strFirstIP & "." & strSecondIP & "." & strThirdIP & "." & strFourthIP

        Return strNewIP

    End Function

    ''' <summary>
    ''' Sets the title and which controls are shown from Target, GuiType and DebugUpdateTest, then
    ''' resets the width to WIDTH_INIT.
    ''' </summary>
    Public Sub InitForm()
        Dim strTiltle As String

        ' The longer title is used only for this target on KIBAN_GENRI boards.
        If (modDefine.Target = modDefine.TARGET_ZALMENEX_R02DN) And (modDefine.KibanType = modDefine.KIBAN_GENRI) Then
            strTiltle = modDefine.TargetInfo.strTarget & " Updater for 原理試作基板"
        Else
            strTiltle = modDefine.TargetInfo.strTarget & " Updater"
        End If

        Select Case modDefine.Target
            ' The channel-plan targets keep every control. RMU_01 hides the plan and FPGA choices,
            ' in line with CheckPackage, which looks for neither for that target.
            Case modDefine.TARGET_ZALMENEX_R01D, modDefine.TARGET_ZALMENEX_R02D, modDefine.TARGET_ZALMENEX_R02DN, modDefine.TARGET_ZALMENEX_R03D
            Case modDefine.TARGET_RMU_01
                FrmMain.ChkChPlan.Visible = False
                FrmMain.ChkFPGA.Visible = False
                FrmMain.LblChPlan.Visible = False
                FrmMain.CmbbxChPlan.Visible = False

        End Select

        ' The service GUI drops the debug menu and the manual connect controls; every other GUI
        ' type hides the serial-number controls instead.
        If modDefine.GuiType = modDefine.GUI_TYPE_SERVICE Then
            FrmMain.DebugToolStripMenuItem.Visible = False
            FrmMain.LblPort.Visible = False
            FrmMain.MaskedTxtPortNo.Visible = False
            FrmMain.BtnConnect.Visible = False
        Else
            FrmMain.LblSerial.Visible = False
            FrmMain.TxtSerialNo.Visible = False
            FrmMain.BtnWriteSerialNo.Visible = False
        End If

        If modDefine.DebugUpdateTest = True Then
            FrmMain.ChkUpdateLoop.Visible = True
            FrmMain.TxtLoopNum.Visible = True
        Else
            FrmMain.ChkUpdateLoop.Visible = False
            FrmMain.TxtLoopNum.Visible = False
        End If

        FrmMain.Text = strTiltle
        FrmMain.Width = modDefine.WIDTH_INIT

    End Sub
    ''' <summary>
    ''' Only in the service GUI are the form height and the serial, progress and button positions
    ''' changed, and only with DebugUpdateTest are the loop controls moved; otherwise the positions
    ''' are left as they are.
    ''' </summary>
    Public Sub InitPos()

        Dim lblSerial_Pos As New Point(222, 74)
        Dim txtSerialNo_Pos As New Point(289, 69)
        Dim BtnWriteSerialNo_Pos As New Point(343, 70)
        Dim lblProgress_Pos As New Point(222, 131)
        Dim btnUpdate_Pos As New Point(224, 160)
        Dim btnExit_Pos As New Point(343, 160)
        Dim ProgressBar1_Pos As New Point(224, 162)

        Dim chkUpdateLoop_Pos As New Point(222, 111)
        Dim txtLoopNum_Pos As New Point(343, 111)

        If modDefine.GuiType = modDefine.GUI_TYPE_SERVICE Then
            FrmMain.Height = modDefine.HEIGHT_SERVICE
            FrmMain.BtnConnect.Visible = False
            FrmMain.LblSerial.Location = lblSerial_Pos
            FrmMain.TxtSerialNo.Location = txtSerialNo_Pos
            FrmMain.BtnWriteSerialNo.Location = BtnWriteSerialNo_Pos
            FrmMain.LblProgress.Location = lblProgress_Pos
            FrmMain.BtnUpdate.Location = btnUpdate_Pos
            FrmMain.BtnExit.Location = btnExit_Pos
            FrmMain.ProgressBar1.Location = ProgressBar1_Pos
        End If

        If modDefine.DebugUpdateTest = True Then
            FrmMain.ChkUpdateLoop.Location = chkUpdateLoop_Pos
            FrmMain.TxtLoopNum.Location = txtLoopNum_Pos
        End If

    End Sub
    Public Sub InitDisp()
        modDefine.DispInfo = modDefine.DISP_NORMAL
    End Sub
    Public Sub ControlFormWidth(ByVal wid As Integer)
        FrmMain.Width = wid
    End Sub
    ''' <summary>
    ''' Reads "/d &lt;folder&gt;", "/c &lt;plan&gt;" and "/p &lt;ip&gt;". The arguments after the
    ''' program path are split on "/", so element 0 is what stands before the first option, and a "/"
    ''' inside a value splits it. Options run in order, so /d must come before /c: /c searches the plan
    ''' list that /d fills.
    ''' </summary>
    Public Sub GetCommandLine()
        ' Joining from index 1 skips the program path, and the leading space keeps element 0
        ' non-empty. For /d "C:\pkg" /c JP the split gives a single space, then d "C:\pkg" with a
        ' trailing space, then c JP, so element 0 matches no option. With no arguments the only
        ' element is the single space.
        Dim strArray() As String = (" " & String.Join(" ", Environment.GetCommandLineArgs(), 1, Environment.GetCommandLineArgs().Length - 1)).Split("/")
        Dim iCounter As Short
        Dim strData As String
        Dim strChPlan As String
        Dim intChPlanNo As Integer
        Dim m_intChPlanIndex As Short
        Dim strIPAddrSec(3) As String
        Dim intDotIndex As Integer
        Dim strIpAddr As String
        Dim strParam As String
        Dim m_strFilePath As modDefine.T_FILE_PATH
        Dim bRet As Boolean

        m_strFilePath = New modDefine.T_FILE_PATH
        ' &HFF stands for no plan found; it is set once, before the loop.
        intChPlanNo = &HFF
        bRet = False

        For iCounter = 0 To UBound(strArray)
            ' The first character picks the option, and Substring(2) skips it and the one
            ' separator after it; quotes are turned into spaces and trimmed off.
            strParam = strArray(iCounter).Substring(0, 1)

            If strParam = "d" Then
                strData = Trim(strArray(iCounter).Substring(2, strArray(iCounter).Length - 2))
                strData = Trim(strData.Replace(Chr(34), " "))
                ' CheckPackage appends \*.* and \name to this text, so the paths it builds contain
                ' a doubled backslash.
                If strData.EndsWith("\") = False Then strData = strData & "\"
                FrmMain.LblReadPath.Text = strData
                Select Case modDefine.Target
                    Case modDefine.TARGET_ZALMENEX_R01D, modDefine.TARGET_ZALMENEX_R02D, modDefine.TARGET_ZALMENEX_R02DN, modDefine.TARGET_ZALMENEX_R03D
                        ' Paths are stored even when there is no connection; the buttons are
                        ' enabled only when both the package check and the connection test
                        ' succeed.
                        If modSub.CheckPackage(FrmMain.LblReadPath.Text, m_strFilePath) = True Then
                            bRet = modEthernet.IsConnect()
                            If bRet = True Then
                                Call modBtn.ControlEnabledBtn(True, True, True)
                            End If
                            Call modSub.SetReadFilePath(m_strFilePath)
                        Else
                            Call modBtn.ControlEnabledBtn(True, False, True)
                            Call modMsg.SubMsg(modDefine.MSG_WARNING_PACKAGE)
                        End If

                    Case modDefine.TARGET_RMU_01
                        ' nop

                End Select
            ElseIf strParam = "c" Then
                strChPlan = Trim(strArray(iCounter).Substring(2, strArray(iCounter).Length - 2))
                strChPlan = Trim(strChPlan.Replace(Chr(34), " "))
                ' The last slot is skipped because CheckPackage always leaves it empty. The match
                ' is case-insensitive and can fall anywhere in the full path, so the first path
                ' containing the text wins, and its index selects the same plan in the combo box.
                For m_intChPlanIndex = 0 To UBound(chPlanFilePath) - 1
                    If InStr(chPlanFilePath(m_intChPlanIndex), strChPlan, vbTextCompare) <> 0 Then
                        intChPlanNo = m_intChPlanIndex
                        Exit For
                    End If
                Next
                If intChPlanNo <> &HFF Then
                    FrmMain.CmbbxChPlan.SelectedIndex = intChPlanNo
                    Call modComboBox.ControlEnabledComboBox(False)
                End If
            ElseIf strParam = "p" Then
                strIpAddr = Trim(strArray(iCounter).Substring(2, strArray(iCounter).Length - 2))
                strIpAddr = Trim(strIpAddr.Replace(Chr(34), " "))

                For m_intChPlanIndex = 0 To 3
                    If m_intChPlanIndex = 3 Then
                        strIPAddrSec(m_intChPlanIndex) = Left(strIpAddr, Len(strIpAddr))
                        Exit For
                    End If
                    intDotIndex = strIpAddr.IndexOf(".")
                    strIPAddrSec(m_intChPlanIndex) = Left(strIpAddr, intDotIndex)
                    strIpAddr = Mid(strIpAddr, intDotIndex + 2, Len(strIpAddr) - intDotIndex)
                Next

                strIpAddr = ""
                For m_intChPlanIndex = 0 To 3
                    strIpAddr = strIpAddr & CInt(strIPAddrSec(m_intChPlanIndex)).ToString("D3")
                    If m_intChPlanIndex <> 3 Then strIpAddr = strIpAddr & "."
                Next
                FrmMain.MaskedTxtIP.Text = strIpAddr
                ' With the address set, the connect button's job runs, every update item is
                ' checked, and then the check boxes are locked.
                Call modBtn.Btn_Connect_Disconnect_Job()
                Call modBtn.ControlEnabledBtn(False, True, True)

                FrmMain.ChkAllCheck.Checked = True
                Call modCheckBox.CheckBox_All_Check_Job()
                Call modCheckBox.ControlEnabledCheckBox(False, False, False, False, False, False)
            End If

        Next

    End Sub
    ''' <summary>
    ''' Resets the modTimer count and pumps window messages until the count reaches waitSec, so the
    ''' form keeps responding during the wait; the unit is whatever modTimer counts in. A zero or
    ''' negative waitSec still runs one DoEvents pass.
    ''' </summary>
    Public Sub SoftWait(ByVal waitSec As Integer)
        Call modTimer.ClrTimWait()
        Do
            My.Application.DoEvents()
        Loop Until (waitSec <= modTimer.GetTimWait())
    End Sub
    ''' <summary>
    ''' Asks the main CPU for its boot version, reads the first 16 of the 17 returned bytes as
    ''' characters, and returns True only if characters 12 and 13 are RX. A failed command returns
    ''' False without reading the buffer.
    ''' </summary>
    Public Function CheckTarget() As Boolean
        Dim rcvData(16) As Byte
        Dim RetVal As Boolean
        Dim i As Integer
        Dim strAscii As String = ""
        Dim ret As Boolean

        RetVal = False
        ret = modCommand.CmdMainCpuBootVersionInfo(rcvData)
        If ret <> True Then
            Return False
        End If

        For i = 0 To 15
            strAscii = strAscii & Chr(rcvData(i))
        Next

        If Mid(strAscii, 12, 2) = "RX" Then
            RetVal = True
        Else
            RetVal = False
        End If

        Return RetVal

    End Function
    ''' <summary>
    ''' Reverses the bit order: bit ii of the input sets bit 7 - ii of the output, so &amp;H01 gives
    ''' &amp;H80 and &amp;H12 (00010010) gives &amp;H48 (01001000).
    ''' </summary>
    Public Function FncChangeMsbLsb(ByVal in_data As Byte) As Byte
        Dim bit_data(7) As Byte
        Dim ii As Integer
        Dim out_data As Byte

        bit_data(0) = &H1
        bit_data(1) = &H2
        bit_data(2) = &H4
        bit_data(3) = &H8
        bit_data(4) = &H10
        bit_data(5) = &H20
        bit_data(6) = &H40
        bit_data(7) = &H80

        out_data = &H0
        For ii = 0 To UBound(bit_data)
            If (bit_data(ii) And in_data) <> 0 Then
                out_data = out_data Or bit_data(UBound(bit_data) - ii)
            End If
        Next

        Return (out_data)
    End Function
    ''' <summary>
    ''' The running process is itself in the list, so more than one process with this name means
    ''' another copy is running; any process that shares the name counts.
    ''' </summary>
    Public Function PrevInstance() As Boolean
        Dim p As Process() = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
        PrevInstance = False
        If p.Length > 1 Then PrevInstance = True
    End Function

End Module
