' Handles clicks on the movement button array of the home form. It checks the address box and
' switches the form's controls on or off, then builds a binary command frame for the clicked
' button and writes it to SerialPort1. Every sending case follows the same order: put the hex
' digits of a base number plus total (or Totalg in group mode) into b, call checkSum, then use
' c(1) and c(2) as the last two frame bytes. Form-level fields carry data between steps:
' intAH/intAM/intAL, t, b, c and cs. Conversion errors in the value boxes jump through On Error to
' labels 5, 7 and 9 at the end.
Option Strict Off
Option Explicit On
Partial Friend Class frmHome
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' One handler serves every button in the cmdMovement array. The array index picks the command
	''' below: 0 to 11 send frames and 12 clears the input boxes.
	''' </summary>
	Private Sub cmdMovement_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdMovement_0.Click, _cmdMovement_1.Click, _cmdMovement_7.Click, cmdMovement.Click
		Dim strPreset As String
		Dim intPresetCode As Short
		' ID is the clicked button's index in the control array, and the Select Case below
		' branches on it.
		Dim ID As Short = cmdMovement.GetIndex(eventSender)
		Dim n As Object
		Dim invValue As Object
		Dim errFlag As Short
		lblError.Text = ""
		'''''''''''''''''''''''''''''''' Motor must be selected (address must be entered)
		If Len(txtAddress.Text) < 5 Then
			txtAddress.Text = "ERROR"
			lblError.Text = "Invalid Address, Must be 6-bytes"
		End If
		' The "ERROR" text set just above doubles as a flag. Any other text counts as a usable
		' address and turns the controls back on.
		Select Case txtAddress.Text
			Case "ERROR"
				Beep()
				'''''''''''''''''''''''''''''''' This should not be needed
				' Before to fix a unknow reason that lead to the user having to press twice on the ENTER key
				txtAddress.Text = "ERROR"
				' &H80000005, below, is the system window colour.
				txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(RED)
				optSingle.Checked = False
				' The disable loop stops at index 11, so button 12 (Clear) stays enabled and the
				' user can reset the address.
				For intCount = 0 To 11
					cmdMovement(intCount).Enabled = False
				Next 
				For intCount = 1 To 7
					txtValue(intCount).Enabled = False
				Next 
				For intCount = 0 To 15
					txtIP(intCount).Enabled = False
					txtGroupAddr(intCount).Enabled = False
				Next 
				cmdKILL.Enabled = False
				txtLock.Enabled = False
				cmdSetLock.Enabled = False
				cmdUN.Enabled = False
				cmdGetLock.Enabled = False
				cmdGetga.Enabled = False
				cmdEG.Enabled = False
				cmdGetAll.Enabled = False
				cmdGetPs.Enabled = False
				cmdSetIPs.Enabled = False
				cmdSetLabel(0).Enabled = False
				cmdSetLabel(1).Enabled = False
				cmdGroupSet.Enabled = False
				txtMotorlabel.Enabled = False
				cmdGS.Enabled = False
				cmdSS.Enabled = False
				getT.Enabled = False
				setTL.Enabled = False
				setTH.Enabled = False
				setOFF.Enabled = False
				cmdIPP.Enabled = False
				cmdIPT.Enabled = False
				cmdNIP.Enabled = False
				cmdDIP.Enabled = False
				cmdIPC.Enabled = False
				txtIPI.Enabled = False
				txtIPP.Enabled = False
				txtIPC.Enabled = False
				txtEIP.Enabled = False
				txtDIP.Enabled = False
				txtIPP.Enabled = False
				txtP.Enabled = False
				' Only Clear (12) goes on, to reset the address; no command is sent.
				If ID <> 12 Then Exit Sub
			Case Else
				' Restores the system window colour that the ERROR branch replaced with RED.
				txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
				txtAddress.Text = UCase(txtAddress.Text)
				For intCount = 0 To 12
					cmdMovement(intCount).Enabled = True
				Next 
				For intCount = 1 To 7
					txtValue(intCount).Enabled = True
				Next 
				For intCount = 0 To 15
					txtIP(intCount).Enabled = True
					txtGroupAddr(intCount).Enabled = True
				Next 
				txtLock.Enabled = True
				cmdSetLock.Enabled = True
				cmdSetIPs.Enabled = True
				cmdUN.Enabled = True
				' In group mode these per-motor controls are not switched back on here, so they
				' keep their current state.
				If optGroup.Checked = False Then
					cmdSetLabel(0).Enabled = True
					cmdSetLabel(1).Enabled = True
					cmdCT.Enabled = True
					cmdGetLock.Enabled = True
					cmdGetga.Enabled = True
					cmdEG.Enabled = True
					cmdGetAll.Enabled = True
					cmdGetPs.Enabled = True
					cmdGS.Enabled = True
					cmdSS.Enabled = True
					getT.Enabled = True
					setTL.Enabled = True
					setTH.Enabled = True
					setOFF.Enabled = True
					cmdIPP.Enabled = True
					cmdIPT.Enabled = True
					cmdNIP.Enabled = True
					cmdDIP.Enabled = True
					cmdIPC.Enabled = True
					txtIPI.Enabled = True
					txtIPP.Enabled = True
					txtIPC.Enabled = True
					txtEIP.Enabled = True
					txtDIP.Enabled = True
					txtIPP.Enabled = True
					txtP.Enabled = True
				End If
		End Select
		'First three bytes of command are ALWAYS the address
		If optGroup.Checked = True Then
			' Group mode addresses the motors through v(1) to v(3) and sets all three t bytes to
			' 255. In single mode intAH, intAM and intAL are each 128, and t(1) to t(3) keep the
			' values they already had.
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
		'Note each command is 12 or 15 bytes long
		'12-byte commands are usually used for messages with three pieces of information to send
		'Total up to this point
		'Each command uses a unique 4-Byte codeand a
		'ChksumAH, ChksumAM
		temp = 70000
		' Each sending case builds its frame in this order: three fixed header bytes,
		' intAH/intAM/intAL, t(1) to t(3), command and payload bytes, then c(1) and c(2). After
		' the write it calls Wait, starts tmrReadPos and calls DISABLE.
		Select Case ID
			Case 0 'uP
				' The digits of cs are copied into b(1..Len(cs)) for checkSum. For example, if
				' total were 10, Hex(1400) gives "578", so b(1)="5", b(2)="7" and b(3)="8".
				cs = Hex(1390 + total)
				If optGroup.Checked = True Then cs = Hex(1771 + Totalg)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid(cs, intCount, 1)
				Next 
				checkSum()
				Dim hexstr(11) As Byte
				hexstr(0) = &HFD
				hexstr(1) = &HF3
				hexstr(2) = &HFF
				hexstr(3) = intAH
				hexstr(4) = intAM
				hexstr(5) = intAL
				hexstr(6) = t(1)
				hexstr(7) = t(2)
				hexstr(8) = t(3)
				hexstr(9) = &HFF
				hexstr(10) = c(1)
				hexstr(11) = c(2)
				' The uP command is the only 12-byte frame here; the other cases send 15 bytes.
				SerialPort1.Write(hexstr, 0, 12)
				Wait()
				tmrReadPos.Enabled = True
				DISABLE()
				Exit Sub
			Case 1 'down
				cs = Hex(2150 + total)
				If optGroup.Checked = True Then cs = Hex(2531 + Totalg)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid(cs, intCount, 1)
				Next 
				checkSum()
				Dim hexstr(14) As Byte
				hexstr(0) = &HFC
				hexstr(1) = &HF0
				hexstr(2) = &HFF
				hexstr(3) = intAH
				hexstr(4) = intAM
				hexstr(5) = intAL
				hexstr(6) = t(1)
				hexstr(7) = t(2)
				hexstr(8) = t(3)
				hexstr(9) = &HFE
				hexstr(10) = &HFF
				hexstr(11) = &HFF
				hexstr(12) = &HFF
				hexstr(13) = c(1)
				hexstr(14) = c(2)
				SerialPort1.Write(hexstr, 0, 15)
				Wait()
				tmrReadPos.Enabled = True
				DISABLE()
				Exit Sub
				
			Case 2 'stop
				lblError.Text = ""
				cs = Hex(2151 + total)
				If optGroup.Checked = True Then cs = Hex(2532 + Totalg)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid(cs, intCount, 1)
				Next 
				checkSum()
				Dim hexstr(14) As Byte
				hexstr(0) = &HFC
				hexstr(1) = &HF0
				hexstr(2) = &HFF
				hexstr(3) = intAH
				hexstr(4) = intAM
				hexstr(5) = intAL
				hexstr(6) = t(1)
				hexstr(7) = t(2)
				hexstr(8) = t(3)
				hexstr(9) = &HFF
				hexstr(10) = &HFF
				hexstr(11) = &HFF
				hexstr(12) = &HFF
				hexstr(13) = c(1)
				hexstr(14) = c(2)
				SerialPort1.Write(hexstr, 0, 15)
				Wait()
				tmrReadPos.Enabled = True
				DISABLE()
				Exit Sub
			Case 3 'Down Limit
				' Under Option Strict Off, comparing the text with 10 and 255 converts it to a
				' number. Text that is not a number raises an error, and On Error sends it to
				' label 7.
				On Error GoTo 7
				lblError.Text = ""
				If txtValue(1).Text < 10 Or txtValue(1).Text > 255 Then GoTo 7
				' The limit is sent inverted. For example, an entry of 100 gives invValue 155, and
				' the accepted range 10 to 255 maps to 0 to 245. The same inverted value is added
				' into the checksum base.
				invValue = 255 - txtValue(1).Text
				cs = Hex(1890 + invValue + total)
				If optGroup.Checked = True Then cs = Hex(2271 + invValue + Totalg)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid(cs, intCount, 1)
				Next 
				checkSum()
				Dim hexstr(14) As Byte
				hexstr(0) = &HFB
				hexstr(1) = &HF0
				hexstr(2) = &HFF
				hexstr(3) = intAH
				hexstr(4) = intAM
				hexstr(5) = intAL
				hexstr(6) = t(1)
				hexstr(7) = t(2)
				hexstr(8) = t(3)
				' Byte 9 picks the limit: &HFA down, &HFB up, &HFC intermediate, &HFD open. Each
				' limit's checksum base is one higher than the one before.
				hexstr(9) = &HFA
				hexstr(10) = invValue
				hexstr(11) = &HFF
				hexstr(12) = &HFF
				hexstr(13) = c(1)
				hexstr(14) = c(2)
				SerialPort1.Write(hexstr, 0, 15)
				Wait()
				tmrReadPos.Enabled = True
				DISABLE()
				Exit Sub
			Case 4 'Up Limit
				On Error GoTo 7
				lblError.Text = ""
				If txtValue(2).Text < 10 Or txtValue(2).Text > 255 Then GoTo 7
				invValue = 255 - txtValue(2).Text
				cs = Hex(1891 + invValue + total)
				If optGroup.Checked = True Then cs = Hex(2272 + invValue + Totalg)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid(cs, intCount, 1)
				Next 
				checkSum()
				Dim hexstr(14) As Byte
				hexstr(0) = &HFB
				hexstr(1) = &HF0
				hexstr(2) = &HFF
				hexstr(3) = intAH
				hexstr(4) = intAM
				hexstr(5) = intAL
				hexstr(6) = t(1)
				hexstr(7) = t(2)
				hexstr(8) = t(3)
				hexstr(9) = &HFB
				hexstr(10) = invValue
				hexstr(11) = &HFF
				hexstr(12) = &HFF
				hexstr(13) = c(1)
				hexstr(14) = c(2)
				SerialPort1.Write(hexstr, 0, 15)
				Wait()
				tmrReadPos.Enabled = True
				DISABLE()
				Exit Sub
			Case 5 'Intermed Limit
				On Error GoTo 7
				lblError.Text = ""
				If txtValue(3).Text < 10 Or txtValue(3).Text > 255 Then GoTo 7
				invValue = 255 - txtValue(3).Text
				cs = Hex(1892 + invValue + total)
				If optGroup.Checked = True Then cs = Hex(2273 + invValue + Totalg)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid(cs, intCount, 1)
				Next 
				checkSum()
				Dim hexstr(14) As Byte
				hexstr(0) = &HFB
				hexstr(1) = &HF0
				hexstr(2) = &HFF
				hexstr(3) = intAH
				hexstr(4) = intAM
				hexstr(5) = intAL
				hexstr(6) = t(1)
				hexstr(7) = t(2)
				hexstr(8) = t(3)
				hexstr(9) = &HFC
				hexstr(10) = invValue
				hexstr(11) = &HFF
				hexstr(12) = &HFF
				hexstr(13) = c(1)
				hexstr(14) = c(2)
				SerialPort1.Write(hexstr, 0, 15)
				Wait()
				tmrReadPos.Enabled = True
				DISABLE()
				Exit Sub
			Case 6 'Open 50
				On Error GoTo 7
				lblError.Text = ""
				invValue = 255 - txtValue(4).Text
				' Only an upper bound on invValue is checked here, so entries under 10 (invValue
				' above 245) go to label 7.
				If invValue > 245 Then GoTo 7
				cs = Hex(1893 + invValue + total)
				If optGroup.Checked = True Then cs = Hex(2274 + invValue + Totalg)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid(cs, intCount, 1)
				Next 
				checkSum()
				Dim hexstr(14) As Byte
				hexstr(0) = &HFB
				hexstr(1) = &HF0
				hexstr(2) = &HFF
				hexstr(3) = intAH
				hexstr(4) = intAM
				hexstr(5) = intAL
				hexstr(6) = t(1)
				hexstr(7) = t(2)
				hexstr(8) = t(3)
				hexstr(9) = &HFD
				hexstr(10) = invValue
				hexstr(11) = &HFF
				hexstr(12) = &HFF
				hexstr(13) = c(1)
				hexstr(14) = c(2)
				SerialPort1.Write(hexstr, 0, 15)
				Wait()
				tmrReadPos.Enabled = True
				DISABLE()
				Exit Sub
			Case 7 'Step
				' Errors in the Step branch, such as text that is not a number, land at label 5.
				' That label clears the pulse box.
				On Error GoTo 5
				lblError.Text = ""
				' Step can only be applied if the Motor has Six Pulse Movements counts stored in EE instances 703, 705, 707, 711, 713, and 715
				'commands NP, DP, and ZX work on reed switch motors ONLY
				' Step:    To move Ashade 1 above its current or reference position
				If txtValue(5).Text = "" Then
					Beep()
					Beep()
					lblError.Text = "Error, Need Pulse Value"
					Exit Sub
				End If
				If Val(txtValue(5).Text < 1) Then
					Beep()
					Beep()
					lblError.Text = "Error, invalid Pulse Value"
					Exit Sub
				ElseIf Val(txtValue(5).Text > 65535) Then
					Beep()
					Beep()
					lblError.Text = "Error, invalid Pulse Value"
					Exit Sub
				End If
				' In group mode the check against the motor's stored pulse count is skipped,
				' because the jump goes straight to label 6.
				If optGroup.Checked = True Then GoTo 6
				GetPP_ST50()
				' In single mode the pulse may not exceed txtPulseCount(1).Text, which is compared
				' right after GetPP_ST50 is called.
				If Val(txtValue(5).Text) > Val(txtPulseCount(1).Text) Then
					Beep()
					Beep()
					lblError.Text = "Error, Pulse Value must be > 0 and < " & txtPulseCount(1).Text
					Exit Sub
				End If
6:				intABL = 65535 - Val(txtValue(5).Text)
				' Right("000" & Hex, 4) pads the hex to exactly four digits, so the loop below
				' always reads four characters.
				strAB = Microsoft.VisualBasic.Right("000" & Hex(intABL), 4)
				For intCount = 1 To 4
					strT(intCount) = Mid(strAB, intCount, 1)
					' Each hex digit becomes its value from 0 to 15. A character outside 0 to 9
					' and A to F leaves that intT entry as it was.
					Select Case strT(intCount)
						Case "0"
							intT(intCount) = 0
						Case "1"
							intT(intCount) = 1
						Case "2"
							intT(intCount) = 2
						Case "3"
							intT(intCount) = 3
						Case "4"
							intT(intCount) = 4
						Case "5"
							intT(intCount) = 5
						Case "6"
							intT(intCount) = 6
						Case "7"
							intT(intCount) = 7
						Case "8"
							intT(intCount) = 8
						Case "9"
							intT(intCount) = 9
						Case "A"
							intT(intCount) = 10
						Case "B"
							intT(intCount) = 11
						Case "C"
							intT(intCount) = 12
						Case "D"
							intT(intCount) = 13
						Case "E"
							intT(intCount) = 14
						Case "F"
							intT(intCount) = 15
						Case Else
					End Select
				Next 
				' The pairs combine into bytes. For "FF9B", intMAB = 15*16+15 = 255 and intLAB =
				' 9*16+11 = 155. Both bytes are added into the checksum.
				intT(1) = intT(1) * 16
				intMAB = intT(1) + intT(2)
				intT(3) = intT(3) * 16
				intLAB = intT(3) + intT(4)
				cs = Hex(1638 + total + intMAB + intLAB)
				If optGroup.Checked = True Then cs = Hex(2019 + intMAB + intLAB + Totalg)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid(cs, intCount, 1)
				Next 
				checkSum()
				Dim hexstr(14) As Byte
				hexstr(0) = &HFC
				hexstr(1) = &HF0
				hexstr(2) = &HFF
				hexstr(3) = intAH
				hexstr(4) = intAM
				hexstr(5) = intAL
				hexstr(6) = t(1)
				hexstr(7) = t(2)
				hexstr(8) = t(3)
				hexstr(9) = &HFC
				' The low byte goes in position 10 and the high byte in position 11.
				hexstr(10) = intLAB
				hexstr(11) = intMAB
				hexstr(12) = &HFF
				hexstr(13) = c(1)
				hexstr(14) = c(2)
				SerialPort1.Write(hexstr, 0, 15)
				Wait()
				tmrReadPos.Enabled = True
				DISABLE()
				Exit Sub
			Case 8 'Relative Move
				On Error GoTo 9
				lblError.Text = ""
				' intCount is reused here to hold the relative position. Text that is not a number
				' raises an error and goes to label 9.
				intCount = txtValue(6).Text
				' Positions 0 to 100 are accepted, and 255 minus the position is sent. For
				' example, 40 gives invValue 215.
				If intCount >= 0 And intCount < 101 Then
					invValue = 255 - intCount
				Else : GoTo 9
				End If
				cs = Hex(1892 + invValue + total)
				If optGroup.Checked = True Then cs = Hex(2273 + invValue + Totalg)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid(cs, intCount, 1)
				Next 
				checkSum()
				Dim hexstr(14) As Byte
				hexstr(0) = &HFC
				hexstr(1) = &HF0
				hexstr(2) = &HFF
				hexstr(3) = intAH
				hexstr(4) = intAM
				hexstr(5) = intAL
				hexstr(6) = t(1)
				hexstr(7) = t(2)
				hexstr(8) = t(3)
				' This frame has the same checksum base and byte-9 code as the intermediate limit
				' in case 5. Only header byte 0 differs: &HFC here, &HFB there.
				hexstr(9) = &HFB
				hexstr(10) = invValue
				hexstr(11) = &HFF
				hexstr(12) = &HFF
				hexstr(13) = c(1)
				hexstr(14) = c(2)
				SerialPort1.Write(hexstr, 0, 15)
				Wait()
				tmrReadPos.Enabled = True
				DISABLE()
				Exit Sub
			Case 9 'setting
				strPreset = txtValue(7).Text
				errFlag = 0
				' A one-digit entry maps preset n to 255 - n, so "1" gives &HFE. Two-digit entries
				' use only the second character: "12" gives &HF3 = 243 = 255 - 12. The full range
				' 10 to 16 gives &HF5 to &HEF.
				If Len(txtValue(7).Text) = 1 Then
					Select Case strPreset
						Case "1"
							intPresetCode = &HFE
						Case "2"
							intPresetCode = &HFD
						Case "3"
							intPresetCode = &HFC
						Case "4"
							intPresetCode = &HFB
						Case "5"
							intPresetCode = &HFA
						Case "6"
							intPresetCode = &HF9
						Case "7"
							intPresetCode = &HF8
						Case "8"
							intPresetCode = &HF7
						Case "9"
							intPresetCode = &HF6
						Case Else
							Beep()
							Beep()
							lblError.Text = "ERROR: Must Enter numbers 1 - 16"
							errFlag = 1
							Exit Sub
					End Select
				Else
					' The second character is read before the first character is checked. So "23"
					' still finds a code here and is then flagged by the test below. An empty box
					' falls to Case Else and leaves the Sub.
					strPreset = Mid(txtValue(7).Text, 2, 1)
					Select Case strPreset
						Case "0"
							intPresetCode = &HF5 'F5 = 245
						Case "1"
							intPresetCode = &HF4
						Case "2"
							intPresetCode = &HF3
						Case "3"
							intPresetCode = &HF2
						Case "4"
							intPresetCode = &HF1
						Case "5"
							intPresetCode = &HF0
						Case "6"
							intPresetCode = &HEF
						Case Else
							Beep()
							Beep()
							lblError.Text = "ERROR: Must Enter numbers 1 - 16"
							errFlag = 1
							Exit Sub
					End Select
					' An entry whose first character is not "1", or longer than two characters,
					' only sets errFlag here. Nothing is sent, and the Else branch below clears the
					' field.
					If Mid(txtValue(7).Text, 1, 1) <> "1" Or Len(txtValue(7).Text) > 2 Then
						lblError.Text = "ERROR: Must Enter numbers 1 - 16"
						errFlag = 1
					End If
				End If
				' The checksum is worked out even when errFlag is 1, but the frame is only written
				' when errFlag is 0.
				cs = Hex(1894 + intPresetCode + total)
				If optGroup.Checked = True Then cs = Hex(2275 + intPresetCode + Totalg)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid(cs, intCount, 1)
				Next 
				checkSum()
				' Only the send path skips Wait and DISABLE. The rejected path calls both after
				' clearing the box.
				If errFlag = 0 Then 'if ok
					Dim hexstr(14) As Byte
					hexstr(0) = &HFC
					hexstr(1) = &HF0
					hexstr(2) = &HFF
					hexstr(3) = intAH
					hexstr(4) = intAM
					hexstr(5) = intAL
					hexstr(6) = t(1)
					hexstr(7) = t(2)
					hexstr(8) = t(3)
					hexstr(9) = &HFD
					hexstr(10) = intPresetCode
					hexstr(11) = &HFF
					hexstr(12) = &HFF
					hexstr(13) = c(1)
					hexstr(14) = c(2)
					SerialPort1.Write(hexstr, 0, 15)
					lblError.Text = ""
					errFlag = 0
					tmrReadPos.Enabled = True
				Else
					txtValue(7).Text = ""
					Wait()
					tmrReadPos.Enabled = True
					DISABLE()
				End If
				Exit Sub
			Case 10 'UNDO
				' UNDO uses checksum base 2149, one below down's 2150, with header &HFB and &HFE
				' in byte 9.
				cs = Hex(2149 + total)
				If optGroup.Checked = True Then cs = Hex(2530 + Totalg)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid(cs, intCount, 1)
				Next 
				checkSum()
				Dim hexstr(14) As Byte
				hexstr(0) = &HFB
				hexstr(1) = &HF0
				hexstr(2) = &HFF
				hexstr(3) = intAH
				hexstr(4) = intAM
				hexstr(5) = intAL
				hexstr(6) = t(1)
				hexstr(7) = t(2)
				hexstr(8) = t(3)
				hexstr(9) = &HFE
				hexstr(10) = &HFF
				hexstr(11) = &HFF
				hexstr(12) = &HFF
				hexstr(13) = c(1)
				hexstr(14) = c(2)
				SerialPort1.Write(hexstr, 0, 15)
				Wait()
				tmrReadPos.Enabled = True
				DISABLE()
				Exit Sub
			Case 11 'Go Goto Pretied
				' This case uses the same checksum base as the down command in case 1. Its frame
				' differs in header byte 0 (&HFB) and in byte 9 (&HFF instead of &HFE).
				cs = Hex(2150 + total)
				If optGroup.Checked = True Then cs = Hex(2531 + Totalg)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid(cs, intCount, 1)
				Next 
				checkSum()
				Dim hexstr(14) As Byte
				hexstr(0) = &HFB
				hexstr(1) = &HF0
				hexstr(2) = &HFF
				hexstr(3) = intAH
				hexstr(4) = intAM
				hexstr(5) = intAL
				hexstr(6) = t(1)
				hexstr(7) = t(2)
				hexstr(8) = t(3)
				hexstr(9) = &HFF
				hexstr(10) = &HFF
				hexstr(11) = &HFF
				hexstr(12) = &HFF
				hexstr(13) = c(1)
				hexstr(14) = c(2)
				SerialPort1.Write(hexstr, 0, 15)
				Wait()
				tmrReadPos.Enabled = True
				DISABLE()
				Exit Sub
			Case 12
				' Clear empties all seven value boxes. It then puts 10, the smallest accepted
				' limit, into boxes 1 to 4.
				For n = 1 To 7
					txtValue(n).Text = ""
				Next 
				txtValue(1).Text = 10
				txtValue(2).Text = 10
				txtValue(3).Text = 10
				txtValue(4).Text = 10
				' Clear removes the address only when it holds the ERROR flag text. A valid
				' address is kept.
				If txtAddress.Text = "ERROR" Then
					lblError.Text = ""
					txtAddress.Text = ""
					txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
				End If
				Exit Sub
		End Select
5:		Beep()
		Beep()
		lblError.Text = "Error, Invalid Pulse Value"
		txtValue(5).Text = ""
		On Error GoTo 0
		Exit Sub
9:		Beep()
		Beep()
		' Label 9 handles the relative-move range and conversion errors. The MsgBox result is
		' stored in intCount and not used again.
		intCount = MsgBox("Relative position must be between and including 0 (top) - 100 (bottom) ")
		On Error GoTo 0
		Exit Sub
7:		Beep()
		Beep()
		lblError.Text = "ERROR: Must enter numbers 10 - 255"
		txtValue(1).Text = 10
		txtValue(2).Text = 10
		txtValue(3).Text = 10
		txtValue(4).Text = 10
		On Error GoTo 0
	End Sub
End Class
