<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GuiVersionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BootVersionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AplVersionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OtherToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReturnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LblIP = New System.Windows.Forms.Label()
        Me.LblPort = New System.Windows.Forms.Label()
        Me.MaskedTxtIP = New System.Windows.Forms.MaskedTextBox()
        Me.BtnConnect = New System.Windows.Forms.Button()
        Me.ChkAllCheck = New System.Windows.Forms.CheckBox()
        Me.ChkMainCPU = New System.Windows.Forms.CheckBox()
        Me.ChkChPlan = New System.Windows.Forms.CheckBox()
        Me.ChkFPGA = New System.Windows.Forms.CheckBox()
        Me.ChkRmCPU = New System.Windows.Forms.CheckBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.BtnUpdate = New System.Windows.Forms.Button()
        Me.BtnExit = New System.Windows.Forms.Button()
        Me.LblProgress = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.MaskedTxtPortNo = New System.Windows.Forms.MaskedTextBox()
        Me.LblFilePath = New System.Windows.Forms.Label()
        Me.LblReadPath = New System.Windows.Forms.Label()
        Me.LblChPlan = New System.Windows.Forms.Label()
        Me.CmbbxChPlan = New System.Windows.Forms.ComboBox()
        Me.TimWait = New System.Windows.Forms.Timer(Me.components)
        Me.ChkAllUncheck = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabRxEep = New System.Windows.Forms.TabPage()
        Me.LblMainCpuEepResult = New System.Windows.Forms.Label()
        Me.LblMainCpuEepData0 = New System.Windows.Forms.Label()
        Me.LblMainCpuEepData1 = New System.Windows.Forms.Label()
        Me.LblMainCpuEepData2 = New System.Windows.Forms.Label()
        Me.LblMainCpuEepData3 = New System.Windows.Forms.Label()
        Me.LblMainCpuEepData4 = New System.Windows.Forms.Label()
        Me.LblMainCpuEepData5 = New System.Windows.Forms.Label()
        Me.LblMainCpuEepData6 = New System.Windows.Forms.Label()
        Me.LblMainCpuEepData7 = New System.Windows.Forms.Label()
        Me.BtnMainCpuEepRead = New System.Windows.Forms.Button()
        Me.BtnMainCpuEepWrite = New System.Windows.Forms.Button()
        Me.TxtMainCpuEepData0 = New System.Windows.Forms.TextBox()
        Me.TxtMainCpuEepData1 = New System.Windows.Forms.TextBox()
        Me.TxtMainCpuEepData2 = New System.Windows.Forms.TextBox()
        Me.TxtMainCpuEepData3 = New System.Windows.Forms.TextBox()
        Me.TxtMainCpuEepData4 = New System.Windows.Forms.TextBox()
        Me.TxtMainCpuEepData6 = New System.Windows.Forms.TextBox()
        Me.TxtMainCpuEepData7 = New System.Windows.Forms.TextBox()
        Me.TxtMainCpuEepData5 = New System.Windows.Forms.TextBox()
        Me.TxtMainCpuEepAddress = New System.Windows.Forms.TextBox()
        Me.LblMainCpuEepData = New System.Windows.Forms.Label()
        Me.LblMainCpuEepAddress = New System.Windows.Forms.Label()
        Me.TabRmEep = New System.Windows.Forms.TabPage()
        Me.LblRmEepResult = New System.Windows.Forms.Label()
        Me.LblRmEepData0 = New System.Windows.Forms.Label()
        Me.LblRmEepData1 = New System.Windows.Forms.Label()
        Me.LblRmEepData2 = New System.Windows.Forms.Label()
        Me.LblRmEepData3 = New System.Windows.Forms.Label()
        Me.LblRmEepData4 = New System.Windows.Forms.Label()
        Me.LblRmEepData5 = New System.Windows.Forms.Label()
        Me.LblRmEepData6 = New System.Windows.Forms.Label()
        Me.LblRmEepData7 = New System.Windows.Forms.Label()
        Me.BtnRmEepRead = New System.Windows.Forms.Button()
        Me.BtnRmEepWrite = New System.Windows.Forms.Button()
        Me.TxtRmEepData0 = New System.Windows.Forms.TextBox()
        Me.TxtRmEepData1 = New System.Windows.Forms.TextBox()
        Me.TxtRmEepData2 = New System.Windows.Forms.TextBox()
        Me.TxtRmEepData3 = New System.Windows.Forms.TextBox()
        Me.TxtRmEepData4 = New System.Windows.Forms.TextBox()
        Me.TxtRmEepData6 = New System.Windows.Forms.TextBox()
        Me.TxtRmEepData7 = New System.Windows.Forms.TextBox()
        Me.TxtRmEepData5 = New System.Windows.Forms.TextBox()
        Me.TxtRmEepAddress = New System.Windows.Forms.TextBox()
        Me.LblRmEepData = New System.Windows.Forms.Label()
        Me.LblRmEepAddress = New System.Windows.Forms.Label()
        Me.TabRmFuseLock = New System.Windows.Forms.TabPage()
        Me.LblRmOtherResult = New System.Windows.Forms.Label()
        Me.BtnRmOtherRead = New System.Windows.Forms.Button()
        Me.BtnRmOtherWrite = New System.Windows.Forms.Button()
        Me.TxtRmOtherFuseLower = New System.Windows.Forms.TextBox()
        Me.TxtRmOtherFuseUpper = New System.Windows.Forms.TextBox()
        Me.TxtRmOtherExFuse = New System.Windows.Forms.TextBox()
        Me.TxtRmOtherLock = New System.Windows.Forms.TextBox()
        Me.LblRmOtherFuseUpper = New System.Windows.Forms.Label()
        Me.LblRmOtherFuseLower = New System.Windows.Forms.Label()
        Me.LblRmOtherExFuse = New System.Windows.Forms.Label()
        Me.LblRmOtherLock = New System.Windows.Forms.Label()
        Me.LblSerial = New System.Windows.Forms.Label()
        Me.BtnWriteSerialNo = New System.Windows.Forms.Button()
        Me.TxtSerialNo = New System.Windows.Forms.TextBox()
        Me.ChkUpdateLoop = New System.Windows.Forms.CheckBox()
        Me.TxtLoopNum = New System.Windows.Forms.TextBox()
        Me.MenuStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabRxEep.SuspendLayout()
        Me.TabRmEep.SuspendLayout()
        Me.TabRmFuseLock.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AutoSize = False
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.HelpToolStripMenuItem, Me.DebugToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(742, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenFileToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(40, 20)
        Me.ToolStripMenuItem1.Text = "File"
        '
        'OpenFileToolStripMenuItem
        '
        Me.OpenFileToolStripMenuItem.Name = "OpenFileToolStripMenuItem"
        Me.OpenFileToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.OpenFileToolStripMenuItem.Text = "Open File"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GuiVersionToolStripMenuItem, Me.BootVersionToolStripMenuItem, Me.AplVersionToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'GuiVersionToolStripMenuItem
        '
        Me.GuiVersionToolStripMenuItem.Name = "GuiVersionToolStripMenuItem"
        Me.GuiVersionToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.GuiVersionToolStripMenuItem.Text = "GUI Version"
        '
        'BootVersionToolStripMenuItem
        '
        Me.BootVersionToolStripMenuItem.Name = "BootVersionToolStripMenuItem"
        Me.BootVersionToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.BootVersionToolStripMenuItem.Text = "Boot Version"
        '
        'AplVersionToolStripMenuItem
        '
        Me.AplVersionToolStripMenuItem.Name = "AplVersionToolStripMenuItem"
        Me.AplVersionToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.AplVersionToolStripMenuItem.Text = "Apl Version"
        '
        'DebugToolStripMenuItem
        '
        Me.DebugToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OtherToolStripMenuItem, Me.ReturnToolStripMenuItem})
        Me.DebugToolStripMenuItem.Name = "DebugToolStripMenuItem"
        Me.DebugToolStripMenuItem.Size = New System.Drawing.Size(57, 20)
        Me.DebugToolStripMenuItem.Text = "Debug"
        '
        'OtherToolStripMenuItem
        '
        Me.OtherToolStripMenuItem.Name = "OtherToolStripMenuItem"
        Me.OtherToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.OtherToolStripMenuItem.Text = "その他情報"
        '
        'ReturnToolStripMenuItem
        '
        Me.ReturnToolStripMenuItem.Enabled = False
        Me.ReturnToolStripMenuItem.Name = "ReturnToolStripMenuItem"
        Me.ReturnToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.ReturnToolStripMenuItem.Text = "元に戻す"
        '
        'LblIP
        '
        Me.LblIP.AutoSize = True
        Me.LblIP.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblIP.Location = New System.Drawing.Point(16, 74)
        Me.LblIP.Name = "LblIP"
        Me.LblIP.Size = New System.Drawing.Size(71, 12)
        Me.LblIP.TabIndex = 1
        Me.LblIP.Text = "IP Address"
        '
        'LblPort
        '
        Me.LblPort.AutoSize = True
        Me.LblPort.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblPort.Location = New System.Drawing.Point(222, 74)
        Me.LblPort.Name = "LblPort"
        Me.LblPort.Size = New System.Drawing.Size(51, 12)
        Me.LblPort.TabIndex = 6
        Me.LblPort.Text = "Port No"
        '
        'MaskedTxtIP
        '
        Me.MaskedTxtIP.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskedTxtIP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MaskedTxtIP.Location = New System.Drawing.Point(87, 69)
        Me.MaskedTxtIP.Mask = "000.000.000.000"
        Me.MaskedTxtIP.Name = "MaskedTxtIP"
        Me.MaskedTxtIP.Size = New System.Drawing.Size(100, 21)
        Me.MaskedTxtIP.TabIndex = 7
        Me.MaskedTxtIP.Text = "192168000096"
        '
        'BtnConnect
        '
        Me.BtnConnect.BackColor = System.Drawing.SystemColors.Control
        Me.BtnConnect.Location = New System.Drawing.Point(343, 70)
        Me.BtnConnect.Name = "BtnConnect"
        Me.BtnConnect.Size = New System.Drawing.Size(80, 20)
        Me.BtnConnect.TabIndex = 11
        Me.BtnConnect.Text = "Connect"
        Me.BtnConnect.UseVisualStyleBackColor = False
        '
        'ChkAllCheck
        '
        Me.ChkAllCheck.AutoSize = True
        Me.ChkAllCheck.Location = New System.Drawing.Point(18, 142)
        Me.ChkAllCheck.Name = "ChkAllCheck"
        Me.ChkAllCheck.Size = New System.Drawing.Size(86, 16)
        Me.ChkAllCheck.TabIndex = 12
        Me.ChkAllCheck.Text = "ALL CHECK"
        Me.ChkAllCheck.UseVisualStyleBackColor = True
        '
        'ChkMainCPU
        '
        Me.ChkMainCPU.AutoSize = True
        Me.ChkMainCPU.Location = New System.Drawing.Point(133, 142)
        Me.ChkMainCPU.Name = "ChkMainCPU"
        Me.ChkMainCPU.Size = New System.Drawing.Size(79, 16)
        Me.ChkMainCPU.TabIndex = 13
        Me.ChkMainCPU.Text = "MAIN_CPU"
        Me.ChkMainCPU.UseVisualStyleBackColor = True
        '
        'ChkChPlan
        '
        Me.ChkChPlan.AutoSize = True
        Me.ChkChPlan.Location = New System.Drawing.Point(133, 164)
        Me.ChkChPlan.Name = "ChkChPlan"
        Me.ChkChPlan.Size = New System.Drawing.Size(66, 16)
        Me.ChkChPlan.TabIndex = 14
        Me.ChkChPlan.Text = "CH Plan"
        Me.ChkChPlan.UseVisualStyleBackColor = True
        '
        'ChkFPGA
        '
        Me.ChkFPGA.AutoSize = True
        Me.ChkFPGA.Location = New System.Drawing.Point(133, 186)
        Me.ChkFPGA.Name = "ChkFPGA"
        Me.ChkFPGA.Size = New System.Drawing.Size(54, 16)
        Me.ChkFPGA.TabIndex = 15
        Me.ChkFPGA.Text = "FPGA"
        Me.ChkFPGA.UseVisualStyleBackColor = True
        '
        'ChkRmCPU
        '
        Me.ChkRmCPU.AutoSize = True
        Me.ChkRmCPU.Location = New System.Drawing.Point(133, 208)
        Me.ChkRmCPU.Name = "ChkRmCPU"
        Me.ChkRmCPU.Size = New System.Drawing.Size(68, 16)
        Me.ChkRmCPU.TabIndex = 16
        Me.ChkRmCPU.Text = "RM_CPU"
        Me.ChkRmCPU.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(224, 208)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(199, 17)
        Me.ProgressBar1.TabIndex = 17
        '
        'BtnUpdate
        '
        Me.BtnUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.BtnUpdate.Location = New System.Drawing.Point(224, 205)
        Me.BtnUpdate.Name = "BtnUpdate"
        Me.BtnUpdate.Size = New System.Drawing.Size(80, 20)
        Me.BtnUpdate.TabIndex = 18
        Me.BtnUpdate.Text = "Update"
        Me.BtnUpdate.UseVisualStyleBackColor = False
        '
        'BtnExit
        '
        Me.BtnExit.BackColor = System.Drawing.SystemColors.Control
        Me.BtnExit.Location = New System.Drawing.Point(343, 205)
        Me.BtnExit.Name = "BtnExit"
        Me.BtnExit.Size = New System.Drawing.Size(80, 20)
        Me.BtnExit.TabIndex = 19
        Me.BtnExit.Text = "Exit"
        Me.BtnExit.UseVisualStyleBackColor = False
        '
        'LblProgress
        '
        Me.LblProgress.Location = New System.Drawing.Point(222, 174)
        Me.LblProgress.Name = "LblProgress"
        Me.LblProgress.Size = New System.Drawing.Size(201, 28)
        Me.LblProgress.TabIndex = 20
        Me.LblProgress.Text = "進行状況表示" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'MaskedTxtPortNo
        '
        Me.MaskedTxtPortNo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskedTxtPortNo.Location = New System.Drawing.Point(279, 69)
        Me.MaskedTxtPortNo.Mask = "00000"
        Me.MaskedTxtPortNo.Name = "MaskedTxtPortNo"
        Me.MaskedTxtPortNo.Size = New System.Drawing.Size(46, 21)
        Me.MaskedTxtPortNo.TabIndex = 21
        Me.MaskedTxtPortNo.Text = "50000"
        '
        'LblFilePath
        '
        Me.LblFilePath.AutoSize = True
        Me.LblFilePath.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblFilePath.Location = New System.Drawing.Point(14, 35)
        Me.LblFilePath.Name = "LblFilePath"
        Me.LblFilePath.Size = New System.Drawing.Size(55, 12)
        Me.LblFilePath.TabIndex = 22
        Me.LblFilePath.Text = "FilePath"
        '
        'LblReadPath
        '
        Me.LblReadPath.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblReadPath.Location = New System.Drawing.Point(85, 35)
        Me.LblReadPath.Name = "LblReadPath"
        Me.LblReadPath.Size = New System.Drawing.Size(363, 31)
        Me.LblReadPath.TabIndex = 23
        Me.LblReadPath.Text = "ファイルパス表示"
        '
        'LblChPlan
        '
        Me.LblChPlan.AutoSize = True
        Me.LblChPlan.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblChPlan.Location = New System.Drawing.Point(16, 111)
        Me.LblChPlan.Name = "LblChPlan"
        Me.LblChPlan.Size = New System.Drawing.Size(61, 12)
        Me.LblChPlan.TabIndex = 24
        Me.LblChPlan.Text = "CH PLAN"
        '
        'CmbbxChPlan
        '
        Me.CmbbxChPlan.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbbxChPlan.FormattingEnabled = True
        Me.CmbbxChPlan.Items.AddRange(New Object() {"CE62-67", "JB", "U30-41", "U42-51"})
        Me.CmbbxChPlan.Location = New System.Drawing.Point(87, 108)
        Me.CmbbxChPlan.Name = "CmbbxChPlan"
        Me.CmbbxChPlan.Size = New System.Drawing.Size(125, 20)
        Me.CmbbxChPlan.TabIndex = 25
        Me.CmbbxChPlan.Text = "CE62-67"
        '
        'TimWait
        '
        Me.TimWait.Interval = 1000
        '
        'ChkAllUncheck
        '
        Me.ChkAllUncheck.AutoSize = True
        Me.ChkAllUncheck.Location = New System.Drawing.Point(18, 164)
        Me.ChkAllUncheck.Name = "ChkAllUncheck"
        Me.ChkAllUncheck.Size = New System.Drawing.Size(102, 16)
        Me.ChkAllUncheck.TabIndex = 26
        Me.ChkAllUncheck.Text = "ALL UNCHECK"
        Me.ChkAllUncheck.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabRxEep)
        Me.TabControl1.Controls.Add(Me.TabRmEep)
        Me.TabControl1.Controls.Add(Me.TabRmFuseLock)
        Me.TabControl1.Location = New System.Drawing.Point(436, 35)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(296, 196)
        Me.TabControl1.TabIndex = 27
        '
        'TabRxEep
        '
        Me.TabRxEep.BackColor = System.Drawing.SystemColors.Control
        Me.TabRxEep.Controls.Add(Me.LblMainCpuEepResult)
        Me.TabRxEep.Controls.Add(Me.LblMainCpuEepData0)
        Me.TabRxEep.Controls.Add(Me.LblMainCpuEepData1)
        Me.TabRxEep.Controls.Add(Me.LblMainCpuEepData2)
        Me.TabRxEep.Controls.Add(Me.LblMainCpuEepData3)
        Me.TabRxEep.Controls.Add(Me.LblMainCpuEepData4)
        Me.TabRxEep.Controls.Add(Me.LblMainCpuEepData5)
        Me.TabRxEep.Controls.Add(Me.LblMainCpuEepData6)
        Me.TabRxEep.Controls.Add(Me.LblMainCpuEepData7)
        Me.TabRxEep.Controls.Add(Me.BtnMainCpuEepRead)
        Me.TabRxEep.Controls.Add(Me.BtnMainCpuEepWrite)
        Me.TabRxEep.Controls.Add(Me.TxtMainCpuEepData0)
        Me.TabRxEep.Controls.Add(Me.TxtMainCpuEepData1)
        Me.TabRxEep.Controls.Add(Me.TxtMainCpuEepData2)
        Me.TabRxEep.Controls.Add(Me.TxtMainCpuEepData3)
        Me.TabRxEep.Controls.Add(Me.TxtMainCpuEepData4)
        Me.TabRxEep.Controls.Add(Me.TxtMainCpuEepData6)
        Me.TabRxEep.Controls.Add(Me.TxtMainCpuEepData7)
        Me.TabRxEep.Controls.Add(Me.TxtMainCpuEepData5)
        Me.TabRxEep.Controls.Add(Me.TxtMainCpuEepAddress)
        Me.TabRxEep.Controls.Add(Me.LblMainCpuEepData)
        Me.TabRxEep.Controls.Add(Me.LblMainCpuEepAddress)
        Me.TabRxEep.Location = New System.Drawing.Point(4, 22)
        Me.TabRxEep.Name = "TabRxEep"
        Me.TabRxEep.Padding = New System.Windows.Forms.Padding(3)
        Me.TabRxEep.Size = New System.Drawing.Size(288, 170)
        Me.TabRxEep.TabIndex = 0
        Me.TabRxEep.Text = "MAINCPU_EEPROM"
        '
        'LblMainCpuEepResult
        '
        Me.LblMainCpuEepResult.Location = New System.Drawing.Point(77, 108)
        Me.LblMainCpuEepResult.Name = "LblMainCpuEepResult"
        Me.LblMainCpuEepResult.Size = New System.Drawing.Size(192, 38)
        Me.LblMainCpuEepResult.TabIndex = 22
        Me.LblMainCpuEepResult.Text = "進行状況表示" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'LblMainCpuEepData0
        '
        Me.LblMainCpuEepData0.AutoSize = True
        Me.LblMainCpuEepData0.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblMainCpuEepData0.Location = New System.Drawing.Point(246, 39)
        Me.LblMainCpuEepData0.Name = "LblMainCpuEepData0"
        Me.LblMainCpuEepData0.Size = New System.Drawing.Size(19, 12)
        Me.LblMainCpuEepData0.TabIndex = 18
        Me.LblMainCpuEepData0.Text = "[0]"
        '
        'LblMainCpuEepData1
        '
        Me.LblMainCpuEepData1.AutoSize = True
        Me.LblMainCpuEepData1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblMainCpuEepData1.Location = New System.Drawing.Point(223, 39)
        Me.LblMainCpuEepData1.Name = "LblMainCpuEepData1"
        Me.LblMainCpuEepData1.Size = New System.Drawing.Size(19, 12)
        Me.LblMainCpuEepData1.TabIndex = 17
        Me.LblMainCpuEepData1.Text = "[1]"
        '
        'LblMainCpuEepData2
        '
        Me.LblMainCpuEepData2.AutoSize = True
        Me.LblMainCpuEepData2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblMainCpuEepData2.Location = New System.Drawing.Point(199, 39)
        Me.LblMainCpuEepData2.Name = "LblMainCpuEepData2"
        Me.LblMainCpuEepData2.Size = New System.Drawing.Size(19, 12)
        Me.LblMainCpuEepData2.TabIndex = 16
        Me.LblMainCpuEepData2.Text = "[2]"
        '
        'LblMainCpuEepData3
        '
        Me.LblMainCpuEepData3.AutoSize = True
        Me.LblMainCpuEepData3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblMainCpuEepData3.Location = New System.Drawing.Point(175, 39)
        Me.LblMainCpuEepData3.Name = "LblMainCpuEepData3"
        Me.LblMainCpuEepData3.Size = New System.Drawing.Size(19, 12)
        Me.LblMainCpuEepData3.TabIndex = 15
        Me.LblMainCpuEepData3.Text = "[3]"
        '
        'LblMainCpuEepData4
        '
        Me.LblMainCpuEepData4.AutoSize = True
        Me.LblMainCpuEepData4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblMainCpuEepData4.Location = New System.Drawing.Point(151, 39)
        Me.LblMainCpuEepData4.Name = "LblMainCpuEepData4"
        Me.LblMainCpuEepData4.Size = New System.Drawing.Size(19, 12)
        Me.LblMainCpuEepData4.TabIndex = 14
        Me.LblMainCpuEepData4.Text = "[4]"
        '
        'LblMainCpuEepData5
        '
        Me.LblMainCpuEepData5.AutoSize = True
        Me.LblMainCpuEepData5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblMainCpuEepData5.Location = New System.Drawing.Point(127, 39)
        Me.LblMainCpuEepData5.Name = "LblMainCpuEepData5"
        Me.LblMainCpuEepData5.Size = New System.Drawing.Size(19, 12)
        Me.LblMainCpuEepData5.TabIndex = 13
        Me.LblMainCpuEepData5.Text = "[5]"
        '
        'LblMainCpuEepData6
        '
        Me.LblMainCpuEepData6.AutoSize = True
        Me.LblMainCpuEepData6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblMainCpuEepData6.Location = New System.Drawing.Point(103, 39)
        Me.LblMainCpuEepData6.Name = "LblMainCpuEepData6"
        Me.LblMainCpuEepData6.Size = New System.Drawing.Size(19, 12)
        Me.LblMainCpuEepData6.TabIndex = 12
        Me.LblMainCpuEepData6.Text = "[6]"
        '
        'LblMainCpuEepData7
        '
        Me.LblMainCpuEepData7.AutoSize = True
        Me.LblMainCpuEepData7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblMainCpuEepData7.Location = New System.Drawing.Point(80, 39)
        Me.LblMainCpuEepData7.Name = "LblMainCpuEepData7"
        Me.LblMainCpuEepData7.Size = New System.Drawing.Size(19, 12)
        Me.LblMainCpuEepData7.TabIndex = 11
        Me.LblMainCpuEepData7.Text = "[7]"
        '
        'BtnMainCpuEepRead
        '
        Me.BtnMainCpuEepRead.BackColor = System.Drawing.SystemColors.Control
        Me.BtnMainCpuEepRead.Location = New System.Drawing.Point(77, 149)
        Me.BtnMainCpuEepRead.Name = "BtnMainCpuEepRead"
        Me.BtnMainCpuEepRead.Size = New System.Drawing.Size(60, 20)
        Me.BtnMainCpuEepRead.TabIndex = 9
        Me.BtnMainCpuEepRead.Text = "Read"
        Me.BtnMainCpuEepRead.UseVisualStyleBackColor = False
        '
        'BtnMainCpuEepWrite
        '
        Me.BtnMainCpuEepWrite.BackColor = System.Drawing.SystemColors.Control
        Me.BtnMainCpuEepWrite.Location = New System.Drawing.Point(209, 149)
        Me.BtnMainCpuEepWrite.Name = "BtnMainCpuEepWrite"
        Me.BtnMainCpuEepWrite.Size = New System.Drawing.Size(60, 20)
        Me.BtnMainCpuEepWrite.TabIndex = 10
        Me.BtnMainCpuEepWrite.Text = "Write"
        Me.BtnMainCpuEepWrite.UseVisualStyleBackColor = False
        '
        'TxtMainCpuEepData0
        '
        Me.TxtMainCpuEepData0.Location = New System.Drawing.Point(245, 54)
        Me.TxtMainCpuEepData0.MaxLength = 2
        Me.TxtMainCpuEepData0.Name = "TxtMainCpuEepData0"
        Me.TxtMainCpuEepData0.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtMainCpuEepData0.Size = New System.Drawing.Size(24, 19)
        Me.TxtMainCpuEepData0.TabIndex = 8
        Me.TxtMainCpuEepData0.Text = "00"
        '
        'TxtMainCpuEepData1
        '
        Me.TxtMainCpuEepData1.Location = New System.Drawing.Point(221, 54)
        Me.TxtMainCpuEepData1.MaxLength = 2
        Me.TxtMainCpuEepData1.Name = "TxtMainCpuEepData1"
        Me.TxtMainCpuEepData1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtMainCpuEepData1.Size = New System.Drawing.Size(24, 19)
        Me.TxtMainCpuEepData1.TabIndex = 7
        Me.TxtMainCpuEepData1.Text = "00"
        '
        'TxtMainCpuEepData2
        '
        Me.TxtMainCpuEepData2.Location = New System.Drawing.Point(197, 54)
        Me.TxtMainCpuEepData2.MaxLength = 2
        Me.TxtMainCpuEepData2.Name = "TxtMainCpuEepData2"
        Me.TxtMainCpuEepData2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtMainCpuEepData2.Size = New System.Drawing.Size(24, 19)
        Me.TxtMainCpuEepData2.TabIndex = 6
        Me.TxtMainCpuEepData2.Text = "00"
        '
        'TxtMainCpuEepData3
        '
        Me.TxtMainCpuEepData3.Location = New System.Drawing.Point(173, 54)
        Me.TxtMainCpuEepData3.MaxLength = 2
        Me.TxtMainCpuEepData3.Name = "TxtMainCpuEepData3"
        Me.TxtMainCpuEepData3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtMainCpuEepData3.Size = New System.Drawing.Size(24, 19)
        Me.TxtMainCpuEepData3.TabIndex = 5
        Me.TxtMainCpuEepData3.Text = "00"
        '
        'TxtMainCpuEepData4
        '
        Me.TxtMainCpuEepData4.Location = New System.Drawing.Point(149, 54)
        Me.TxtMainCpuEepData4.MaxLength = 2
        Me.TxtMainCpuEepData4.Name = "TxtMainCpuEepData4"
        Me.TxtMainCpuEepData4.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtMainCpuEepData4.Size = New System.Drawing.Size(24, 19)
        Me.TxtMainCpuEepData4.TabIndex = 4
        Me.TxtMainCpuEepData4.Text = "00"
        '
        'TxtMainCpuEepData6
        '
        Me.TxtMainCpuEepData6.Location = New System.Drawing.Point(101, 54)
        Me.TxtMainCpuEepData6.MaxLength = 2
        Me.TxtMainCpuEepData6.Name = "TxtMainCpuEepData6"
        Me.TxtMainCpuEepData6.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtMainCpuEepData6.Size = New System.Drawing.Size(24, 19)
        Me.TxtMainCpuEepData6.TabIndex = 2
        Me.TxtMainCpuEepData6.Text = "00"
        '
        'TxtMainCpuEepData7
        '
        Me.TxtMainCpuEepData7.Location = New System.Drawing.Point(77, 54)
        Me.TxtMainCpuEepData7.MaxLength = 2
        Me.TxtMainCpuEepData7.Name = "TxtMainCpuEepData7"
        Me.TxtMainCpuEepData7.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtMainCpuEepData7.Size = New System.Drawing.Size(24, 19)
        Me.TxtMainCpuEepData7.TabIndex = 1
        Me.TxtMainCpuEepData7.Text = "00"
        '
        'TxtMainCpuEepData5
        '
        Me.TxtMainCpuEepData5.Location = New System.Drawing.Point(125, 54)
        Me.TxtMainCpuEepData5.MaxLength = 2
        Me.TxtMainCpuEepData5.Name = "TxtMainCpuEepData5"
        Me.TxtMainCpuEepData5.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtMainCpuEepData5.Size = New System.Drawing.Size(24, 19)
        Me.TxtMainCpuEepData5.TabIndex = 3
        Me.TxtMainCpuEepData5.Text = "00"
        '
        'TxtMainCpuEepAddress
        '
        Me.TxtMainCpuEepAddress.Location = New System.Drawing.Point(229, 17)
        Me.TxtMainCpuEepAddress.MaxLength = 4
        Me.TxtMainCpuEepAddress.Name = "TxtMainCpuEepAddress"
        Me.TxtMainCpuEepAddress.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtMainCpuEepAddress.Size = New System.Drawing.Size(40, 19)
        Me.TxtMainCpuEepAddress.TabIndex = 0
        Me.TxtMainCpuEepAddress.Text = "0000"
        '
        'LblMainCpuEepData
        '
        Me.LblMainCpuEepData.AutoSize = True
        Me.LblMainCpuEepData.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblMainCpuEepData.Location = New System.Drawing.Point(6, 57)
        Me.LblMainCpuEepData.Name = "LblMainCpuEepData"
        Me.LblMainCpuEepData.Size = New System.Drawing.Size(33, 12)
        Me.LblMainCpuEepData.TabIndex = 3
        Me.LblMainCpuEepData.Text = "Data"
        '
        'LblMainCpuEepAddress
        '
        Me.LblMainCpuEepAddress.AutoSize = True
        Me.LblMainCpuEepAddress.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblMainCpuEepAddress.Location = New System.Drawing.Point(6, 20)
        Me.LblMainCpuEepAddress.Name = "LblMainCpuEepAddress"
        Me.LblMainCpuEepAddress.Size = New System.Drawing.Size(54, 12)
        Me.LblMainCpuEepAddress.TabIndex = 2
        Me.LblMainCpuEepAddress.Text = "Address"
        '
        'TabRmEep
        '
        Me.TabRmEep.BackColor = System.Drawing.SystemColors.Control
        Me.TabRmEep.Controls.Add(Me.LblRmEepResult)
        Me.TabRmEep.Controls.Add(Me.LblRmEepData0)
        Me.TabRmEep.Controls.Add(Me.LblRmEepData1)
        Me.TabRmEep.Controls.Add(Me.LblRmEepData2)
        Me.TabRmEep.Controls.Add(Me.LblRmEepData3)
        Me.TabRmEep.Controls.Add(Me.LblRmEepData4)
        Me.TabRmEep.Controls.Add(Me.LblRmEepData5)
        Me.TabRmEep.Controls.Add(Me.LblRmEepData6)
        Me.TabRmEep.Controls.Add(Me.LblRmEepData7)
        Me.TabRmEep.Controls.Add(Me.BtnRmEepRead)
        Me.TabRmEep.Controls.Add(Me.BtnRmEepWrite)
        Me.TabRmEep.Controls.Add(Me.TxtRmEepData0)
        Me.TabRmEep.Controls.Add(Me.TxtRmEepData1)
        Me.TabRmEep.Controls.Add(Me.TxtRmEepData2)
        Me.TabRmEep.Controls.Add(Me.TxtRmEepData3)
        Me.TabRmEep.Controls.Add(Me.TxtRmEepData4)
        Me.TabRmEep.Controls.Add(Me.TxtRmEepData6)
        Me.TabRmEep.Controls.Add(Me.TxtRmEepData7)
        Me.TabRmEep.Controls.Add(Me.TxtRmEepData5)
        Me.TabRmEep.Controls.Add(Me.TxtRmEepAddress)
        Me.TabRmEep.Controls.Add(Me.LblRmEepData)
        Me.TabRmEep.Controls.Add(Me.LblRmEepAddress)
        Me.TabRmEep.Location = New System.Drawing.Point(4, 22)
        Me.TabRmEep.Name = "TabRmEep"
        Me.TabRmEep.Padding = New System.Windows.Forms.Padding(3)
        Me.TabRmEep.Size = New System.Drawing.Size(288, 170)
        Me.TabRmEep.TabIndex = 1
        Me.TabRmEep.Text = "RM_EEPROM"
        '
        'LblRmEepResult
        '
        Me.LblRmEepResult.Location = New System.Drawing.Point(77, 108)
        Me.LblRmEepResult.Name = "LblRmEepResult"
        Me.LblRmEepResult.Size = New System.Drawing.Size(192, 38)
        Me.LblRmEepResult.TabIndex = 27
        Me.LblRmEepResult.Text = "進行状況表示" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'LblRmEepData0
        '
        Me.LblRmEepData0.AutoSize = True
        Me.LblRmEepData0.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRmEepData0.Location = New System.Drawing.Point(246, 39)
        Me.LblRmEepData0.Name = "LblRmEepData0"
        Me.LblRmEepData0.Size = New System.Drawing.Size(19, 12)
        Me.LblRmEepData0.TabIndex = 26
        Me.LblRmEepData0.Text = "[0]"
        '
        'LblRmEepData1
        '
        Me.LblRmEepData1.AutoSize = True
        Me.LblRmEepData1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRmEepData1.Location = New System.Drawing.Point(223, 39)
        Me.LblRmEepData1.Name = "LblRmEepData1"
        Me.LblRmEepData1.Size = New System.Drawing.Size(19, 12)
        Me.LblRmEepData1.TabIndex = 25
        Me.LblRmEepData1.Text = "[1]"
        '
        'LblRmEepData2
        '
        Me.LblRmEepData2.AutoSize = True
        Me.LblRmEepData2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRmEepData2.Location = New System.Drawing.Point(199, 39)
        Me.LblRmEepData2.Name = "LblRmEepData2"
        Me.LblRmEepData2.Size = New System.Drawing.Size(19, 12)
        Me.LblRmEepData2.TabIndex = 24
        Me.LblRmEepData2.Text = "[2]"
        '
        'LblRmEepData3
        '
        Me.LblRmEepData3.AutoSize = True
        Me.LblRmEepData3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRmEepData3.Location = New System.Drawing.Point(175, 39)
        Me.LblRmEepData3.Name = "LblRmEepData3"
        Me.LblRmEepData3.Size = New System.Drawing.Size(19, 12)
        Me.LblRmEepData3.TabIndex = 23
        Me.LblRmEepData3.Text = "[3]"
        '
        'LblRmEepData4
        '
        Me.LblRmEepData4.AutoSize = True
        Me.LblRmEepData4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRmEepData4.Location = New System.Drawing.Point(151, 39)
        Me.LblRmEepData4.Name = "LblRmEepData4"
        Me.LblRmEepData4.Size = New System.Drawing.Size(19, 12)
        Me.LblRmEepData4.TabIndex = 22
        Me.LblRmEepData4.Text = "[4]"
        '
        'LblRmEepData5
        '
        Me.LblRmEepData5.AutoSize = True
        Me.LblRmEepData5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRmEepData5.Location = New System.Drawing.Point(127, 39)
        Me.LblRmEepData5.Name = "LblRmEepData5"
        Me.LblRmEepData5.Size = New System.Drawing.Size(19, 12)
        Me.LblRmEepData5.TabIndex = 21
        Me.LblRmEepData5.Text = "[5]"
        '
        'LblRmEepData6
        '
        Me.LblRmEepData6.AutoSize = True
        Me.LblRmEepData6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRmEepData6.Location = New System.Drawing.Point(103, 39)
        Me.LblRmEepData6.Name = "LblRmEepData6"
        Me.LblRmEepData6.Size = New System.Drawing.Size(19, 12)
        Me.LblRmEepData6.TabIndex = 20
        Me.LblRmEepData6.Text = "[6]"
        '
        'LblRmEepData7
        '
        Me.LblRmEepData7.AutoSize = True
        Me.LblRmEepData7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRmEepData7.Location = New System.Drawing.Point(80, 39)
        Me.LblRmEepData7.Name = "LblRmEepData7"
        Me.LblRmEepData7.Size = New System.Drawing.Size(19, 12)
        Me.LblRmEepData7.TabIndex = 19
        Me.LblRmEepData7.Text = "[7]"
        '
        'BtnRmEepRead
        '
        Me.BtnRmEepRead.BackColor = System.Drawing.SystemColors.Control
        Me.BtnRmEepRead.Location = New System.Drawing.Point(77, 149)
        Me.BtnRmEepRead.Name = "BtnRmEepRead"
        Me.BtnRmEepRead.Size = New System.Drawing.Size(60, 20)
        Me.BtnRmEepRead.TabIndex = 9
        Me.BtnRmEepRead.Text = "Read"
        Me.BtnRmEepRead.UseVisualStyleBackColor = False
        '
        'BtnRmEepWrite
        '
        Me.BtnRmEepWrite.BackColor = System.Drawing.SystemColors.Control
        Me.BtnRmEepWrite.Location = New System.Drawing.Point(209, 149)
        Me.BtnRmEepWrite.Name = "BtnRmEepWrite"
        Me.BtnRmEepWrite.Size = New System.Drawing.Size(60, 20)
        Me.BtnRmEepWrite.TabIndex = 10
        Me.BtnRmEepWrite.Text = "Write"
        Me.BtnRmEepWrite.UseVisualStyleBackColor = False
        '
        'TxtRmEepData0
        '
        Me.TxtRmEepData0.Location = New System.Drawing.Point(245, 54)
        Me.TxtRmEepData0.MaxLength = 2
        Me.TxtRmEepData0.Name = "TxtRmEepData0"
        Me.TxtRmEepData0.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtRmEepData0.Size = New System.Drawing.Size(24, 19)
        Me.TxtRmEepData0.TabIndex = 8
        Me.TxtRmEepData0.Text = "00"
        '
        'TxtRmEepData1
        '
        Me.TxtRmEepData1.Location = New System.Drawing.Point(221, 54)
        Me.TxtRmEepData1.MaxLength = 2
        Me.TxtRmEepData1.Name = "TxtRmEepData1"
        Me.TxtRmEepData1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtRmEepData1.Size = New System.Drawing.Size(24, 19)
        Me.TxtRmEepData1.TabIndex = 7
        Me.TxtRmEepData1.Text = "00"
        '
        'TxtRmEepData2
        '
        Me.TxtRmEepData2.Location = New System.Drawing.Point(197, 54)
        Me.TxtRmEepData2.MaxLength = 2
        Me.TxtRmEepData2.Name = "TxtRmEepData2"
        Me.TxtRmEepData2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtRmEepData2.Size = New System.Drawing.Size(24, 19)
        Me.TxtRmEepData2.TabIndex = 6
        Me.TxtRmEepData2.Text = "00"
        '
        'TxtRmEepData3
        '
        Me.TxtRmEepData3.Location = New System.Drawing.Point(173, 54)
        Me.TxtRmEepData3.MaxLength = 2
        Me.TxtRmEepData3.Name = "TxtRmEepData3"
        Me.TxtRmEepData3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtRmEepData3.Size = New System.Drawing.Size(24, 19)
        Me.TxtRmEepData3.TabIndex = 5
        Me.TxtRmEepData3.Text = "00"
        '
        'TxtRmEepData4
        '
        Me.TxtRmEepData4.Location = New System.Drawing.Point(149, 54)
        Me.TxtRmEepData4.MaxLength = 2
        Me.TxtRmEepData4.Name = "TxtRmEepData4"
        Me.TxtRmEepData4.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtRmEepData4.Size = New System.Drawing.Size(24, 19)
        Me.TxtRmEepData4.TabIndex = 4
        Me.TxtRmEepData4.Text = "00"
        '
        'TxtRmEepData6
        '
        Me.TxtRmEepData6.Location = New System.Drawing.Point(101, 54)
        Me.TxtRmEepData6.MaxLength = 2
        Me.TxtRmEepData6.Name = "TxtRmEepData6"
        Me.TxtRmEepData6.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtRmEepData6.Size = New System.Drawing.Size(24, 19)
        Me.TxtRmEepData6.TabIndex = 2
        Me.TxtRmEepData6.Text = "00"
        '
        'TxtRmEepData7
        '
        Me.TxtRmEepData7.Location = New System.Drawing.Point(77, 54)
        Me.TxtRmEepData7.MaxLength = 2
        Me.TxtRmEepData7.Name = "TxtRmEepData7"
        Me.TxtRmEepData7.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtRmEepData7.Size = New System.Drawing.Size(24, 19)
        Me.TxtRmEepData7.TabIndex = 1
        Me.TxtRmEepData7.Text = "00"
        '
        'TxtRmEepData5
        '
        Me.TxtRmEepData5.Location = New System.Drawing.Point(125, 54)
        Me.TxtRmEepData5.MaxLength = 2
        Me.TxtRmEepData5.Name = "TxtRmEepData5"
        Me.TxtRmEepData5.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtRmEepData5.Size = New System.Drawing.Size(24, 19)
        Me.TxtRmEepData5.TabIndex = 3
        Me.TxtRmEepData5.Text = "00"
        '
        'TxtRmEepAddress
        '
        Me.TxtRmEepAddress.Location = New System.Drawing.Point(229, 17)
        Me.TxtRmEepAddress.MaxLength = 4
        Me.TxtRmEepAddress.Name = "TxtRmEepAddress"
        Me.TxtRmEepAddress.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtRmEepAddress.Size = New System.Drawing.Size(40, 19)
        Me.TxtRmEepAddress.TabIndex = 0
        Me.TxtRmEepAddress.Text = "0000"
        '
        'LblRmEepData
        '
        Me.LblRmEepData.AutoSize = True
        Me.LblRmEepData.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRmEepData.Location = New System.Drawing.Point(6, 57)
        Me.LblRmEepData.Name = "LblRmEepData"
        Me.LblRmEepData.Size = New System.Drawing.Size(33, 12)
        Me.LblRmEepData.TabIndex = 4
        Me.LblRmEepData.Text = "Data"
        '
        'LblRmEepAddress
        '
        Me.LblRmEepAddress.AutoSize = True
        Me.LblRmEepAddress.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRmEepAddress.Location = New System.Drawing.Point(6, 20)
        Me.LblRmEepAddress.Name = "LblRmEepAddress"
        Me.LblRmEepAddress.Size = New System.Drawing.Size(54, 12)
        Me.LblRmEepAddress.TabIndex = 3
        Me.LblRmEepAddress.Text = "Address"
        '
        'TabRmFuseLock
        '
        Me.TabRmFuseLock.BackColor = System.Drawing.SystemColors.Control
        Me.TabRmFuseLock.Controls.Add(Me.LblRmOtherResult)
        Me.TabRmFuseLock.Controls.Add(Me.BtnRmOtherRead)
        Me.TabRmFuseLock.Controls.Add(Me.BtnRmOtherWrite)
        Me.TabRmFuseLock.Controls.Add(Me.TxtRmOtherFuseLower)
        Me.TabRmFuseLock.Controls.Add(Me.TxtRmOtherFuseUpper)
        Me.TabRmFuseLock.Controls.Add(Me.TxtRmOtherExFuse)
        Me.TabRmFuseLock.Controls.Add(Me.TxtRmOtherLock)
        Me.TabRmFuseLock.Controls.Add(Me.LblRmOtherFuseUpper)
        Me.TabRmFuseLock.Controls.Add(Me.LblRmOtherFuseLower)
        Me.TabRmFuseLock.Controls.Add(Me.LblRmOtherExFuse)
        Me.TabRmFuseLock.Controls.Add(Me.LblRmOtherLock)
        Me.TabRmFuseLock.Location = New System.Drawing.Point(4, 22)
        Me.TabRmFuseLock.Name = "TabRmFuseLock"
        Me.TabRmFuseLock.Padding = New System.Windows.Forms.Padding(3)
        Me.TabRmFuseLock.Size = New System.Drawing.Size(288, 170)
        Me.TabRmFuseLock.TabIndex = 2
        Me.TabRmFuseLock.Text = "RM_OTHER"
        '
        'LblRmOtherResult
        '
        Me.LblRmOtherResult.Location = New System.Drawing.Point(77, 108)
        Me.LblRmOtherResult.Name = "LblRmOtherResult"
        Me.LblRmOtherResult.Size = New System.Drawing.Size(192, 38)
        Me.LblRmOtherResult.TabIndex = 21
        Me.LblRmOtherResult.Text = "進行状況表示" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'BtnRmOtherRead
        '
        Me.BtnRmOtherRead.BackColor = System.Drawing.SystemColors.Control
        Me.BtnRmOtherRead.Location = New System.Drawing.Point(77, 149)
        Me.BtnRmOtherRead.Name = "BtnRmOtherRead"
        Me.BtnRmOtherRead.Size = New System.Drawing.Size(60, 20)
        Me.BtnRmOtherRead.TabIndex = 4
        Me.BtnRmOtherRead.Text = "Read"
        Me.BtnRmOtherRead.UseVisualStyleBackColor = False
        '
        'BtnRmOtherWrite
        '
        Me.BtnRmOtherWrite.BackColor = System.Drawing.SystemColors.Control
        Me.BtnRmOtherWrite.Location = New System.Drawing.Point(209, 149)
        Me.BtnRmOtherWrite.Name = "BtnRmOtherWrite"
        Me.BtnRmOtherWrite.Size = New System.Drawing.Size(60, 20)
        Me.BtnRmOtherWrite.TabIndex = 5
        Me.BtnRmOtherWrite.Text = "Write"
        Me.BtnRmOtherWrite.UseVisualStyleBackColor = False
        Me.BtnRmOtherWrite.Visible = False
        '
        'TxtRmOtherFuseLower
        '
        Me.TxtRmOtherFuseLower.Location = New System.Drawing.Point(229, 73)
        Me.TxtRmOtherFuseLower.MaxLength = 2
        Me.TxtRmOtherFuseLower.Name = "TxtRmOtherFuseLower"
        Me.TxtRmOtherFuseLower.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtRmOtherFuseLower.Size = New System.Drawing.Size(40, 19)
        Me.TxtRmOtherFuseLower.TabIndex = 3
        Me.TxtRmOtherFuseLower.Text = "00"
        '
        'TxtRmOtherFuseUpper
        '
        Me.TxtRmOtherFuseUpper.Location = New System.Drawing.Point(229, 54)
        Me.TxtRmOtherFuseUpper.MaxLength = 2
        Me.TxtRmOtherFuseUpper.Name = "TxtRmOtherFuseUpper"
        Me.TxtRmOtherFuseUpper.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtRmOtherFuseUpper.Size = New System.Drawing.Size(40, 19)
        Me.TxtRmOtherFuseUpper.TabIndex = 2
        Me.TxtRmOtherFuseUpper.Text = "00"
        '
        'TxtRmOtherExFuse
        '
        Me.TxtRmOtherExFuse.Location = New System.Drawing.Point(229, 35)
        Me.TxtRmOtherExFuse.MaxLength = 2
        Me.TxtRmOtherExFuse.Name = "TxtRmOtherExFuse"
        Me.TxtRmOtherExFuse.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtRmOtherExFuse.Size = New System.Drawing.Size(40, 19)
        Me.TxtRmOtherExFuse.TabIndex = 1
        Me.TxtRmOtherExFuse.Text = "00"
        '
        'TxtRmOtherLock
        '
        Me.TxtRmOtherLock.Location = New System.Drawing.Point(229, 16)
        Me.TxtRmOtherLock.MaxLength = 2
        Me.TxtRmOtherLock.Name = "TxtRmOtherLock"
        Me.TxtRmOtherLock.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtRmOtherLock.Size = New System.Drawing.Size(40, 19)
        Me.TxtRmOtherLock.TabIndex = 0
        Me.TxtRmOtherLock.Text = "00"
        '
        'LblRmOtherFuseUpper
        '
        Me.LblRmOtherFuseUpper.AutoSize = True
        Me.LblRmOtherFuseUpper.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRmOtherFuseUpper.Location = New System.Drawing.Point(6, 57)
        Me.LblRmOtherFuseUpper.Name = "LblRmOtherFuseUpper"
        Me.LblRmOtherFuseUpper.Size = New System.Drawing.Size(69, 12)
        Me.LblRmOtherFuseUpper.TabIndex = 7
        Me.LblRmOtherFuseUpper.Text = "FuseUpper"
        '
        'LblRmOtherFuseLower
        '
        Me.LblRmOtherFuseLower.AutoSize = True
        Me.LblRmOtherFuseLower.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRmOtherFuseLower.Location = New System.Drawing.Point(6, 76)
        Me.LblRmOtherFuseLower.Name = "LblRmOtherFuseLower"
        Me.LblRmOtherFuseLower.Size = New System.Drawing.Size(69, 12)
        Me.LblRmOtherFuseLower.TabIndex = 6
        Me.LblRmOtherFuseLower.Text = "FuseLower"
        '
        'LblRmOtherExFuse
        '
        Me.LblRmOtherExFuse.AutoSize = True
        Me.LblRmOtherExFuse.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRmOtherExFuse.Location = New System.Drawing.Point(6, 38)
        Me.LblRmOtherExFuse.Name = "LblRmOtherExFuse"
        Me.LblRmOtherExFuse.Size = New System.Drawing.Size(49, 12)
        Me.LblRmOtherExFuse.TabIndex = 5
        Me.LblRmOtherExFuse.Text = "ExFuse"
        '
        'LblRmOtherLock
        '
        Me.LblRmOtherLock.AutoSize = True
        Me.LblRmOtherLock.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRmOtherLock.Location = New System.Drawing.Point(6, 20)
        Me.LblRmOtherLock.Name = "LblRmOtherLock"
        Me.LblRmOtherLock.Size = New System.Drawing.Size(33, 12)
        Me.LblRmOtherLock.TabIndex = 4
        Me.LblRmOtherLock.Text = "Lock"
        '
        'LblSerial
        '
        Me.LblSerial.AutoSize = True
        Me.LblSerial.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblSerial.Location = New System.Drawing.Point(222, 111)
        Me.LblSerial.Name = "LblSerial"
        Me.LblSerial.Size = New System.Drawing.Size(61, 12)
        Me.LblSerial.TabIndex = 28
        Me.LblSerial.Text = "Serial No"
        '
        'BtnWriteSerialNo
        '
        Me.BtnWriteSerialNo.BackColor = System.Drawing.SystemColors.Control
        Me.BtnWriteSerialNo.Location = New System.Drawing.Point(343, 107)
        Me.BtnWriteSerialNo.Name = "BtnWriteSerialNo"
        Me.BtnWriteSerialNo.Size = New System.Drawing.Size(80, 20)
        Me.BtnWriteSerialNo.TabIndex = 30
        Me.BtnWriteSerialNo.Text = "Write"
        Me.BtnWriteSerialNo.UseVisualStyleBackColor = False
        '
        'TxtSerialNo
        '
        Me.TxtSerialNo.Location = New System.Drawing.Point(289, 109)
        Me.TxtSerialNo.MaxLength = 6
        Me.TxtSerialNo.Name = "TxtSerialNo"
        Me.TxtSerialNo.Size = New System.Drawing.Size(44, 19)
        Me.TxtSerialNo.TabIndex = 31
        Me.TxtSerialNo.Text = "000000"
        Me.TxtSerialNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ChkUpdateLoop
        '
        Me.ChkUpdateLoop.AutoSize = True
        Me.ChkUpdateLoop.Location = New System.Drawing.Point(224, 134)
        Me.ChkUpdateLoop.Name = "ChkUpdateLoop"
        Me.ChkUpdateLoop.Size = New System.Drawing.Size(53, 16)
        Me.ChkUpdateLoop.TabIndex = 32
        Me.ChkUpdateLoop.Text = "LOOP"
        Me.ChkUpdateLoop.UseVisualStyleBackColor = True
        '
        'TxtLoopNum
        '
        Me.TxtLoopNum.Location = New System.Drawing.Point(343, 132)
        Me.TxtLoopNum.Name = "TxtLoopNum"
        Me.TxtLoopNum.ReadOnly = True
        Me.TxtLoopNum.Size = New System.Drawing.Size(80, 19)
        Me.TxtLoopNum.TabIndex = 33
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(742, 243)
        Me.Controls.Add(Me.TxtLoopNum)
        Me.Controls.Add(Me.ChkUpdateLoop)
        Me.Controls.Add(Me.TxtSerialNo)
        Me.Controls.Add(Me.BtnWriteSerialNo)
        Me.Controls.Add(Me.LblSerial)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ChkAllUncheck)
        Me.Controls.Add(Me.CmbbxChPlan)
        Me.Controls.Add(Me.LblChPlan)
        Me.Controls.Add(Me.LblReadPath)
        Me.Controls.Add(Me.LblFilePath)
        Me.Controls.Add(Me.MaskedTxtPortNo)
        Me.Controls.Add(Me.LblProgress)
        Me.Controls.Add(Me.BtnExit)
        Me.Controls.Add(Me.BtnUpdate)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.ChkRmCPU)
        Me.Controls.Add(Me.ChkFPGA)
        Me.Controls.Add(Me.ChkChPlan)
        Me.Controls.Add(Me.ChkMainCPU)
        Me.Controls.Add(Me.ChkAllCheck)
        Me.Controls.Add(Me.BtnConnect)
        Me.Controls.Add(Me.MaskedTxtIP)
        Me.Controls.Add(Me.LblPort)
        Me.Controls.Add(Me.LblIP)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabRxEep.ResumeLayout(False)
        Me.TabRxEep.PerformLayout()
        Me.TabRmEep.ResumeLayout(False)
        Me.TabRmEep.PerformLayout()
        Me.TabRmFuseLock.ResumeLayout(False)
        Me.TabRmFuseLock.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GuiVersionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LblIP As System.Windows.Forms.Label
    Friend WithEvents LblPort As System.Windows.Forms.Label
    Friend WithEvents MaskedTxtIP As System.Windows.Forms.MaskedTextBox
    Friend WithEvents BtnConnect As System.Windows.Forms.Button
    Friend WithEvents ChkAllCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ChkMainCPU As System.Windows.Forms.CheckBox
    Friend WithEvents ChkChPlan As System.Windows.Forms.CheckBox
    Friend WithEvents ChkFPGA As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRmCPU As System.Windows.Forms.CheckBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents BtnUpdate As System.Windows.Forms.Button
    Friend WithEvents BtnExit As System.Windows.Forms.Button
    Friend WithEvents LblProgress As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents MaskedTxtPortNo As System.Windows.Forms.MaskedTextBox
    Friend WithEvents LblFilePath As System.Windows.Forms.Label
    Friend WithEvents LblReadPath As System.Windows.Forms.Label
    Friend WithEvents LblChPlan As System.Windows.Forms.Label
    Friend WithEvents CmbbxChPlan As System.Windows.Forms.ComboBox
    Friend WithEvents TimWait As System.Windows.Forms.Timer
    Friend WithEvents ChkAllUncheck As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabRxEep As System.Windows.Forms.TabPage
    Friend WithEvents TabRmEep As System.Windows.Forms.TabPage
    Friend WithEvents TabRmFuseLock As System.Windows.Forms.TabPage
    Friend WithEvents LblMainCpuEepData As System.Windows.Forms.Label
    Friend WithEvents LblMainCpuEepAddress As System.Windows.Forms.Label
    Friend WithEvents LblRmEepData As System.Windows.Forms.Label
    Friend WithEvents LblRmEepAddress As System.Windows.Forms.Label
    Friend WithEvents LblRmOtherFuseUpper As System.Windows.Forms.Label
    Friend WithEvents LblRmOtherFuseLower As System.Windows.Forms.Label
    Friend WithEvents LblRmOtherExFuse As System.Windows.Forms.Label
    Friend WithEvents LblRmOtherLock As System.Windows.Forms.Label
    Friend WithEvents DebugToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OtherToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReturnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TxtMainCpuEepData5 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMainCpuEepAddress As System.Windows.Forms.TextBox
    Friend WithEvents TxtMainCpuEepData0 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMainCpuEepData1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMainCpuEepData2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMainCpuEepData3 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMainCpuEepData4 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMainCpuEepData6 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMainCpuEepData7 As System.Windows.Forms.TextBox
    Friend WithEvents TxtRmEepData0 As System.Windows.Forms.TextBox
    Friend WithEvents TxtRmEepData1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtRmEepData2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtRmEepData3 As System.Windows.Forms.TextBox
    Friend WithEvents TxtRmEepData4 As System.Windows.Forms.TextBox
    Friend WithEvents TxtRmEepData6 As System.Windows.Forms.TextBox
    Friend WithEvents TxtRmEepData7 As System.Windows.Forms.TextBox
    Friend WithEvents TxtRmEepData5 As System.Windows.Forms.TextBox
    Friend WithEvents TxtRmEepAddress As System.Windows.Forms.TextBox
    Friend WithEvents TxtRmOtherFuseLower As System.Windows.Forms.TextBox
    Friend WithEvents TxtRmOtherFuseUpper As System.Windows.Forms.TextBox
    Friend WithEvents TxtRmOtherExFuse As System.Windows.Forms.TextBox
    Friend WithEvents TxtRmOtherLock As System.Windows.Forms.TextBox
    Friend WithEvents BtnMainCpuEepRead As System.Windows.Forms.Button
    Friend WithEvents BtnMainCpuEepWrite As System.Windows.Forms.Button
    Friend WithEvents BtnRmEepRead As System.Windows.Forms.Button
    Friend WithEvents BtnRmEepWrite As System.Windows.Forms.Button
    Friend WithEvents BtnRmOtherRead As System.Windows.Forms.Button
    Friend WithEvents BtnRmOtherWrite As System.Windows.Forms.Button
    Friend WithEvents LblMainCpuEepData0 As System.Windows.Forms.Label
    Friend WithEvents LblMainCpuEepData1 As System.Windows.Forms.Label
    Friend WithEvents LblMainCpuEepData2 As System.Windows.Forms.Label
    Friend WithEvents LblMainCpuEepData3 As System.Windows.Forms.Label
    Friend WithEvents LblMainCpuEepData4 As System.Windows.Forms.Label
    Friend WithEvents LblMainCpuEepData5 As System.Windows.Forms.Label
    Friend WithEvents LblMainCpuEepData6 As System.Windows.Forms.Label
    Friend WithEvents LblMainCpuEepData7 As System.Windows.Forms.Label
    Friend WithEvents LblRmEepData0 As System.Windows.Forms.Label
    Friend WithEvents LblRmEepData1 As System.Windows.Forms.Label
    Friend WithEvents LblRmEepData2 As System.Windows.Forms.Label
    Friend WithEvents LblRmEepData3 As System.Windows.Forms.Label
    Friend WithEvents LblRmEepData4 As System.Windows.Forms.Label
    Friend WithEvents LblRmEepData5 As System.Windows.Forms.Label
    Friend WithEvents LblRmEepData6 As System.Windows.Forms.Label
    Friend WithEvents LblRmEepData7 As System.Windows.Forms.Label
    Friend WithEvents LblRmOtherResult As System.Windows.Forms.Label
    Friend WithEvents LblMainCpuEepResult As System.Windows.Forms.Label
    Friend WithEvents LblRmEepResult As System.Windows.Forms.Label
    Friend WithEvents BootVersionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AplVersionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LblSerial As System.Windows.Forms.Label
    Friend WithEvents BtnWriteSerialNo As System.Windows.Forms.Button
    Friend WithEvents TxtSerialNo As System.Windows.Forms.TextBox
    Friend WithEvents ChkUpdateLoop As System.Windows.Forms.CheckBox
    Friend WithEvents TxtLoopNum As System.Windows.Forms.TextBox

End Class
