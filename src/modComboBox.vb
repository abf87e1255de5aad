Option Strict On
Option Explicit On

Module modComboBox

	' コンボボックス 初期化
	Public Sub InitComboBox()
        ' Text is emptied as well as Items, so the box shows nothing afterwards.
        FrmMain.CmbbxChPlan.Text = ""
        FrmMain.CmbbxChPlan.Items.Clear()
	End Sub

	''' <summary>
	''' False disables CmbbxChPlan and True enables it; items and Text are untouched.
	''' </summary>
	Public Sub ControlEnabledComboBox(ByVal bChPlan As Boolean)
        FrmMain.CmbbxChPlan.Enabled = bChPlan
	End Sub

	Public Sub AddItemComboBox(ByVal strDest As String)
        FrmMain.CmbbxChPlan.Items.Add(strDest)
	End Sub

	''' <summary>
	''' Only Text is assigned, so strDest need not match any entry added through AddItemComboBox.
	''' </summary>
	Public Sub SetTextComboBox(ByVal strDest As String)
        FrmMain.CmbbxChPlan.Text = strDest
	End Sub

	''' <summary>
	''' Unlike InitComboBox, this keeps the current Text.
	''' </summary>
	Public Sub ClrItemComboBox()
        FrmMain.CmbbxChPlan.Items.Clear()
	End Sub
End Module
