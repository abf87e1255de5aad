''' <summary>
''' Runs four firmware update flows over a device link: the FPGA configuration flash, the remote CPU
''' flash, the channel plan EEPROM and the main CPU application area. Each public Update_ function
''' reads the file's lines with ReadFile and parses them into a list of T_DATA pages (address, size
''' and byte buffer). It then builds a second list with the same count and addresses to receive the
''' read-back. It erases where the flow has an erase step, programs every page in order, reads every
''' page back and lets verifyData compare the two lists. The module-level Target chooses the file
''' format, the address window, the sector range and the byte conversion, and every step drives the
''' shared progress bar. Select_Config_Flash is a separate entry that forwards one target byte to
''' the main CPU.
''' </summary>
Module modUpdate

    Public Function Update_FPGA(ByVal strFilePath As String) As Boolean

        Dim lSize As Integer
        Dim strFileData() As String
        Dim tData() As T_DATA
        Dim tData_Verify() As T_DATA
        Dim i As Integer
        Dim j As Integer

        ReDim tData(0)
        ReDim tData_Verify(0)
        Const BUF_SIZE As Integer = 255

        lSize = BUF_SIZE

        On Error GoTo JumpUpdate_FPGA

        ' A ReadFile failure returns at once. Every later failure jumps to the label, which gives
        ' the same False.
        If ReadFile(0, strFilePath, strFileData) = False Then Return False

        ' The parser copies this upper bound (tMax) to every page it appends, so sizing the first
        ' page here sets the size of every page: 256 bytes, since BUF_SIZE is 255.
        ReDim tData(0).data(lSize)

        ' makeFpgaCfgData has no As clause, so it returns Object. That is why the result is
        ' compared with <> True rather than tested directly.
        If makeFpgaCfgData(strFileData, tData) <> True Then GoTo JumpUpdate_FPGA

        ' This must follow the parse, because the parse grows tData one page at a time and only
        ' then is the final page count known.
        ReDim tData_Verify(UBound(tData))

        ' The flash-type read runs before the Select Case below, which tests ConfigurationRomId.
        ' It also switches the progress bar to the marquee style.
        If getCfgFlashType() = False Then GoTo JumpUpdate_FPGA

        Select Case Target
            ' R01D and R02D write the bytes as parsed.
            Case TARGET_ZALMENEX_R01D, TARGET_ZALMENEX_R02D
            ' R02DN converts bytes with FncChangeMsbLsb only when ConfigurationRomId is &H20.
            ' R03D always converts.
            Case TARGET_ZALMENEX_R02DN
                If ConfigurationRomId = &H20 Then
                    For i = 0 To UBound(tData)
                        For j = 0 To UBound(tData(i).data)
                            tData(i).data(j) = FncChangeMsbLsb(tData(i).data(j))
                        Next
                    Next
                End If
            Case TARGET_ZALMENEX_R03D
                For i = 0 To UBound(tData)
                    For j = 0 To UBound(tData(i).data)
                        tData(i).data(j) = FncChangeMsbLsb(tData(i).data(j))
                    Next
                Next
        End Select

        ' Each read-back page gets its own 256-byte buffer and the written page's address.
        ' verifyData fails on the first page whose two addresses differ.
        For i = 0 To UBound(tData_Verify)
            ReDim tData_Verify(i).data(lSize)
            tData_Verify(i).address = tData(i).address
        Next

        ' The steps are strictly ordered: erase, write, read back, compare. The first step that
        ' returns False ends the update, and nothing already erased or written is restored.
        If eraseFpgaCfg() = False Then GoTo JumpUpdate_FPGA
        If writeFpgaCfg(tData) = False Then GoTo JumpUpdate_FPGA
        If readFpgaCfg(tData_Verify) = False Then GoTo JumpUpdate_FPGA
        If verifyData(VERIFY_FPGA, tData, tData_Verify) = False Then GoTo JumpUpdate_FPGA

        Return True

JumpUpdate_FPGA:
        Return False

    End Function

    Private Function makeFpgaCfgData( _
          ByVal strFile() As String _
        , ByRef ptData() As T_DATA _
    )

        Dim i As Integer
        Dim j As Integer
        Dim cIndex As Short
        Dim uFileAddrHigh As Integer
        Dim uFileAddrLow As Integer
        Dim uFileIndex As Integer
        Dim iFileData(255) As Short
        Dim str As String
        Dim [type] As Short
        Dim lAddress As Integer
        Dim lSpace As Integer
        Dim tMax As Integer

        On Error GoTo JumpMakeFpgaCfgData

        ' tMax is the data upper bound of the page the caller allocated. Every appended page is
        ' sized with it.
        tMax = UBound(ptData(UBound(ptData)).data)
        ' Only the first page's size is set here. Each appended page sets its own size when it is
        ' created.
        ptData(0).size = CFG_PAGE_SIZE

        For i = 0 To UBound(strFile)
            str = strFile(i)
            ' Intel HEX columns: byte count at 2-3, 16-bit offset at 4-7, record type at 8-9, data
            ' from 10. A line whose fields are not hex makes CInt throw, and the handler returns
            ' False.
            [type] = CInt("&H" & Mid(str, 8, 2))
            Select Case [type]
                Case 4
                    ' A type 4 record supplies the upper 16 address bits. The low offset and the
                    ' page position restart at 0.
                    uFileAddrHigh = "&H" & Mid(str, 10, 4)
                    uFileIndex = 0
                    uFileAddrLow = 0
                    Continue For
                Case 0
                    cIndex = CInt("&H" & Mid(str, 2, 2))
                    uFileAddrLow = "&H" & Mid(str, 4, 4)
                    ' The low byte of the offset is the byte's position inside the 256-entry
                    ' buffer. For example, offset &H12F0 starts at position &HF0.
                    uFileIndex = CInt("&H" & Mid(str, 4, 4)) And &HFF

                    For j = 0 To cIndex - 1

                        iFileData(uFileIndex) = CInt("&H" & Mid(str, 10 + j * 2, 2))
                        uFileIndex = uFileIndex + 1

                        ' A full buffer becomes the current page, is refilled with &HFF, and a new
                        ' empty page is appended for the bytes that follow.
                        If uFileIndex = CFG_PAGE_SIZE Then
                            uFileIndex = 0

                            ' uFileAddrLow still holds the address of the byte just stored, so
                            ' subtracting 255 gives the page start. For example, high 0 and last
                            ' byte &H12FF give address &H1200. The product uses Integer
                            ' arithmetic, so a high value of &H8000 or more overflows, and the
                            ' handler turns that into False.
                            lAddress = uFileAddrHigh * &H10000 + uFileAddrLow - 255
                            ptData(UBound(ptData)).address = lAddress
                            For lSpace = 0 To UBound(iFileData)
                                ptData(UBound(ptData)).data(lSpace) = CType(iFileData(lSpace), Byte)
                                iFileData(lSpace) = &HFF
                            Next

                            ReDim Preserve ptData(UBound(ptData) + 1)
                            ReDim Preserve ptData(UBound(ptData)).data(tMax)
                            ptData(UBound(ptData)).size = CFG_PAGE_SIZE
                        End If

                        uFileAddrLow = uFileAddrLow + 1
                    Next
                    Continue For
                ' Visual Basic does not fall through from an empty Case, so a type 1 (end-of-file)
                ' record leaves the Select and reaches the final flush below. Every other record
                ' type is skipped.
                Case 1
                Case Else
                    Continue For

            End Select

            ' The partial page is flushed at the offset after the last byte minus the count
            ' already in the buffer. For example, the last byte at &H1234 leaves low &H1235 and
            ' index &H35, giving &H1200. No new page is appended after this flush.
            lAddress = uFileAddrHigh * &H10000 + uFileAddrLow - uFileIndex
            ptData(UBound(ptData)).address = lAddress
            For j = 0 To UBound(iFileData)
                ptData(UBound(ptData)).data(j) = CType(iFileData(j), Byte)
                iFileData(j) = &HFF
            Next

            uFileIndex = 0

        Next

        Return True

JumpMakeFpgaCfgData:
        Return False

    End Function

    Private Function getCfgFlashType() As Boolean

        On Error GoTo JumpGetCfgFlashType
        ' Sets the progress bar to 0, in marquee style, with the parsing message, then asks the
        ' device for the configuration flash type.
        SetProgressBarValue(0)
        ControlBarStyleProgressBar(STYLE_MARQUEE)
        PutProgressBarMsg("FPGA Update :" & vbCrLf & "Making update data ...")

        If CmdCfgFlashTypeRead() = False Then Return False

        Return True

JumpGetCfgFlashType:
        Return False

    End Function

    Private Function eraseFpgaCfg() As Boolean

        Dim i As Byte
        Dim Address As Byte
        Dim End_Address As Byte

        i = 0
        Address = 0

        On Error GoTo JumpEraseFpgaCfg
        SetProgressBarValue(0)
        ControlBarStyleProgressBar(STYLE_BLOCKS)
        PutProgressBarMsg("FPGA Update :" & vbCrLf & "Erasing old data ...")

        Select Case Target
            Case TARGET_ZALMENEX_R01D, TARGET_ZALMENEX_R02D
                Address = START_SECTOR_NUMBER
                End_Address = END_SECTOR_NUMBER
            Case TARGET_ZALMENEX_R02DN
                Address = START_SECTOR_NUMBER_ZALMENEX_R02DN
                End_Address = END_SECTOR_NUMBER_ZALMENEX_R02DN
            Case TARGET_ZALMENEX_R03D
                Address = START_SECTOR_NUMBER_ZALMENEX_R03D
                End_Address = END_SECTOR_NUMBER_ZALMENEX_R03D
        End Select

        ' DoEvents lets the window repaint and handle input before the erase command blocks.
        My.Application.DoEvents()
        ' A single bulk-erase command clears the configuration flash. No per-sector loop runs
        ' here.
        If CmdCfgFlashBulkErase() = False Then Return False

        SetProgressBarValue(CInt(i / End_Address * 100))

        Return True

JumpEraseFpgaCfg:
        Return False

    End Function

    Private Function writeFpgaCfg(ByVal tWriteData() As modDefine.T_DATA) As Boolean

        Dim i As Integer
        On Error GoTo JumpWriteRmFlash
        SetProgressBarValue(0)
        ControlBarStyleProgressBar(STYLE_BLOCKS)
        PutProgressBarMsg("FPGA Update :" & vbCrLf & "Writing update data ...")

        ' Pages are programmed in list order. The progress value is i over the last index: with 4
        ' pages, i = 1 gives CInt(33.3) = 33.
        For i = 0 To UBound(tWriteData)
            My.Application.DoEvents()
            If CmdCfgFlashPageProgram(tWriteData(i)) = False Then
                Return False
            End If
            SetProgressBarValue(CInt(i / UBound(tWriteData) * 100))
        Next

        Return True

JumpWriteRmFlash:
        Return False

    End Function

    Private Function readFpgaCfg(ByRef ptReadData() As T_DATA) As Boolean

        Dim i As Integer
        On Error GoTo JumpReadRmFlash
        SetProgressBarValue(0)
        ControlBarStyleProgressBar(STYLE_BLOCKS)
        PutProgressBarMsg("FPGA Update :" & vbCrLf & "Reading update data ...")

        ' The read-back list passed in already carries the page addresses and buffers that
        ' Update_FPGA prepared.
        For i = 0 To UBound(ptReadData)
            My.Application.DoEvents()
            If CmdCfgFlashPageRead(ptReadData(i)) = False Then
                Return False
            End If
            SetProgressBarValue(CInt(i / UBound(ptReadData) * 100))
        Next

        Return True

JumpReadRmFlash:
        Return False

    End Function

    Public Function Select_Config_Flash(ByVal Target As Byte) As Boolean

        On Error GoTo JumpSelectConfigFlash
        ' If an error reaches the label below, the function ends without a Return and so yields
        ' False, the Boolean default.
        If selctCfgFlash(Target) = False Then Return False
        Return True

JumpSelectConfigFlash:

    End Function

    ''' <summary>
    ''' Target here is this parameter, which shadows the module-wide Target tested by the update
    ''' methods.
    ''' </summary>
    Private Function selctCfgFlash(ByRef Target As Byte) As Boolean

        On Error GoTo JumpSelctCfgFlash
        If CmdMainCpuSelectCfgFlash(Target) = False Then Return False
        Return True

JumpSelctCfgFlash:
        Return False

    End Function

    Public Function Update_Rm_CPU(ByVal strFilePath As String) As Boolean

        Dim lSize As Integer
        Dim strFileData() As String
        Dim tData() As T_DATA
        Dim tData_Verify() As T_DATA
        Dim i As Integer

        ReDim tData(0)
        ReDim tData_Verify(0)
        Const BUF_SIZE As Integer = 255

        lSize = BUF_SIZE

        On Error GoTo JumpUpdate_RmCPU

        If ReadFile(0, strFilePath, strFileData) = False Then Return False

        ' As in Update_FPGA, this bound becomes tMax in the parser, so every remote CPU page holds
        ' 256 bytes.
        ReDim tData(0).data(lSize)

        If makeRmCpuData(strFileData, tData) <> True Then GoTo JumpUpdate_RmCPU

        ' Sized after parsing because makeRmCpuData appends pages for every address it reaches.
        ReDim tData_Verify(UBound(tData))
        For i = 0 To UBound(tData_Verify)
            ReDim tData_Verify(i).data(lSize)
            tData_Verify(i).address = tData(i).address
        Next

        If eraseRmCpu() = False Then GoTo JumpUpdate_RmCPU
        If writeRmCpu(tData) = False Then GoTo JumpUpdate_RmCPU
        If readRmCpu(tData_Verify) = False Then GoTo JumpUpdate_RmCPU
        If verifyData(VERIFY_RM_CPU, tData, tData_Verify) = False Then GoTo JumpUpdate_RmCPU

        Return True

JumpUpdate_RmCPU:
        Return False

    End Function

    Private Function makeRmCpuData( _
          ByVal strFile() As String _
        , ByRef ptData() As T_DATA _
    )

        Dim i As Integer
        Dim j As Integer
        Dim cIndex As Short
        Dim uFileAddrHigh As Integer
        Dim uFileAddrLow As Integer
        Dim uFileIndex As Integer
        Dim iFileData(255) As Short
        Dim str As String
        Dim [type] As Short
        Dim lAddress As Integer
        Dim lSpace As Integer
        Dim tMax As Integer

        On Error GoTo JumpMakeRmCpuData

        ' Every appended page is sized with this bound and prefilled with &HFF up to index 255.
        tMax = UBound(ptData(UBound(ptData)).data)
        ptData(0).size = RM_CPU_PAGE_SIZE

        For i = 0 To UBound(strFile)
            str = strFile(i)
            [type] = CInt("&H" & Mid(str, 8, 2))
            Select Case [type]
                ' A type 2 record is a segment base. Multiplying by &H10 gives the absolute base:
                ' for example, &H1000 gives &H10000. Type 4 and type 1 records fall to Case Else
                ' and are ignored.
                Case 2
                    uFileAddrHigh = CInt("&H" & Mid(str, 10, 4)) * &H10
                    Continue For
                Case 0
                    cIndex = CInt("&H" & Mid(str, 2, 2))
                    ' The record offset plus the segment base gives the absolute address of the
                    ' record's first byte.
                    uFileAddrLow = CInt("&H" & Mid(str, 4, 4)) + uFileAddrHigh
                Case Else
                    Continue For
            End Select

            For j = 0 To cIndex - 1
                ' The list is kept dense: page n covers addresses n*256 to n*256+255. Pages are
                ' appended until the page for this byte exists, even across gaps in the file.
                Do While UBound(ptData) < uFileAddrLow \ &H100

                    ReDim Preserve ptData(UBound(ptData) + 1)
                    ReDim Preserve ptData(UBound(ptData)).data(tMax)
                    ptData(UBound(ptData)).size = RM_CPU_PAGE_SIZE

                    For lSpace = 0 To 255
                        ptData(UBound(ptData)).data(lSpace) = &HFF
                    Next

                    ' An appended page's address is its index times 256. For example, index 3 gets
                    ' &H300.
                    ptData(UBound(ptData)).address = UBound(ptData) * 256
                Loop

                ' The byte goes to page address \ 256, at position address Mod 256. For example,
                ' &H10012 lands in page &H100 at position &H12.
                ptData((uFileAddrLow \ &H100)).data((uFileAddrLow Mod &H100)) = CInt("&H" & Mid(str, 10 + j * 2, 2))
                uFileAddrLow = uFileAddrLow + 1
            Next
        Next

        Return True

JumpMakeRmCpuData:
        Return False

    End Function

    Private Function eraseRmCpu() As Boolean

        On Error GoTo JumperaseRmCPU
        SetProgressBarValue(0)
        ControlBarStyleProgressBar(STYLE_BLOCKS)
        PutProgressBarMsg("Remote CPU Update :" & vbCrLf & "Erasing old data ...")

        ' The CPU type is read before the bulk erase. If it returns False, nothing is erased.
        If CmdRmCpuTypeRead() = False Then Return False

        My.Application.DoEvents()
        ' Progress is fixed at 50 between the two commands and at 100 after the erase.
        SetProgressBarValue(50)

        If CmdRmFlashBulkErase() = False Then Return False

        SetProgressBarValue(100)

        Return True

JumperaseRmCPU:
        Return False

    End Function

    Private Function writeRmCpu(ByVal tWriteData() As modDefine.T_DATA) As Boolean

        Dim i As Integer
        On Error GoTo JumpWriteRmCPU
        SetProgressBarValue(0)
        ControlBarStyleProgressBar(STYLE_BLOCKS)
        PutProgressBarMsg("Remote CPU Update :" & vbCrLf & "Writing update data ...")

        For i = 0 To UBound(tWriteData)
            My.Application.DoEvents()
            If CmdRmFlashPageProgram(tWriteData(i)) = False Then
                Return False
            End If
            SetProgressBarValue(CInt(i / UBound(tWriteData) * 100))
        Next

        Return True

JumpWriteRmCPU:
        Return False

    End Function

    Private Function readRmCpu(ByRef ptReadData() As T_DATA) As Boolean

        Dim i As Integer
        On Error GoTo JumpReadRmCPU
        SetProgressBarValue(0)
        ControlBarStyleProgressBar(STYLE_BLOCKS)
        PutProgressBarMsg("Remote CPU Update :" & vbCrLf & "Reading update data ...")

        For i = 0 To UBound(ptReadData)
            My.Application.DoEvents()
            If CmdRmFlashPageRead(ptReadData(i)) = False Then
                Return False
            End If
            SetProgressBarValue(CInt(i / UBound(ptReadData) * 100))
        Next

        Return True

JumpReadRmCPU:
        Return False

    End Function

    Public Function Update_Ch_Plan(ByVal strFilePath As String) As Boolean

        Dim lSize As Integer
        Dim strFileData() As String
        Dim tData() As T_DATA
        Dim tData_Verify() As T_DATA
        Dim i As Integer

        ReDim tData(0)
        ReDim tData_Verify(0)
        ' A bound of 31 gives 32-byte EEPROM pages, both for parsing (tMax) and for the read-back
        ' buffers.
        Const BUF_SIZE As Integer = 31

        lSize = BUF_SIZE

        On Error GoTo JumpUpdate_ChPlan

        If ReadFile(0, strFilePath, strFileData) = False Then Return False

        ReDim tData(0).data(lSize)

        If makeChPlanData(strFileData, tData) <> True Then GoTo JumpUpdate_ChPlan
        ReDim tData_Verify(UBound(tData))
        For i = 0 To UBound(tData_Verify)
            ReDim tData_Verify(i).data(lSize)
            tData_Verify(i).address = tData(i).address
        Next

        ' The channel plan has no erase step: pages are written directly, then read back and
        ' compared.
        If writeChPlan(tData) = False Then GoTo JumpUpdate_ChPlan
        If readChPlan(tData_Verify) = False Then GoTo JumpUpdate_ChPlan
        If verifyData(VERIFY_CH_PLAN, tData, tData_Verify) = False Then GoTo JumpUpdate_ChPlan

        Return True

JumpUpdate_ChPlan:
        Return False

    End Function

    Private Function makeChPlanData(ByVal strFile() As String, ByRef ptData() As T_DATA)

        Dim i As Integer
        Dim j As Integer
        Dim cIndex As Short
        Dim uFileAddrHigh As Integer
        Dim uFileAddrLow As Integer
        Dim uFileIndex As Integer
        Dim iFileData(31) As Short
        Dim str As String
        Dim [type] As Short
        Dim lAddress As Integer
        Dim lSpace As Integer
        Dim intAddressStart As Integer
        Dim intAddressEnd As Integer

        On Error GoTo JumpMakeChPlanData

        ' For any Target not listed, both bounds stay 0, so only a data record at offset 0 passes
        ' the window check.
        Select Case Target
            Case TARGET_ZALMENEX_R01D, TARGET_ZALMENEX_R02D
                intAddressStart = RX_EEPROM_MIN_ADDRESS_V2
                intAddressEnd = RX_EEPROM_MAX_ADDRESS_V2
            Case TARGET_ZALMENEX_R02DN, TARGET_ZALMENEX_R03D
                intAddressStart = RX_EEPROM_MIN_ADDRESS_V3
                intAddressEnd = RX_EEPROM_MAX_ADDRESS_V3
        End Select

        Dim tMax As Integer
        tMax = UBound(ptData(UBound(ptData)).data)
        ' Each appended page sets its own size to RX_EEPROM_PAGE_SIZE.
        ptData(0).size = RX_EEPROM_PAGE_SIZE
        For i = 0 To UBound(strFile)
            str = strFile(i)
            [type] = CInt("&H" & Mid(str, 8, 2))
            Select Case [type]
                Case 4
                    uFileAddrHigh = "&H" & Mid(str, 10, 4)
                    uFileIndex = 0
                    uFileAddrLow = 0
                    Continue For
                Case 0
                    cIndex = CInt("&H" & Mid(str, 2, 2))
                    uFileAddrLow = "&H" & Mid(str, 4, 4)
                    ' Any data record whose 16-bit offset lies outside the target window rejects
                    ' the whole file. The window is &H200 to &H1FFF for R01D and R02D, and &H600 to
                    ' &H7FFF for R02DN and R03D. The upper 16 bits from type 4 records are not
                    ' checked.
                    If uFileAddrLow < intAddressStart Or uFileAddrLow > intAddressEnd Then
                        Return False
                    End If
                    ' Masking with &H1F gives the position inside the 32-entry buffer. For
                    ' example, offset &H215 starts at position &H15.
                    uFileIndex = CInt("&H" & Mid(str, 4, 4)) And &H1F

                    For j = 0 To cIndex - 1
                        iFileData(uFileIndex) = CInt("&H" & Mid(str, 10 + j * 2, 2))
                        uFileIndex = uFileIndex + 1

                        If uFileIndex = RX_EEPROM_PAGE_SIZE Then
                            uFileIndex = 0

                            ' The low offset still holds the last byte's address, so subtracting
                            ' 31 gives the page start. For example, a last byte at &H21F gives
                            ' &H200.
                            lAddress = uFileAddrHigh * &H10000 + uFileAddrLow - 31
                            ptData(UBound(ptData)).address = lAddress
                            For lSpace = 0 To UBound(iFileData)
                                ptData(UBound(ptData)).data(lSpace) = CType(iFileData(lSpace), Byte)
                                iFileData(lSpace) = &HFF
                            Next

                            ReDim Preserve ptData(UBound(ptData) + 1)
                            ReDim Preserve ptData(UBound(ptData)).data(tMax)
                            ptData(UBound(ptData)).size = RX_EEPROM_PAGE_SIZE
                        End If
                        uFileAddrLow = uFileAddrLow + 1
                    Next
                    Continue For
                Case 1
                Case Else
                    Continue For

            End Select

            ' Same final flush as the FPGA parser. For example, a last byte at &H205 leaves low
            ' &H206 and index 6, giving &H200.
            lAddress = uFileAddrHigh * &H10000 + uFileAddrLow - uFileIndex
            ptData(UBound(ptData)).address = lAddress
            For lSpace = 0 To UBound(iFileData)
                ptData(UBound(ptData)).data(lSpace) = CType(iFileData(lSpace), Byte)
                iFileData(lSpace) = &HFF
            Next
            ' When the data ended above &HFFF on a page boundary, the empty page just flushed here
            ' is removed from the list.
            If uFileAddrLow > &HFFF And uFileIndex = 0 Then
                ReDim Preserve ptData(UBound(ptData) - 1)
                ReDim Preserve ptData(UBound(ptData)).data(tMax)
            End If
            uFileIndex = 0
        Next

        Return True

JumpMakeChPlanData:
        Return False

    End Function

    Private Function writeChPlan(ByVal tWriteData() As modDefine.T_DATA) As Boolean

        Dim i As Integer
        On Error GoTo JumpWriteChPlan
        SetProgressBarValue(0)
        ControlBarStyleProgressBar(STYLE_BLOCKS)
        PutProgressBarMsg("Channel plan Update :" & vbCrLf & "Writing update data ...")

        For i = 0 To UBound(tWriteData)
            My.Application.DoEvents()
            If CmdTestWriteRxEepromPage(tWriteData(i)) = False Then
                Return False
            End If
            ' Math.Max keeps the divisor at least 1, so a one-page list gives 0/1 instead of
            ' dividing by zero.
            SetProgressBarValue(CInt(i / Math.Max(UBound(tWriteData), 1) * 100))
        Next

        Return True

JumpWriteChPlan:
        Return False

    End Function

    Private Function readChPlan(ByRef ptReadData() As T_DATA) As Boolean

        Dim i As Integer
        On Error GoTo JumpReadChPlan
        SetProgressBarValue(0)
        ControlBarStyleProgressBar(STYLE_BLOCKS)
        PutProgressBarMsg("Channel plan Update :" & vbCrLf & "Reading update data ...")

        For i = 0 To UBound(ptReadData)
            My.Application.DoEvents()
            If CmdTestReadRxEepromPage(ptReadData(i)) = False Then
                Return False
            End If
            SetProgressBarValue(CInt(i / Math.Max(UBound(ptReadData), 1) * 100))
        Next

        Return True

JumpReadChPlan:
        Return False

    End Function

    Public Function Update_MainCPU(ByVal strFilePath As String) As Boolean

        Dim lSize As Integer
        Dim strFileData() As String
        Dim i As Integer
        Dim tData() As T_DATA
        Dim tDataVerify() As T_DATA

        tData = Nothing
        tDataVerify = Nothing

        On Error GoTo JumpUpdate_MainCPU
        If ReadFile(0, strFilePath, strFileData) = False Then Return False


        ' R01D, RMU-01 and R02D take S-record files with pages pre-allocated from a size scan. R02DN
        ' and R03D take Intel HEX with pages appended while parsing. Both use 1024-byte pages.
        Select Case Target
            Case TARGET_ZALMENEX_R01D, TARGET_RMU_01, TARGET_ZALMENEX_R02D

                ' The S-record path needs the page count up front. A result of 0 means the scan
                ' failed or found nothing, and the update stops before any erase.
                lSize = getDataSizeFromMotFile(strFileData)

                If lSize = 0 Then
                    GoTo JumpUpdate_MainCPU
                Else
                    ' Both lists get lSize pages of 1024 bytes each. makeMainCpuData fills tData
                    ' in place and never appends pages.
                    ReDim tData(lSize - 1)
                    ReDim tDataVerify(lSize - 1)

                    For i = 0 To lSize - 1
                        ReDim tData(i).data(1023)
                        ReDim tDataVerify(i).data(1023)
                    Next
                    If makeMainCpuData(strFileData, tData) = False Then GoTo JumpUpdate_MainCPU
                End If

            Case TARGET_ZALMENEX_R02DN, TARGET_ZALMENEX_R03D

                ' The Intel HEX path starts with one 1024-byte page, and the parser appends
                ' further pages with that same size.
                ReDim tData(0)
                ReDim tData(0).data(1023)

                If makeMainCpuData_Hex(strFileData, tData) <> True Then GoTo JumpUpdate_MainCPU

                ReDim tDataVerify(UBound(tData))

                For i = 0 To UBound(tDataVerify)
                    ReDim tDataVerify(i).data(1023)
                    tDataVerify(i).address = tData(i).address
                Next
        End Select

        ' A last page left at address 0 is removed from both lists, so it is neither written nor
        ' read back.
        If tData(UBound(tData)).address = 0 Then
            ReDim Preserve tData(UBound(tData) - 1)
            ReDim Preserve tDataVerify(UBound(tDataVerify) - 1)
        End If

        ' On the S-record path the read-back pages have no addresses until this copy, and
        ' verifyData compares addresses page by page.
        For i = 0 To UBound(tData)
            tDataVerify(i).address = tData(i).address
        Next

        ' Erase, write, read back and compare run in that order. The first False stops the update.
        If eraseMainCpuAplArea() = False Then GoTo JumpUpdate_MainCPU
        If writeMainCpuAplArea(tData) = False Then GoTo JumpUpdate_MainCPU
        If readMainCpuAplArea(tDataVerify) = False Then GoTo JumpUpdate_MainCPU
        If verifyData(VERIFY_MAIN_CPU, tData, tDataVerify) = False Then GoTo JumpUpdate_MainCPU

        Return True

JumpUpdate_MainCPU:
        Return False

    End Function

    Private Function getDataSizeFromMotFile(ByVal strFile() As String) As Integer

        Dim i As Integer
        Dim intLineSrecFirst As Integer
        Dim lAdressFirst As Long
        Dim lAddressLast As Long
        Dim intDataSize As Integer

        ' If no line matches the search below, the line before the last one is treated as the last
        ' data line.
        intLineSrecFirst = UBound(strFile)
        i = 0

        On Error GoTo JumpGetDataSize

        lAdressFirst = &HC0A0700

        For i = 2 To UBound(strFile) - 1
            If Mid(strFile(i), 5, 8) = "AC080300" Then
                intLineSrecFirst = i
                Exit For
            End If
        Next

        ' The S3 length byte counts 4 address bytes, the data and 1 checksum byte, so length - 5
        ' is the data count. For example, address &HC0A0F00 with length &H15 gives &HC0A0F10.
        lAddressLast = CInt("&H" & Mid(strFile(intLineSrecFirst - 1), 5, 8)) + CInt("&H" & Mid(strFile(intLineSrecFirst - 1), 3, 2)) - &H5

        ' Page count comes from the span to &HC0A0700, rounded down, plus one. For example, a span
        ' of &H810 with a page size of &H400 gives 2 + 1 = 3 pages.
        intDataSize = (lAddressLast - lAdressFirst) \ MAIN_CPU_PAGE_SIZE + 1
        Return intDataSize

' The error path has no Return, so it yields 0, which Update_MainCPU treats as failure.
JumpGetDataSize:
    End Function

    Private Function makeMainCpuData(ByVal strFile() As String, ByRef ptData() As T_DATA) As Boolean

        Dim lAddress As Long
        Dim lAddressTmp As Long
        Dim bolSRec7 As Boolean
        Dim i As Integer
        Dim lIndex As Integer
        Dim tTmp As T_DATA
        Dim lSrecLen As Integer
        Dim str As String
        Dim j As Integer
        Dim lDataSize As Integer
        Dim lPaddSize As Integer
        Dim lArrayIndex As Integer
        Dim lSpace As Integer

        On Error GoTo JumpMakeMainCpuData

        ' tTmp is a single side page the size of one main page. It collects every line whose
        ' address starts with hex digit A.
        ReDim tTmp.data(UBound(ptData(0).data))

        lDataSize = UBound(ptData(0).data)

        For i = 0 To UBound(strFile)
            ' The size is set on whichever page is current at each line, so every page that is
            ' reached ends with MAIN_CPU_PAGE_SIZE.
            ptData(lArrayIndex).size = MAIN_CPU_PAGE_SIZE

            ' lAddressTmp keeps the previous line's address for the page-gap test below.
            lAddressTmp = lAddress

            Select Case i
                Case 0
                    If Mid(strFile(i), 1, 2) <> "S0" Then GoTo JumpMakeMainCpuData

                Case UBound(strFile)
                    If Mid(strFile(i), 1, 2) <> "S7" Then GoTo JumpMakeMainCpuData
                    bolSRec7 = True

                Case Else
                    lAddress = "&H" & Mid(strFile(i), 5, 8)

                    ' For these lines, the position inside tTmp is the address's low 12 bits, and
                    ' tTmp's address is the address masked with &HFF0C00.
                    If Mid(strFile(i), 5, 1) = "A" Then
                        lIndex = lAddress And &HFFF
                        tTmp.address = lAddress And &HFF0C00

                        lSrecLen = "&H" & Mid(strFile(i), 3, 2)
                        lSpace = lSrecLen - &H5

                        For j = 0 To lSpace - 1
                            tTmp.data(lIndex) = CInt("&H" & Mid(strFile(i), 13 + 2 * j, 2))
                            lIndex = lIndex + 1
                            If lIndex > lDataSize Then lIndex = 0
                        Next

                        ' Zero padding length is (address + data count) Mod 4. For example,
                        ' address &HC0A0700 with 6 bytes gives 2 zero bytes.
                        lPaddSize = (lAddress + lSpace) Mod 4
                        For j = 0 To lPaddSize - 1
                            tTmp.data(lIndex) = 0
                            lIndex = lIndex + 1
                            If lIndex > lDataSize Then lIndex = 0
                        Next

                    ElseIf (lAddress >= &HC0A0700) Then
                        ' A new page starts only when both this line and the previous one are in
                        ' the application area, the jump exceeds &H10, and the masked addresses
                        ' are at least a page apart.
                        If lAddressTmp >= &HC0A0700 Then
                            If _
                                ((lAddress - lAddressTmp) > &H10) _
                                AndAlso ((lAddress And APL_ADDRESS_MASK) - (lAddressTmp And APL_ADDRESS_MASK) >= MAIN_CPU_PAGE_SIZE) _
                            Then

                                lIndex = 0
                                lArrayIndex = lArrayIndex + 1
                            End If
                        End If

                        ' Each line overwrites the current page's address with its own masked
                        ' address.
                        ptData(lArrayIndex).address = lAddress And APL_ADDRESS_MASK

                        lSrecLen = "&H" & Mid(strFile(i), 3, 2)
                        lSpace = lSrecLen - &H5

                        ' Bytes go to consecutive positions from lIndex, not to positions derived
                        ' from their address. Passing the last index moves on to the next page at
                        ' position 0.
                        For j = 0 To lSpace - 1
                            ptData(lArrayIndex).data(lIndex) = CInt("&H" & Mid(strFile(i), 13 + 2 * j, 2))
                            lIndex = lIndex + 1
                            If lIndex > lDataSize Then
                                lIndex = 0
                                lArrayIndex = lArrayIndex + 1
                            End If
                        Next

                        lPaddSize = (lAddress + lSpace) Mod 4
                        For j = 0 To lPaddSize - 1
                            ptData(lArrayIndex).data(lIndex) = 0
                            lIndex = lIndex + 1
                            If lIndex > lDataSize Then
                                lIndex = 0
                                lArrayIndex = lArrayIndex + 1
                            End If
                        Next
                    End If
            End Select
        Next

        ' The result is set here but the merge below still runs. Exit Function then returns this
        ' value.
        makeMainCpuData = bolSRec7

        ' A page whose address equals tTmp.address gets tTmp's bytes ORed into its own, byte by
        ' byte.
        For i = 0 To UBound(ptData) - 1
            If tTmp.address = ptData(i).address Then
                For j = 0 To UBound(ptData(i).data) - 1
                    ptData(i).data(j) = ptData(i).data(j) Or tTmp.data(j)
                Next
            End If
        Next

        Exit Function

JumpMakeMainCpuData:
        Return False

    End Function

    Private Function makeMainCpuData_Hex( _
          ByVal strFile() As String _
        , ByRef ptData() As T_DATA _
    )

        Dim i As Integer
        Dim j As Integer
        Dim cIndex As Short
        Dim uFileAddrHigh As Integer
        Dim uFileAddrLow As ULong
        Dim uFileIndex As Integer
        Dim iFileData(1023) As Short
        Dim str As String
        Dim [type] As Short
        Dim lAddress As Integer
        Dim lSpace As Integer
        Dim tMax As Integer

        On Error GoTo JumpMakeMainCpuDataHex

        ' tMax comes from the 1023 bound set by Update_MainCPU, so every appended page holds 1024
        ' bytes.
        tMax = UBound(ptData(UBound(ptData)).data)
        ptData(0).size = MAIN_CPU_PAGE_SIZE

        For i = 0 To UBound(strFile)

            str = strFile(i)
            [type] = CInt("&H" & Mid(str, 8, 2))

            Select Case [type]
                Case &H4
                    uFileAddrHigh = "&H" & Mid(str, 10, 4)
                    uFileIndex = 0
                    uFileAddrLow = 0
                    Continue For

                Case &H0
                    cIndex = CInt("&H" & Mid(str, 2, 2))
                    ' The offset is stored before the range test, so a skipped record still moves
                    ' the address that the final flush uses.
                    uFileAddrLow = CInt("&H" & Mid(str, 4, 4))

                    ' Only records whose full 32-bit address lies between APL_START_ADDRESS_R02DN
                    ' and APL_END_ADDRESS_R02DN are stored. All other data records are dropped.
                    If (uFileAddrHigh * &H10000 + uFileAddrLow >= APL_START_ADDRESS_R02DN) And (uFileAddrHigh * &H10000 + uFileAddrLow <= APL_END_ADDRESS_R02DN) Then

                        ' Masking with &H3FF gives the position in the 1024-entry buffer. For
                        ' example, offset &H1404 starts at position 4.
                        uFileIndex = CInt("&H" & Mid(str, 4, 4)) And &H3FF
                        For j = 0 To cIndex - 1

                            iFileData(uFileIndex) = CInt("&H" & Mid(str, 10 + j * 2, 2))
                            uFileIndex = uFileIndex + 1

                            If uFileIndex = MAIN_CPU_PAGE_SIZE Then
                                uFileIndex = 0

                                ' The low offset holds the last byte's address, so subtracting
                                ' 1023 gives the page start. For example, a last byte at &H13FF
                                ' gives &H1000.
                                lAddress = uFileAddrHigh * &H10000 + uFileAddrLow - 1023
                                ptData(UBound(ptData)).address = lAddress
                                For lSpace = 0 To UBound(iFileData)
                                    ptData(UBound(ptData)).data(lSpace) = CType(iFileData(lSpace), Byte)
                                    iFileData(lSpace) = &HFF
                                Next

                                ReDim Preserve ptData(UBound(ptData) + 1)
                                ReDim Preserve ptData(UBound(ptData)).data(tMax)
                                ptData(UBound(ptData)).size = MAIN_CPU_PAGE_SIZE

                            End If

                            uFileAddrLow = uFileAddrLow + 1

                        Next

                    End If
                    Continue For
                Case 1
                Case Else
                    Continue For
            End Select

            ' Final flush at the offset after the last byte minus the buffered count.
            lAddress = uFileAddrHigh * &H10000 + uFileAddrLow - uFileIndex
            ptData(UBound(ptData)).address = lAddress

            For lSpace = 0 To UBound(iFileData)
                ptData(UBound(ptData)).data(lSpace) = CType(iFileData(lSpace), Byte)
            Next
            uFileIndex = 0
        Next

        Return True

JumpMakeMainCpuDataHex:
        Return False

    End Function

    Private Function eraseMainCpuAplArea() As Boolean

        Dim i As Integer
        Dim Address As Byte
        Dim End_Address As Byte

        On Error GoTo JumperaseMainCPU

        ' Targets not listed leave both sector bounds at 0.
        Select Case Target
            Case TARGET_ZALMENEX_R01D, TARGET_RMU_01, TARGET_ZALMENEX_R02D
                Address = START_SECTOR_AREA
                End_Address = END_SECTOR_AREA
            Case TARGET_ZALMENEX_R02DN, TARGET_ZALMENEX_R03D
                Address = START_SECTOR_AREA_ZALMENEX_R02DN
                End_Address = END_SECTOR_AREA_ZALMENEX_R02DN
        End Select

        SetProgressBarValue(0)
        ControlBarStyleProgressBar(STYLE_BLOCKS)
        PutProgressBarMsg("MAIN CPU Update :" & vbCrLf & "Erasing old data ...")

        ' Erases every sector index from Address through End_Address inclusive. That is &H08 to
        ' &H20 (25 sectors) for R01D, RMU-01 and R02D, and &H20 to &HFF (224 sectors) for R02DN and
        ' R03D.
        For i = Address To End_Address
            My.Application.DoEvents()
            If CmdMainCpuFlashSectorErase(CByte(i)) = False Then
                Return False
            End If
            ' Progress is the share of the sector range already done. For example, sectors &H08 to
            ' &H20 at i = &H14 give 12/24, which is 50.
            SetProgressBarValue(CInt((i - Address) / (End_Address - Address) * 100))
        Next

        Return True

JumperaseMainCPU:
        Return False

    End Function

    Private Function writeMainCpuAplArea(ByVal tWriteData() As modDefine.T_DATA) As Boolean

        Dim i As Integer
        On Error GoTo JumpWriteMainCPU
        SetProgressBarValue(0)
        ControlBarStyleProgressBar(STYLE_BLOCKS)
        PutProgressBarMsg("MAIN CPU Update :" & vbCrLf & "Writing update data ...")

        ' One page-write command per page, in list order. Any failure stops the loop and returns
        ' False.
        For i = 0 To UBound(tWriteData)
            My.Application.DoEvents()
            If CmdMainCpuFlashPageWrite(tWriteData(i)) = False Then
                Return False
            End If
            SetProgressBarValue(CInt(i / UBound(tWriteData) * 100))
        Next

        Return True

JumpWriteMainCPU:
        Return False

    End Function

    Private Function readMainCpuAplArea(ByRef ptReadData() As T_DATA) As Boolean

        Dim i As Integer
        On Error GoTo JumpReadMainCPU
        SetProgressBarValue(0)
        ControlBarStyleProgressBar(STYLE_BLOCKS)
        PutProgressBarMsg("MAIN CPU Update :" & vbCrLf & "Reading update data ...")

        ' The read-back list carries the addresses that Update_MainCPU copied from the written
        ' pages.
        For i = 0 To UBound(ptReadData)
            My.Application.DoEvents()
            If CmdMainCpuFlashPageRead(ptReadData(i)) = False Then
                Return False
            End If
            SetProgressBarValue(CInt(i / UBound(ptReadData) * 100))
        Next

        Return True

JumpReadMainCPU:
        Return False

    End Function

    Private Function verifyData( _
          ByVal [type] As Short _
        , ByVal tWriteData() As T_DATA _
        , ByVal tReadData() As T_DATA _
    ) As Boolean

        Dim i As Integer
        Dim j As Integer
        Dim str As String

        str = ""
        On Error GoTo JumpVerifyData
        ' The type value only picks the label for the progress message. An unknown type leaves the
        ' label empty.
        Select Case [type]
            Case VERIFY_MAIN_CPU
                str = "MAIN CPU Update :"
            Case VERIFY_FPGA
                str = "FPGA Update :"
            Case VERIFY_RM_CPU
                str = "Remote CPU Update :"
            Case VERIFY_CH_PLAN
                str = "Channel plan Update :"
        End Select

        SetProgressBarValue(0)
        ControlBarStyleProgressBar(STYLE_BLOCKS)
        PutProgressBarMsg(str & vbCrLf & "Verifying update data ...")

        ' Pages are compared by index, so both lists must have the same order and at least as many
        ' read pages as written ones. Every caller builds them that way.
        For i = 0 To UBound(tWriteData)
            If tWriteData(i).address <> tReadData(i).address Then
                Return False
            End If
            ' The number of bytes compared comes from the read-back page's size field, not the
            ' written page's.
            For j = 0 To tReadData(i).size - 1
                My.Application.DoEvents()
                If tWriteData(i).data(j) <> tReadData(i).data(j) Then
                    Return False
                End If
                ' The progress value depends only on the page index, so it stays the same across
                ' all bytes of one page.
                SetProgressBarValue(CInt(i / Math.Max(UBound(tWriteData), 1) * 100))
            Next
        Next

        Return True

JumpVerifyData:
        Return False

    End Function

End Module
