' Manages the serial link to the motors and a set of motor commands on the home form. Connect
' opens SerialPort1 and enables address entry. A six-character address typed into txtBOTH is
' reordered and inverted into txtAddress, and this unlocks single or group addressing. The command
' handlers share form-level state: intAH, intAM and intAL with t() hold the address bytes, cs and
' b() carry the hex sum handed to checkSum, and c(1) and c(2) end each frame. Single mode uses
' address bytes of 128 with total, while group mode uses v(1..3), t bytes of 255 and Totalg.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmHOME
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Toggles between connected and disconnected on each click, based on blnConnected. The flag
	''' changes only after SerialPort1.Open returns, so a failed open leaves the form in its
	''' disconnected state.
	''' </summary>
	Private Sub cmdCONNECT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCONNECT.Click
		
		Dim intCount As Short
		
		'bug catch for a blank COM port array
		On Error GoTo PortError
		
		Select Case blnConnected
			'Operations when you push the Connect Button
			Case False
				'initiates communication with motors
				SerialPort1.Open()
				lblCD.Text = "COM Port Open"
				lblCD.ForeColor = System.Drawing.ColorTranslator.FromOle(GREEN)
				lblError.Text = ""
				
				' Address entry starts enabled and empty; the single and group options stay
				' disabled until txtBOTH holds six characters.
				txtAddress.Enabled = True
				txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
				txtAddress.Text = ""
				
				txtST30Addr.Enabled = True
				txtST30Addr.BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
				txtST30Addr.Text = ""
				
				txtBOTH.Enabled = True
				cmdGetAddress.Enabled = True
				
				cmdCONNECT.Text = "Disconnect"
				cmdCONNECT.Enabled = True
				blnConnected = True
				cmdAUTO.Enabled = True
				optRun.Enabled = True
				optRAMP.Enabled = True
				
			' Disconnecting closes the port first, then returns fields to their defaults and
			' disables the command controls.
			Case True 'connected = true
				' The loop fields go back to 1 and 50, so the next connection starts from the same
				' values.
				txtLOIP.Text = "1" 'resets default set locals on Loop
				txtLPCT.Text = "50"
				lblELo.Text = ""
				SerialPort1.Close()
				cmdAUTO.Enabled = False
				
				' Boxes 7 to 15 get back a six-character limit and a fixed size and position,
				' given in twips and converted to pixels: 815 wide and 360 from the left.
				For intCount = 7 To 15
					txtGroupAddr(intCount).Text = ""
					txtGroupAddr(intCount).MaxLength = 6
					txtGroupAddr(intCount).Width = VB6.TwipsToPixelsX(815)
					txtGroupAddr(intCount).Left = VB6.TwipsToPixelsX(360)
				Next 
				l1.Visible = False
				l2.Visible = False
				l3.Visible = False
				l4.Visible = False
				l5.Visible = False
				l6.Visible = False
				l7.Visible = False
				l8.Visible = False
				l9.Visible = False
				txtAddress.Text = ""
				txtST30Addr.Text = ""
				txtBOTH.Enabled = False
				txtAddress.Enabled = False
			
				
				cmdCONNECT.Text = "Connect"
				cmdCONNECT.Enabled = True
				blnConnected = False
				lblCD.Text = "Disconnected"
				lblCD.ForeColor = System.Drawing.ColorTranslator.FromOle(RED)
				
				
				For intCount = 0 To 11
					cmdMovement(intCount).Enabled = False
				Next 
				cmdKILL.Enabled = False
				cmdGetAddress.Enabled = False
				
				cmdSetLock.Enabled = False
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
				cmdUN.Enabled = False
				cmdGetga.Enabled = False
				cmdEG.Enabled = False
				cmdGetAll.Enabled = False
				cmdGetPs.Enabled = False
				cmdSetIPs.Enabled = False
				
				cmdSetLabel(0).Enabled = False
				cmdSetLabel(1).Enabled = False
				
				cmdGroupSet.Enabled = False
				optSingle.Checked = False
				optSingle.Enabled = False
				optGroup.Checked = False
				optGroup.Enabled = False
				'disabled variable jog stuff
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
				cmdGS.Enabled = False
				cmdSS.Enabled = False
				getT.Enabled = False
				setTL.Enabled = False
				setTH.Enabled = False
				setOFF.Enabled = False
				
				txtBOTH.Text = ""
				
				' Clears all sixteen IP and group-address boxes, indexes 0 to 15.
				For intCount = 0 To 15
					txtIP(intCount).Text = ""
					txtGroupAddr(intCount).Text = ""
				Next 
				txtMotorlabel.Text = ""
				txtPulseCount(0).Text = ""
				txtPulseCount(1).Text = ""
				
				For intCount = 1 To 7
					txtValue(intCount).Text = ""
				Next 
				
				
				
				cmdRESET.Enabled = False
				cmdRR.Enabled = False
				cmdSR.Enabled = False
				cmdW.Enabled = False
				cmdJU.Enabled = False
				cmdJD.Enabled = False
				cmdSUP.Enabled = False
				cmdSDC.Enabled = False
				cmdSDWN.Enabled = False
				txtPU.Enabled = False
				txtPD.Enabled = False
				chkLIMITS.Enabled = False
				chkRESET.Enabled = False
				
				For intCount = 1 To 7 'Clear text box data
					txtValue(intCount).Text = ""
				Next 
				' Under Option Strict Off these numbers are stored as the text "10" and "1", the
				' values a new connection starts from.
				txtValue(1).Text = 10
				txtValue(2).Text = 10
				txtValue(3).Text = 10
				txtValue(4).Text = 10
				txtLock.Text = 1
				
				If txtAddress.Text = "ERROR" Then 'clear error message
					lblError.Text = ""
					txtAddress.Text = ""
					txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
				End If
				optRun.Enabled = False
				optRAMP.Enabled = False
				SerialPort1.Close() 'close serial port
			Case Else
		End Select
		Exit Sub
' Reached from an error in either branch; only the label and a beep report it.
PortError: 
		
		lblCD.Text = "NO PORT"
		Beep()
		Exit Sub
		
	End Sub
	''' <summary>
	''' Runs on every edit of the combined address box. Only a six-character entry is converted, and
	''' any other length turns both addressing options off.
	''' </summary>
	Private Sub txtBOTH_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBOTH.TextChanged
		
		' Cleared while disconnecting, the box leaves Get Address disabled.
		If Len(txtBOTH.Text) = 0 And blnConnected Then
			cmdGetAddress.Enabled = True
		End If
		If Len(txtBOTH.Text) = 6 Then 'three options for master address
			optGroup.Enabled = True 'single and group addressing
			optSingle.Enabled = True
			txtST30Addr.Text = txtBOTH.Text
			If Len(txtST30Addr.Text) = 6 Then
				cmdGS.Enabled = True 'enable interrogation button and
				cmdSS.Enabled = True
				cmdCS.Enabled = True
				txtST30Addr.BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
				strManInput = ""
				' Each character is uppercased into strAddrSing, and its character code is stored
				' twice, in tt(1..6) and tt(7..12). The copy can then be read while tt(1..6) is
				' rearranged.
				For intCount = 1 To 6
					strAddrSing(intCount) = UCase(Mid(txtST30Addr.Text, intCount, 1))
					tt(intCount) = Asc(Mid(txtST30Addr.Text, intCount, 1))
					tt(intCount + 6) = Asc(Mid(txtST30Addr.Text, intCount, 1))
					strManInput = strManInput & strAddrSing(intCount)
				Next 
				txtST30Addr.Text = strManInput
				
				' Swaps the two digits inside each pair, so tt(1..6) ends up holding digits
				' 2,1,4,3,6,5 of the entry.
				tt(1) = tt(8)
				tt(2) = tt(7)
				tt(3) = tt(10)
				tt(4) = tt(9)
				tt(5) = tt(12)
				tt(6) = tt(11)
				
				' Reads tt from 6 down to 1 and replaces each hex digit d with 15 minus d, so the
				' three pairs come out in reverse order and inverted. Example: 123456 gives tt =
				' 2,1,4,3,6,5, which is read back as 5,6,3,4,1,2 and inverted to A9CBED.
				strManInput = ""
				'convert HEX reversed to decimal noninverted
				For intCount = 6 To 1 Step -1
					'reverse the bits in the address and invert the bits in the address
					Select Case tt(intCount)
						'"0"=Decimal 48
						Case 48
							strManInput = strManInput & "F" 'bit flip/inverted
							
							'"1"=Decimal 49
						Case 49
							strManInput = strManInput & "E" 'bit flip/inverted
							
							'"2"=Decimal 50
						Case 50
							strManInput = strManInput & "D" 'bit flip/inverted
							
							'"3"=Decimal 51
						Case 51
							strManInput = strManInput & "C" 'bit flip/inverted
							
							'"4"=Decimal 52
						Case 52
							
							strManInput = strManInput & "B"  'bit flip/inverted
							
							'"5"=Decimal 53
						Case 53
							strManInput = strManInput & "A" 'bit flip/inverted
							
							'"6"=Decimal 54
						Case 54
							strManInput = strManInput & "9" 'bit flip/inverted
							
							'"7"=Decimal 55
						Case 55
							strManInput = strManInput & "8" 'bit flip/inverted
							
							'"8"=Decimal 56
						Case 56
							strManInput = strManInput & "7" 'bit flip/inverted
							
							'"9"=Decimal 57
						Case 57
							strManInput = strManInput & "6" 'BIT FLIP / INVERTED
							
							'"A"=Decimal 65
						Case 65, 97
							strManInput = strManInput & "5" 'bit flip/inverted
							
							'"B"=Decimal 66
						Case 66, 98
							strManInput = strManInput & "4" 'bit flip/inverted
							
							'"C"=Decimal 67
						Case 67, 99
							strManInput = strManInput & "3" 'bit flip/inverted
							
							'"D"=Decimal 68
						Case 68, 100
							strManInput = strManInput & "2" 'bit flip/inverted
							
							'"E"=Decimal 69
						Case 69, 101
							strManInput = strManInput & "1" 'bit flip/inverted
							
							'"F"=Decimal 70
						Case 70, 102
							strManInput = strManInput & "0" 'bit flip/inverted
							
						' Any other character, such as G, marks the box red and exits before
						' txtAddress is written, so txtAddress keeps its earlier value.
						Case Else
							txtST30Addr.Text = "ERROR!"
							txtST30Addr.BackColor = System.Drawing.ColorTranslator.FromOle(RED)
							Beep()
							Exit Sub
					End Select
				Next 
				txtAddress.Text = strManInput
			End If
		Else
			' Any length other than six, including empty, unchecks and disables both addressing
			' options, so neither mode stays selected for a partial address.
			optSingle.Checked = False
			optGroup.Checked = False
			optSingle.Enabled = False
			optGroup.Enabled = False
		End If
	End Sub
	''' <summary>
	''' Sends a 13-byte frame. 1618 is 229+242+255+3×128+253+255, the fixed bytes of the
	''' single-address frame, and total is added to it. In group mode, 1999 is the same sum with the
	''' three t bytes counted as 255 instead of the address bytes, and Totalg is added.
	''' </summary>
	Private Sub setTL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles setTL.Click
		
		' Resume Next lets the write go ahead when Open throws because the port is already open.
		On Error Resume Next
		SerialPort1.Open()
		If optGroup.Checked = True Then
			intAH = v(1)
			intAM = v(2)
			intAL = v(3)
			t(1) = 255
			t(2) = 255
			t(3) = 255
			cs = Hex(1999 + Totalg)
		Else
			intAH = 128
			intAM = 128
			intAL = 128
			
			' In single mode, t(1..3) keep whatever values earlier code left in them.
			cs = Hex(1618 + total)
		End If
		' Each hex digit of cs goes into b from index 1; for example, a sum of 1918 gives "77E" in
		' b(1..3). checkSum then supplies c(1) and c(2) for the last two bytes.
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next 
		checkSum()
		Dim byteData(12) As Byte
		byteData(0) = 229
		byteData(1) = 242
		byteData(2) = 255
		byteData(3) = intAH
		byteData(4) = intAM
		byteData(5) = intAL
		
		byteData(6) = t(1)
		byteData(7) = t(2)
		byteData(8) = t(3)
		
		byteData(9) = 253
		byteData(10) = 255
		byteData(11) = c(1)
		byteData(12) = c(2)
		
		SerialPort1.Write(byteData, 0, 13)
	End Sub
	Private Sub getT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles getT.Click
		On Error Resume Next
		SerialPort1.Open()
		' As in the set commands, cs is built with Hex. 1096 = 213+244+255+3×128. This
		' command is always single-addressed, and no reply is read here. The port is closed
		' after the write only when the form is not connected, so later commands still reach it.
		cs = Hex(1096 + total)
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next 
		checkSum()
		' An 11-byte frame: the two checksum bytes follow the t bytes directly, with no extra
		' bytes between them as in the 13-byte set frames.
		Dim byteData(10) As Byte
		byteData(0) = 213
		byteData(1) = 244
		byteData(2) = 255
		byteData(3) = 128
		byteData(4) = 128
		byteData(5) = 128
		
		byteData(6) = t(1)
		byteData(7) = t(2)
		byteData(8) = t(3)
		
		byteData(9) = c(1)
		byteData(10) = c(2)
		
		SerialPort1.Write(byteData, 0, 11)
		If Not blnConnected Then SerialPort1.Close()
	End Sub
	''' <summary>
	''' Same frame as setTL but with 254 in byte 10, so both constants are one less: 1617 for single
	''' and 1998 for group.
	''' </summary>
	Private Sub setTH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles setTH.Click
		
		On Error Resume Next
		SerialPort1.Open()
		If optGroup.Checked = True Then
			intAH = v(1)
			intAM = v(2)
			intAL = v(3)
			
			t(1) = 255
			t(2) = 255
			t(3) = 255
			cs = Hex(1998 + Totalg)
		Else
			intAH = 128
			intAM = 128
			intAL = 128
			
			cs = Hex(1617 + total)
		End If
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next 
		checkSum()
		Dim byteData(12) As Byte
		byteData(0) = 229
		byteData(1) = 242
		byteData(2) = 255
		byteData(3) = intAH
		byteData(4) = intAM
		byteData(5) = intAL
		
		byteData(6) = t(1)
		byteData(7) = t(2)
		byteData(8) = t(3)
		
		byteData(9) = 253
		byteData(10) = 254
		byteData(11) = c(1)
		byteData(12) = c(2)
		
		SerialPort1.Write(byteData, 0, 13)
	End Sub
	''' <summary>
	''' Only clears the two boxes; nothing is sent on the port.
	''' </summary>
	Private Sub cmdCS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCS.Click
		txtSpf.Text = ""
		txtSps.Text = ""
	End Sub
	
	''' <summary>
	''' Same frame as setTL but with 254 in byte 9 and 255 in byte 10; 1619 and 2000 are the
	''' matching fixed-byte sums.
	''' </summary>
	Private Sub setOFF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles setOFF.Click
		
		On Error Resume Next
		SerialPort1.Open()
		If optGroup.Checked = True Then
			intAH = v(1)
			intAM = v(2)
			intAL = v(3)
			t(1) = 255
			t(2) = 255
			t(3) = 255
			cs = Hex(2000 + Totalg)
		Else
			intAH = 128
			intAM = 128
			intAL = 128
			cs = Hex(1619 + total)
		End If
		
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next 
		checkSum()
		Dim byteData(12) As Byte
		byteData(0) = 229
		byteData(1) = 242
		byteData(2) = 255
		byteData(3) = intAH
		byteData(4) = intAM
		byteData(5) = intAL
		
		
		byteData(6) = t(1)
		byteData(7) = t(2)
		byteData(8) = t(3)
		
		byteData(9) = 254
		byteData(10) = 255
		byteData(11) = c(1)
		byteData(12) = c(2)
		
		SerialPort1.Write(byteData, 0, 13)
	End Sub
	''' <summary>
	''' Asks for confirmation before sending a 12-byte frame; Cancel only restores the cursor.
	''' </summary>
	Private Sub cmdKILL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKILL.Click
		'This Code erases all IP's stored in the motor on SYDERA ST-50.
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		Dim byteData(11) As Byte
		Dim intButton As Short = 0
		Beep()
		intButton = MsgBox("*** CAUTION***, ERASE ALL IP's?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question)
		' These three Wait calls run before the answer is checked, whichever button was pressed.
		Wait()
		Wait()
		Wait()
		If intButton = MsgBoxResult.Cancel Then
			Me.Cursor = System.Windows.Forms.Cursors.Default
			Exit Sub
			
		Else
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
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
			' 1340 is 224+243+255+3×128+234. In group mode it is replaced by 1721, the same sum
			' with 255 in the three t bytes, plus Totalg.
			cs = Hex(1340 + total)
			If optGroup.Checked = True Then
				cs = Hex(1721 + Totalg)
			End If
			For intCount = 1 To Len(cs)
				b(intCount) = Mid(cs, intCount, 1)
			Next 
			checkSum()
			byteData(0) = 224
			byteData(1) = 243
			byteData(2) = 255
			byteData(3) = intAH
			byteData(4) = intAM
			byteData(5) = intAL
			
			byteData(6) = t(1)
			byteData(7) = t(2)
			byteData(8) = t(3)
			
			byteData(9) = 234
			byteData(10) = c(1)
			byteData(11) = c(2)
			
			
			SerialPort1.Write(byteData, 0, 12)
			Wait()
			Wait()
			Wait()
			Wait()
			
			' Only a single-addressed motor is read back with GetIPsST50 after the erase; no
			' read-back is made in group mode.
			If optSingle.Checked = True Then
				Call GetIPsST50()
			End If
			Wait()
			Wait()
			Wait()
			Wait()
			Me.Cursor = System.Windows.Forms.Cursors.Default
		End If
	End Sub
	
	
	Private Sub rbIDLE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbIDLE.CheckedChanged
	End Sub
	
	
	''' <summary>
	''' Bound to Click, so Checked already shows the new state; unticking the box only discards
	''' pending input and returns.
	''' </summary>
	Private Sub chkLIMITS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLIMITS.Click
		'ONLY ACCESSIBLE FROM LIMIT ADJUST SCREEN
		On Error Resume Next
		' Clearing the input buffer first means ReadReply sees only the reply to this status
		' request.
		SerialPort1.DiscardInBuffer()
		If Not chkLIMITS.Checked Then Exit Sub
		Dim intButton As Short = 0
		Beep()
		intButton = MsgBox("*** CAUTION ***, YOU ARE ABOUT TO ENABLE LIMIT ADJUST MODE, CONTINUE?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question)
		
		If intButton = MsgBoxResult.Cancel Then
			cmdRESET.Enabled = False
			cmdRR.Enabled = False
			cmdSR.Enabled = False
			cmdW.Enabled = False
			cmdJU.Enabled = False
			cmdJD.Enabled = False
			cmdSUP.Enabled = False
			cmdSDC.Enabled = False
			cmdSDWN.Enabled = False
			txtPU.Enabled = False
			txtPD.Enabled = False
			txtNBL.Enabled = False
			rbIDLE.Checked = True
			cmdUMS.Enabled = False
			cmdDMS.Enabled = False
			cmdNLU.Enabled = False
			cmdNLD.Enabled = False
			txtNLS.Enabled = False
			Exit Sub
		Else
			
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
			
			'GET STATUS MOTOR BUSY/NOT BUSY
			If optGroup.Checked = False Then
				' 1126 is 243+244+255+3×128, the fixed bytes of this 11-byte status request.
				cs = Hex(1126 + total)
				For intCount = 1 To Len(cs)
					b(intCount) = Mid(cs, intCount, 1)
				Next 
				checkSum()
				Dim byteData(10) As Byte
				byteData(0) = 243
				byteData(1) = 244
				byteData(2) = 255
				byteData(3) = 128
				byteData(4) = 128
				byteData(5) = 128
				
				byteData(6) = t(1)
				byteData(7) = t(2)
				byteData(8) = t(3)
				
				byteData(9) = c(1)
				byteData(10) = c(2)
				
				
				SerialPort1.Write(byteData, 0, 11)
				Wait()
				Wait()
				Wait()
				Wait()
				SerialPort1.ReadTimeout = 200
				' ReadReply(16) fills rcvBuf under a 200 ms read timeout; byte 11 of the reply
				' decides whether adjustment may go on.
				Call ReadReply(16)
				pulsel = rcvBuf(11)
				' A reply that did not come gives no status, so the mode is not enabled.
				If Err.Number <> 0 Then pulsel = 0
				' &H9B and &HFF both allow adjustment; any other value beeps, warns and calls
				' DISABLE.
				If pulsel = &H9BS Then
					'MOTOR IS OK FOR ADJUST/ENABLE LIMITS
				ElseIf pulsel = &HFFS Then
					'MOTOR IS OK FOR ADJUST/ENABLE LIMITS
				Else
					Beep()
					intButton = MsgBox("Note, Motor Must be at a Limit to Adjust.", MsgBoxStyle.OKOnly)
					Call DISABLE()
					Exit Sub
				End If
			End If
			'enable limits
			cmdJU.Enabled = True
			cmdJD.Enabled = True
			txtPU.Enabled = True
			txtPD.Enabled = True
			txtNBL.Enabled = True
			cmdUMS.Enabled = True
			cmdDMS.Enabled = True
		End If
	End Sub
	
	''' <summary>
	''' Returns the limit-adjust screen to idle by turning off every control that the limit and
	''' reset check boxes enable.
	''' </summary>
	Public Sub DISABLE()
		rbIDLE.Checked = True
		cmdRESET.Enabled = False
		cmdRR.Enabled = False
		cmdSR.Enabled = False
		cmdW.Enabled = False
		cmdJU.Enabled = False
		cmdJD.Enabled = False
		cmdSUP.Enabled = False
		cmdSDC.Enabled = False
		cmdSDWN.Enabled = False
		txtPU.Enabled = False
		txtPD.Enabled = False
		txtNBL.Enabled = False
		rbIDLE.Checked = True
		cmdUMS.Enabled = False
		cmdDMS.Enabled = False
		cmdNLU.Enabled = False
		cmdNLD.Enabled = False
		txtNLS.Enabled = False
	End Sub
	
	
	
	''' <summary>
	''' cmdRESET is enabled before the status query, and all reset controls are enabled after it
	''' whatever the reply. The query only decides whether the reset message is shown.
	''' </summary>
	Private Sub chkRESET_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRESET.Click
		'ONLY ACCESSIBLE FROM LIMIT ADJUST SCREEN
		'CLEAR RECIEVE BUFFER
		On Error Resume Next
		SerialPort1.DiscardInBuffer()
		If Not chkRESET.Checked Then Exit Sub
		Dim intButton As Short = 0
		Beep()
		intButton = MsgBox("*** CAUTION ***, YOU ARE ABOUT TO ENABLE RESET MOTOR MODE, CONTINUE?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question)
		If intButton = MsgBoxResult.Cancel Then
			cmdRESET.Enabled = False
			cmdRR.Enabled = False
			cmdSR.Enabled = False
			cmdW.Enabled = False
			cmdJU.Enabled = False
			cmdJD.Enabled = False
			cmdSUP.Enabled = False
			cmdSDC.Enabled = False
			cmdSDWN.Enabled = False
			txtPU.Enabled = False
			txtPD.Enabled = False
			txtNBL.Enabled = False
			rbIDLE.Checked = True
			cmdUMS.Enabled = False
			cmdDMS.Enabled = False
			cmdNLU.Enabled = False
			cmdNLD.Enabled = False
			txtNLS.Enabled = False
			Exit Sub
		End If
		cmdRESET.Enabled = True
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
		
		'GET STATUS MOTOR BUSY/NOT BUSY
		If optGroup.Checked = False Then
			' Same status request and 1126 constant as in the limit check box.
			cs = Hex(1126 + total)
			For intCount = 1 To Len(cs)
				b(intCount) = Mid(cs, intCount, 1)
			Next 
			checkSum()
			Dim byteData(10) As Byte
			byteData(0) = 243
			byteData(1) = 244
			byteData(2) = 255
			byteData(3) = 128
			byteData(4) = 128
			byteData(5) = 128
			
			byteData(6) = t(1)
			byteData(7) = t(2)
			byteData(8) = t(3)
			
			byteData(9) = c(1)
			byteData(10) = c(2)
			
			SerialPort1.Write(byteData, 0, 11)
			Wait()
			Wait()
			Wait()
			Wait()
			
			SerialPort1.ReadTimeout = 200
			Call ReadReply(16)
			' Bytes 9 to 13 all being zero is taken as reset mode; a reply that did not come
			' says nothing.
			If rcvBuf(9) = 0 And Err.Number = 0 Then
				If rcvBuf(10) = 0 Then
					If rcvBuf(11) = 0 Then
						If rcvBuf(12) = 0 Then
							If rcvBuf(13) = 0 Then
								'MOTOR IS IN RESET MODE
								Beep()
								lblError.Text = "***** MOTOR IS RESET *****"
							End If
						End If
					End If
				End If
			End If
		End If
		
		cmdRESET.Enabled = True
		cmdRR.Enabled = True
		cmdSR.Enabled = True
		cmdW.Enabled = True
		cmdSUP.Enabled = True
		cmdSDC.Enabled = True
		cmdSDWN.Enabled = True
		txtNBL.Enabled = True
		cmdNLU.Enabled = True
		cmdNLD.Enabled = True
		txtNLS.Enabled = True
		
	End Sub
	
	''' <summary>
	''' With Option Strict Off the text is converted to a number, and text that cannot convert, such
	''' as an empty box, jumps to Handler and becomes 1. Setting "**" raises TextChanged again, and
	''' that text also goes to Handler, so an entry of 20 ends as 1 after two beeps.
	''' </summary>
	Private Sub txtP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtP.TextChanged
		'TEST FOR JOG LESS THEN 1, OR JOG GREATER THAN 16
		On Error GoTo Handler
		If txtP.Text < 1 Or txtP.Text > 16 Then
			Beep()
			txtP.Text = "**"
			Exit Sub
			
		End If
		Exit Sub
Handler: 
		Beep()
		txtP.Text = "1"
	End Sub
	
	''' <summary>
	''' Same 1 to 16 range check as txtP; an out-of-range value goes through "**" to 1 in the same
	''' way.
	''' </summary>
	Private Sub txtIPC_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPC.TextChanged
		'TEST FOR JOG LESS THEN 1, OR JOG GREATER THAN 16
		On Error GoTo Handler
		If txtIPC.Text < 1 Or txtIPC.Text > 16 Then
			Beep()
			txtIPC.Text = "**"
			Exit Sub
			
		End If
		Exit Sub
Handler: 
		Beep()
		txtIPC.Text = "1"
	End Sub
End Class
