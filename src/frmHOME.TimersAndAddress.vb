' Drives a form that talks to motors over SerialPort1 by building byte frames and parsing replies.
' GetAddressSingle turns a six-hex-digit address into three bytes in t(1..3) and their sum in
' total. setID and setGAs use those values to build frames with a two-byte checksum. Timers poll
' replies: tmrAuto lists the addresses found, and tmrLIMIT and tmrReadPos wait for the pulse count
' to settle. Form-level state such as t(), total, intCount and temp is shared, so clearing t() in
' txtAddress_TextChanged also stops position polling.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmHOME
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Reads the six digits already split into strAddrSing(1..6), maps each to its hex value in
	''' intMa, then pairs them into bytes. If txtAddress already shows "ERROR", nothing changes.
	''' </summary>
	Public Sub GetAddressSingle()
		
		Dim strT As String
		If txtAddress.Text = "ERROR" Then GoTo JUMPOUT
        
		intCount = 1
        
		Do While intCount <= 6
            strT = strAddrSing(intCount)
            If strT = "F" Then
                intMa(intCount) = 15
            ElseIf strT = "E" Then 
                intMa(intCount) = 14
            ElseIf strT = "D" Then 
                intMa(intCount) = 13
            ElseIf strT = "C" Then 
                intMa(intCount) = 12
            ElseIf strT = "B" Then 
                intMa(intCount) = 11
            ElseIf strT = "A" Then 
                intMa(intCount) = 10
            ElseIf strT = "9" Then 
                intMa(intCount) = 9
            ElseIf strT = "8" Then 
                intMa(intCount) = 8
            ElseIf strT = "7" Then 
                intMa(intCount) = 7
            ElseIf strT = "6" Then 
                intMa(intCount) = 6
            ElseIf strT = "5" Then 
                intMa(intCount) = 5
            ElseIf strT = "4" Then 
                intMa(intCount) = 4
            ElseIf strT = "3" Then 
                intMa(intCount) = 3
            ElseIf strT = "2" Then 
                intMa(intCount) = 2
            ElseIf strT = "1" Then 
                intMa(intCount) = 1
            ElseIf strT = "0" Then 
                intMa(intCount) = 0
            Else
                lblError.Text = "Invalid Address Entered, must be HEX."
                txtAddress.Text = "ERROR"
                txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(RED)
                optSingle.Checked = False
                Exit Sub
            End If
			intCount = intCount + 1
		Loop 
        
		' Example: "1A2B3C" gives t(1) = 1*16+10 = 26, t(2) = 2*16+11 = 43, t(3) = 3*16+12 = 60.
		t(1) = intMa(1) * 16
		t(1) = t(1) + intMa(2)
        
		t(2) = intMa(3) * 16
		t(2) = t(2) + intMa(4)
        
		t(3) = intMa(5) * 16
		t(3) = t(3) + intMa(6)
        
		' total is a byte sum, not the address value. For "1A2B3C" it is 129, and it goes into the
		' checksums in setID and setGAs.
		total = t(1) + t(2) + t(3)
        
JUMPOUT: 
		Exit Sub
	End Sub
	
	''' <summary>
	''' Runs once per enable. It reads every reply, prints the addresses and then turns itself off
	''' on every path.
	''' </summary>
	Private Sub tmrAuto_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrAuto.Tick
		On Error GoTo tmrAutoTimeout
		Dim intCount2, intColumn As Short
		
		intColumn = 1
		
		txtAUTO.Visible = True
		txtAUTO.Text = "Motor Addresses" & vbCrLf
		
		SerialPort1.ReadTimeout = 25 * X
		' Each motor answers with an 11-byte record, so X records are read, with 25 ms of timeout
		' allowed per piece. The buffer is zeroed first: records that do not come end the list
		' instead of showing old bytes, and only when none comes is it a data error.
		Array.Clear(rcvBuf, 0, X * 11)
		On Error Resume Next
		ReadReply(X * 11)
		If Err.Number <> 0 And rcvBuf(0) = 0 Then GoTo tmrAutoTimeout
		On Error GoTo tmrAutoTimeout
		
		For intCount2 = 0 To X - 1
			For intCount = 1 To 3
				' A record is accepted only if its first byte is 159. Bytes 3 to 5 hold the
				' address. Because this code writes to t(), it also changes the zero-address check
				' in tmrReadPos.
				If rcvBuf(0 + intCount2 * 11) = 159 Then
					t(1) = rcvBuf(3 + intCount2 * 11)
					t(2) = rcvBuf(4 + intCount2 * 11)
					t(3) = rcvBuf(5 + intCount2 * 11)
					' An all-zero address ends the list. It counts as "no data" only for the first
					' record.
					If t(1) = 0 And t(2) = 0 And t(3) = 0 Then
						If intCount2 = 0 Then
							txtAUTO.Text = "NO DATA RECEIVED"
							Beep()
						End If
						Me.Cursor = System.Windows.Forms.Cursors.Default
						tmrAuto.Enabled = False
						Exit Sub
					End If
					' The bytes arrive as 255 minus each value. For example, 254, 253, 252 give
					' "01", "02", "03", and the line then prints them in reverse as "030201".
					aa(intCount) = CStr(255 - t(intCount))
					aa(intCount) = Hex(CInt(aa(intCount)))
					If Len(aa(intCount)) = 1 Then aa(intCount) = "0" & aa(intCount)
				Else
					GoTo EndOfList
				End If
			Next intCount
			txtAUTO.Text = txtAUTO.Text & aa(3) & aa(2) & aa(1) & vbTab
			intColumn = intColumn + 1
			' intColumn reaches 6 after five entries, so each row holds five addresses.
			If intColumn = 6 Then
				txtAUTO.Text = txtAUTO.Text & vbCrLf
				intColumn = 1
			End If
		Next intCount2
EndOfList:
		Me.Cursor = System.Windows.Forms.Cursors.Default
		tmrAuto.Enabled = False
		Exit Sub
tmrAutoTimeout:
		Beep()
		txtAUTO.Text = vbNullString
		tmrAuto.Enabled = False
		Me.Cursor = System.Windows.Forms.Cursors.Default
		txtAUTO.Text = "DATA ERROR, MOTORS CONNECTED?"
		On Error GoTo 0
	End Sub
	
	Private Sub tmrIR_Timer()
		Dim objTimer As Object
		objTimer.Enabled = False
	End Sub
	''' <summary>
	''' Retries GetPP_ST50 every 250 ms for as long as lblEPu reads "Error". On success it sets
	''' tmrReadPos to 250 ms, without enabling it, and stops.
	''' </summary>
	Private Sub tmrLIMIT_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrLIMIT.Tick
		GetPP_ST50()
		If lblEPu.Text = "Error" Then
			tmrLIMIT.Interval = 250
			Exit Sub
		End If
		tmrReadPos.Interval = 250
		tmrLIMIT.Enabled = False
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	''' <summary>
	''' Stops polling in group mode or when no address is selected. Otherwise it reads the pulse
	''' count every 1500 ms.
	''' </summary>
	Private Sub tmrReadPos_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrReadPos.Tick
        On Error GoTo ReadPosError
        If optGroup.Checked = True Then
            tmrReadPos.Enabled = False
            Exit Sub
        End If

        If t(1) = 0 Then
            If t(2) = 0 Then
                If t(3) = 0 Then
                    tmrReadPos.Enabled = False
                    Exit Sub
                End If
            End If
        End If
		lblEPu.Text = "Wait"
		GetPP_ST50()
		If lblEPu.Text = "Error" Then
			tmrReadPos.Interval = 1500
			tmrReadPos.Enabled = False
			Exit Sub
		End If
		
		tmrReadPos.Interval = 1500
		' temp holds the count from the previous tick. When two readings in a row match, the motor
		' counts as stopped, so it shows "Done" and optGroup is re-enabled.
		If CDbl(txtPulseCount(0).Text) = temp Then
			tmrReadPos.Enabled = False
			lblEPu.Text = "Done"
			tmrReadPos.Interval = 1500
			lblEPu.Text = "Done"
			optGroup.Enabled = True
			Exit Sub
		End If
		temp = CInt(txtPulseCount(0).Text)
        On Error GoTo 0
        Exit Sub
' This point is reached when a step fails, for example when txtPulseCount(0) holds text that is
' not a number.
ReadPosError:
        Beep()
        tmrReadPos.Enabled = False
        lblEPu.Text = "Error"
        On Error GoTo 0
	End Sub
	''' <summary>
	''' Runs on both text change and click. It marks any shown readings as stale before deciding
	''' whether the address really changed.
	''' </summary>
	Private Sub txtAddress_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAddress.TextChanged, txtAddress.Click
		
		If txtMotorlabel.Text <> "" Then
			lblEid.Text = "Old Data"
		Else
		End If
		If txtPulseCount(0).Text <> "" Then
			lblEPu.Text = "Old Data"
		Else
		End If
		
		For intCount = 0 To 15
			If txtIP(intCount).Text <> "" Then
				lblEIP.Text = "Old Data"
			Else
			End If
			If txtGroupAddr(intCount).Text <> "" Then
				lblGA.Text = "Old Data"
			Else
			End If
		Next intCount
		
		' Re-entering the address in strTempAddr leaves the controls and t() as they were.
		If txtAddress.Text = strTempAddr Then GoTo JUMPOUT
		optSingle.Checked = False
		
		' The motor controls stay disabled until a new address is selected and parsed. All three
		' address bytes are cleared, which also stops position polling.
		t(1) = 0
		t(2) = 0
		t(3) = 0
		For intCount = 0 To 12
			cmdMovement(intCount).Enabled = False
		Next intCount
		
		cmdKILL.Enabled = False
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
		
		
		cmdIPP.Enabled = False
		cmdIPT.Enabled = False
		cmdNIP.Enabled = False
		cmdDIP.Enabled = False
		cmdIPC.Enabled = False
		txtIPI.Enabled = False
		txtIPP.Enabled = False
		cmdGS.Enabled = False
		cmdSS.Enabled = False
		getT.Enabled = False
		setTL.Enabled = False
		setTH.Enabled = False
		setOFF.Enabled = False
		txtIPC.Enabled = False
		txtEIP.Enabled = False
		txtDIP.Enabled = False
		txtIPP.Enabled = False
		txtP.Enabled = False
		
JUMPOUT: 
		Exit Sub
	End Sub
	
	
	
	Public Sub HOME(ByRef strVisible As String)
		' Option Strict Off converts strVisible to Boolean, so it must read "True" or "False".
		fraAddressing.Visible = strVisible
		frmLabel.Visible = strVisible
		fraMovement.Visible = strVisible
		frmIPs.Visible = strVisible
		frmGroupAddr.Visible = strVisible
		fmTORQUE.Visible = strVisible
		frmILT.Visible = strVisible
		frmLock.Visible = strVisible
		' frmLP is hidden whatever strVisible is.
		frmLP.Visible = False
		frmPulseCount.Visible = strVisible
	End Sub
	
	''' <summary>
	''' Sends one frame for each of the 16 group slots. Each slot's six hex digits become three
	''' bytes, and any bad slot aborts the rest.
	''' </summary>
	Public Sub setGAs()
		Dim igh, igm, igl, csga As Short
		Dim intCount2 As Short
		Dim Tbuff() As Byte
		
		On Error GoTo ERROR_GA_SET
		
		
		lblGA.Text = ""
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		' Each slot number is sent as 255 minus its index.
		ga(0) = 255
		ga(1) = 254
		ga(2) = 253
		ga(3) = 252
		ga(4) = 251
		ga(5) = 250
		ga(6) = 249
		ga(7) = 248
		ga(8) = 247
		ga(9) = 246
		ga(10) = 245
		ga(11) = 244
		ga(12) = 243
		ga(13) = 242
		ga(14) = 241
		ga(15) = 240
		
		' csga starts as the sum of every frame byte ahead of the group bytes for slot 0. In
		' single mode that is 174+240+255 + 3*128 + 255 = 1308, plus total. In group mode it is
		' 174+240+255 + 3*255 + 255 = 1689, plus Totalg.
		If optGroup.Checked = True Then
			intAH = v(1)
			intAM = v(2)
			intAL = v(3)
			t(1) = 255
			t(2) = 255
			t(3) = 255
			
			csga = 1689 + Totalg
		Else
			intAH = 128
			intAM = 128
			intAL = 128
			
			csga = 1308 + total
		End If
		    For intCount2 = 0 To 15
            ' Entries of fewer than five characters fail, so the "***" written by DIAG mode would
            ' stop here. Five-character entries get a leading zero.
            If Len(txtGroupAddr(intCount2).Text) < 5 Then GoTo ERROR_GA_SET
            If Len(txtGroupAddr(intCount2).Text) = 5 Then
                txtGroupAddr(intCount2).Text = "0" & txtGroupAddr(intCount2).Text
            End If
			For intCount = 1 To 6
				txtGroupAddr(intCount2).Text = UCase(txtGroupAddr(intCount2).Text)
				strG(intCount) = Mid(txtGroupAddr(intCount2).Text, intCount, 1)
				Select Case strG(intCount)
					Case "0"
						intG(intCount) = 0
					Case "1"
						intG(intCount) = 1
					Case "2"
						intG(intCount) = 2
					Case "3"
						intG(intCount) = 3
					Case "4"
						intG(intCount) = 4
					Case "5"
						intG(intCount) = 5
					Case "6"
						intG(intCount) = 6
					Case "7"
						intG(intCount) = 7
					Case "8"
						intG(intCount) = 8
					Case "9"
						intG(intCount) = 9
					Case "A"
						intG(intCount) = 10
					Case "B"
						intG(intCount) = 11
					Case "C"
						intG(intCount) = 12
					Case "D"
						intG(intCount) = 13
					Case "E"
						intG(intCount) = 14
					Case "F"
						intG(intCount) = 15
					Case Else
						txtGroupAddr(intCount2).Text = "Error!"
						GoTo ERROR_GA_SET
				End Select
			Next intCount
			intG(1) = intG(1) * 16
			igh = intG(1) + intG(2)
			intG(3) = intG(3) * 16
			igm = intG(3) + intG(4)
			intG(5) = intG(5) * 16
			igl = intG(5) + intG(6)
			
			' The hex text of the byte sum is split into b() for checkSum, whose c(1) and c(2)
			' close the frame. Example: single mode with total 129, slot 0 and "000001" gives
			' Hex(1438) = "59E".
			cs = Hex(csga + igh + igm + igl)
			For intCount = 1 To Len(cs)
				b(intCount) = Mid(cs, intCount, 1)
			Next intCount
			checkSum()
			If optGroup.Checked = True Then
				' In group mode a slot holding FFFFFF is not sent, but csga is still decreased
				' below.
				If txtGroupAddr(intCount2).Text = "FFFFFF" Then GoTo skipSetGA
			End If
			
			' The frame has 15 bytes: a fixed header, three addressing bytes, the target t(1..3),
			' the slot byte, the three group bytes, then the two checksum bytes.
			Tbuff = New Byte() {174, 240, 255, CType(intAH, Byte), CType(intAM, Byte), CType(intAL, Byte), CType(t(1), Byte), CType(t(2), Byte), CType(t(3), Byte), CType(ga(intCount2), Byte), CType(igh, Byte), CType(igm, Byte), CType(igl, Byte), CType(c(1), Byte), CType(c(2), Byte)}
			SerialPort1.Write(Tbuff, 0, 15)
			Wait()
			Wait()
' Each slot byte is one less than the one before it, so the checksum base drops by one per slot to
' match.
skipSetGA: 
			csga = csga - 1
		Next intCount2
		
		Me.Cursor = System.Windows.Forms.Cursors.Default
		On Error GoTo 0
		Exit Sub
		
ERROR_GA_SET: 
		Beep()
		Beep()
		lblGA.Text = "Data!"
		txtGroupAddr(intCount2).Text = "Error"
		Me.Cursor = System.Windows.Forms.Cursors.Default
		On Error GoTo 0
	End Sub
	
	''' <summary>
	''' Index 0 reads the label from the motor. Index 1 writes txtMotorlabel as a 16-character
	''' label.
	''' </summary>
	Public Sub setID(ByRef Index As Short)
		Dim ch As Short
		Dim sum As Short
		Dim Obuff() As Byte
		Dim Sbuff() As Byte
		' A failed step stops the frame and shows "Error".
		On Error GoTo setIDErr
		
		
		lblEid.Text = ""
		
		Select Case Index
			Case 0
				txtMotorlabel.Text = ""
				GetMotorLabel()
				
			Case 1
				sum = 0
				Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
				' The loop pads short labels with spaces so at least 16 characters exist. Only the
				' first 16 are sent.
				For intCount = 16 To Len(txtMotorlabel.Text) Step -1
					txtMotorlabel.Text = txtMotorlabel.Text & " "
				Next intCount
				Obuff = New Byte() {170, 228, 255, 128, 128, 128, CType(t(1), Byte), CType(t(2), Byte), CType(t(3), Byte)}
				SerialPort1.Write(Obuff, 0, 9)
				For intCount = 1 To 16
					strID(intCount) = Mid(txtMotorlabel.Text, intCount, 1)
					' Each character is sent as 255 minus its code. A code above 255 cannot become
					' a byte and falls through to setIDErr.
					ch = Asc(strID(intCount))
					ch = 255 - ch
					Sbuff = New Byte() {CType(ch, Byte)}
					SerialPort1.Write(Sbuff, 0, 1)
					sum = sum + ch
				Next 
				' 1037 is the sum of the nine header bytes excluding t(): 170+228+255+3*128. total
				' adds t(), and sum adds the label bytes.
				cs = Hex(1037 + sum + total)
				
				For intCount = 1 To Len(cs)
					b(intCount) = Mid(cs, intCount, 1)
				Next 
				checkSum()
				SerialPort1.Write(New Byte() {CType(c(1), Byte), CType(c(2), Byte)}, 0, 2)
				
				Wait()
				Wait()
				Me.Cursor = System.Windows.Forms.Cursors.Default
		End Select
		Exit Sub
setIDErr:
		Beep()
		lblEid.Text = "Error"
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	''' <summary>
	''' Typing DIAG shows the diagnostic buttons and labels and marks slots 7 to 15 with "***".
	''' Typing TORQUE shows the torque frame.
	''' </summary>
	Private Sub txtMotorlabel_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMotorlabel.TextChanged
		Dim intCounter As Short
		If UCase(txtMotorlabel.Text) = "DIAG" Then
			cmdLSU.Visible = True
			cmdST30D.Visible = True
			cmdST50.Visible = True
			For intCounter = 7 To 15
				txtGroupAddr(intCounter).Text = "***" 'Diagnostic Flag
			Next intCounter
			l1.Visible = True
			l2.Visible = True
			l3.Visible = True
			l4.Visible = True
			l5.Visible = True
			l6.Visible = True
			l7.Visible = True
			l8.Visible = True
			l9.Visible = True
		End If
		If UCase(txtMotorlabel.Text) = "TORQUE" Then
			fmTORQUE.Visible = True
			frmIPs.Height = 400
		End If
	End Sub
	Private Sub txtNBL_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNBL.TextChanged
		Dim ivalue As Integer
		lblError.Text = ""
		On Error GoTo nbl_error
		' Val returns 0 for text that is not a number, so such text gets the "greater than 0"
		' message. The error branch is reached only on overflow.
		ivalue = Val(txtNBL.Text)
		If ivalue < 1 Then
			Beep()
			lblError.Text = "Enter a number greater than 0"
			Exit Sub
		End If
		If ivalue > 65535 Then
			Beep()
			lblError.Text = "Enter a number greater less than 500"
			Exit Sub
		End If
		Exit Sub
nbl_error: 
		Beep()
		lblError.Text = "Must enter a number"
	End Sub
	
	Private Sub txtPD_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPD.TextChanged
		lblError.Text = ""
		On Error GoTo ERROR_PD
		' CDbl throws on empty or non-numeric text, which leads to "Must enter a number". The
		' accepted range is 1 to 65535.
		If CDbl(txtPD.Text) < 1 Then
			Beep()
			lblError.Text = "Enter a number greater than 0"
			Exit Sub
		ElseIf CDbl(txtPD.Text) > 65535 Then 
			Beep()
			lblError.Text = "Enter a number greater less than 500"
			Exit Sub
		End If
		Exit Sub
ERROR_PD: 
		Beep()
		lblError.Text = "Must enter a number"
	End Sub
	
	Private Sub txtPU_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPU.TextChanged
		lblError.Text = ""
		On Error GoTo ERROR_PU
		If CDbl(txtPU.Text) < 1 Then
			Beep()
			lblError.Text = "Enter a number greater than 0"
			Exit Sub
		ElseIf CDbl(txtPU.Text) > 65535 Then 
			Beep()
			lblError.Text = "Enter a number greater less than 500"
			Exit Sub
		End If
		Exit Sub
ERROR_PU: 
		Beep()
		lblError.Text = "Must enter a number"
	End Sub
	
	''' <summary>
	''' Resets slots 7 to 15 to six characters wide and hides l1 to l9, undoing the layout that DIAG
	''' mode shows.
	''' </summary>
	Private Sub txtPulseCount_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPulseCount.TextChanged
		Dim intCounter As Object
        For intCounter = 7 To 15
            txtGroupAddr(intCounter).MaxLength = 6
            txtGroupAddr(intCounter).Width = CInt(VB6.TwipsToPixelsX(815))
            txtGroupAddr(intCounter).Left = CInt(VB6.TwipsToPixelsX(360))
        Next intCounter
        l1.Visible = False
        l2.Visible = False
        l3.Visible = False
        l4.Visible = False
        l5.Visible = False
        l6.Visible = False
        l7.Visible = False
        l8.Visible = False
        l9.Visible = False
	End Sub
End Class
