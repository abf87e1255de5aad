' Builds command packets for a device reached over Ethernet and reads back its replies, covering
' erase, program and read of several flash and EEPROM areas, fuse and lock bits, version queries,
' reboot and flash selection. Each public function fills a byte buffer with the same prefix:
' packet kind, sequence number, a two-byte length and then target and command codes. It appends
' its arguments and passes the buffer and its length to SendEthernetPacket, which fills a receive
' buffer and a size. A reply is accepted only when byte 6 equals CMD_ACK, and any reply data
' starts at byte 7. All functions share one sequence counter, which advances only after an
' acknowledged reply, and any runtime error sends a function to its failure label so that it
' returns False.
Option Strict Off
Option Explicit On

Module modCommand
	''' <summary>
	''' Reply code that byte 6 of a response must match before any function treats the command as
	''' successful or reads reply data.
	''' </summary>
	Const CMD_ACK As Byte = &H41s
	Const CMD_NAK As Byte = &H4Es
	
	''' <summary>
	''' Sequence number stamped into byte 1 of every outgoing packet and shared by all commands
	''' here. It starts at 0 and is advanced only after an ACK, so a command that fails or is
	''' refused leaves it unchanged and the next packet carries the same number again.
	''' </summary>
	Private seqNo As Integer
	
	''' <summary>
	''' Returns the next sequence number, wrapping from 255 back to 0 so the value always fits the
	''' single byte that CByte writes into the header; for example 254 gives 255, and 255 gives 0.
	''' </summary>
	Private Function incSeqNo(ByVal seq As Integer) As Integer
		If (seq = 255) Then
			seq = 0
		Else
			seq = seq + 1
		End If
		
		incSeqNo = seq
	End Function
	
	'機能　：Read Configuration Flash Type
	'引数　：なし
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdCfgFlashTypeRead() As Boolean
		' The buffer's upper bound, not its element count, becomes the length: indices 0 to 5 hold
		' the packet, so length is 6 and covers exactly the filled bytes.
		Dim sndBuf(6) As Byte
		Dim rcvBuf(20) As Byte
		Dim size As Integer
		Dim length As Integer
		
		' Any runtime error from here on, such as a CByte overflow or an index outside a buffer,
		' jumps to the failure label and returns False without advancing seqNo.
		On Error GoTo FailCmdCfgFlashTypeRead
		
		length = UBound(sndBuf)
		
		'CMD_CFG_FLASH_TYPE_READ
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		' Bytes 2 and 3 carry, high byte first, the count of bytes after the 4-byte prefix
		' (target, command and arguments); here length 6 gives 6 - 4 = 2, so byte 2 is 0 and byte
		' 3 is 2.
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_FPGA_CFG
		sndBuf(5) = CMD_CFG_FLASH_TYPE_READ
		
		' SendEthernetPacket gets the packet and its length and fills rcvBuf and size with the
		' reply; a False return is handled exactly like a refused command.
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdCfgFlashTypeRead
		End If
		
		' Only byte 6 decides success; reply data, when there is any, starts at byte 7.
		If (rcvBuf(6) = CMD_ACK) Then
			' The type byte goes into the shared ConfigurationRomId only on ACK, so a failed call
			' leaves the previous value in place.
			ConfigurationRomId = rcvBuf(7)
			
			' seqNo moves on only after the device has acknowledged, the same rule every command
			' in this module follows.
			seqNo = incSeqNo(seqNo)
			CmdCfgFlashTypeRead = True
		Else
			CmdCfgFlashTypeRead = False
		End If
		
		Exit Function
		
FailCmdCfgFlashTypeRead: 
		CmdCfgFlashTypeRead = False
	End Function
	
	'機能　：Erase contents of sectorNo of Configuration Flash
	'引数　：Erase sectorNo
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdCfgFlashSectorErase(ByVal sectorNo As Integer) As Boolean
		' Indices 4 to 8 hold target, command, sector number and two zero bytes, so length is 9
		' and the header count is 9 - 4 = 5.
		Dim sndBuf(9) As Byte
		Dim rcvBuf(20) As Byte
		Dim size As Integer
		Dim length As Integer
		
		On Error GoTo FailCmdCfgFlashSectorEraseProc
		
		length = UBound(sndBuf)
		
		'CMD_CFG_FLASH_SECTOR_ERASE
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_FPGA_CFG
		sndBuf(5) = CMD_CFG_FLASH_SECTOR_ERASE
		' CByte overflows for a sector number below 0 or above 255, which reaches the failure
		' label and returns False before anything is sent.
		sndBuf(6) = CByte(sectorNo)
		sndBuf(7) = &H0s
		sndBuf(8) = &H0s
		
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdCfgFlashSectorEraseProc
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			seqNo = incSeqNo(seqNo)
			CmdCfgFlashSectorErase = True
		Else
			CmdCfgFlashSectorErase = False
		End If
		
		Exit Function
		
FailCmdCfgFlashSectorEraseProc: 
		CmdCfgFlashSectorErase = False
	End Function
	
	'機能　：Erase contents of Configuration Flash
	'引数　：なし
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdCfgFlashBulkErase() As Boolean
		' Same layout as the flash type read: only target and command follow the prefix, so the
		' header count is 2.
		Dim sndBuf(6) As Byte
		Dim rcvBuf(20) As Byte
		Dim size As Integer
		Dim length As Integer
		
		On Error GoTo FailCmdCfgFlashBulkEraseProc
		
		length = UBound(sndBuf)
		
		'CMD_CFG_FLASH_BULK_ERASE
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_FPGA_CFG
		sndBuf(5) = CMD_CFG_FLASH_BULK_ERASE
		
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdCfgFlashBulkEraseProc
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			seqNo = incSeqNo(seqNo)
			CmdCfgFlashBulkErase = True
		Else
			CmdCfgFlashBulkErase = False
		End If
		
		Exit Function
		
FailCmdCfgFlashBulkEraseProc: 
		CmdCfgFlashBulkErase = False
	End Function
	
	'機能　：Write data of Configuration Flash
	'引数　：tWriteData(in) : Write data
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdCfgFlashPageProgram(ByVal tWriteData As T_DATA) As Boolean
		Dim length As Integer
		Dim size As Integer
		Dim sndBuf(265) As Byte
		Dim rcvBuf(20) As Byte
		Dim i As Integer
		Dim address As Long
		
		On Error GoTo FailCmdCfgFlashPageProgramProc
		
		address = tWriteData.address
		' Here the length follows the caller's size rather than the buffer: 9 prefix and address
		' bytes plus the data, so a 256-byte page gives 265 and a header count of 261, sent as
		' &H01 and &H05.
		length = tWriteData.size + 9
		
		'CMD_CFG_FLASH_PAGE_PROGRAM
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_FPGA_CFG
		sndBuf(5) = CMD_CFG_FLASH_PAGE_PROGRAM
		' The address goes out as three bytes, high byte first: for &H012345, byte 6 gets &H01 and
		' the remainder &H2345 then splits into &H23 and &H45. An address of &H1000000 or more
		' overflows CByte in byte 6, and the call returns False.
		sndBuf(6) = CByte(address \ &H10000)
		address = address Mod &H10000
		sndBuf(7) = CByte(address \ &H100)
		sndBuf(8) = CByte(address Mod &H100)
		' All 256 entries of tWriteData.data are copied into indices 9 to 264 whatever the size
		' is, so data needs an upper bound of at least 255 or the copy raises an error and the
		' call returns False.
		For i = 0 To 255
			sndBuf(i + 9) = tWriteData.data(i)
		Next i
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdCfgFlashPageProgramProc
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			seqNo = incSeqNo(seqNo)
			CmdCfgFlashPageProgram = True
		Else
			CmdCfgFlashPageProgram = False
		End If
		
		Exit Function
		
FailCmdCfgFlashPageProgramProc: 
		CmdCfgFlashPageProgram = False
	End Function
	
	'機能　：Read data of Configuration Flash
	'引数　：ptReadDate(in,out) : Read data
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdCfgFlashPageRead(ByRef ptReadData As T_DATA) As Boolean
		' Send and receive lengths are kept apart because the reply length decides how many data
		' bytes come back.
		Dim sndLength As Integer
		Dim rcvLength As Integer
		' The request uses indices 0 to 8 (prefix, target, command, 3-byte address), so length is
		' 9 and the header count is 5.
		Dim sndBuf(9) As Byte
		Dim rcvBuf(300) As Byte
		Dim i As Integer
		Dim address As Long
		
		On Error GoTo FailCmdCfgFlashPageReadProc
		
		address = ptReadData.address
		sndLength = UBound(sndBuf)
		
		'CMD_CFG_FLASH_PAGE_READ
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((sndLength - 4) \ &H100)
		sndBuf(3) = CByte((sndLength - 4) Mod &H100)
		sndBuf(4) = TARGET_FPGA_CFG
		sndBuf(5) = CMD_CFG_FLASH_PAGE_READ
		sndBuf(6) = CByte(address \ &H10000)
		address = address Mod &H10000
		sndBuf(7) = CByte(address \ &H100)
		sndBuf(8) = CByte(address Mod &H100)
		
		If (SendEthernetPacket(sndBuf, sndLength, rcvBuf, rcvLength) = False) Then
			GoTo FailCmdCfgFlashPageReadProc
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			' The data length is the reply size minus the 7 bytes in front of the data, so a
			' 263-byte reply gives 256. ptReadData.data must hold that many bytes, and rcvBuf's
			' 301 elements leave indices 7 to 300 for data.
			ptReadData.size = rcvLength - 7
			
			' A reply of exactly 7 bytes makes size 0, so the loop copies nothing but the call
			' still succeeds.
			For i = 0 To ptReadData.size - 1
				ptReadData.data(i) = rcvBuf(7 + i)
			Next i
			
			seqNo = incSeqNo(seqNo)
			CmdCfgFlashPageRead = True
		Else
			CmdCfgFlashPageRead = False
		End If
		
		Exit Function
		
FailCmdCfgFlashPageReadProc: 
		CmdCfgFlashPageRead = False
	End Function
	
	'機能　：Read RM CPU Type
	'引数　：なし
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdRmCpuTypeRead() As Boolean
		' Sent to the RM target with no arguments; only the ACK is examined, and nothing from the
		' reply is stored.
		Dim sndBuf(6) As Byte
		Dim rcvBuf(20) As Byte
		Dim size As Integer
		Dim length As Integer
		
		On Error GoTo FailCmdRmCpuTypeReadProc
		
		length = UBound(sndBuf)
		
		'CMD_RM_CPU_TYPE_READ
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_RM_FLASH
		sndBuf(5) = CMD_RM_CPU_TYPE_READ
		
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdRmCpuTypeReadProc
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			seqNo = incSeqNo(seqNo)
			CmdRmCpuTypeRead = True
		Else
			CmdRmCpuTypeRead = False
		End If
		
		Exit Function
		
FailCmdRmCpuTypeReadProc: 
		CmdRmCpuTypeRead = False
	End Function
	
	'機能　：Perform a bulk (entire chip) erase on FLASH
	'引数　：なし
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdRmFlashBulkErase() As Boolean
		' Same two-byte command body as the configuration flash bulk erase, but addressed to
		' TARGET_RM_FLASH.
		Dim sndBuf(6) As Byte
		Dim rcvBuf(20) As Byte
		Dim size As Integer
		Dim length As Integer
		
		On Error GoTo FailCmdRmFlashBulkErase
		
		length = UBound(sndBuf)
		
		'CMD_RM_FLASH_BULK_ERASE
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_RM_FLASH
		sndBuf(5) = CMD_RM_FLASH_BULK_ERASE
		
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdRmFlashBulkErase
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			seqNo = incSeqNo(seqNo)
			CmdRmFlashBulkErase = True
		Else
			CmdRmFlashBulkErase = False
		End If
		
		Exit Function
		
FailCmdRmFlashBulkErase: 
		CmdRmFlashBulkErase = False
	End Function
	
	'機能　：Perform page program on FLASH
	'引数　：tWriteData(in,out) : Write data
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdRmFlashPageProgram(ByVal tWriteData As T_DATA) As Boolean
		Dim length As Integer
		Dim size As Integer
		Dim sndBuf(265) As Byte
		Dim rcvBuf(20) As Byte
		Dim i As Integer
		Dim address As Long
		
		On Error GoTo FailCmdRmFlashPageProgram
		
		address = tWriteData.address
		' Unlike the configuration flash version, the length here is fixed by the buffer at 265
		' with a header count of 261, so tWriteData.size is not used and 256 data bytes are always
		' sent.
		length = UBound(sndBuf)
		
		'CMD_RM_FLASH_PAGE_PROGRAM
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_RM_FLASH
		sndBuf(5) = CMD_RM_FLASH_PAGE_PROGRAM
		' Same three-byte, high-first address split as the other page commands, with the same
		' overflow at &H1000000 and above.
		sndBuf(6) = CByte(address \ &H10000)
		address = address Mod &H10000
		sndBuf(7) = CByte(address \ &H100)
		sndBuf(8) = CByte(address Mod &H100)
		For i = 0 To 255
			sndBuf(i + 9) = tWriteData.data(i)
		Next i
		
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdRmFlashPageProgram
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			seqNo = incSeqNo(seqNo)
			CmdRmFlashPageProgram = True
		Else
			CmdRmFlashPageProgram = False
		End If
		
		Exit Function
		
FailCmdRmFlashPageProgram: 
		CmdRmFlashPageProgram = False
	End Function
	
	'機能　：Perform page read from FLASH
	'引数　：ptReadDate(in,out) : Read data
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdRmFlashPageRead(ByRef ptReadData As T_DATA) As Boolean
		Dim sndLength As Integer
		Dim rcvLength As Integer
		Dim sndBuf(9) As Byte
		Dim rcvBuf(300) As Byte
		Dim i As Integer
		Dim address As Long
		
		On Error GoTo FailCmdRmFlashPageRead
		
		address = ptReadData.address
		sndLength = UBound(sndBuf)
		
		'CMD_RM_FLASH_PAGE_READ
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((sndLength - 4) \ &H100)
		sndBuf(3) = CByte((sndLength - 4) Mod &H100)
		sndBuf(4) = TARGET_RM_FLASH
		sndBuf(5) = CMD_RM_FLASH_PAGE_READ
		sndBuf(6) = CByte(address \ &H10000)
		address = address Mod &H10000
		sndBuf(7) = CByte(address \ &H100)
		sndBuf(8) = CByte(address Mod &H100)
		
		If (SendEthernetPacket(sndBuf, sndLength, rcvBuf, rcvLength) = False) Then
			GoTo FailCmdRmFlashPageRead
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			' Same reply handling as the configuration flash page read: the data length is the
			' reply size minus 7, copied starting at byte 7.
			ptReadData.size = rcvLength - 7
			
			For i = 0 To ptReadData.size - 1
				ptReadData.data(i) = rcvBuf(7 + i)
			Next i
			
			seqNo = incSeqNo(seqNo)
			CmdRmFlashPageRead = True
		Else
			CmdRmFlashPageRead = False
		End If
		
		Exit Function
		
FailCmdRmFlashPageRead: 
		CmdRmFlashPageRead = False
	End Function
	
	'機能　：Write EEPROM data from address
	'引数　：tWriteData(in,out) : Write data
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdRmEepromPageWrite(ByVal tWriteData As T_DATA) As Boolean
		Dim length As Integer
		Dim size As Integer
		' Indices 0 to 15 hold the prefix, target, command, two address bytes and eight data
		' bytes, so length is 16 and the header count is 12.
		Dim sndBuf(16) As Byte
		Dim rcvBuf(20) As Byte
		Dim i As Integer
		Dim address As Long
		
		On Error GoTo FailCmdRmEepromPageWrite
		
		address = tWriteData.address
		length = UBound(sndBuf)
		
		'CMD_RM_EEPROM_PAGE_WRITE
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_RM_FLASH
		sndBuf(5) = CMD_RM_EEPROM_PAGE_WRITE
		' EEPROM addresses use only two bytes, so &H0123 goes out as &H01 and &H23; an address of
		' &H10000 or more overflows CByte in the high byte and the call returns False.
		sndBuf(6) = CByte(address \ &H100)
		sndBuf(7) = CByte(address Mod &H100)
		' Exactly eight bytes from tWriteData.data are sent, regardless of tWriteData.size.
		For i = 0 To 7
			sndBuf(8 + i) = tWriteData.data(i)
		Next i
		
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdRmEepromPageWrite
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			seqNo = incSeqNo(seqNo)
			CmdRmEepromPageWrite = True
		Else
			CmdRmEepromPageWrite = False
		End If
		
		Exit Function
		
FailCmdRmEepromPageWrite: 
		CmdRmEepromPageWrite = False
	End Function
	
	'機能　：Read EEPROM data of address
	'引数　：ptData(in,out) : EEPROM data
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdRmEepromPageRead(ByRef ptReadData As T_DATA) As Boolean
		Dim sndLength As Integer
		Dim rcvLength As Integer
		' The request uses indices 0 to 7, so length is 8 and the header count is 4 (target,
		' command, two address bytes).
		Dim sndBuf(8) As Byte
		Dim rcvBuf(20) As Byte
		Dim i As Integer
		Dim address As Long
		
		On Error GoTo FailCmdRmEepromPageRead
		
		address = ptReadData.address
		sndLength = UBound(sndBuf)
		
		'CMD_RM_EEPROM_PAGE_READ
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((sndLength - 4) \ &H100)
		sndBuf(3) = CByte((sndLength - 4) Mod &H100)
		sndBuf(4) = TARGET_RM_FLASH
		sndBuf(5) = CMD_RM_EEPROM_PAGE_READ
		sndBuf(6) = CByte(address \ &H100)
		sndBuf(7) = CByte(address Mod &H100)
		
		If (SendEthernetPacket(sndBuf, sndLength, rcvBuf, rcvLength) = False) Then
			GoTo FailCmdRmEepromPageRead
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			' rcvBuf has 21 elements, so at most 14 data bytes (indices 7 to 20) can come from the
			' reply; the size is the reply size minus 7, as in the other reads.
			ptReadData.size = rcvLength - 7
			
			For i = 0 To ptReadData.size - 1
				ptReadData.data(i) = rcvBuf(7 + i)
			Next i
			
			seqNo = incSeqNo(seqNo)
			CmdRmEepromPageRead = True
		Else
			CmdRmEepromPageRead = False
		End If
		
		Exit Function
		
FailCmdRmEepromPageRead: 
		CmdRmEepromPageRead = False
	End Function
	
	'機能　：Write a fuse & lock bit
	'引数　：tWriteData(in,out) : Write data
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdRmFuseLockBitWrite(ByVal tWriteData As T_RM_INFO) As Boolean
		Dim length As Integer
		Dim size As Integer
		' Indices 0 to 9 give length 10 and a header count of 6: target, command and four bit
		' bytes in the order lock, extended fuse, upper fuse, lower fuse.
		Dim sndBuf(10) As Byte
		Dim rcvBuf(20) As Byte
		
		On Error GoTo FailCmdRmFuseLockBitWrite
		
		length = UBound(sndBuf)
		
		'CMD_RM_FUSE_LOCK_BIT_WRITE
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_RM_FLASH
		sndBuf(5) = CMD_RM_FUSE_LOCK_BIT_WRITE
		sndBuf(6) = tWriteData.lock
		sndBuf(7) = tWriteData.exFuse
		sndBuf(8) = tWriteData.fuseUpper
		sndBuf(9) = tWriteData.fuseLower
		
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdRmFuseLockBitWrite
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			seqNo = incSeqNo(seqNo)
			CmdRmFuseLockBitWrite = True
		Else
			CmdRmFuseLockBitWrite = False
		End If
		
		Exit Function
		
FailCmdRmFuseLockBitWrite: 
		CmdRmFuseLockBitWrite = False
	End Function
	
	'機能　：Read fuse & lock bit values
	'引数　：tWriteData(in,out) : Write data
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdRmFuseLockBitRead(ByRef ptReadDate As T_RM_INFO) As Boolean
		Dim sndBuf(6) As Byte
		Dim rcvBuf(20) As Byte
		Dim size As Integer
		Dim length As Integer
		
		On Error GoTo FailCmdRmFuseLockBitRead
		
		length = UBound(sndBuf)
		
		'CMD_RM_FUSE_LOCK_BIT_READ
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_RM_FLASH
		sndBuf(5) = CMD_RM_FUSE_LOCK_BIT_READ
		
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdRmFuseLockBitRead
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			' Reply bytes 7 to 10 fill the same four fields in the same order that
			' CmdRmFuseLockBitWrite sends them.
			ptReadDate.lock = rcvBuf(7)
			ptReadDate.exFuse = rcvBuf(8)
			ptReadDate.fuseUpper = rcvBuf(9)
			ptReadDate.fuseLower = rcvBuf(10)
			
			seqNo = incSeqNo(seqNo)
			CmdRmFuseLockBitRead = True
		Else
			CmdRmFuseLockBitRead = False
		End If
		
		Exit Function
		
FailCmdRmFuseLockBitRead: 
		CmdRmFuseLockBitRead = False
	End Function
	
	'機能　：Read Main CPU Version
	'引数　：pAplVer : Main CPU Version
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdTestReadMainCpuVersion(ByRef pAplVer() As Byte) As Boolean
		Dim sndBuf(6) As Byte
		Dim rcvBuf(20) As Byte
		Dim size As Integer
		Dim length As Integer
		Dim i As Integer
		
		On Error GoTo FailCmdTestReadMainCpuVersion
		
		length = UBound(sndBuf)
		
		'CMD_TEST_MAIN_CPU_VERSION_READ
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_TEST
		sndBuf(5) = CMD_TEST_READ_MAIN_CPU_VERSION
		
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdTestReadMainCpuVersion
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			' Copies a fixed 11 bytes (reply bytes 7 to 17) whatever the reply size; the caller's
			' array needs an upper bound of at least 10, or the copy raises an error and the call
			' returns False.
			For i = 0 To 10
				pAplVer(i) = rcvBuf(7 + i)
			Next i
			
			seqNo = incSeqNo(seqNo)
			CmdTestReadMainCpuVersion = True
		Else
			CmdTestReadMainCpuVersion = False
		End If
		
		Exit Function
		
FailCmdTestReadMainCpuVersion: 
		CmdTestReadMainCpuVersion = False
	End Function
	
	'機能　：Read Fpga Version
	'引数　：なし
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdTestReadFpgaVersion() As Boolean
		' Header-only request addressed to TARGET_TEST, built the same way as the main CPU version
		' read.
		Dim sndBuf(6) As Byte
		Dim rcvBuf(20) As Byte
		Dim size As Integer
		Dim length As Integer
		Dim i As Integer
		
		On Error GoTo FailCmdTestReadFpgaVersion
		
		length = UBound(sndBuf)
		
		'CMD_TEST_FPGA_VERSION_READ
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_TEST
		sndBuf(5) = CMD_TEST_READ_FPGA_VERSION
		
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdTestReadFpgaVersion
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			For i = 0 To 7
				
			Next i
			
			seqNo = incSeqNo(seqNo)
			CmdTestReadFpgaVersion = True
		Else
			CmdTestReadFpgaVersion = False
		End If
		
		Exit Function
		
FailCmdTestReadFpgaVersion: 
		CmdTestReadFpgaVersion = False
	End Function
	
	'機能　：Read RM CPU Version
	'引数　：なし
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdTestReadRmCpuVersion() As Boolean
		' Header-only request addressed to TARGET_TEST, with the same layout as the other version
		' reads.
		Dim sndBuf(6) As Byte
		Dim rcvBuf(20) As Byte
		Dim size As Integer
		Dim length As Integer
		Dim i As Integer
		
		On Error GoTo FailCmdTestReadRmCpuVersion
		
		length = UBound(sndBuf)
		
		'CMD_TEST_RM_CPU_VERSION_READ
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_TEST
		sndBuf(5) = CMD_TEST_READ_RM_CPU_VERSION
		
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdTestReadRmCpuVersion
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			For i = 0 To 7
				
			Next i
			
			seqNo = incSeqNo(seqNo)
			CmdTestReadRmCpuVersion = True
		Else
			CmdTestReadRmCpuVersion = False
		End If
		
		Exit Function
		
FailCmdTestReadRmCpuVersion: 
		CmdTestReadRmCpuVersion = False
	End Function
	
	'機能　：Read CPU EEPROM Data
	'引数　：pAddress, pSize, pData(in,out)
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdTestReadCpuEepromPage(ByRef ptReadData As T_DATA) As Boolean
		' An 8-byte request (header count 4) carrying a two-byte address, laid out like the RM
		' EEPROM read but addressed to the test target.
		Dim sndBuf(8) As Byte
		Dim rcvBuf(20) As Byte
		Dim size As Integer
		Dim length As Integer
		Dim i As Integer
		Dim address As Long
		
		On Error GoTo FailCmdTestReadCpuEepromPage
		
		address = ptReadData.address
		length = UBound(sndBuf)
		
		'CMD_TEST_CPU_EEPROM_PAGE_READ
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_TEST
		sndBuf(5) = CMD_TEST_READ_CPU_EEPROM_PAGE
		sndBuf(6) = CByte(address \ &H100)
		sndBuf(7) = CByte(address Mod &H100)
		
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdTestReadCpuEepromPage
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			' Always copies eight reply bytes into data and, unlike the RM EEPROM read, leaves
			' ptReadData.size unchanged.
			For i = 0 To 7
				ptReadData.data(i) = rcvBuf(7 + i)
			Next i
			
			seqNo = incSeqNo(seqNo)
			CmdTestReadCpuEepromPage = True
		Else
			CmdTestReadCpuEepromPage = False
		End If
		
		Exit Function
		
FailCmdTestReadCpuEepromPage: 
		CmdTestReadCpuEepromPage = False
	End Function
	
	'機能　：Write CPU EEPROM Data
	'引数　：pAddress, pSize, pData(in,out)
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdTestWriteCpuEepromPage(ByRef ptWriteData As T_DATA) As Boolean
		' A 16-byte packet: prefix, target, command, two address bytes and eight data bytes,
		' giving a header count of 12. ptWriteData is passed ByRef but is only read.
		Dim sndBuf(16) As Byte
		Dim rcvBuf(20) As Byte
		Dim size As Integer
		Dim length As Integer
		Dim i As Integer
		Dim address As Long
		
		On Error GoTo FailCmdTestWriteCpuEepromPage
		
		length = UBound(sndBuf)
		
		'CMD_TEST_CPU_EEPROM_PAGE_WRITE
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_TEST
		sndBuf(5) = CMD_TEST_WRITE_CPU_EEPROM_PAGE
		
		address = ptWriteData.address
		length = UBound(sndBuf)
		' Same two-byte address split as the other EEPROM commands; an address of &H10000 or more
		' overflows and returns False.
		sndBuf(6) = CByte(address \ &H100)
		sndBuf(7) = CByte(address Mod &H100)
		For i = 0 To 7
			sndBuf(8 + i) = ptWriteData.data(i)
		Next i
		
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdTestWriteCpuEepromPage
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			seqNo = incSeqNo(seqNo)
			CmdTestWriteCpuEepromPage = True
		Else
			CmdTestWriteCpuEepromPage = False
		End If
		
		Exit Function
		
FailCmdTestWriteCpuEepromPage: 
		CmdTestWriteCpuEepromPage = False
	End Function
	
	'機能　：Read RX EEPROM Data
	'引数　：pAddress, pSize, pData(in,out)
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdTestReadRxEepromPage(ByRef ptReadData As T_DATA) As Boolean
		Dim sndBuf(8) As Byte
		' rcvBuf has 51 elements, so the fixed 32-byte copy from index 7 (through index 38) fits.
		Dim rcvBuf(50) As Byte
		Dim size As Integer
		Dim length As Integer
		Dim i As Integer
		Dim address As Long
		
		On Error GoTo FailCmdTestReadRxEepromPage
		
		address = ptReadData.address
		length = UBound(sndBuf)
		
		'CMD_TEST_RX_EEPROM_PAGE_READ
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_TEST
		sndBuf(5) = CMD_TEST_READ_RX_EEPROM_PAGE
		sndBuf(6) = CByte(address \ &H100)
		sndBuf(7) = CByte(address Mod &H100)
		
		' For this one target and board-type combination, an address at or beyond
		' RX_EEPROM_SIZE_V3_TMP returns success locally. Nothing is sent, ptReadData stays as it
		' was and seqNo does not move, while every other combination always sends the request.
		If (Target = TARGET_ZALMENEX_R02DN) And (KibanType = KIBAN_GENRI) Then
			If (address >= RX_EEPROM_SIZE_V3_TMP) Then
				CmdTestReadRxEepromPage = True
				Exit Function
			End If
			
			If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
				GoTo FailCmdTestReadRxEepromPage
			End If
			If (rcvBuf(6) = CMD_ACK) Then
				' The size comes from the reply length, but exactly 32 data bytes are copied
				' regardless, so data needs an upper bound of at least 31.
				ptReadData.size = size - 7
				For i = 0 To 31
					ptReadData.data(i) = rcvBuf(7 + i)
				Next i
				
				seqNo = incSeqNo(seqNo)
				CmdTestReadRxEepromPage = True
			Else
				CmdTestReadRxEepromPage = False
			End If
		Else
			
			If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
				GoTo FailCmdTestReadRxEepromPage
			End If
			
			If (rcvBuf(6) = CMD_ACK) Then
				ptReadData.size = size - 7
				
				For i = 0 To 31
					ptReadData.data(i) = rcvBuf(7 + i)
				Next i
				
				seqNo = incSeqNo(seqNo)
				CmdTestReadRxEepromPage = True
			Else
				CmdTestReadRxEepromPage = False
			End If
		End If
		
		Exit Function
		
FailCmdTestReadRxEepromPage: 
		CmdTestReadRxEepromPage = False
	End Function
	
	'機能　：Write RX EEPROM Data
	'引数　：pAddress, pSize, pData(in,out)
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdTestWriteRxEepromPage(ByVal tWriteData As T_DATA) As Boolean
		Dim length As Integer
		Dim size As Integer
		' Indices 0 to 39 hold the prefix, target, command, two address bytes and 32 data bytes,
		' so length 40 gives a header count of 36.
		Dim sndBuf(40) As Byte
		Dim rcvBuf(20) As Byte
		Dim i As Integer
		Dim address As Long
		
		On Error GoTo FailCmdTestWriteRxEepromPage
		
		address = tWriteData.address
		length = UBound(sndBuf)
		
		'CMD_TEST_RX_EEPROM_PAGE_WRITE
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_TEST
		sndBuf(5) = CMD_TEST_WRITE_RX_EEPROM_PAGE
		sndBuf(6) = CByte(address \ &H100)
		sndBuf(7) = CByte(address Mod &H100)
		For i = 0 To 31
			sndBuf(8 + i) = tWriteData.data(i)
		Next i
		
		' Same gating as the RX EEPROM read: for this target and board type, an address at or past
		' RX_EEPROM_SIZE_V3_TMP reports True without sending, so a caller writing a larger range
		' sees success for the skipped part.
		If (Target = TARGET_ZALMENEX_R02DN) And (KibanType = KIBAN_GENRI) Then
			If (address >= RX_EEPROM_SIZE_V3_TMP) Then
				CmdTestWriteRxEepromPage = True
				Exit Function
			End If
			If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
				GoTo FailCmdTestWriteRxEepromPage
			End If
			If (rcvBuf(6) = CMD_ACK) Then
				seqNo = incSeqNo(seqNo)
				CmdTestWriteRxEepromPage = True
			Else
				CmdTestWriteRxEepromPage = False
			End If
		Else
			If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
				GoTo FailCmdTestWriteRxEepromPage
			End If
			If (rcvBuf(6) = CMD_ACK) Then
				seqNo = incSeqNo(seqNo)
				CmdTestWriteRxEepromPage = True
			Else
				CmdTestWriteRxEepromPage = False
			End If
		End If
		
		Exit Function
		
FailCmdTestWriteRxEepromPage: 
		CmdTestWriteRxEepromPage = False
	End Function
	
	'機能　：Erase contents of sectorArea of Main Flash
	'引数　：Erase sectorArea
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdMainCpuFlashSectorErase(ByVal sectorArea As Byte) As Boolean
		' Indices 0 to 6 carry the prefix, target, command and sector area byte, giving length 7
		' and a header count of 3. sectorArea is already a Byte, so no conversion can overflow
		' here.
		Dim sndBuf(7) As Byte
		Dim rcvBuf(1280) As Byte
		Dim size As Integer
		Dim length As Integer
		
		On Error GoTo FailCmdMainCpuFlashSectorErase
		
		length = UBound(sndBuf)
		
		'CMD_MAIN_CPU_FLASH_SECTOR_ERASE
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_MAIN_CPU
		sndBuf(5) = CMD_MAIN_CPU_FLASH_SECTOR_ERASE
		sndBuf(6) = sectorArea
		
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdMainCpuFlashSectorErase
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			seqNo = incSeqNo(seqNo)
			CmdMainCpuFlashSectorErase = True
		Else
			CmdMainCpuFlashSectorErase = False
		End If
		
		Exit Function
		
FailCmdMainCpuFlashSectorErase: 
		CmdMainCpuFlashSectorErase = False
	End Function
	
	'機能　：Write data of Main Flash
	'引数　：tWriteData(in) : Write data
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdMainCpuFlashPageWrite(ByVal tWriteData As T_DATA) As Boolean
		Dim length As Integer
		Dim size As Integer
		Dim sndBuf() As Byte
		Dim rcvBuf(1280) As Byte
		Dim i As Integer
		Dim address As Long
		
		On Error GoTo FailCmdMainCpuFlashPageWrite
		
		address = tWriteData.address
		' The length is 10 fixed bytes plus the caller's data size. ReDim sndBuf(length) allocates
		' one element more than that, so indices 0 to length - 1 are filled and the last element
		' stays zero. For example, size 1024 gives length 1034 and a header count of 1030, sent as
		' &H04 and &H06.
		length = tWriteData.size + 10
		
		ReDim sndBuf(length)
		
		'CMD_MAIN_CPU_FLASH_PAGE_WRITE
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_MAIN_CPU
		sndBuf(5) = CMD_MAIN_CPU_FLASH_PAGE_WRITE
		' Main CPU addresses use four bytes, high first, so &H00012345 becomes &H00, &H01, &H23
		' and &H45 through successive divide and remainder steps. A negative address overflows the
		' first CByte, and the call returns False.
		sndBuf(6) = CByte(address \ &H1000000)
		address = address Mod &H1000000
		sndBuf(7) = CByte(address \ &H10000)
		address = address Mod &H10000
		sndBuf(8) = CByte(address \ &H100)
		sndBuf(9) = CByte(address Mod &H100)
		
		' Only tWriteData.size bytes are copied; a size of 0 sends just the 10 prefix and address
		' bytes.
		For i = 0 To tWriteData.size - 1
			sndBuf(i + 10) = tWriteData.data(i)
		Next i
		
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdMainCpuFlashPageWrite
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			seqNo = incSeqNo(seqNo)
			CmdMainCpuFlashPageWrite = True
		Else
			CmdMainCpuFlashPageWrite = False
		End If
		
		Exit Function
		
FailCmdMainCpuFlashPageWrite: 
		CmdMainCpuFlashPageWrite = False
	End Function
	
	'機能　：Read data of Main Flash
	'引数　：ptReadDate(in,out) : Read data
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdMainCpuFlashPageRead(ByRef ptReadeData As T_DATA) As Boolean
		Dim sndLength As Integer
		Dim rcvLength As Integer
		' The request uses indices 0 to 9 (prefix, target, command, four address bytes), giving
		' length 10 and a header count of 6.
		Dim sndBuf(10) As Byte
		Dim rcvBuf(1280) As Byte
		Dim i As Integer
		Dim address As Long
		
		On Error GoTo FailCmdMainCpuFlashPageRead
		
		address = ptReadeData.address
		sndLength = UBound(sndBuf)
		
		'CMD_MAIN_CPU_FLASH_PAGE_READ
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((sndLength - 4) \ &H100)
		sndBuf(3) = CByte((sndLength - 4) Mod &H100)
		sndBuf(4) = TARGET_MAIN_CPU
		sndBuf(5) = CMD_MAIN_CPU_FLASH_PAGE_READ
		sndBuf(6) = CByte(address \ &H1000000)
		address = address Mod &H1000000
		sndBuf(7) = CByte(address \ &H10000)
		address = address Mod &H10000
		sndBuf(8) = CByte(address \ &H100)
		sndBuf(9) = CByte(address Mod &H100)
		
		If (SendEthernetPacket(sndBuf, sndLength, rcvBuf, rcvLength) = False) Then
			GoTo FailCmdMainCpuFlashPageRead
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			' rcvBuf's 1281 elements leave room for up to 1274 data bytes; the number copied is
			' the reply size minus 7.
			ptReadeData.size = rcvLength - 7
			
			For i = 0 To ptReadeData.size - 1
				ptReadeData.data(i) = rcvBuf(7 + i)
			Next i
			
			seqNo = incSeqNo(seqNo)
			CmdMainCpuFlashPageRead = True
		Else
			CmdMainCpuFlashPageRead = False
		End If
		
		Exit Function
		
FailCmdMainCpuFlashPageRead: 
		CmdMainCpuFlashPageRead = False
	End Function
	
	'機能　：CMD_MAIN_CPU_FLASH_WORD_WRITE
	'引数　：なし
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdMainCpuFlashWordWrite() As Boolean
		
		On Error GoTo FailCmdMainCpuFlashWord
		
		CmdMainCpuFlashWordWrite = True
		
		Exit Function
		
FailCmdMainCpuFlashWord: 
		
		CmdMainCpuFlashWordWrite = False
	End Function
	
	'機能　：CMD_MAIN_CPU_FLASH_WORD_READ
	'引数　：なし
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdMainCpuFlashWordRead() As Boolean
		
		On Error GoTo FailCmdMainCpuFlashWordRead
		
		CmdMainCpuFlashWordRead = True
		
		Exit Function
		
FailCmdMainCpuFlashWordRead: 
		
		CmdMainCpuFlashWordRead = False
	End Function
	
	'機能　：Reboot Request
	'引数　：なし
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdMainCpuRebootRequest() As Boolean
		' Header-only request to the main CPU; only the ACK is checked, and no reply data is read.
		Dim sndBuf(6) As Byte
		Dim rcvBuf(1280) As Byte
		Dim size As Integer
		Dim length As Integer
		
		On Error GoTo FailCmdMainCpuReboot
		
		length = UBound(sndBuf)
		
		'CMD_MAIN_CPU_REBOOT
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_MAIN_CPU
		sndBuf(5) = CMD_MAIN_CPU_REBOOT_REQUEST
		
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdMainCpuReboot
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			seqNo = incSeqNo(seqNo)
			CmdMainCpuRebootRequest = True
		Else
			CmdMainCpuRebootRequest = False
		End If
		
		Exit Function
		
FailCmdMainCpuReboot: 
		CmdMainCpuRebootRequest = False
	End Function
	
	'機能　：CMD_MAIN_CPU_START_SELF_PROGRAM
	'引数　：なし
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdMainCpuEnterSelfProgram() As Boolean
		' Same header-only layout as the reboot request, with a different command code.
		Dim sndBuf(6) As Byte
		Dim rcvBuf(1280) As Byte
		Dim size As Integer
		Dim length As Integer
		
		On Error GoTo FailCmdMainCpuEnterSelfProgram
		
		length = UBound(sndBuf)
		
		'CMD_MAIN_CPU_ENTER_SELF_PROGRAM
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_MAIN_CPU
		sndBuf(5) = CMD_MAIN_CPU_ENTER_SELF_PROGRAM
		
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdMainCpuEnterSelfProgram
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			seqNo = incSeqNo(seqNo)
			CmdMainCpuEnterSelfProgram = True
		Else
			CmdMainCpuEnterSelfProgram = False
		End If
		
		Exit Function
		
FailCmdMainCpuEnterSelfProgram: 
		CmdMainCpuEnterSelfProgram = False
	End Function
	
	'機能　：CMD_MAIN_CPU_BOOT_VERSION_INFO
	'引数　：pBootVer : Boot Version
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdMainCpuBootVersionInfo(ByRef pBootVer() As Byte) As Boolean
		Dim sndBuf(6) As Byte
		Dim rcvBuf(1280) As Byte
		Dim size As Integer
		Dim length As Integer
		Dim i As Integer
		
		On Error GoTo FailCmdMainCpuBootVersionInfo
		
		length = UBound(sndBuf)
		
		'CMD_MAIN_CPU_BOOT_VERSION_INFO
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_MAIN_CPU
		sndBuf(5) = CMD_MAIN_CPU_BOOT_VERSION_INFO
		
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdMainCpuBootVersionInfo
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			' Copies reply size minus 7 bytes (reply indices 7 to size - 1) into pBootVer, so a
			' reply of 7 bytes or fewer copies nothing. A caller array shorter than the data
			' raises an error, and the call returns False without advancing seqNo.
			For i = 0 To size - 8
				pBootVer(i) = rcvBuf(7 + i)
			Next i
			
			seqNo = incSeqNo(seqNo)
			CmdMainCpuBootVersionInfo = True
		Else
			CmdMainCpuBootVersionInfo = False
		End If
		
		Exit Function
		
FailCmdMainCpuBootVersionInfo: 
		CmdMainCpuBootVersionInfo = False
	End Function
	
	'機能　：CMD_MAIN_CPU_SELECT_CFG_FLASH
	'引数　：Target : Configuration Flash
	'戻り値：True  : Success
	'　　　：False : Failure
	Public Function CmdMainCpuSelectCfgFlash(ByRef Target As Byte) As Boolean
		' Indices 0 to 6 hold the prefix, target, command and the chosen flash byte, giving length
		' 7 and a header count of 3.
		Dim sndBuf(7) As Byte
		Dim rcvBuf(20) As Byte
		Dim size As Integer
		Dim length As Integer
		
		On Error GoTo FailCmdMainCpuSelectCfgFlash
		
		length = UBound(sndBuf)
		
		'CMD_MAIN_CPU_SELECT_CFG_FLASH
		sndBuf(0) = PACKET_KIND
		sndBuf(1) = CByte(seqNo)
		sndBuf(2) = CByte((length - 4) \ &H100)
		sndBuf(3) = CByte((length - 4) Mod &H100)
		sndBuf(4) = TARGET_MAIN_CPU
		sndBuf(5) = CMD_MAIN_CPU_CFG_FLASH_SELECT
		' Inside this function, Target is the parameter, which hides any wider name with the same
		' spelling; it is ByRef but only read.
		sndBuf(6) = Target
		
		If (SendEthernetPacket(sndBuf, length, rcvBuf, size) = False) Then
			GoTo FailCmdMainCpuSelectCfgFlash
		End If
		
		If (rcvBuf(6) = CMD_ACK) Then
			seqNo = incSeqNo(seqNo)
			CmdMainCpuSelectCfgFlash = True
		Else
			CmdMainCpuSelectCfgFlash = False
		End If
		
		Exit Function
		
FailCmdMainCpuSelectCfgFlash: 
		CmdMainCpuSelectCfgFlash = False
	End Function
End Module
