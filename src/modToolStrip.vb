''' <summary>
''' Sets up the main form's menu items for the current GuiType and Target, and handles the menu
''' actions. These actions are choosing a package folder, showing the GUI, Boot and Apl version
''' strings, switching to the debug layout through BootEntryJob, and going back to normal through
''' RebootJob. The version handlers read 16 bytes from the device into TargetInfo and then show them
''' with SubMsg. Other and Return act as a pair of switches: entering debug mode enables Return, and
''' returning enables neither once the reboot succeeds.
''' </summary>
Module modToolStrip

#Region "初期設定"
    ''' <summary>
    ''' ステータスバー初期設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InitToolStrip()

        ''Fileの設定
        FrmMain.OpenFileToolStripMenuItem.Enabled = True

        ''GUI Versionの設定
        FrmMain.GuiVersionToolStripMenuItem.Enabled = True

        ''Boot Versionの設定
        If GuiType = GUI_TYPE_NORMAL Then
            ' Boot Version is disabled only for the normal GUI type; every other GuiType enables
            ' it.
            FrmMain.BootVersionToolStripMenuItem.Enabled = False
        Else
            FrmMain.BootVersionToolStripMenuItem.Enabled = True
        End If

        ''Apl Versionの設定
        Select Case Target

            Case TARGET_ZALMENEX_R01D
                FrmMain.AplVersionToolStripMenuItem.Visible = False
                FrmMain.AplVersionToolStripMenuItem.Enabled = False

            Case TARGET_ZALMENEX_R02D
                FrmMain.AplVersionToolStripMenuItem.Visible = False
                FrmMain.AplVersionToolStripMenuItem.Enabled = False

            Case TARGET_RMU_01
                ' RMU_01 is the only target that shows Apl Version, and it still starts disabled
                ' until ControlTlAplVersion enables it.
                FrmMain.AplVersionToolStripMenuItem.Visible = True
                FrmMain.AplVersionToolStripMenuItem.Enabled = False

            Case TARGET_ZALMENEX_R02DN
                FrmMain.AplVersionToolStripMenuItem.Visible = False
                FrmMain.AplVersionToolStripMenuItem.Enabled = False

            Case TARGET_ZALMENEX_R03D
                FrmMain.AplVersionToolStripMenuItem.Visible = False
                FrmMain.AplVersionToolStripMenuItem.Enabled = False

        End Select


        ''その他、復帰のOnoff
        FrmMain.OtherToolStripMenuItem.Enabled = False
        ' Both start disabled, and ControlTlEnabled turns them on later.
        FrmMain.ReturnToolStripMenuItem.Enabled = False

    End Sub
#End Region

#Region "復帰項目制御"
    ''' <summary>
    ''' その他、復帰の有効無効制御
    ''' </summary>
    ''' <param name="bOther">その他の設定値</param>
    ''' <param name="bReturn">復帰の設定値</param>
    ''' <remarks>共通要素</remarks>
    Public Sub ControlTlEnabled(bOther As Boolean, bReturn As Boolean)
        ' Callers pass opposite values: Tl_Other_Job passes (False, True) and Tl_Return_Job first
        ' passes (True, False).
        FrmMain.OtherToolStripMenuItem.Enabled = bOther
        FrmMain.ReturnToolStripMenuItem.Enabled = bReturn
    End Sub
#End Region

#Region "ブートVersionの有効無効制御"
    ''' <summary>
    ''' Boot Versionの有効無効制御
    ''' </summary>
    ''' <param name="bBoot">Boot Versionの設定値</param>
    ''' <remarks>共通要素</remarks>
    Public Sub ControlTlBootVersion(bBoot As Boolean)
        FrmMain.BootVersionToolStripMenuItem.Enabled = bBoot
    End Sub
#End Region

#Region "AplVersionの有効無効制御"
    ''' <summary>
    ''' Apl Versionの有効無効制御
    ''' </summary>
    ''' <param name="bApl">Apl Versionの設定値</param>
    ''' <remarks>共通要素</remarks>
    Public Sub ControlTlAplVersion(bApl As Boolean)
        FrmMain.AplVersionToolStripMenuItem.Enabled = bApl
    End Sub
#End Region

#Region "ファイルを開く処理"
    ''' <summary>
    ''' ファイルを開く処理
    ''' </summary>
    ''' <remarks>Module_ToolStripで記述</remarks>
    Public Sub Tl_OpenFile_Job()
        Dim bRtn As Boolean
        Dim strPath As String
        Dim stPathName As T_FILE_PATH
        ''初期設定

        stPathName = New T_FILE_PATH
        bRtn = False
        ''エラートラップ設定
        On Error GoTo ERR_END

        ' The dialog's result is not checked, so a cancelled dialog still goes on with whatever
        ' SelectedPath already holds.
        FrmMain.FolderBrowserDialog1.ShowDialog()
        ''変数に格納
        strPath = FrmMain.FolderBrowserDialog1.SelectedPath
        ''ラベル表示
        FrmMain.LblReadPath.Text = strPath

        Select Case Target

            ' Only the four Zalmenex targets validate the folder, while RMU_01 and any unlisted
            ' Target only update the label.
            Case TARGET_ZALMENEX_R01D, TARGET_ZALMENEX_R02D, TARGET_ZALMENEX_R02DN, TARGET_ZALMENEX_R03D
                ''ファイル検索
                If CheckPackage(FrmMain.LblReadPath.Text, stPathName) = True Then
                    ''通信判定
                    bRtn = IsConnect()
                    ' The buttons are enabled only when a connection exists, but SetReadFilePath
                    ' runs after a valid package either way.
                    If bRtn = True Then
                        ''ボタン有効化
                        ControlEnabledBtn(True, True, True)
                    End If
                    ''更新用ファイルパスの設定
                    SetReadFilePath(stPathName)
                Else
                    ''ボタン無効化
                    ControlEnabledBtn(True, False, True)
                    ' An invalid package disables the middle button until a valid folder is
                    ' chosen.
                    Call SubMsg(MSG_WARNING_PACKAGE)
                End If

            Case TARGET_RMU_01
                ''処理なし

        End Select

        ' This keeps a normal run out of ERR_END, and a runtime error jumps there without any
        ' message.
        Exit Sub

        '' エラー処理
ERR_END:

    End Sub
#End Region

#Region "GUI Version処理"
    ''' <summary>
    ''' GUI Version表示処理
    ''' </summary>
    ''' <remarks>Module_ToolStripで記述</remarks>
    Public Sub Tl_Gui_Version_Job()
        ''メッセージ表示
        SubMsg(MSG_GUI_VERSION)
    End Sub
#End Region

#Region "Boot Version処理"
    ''' <summary>
    ''' Boot Version処理
    ''' </summary>
    ''' <remarks>Module_ToolStripで記述</remarks>
    Public Sub Tl_Boot_Version_Job()
        ''変数定義
        Dim bytData(16) As Byte
        Dim cnt As Integer
        Dim strTmp As String
        Dim lngMsg As Integer
        ''初期設定
        strTmp = ""
        ' This default means a failed command, which jumps to ERR1 without setting lngMsg, reports
        ' a connection error.
        lngMsg = MSG_ERR_CONNECT
        ''エラートラップ設定
        On Error GoTo ERR1

        ' The service GUI opens and closes its own connection around the command, while other
        ' types send on the link as it stands.
        If GuiType = GUI_TYPE_SERVICE Then
            ''通信設定
            If ConnectTarget() = True Then
                ''通信対象のチェック
                If CheckTarget() = False Then
                    ''通信切断
                    DisconnectTarget()
                    ' The mismatch falls through to ERR1 with MSG_ERR_TARGET, after the link is
                    ' already closed.
                    lngMsg = MSG_ERR_TARGET
                Else
                    ''コマンド送信処理
                    If CmdMainCpuBootVersionInfo(bytData) = False Then
                        ''通信切断
                        DisconnectTarget()
                        ' The link is closed before the jump, so ERR1 only shows the message.
                        GoTo ERR1
                    End If
                    ''文字列に変換
                    For cnt = 0 To 15
                        ' Only bytes 0 to 15 are used, each turned into one character by Chr, and
                        ' the 17th element is ignored.
                        strTmp += Chr(bytData(cnt))
                    Next cnt
                    ''格納
                    TargetInfo.strBootVer = strTmp
                    ''切断
                    DisconnectTarget()

                    ''メッセージ表示
                    SubMsg(MSG_BOOT_VERSION)
                    ' Returning here stops the ERR1 message from also showing after a successful
                    ' read.
                    Exit Sub
                End If
            Else
                ''目的対象が接続されていない場合
                lngMsg = MSG_ERR_CONNECT
            End If
            ''Command Device制御の場合
        Else
            ''コマンド送信処理
            If CmdMainCpuBootVersionInfo(bytData) = False Then GoTo ERR1
            ''文字列に変換
            For cnt = 0 To 15
                strTmp += Chr(bytData(cnt))
            Next cnt
            ''格納
            TargetInfo.strBootVer = strTmp
            ''メッセージ表示
            SubMsg(MSG_BOOT_VERSION)
            ' Without this, a successful read would fall into ERR1 and show the error message as
            ' well.
            Exit Sub
        End If

        '' エラー処理
ERR1:
        ''エラーメッセージ表示
        SubMsg(lngMsg)

    End Sub
#End Region

#Region "Apl Version処理"
    ''' <summary>
    ''' Apl Version処理
    ''' </summary>
    ''' <remarks>Module_ToolStripで記述</remarks>
    Public Sub Tl_Apl_Version_Job()
        ''変数定義
        Dim bytData(16) As Byte
        Dim cnt As Integer
        Dim strTmp As String
        ''初期設定
        strTmp = ""
        ''エラートラップ設定
        On Error GoTo ERR0

        ''コマンド送信処理
        If CmdTestReadMainCpuVersion(bytData) = False Then Exit Sub
        ''文字列に変換
        For cnt = 0 To 15
            ' The bytes are converted the same way as Boot Version, 16 characters from elements 0
            ' to 15.
            strTmp += Chr(bytData(cnt))
        Next cnt
        ''格納
        TargetInfo.strAplVer = strTmp
        ''メッセージ表示
        SubMsg(MSG_APL_VERSION)
        ' Unlike Boot Version, a failed command or runtime error here ends silently with no
        ' message.
        Exit Sub

        '' エラー処理
ERR0:


    End Sub
#End Region

#Region "その他Click処理"
    ''' <summary>
    ''' その他Click処理
    ''' </summary>
    ''' <remarks>Module_ToolStripで記述</remarks>
    Public Sub Tl_Other_Job()
        ''エラートラップ設定
        On Error GoTo ERR1
        ''[コマンド]通信チェック
        Dim lngMsg As Integer

        ' A failed boot entry leaves the layout untouched and only reports MSG_ERR_OTHER at ERR1.
        If BootEntryJob() = False Then
            lngMsg = MSG_ERR_OTHER
        Else
            ''ブートエントリー完了
            ''ボタン有効化
            ControlVisibleBtn(True, True, True)
            ' Every main and sub button is enabled because debug mode exposes all operations.
            ControlEnabledBtn(True, True, True)
            ControlEnabledSubBtn(True, True, True, True, True, True)
            ''選択可能
            ControlEnabledComboBox(True)
            ''ProgressBar非表示
            ControlVisibleProgressBar(False)
            ''ProgressBarメッセージを空にする
            PutProgressBarMsg("")
            ''表示モード設定
            DispInfo = DISP_DEBUG
            ''Toolstrip設定
            Call ControlTlEnabled(False, True)
            ' The form widens for debug mode, and Tl_Return_Job restores WIDTH_INIT.
            Call ControlFormWidth(WIDTH_DEBUG)
            Exit Sub
        End If

' The success path returns before this label, so only a failure or a runtime error shows a
' message.
ERR1:
        SubMsg(lngMsg)

    End Sub
#End Region

#Region "復帰処理"
    ''' <summary>
    ''' 復帰処理
    ''' </summary>
    ''' <remarks>Module_ToolStripで記述</remarks>
    Public Sub Tl_Return_Job()
        ''エラートラップ設定
        On Error GoTo ERR1

        ''表示モード設定
        DispInfo = DISP_NORMAL
        ''Toolstrip設定
        Call ControlTlEnabled(True, False)
        ' The mode and width are restored before RebootJob runs, so the form is back to normal
        ' even if the reboot fails.
        Call ControlFormWidth(WIDTH_INIT)

        ''[コマンド]通信チェック
        Dim lngMsg As Integer

        ' If the reboot fails, Other stays enabled from the earlier call, so the user can try
        ' debug mode again.
        If RebootJob() = False Then
            lngMsg = MSG_ERR_REBOOT
        Else
            ''ブートエントリー完了
            ''ボタン有効化
            ControlVisibleBtn(True, True, True)
            ' The middle button stays disabled until Tl_OpenFile_Job finds a valid package while
            ' connected.
            ControlEnabledBtn(True, False, True)

            ''選択不可にする
            ControlEnabledSubBtn(False, False, False, False, False, False)
            ''選択可能
            ControlEnabledComboBox(True)

            ''ProgressBar非表示
            ControlVisibleProgressBar(False)
            ''ProgressBarメッセージを空にする
            PutProgressBarMsg("")
            ''CheckBox
            Call ControlEnabledCheckBox(False, False, False, False, False, False)
            ''ブートVersionの有効・無効制御
            Call ControlTlBootVersion(False)
            ''アプリVersionの有効・無効制御
            Call ControlTlAplVersion(False)
            ' After a successful reboot this overrides the earlier (True, False), leaving both
            ' Other and Return disabled.
            Call ControlTlEnabled(False, False)

            Exit Sub
        End If

' The message is shown only after a failed reboot or a runtime error, since success returns first.
ERR1:
        SubMsg(lngMsg)

    End Sub
#End Region

End Module
