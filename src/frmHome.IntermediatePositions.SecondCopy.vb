' Builds fixed-layout command frames from form inputs and writes them to SerialPort1, with one
' button handler per command. Each handler first picks the three address bytes: in group mode they
' come from v(), with t() forced to 255; in single mode they are 128. It then turns the entered
' values into inverted bytes and adds them to a per-command constant plus total or Totalg. The hex
' digits of that sum go into b() for checkSum(), whose c(1) and c(2) close the frame. After
' writing, a handler either calls Wait() and, in single mode, GetIPsST50(), or arms tmrLIMIT; cs,
' intCount, intIPa, ipHb and ipLb are shared form-level scratch state.
Imports Microsoft.VisualBasic.Compatibility
Partial Class frmHome
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Sends command FE with one inverted byte from txtIPC and a 16-bit inverted count from
	''' txtPulseCount(0), written low byte first.
	''' </summary>
	Private Sub cmdIPP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIPP.Click
		Dim f As Double
		Dim intIPByte As Short
		Dim strHex As String
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		' In single mode t() is not reset here, so it keeps whatever it last held, including 255
		' left over from an earlier group send.
		If optGroup.Checked Then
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
		f = Val(txtIPC.Text)
		' The value is sent as 255 minus the entry, so 10 becomes 245; an entry outside 0 to 255
		' makes the later CByte throw OverflowException.
		f = 255 - f
		intIPByte = f
		f = Val(txtPulseCount(0).Text)
		' Example: a count of 1000 becomes 64535, which is FC17 in hex, so the loop below yields
		' ipHb 252 and ipLb 23.
		f = 65535 - f
		cs = Microsoft.VisualBasic.Right("000" & Hex(f), 4)
		intCount = 1

		' Exactly four hex digits are read; the padding above keeps them in place for an entry
		' above 61439.
		Do While intCount <= 4
			strHex = Mid(cs, intCount, 1)
			' Hex output holds only 0-9 and uppercase A-F, so each branch maps one digit to its
			' nibble value and the empty Else is not reached.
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
			intCount = intCount + 1
		Loop

		' The first two nibbles form the high byte (F,C gives 15*16+12 = 252) and the last two
		' form the low byte.
		ipHb = intIPa(1) * 16
		ipHb = ipHb + intIPa(2)

		ipLb = intIPa(3) * 16
		ipLb = ipLb + intIPa(4)

		' 1367 is the fixed bytes EA, F0, FF and FE (983) plus the three single-mode address bytes
		' of 128 (384). The group constant 1748 adds three t() bytes of 255 (765) instead.
		cs = Hex(1367 + intIPByte + ipHb + ipLb + total)
		If optGroup.Checked Then
			cs = Hex(1748 + intIPByte + ipHb + ipLb + Totalg)
		End If
		' The sum's hex digits are copied into b() from index 1. checkSum() must run after this
		' copy and before c(1) and c(2) are read below.
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)

		Next intCount
		checkSum()

		' Frame layout: three header bytes, three address bytes, three t() bytes, the command
		' byte, three payload bytes and two checksum bytes, 15 in all.
		Dim oByte(14) As Byte
		oByte(0) = &HEA
		oByte(1) = &HF0
		oByte(2) = &HFF
		oByte(3) = CByte(intAH)
		oByte(4) = CByte(intAM)
		oByte(5) = CByte(intAL)
		oByte(6) = CByte(t(1))
		oByte(7) = CByte(t(2))
		oByte(8) = CByte(t(3))
		oByte(9) = &HFE
		oByte(10) = CByte(intIPByte)
		' The 16-bit value goes out low byte first, the reverse of the order in which it was
		' parsed.
		oByte(11) = CByte(ipLb)
		oByte(12) = CByte(ipHb)
		oByte(13) = CByte(c(1))
		oByte(14) = CByte(c(2))
		SerialPort1.Write(oByte, 0, 15)

		' The Wait() calls sit between the write and the single-mode GetIPsST50() read-back.
		Wait()
		Wait()

		If optSingle.Checked Then
			GetIPsST50()
		End If
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	''' <summary>
	''' Sends command F3/FE with no payload and arms tmrLIMIT for 1000 ms instead of calling Wait().
	''' This handler never sets the wait cursor.
	''' </summary>
	Private Sub cmdRR_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRR.Click

		If optGroup.Checked Then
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
		' 1373 is ED, F3, FF and FE (989) plus 3 × 128; the group value 1754 is 989 plus 3 × 255.
		cs = Hex(1373 + total)
		If optGroup.Checked Then
			cs = Hex(1754 + Totalg)
		End If
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)

		Next intCount
		checkSum()

		Dim oByte(11) As Byte
		oByte(0) = &HED
		oByte(1) = &HF3
		oByte(2) = &HFF
		oByte(3) = CByte(intAH)
		oByte(4) = CByte(intAM)
		oByte(5) = CByte(intAL)
		oByte(6) = CByte(t(1))
		oByte(7) = CByte(t(2))
		oByte(8) = CByte(t(3))
		oByte(9) = &HFE
		oByte(10) = CByte(c(1))
		oByte(11) = CByte(c(2))
		SerialPort1.Write(oByte, 0, 12)
		tmrLIMIT.Interval = 1000
		tmrLIMIT.Enabled = True
	End Sub
	''' <summary>
	''' Sends command FC with two separate one-byte values, 255 minus txtP and 255 minus txtIPP.
	''' Each value fits in one byte, so no nibble parsing is needed.
	''' </summary>
	Private Sub cmdIPT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIPT.Click
		Dim h0 As Double
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		If optGroup.Checked Then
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
		h0 = Val(txtP.Text)
		h0 = 255 - h0
		ipHb = h0
		h0 = Val(txtIPP.Text)
		h0 = 255 - h0
		ipLb = h0
		' 1620 covers EA, F0, FF, FC and the trailing FF at byte 12 (1236) plus 384; the group
		' value 2001 uses 765 in place of 384.
		cs = Hex(1620 + ipHb + ipLb + total)
		If optGroup.Checked Then
			cs = Hex(2001 + ipHb + ipLb + Totalg)
		End If
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		checkSum()

		Dim oByte(14) As Byte
		oByte(0) = &HEA
		oByte(1) = &HF0
		oByte(2) = &HFF
		oByte(3) = CByte(intAH)
		oByte(4) = CByte(intAM)
		oByte(5) = CByte(intAL)
		oByte(6) = CByte(t(1))
		oByte(7) = CByte(t(2))
		oByte(8) = CByte(t(3))
		oByte(9) = &HFC
		oByte(10) = CByte(ipHb)
		oByte(11) = CByte(ipLb)
		' This fixed FF is part of both constants above, so changing it means changing both.
		oByte(12) = &HFF
		oByte(13) = CByte(c(1))
		oByte(14) = CByte(c(2))
		SerialPort1.Write(oByte, 0, 15)

		Wait()
		Wait()
		If optSingle.Checked Then
			GetIPsST50()
		End If
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	''' <summary>
	''' Sends command FA with FF in byte 10 and 65535 minus txtPD as a 16-bit value, then arms
	''' tmrLIMIT. It returns with the wait cursor still set.
	''' </summary>
	Private Sub cmdJD_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdJD.Click
		Dim h1 As Double
		Dim strHex As String
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		If optGroup.Checked Then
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
		h1 = Val(txtPD.Text)
		h1 = 65535 - h1
		cs = Microsoft.VisualBasic.Right("000" & Hex(h1), 4)
		intCount = 1
		
		Do While intCount <= 4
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
			intCount = intCount + 1
		Loop
		
		ipHb = intIPa(1) * 16
		ipHb = ipHb + intIPa(2)
		
		ipLb = intIPa(3) * 16
		ipLb = ipLb + intIPa(4)
		
		' 1622 is EE, F0, FF, FA and FF (1238) plus 384; the group value 2003 is 1238 plus 765.
		cs = Hex(1622 + ipHb + ipLb + total)
		If optGroup.Checked Then
			cs = Hex(2003 + ipHb + ipLb + Totalg)
		End If
		
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		checkSum()
		
		Dim oByte(14) As Byte
		oByte(0) = &HEE
		oByte(1) = &HF0
		oByte(2) = &HFF
		oByte(3) = intAH
		oByte(4) = intAM
		oByte(5) = intAL
		oByte(6) = CByte(t(1))
		oByte(7) = CByte(t(2))
		oByte(8) = CByte(t(3))
		oByte(9) = &HFA
		oByte(10) = &HFF
		oByte(11) = ipLb
		oByte(12) = ipHb
		oByte(13) = CByte(c(1))
		oByte(14) = CByte(c(2))
		SerialPort1.Write(oByte, 0, 15)
		' The interval is ten times the entry plus 2000 ms, so 300 gives 5000 ms and an empty box
		' gives 2000 ms.
		tmrLIMIT.Interval = (Val(txtPD.Text) * 10) + 2000
		tmrLIMIT.Enabled = True
	End Sub
	''' <summary>
	''' Same frame as cmdJD but with FE in byte 10 and the value from txtPU. Because FE is one less
	''' than FF, its constants are each one lower than cmdJD's.
	''' </summary>
	Private Sub cmdJU_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdJU.Click
		Dim h1 As Double
		Dim strHex As String
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		If optGroup.Checked Then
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
		h1 = Val(txtPU.Text)
		h1 = 65535 - h1
		cs = Microsoft.VisualBasic.Right("000" & Hex(h1), 4)
		intCount = 1
		
		Do While intCount <= 4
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
			intCount = intCount + 1
		Loop
		
		ipHb = intIPa(1) * 16
		ipHb = ipHb + intIPa(2)
		
		ipLb = intIPa(3) * 16
		ipLb = ipLb + intIPa(4)
		
		' 1621 is EE, F0, FF, FA and FE (1237) plus 384; the group value 2002 is 1237 plus 765.
		cs = Hex(1621 + ipHb + ipLb + total)
		If optGroup.Checked Then
			cs = Hex(2002 + ipHb + ipLb + Totalg)
		End If
		
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		checkSum()
		
		Dim oByte(14) As Byte
		oByte(0) = &HEE
		oByte(1) = &HF0
		oByte(2) = &HFF
		oByte(3) = intAH
		oByte(4) = intAM
		oByte(5) = intAL
		oByte(6) = CByte(t(1))
		oByte(7) = CByte(t(2))
		oByte(8) = CByte(t(3))
		oByte(9) = &HFA
		oByte(10) = &HFE
		oByte(11) = ipLb
		oByte(12) = ipHb
		oByte(13) = CByte(c(1))
		oByte(14) = CByte(c(2))
		SerialPort1.Write(oByte, 0, 15)
		' Uses the same timing rule as cmdJD, applied to the txtPU entry.
		tmrLIMIT.Interval = (Val(txtPU.Text) * 10) + 2000
		tmrLIMIT.Enabled = True
	End Sub
	''' <summary>
	''' Sends command FB with 65535 minus txtEIP as a 16-bit value, low byte first. It waits four
	''' Wait() calls rather than two before the single-mode read-back.
	''' </summary>
	Private Sub cmdNIP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNIP.Click
		Dim h1 As Double
		Dim strHex As String
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		If optGroup.Checked Then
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
		h1 = Val(txtEIP.Text)
		h1 = 65535 - h1
		cs = Microsoft.VisualBasic.Right("000" & Hex(h1), 4)
		intCount = 1
		
		Do While intCount <= 4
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
			intCount = intCount + 1
		Loop
		
		ipHb = intIPa(1) * 16
		ipHb = ipHb + intIPa(2)
		
		ipLb = intIPa(3) * 16
		ipLb = ipLb + intIPa(4)
		
		' 1619 is EA, F0, FF, FB and FF (1235) plus 384; the group value 2000 is 1235 plus 765.
		cs = Hex(1619 + ipHb + ipLb + total)
		If optGroup.Checked Then
			cs = Hex(2000 + ipHb + ipLb + Totalg)
		End If
		
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		checkSum()
		
		Dim oByte(14) As Byte
		oByte(0) = &HEA
		oByte(1) = &HF0
		oByte(2) = &HFF
		oByte(3) = intAH
		oByte(4) = intAM
		oByte(5) = intAL
		oByte(6) = CByte(t(1))
		oByte(7) = CByte(t(2))
		oByte(8) = CByte(t(3))
		oByte(9) = &HFB
		oByte(10) = &HFF
		oByte(11) = ipLb
		oByte(12) = ipHb
		oByte(13) = CByte(c(1))
		oByte(14) = CByte(c(2))
		SerialPort1.Write(oByte, 0, 15)

		Wait()
		Wait()
		Wait()
		Wait()
		If optSingle.Checked Then
			GetIPsST50()
		End If
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	''' <summary>
	''' Builds no frame itself; it sets shared state and leaves the sending to SendIPs().
	''' </summary>
	Private Sub cmdSetIPs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetIPs.Click
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		' intFlag and intLastIP are set before SendIPs() runs, and in single mode before
		' GetPP_ST50().
		intFlag = 1
		intLastIP = 15

		If optSingle.Checked Then
			GetPP_ST50()
		End If
		' Each entry ipNV(i) holds 255 minus i, so the table runs from 255 down to 240 at index
		' 15, matching intLastIP.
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
		' Group mode copies Totalg into total. total keeps that value afterwards, so later
		' single-mode sums in the other handlers add it.
		If optGroup.Checked Then
			csIn = 1688 'Start group address
			total = Totalg
		Else
			csIn = 1307 'standard address
		End If

		SendIPs()
		Me.Cursor = System.Windows.Forms.Cursors.Default
		On Error GoTo 0
	End Sub
End Class
