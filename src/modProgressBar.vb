' Shows, hides, fills and restyles FrmMain.ProgressBar1 for callers that run long operations.
' InitProgressBar only hides the bar and leaves its value and style as they were.
Option Explicit On
Module modProgressBar
	'-------------------------------------------------------------------------------
	'	ProgressBar‚Ì‰Šú‰»
	'-------------------------------------------------------------------------------
	Public Sub InitProgressBar()
		FrmMain.ProgressBar1.Visible = False
	End Sub
	'-------------------------------------------------------------------------------
	'	ProgressBar‚Ì‰ÀŒöŠÂ‹«
	'-------------------------------------------------------------------------------
	Public Sub ControlVisibleProgressBar(ByVal bVisible As Boolean)
		FrmMain.ProgressBar1.Visible = bVisible
	End Sub
	'-------------------------------------------------------------------------------
	'	ProgressBar‚Ì”’l“ü‚ê
	'-------------------------------------------------------------------------------
	Public Sub SetProgressBarValue(ByVal val As Integer)
		' The value must lie between the bar's Minimum and Maximum, otherwise WinForms raises
		' ArgumentOutOfRangeException. It has no visible effect while the style is Marquee.
		FrmMain.ProgressBar1.Value = val
	End Sub
	'-------------------------------------------------------------------------------
	'	ProgressBar‚ÌBar‚ÌControl
	'-------------------------------------------------------------------------------
	Public Sub ControlBarStyleProgressBar(ByVal Style As Integer)
		' An unrecognised code leaves the current style unchanged. Marquee animates continuously
		' regardless of Value.
		Select Case Style
			Case STYLE_BLOCKS : FrmMain.ProgressBar1.Style = ProgressBarStyle.Blocks
			Case STYLE_CONTINUOUTS : FrmMain.ProgressBar1.Style = ProgressBarStyle.Continuous
			Case STYLE_MARQUEE : FrmMain.ProgressBar1.Style = ProgressBarStyle.Marquee
		End Select
	End Sub
End Module
