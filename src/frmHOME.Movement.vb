' Sends one manual command frame over SerialPort1 to the motor whose address is in txtAddress, or
' to a group when optGroup is checked, depending on which cmdMovement button was pressed. The
' address is checked first; a short entry turns txtAddress into the marker ERROR, which disables
' the command controls and lets only the Clear button go on. Each command case builds a fixed byte
' frame: a header, three address bytes, the three t bytes, a command code with its data, then c(1)
' and c(2), which are read after checkSum has been called on the hex digits placed in b. The
' number whose hex digits go into b is the sum of the frame's fixed bytes, plus total (or Totalg
' in group mode), plus any variable data bytes. Bad entries either exit with a message in lblError
' or, through On Error, reach one of three labelled handlers at the end.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO.Ports

Partial Friend Class frmHOME
	Inherits System.Windows.Forms.Form

	Private Sub cmdMovement_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMovement.Click
		' cmdMovement is a control array; Index 0 to 11 send frames and Index 12 only resets
		' fields, as the Select Case below shows.
		Dim Index As Short = cmdMovement.GetIndex(eventSender)
		' invValue is a late-bound Object, so under Option Strict Off the arithmetic with text box
		' strings converts at run time; a non-numeric entry raises an error there, which the
		' case's On Error handler catches.
		Dim invValue As Object
		'Code for manual Movement.
		Dim t1 As Object

		'clear error message
		lblError.Text = ""

		'set label to red if we enter wrong address
		If Len(txtAddress.Text) < 5 Then
			' Only the length is checked: any entry of five or more characters passes, and an
			' entry typed as ERROR is treated the same as a short one.
			txtAddress.Text = "ERROR"
			lblError.Text = "Invalid Address, Must be 6-bytes"
		End If

		' The "ERROR" text set above also acts as the flag for disabling every command control
		' and sending no frame.
		Select Case txtAddress.Text
			Case "ERROR"
				Beep()
				txtAddress.Text = "ERROR"
				txtAddress.BackColor = ColorTranslator.FromOle(RED)

				optSingle.Checked = False

				' This loop stops at 11, so cmdMovement(12), the Clear button, stays enabled and
				' is the only way out of this state.
				For intCount = 0 To 11
					cmdMovement(intCount).Enabled = False
				Next intCount

				For intCount = 1 To 7
					txtValue(intCount).Enabled = False
				Next intCount

				For intCount = 0 To 15
					txtIP(intCount).Enabled = False
					txtGroupAddr(intCount).Enabled = False
				Next intCount

				cmdKILL.Enabled = False

				txtLock.Enabled = False
				cmdSetLock.Enabled = False
				cmdUN.Enabled = False
				cmdGetLock.Enabled = False
				cmdSLP.Enabled = False
				optU.Enabled = False
				optD.Enabled = False
				optC.Enabled = False
				optIP.Enabled = False
				optPCT.Enabled = False
				optUNL.Enabled = False
				txtLOIP.Enabled = False
				txtLPCT.Enabled = False
				txtLPOS.Enabled = False
				cmdGetga.Enabled = False
				cmdEG.Enabled = False
				cmdGetAll.Enabled = False
				cmdGetPs.Enabled = False
				cmdSetIPs.Enabled = False
				cmdSetLabel(0).Enabled = False
				cmdSetLabel(1).Enabled = False
				cmdGroupSet.Enabled = False
				txtMotorlabel.Enabled = False


				cmdSLP.Enabled = False
				optU.Enabled = False
				optD.Enabled = False
				optC.Enabled = False
				optIP.Enabled = False
				optPCT.Enabled = False
				optUNL.Enabled = False
				txtLOIP.Enabled = False
				txtLPCT.Enabled = False
				txtLPOS.Enabled = False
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
				' No frame is sent to an invalid address; only Clear (12) goes on, to reset it.
				If Index <> 12 Then Exit Sub

			' A valid address is shown in upper case on white, and the controls that the error
			' branch disabled are turned back on.
			Case Else
				txtAddress.BackColor = ColorTranslator.FromOle(WHITE)
				txtAddress.Text = UCase(txtAddress.Text)

				'enable the buttons
				For intCount = 0 To 12
					' This loop runs to 12, one more than the disabling loop, so Clear is enabled
					' in both states.
					cmdMovement(intCount).Enabled = True
				Next intCount

				For intCount = 1 To 7
					txtValue(intCount).Enabled = True
				Next intCount

				For intCount = 0 To 15
					txtIP(intCount).Enabled = True
					txtGroupAddr(intCount).Enabled = True
				Next intCount

				txtLock.Enabled = True
				cmdSetLock.Enabled = True
				cmdSetIPs.Enabled = True
				cmdUN.Enabled = True

				' In group mode only the controls shared by both modes are enabled; the per-motor
				' controls in this block keep whatever state they already had.
				If optGroup.Checked = False Then

					cmdSetLabel(0).Enabled = True
					cmdSetLabel(1).Enabled = True
					cmdCT.Enabled = True
					cmdGetLock.Enabled = True
					cmdSLP.Enabled = True
					optU.Enabled = True
					optD.Enabled = True
					optC.Enabled = True
					optIP.Enabled = True
					optPCT.Enabled = True
					optUNL.Enabled = True
					txtLOIP.Enabled = True
					txtLPCT.Enabled = True
					txtLPOS.Enabled = True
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

				Else

				End If

		End Select

		' Group mode takes the address bytes from v(1) to v(3) and fixes the t bytes at 255, while
		' individual mode sends 128 in each address byte and leaves t(1) to t(3) as set elsewhere.
		' Each group constant below is therefore 381 larger than its individual one, which is 3 ×
		' 255 for the fixed t bytes less 3 × 128 for the fixed address bytes.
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
		temp = 70000

		'cases for manual auto commands
		Select Case Index
			' Each constant is the byte sum of the frame's fixed bytes. Here FD + F3 + FF + FF =
			' 1006, and adding 3 × 128 for the address bytes gives 1390; total, or Totalg, is
			' added on top of that.
			Case 0
				'down
				cs = Hex$(1390 + total)

				If optGroup.Checked = True Then cs = Hex$(1771 + Totalg)

				' cs holds the sum in hex and each digit goes into b in order; for the bare sum
				' 1390, cs is 56E, filling b(1) to b(3).
				For intCount = 1 To Len(cs)
					b(intCount) = Mid$(cs, intCount, 1)
				Next intCount
				' checkSum must run after b is filled and before c(1) and c(2) are copied into the
				' frame.
				checkSum()

				' The down frame is 12 bytes, three shorter than the other commands, and the Write
				' count matches that length.
				Dim X3(11) As Byte
				X3(0) = &HFD
				X3(1) = &HF3
				X3(2) = &HFF
				X3(3) = intAH
				X3(4) = intAM
				X3(5) = intAL
				X3(6) = t(1)
				X3(7) = t(2)
				X3(8) = t(3)
				X3(9) = &HFF
				X3(10) = c(1)
				X3(11) = c(2)
				' Cases 0 to 8, 10 and 11 follow the same order after writing: Wait, then
				' tmrReadPos is started, then DISABLE is called.
				SerialPort1.Write(X3, 0, 12)
				Wait()                               'wait until read end
				tmrReadPos.Enabled = True
				Call DISABLE 'diasble all buttons during movement

			' FC + F0 + FF + FE + FF + FF + FF = 1766, and adding 384 for the address bytes gives
			' 2150.
			Case 1
				'up
				cs = Hex$(2150 + total)

				If optGroup.Checked = True Then cs = Hex$(2531 + Totalg)

				For intCount = 1 To Len(cs)
					b(intCount) = Mid$(cs, intCount, 1)
				Next intCount
				checkSum()

				Dim X5(14) As Byte
				X5(0) = &HFC
				X5(1) = &HF0
				X5(2) = &HFF
				X5(3) = intAH
				X5(4) = intAM
				X5(5) = intAL
				X5(6) = t(1)
				X5(7) = t(2)
				X5(8) = t(3)
				X5(9) = &HFE
				X5(10) = &HFF
				X5(11) = &HFF
				X5(12) = &HFF
				X5(13) = c(1)
				X5(14) = c(2)
				SerialPort1.Write(X5, 0, 15)
				Wait()                               'wait until read end
				tmrReadPos.Enabled = True
				Call DISABLE 'diasble all buttons during movement

			Case 2
				'stop
				lblError.Text = ""

				' Stop differs from up only in byte 9, FF instead of FE, so its sum is one higher,
				' 2151.
				cs = Hex$(2151 + total)

				If optGroup.Checked = True Then cs = Hex$(2532 + Totalg)

				For intCount = 1 To Len(cs)
					b(intCount) = Mid$(cs, intCount, 1)
				Next intCount
				checkSum()

				Dim X7(14) As Byte
				X7(0) = &HFC
				X7(1) = &HF0
				X7(2) = &HFF
				X7(3) = intAH
				X7(4) = intAM
				X7(5) = intAL
				X7(6) = t(1)
				X7(7) = t(2)
				X7(8) = t(3)
				X7(9) = &HFF
				X7(10) = &HFF
				X7(11) = &HFF
				X7(12) = &HFF
				X7(13) = c(1)
				X7(14) = c(2)
				SerialPort1.Write(X7, 0, 15)
				Wait()                               'wait until read end
				tmrReadPos.Enabled = True
				Call DISABLE 'diasble all buttons during movement

			' FB, F0, FF, FA, FF, FF sum to 1506, which gives 1890 with the 128s. invValue is added
			' separately because it varies.
			Case 3
				'relative position
				On Error GoTo theEnd
				lblError.Text = ""

				' Under Option Strict Off the text is compared as a number; a non-numeric entry
				' throws, and On Error sends it to theEnd just like an out-of-range one.
				If txtValue(1).Text < 10 Or txtValue(1).Text > 255 Then GoTo theEnd
				' The position is sent inverted: 10 becomes 245 and 255 becomes 0, so after the
				' range check invValue always fits in a byte.
				invValue = 255 - txtValue(1).Text
				cs = Hex$(1890 + invValue + total)
				If optGroup.Checked = True Then cs = Hex$(2271 + invValue + Totalg)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid$(cs, intCount, 1)
				Next intCount
				checkSum()

				Dim X9(14) As Byte
				X9(0) = &HFB
				X9(1) = &HF0
				X9(2) = &HFF
				X9(3) = intAH
				X9(4) = intAM
				X9(5) = intAL
				X9(6) = t(1)
				X9(7) = t(2)
				X9(8) = t(3)
				X9(9) = &HFA
				X9(10) = invValue
				X9(11) = &HFF
				X9(12) = &HFF
				X9(13) = c(1)
				X9(14) = c(2)
				SerialPort1.Write(X9, 0, 15)
				Wait()                              'wait until read end
				tmrReadPos.Enabled = True
				Call DISABLE 'diasble all buttons during movement

			Case 4
				'absolute postion
				On Error GoTo theEnd
				lblError.Text = ""

				' Absolute position keeps the same checks and inversion; only byte 9 changes from
				' FA to FB, which is why the constant is one higher, 1891.
				If txtValue(2).Text < 10 Or txtValue(2).Text > 255 Then GoTo theEnd
				invValue = 255 - txtValue(2).Text
				cs = Hex$(1891 + invValue + total)
				If optGroup.Checked = True Then cs = Hex$(2272 + invValue + Totalg)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid$(cs, intCount, 1)
				Next intCount
				checkSum()

				Dim X11(14) As Byte
				X11(0) = &HFB
				X11(1) = &HF0
				X11(2) = &HFF
				X11(3) = intAH
				X11(4) = intAM
				X11(5) = intAL
				X11(6) = t(1)
				X11(7) = t(2)
				X11(8) = t(3)
				X11(9) = &HFB
				X11(10) = invValue
				X11(11) = &HFF
				X11(12) = &HFF
				X11(13) = c(1)
				X11(14) = c(2)
				SerialPort1.Write(X11, 0, 15)
				Wait()                                'wait until read end
				tmrReadPos.Enabled = True
				Call DISABLE 'diasble all buttons during movement

			Case 5
				'to sun
				On Error GoTo theEnd
				lblError.Text = ""

				' To sun has no range check of its own; an entry that leaves invValue outside 0 to
				' 255 fails when it is stored into the Byte frame, and On Error then takes it to
				' theEnd.
				invValue = 255 - txtValue(3).Text
				cs = Hex$(1892 + invValue + total)
				If optGroup.Checked = True Then cs = Hex$(2273 + invValue + Totalg)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid$(cs, intCount, 1)
				Next intCount
				checkSum()

				Dim X13(14) As Byte
				X13(0) = &HFB
				X13(1) = &HF0
				X13(2) = &HFF
				X13(3) = intAH
				X13(4) = intAM
				X13(5) = intAL
				X13(6) = t(1)
				X13(7) = t(2)
				X13(8) = t(3)
				X13(9) = &HFC
				X13(10) = invValue
				X13(11) = &HFF
				X13(12) = &HFF
				X13(13) = c(1)
				X13(14) = c(2)
				SerialPort1.Write(X13, 0, 15)
				Wait()                                 'wait until read end
				tmrReadPos.Enabled = True
				Call DISABLE 'diasble all buttons during movement

			Case 6
				'to shade
				On Error GoTo theEnd
				lblError.Text = ""

				' Only the lower bound is checked here; an entry above 255 gives a negative
				' invValue, which fails when stored in the frame and also ends in theEnd.
				invValue = 255 - txtValue(4).Text

				' invValue above 245 means an entry below 10, the same floor that cases 3 and 4 check.
				If invValue > 245 Then GoTo theEnd

				cs = Hex$(1893 + invValue + total)
				If optGroup.Checked = True Then cs = Hex$(2274 + invValue + Totalg)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid$(cs, intCount, 1)
				Next intCount
				checkSum()

				Dim X15(14) As Byte
				X15(0) = &HFB
				X15(1) = &HF0
				X15(2) = &HFF
				X15(3) = intAH
				X15(4) = intAM
				X15(5) = intAL
				X15(6) = t(1)
				X15(7) = t(2)
				X15(8) = t(3)
				X15(9) = &HFD
				X15(10) = invValue
				X15(11) = &HFF
				X15(12) = &HFF
				X15(13) = c(1)
				X15(14) = c(2)
				SerialPort1.Write(X15, 0, 15)
				Wait()                                    'wait until read end
				tmrReadPos.Enabled = True
				Call DISABLE 'diasble all buttons during movement
			' Duration sends a pulse count from 1 to 65535 as two data bytes.
			Case 7
				'duration
				On Error GoTo errormsg
				lblError.Text = ""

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
				End If

				If Val(txtValue(5).Text > 65535) Then
					Beep()
					Beep()
					lblError.Text = "Error, invalid Pulse Value"
					Exit Sub
				End If

				'get the pulse count for ST50 and send warning if it is to high - can easly be modified to limit the value in hex.
				If optGroup.Checked = True Then
				Else
					' For a single motor, GetPP_ST50 is called before the compare, and the entry
					' may not exceed txtPulseCount(1); group mode skips this limit.
					Call GetPP_ST50()
					If Val(txtValue(5).Text) > Val(txtPulseCount(1).Text) Then
						Beep()
						Beep()
						lblError.Text = "Error, Pulse Value must be > 0 and < " & txtPulseCount(1).Text
						Exit Sub
					End If
				End If

				'step 1 - convert decimal to hex string
				intABL = 65535 - Val(txtValue(5).Text)
				' The count is inverted from 65535 and padded to four hex digits: 1000 gives
				' 64535, which is FC17, and 65535 gives 0, which becomes 0000.
				strAB = VB.Right("000" & Hex$(intABL), 4)

				'step 2 - convert hex string into seperate value
				For intCount = 1 To 4
					' Hex$ yields only 0 to 9 and upper-case A to F, so none of these four digits
					' reaches Case Else.
					strT(intCount) = VB.Mid(strAB, intCount, 1)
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

				'step 3 - convert into the correct format for step response code 252
				'most significant digit
				intT(1) = intT(1) * 16
				' For FC17 the high byte is 15 × 16 + 12 = 252, and the low byte below is 1 × 16 +
				' 7 = 23.
				intMAB = intT(1) + intT(2)
				'least significant digit
				intT(3) = intT(3) * 16
				intLAB = intT(3) + intT(4)

				' 1638 is FC + F0 + FF + FC + FF plus 384; both count bytes are added because they
				' vary.
				cs = Hex$(1638 + total + intMAB + intLAB)
				If optGroup.Checked = True Then cs = Hex$(2019 + intMAB + intLAB + Totalg)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid$(cs, intCount, 1)
				Next intCount
				checkSum()

				Dim X19(14) As Byte
				X19(0) = &HFC
				X19(1) = &HF0
				X19(2) = &HFF
				X19(3) = intAH
				X19(4) = intAM
				X19(5) = intAL
				X19(6) = t(1)
				X19(7) = t(2)
				X19(8) = t(3)
				X19(9) = &HFC
				' The low byte goes into the frame before the high byte.
				X19(10) = intLAB
				X19(11) = intMAB
				X19(12) = &HFF
				X19(13) = c(1)
				X19(14) = c(2)
				SerialPort1.Write(X19, 0, 15)
				Wait()                                'wait until read end
				tmrReadPos.Enabled = True
				Call DISABLE 'diasble all buttons during movement

			Case 8
				'relative position %
				On Error GoTo theEnd2
				lblError.Text = ""

				' CShort throws on non-numeric text, and On Error sends that to theEnd2.
				intCount = CShort(txtValue(6).Text)

				' 0 to 100 maps to invValue 255 down to 155; intCount is then reused as the loop
				' counter for the hex digits.
				If (intCount >= 0 And intCount < 101) = True Then
					invValue = 255 - intCount
				Else
					GoTo theEnd2
				End If

				cs = Hex$(1892 + invValue + total)
				If optGroup.Checked = True Then cs = Hex$(2273 + invValue + Totalg)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid$(cs, intCount, 1)
				Next intCount
				checkSum()

				Dim X22(14) As Byte
				X22(0) = &HFC
				X22(1) = &HF0
				X22(2) = &HFF
				X22(3) = intAH
				X22(4) = intAM
				X22(5) = intAL
				X22(6) = t(1)
				X22(7) = t(2)
				X22(8) = t(3)
				' After FC F0 FF this frame carries FB in byte 9, which gives the same constant,
				' 1892, as the to sun frame, whose bytes are FB F0 FF FC.
				X22(9) = &HFB
				X22(10) = invValue
				X22(11) = &HFF
				X22(12) = &HFF
				X22(13) = c(1)
				X22(14) = c(2)
				SerialPort1.Write(X22, 0, 15)
				Wait()                                 'wait until read end
				tmrReadPos.Enabled = True
				Call DISABLE 'diasble all buttons during movement

			Case 9
				'move to Predefine Position
				Dim strPreset As String
				Dim intPresetCode As Short
				Dim errFlag As Short

				strPreset = txtValue(7).Text
				errFlag = 0
				' Presets 1 to 9 map to FE down to F6, and 10 to 16 map to F5 down to EF, so each
				' accepted code is 255 minus the preset number; 12, for example, gives F3, which
				' is 243.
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
					' Two-character entries take their code from the second digit only. The first
					' digit must be 1, otherwise errFlag is set.
					strPreset = VB.Mid(txtValue(7).Text, 2, 1)
					Select Case strPreset
						Case "0"
							intPresetCode = &HF5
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

					' A bad first digit only sets errFlag, without Exit Sub, so the sum and
					' checkSum still run before the send is skipped. Entries longer than two
					' characters also take this branch, and only their first two characters are
					' read.
					Select Case VB.Mid(txtValue(7).Text, 1, 1)
						Case "1"
						Case Else
							lblError.Text = "ERROR: Must Enter numbers 1 - 16"
							errFlag = 1
					End Select
				End If

				' 1894 is FC + F0 + FF + FD + FF + FF plus 384 for the address bytes.
				cs = Hex$(1894 + intPresetCode + total)
				If optGroup.Checked = True Then cs = Hex$(2275 + intPresetCode + Totalg)

				For intCount = 1 To Len(cs)
					b(intCount) = Mid$(cs, intCount, 1)
				Next intCount
				checkSum()

				' When errFlag is 1 no frame goes out and the entry is cleared below. The sending path
				' returns without Wait or DISABLE.
				If errFlag = 0 Then
					Dim X27(14) As Byte
					X27(0) = &HFC
					X27(1) = &HF0
					X27(2) = &HFF
					X27(3) = intAH
					X27(4) = intAM
					X27(5) = intAL
					X27(6) = t(1)
					X27(7) = t(2)
					X27(8) = t(3)
					X27(9) = &HFD
					X27(10) = intPresetCode
					X27(11) = &HFF
					X27(12) = &HFF
					X27(13) = c(1)
					X27(14) = c(2)
					SerialPort1.Write(X27, 0, 15)

					lblError.Text = ""
					errFlag = 0

					tmrReadPos.Enabled = True
					Exit Sub
				End If

				' This line is reached only when errFlag is 1: the entry is cleared, and then the
				' usual Wait, tmrReadPos and DISABLE run even though no frame was sent.
				txtValue(7).Text = ""

				Wait()                                 'wait until read end
				tmrReadPos.Enabled = True
				Call DISABLE 'diasble all buttons during movement

			' Test movement is the up frame with header FB instead of FC, so its sum, 2149, is one
			' lower than up's 2150.
			Case 10
				'test movement
				cs = Hex$(2149 + total)
				If optGroup.Checked = True Then cs = Hex$(2530 + Totalg)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid$(cs, intCount, 1)
				Next intCount
				checkSum()
				Dim X29(14) As Byte
				X29(0) = &HFB
				X29(1) = &HF0
				X29(2) = &HFF
				X29(3) = intAH
				X29(4) = intAM
				X29(5) = intAL
				X29(6) = t(1)
				X29(7) = t(2)
				X29(8) = t(3)
				X29(9) = &HFE
				X29(10) = &HFF
				X29(11) = &HFF
				X29(12) = &HFF
				X29(13) = c(1)
				X29(14) = c(2)
				SerialPort1.Write(X29, 0, 15)
				Wait()                               'wait until read end
				tmrReadPos.Enabled = True
				Call DISABLE 'diasble all buttons during movement

			' Jog pairs header FB with FF in byte 9, which gives the same sum as up, 2150.
			Case 11
				'jog
				cs = Hex$(2150 + total)
				If optGroup.Checked = True Then cs = Hex$(2531 + Totalg)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid$(cs, intCount, 1)
				Next intCount
				checkSum()

				Dim X31(14) As Byte
				X31(0) = &HFB
				X31(1) = &HF0
				X31(2) = &HFF
				X31(3) = intAH
				X31(4) = intAM
				X31(5) = intAL
				X31(6) = t(1)
				X31(7) = t(2)
				X31(8) = t(3)
				X31(9) = &HFF
				X31(10) = &HFF
				X31(11) = &HFF
				X31(12) = &HFF
				X31(13) = c(1)
				X31(14) = c(2)
				SerialPort1.Write(X31, 0, 15)
				Wait()                               'wait until read end
				tmrReadPos.Enabled = True
				Call DISABLE 'diasble all buttons during movement

			' Clear needs no valid address, because it is the one index that gets past the
			' invalid-address branch.
			Case 12
				'clear all text boxes and return the window frame to normal

				For t1 = 1 To 7
					txtValue(t1).Text = ""
				Next t1

				'replace the default data pulse values.
				txtValue(1).Text = 10
				' Positions 1 to 4 return to 10, the lowest value that cases 3, 4 and 6 accept;
				' the duration, percent and preset fields stay empty.
				txtValue(2).Text = 10
				txtValue(3).Text = 10
				txtValue(4).Text = 10

				' Clearing the ERROR marker lets the next click check the address afresh; an empty
				' address becomes ERROR again on that click.
				If txtAddress.Text = "ERROR" Then
					lblError.Text = ""
					txtAddress.Text = ""
					txtAddress.BackColor = ColorTranslator.FromOle(WHITE)
				Else
				End If

		End Select
		Exit Sub

		'end routine for relative positinos
theEnd2:
		Beep()
		Beep()
		' This handler is reached from case 8 when the entry is outside 0 to 100 or is not
		' numeric, and the message box blocks until it is dismissed.
		intCount = MsgBox("Relative position must be between and including 0 (top) - 100 (bottom) ")
		On Error GoTo 0
		Exit Sub
		'end routine for relative position

theEnd:
		' This handler is shared by cases 3 to 6, both for explicit range failures and for any
		' runtime error after their On Error line.
		Beep()
		Beep()
		lblError.Text = "ERROR: Must enter numbers 10 - 255"
		' All four position fields are reset to 10, not only the one that failed.
		txtValue(1).Text = 10
		txtValue(2).Text = 10
		txtValue(3).Text = 10
		txtValue(4).Text = 10
		On Error GoTo 0
		Exit Sub
		'end routine for relative position

errormsg:
		' This handler is reached only through a runtime error in case 7 after its On Error line;
		' the explicit checks above show their own messages and exit without coming here.
		Beep()
		Beep()
		lblError.Text = "Error, Invalid Pulse Value"
		txtValue(5).Text = ""
		On Error GoTo 0
		Exit Sub

	End Sub
End Class
