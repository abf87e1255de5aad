' Keeps the main form's four target check boxes (main CPU, channel plan, FPGA, RM CPU) and their
' "check all" and "uncheck all" boxes in step. InitCheckBox disables all six boxes, and for the
' service GUI type it also checks and hides them. The two "all" handlers copy their state onto the
' four targets. IsAnyChecked asks IsChecked about each type value to decide whether any update
' should run.
Option Strict On
Option Explicit On

Module modCheckBox

	'-----------------------------------------------------------------------------------------------
	' チェックボックス 初期化
	'-----------------------------------------------------------------------------------------------
	Public Sub InitCheckBox()
        ' Every box starts disabled, and ControlEnabledCheckBox is what enables them again later.
        FrmMain.ChkAllCheck.Enabled = False
        FrmMain.ChkAllUncheck.Enabled = False
        FrmMain.ChkMainCPU.Enabled = False
        FrmMain.ChkChPlan.Enabled = False
        FrmMain.ChkFPGA.Enabled = False
        FrmMain.ChkRmCPU.Enabled = False

		' In the service GUI type all four targets are forced on and every box is hidden, so
		' IsAnyChecked returns True without any user input.
		If (modDefine.GuiType = modDefine.GUI_TYPE_SERVICE) Then
            FrmMain.ChkAllCheck.Checked = True
            FrmMain.ChkAllUncheck.Checked = False
            FrmMain.ChkMainCPU.Checked = True
            FrmMain.ChkChPlan.Checked = True
            FrmMain.ChkFPGA.Checked = True
            FrmMain.ChkRmCPU.Checked = True

            FrmMain.ChkAllCheck.Visible = False
            FrmMain.ChkAllUncheck.Visible = False
            FrmMain.ChkMainCPU.Visible = False
            FrmMain.ChkChPlan.Visible = False
            FrmMain.ChkFPGA.Visible = False
            FrmMain.ChkRmCPU.Visible = False
		End If
	End Sub

	''' <summary>
	''' Acts only when the box becomes checked, so unchecking "all check" leaves the four targets as
	''' they are.
	''' </summary>
	Public Sub CheckBox_All_Check_Job()
        If (FrmMain.ChkAllCheck.Checked = True) Then
            ' Clearing the opposite "all" box stops both "all" boxes from showing as checked at
            ' once.
            FrmMain.ChkAllUncheck.Checked = False
            FrmMain.ChkMainCPU.Checked = True
            FrmMain.ChkChPlan.Checked = True
            FrmMain.ChkFPGA.Checked = True
            FrmMain.ChkRmCPU.Checked = True
		End If
	End Sub

	''' <summary>
	''' This mirrors CheckBox_All_Check_Job: it does nothing when the box is unchecked.
	''' </summary>
	Public Sub CheckBox_All_Uncheck_Job()
        If (FrmMain.ChkAllUncheck.Checked = True) Then
            FrmMain.ChkAllCheck.Checked = False
            FrmMain.ChkMainCPU.Checked = False
            FrmMain.ChkChPlan.Checked = False
            FrmMain.ChkFPGA.Checked = False
            FrmMain.ChkRmCPU.Checked = False
		End If
	End Sub

	''' <summary>
	''' The six flags map in order to the six boxes: all check, all uncheck, main CPU, channel plan,
	''' FPGA, RM CPU.
	''' </summary>
	Public Sub ControlEnabledCheckBox(ByVal bAllCheck As Boolean, ByVal bAllUncheck As Boolean, ByVal bMain As Boolean, ByVal bCh As Boolean, ByVal bFpga As Boolean, ByVal bRm As Boolean)
        FrmMain.ChkAllCheck.Enabled = bAllCheck
        FrmMain.ChkAllUncheck.Enabled = bAllUncheck
        FrmMain.ChkMainCPU.Enabled = bMain
        FrmMain.ChkChPlan.Enabled = bCh
        FrmMain.ChkFPGA.Enabled = bFpga
        FrmMain.ChkRmCPU.Enabled = bRm
	End Sub

	Public Function IsAnyChecked() As Boolean
		Dim nType As Short

		' 1つでもチェックが入っていたら、更新を行う
		For nType = modDefine.TYPE_MAIN_CPU To modDefine.TYPE_RM_CPU
			' Stops at the first checked type, and any value in the range that IsChecked does not
			' match counts as unchecked.
			If (True = IsChecked(nType)) Then
				Return True
			End If
		Next nType

		' ここに来るのは、チェックが入っていない場合
		Return False
	End Function

	Public Function IsChecked(ByVal type As Short) As Boolean
		Dim bState As Boolean

		bState = False
		' A type value outside the four cases leaves bState False.
		Select Case type
			Case modDefine.TYPE_MAIN_CPU
                If (FrmMain.ChkMainCPU.Checked = True) Then
					bState = True
				End If
			Case modDefine.TYPE_CH_PLAN
                If (FrmMain.ChkChPlan.Checked = True) Then
					bState = True
				End If
			Case modDefine.TYPE_FPGA
                If (FrmMain.ChkFPGA.Checked = True) Then
					bState = True
				End If
			Case modDefine.TYPE_RM_CPU
                If (FrmMain.ChkRmCPU.Checked = True) Then
					bState = True
				End If
		End Select

		Return bState
	End Function

End Module
