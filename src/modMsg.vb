' Turns a numeric message code into a message box titled with the main form's caption, pairing
' each code with fixed text and an icon and button style. Version texts are built from TargetInfo
' fields, so those must be filled before a version code is shown. Callers use the Boolean result
' to stop a step when the user presses Cancel.
Option Explicit On
Module modMsg
	''' <summary>
	''' Shows the box for code intMsg and returns True, or False if the user cancelled it or building or
	''' showing it raised an error.
	''' </summary>
	Function SubMsg(ByVal intMsg As Integer) As Boolean
		Dim strMsg, strTitle As String
		Dim intStyle As MsgBoxStyle

		' Any error while building or showing the box, such as reading TargetInfo or FrmMain,
		' jumps to ErrHnd and yields False instead of propagating.
		On Error GoTo ErrHnd
		strTitle = FrmMain.Text
		' If intMsg matches no case, the box shows this empty text with intStyle still 0, which is
		' MsgBoxStyle.OkOnly.
		strMsg = ""
		Select Case intMsg
			Case MSG_GUI_VERSION
				strMsg = TargetInfo.strTarget & " Updater"
				' Each Chr(13) & Chr(10) pair is a line break, so two pairs leave a blank line
				' between entries.
				strMsg = strMsg & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Version: 0.01"
				strMsg = strMsg & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Date: 180117A"
				intStyle = MsgBoxStyle.OkOnly
			Case MSG_BOOT_VERSION
				strMsg = TargetInfo.strTarget & " Boot Loader"
				strMsg = strMsg & Chr(13) & Chr(10) & Chr(13) & Chr(10)
				' strBootVer is read by fixed positions: characters 1–4 are the version, 5–11 the
				' date and 12–13 the kind. When the text is shorter, Mid returns fewer characters
				' or an empty string rather than raising an error.
				strMsg = strMsg & "Version: " & Mid(TargetInfo.strBootVer, 1, 4)
				strMsg = strMsg & Chr(13) & Chr(10) & Chr(13) & Chr(10)
				strMsg = strMsg & "Date: " & Mid(TargetInfo.strBootVer, 5, 7)
				strMsg = strMsg & Chr(13) & Chr(10) & Chr(13) & Chr(10)
				strMsg = strMsg & "Kind: " & Mid(TargetInfo.strBootVer, 12, 2)
				strMsg = strMsg & Chr(13) & Chr(10) & Chr(13) & Chr(10)
				intStyle = MsgBoxStyle.OkOnly
			Case MSG_APL_VERSION
				strMsg = TargetInfo.strTarget & " Aplication"
				strMsg = strMsg & Chr(13) & Chr(10) & Chr(13) & Chr(10)
				' Uses the same layout as the boot version but has no kind field.
				strMsg = strMsg & "Version: " & Mid(TargetInfo.strAplVer, 1, 4)
				strMsg = strMsg & Chr(13) & Chr(10) & Chr(13) & Chr(10)
				strMsg = strMsg & "Date: " & Mid(TargetInfo.strAplVer, 5, 7)
				strMsg = strMsg & Chr(13) & Chr(10) & Chr(13) & Chr(10)
				intStyle = MsgBoxStyle.OkOnly
			Case MSG_COMPLETE
				' A lone Chr(13) separates these two sentences, unlike the CR/LF pairs used
				' elsewhere.
				strMsg = "Update is successfull." & Chr(13) & "Please turn off the Digital Wireless."
				intStyle = MsgBoxStyle.Information
			Case MSG_BOOT_ENTRY_ANNOUNCE
				strMsg = "ブートモードに入ります。"
				intStyle = MsgBoxStyle.Information
			Case MSG_REBOOT_ANNOUNCE
				strMsg = "リセットします。"
				intStyle = MsgBoxStyle.Information
			Case MSG_COMPLETE_WRITE_SERIAL
				strMsg = "Writing serial number is successfull."
				intStyle = MsgBoxStyle.Information
			Case MSG_REMIND_CH_PLAN
				strMsg = "Was appropriate channel plan chosen?"
				' Only this case offers a Cancel button, so it is the only code for which the user
				' can make SubMsg return False.
				intStyle = MsgBoxStyle.Information Or MsgBoxStyle.OkCancel
			Case MSG_ERR_IPADDRESS	'TextBoxÇÃå¸åÕÇÃÇ›Call
				strMsg = "Error IP address"
				intStyle = MsgBoxStyle.Critical
			Case MSG_ERR_PORTNO	'TextBoxÇÃå¸åÕÇÃÇ›Call
				strMsg = "Error Port number"
				intStyle = MsgBoxStyle.Critical
			Case MSG_ERR_CONNECT
				strMsg = "Unnabled to connect to the target"
				intStyle = MsgBoxStyle.Critical
			Case MSG_ERR_DISCONNECT
				strMsg = "Unnabled to disconnect to the target"
				intStyle = MsgBoxStyle.Critical
			Case MSG_ERR_BOOT_ENTER
				strMsg = "Error BOOT_ENTER"
				intStyle = MsgBoxStyle.Critical
			Case MSG_ERR_REBOOT
				strMsg = "Error REBOOT"
				intStyle = MsgBoxStyle.Critical
			Case MSG_ERR_UPDATE_MAIN_CPU
				strMsg = "Failed in updating mainCPU."
				intStyle = MsgBoxStyle.Critical
			Case MSG_ERR_UPDATE_CH_PLAN
				strMsg = "Failed in updating channel plan."
				intStyle = MsgBoxStyle.Critical
			Case MSG_ERR_UPDATE_FPGA
				strMsg = "Failed in updating FPGA."
				intStyle = MsgBoxStyle.Critical
			Case MSG_ERR_UPDATE_RM_CPU
				strMsg = "Failed in updating RmCPU."
				intStyle = MsgBoxStyle.Critical
			Case MSG_ERR_OTHER
				strMsg = "ERROR!!"
				intStyle = MsgBoxStyle.Critical
			Case MSG_WARNING_FILEPATH
				strMsg = "Please select files"
				intStyle = MsgBoxStyle.Exclamation
			Case MSG_WARNING_PACKAGE
				strMsg = "Please select firmware package"
				intStyle = MsgBoxStyle.Exclamation
			Case MSG_WARNING_NOCHECK	'Registry ÇÃå¸åÕÇÃÇ›Call
				strMsg = "Please check any checkbox"
				intStyle = MsgBoxStyle.Exclamation
			Case MSG_ERR_UDP
				strMsg = "Udp communication error"
				intStyle = MsgBoxStyle.Exclamation
			Case MSG_ERR_TCP
				strMsg = "Tcp communication error"
				intStyle = MsgBoxStyle.Exclamation
			Case MSG_ERR_WRITE_SERIAL
				strMsg = "Failed in writing serial number"
				intStyle = MsgBoxStyle.Exclamation
			Case MSG_ERR_TARGET
				strMsg = "ZALMENEX-R01D is not found."
				strMsg = strMsg & Chr(13) & Chr(10)
				strMsg = strMsg & "Please check IP Address."
				intStyle = MsgBoxStyle.Critical
			Case MSG_DEBUG
				strMsg = "工事中"
				intStyle = MsgBoxStyle.Exclamation
		End Select
		' Every other style shows only an OK button, so MsgBox returns OK and the function returns
		' True.
		If MsgBox(strMsg, intStyle, strTitle) = MsgBoxResult.Cancel Then
			SubMsg = False
			Exit Function
		End If

		SubMsg = True
		Exit Function

ErrHnd:
		SubMsg = False
	End Function
End Module
