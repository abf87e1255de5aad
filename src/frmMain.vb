' Main window of the tool: every user action is turned into a call to a job routine from the
' imported modules, so the form itself holds almost no logic. Load runs a fixed chain of init
' routines and then reads the command line, unless another instance is already running. Closing
' the window and the Exit button both lead to the same exit job. A timer tick hands control to
' JobTimer, and key filters limit the address, data, fuse and lock boxes to hex input and the
' serial number box to decimal input. DebugUpdateTest and DebugLoopCnt are not declared in this
' class, so the loop count survives from one update click to the next.
Option Strict On
Option Explicit On

Imports LanreRix.modDefine
Imports LanreRix.modSub
Imports LanreRix.modBtn
Imports LanreRix.modToolStrip
Imports LanreRix.modCheckBox
Imports LanreRix.modTimer
Imports LanreRix.modKey

Public Class FrmMain
#Region "FormLoad"
    ''' <summary>
    ''' Closing the window by any route ends here, while the form and its timer are still alive, so
    ''' the same exit job runs as for the Exit button. It detaches itself first, because the job's
    ''' FrmMain.Close() raises FormClosed again on .NET Framework.
    ''' </summary>
    Private Sub FrmMain_FormClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.FormClosed
        RemoveHandler MyBase.FormClosed, AddressOf FrmMain_FormClosed
        Btn_Exit_Job()
    End Sub

    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' PrevInstance decides the branch: when it returns True the form closes and no init
        ' routine, timer setup or command-line read runs. Otherwise the calls run in this order,
        ' with the timer set up only after every control init and the command line read last, once
        ' positions are set.
        If PrevInstance() = False Then
            InitDefine()
            InitDisp()
            InitForm()
            InitBtn()
            InitSubBtn()
            InitTextBox()
            InitCheckBox()
            InitComboBox()
            InitProgressBar()
            InitLbl()
            InitSubLbl()
            InitToolStrip()

            'Timerを設定
            InitTimer()

            'LocationPos設定
            InitPos()

            ' コマンドライン引数
            GetCommandLine()

        Else
            '二重起動の場合は終了させる
            Me.Close()
        End If


    End Sub

#End Region

#Region "File"
    Private Sub OpenFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenFileToolStripMenuItem.Click
        Tl_OpenFile_Job()
    End Sub
#End Region
#Region "Help"
    Private Sub GuiVersionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GuiVersionToolStripMenuItem.Click
        Tl_Gui_Version_Job()
    End Sub
    Private Sub BootVersionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BootVersionToolStripMenuItem.Click
        Tl_Boot_Version_Job()
    End Sub
    Private Sub AplVersionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AplVersionToolStripMenuItem.Click
        Tl_Apl_Version_Job()
    End Sub
#End Region
#Region "BtnConnect"
    ''' <summary>
    ''' The form passes no state here, so the choice between its two actions is made inside
    ''' Btn_Connect_Disconnect_Job.
    ''' </summary>
    Private Sub BtnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnConnect.Click
        'BtnConnect 実行/中断
        Btn_Connect_Disconnect_Job()

    End Sub
#End Region
#Region "BtnUpdate"
    Private Sub BtnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUpdate.Click

        ' In debug update test mode the count is shown before the first update, and it is not
        ' reset, so it carries on from earlier clicks.
        If DebugUpdateTest Then
            TxtLoopNum.Text = CStr(DebugLoopCnt)
        End If

        Btn_Update_Job()

        If DebugUpdateTest Then
            ' Repeats the update until the loop check box is cleared. Trace from a count of 0: the
            ' box shows 0, the first update runs, then the count becomes 1 and is shown. If the
            ' box is now unchecked the loop exits after one update with 1 on screen; otherwise a
            ' second update runs and the count goes to 2.
            Do
                ' Lets queued window messages run between updates. Without it a click on
                ' ChkUpdateLoop could never be seen inside this loop, and the loop would not end.
                ' Other handlers on this form can also run here, in the middle of the loop.
                My.Application.DoEvents()

                DebugLoopCnt += 1
                TxtLoopNum.Text = CStr(DebugLoopCnt)

                'ループチェックBOXがチェック状態でない場合は終了
                If Me.ChkUpdateLoop.Checked = False Then
                    ' Loop While True never ends the loop by itself, so this check is the only way
                    ' out.
                    Exit Do
                End If

                Btn_Update_Job()

            Loop While True

        End If

    End Sub
#End Region
#Region "BtnExit"
    ''' <summary>
    ''' Runs the same exit job that FrmMain_FormClosed runs when the window is closed any other way.
    ''' </summary>
    Private Sub BtnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExit.Click
        Btn_Exit_Job()

    End Sub
#End Region

    Private Sub BtnWriteSerialNo_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnWriteSerialNo.Click
        ' Serial No Writeボタン
        Btn_Write_SerialNo_Job()

    End Sub

    ''' <summary>
    ''' CheckedChanged fires when the box is set and when it is cleared, so this job runs on both
    ''' changes.
    ''' </summary>
    Private Sub ChkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAllCheck.CheckedChanged
        ' AllCheck Job
        CheckBox_All_Check_Job()
    End Sub

    ''' <summary>
    ''' Like ChkAllCheck, this runs on every change of the box, set or cleared.
    ''' </summary>
    Private Sub ChkAllUncheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAllUncheck.CheckedChanged
        ' AllUnCheck Job
        CheckBox_All_Uncheck_Job()
    End Sub

    ''' <summary>
    ''' Each tick hands control to JobTimer; the timer is prepared by InitTimer during Load.
    ''' </summary>
    Private Sub TimWait_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimWait.Tick
        'Timerジョブ(Updator起動,Updator終了検知ジョブ)
        JobTimer()
    End Sub

#Region "Debug"
    ''' <summary>
    ''' Debug menu items are forwarded to their jobs with no checks in the form.
    ''' </summary>
    Private Sub OtherToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OtherToolStripMenuItem.Click
        Tl_Other_Job()
    End Sub

    Private Sub ReturnToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReturnToolStripMenuItem.Click
        Tl_Return_Job()
    End Sub
#End Region

#Region "TxtMainCpuEepAddress button"
    ''' <summary>
    ''' Read and write are separate jobs, and the form checks nothing before calling them.
    ''' </summary>
    Private Sub BtnMainCpuEepRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMainCpuEepRead.Click
        Btn_MainCpuEepRead_Job()
    End Sub

    Private Sub BtnMainCpuEepWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMainCpuEepWrite.Click
        Btn_MainCpuEepWrite_Job()
    End Sub

#End Region
#Region "RmEepRom button"
    Private Sub BtnRmEepRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRmEepRead.Click
        Btn_RmEepRead_Job()

    End Sub

    Private Sub BtnRmEepWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRmEepWrite.Click
        Btn_RmEepWrite_Job()

    End Sub
#End Region
#Region "RmOther button"
    Private Sub BtnRmOtherRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRmOtherRead.Click
        Btn_RmOtherRead_Job()
    End Sub

    Private Sub BtnRmOtherWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRmOtherWrite.Click
        Btn_RmOtherWrite_Job()
    End Sub

#End Region
#Region "TxtMainCpuEepAddress"
    Private Sub TxtMainCpuEepAddress_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMainCpuEepAddress.KeyPress
        ' Reassigning e only changes the local parameter, since it is passed ByVal. The key
        ' filtering works through whatever LimitCharForHex changes on the KeyPressEventArgs object
        ' itself, which the text box then sees.
        e = LimitCharForHex(e)
    End Sub
#End Region
#Region "TxtMainCpuEepData"
    ''' <summary>
    ''' Each of the eight data boxes has its own handler, but all share the address box's hex-only
    ''' filter.
    ''' </summary>
    Private Sub TxtMainCpuEepData0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMainCpuEepData0.KeyPress
        e = LimitCharForHex(e)
    End Sub

    Private Sub TxtMainCpuEepData1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMainCpuEepData1.KeyPress
        e = LimitCharForHex(e)
    End Sub

    Private Sub TxtMainCpuEepData2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMainCpuEepData2.KeyPress
        e = LimitCharForHex(e)
    End Sub

    Private Sub TxtMainCpuEepData3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMainCpuEepData3.KeyPress
        e = LimitCharForHex(e)
    End Sub

    Private Sub TxtMainCpuEepData4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMainCpuEepData4.KeyPress
        e = LimitCharForHex(e)
    End Sub

    Private Sub TxtMainCpuEepData5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMainCpuEepData5.KeyPress
        e = LimitCharForHex(e)
    End Sub

    Private Sub TxtMainCpuEepData6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMainCpuEepData6.KeyPress
        e = LimitCharForHex(e)
    End Sub

    Private Sub TxtMainCpuEepData7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMainCpuEepData7.KeyPress
        e = LimitCharForHex(e)
    End Sub

#End Region
#Region "TxtRmEepAddress"
    Private Sub TxtRmEepAddress_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtRmEepAddress.KeyPress
        e = LimitCharForHex(e)
    End Sub
#End Region
#Region "TxtRmEepData"
    ''' <summary>
    ''' The same hex-only filter applies to the eight data boxes of this group.
    ''' </summary>
    Private Sub TxtRmEepData0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtRmEepData0.KeyPress
        e = LimitCharForHex(e)
    End Sub

    Private Sub TxtRmEepData1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtRmEepData1.KeyPress
        e = LimitCharForHex(e)
    End Sub

    Private Sub TxtRmEepData2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtRmEepData2.KeyPress
        e = LimitCharForHex(e)
    End Sub

    Private Sub TxtRmEepData3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtRmEepData3.KeyPress
        e = LimitCharForHex(e)
    End Sub

    Private Sub TxtRmEepData4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtRmEepData4.KeyPress
        e = LimitCharForHex(e)
    End Sub

    Private Sub TxtRmEepData5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtRmEepData5.KeyPress
        e = LimitCharForHex(e)
    End Sub

    Private Sub TxtRmEepData6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtRmEepData6.KeyPress
        e = LimitCharForHex(e)
    End Sub

    Private Sub TxtRmEepData7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtRmEepData7.KeyPress
        e = LimitCharForHex(e)
    End Sub

#End Region
#Region "TxtRmOther"
    ''' <summary>
    ''' Fuse and lock fields accept only what LimitCharForHex lets through, like the EEPROM boxes.
    ''' </summary>
    Private Sub TxtRmOtherExFuse_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtRmOtherExFuse.KeyPress
        e = LimitCharForHex(e)
    End Sub

    Private Sub TxtRmOtherFuseLower_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtRmOtherFuseLower.KeyPress
        e = LimitCharForHex(e)
    End Sub

    Private Sub TxtRmOtherFuseUpper_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtRmOtherFuseUpper.KeyPress
        e = LimitCharForHex(e)
    End Sub

    Private Sub TxtRmOtherLock_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtRmOtherLock.KeyPress
        e = LimitCharForHex(e)
    End Sub

#End Region
#Region "TxtSerialNo"
    Private Sub TxtSerialNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSerialNo.KeyPress
        ' The serial number box alone uses the decimal filter instead of the hex one.
        e = LimitCharForDec(e)
    End Sub

#End Region

End Class
