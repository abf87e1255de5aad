' Holds the program's shared constants and a little shared state: target indices with their names,
' ports and firmware file stems, message IDs, device command bytes, flash and EEPROM sizes, and
' packet fields. InitDefine reads the module-level Target and copies the matching name, version,
' file stems and file count into TargetInfo. Target must therefore be set before InitDefine runs,
' and TargetInfo should only be read after it. The connect and send routines take their timeouts,
' retry limit, checksum length and button captions from here, so changing those values changes how
' they retry and how they read replies.
Option Explicit On

Module modDefine

#Region "Target"
    ''' <summary>
    ''' Target indices 0 to 4 are the Select Case keys in InitDefine. A Target value outside them
    ''' matches no case and leaves TargetInfo as it was.
    ''' </summary>
    Public Const TARGET_ZALMENEX_R01D As Short = 0
    Public Const TARGET_RMU_01 As Short = 1
    Public Const TARGET_ZALMENEX_R02D As Short = 2
    Public Const TARGET_ZALMENEX_R02DN As Short = 3
    Public Const TARGET_ZALMENEX_R03D As Short = 4
    Public Const GUI_TYPE_NORMAL As Short = 0
    Public Const GUI_TYPE_SERVICE As Short = 1
    Public Const KIBAN_GENRI As Short = 0
    Public Const KIBAN_SEISANSHISAKU As Short = 1
    Public Const KIBAN_RYOUSAN As Short = 2

    Public Const STR_TARGET_ZALMENEX_R01D As String = "ZALMENEX-R01D"
    Public Const STR_TARGET_RMU_01 As String = "RMU-01"
    Public Const STR_TARGET_ZALMENEX_R02D As String = "ZALMENEX-R02D"
    Public Const STR_TARGET_ZALMENEX_R02DN As String = "ZALMENEX-R02DN"
    Public Const STR_TARGET_ZALMENEX_R03D As String = "ZALMENEX-R03D"
    ''' <summary>
    ''' This Const has no As clause, so it takes the type of its value, String.
    ''' </summary>
    Public Const strTargetKind = "RX"
    Public Const STR_DEF_IP_ADDR_ZALMENEX As String = "192.168.000.001"
    Public Const STR_DEF_IP_ADDR_RMU As String = "192.168.000.002"
    'Port番号
    Public Const DEF_PORT_NUMBER_ZALMENEX_R01D_AND_RMU_01 As Integer = 50000
    ''' <summary>
    ''' Each target has its own default TCP port. R01D and RMU-01 share 50000, and R03D skips to
    ''' 50005, so 50003 and 50004 are not assigned here.
    ''' </summary>
    Public Const DEF_PORT_NUMBER_ZALMENEX_R02D As Integer = 50001
    Public Const DEF_PORT_NUMBER_ZALMENEX_R02DN As Integer = 50002
    Public Const DEF_PORT_NUMBER_ZALMENEX_R03D As Integer = 50005

#End Region 'Target

#Region "Version"
    ''' <summary>
    ''' Each of InitDefine's five branches copies STR_VERSION into TargetInfo.strVersion, so every
    ''' target reports the same GUI version.
    ''' </summary>
    Public Const STR_VERSION As String = "0.01"
    Public Const STR_DATE As String = "180117A"
#End Region 'Version

#Region "File Define"
    '---------------------------------
    Public Const STR_ZALMENEX_R01D_MAIN_CPU As String = "ZALMENEX-R01D_CPU"
    ''' <summary>
    ''' These are the stems InitDefine copies into TargetInfo for R01D. STR_FPGA has no target in
    ''' its constant name, but it holds the R01D FPGA stem.
    ''' </summary>
    Public Const STR_FPGA As String = "ZALMENEX-R01D_FPGA"
    Public Const STR_ZALMENEX_R01D_RM_CPU As String = "ZALMENEX-R01D_RM"
    Public Const STR_CHANNEL_PLAN_HEAD As String = "Channel_Plan_" 'Channel_Plan_64.txt Channel_Plan_JB.txt 統合しない
#End Region 'fw_ZALMENEX-R01D_CPU_1.06.hex'変更しない
    ''' <summary>
    ''' InitDefine stores this count, 4, as intFileNum for R01D and also for R02DN.
    ''' </summary>
    Public Const ZALMENEX_R01D_FILE_NUM As Integer = 4     '---------------------------------

#Region "ZALMENEX-R01D"
    '---------------------------------
    Public Const STR_RMU_01_MAIN_CPU As String = "RMU-01_CPU" 'fw_RMU-01_CPU_2.06.hex
    Public Const STR_RMU_01_RM_CPU As String = "RMU-01_RM" '     fw_RMU-01_RM_1.06.hex
    ''' <summary>
    ''' RMU-01 has only main CPU and RM CPU stems, and its InitDefine branch sets no FPGA field.
    ''' </summary>
    Public Const RMU_01_FILE_NUM As Integer = 2     '---------------------------------

#Region "RMU-01"
    '       fw_ZALMENEX-R02D_CPU_2.06.hex
    Public Const STR_ZALMENEX_R02D_MAIN_CPU As String = "ZALMENEX-R02D_CPU"
    'fw_ZALMENEX-R02D_EPM1270_RM_CPU_2.12.rbf
    '       fw_ZALMENEX-R02D_EPM1270_RM_CPU_2.13.hexは実体ファイルは一つだが
    'ZALMENEX_R02D_R02DN_FILE_PATH次に解説
    Public Const STR_ZALMENEX_R02D_FPGA_AND_RM_CPU As String = "ZALMENEX-R"
    Public Const STR_ZALMENEX_R02DN_MAIN_CPU As String = "ZALMENEX-R02DN_CPU"
    '       fw_ZALMENEX-R02DN_FPGA_2.13.rbf
    Public Const STR_ZALMENEX_R02DN_FPGA As String = "ZALMENEX-R02DN_FPGA"
    '       fw_ZALMENEX-R02DN_RM_CPU_1.06.hex
    Public Const STR_ZALMENEX_R02DN_RM_CPU As String = "ZALMENEX-R02DN_RM"
    '       fw_ZALMENEX-R02DN_EPM1270_RM_CPU_2.13.hex　　　　　　　　　　　　　　　　↓　　　↓
    Public Const STR_ZALMENEX_R02DN_FPGA_AND_RM_CPU As String = "ZALMENEX-R" '↑DWRファイルパスに置き換えるための　stringｙバッファ
    Public Const ZALMENEX_R02DN_FILE_NUM As Integer = 4     '---------------------------------

    '---------------------------------
    '       fw_ZALMENEX-R03D_CPU_2.13.hex
    Public Const STR_ZALMENEX_R03D_MAIN_CPU As String = "ZALMENEX-R03D_CPU"
    ''' <summary>
    ''' R03D has two FPGA stems: InitDefine puts FPGA1 in strFpga and FPGA2 in strFpga2.
    ''' </summary>
    Public Const STR_ZALMENEX_R03D_FPGA1 As String = "ZALMENEX-R03D_FPGA1"
    Public Const STR_ZALMENEX_R03D_FPGA2 As String = "ZALMENEX-R03D_FPGA2"
    Public Const STR_ZALMENEX_R03D_RM_CPU As String = "ZALMENEX-R02DN_RM"  'm2 014-07-30 R02DNRM　XMOSをr03dと共用
    '       fw_ZALMENEX-R03D_CPU_2.13.hex
    Public Const STR_ZALMENEX_R03D_FPGA_AND_RM_CPU As String = "ZALMENEX-R" '↑DWRファイルパスに置き換えるための　stringｙバッファ
    ''' <summary>
    ''' R03D's count of 5 is one more than the 4 used for R01D and R02DN. R03D is also the only
    ''' target whose InitDefine branch sets both strFpga and strFpga2.
    ''' </summary>
    Public Const ZALMENEX_R03D_FILE_NUM As Integer = 5     '---------------------------------
#End Region

#End Region 'File List

#Region "Message"
    ''' <summary>
    ''' Message IDs fall into bands by value: ordinary messages count up from 0 (MSG_REMIND_CH_PLAN
    ''' ends at 7), errors start at &amp;H80, update errors at &amp;H100, warnings at &amp;H180 and
    ''' debug messages at &amp;H200. Each constant is built from the one before it, so inserting a
    ''' line shifts every later value in its band.
    ''' </summary>
    Public Const MSG_GUI_VERSION As Integer = 0
    Public Const MSG_COMPLETE As Integer = (MSG_GUI_VERSION + 1)
    Public Const MSG_BOOT_ENTRY_ANNOUNCE As Integer = (MSG_COMPLETE + 1)
    Public Const MSG_REBOOT_ANNOUNCE As Integer = (MSG_BOOT_ENTRY_ANNOUNCE + 1)
    Public Const MSG_BOOT_VERSION As Integer = (MSG_REBOOT_ANNOUNCE + 1)
    Public Const MSG_APL_VERSION As Integer = MSG_BOOT_VERSION + 1
    Public Const MSG_COMPLETE_WRITE_SERIAL As Integer = MSG_APL_VERSION + 1
    Public Const MSG_REMIND_CH_PLAN As Integer = MSG_COMPLETE_WRITE_SERIAL + 1

    '---------------
    Public Const MSG_ERR_IPADDRESS As Integer = &H80
    Public Const MSG_ERR_PORTNO As Integer = (MSG_ERR_IPADDRESS + 1)
    ''' <summary>
    ''' This skips two values: the connection errors run 132 to 140, while 130 and 131 stay
    ''' unassigned.
    ''' </summary>
    Public Const MSG_ERR_CONNECT As Integer = (MSG_ERR_IPADDRESS + 4)
    Public Const MSG_ERR_DISCONNECT As Integer = (MSG_ERR_CONNECT + 1)
    Public Const MSG_ERR_BOOT_ENTER As Integer = (MSG_ERR_DISCONNECT + 1) ' 134
    Public Const MSG_ERR_REBOOT As Integer = (MSG_ERR_BOOT_ENTER + 1)
    Public Const MSG_ERR_OTHER As Integer = (MSG_ERR_REBOOT + 1)
    Public Const MSG_ERR_UDP As Integer = (MSG_ERR_OTHER + 1)
    Public Const MSG_ERR_TCP As Integer = (MSG_ERR_UDP + 1)
    Public Const MSG_ERR_WRITE_SERIAL As Integer = (MSG_ERR_TCP + 1)
    Public Const MSG_ERR_TARGET As Integer = (MSG_ERR_WRITE_SERIAL + 1)
    '-----------------------------
    Public Const MSG_ERR_UPDATE_MAIN_CPU As Integer = &H100
    ''' <summary>
    ''' The update errors are 256 to 259. Their offsets from &amp;H100 equal the TYPE_* values, for
    ''' example &amp;H100 + TYPE_FPGA (2) = 258 = MSG_ERR_UPDATE_FPGA.
    ''' </summary>
    Public Const MSG_ERR_UPDATE_CH_PLAN As Integer = (MSG_ERR_UPDATE_MAIN_CPU + 1)
    Public Const MSG_ERR_UPDATE_FPGA As Integer = (MSG_ERR_UPDATE_CH_PLAN + 1)
    Public Const MSG_ERR_UPDATE_RM_CPU As Integer = (MSG_ERR_UPDATE_FPGA + 1)

    '---------------------------

    Public Const MSG_WARNING_NOCHECK As Integer = &H180
    Public Const MSG_WARNING_FILEPATH As Integer = (MSG_WARNING_NOCHECK + 2)
    Public Const MSG_WARNING_PACKAGE As Integer = (MSG_WARNING_NOCHECK + 3)

    ''' <summary>
    ''' Debug messages are 512, 513 and 514.
    ''' </summary>
    Public Const MSG_DEBUG As Integer = &H200
    Public Const MSG_DEBUG_RMU As Integer = (MSG_DEBUG + 1)
    Public Const MSG_DEBUG_ERR As Integer = (MSG_DEBUG_RMU + 1)

#End Region 'message

#Region "SubCommand"

    ''' <summary>
    ''' ConnectTarget writes STR_DISCONNECT to BtnConnect.Text and DisconnectTarget writes
    ''' STR_CONNECT, so editing these strings changes the button captions.
    ''' </summary>
    Public Const STR_CONNECT As String = "Connect"
    Public Const STR_DISCONNECT As String = "Disconnect"
    Public Const STR_UPDATER As String = "Updater"
    Public Const STR_BOOTLOADER As String = "Boot Loader"
    Public Const STR_APLICATION As String = "Aplication"
#End Region 'SubCommand

#Region "Updater"
    Public Const APL_START_ADDRESS As Long = &HC080000
    ''' <summary>
    ''' The mask keeps bits 10 through 23. ANDing an address with it rounds down to a multiple of
    ''' 1024 (MAIN_CPU_PAGE_SIZE) and drops bit 24 and up: &amp;HC080000 And &amp;HFFFC00 =
    ''' &amp;H80000.
    ''' </summary>
    Public Const APL_ADDRESS_MASK As Long = &HFFFC00
    ''' <summary>
    ''' From &amp;H20000 through &amp;HFFFFF is &amp;HE0000 (917504) bytes.
    ''' </summary>
    Public Const APL_START_ADDRESS_R02DN As Long = &H20000
    Public Const APL_END_ADDRESS_R02DN As Long = &HFFFFF
#End Region 'Updater

#Region "Application command"
    ''' <summary>
    ''' The value 1 equals PACKET_KIND_R01DGUI_R01D.
    ''' </summary>
    Public Const PACKET_KIND As Byte = 1

#Region " EEPROM Writing"

    ''' <summary>
    ''' The target group bytes are 1, 2, 3, 5 and 6; 4 is not assigned.
    ''' </summary>
    Public Const TARGET_FPGA_CFG As Byte = 1 'eeprom content is written by SPI communication between FPGA and CPU. (The address will be returnd by the responce message of each commands.)
    Public Const TARGET_RM_FLASH As Byte = 2 ''eeprom content is written by general Flash command. Usualy if you want to write eeprom, you will choose it.
    Public Const TARGET_TEST As Byte = &H3
    Public Const TARGET_MAIN_CPU As Byte = &H5
    Public Const TARGET_FPGA_CFG2 As Byte = 6

    '//CFG 
    Public Const CMD_CFG_FLASH_TYPE_READ As Byte = 0
    ''' <summary>
    ''' Command codes restart at 0 in each group (CFG, RM, TEST, main CPU), so a byte alone does not
    ''' identify a command. For example, 2 is CFG bulk erase, RM page program, TEST RM CPU version
    ''' read and main CPU page read.
    ''' </summary>
    Public Const CMD_CFG_FLASH_SECTOR_ERASE As Byte = 1
    Public Const CMD_CFG_FLASH_BULK_ERASE As Byte = 2
    Public Const CMD_CFG_FLASH_PAGE_PROGRAM As Byte = 3
    Public Const CMD_CFG_FLASH_PAGE_READ As Byte = 4

    '//rm
    Public Const CMD_RM_CPU_TYPE_READ As Byte = 0
    Public Const CMD_RM_FLASH_BULK_ERASE As Byte = 1
    Public Const CMD_RM_FLASH_PAGE_PROGRAM As Byte = 2
    Public Const CMD_RM_FLASH_PAGE_READ As Byte = 3
    Public Const CMD_RM_EEPROM_PAGE_WRITE As Byte = 4
    Public Const CMD_RM_EEPROM_PAGE_READ As Byte = 5
    Public Const CMD_RM_FUSE_LOCK_BIT_WRITE As Byte = 6
    Public Const CMD_RM_FUSE_LOCK_BIT_READ As Byte = 7

    'TEST 変更する可能性あり
    Public Const CMD_TEST_READ_MAIN_CPU_VERSION As Byte = 0
    Public Const CMD_TEST_READ_FPGA_VERSION As Byte = 1
    Public Const CMD_TEST_READ_RM_CPU_VERSION As Byte = 2
    Public Const CMD_TEST_READ_CPU_EEPROM_PAGE As Byte = 3
    Public Const CMD_TEST_WRITE_CPU_EEPROM_PAGE As Byte = 4
    Public Const CMD_TEST_READ_RX_EEPROM_PAGE As Byte = 5
    Public Const CMD_TEST_WRITE_RX_EEPROM_PAGE As Byte = 6

    'メインCPU　Flash
    Public Const CMD_MAIN_CPU_FLASH_SECTOR_ERASE As Byte = 0
    Public Const CMD_MAIN_CPU_FLASH_PAGE_WRITE As Byte = 1
    Public Const CMD_MAIN_CPU_FLASH_PAGE_READ As Byte = 2
    Public Const CMD_MAIN_CPU_FLASH_WORD_WRITE As Byte = &H3
    Public Const CMD_MAIN_CPU_FLASH_WORD_READ As Byte = 4

    ''' <summary>
    ''' These continue the main CPU numbering at 5 to 8, after the flash word read at 4.
    ''' </summary>
    Public Const CMD_MAIN_CPU_REBOOT_REQUEST As Byte = &H5
    Public Const CMD_MAIN_CPU_ENTER_SELF_PROGRAM As Byte = 6
    Public Const CMD_MAIN_CPU_BOOT_VERSION_INFO As Byte = &H7
    Public Const CMD_MAIN_CPU_CFG_FLASH_SELECT As Byte = 8

    ''' <summary>
    ''' Sector bounds come in start/end pairs per target family, and each fits in a Byte. R02DN
    ''' sector areas run from 32 up to 255, the largest Byte value, while R03D sector numbers stop
    ''' at 254.
    ''' </summary>
    Public Const START_SECTOR_AREA As Byte = 8
    Public Const END_SECTOR_AREA As Byte = 32
    Public Const START_SECTOR_AREA_ZALMENEX_R02DN As Byte = 32
    Public Const END_SECTOR_AREA_ZALMENEX_R02DN As Byte = 255
    Public Const START_SECTOR_NUMBER As Byte = 0
    Public Const END_SECTOR_NUMBER As Byte = 15
    Public Const START_SECTOR_NUMBER_ZALMENEX_R02DN As Byte = 0

    Public Const END_SECTOR_NUMBER_ZALMENEX_R02DN As Byte = 31
    Public Const START_SECTOR_NUMBER_ZALMENEX_R03D As Byte = 0
    Public Const END_SECTOR_NUMBER_ZALMENEX_R03D As Byte = 254

    '................................. Flash 

    Public Const WAIT_2SEC As Integer = 1
    Public Const WAIT_3SEC As Integer = 2
    Public Const WAIT_5SEC As Integer = 4
    Public Const WAIT_9SEC As Integer = 8
#End Region ' EEPROM Writing
#End Region 'Application command

#Region "update data send time"
    ''' <summary>
    ''' Both are in milliseconds. SendEthernetPacket assigns them to the TcpClient send and receive
    ''' timeouts. The 7-byte-header TCP reader adds TCP_RCV_TIMEOUT to Now as its whole-reply
    ''' deadline, which makes 10 seconds.
    ''' </summary>
    Public Const TCP_SEND_TIMEOUT As Integer = 10000
    Public Const TCP_RCV_TIMEOUT As Integer = 10000

    Public Const STYLE_BLOCKS As Integer = 1
    Public Const STYLE_CONTINUOUTS As Integer = 2
    Public Const STYLE_MARQUEE As Integer = 3

#End Region 'update data send time

#Region "Verify"
    ''' <summary>
    ''' This order differs from TYPE_*: here FPGA is 1 and channel plan is 3, so the two sets cannot
    ''' stand in for each other.
    ''' </summary>
    Public Const VERIFY_MAIN_CPU As Short = 0
    Public Const VERIFY_FPGA As Short = 1
    Public Const VERIFY_RM_CPU As Short = 2
    Public Const VERIFY_CH_PLAN As Short = 3
#End Region 'Verify

#Region "Message(Label) for update"
    Public Const UPDATE_MSG_TYPE_MAIN_CPU As String = "MAIN CPU Update :"
    Public Const UPDATE_MSG_TYPE_FPGA As String = "FPGA Update :"
    Public Const UPDATE_MSG_TYPE_RM_CPU As String = "Remote CPU Update :"
    Public Const UPDATE_MSG_TYPE_CH_PLAN As String = "Channel plan Update :"
    Public Const UPDATE_MSG_MAKE As String = "Making update data ..."
    Public Const UPDATE_MSG_ERASE As String = "Erasing old data ..."
    Public Const UPDATE_MSG_WRITE As String = "Writing update data ..."
    Public Const UPDATE_MSG_READ As String = "Reading update data ..."
    Public Const UPDATE_MSG_VERIFY As String = "Verifying update data ..."
    Public Const UPDATE_MSG_ENTER_BOOT As String = "Entring to boot loader mode ..."
    Public Const UPDATE_MSG_RESET As String = "Now reseting  ..."

#End Region 'Message(Label) for update

#Region "Size"

    '------------------ new size request 2015_10_13
    Public Const CFG_PAGE_SIZE As Integer = 256
    ''' <summary>
    ''' CFG and RM CPU flash pages are 256 bytes, RX EEPROM pages 32, main CPU and RM CPU EEPROM
    ''' pages 8, and main CPU flash pages 1024.
    ''' </summary>
    Public Const RM_CPU_PAGE_SIZE As Integer = 256
    Public Const RX_EEPROM_PAGE_SIZE As Integer = &H20
    Public Const MAINCPU_EEPROM_PAGE_SIZE As Integer = &H8
    Public Const RM_CPU_EEPROM_PAGE_SIZE As Integer = &H8

    Public Const MAIN_CPU_PAGE_SIZE As Integer = &H400
#End Region

    ''' <summary>
    ''' Declaring this structure does not allocate data(); the array is Nothing until it is ReDim'd
    ''' or assigned.
    ''' </summary>
    Public Structure T_DATA
        Dim address As Long
        Dim size As Integer
        Dim data() As Byte
    End Structure


#Region "update data"
    Public Const TYPE_MAIN_CPU As Short = 0
    Public Const TYPE_CH_PLAN As Short = 1
    Public Const TYPE_FPGA As Short = 2
    Public Const TYPE_RM_CPU As Short = 3
#End Region 'update data

#Region "Display"
    Public Const WIDTH_INIT As Integer = 440
    Public Const WIDTH_DEBUG As Integer = 750
    Public Const HEIGHT_SERVICE As Integer = 220

    Public Const LBL_MAINCPU_EEPROM As Short = 0
    Public Const LBL_RMCPU_EEPROM As Short = 1
    Public Const LBL_RM_OTHER As Short = 2

    Public Const DISP_NORMAL As Integer = 0
    Public Const DISP_DEBUG As Integer = 1
#End Region 'Display

#Region "Packet"
    Public Const PACKET_KIND_R01DGUI_R01D As Byte = 1
    Public Const PACKET_KIND_R01D_PRODUCTION As Byte = 3
    Public Const PACKET_CH As Byte = 0
    Public Const PACKET_READ As Byte = 0
    Public Const PACKET_WRITE As Byte = 1

    Public Const CMD_DETECT_DEVICE As Byte = 10
    Public Const CMD_CONNECTION_REQUEST As Byte = 11
    Public Const CMD_SERIAL_NUMBER_SETTING As Byte = 146

    Public Const DATA_DUMMY As Byte = 255
    Public Const CHECK_SUM_DUMMY As Byte = 170
    ''' <summary>
    ''' The 7-byte-header TCP reader and receivecallback add these 2 bytes to the 16-bit length in
    ''' header bytes 5 and 6. A length of 10 means 12 bytes follow the header, 19 in all.
    ''' </summary>
    Public Const CHECK_SUM_SIZE As Byte = 2

    ''' <summary>
    ''' ConnectTarget gives up only once a ping fails with cnt already at 5. Since cnt starts at 0,
    ''' that allows up to 6 pings with a WAIT_2SEC pause after each of the first 5 failures.
    ''' </summary>
    Public Const MAX_CONNECT_CNT As Integer = 5
#End Region 'Packet

    ''' <summary>
    ''' The five ch_* fields hold EEPROM data paths and the other four hold firmware paths. fpga2
    ''' has a counterpart in TargetInfo.strFpga2, which InitDefine sets only for R02D and R03D.
    ''' </summary>
    Public Structure T_FILE_PATH
        Dim ch_CE62_67 As String       'for eeprom
        Dim ch_JB As String            'for eeprom
        Dim ch_U14_25 As String        'for eeprom
        Dim ch_U30_41 As String        'for eeprom
        Dim ch_U42_51 As String        'for eeprom
        Dim mainCpu As String
        Dim rmCpu As String
        Dim fpga As String
        Dim fpga2 As String
    End Structure

    Public Structure T_RM_INFO
        Dim lock As Byte
        Dim exFuse As Byte
        Dim fuseUpper As Byte
        Dim fuseLower As Byte
    End Structure

    ''' <summary>
    ''' InitDefine sets strRmCpu_and_Fpga and strRmCpu2 only in the R02D branch, and it never sets
    ''' strBootVer or strAplVer.
    ''' </summary>
    Public Structure T_TARGET_INFO
        Dim strTarget As String
        Dim strVersion As String
        Dim strMainCpu As String
        Dim strRmCpu_and_Fpga As String
        Dim strRmCpu As String
        Dim strRmCpu2 As String
        Dim strFpga As String
        Dim strFpga2 As String
        Dim intFileNum As Integer
        Dim strBootVer As String
        Dim strAplVer As String
    End Structure

    ''' <summary>
    ''' There is one shared instance. InitDefine writes only the fields its branch names, so fields
    ''' from an earlier call with a different Target stay in place.
    ''' </summary>
    Public TargetInfo As T_TARGET_INFO

    ''' <summary>
    ''' Picks the branch for the current Target and assigns the target name, version, file stems and
    ''' file count into TargetInfo. It does not clear fields first.
    ''' </summary>
    Public Sub InitDefine()

        Select Case modDefine.Target

            Case TARGET_ZALMENEX_R01D
                TargetInfo.strTarget = STR_TARGET_ZALMENEX_R01D
                TargetInfo.strVersion = STR_VERSION
                TargetInfo.strMainCpu = STR_ZALMENEX_R01D_MAIN_CPU
                TargetInfo.strRmCpu = STR_ZALMENEX_R01D_RM_CPU
                TargetInfo.strFpga = STR_FPGA
                TargetInfo.intFileNum = ZALMENEX_R01D_FILE_NUM

            ' RMU-01 sets no FPGA field, so strFpga keeps whatever it held before.
            Case TARGET_RMU_01
                TargetInfo.strTarget = STR_TARGET_RMU_01
                TargetInfo.strVersion = STR_VERSION
                TargetInfo.strMainCpu = STR_RMU_01_MAIN_CPU
                TargetInfo.strRmCpu = STR_RMU_01_RM_CPU
                TargetInfo.intFileNum = RMU_01_FILE_NUM

            ' R02D fills strRmCpu_and_Fpga with the shared prefix and puts literal "RM" and "FPGA"
            ' into strRmCpu2 and strFpga2. It leaves strRmCpu and strFpga untouched.
            Case TARGET_ZALMENEX_R02D
                TargetInfo.strTarget = STR_TARGET_ZALMENEX_R02D
                TargetInfo.strVersion = STR_VERSION
                TargetInfo.strMainCpu = STR_ZALMENEX_R02D_MAIN_CPU
                TargetInfo.strRmCpu_and_Fpga = STR_ZALMENEX_R02D_FPGA_AND_RM_CPU
                TargetInfo.strRmCpu2 = "RM"
                TargetInfo.strFpga2 = "FPGA"
                ' The count is 4, the same number as ZALMENEX_R01D_FILE_NUM.
                TargetInfo.intFileNum = ZALMENEX_R02DN_FILE_NUM

            ' intFileNum comes from the R01D count, whose 4 equals the R02DN count.
            Case TARGET_ZALMENEX_R02DN
                TargetInfo.strTarget = STR_TARGET_ZALMENEX_R02DN
                TargetInfo.strVersion = STR_VERSION
                TargetInfo.strMainCpu = STR_ZALMENEX_R02DN_MAIN_CPU
                TargetInfo.strRmCpu = STR_ZALMENEX_R02DN_RM_CPU  'STR_ZALMENEX_R01D_MAIN_CPU ->changed ZALMENEX-R01D to ZALMENEX-R02D

                TargetInfo.strFpga = STR_ZALMENEX_R02DN_FPGA
                TargetInfo.intFileNum = ZALMENEX_R01D_FILE_NUM


            ' The RM stem constant used here holds the same string as the R02DN RM stem.
            Case TARGET_ZALMENEX_R03D         'm4 add
                TargetInfo.strTarget = STR_TARGET_ZALMENEX_R03D
                TargetInfo.strVersion = STR_VERSION
                TargetInfo.strMainCpu = STR_ZALMENEX_R03D_MAIN_CPU
                TargetInfo.strRmCpu = STR_ZALMENEX_R03D_RM_CPU    'STR_ZALMENEX_R01D_MAIN_CPU ->changed ZALMENEX-R01D to ZALMENEX-R02D
                TargetInfo.strFpga = STR_ZALMENEX_R03D_FPGA1
                TargetInfo.strFpga2 = STR_ZALMENEX_R03D_FPGA2
                TargetInfo.intFileNum = ZALMENEX_R03D_FILE_NUM

        End Select

    End Sub

    Public DispInfo As Integer

    ''' <summary>
    ''' This default selects the R03D branch of InitDefine, so any other target must be assigned
    ''' here before InitDefine runs.
    ''' </summary>
    Public Target As Short = TARGET_ZALMENEX_R03D
    Public GuiType As Short = GUI_TYPE_NORMAL
    Public KibanType As Short = KIBAN_SEISANSHISAKU
    Public DebugUpdateTest As Boolean = False
    Public DebugLoopCnt As Integer = 1


#Region "not linked define"

    Public bCheckPackage As Boolean = False

    Public ConfigurationRomId As Byte = 0
    Public Const CFG_ID_ALTERA_EPCS16 As Byte = &H20 '//5-0
    Public Const CFG_ID_MICRON_MT25Q As Byte = &H20      '//7&4-0 
    Public Const CFG_FLASH_A As Byte = 1
    Public Const CFG_FLASH_B As Byte = 2

    ''' <summary>
    ''' The sizes are 4096, 8192, 16384 and 32768 bytes, each double the one before.
    ''' </summary>
    Public Const RX_EEPROM_SIZE_V1 As Integer = &H1000 'unit:byte //only R01D
    Public Const RX_EEPROM_SIZE_V2 As Integer = &H2000 'unit:byte //R02D have, after added audio
    Public Const RX_EEPROM_SIZE_V3_TMP As Integer = &H4000 'AnkiEZ
    Public Const RX_EEPROM_SIZE_V3 As Integer = &H8000 'AnkiEZ
    '//current data
    Public Const RX_EEPROM_MIN_ADDRESS_V2 As Integer = &H200
    Public Const RX_EEPROM_MIN_ADDRESS_V3 As Integer = &H600 '3 (512*2) +512//AnkiEZ
    ''' <summary>
    ''' &amp;H1FFF is the V2 size minus 1, so V2 data spans 512 through 8191, which is 7680 bytes.
    ''' </summary>
    Public Const RX_EEPROM_MAX_ADDRESS_V2 As Integer = &H1FFF
    ''' <summary>
    ''' &amp;H7FFF is the V3 size minus 1, so V3 data spans 1536 through 32767, which is 31232
    ''' bytes.
    ''' </summary>
    Public Const RX_EEPROM_MAX_ADDRESS_V3 As Integer = &H7FFF 'AnkiEZ
#End Region


End Module
