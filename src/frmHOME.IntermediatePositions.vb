Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmHOME
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Builds and sends one 15-byte frame. It starts with 234 240 255, then the three address
	''' bytes, the three t bytes and command byte 254. Next come the complemented one-byte value
	''' from txtIPC, the complemented 16-bit count and the two checksum bytes. intAH, intAM, intAL,
	''' t, cs, b, c, ipHb, ipLb and intIPa are form-level state that each handler here overwrites,
	''' so nothing carries over between handlers except t and total.
	''' </summary>
	Private Sub cmdIPP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIPP.Click
		
		Dim intIPByte As Short
		Dim Value As Double
		Dim strHex As String
		Dim OutBuffer() As Byte
		
        Me.Cursor = Cursors.WaitCursor
		' In group mode the address bytes come from v and all three t bytes are set to 255.
		If optGroup.Checked = True Then
			intAH = v(1)
			intAM = v(2)
			intAL = v(3)
			t(1) = 255
			t(2) = 255
			t(3) = 255
		Else
			' Single mode sends 128 in all three address bytes and leaves t as last set. The sums
			' below count these three 128s as fixed bytes and add total for the rest.
			intAH = 128
			intAM = 128
			intAL = 128
		End If
		' 255 - value is the ones' complement of one byte. txtIPC must hold 0 to 255, or the Byte
		' assignment into OutBuffer throws OverflowException. An empty box reads as 0 and sends
		' 255.
		Value = Val(txtIPC.Text)
		Value = 255 - Value
		' Assigning the Double to a Short rounds any fraction, so 3.6 becomes 251.4 and then 251.
		intIPByte = Value
		
		' The count comes from the first box of the txtPulseCount control array. Val reads an
		' empty or non-numeric box as 0, which becomes 65535 and is sent as FF FF.
		Value = Val(txtPulseCount.Item(0).Text)
		' 65535 - value is the 16-bit ones' complement of the count. For example, 1000 pulses
		' gives 64535 = FC17, so ipHb = 252 and ipLb = 23.
		Value = 65535 - Value
		' Hex rounds the Double to a whole number and writes uppercase digits. Padding with "000"
		' and keeping the right four digits always leaves exactly four characters for the loop
		' below, so 64535 gives "FC17" and 61440 gives "F000".
		cs = VB.Right("000" & Hex(Value), 4)
		
		' The hex text is padded to four digits, so counts above 61439 (below 1000 hex once
		' inverted) set every intIPa entry too.
		For intCount = 1 To 4
			strHex = Mid(cs, intCount, 1)
			' Hex only produces 0 to 9 and A to F, so one branch always matches. A character
			' matching no branch would leave the intIPa entry holding its value from an earlier
			' click.
			If strHex = "F" Then
				intIPa(intCount) = 15
			ElseIf strHex = "E" Then 
				intIPa(intCount) = 14
			ElseIf strHex = "D" Then 
				intIPa(intCount) = 13
			ElseIf strHex = "C" Then 
				intIPa(intCount) = 12
			ElseIf strHex = "B" Then 
				intIPa(intCount) = 11
			ElseIf strHex = "A" Then 
				intIPa(intCount) = 10
			ElseIf strHex = "9" Then 
				intIPa(intCount) = 9
			ElseIf strHex = "8" Then 
				intIPa(intCount) = 8
			ElseIf strHex = "7" Then 
				intIPa(intCount) = 7
			ElseIf strHex = "6" Then 
				intIPa(intCount) = 6
			ElseIf strHex = "5" Then 
				intIPa(intCount) = 5
			ElseIf strHex = "4" Then 
				intIPa(intCount) = 4
			ElseIf strHex = "3" Then 
				intIPa(intCount) = 3
			ElseIf strHex = "2" Then 
				intIPa(intCount) = 2
			ElseIf strHex = "1" Then 
				intIPa(intCount) = 1
			ElseIf strHex = "0" Then 
				intIPa(intCount) = 0
			Else
			End If
		Next intCount
		
		' The first two digits make the high byte and the last two the low byte, so each of ipHb
		' and ipLb lies in 0 to 255.
		ipHb = intIPa(1) * 16
		ipHb = ipHb + intIPa(2)
		
		ipLb = intIPa(3) * 16
		ipLb = ipLb + intIPa(4)
		
		' 1367 is the sum of the fixed bytes 234 + 240 + 255 + 254 = 983 plus 3 × 128 for the
		' single address. Changing any fixed byte in this frame means changing this constant too.
		cs = Hex(1367 + intIPByte + ipHb + ipLb + total)
		If optGroup.Checked = True Then
			' 1748 = 983 + 3 × 255 for the t bytes. The v address enters through Totalg.
			cs = Hex(1748 + intIPByte + ipHb + ipLb + Totalg)
		End If
		
		' The hex text of the sum is split into b, one digit per entry, before checkSum is called.
		For intCount = 1 To Len(cs)
			' cs is reused here: it held the four count digits above and now holds the checksum
			' sum.
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		
		' checkSum must run after b holds every digit of the sum and before the frame is built,
		' because c(1) and c(2) go into the last two bytes.
		checkSum()

		' ReDim with upper bound 14 gives 15 bytes, matching the count passed to Write.
		ReDim OutBuffer(14)
		OutBuffer(0) = 234
		OutBuffer(1) = 240
		OutBuffer(2) = 255
		' The group address in v must fit a byte, or this assignment throws.
		OutBuffer(3) = intAH
		OutBuffer(4) = intAM
		OutBuffer(5) = intAL
		OutBuffer(6) = t(1)
		OutBuffer(7) = t(2)
		OutBuffer(8) = t(3)
		OutBuffer(9) = 254
		OutBuffer(10) = intIPByte
        ' The two-byte count goes low byte first. The same order is used by cmdJD, cmdJU and
        ' cmdNIP.
        OutBuffer(11) = ipLb
		OutBuffer(12) = ipHb
		OutBuffer(13) = c(1)
		OutBuffer(14) = c(2)
		SerialPort1.Write(OutBuffer, 0, 15) 'sends
        ' The two Wait calls separate the send from the read-back that follows in single mode.
        ' Group mode sends the frame and does no read-back.
        Wait()
        Wait()
        If optSingle.Checked = True Then
            GetIPsST50()
        End If
        Me.Cursor = Cursors.Default
	End Sub
	
	''' <summary>
	''' Sends a 12-byte frame with header 237 243 255 and command byte 254 but no data field. The
	''' Cursor is not changed, and tmrLIMIT is started instead of waiting.
	''' </summary>
	Private Sub cmdRR_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRR.Click
		Dim OutBuffer() As Byte
		
		If optGroup.Checked = True Then
			intAH = v(1)
			intAM = v(2)
			intAL = v(3)
			t(1) = 255
			t(2) = 255
			t(3) = 255
		Else
			intAH = 128
			intAM = 128
			intAL = 128
		End If
		
		' 1373 = 237 + 243 + 255 + 254 (989) + 3 × 128. The group value is 1754 = 989 + 3 × 255.
		cs = Hex(1373 + total)
		If optGroup.Checked = True Then
			cs = Hex(1754 + Totalg)
		End If
		
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		
		checkSum()
		
		' Upper bound 11 gives the 12 bytes written below.
		ReDim OutBuffer(11)
		OutBuffer(0) = 237
		OutBuffer(1) = 243
		OutBuffer(2) = 255
		OutBuffer(3) = intAH
		OutBuffer(4) = intAM
		OutBuffer(5) = intAL
		OutBuffer(6) = t(1)
		OutBuffer(7) = t(2)
		OutBuffer(8) = t(3)
		OutBuffer(9) = 254
		OutBuffer(10) = c(1)
		OutBuffer(11) = c(2)
		SerialPort1.Write(OutBuffer, 0, 12)
		
		' No Wait follows, so the handler returns at once and tmrLIMIT fires one second later.
		tmrLIMIT.Interval = 1000
		tmrLIMIT.Enabled = True
		Exit Sub
	End Sub
	
	''' <summary>
	''' Sends the complements of txtP and txtIPP as two separate one-byte fields, at bytes 10 and 11
	''' in that order.
	''' </summary>
	Private Sub cmdIPT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIPT.Click
		Dim Value As Double
		Dim OutBuffer() As Byte
		
		Me.Cursor = Cursors.WaitCursor
		If optGroup.Checked = True Then
			intAH = v(1)
			intAM = v(2)
			intAL = v(3)
			t(1) = 255
			t(2) = 255
			t(3) = 255
		Else
			intAH = 128
			intAM = 128
			intAL = 128
		End If
		
		' Here ipHb and ipLb hold two independent one-byte complements rather than halves of a
		' count. Each box must hold 0 to 255 for the Byte assignments below, and an empty box
		' sends 255.
		Value = Val(txtP.Text)
		Value = 255 - Value
		ipHb = Value
		
		Value = Val(txtIPP.Text)
		Value = 255 - Value
		ipLb = Value
		
		' 1620 = 234 + 240 + 255 + 252 + 255 (1236) + 3 × 128. The group value is 2001 = 1236 + 3
		' × 255.
		cs = Hex(1620 + ipHb + ipLb + total)
		If optGroup.Checked = True Then
			cs = Hex(2001 + ipHb + ipLb + Totalg)
		End If
		
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		
		checkSum()
		
		ReDim OutBuffer(14)
		OutBuffer(0) = 234
		OutBuffer(1) = 240
		OutBuffer(2) = 255
		OutBuffer(3) = intAH
		OutBuffer(4) = intAM
		OutBuffer(5) = intAL
		OutBuffer(6) = t(1)
		OutBuffer(7) = t(2)
		OutBuffer(8) = t(3)
		' The 255 in byte 12 is part of the 1236 in the checksum base, so changing either one
		' means changing the other.
		OutBuffer(9) = 252
		OutBuffer(10) = ipHb
        OutBuffer(11) = ipLb
		OutBuffer(12) = 255
		OutBuffer(13) = c(1)
		OutBuffer(14) = c(2)
		SerialPort1.Write(OutBuffer, 0, 15)
		
        ' As in cmdIPP, single mode reads the positions back after two Wait calls.
        Wait()
        Wait()
        If optSingle.Checked = True Then
            GetIPsST50()
        End If
        Me.Cursor = Cursors.Default
		Exit Sub
	End Sub
	
	''' <summary>
	''' Uses the same frame layout as cmdIPP with header 238 240 255, command 250 and a fixed 255 in
	''' byte 10. The count is the complement of txtPD, low byte first. No read-back follows;
	''' tmrLIMIT is armed with a delay that grows with the count.
	''' </summary>
	Private Sub cmdJD_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdJD.Click
		Dim Value As Double
		Dim strHex As String
		Dim OutBuffer() As Byte
		
		Me.Cursor = Cursors.WaitCursor
		If optGroup.Checked = True Then
			intAH = v(1)
			intAM = v(2)
			intAL = v(3)
			t(1) = 255
			t(2) = 255
			t(3) = 255
		Else
			intAH = 128
			intAM = 128
			intAL = 128
		End If
		Value = Val(txtPD.Text)
		Value = 65535 - Value
		' This is the same four-digit padding and digit split as in cmdIPP, so 500 pulses give
		' 65035 = FE0B, that is ipHb 254 and ipLb 11.
		cs = VB.Right("000" & Hex(Value), 4)
		
		For intCount = 1 To 4
			strHex = Mid(cs, intCount, 1)
			If strHex = "F" Then
				intIPa(intCount) = 15
			ElseIf strHex = "E" Then 
				intIPa(intCount) = 14
			ElseIf strHex = "D" Then 
				intIPa(intCount) = 13
			ElseIf strHex = "C" Then 
				intIPa(intCount) = 12
			ElseIf strHex = "B" Then 
				intIPa(intCount) = 11
			ElseIf strHex = "A" Then 
				intIPa(intCount) = 10
			ElseIf strHex = "9" Then 
				intIPa(intCount) = 9
			ElseIf strHex = "8" Then 
				intIPa(intCount) = 8
			ElseIf strHex = "7" Then 
				intIPa(intCount) = 7
			ElseIf strHex = "6" Then 
				intIPa(intCount) = 6
			ElseIf strHex = "5" Then 
				intIPa(intCount) = 5
			ElseIf strHex = "4" Then 
				intIPa(intCount) = 4
			ElseIf strHex = "3" Then 
				intIPa(intCount) = 3
			ElseIf strHex = "2" Then 
				intIPa(intCount) = 2
			ElseIf strHex = "1" Then 
				intIPa(intCount) = 1
			ElseIf strHex = "0" Then 
				intIPa(intCount) = 0
			Else
			End If
		Next intCount
		
		' After this split, ipHb and ipLb still hold these values when later handlers or the timer
		' run.
		ipHb = intIPa(1) * 16
		ipHb = ipHb + intIPa(2)
		
		ipLb = intIPa(3) * 16
		ipLb = ipLb + intIPa(4)
		
		' 1622 = 238 + 240 + 255 + 250 + 255 (1238) + 3 × 128. The group value is 2003 = 1238 + 3
		' × 255.
		cs = Hex(1622 + ipHb + ipLb + total)
		If optGroup.Checked = True Then
			cs = Hex(2003 + ipHb + ipLb + Totalg)
		End If
		
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		
		checkSum()
		
		ReDim OutBuffer(14)
		OutBuffer(0) = 238
		OutBuffer(1) = 240
		OutBuffer(2) = 255
		OutBuffer(3) = intAH
		OutBuffer(4) = intAM
		OutBuffer(5) = intAL
		OutBuffer(6) = t(1)
		OutBuffer(7) = t(2)
		OutBuffer(8) = t(3)
		' The 250 and the 255 in byte 10 are both inside the 1238 checksum base.
		OutBuffer(9) = 250
		' Apart from the count, this 255 is the only byte that differs from the up-jog frame,
		' which sends 254 here.
		OutBuffer(10) = 255
        OutBuffer(11) = ipLb
		OutBuffer(12) = ipHb
		OutBuffer(13) = c(1)
		OutBuffer(14) = c(2)
		SerialPort1.Write(OutBuffer, 0, 15)
		
		' The timeout grows by 10 ms per pulse on top of 2 s, so 500 pulses give 7000 ms.
		tmrLIMIT.Interval = (Val(txtPD.Text) * 10) + 2000
		tmrLIMIT.Enabled = True
		Exit Sub
	End Sub
	
	''' <summary>
	''' Mirrors cmdJD with 254 in byte 10 and the count taken from txtPU. cmdUMS also reads txtPU.
	''' </summary>
	Private Sub cmdJU_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdJU.Click
		Dim Value As Double
		Dim strHex As String
		Dim OutBuffer() As Byte
		
		Me.Cursor = Cursors.WaitCursor
		If optGroup.Checked = True Then
			intAH = v(1)
			intAM = v(2)
			intAL = v(3)
			t(1) = 255
			t(2) = 255
			t(3) = 255
		Else
			intAH = 128
			intAM = 128
			intAL = 128
		End If
		
		' An empty box reads as 0, so the frame carries FF FF and the timer below gets 2000 ms.
		Value = Val(txtPU.Text)
		Value = 65535 - Value
		cs = VB.Right("000" & Hex(Value), 4)
		
		For intCount = 1 To 4
			strHex = Mid(cs, intCount, 1)
			If strHex = "F" Then
				intIPa(intCount) = 15
			ElseIf strHex = "E" Then 
				intIPa(intCount) = 14
			ElseIf strHex = "D" Then 
				intIPa(intCount) = 13
			ElseIf strHex = "C" Then 
				intIPa(intCount) = 12
			ElseIf strHex = "B" Then 
				intIPa(intCount) = 11
			ElseIf strHex = "A" Then 
				intIPa(intCount) = 10
			ElseIf strHex = "9" Then 
				intIPa(intCount) = 9
			ElseIf strHex = "8" Then 
				intIPa(intCount) = 8
			ElseIf strHex = "7" Then 
				intIPa(intCount) = 7
			ElseIf strHex = "6" Then 
				intIPa(intCount) = 6
			ElseIf strHex = "5" Then 
				intIPa(intCount) = 5
			ElseIf strHex = "4" Then 
				intIPa(intCount) = 4
			ElseIf strHex = "3" Then 
				intIPa(intCount) = 3
			ElseIf strHex = "2" Then 
				intIPa(intCount) = 2
			ElseIf strHex = "1" Then 
				intIPa(intCount) = 1
			ElseIf strHex = "0" Then 
				intIPa(intCount) = 0
			Else
			End If
		Next intCount
		
		ipHb = intIPa(1) * 16
		ipHb = ipHb + intIPa(2)
		
		ipLb = intIPa(3) * 16
		ipLb = ipLb + intIPa(4)
		
		' 1621 = 238 + 240 + 255 + 250 + 254 (1237) + 3 × 128. The group value is 2002 = 1237 + 3
		' × 255.
		cs = Hex(1621 + ipHb + ipLb + total)
		If optGroup.Checked = True Then
			cs = Hex(2002 + ipHb + ipLb + Totalg)
		End If
		
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		
		checkSum()
		
		ReDim OutBuffer(14)
		OutBuffer(0) = 238
		OutBuffer(1) = 240
		OutBuffer(2) = 255
		OutBuffer(3) = intAH
		OutBuffer(4) = intAM
		OutBuffer(5) = intAL
		OutBuffer(6) = t(1)
		OutBuffer(7) = t(2)
		OutBuffer(8) = t(3)
		OutBuffer(9) = 250
		' This 254 is the one byte that makes the checksum base one less than cmdJD's.
		OutBuffer(10) = 254
        OutBuffer(11) = ipLb
		OutBuffer(12) = ipHb
		OutBuffer(13) = c(1)
		OutBuffer(14) = c(2)
		SerialPort1.Write(OutBuffer, 0, 15)
		
		' For example, 300 pulses give 300 × 10 + 2000 = 5000 ms.
		tmrLIMIT.Interval = (Val(txtPU.Text) * 10) + 2000
		tmrLIMIT.Enabled = True
		
		Exit Sub
	End Sub
	
	''' <summary>
	''' Sends the same 15-byte layout with header 234 240 255, command 251, a fixed 255 in byte 10
	''' and the complemented count from txtEIP, low byte first. It then waits and, in single mode
	''' only, reads the positions back.
	''' </summary>
	Private Sub cmdNIP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNIP.Click
		Dim Value As Double
		Dim strHex As String
		Dim OutBuffer() As Byte
		
		Me.Cursor = Cursors.WaitCursor
		If optGroup.Checked = True Then
			intAH = v(1)
			intAM = v(2)
			intAL = v(3)
			t(1) = 255
			t(2) = 255
			t(3) = 255
		Else
			intAH = 128
			intAM = 128
			intAL = 128
		End If
		
		' Any count in 0 to 65535 fits the four hex digits after complementing. For example, 2
		' gives 65533 = FFFD, so ipHb is 255 and ipLb is 253.
		Value = Val(txtEIP.Text)
		Value = 65535 - Value
		cs = VB.Right("000" & Hex(Value), 4)
		
		For intCount = 1 To 4
			strHex = Mid(cs, intCount, 1)
			If strHex = "F" Then
				intIPa(intCount) = 15
			ElseIf strHex = "E" Then 
				intIPa(intCount) = 14
			ElseIf strHex = "D" Then 
				intIPa(intCount) = 13
			ElseIf strHex = "C" Then 
				intIPa(intCount) = 12
			ElseIf strHex = "B" Then 
				intIPa(intCount) = 11
			ElseIf strHex = "A" Then 
				intIPa(intCount) = 10
			ElseIf strHex = "9" Then 
				intIPa(intCount) = 9
			ElseIf strHex = "8" Then 
				intIPa(intCount) = 8
			ElseIf strHex = "7" Then 
				intIPa(intCount) = 7
			ElseIf strHex = "6" Then 
				intIPa(intCount) = 6
			ElseIf strHex = "5" Then 
				intIPa(intCount) = 5
			ElseIf strHex = "4" Then 
				intIPa(intCount) = 4
			ElseIf strHex = "3" Then 
				intIPa(intCount) = 3
			ElseIf strHex = "2" Then 
				intIPa(intCount) = 2
			ElseIf strHex = "1" Then 
				intIPa(intCount) = 1
			ElseIf strHex = "0" Then 
				intIPa(intCount) = 0
			Else
			End If
		Next intCount
		
		ipHb = intIPa(1) * 16
		ipHb = ipHb + intIPa(2)
		
		ipLb = intIPa(3) * 16
		ipLb = ipLb + intIPa(4)
		
		' 1619 = 234 + 240 + 255 + 251 + 255 (1235) + 3 × 128. The group value is 2000 = 1235 + 3
		' × 255.
		cs = Hex(1619 + ipHb + ipLb + total)
		If optGroup.Checked = True Then
			cs = Hex(2000 + ipHb + ipLb + Totalg)
		End If
		
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		
		checkSum()
		
		ReDim OutBuffer(14)
		OutBuffer(0) = 234
		OutBuffer(1) = 240
		OutBuffer(2) = 255
		OutBuffer(3) = intAH
		OutBuffer(4) = intAM
		OutBuffer(5) = intAL
		OutBuffer(6) = t(1)
		OutBuffer(7) = t(2)
		OutBuffer(8) = t(3)
		OutBuffer(9) = 251
		OutBuffer(10) = 255
        OutBuffer(11) = ipLb
		OutBuffer(12) = ipHb
		OutBuffer(13) = c(1)
		OutBuffer(14) = c(2)
		SerialPort1.Write(OutBuffer, 0, 15)
		
        ' Four Wait calls come before the read-back here, twice as many as in cmdIPP and cmdIPT.
        Wait()
        Wait()
        Wait()
        Wait()
        If optSingle.Checked = True Then
            GetIPsST50()
        End If
        Me.Cursor = Cursors.Default
		Exit Sub
	End Sub
	
	''' <summary>
	''' Prepares shared state and then hands the sending to SendIPs. It sets intFlag and intLastIP,
	''' reads back in single mode first, fills the 16-entry ipNV table and chooses the checksum
	''' start value csIn by mode.
	''' </summary>
	Private Sub cmdSetIPs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetIPs.Click
		Me.Cursor = Cursors.WaitCursor
		' These are set before GetPP_ST50 and SendIPs run, so both calls see them.
		intFlag = 1
        intLastIP = 15

        If optSingle.Checked = True Then
            ' Only single mode calls GetPP_ST50 before sending; group mode goes straight to the
            ' table and SendIPs.
            GetPP_ST50()
        End If

        ' Entry i holds 255 - i, the ones' complement of 0 to 15. This matches the complement
        ' encoding used in the other frames.
        ipNV(0) = 255
        ipNV(1) = 254
        ipNV(2) = 253
        ipNV(3) = 252
        ipNV(4) = 251
        ipNV(5) = 250
        ipNV(6) = 249
        ipNV(7) = 248
        ipNV(8) = 247
        ipNV(9) = 246
        ipNV(10) = 245
        ipNV(11) = 244
        ipNV(12) = 243
        ipNV(13) = 242
        ipNV(14) = 241
        ipNV(15) = 240

        If optGroup.Checked = True Then
            ' The two start values differ by 381 = 3 × (255 - 128). This is the same gap as
            ' between the single and group constants in the other handlers.
            csIn = 1688
            ' This overwrites total with the group sum. Later single-mode handlers that add total
            ' use this value until total is set again.
            total = Totalg
        Else
            ' Single mode keeps total as it was and starts from the smaller base.
            csIn = 1307
        End If
        ' SendIPs runs only after ipNV, csIn and, in group mode, total have been set above.
        SendIPs()

        Me.Cursor = Cursors.Default

        On Error GoTo 0
        Exit Sub

    End Sub

End Class
