' Writes status text into labels on FrmMain: a read-path label, a progress-message label shown
' beside the progress bar, and three result labels chosen by a numeric code. Each routine only
' sets Text or Visible, so callers decide when to clear, fill or hide them. InitLbl and InitSubLbl
' reset the two groups separately.
Option Explicit On
Module modLbl
	'-------------------------------------------------------------------------------
	'	Label ‚Ì‰Šú‰»
	'-------------------------------------------------------------------------------
	Public Sub InitLbl()
		FrmMain.LblReadPath.Text = ""
		FrmMain.LblProgress.Text = ""
	End Sub
	'-------------------------------------------------------------------------------
	'	Progress’†‚ÌƒƒbƒZ[ƒW
	'-------------------------------------------------------------------------------
	Public Sub PutProgressBarMsg(ByVal strMsg As String)
		FrmMain.LblProgress.Text = strMsg
	End Sub
	'-------------------------------------------------------------------------------
	'	ProgressBar‚Ì‰ÀŒöŠÂ‹«
	'-------------------------------------------------------------------------------
	Public Sub ControlVisibleProgressBarLabel(ByVal bVisible As Integer)
		' The Integer is converted to Boolean under Option Strict Off, so 0 hides the label and
		' any nonzero value shows it.
		FrmMain.LblProgress.Visible = bVisible
	End Sub
	'-------------------------------------------------------------------------------
	'	SubLabel‚Ì”’l‰Šú‰»
	'-------------------------------------------------------------------------------
	Public Sub InitSubLbl()
		FrmMain.LblMainCpuEepResult.Text = ""
		FrmMain.LblRmEepResult.Text = ""
		FrmMain.LblRmOtherResult.Text = ""
	End Sub
	'-------------------------------------------------------------------------------
	'	SubLabel‚Ì”’l“ü‚ê
	'-------------------------------------------------------------------------------
	Public Sub PutSubLblMsg(ByVal lblType As Short, ByVal strMsg As String)
		' A code matching none of the three constants leaves every label unchanged.
		Select Case lblType
			Case LBL_MAINCPU_EEPROM
				FrmMain.LblMainCpuEepResult.Text = strMsg
			Case LBL_RMCPU_EEPROM
				FrmMain.LblRmEepResult.Text = strMsg
			Case LBL_RM_OTHER
				FrmMain.LblRmOtherResult.Text = strMsg
		End Select
	End Sub
End Module
