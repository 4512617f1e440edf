' Implements the button, load and close handlers that send fixed-layout byte telegrams over
' SerialPort1 and, for the read button, turn replies into numbers shown in txtGroupAddr(7) to
' (15). Each send follows one order: pick address bytes, put the hex digits of a base constant
' plus total (or Totalg in group mode) into b, call checkSum, write the telegram with c(1) and
' c(2) as its last two bytes, then wait or start tmrLIMIT. Group mode takes address bytes from v
' and sets t(1..3) to 255. Single mode sends 128 three times and keeps t as it is. The handlers
' share form-level state (b, c, t, cs, intAH/AM/AL, rcvBuf).
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmHOME
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Runs seven request and reply exchanges in a fixed order, one for each first byte from
	''' &amp;H4F down to &amp;H49, filling boxes 7 to 15. Each base constant drops by one as the
	''' first byte drops by one, so base minus first byte stays 881 in every exchange.
	''' </summary>
	Private Sub cmdST30D_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdST30D.Click
		
		Dim sendTel() As Byte
		Dim sendTel2() As Byte
		Dim sendTel3() As Byte
		Dim sendTel4() As Byte
		Dim sendTel5() As Byte
		Dim sendTel6() As Byte
		Dim sendTel7() As Byte
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		On Error GoTo cmdST30D_Click_Error
		Dim i As Short
		' Marks boxes 7 to 15 with "***" first, so after a failure the boxes never filled still
		' show the marker.
		For i = 7 To 15
			txtGroupAddr(i).Text = "***"
		Next i
		
		lblError.Text = ""
		' Clears stale input so the rcvBuf indices below line up with the reply to this request.
		SerialPort1.DiscardInBuffer()
		
		cs = Hex$((960 + total))
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		
		checkSum()
		
		' The first byte is the command and the rest of the layout stays the same: two fixed
		' bytes, three &H80 bytes, t(1..3), then the two checksum bytes, 11 bytes in all.
		ReDim sendTel(10)
		sendTel(0) = &H4FS
		sendTel(1) = &HF4S
		sendTel(2) = &HFDS
		sendTel(3) = &H80S
		sendTel(4) = &H80S
		sendTel(5) = &H80S
		sendTel(6) = t(1)
		sendTel(7) = t(2)
		sendTel(8) = t(3)
		sendTel(9) = c(1)
		sendTel(10) = c(2)
		SerialPort1.Write(sendTel, 0, 11)
		
		' The four Wait calls give the device time to answer before ReadReply starts its 200 ms
		' timeout.
		Wait()
		Wait()
		Wait()
		Wait()
		
		' When the reply is not all in on time ReadReply throws, and On Error sends control to the
		' handler, which skips every later request.
		SerialPort1.ReadTimeout = 200
		ReadReply(15)
		
		' Bytes 9 to 12 form a 32-bit value, low byte first. The box shows its ones' complement.
		' If byte 9 is 16 and bytes 10 to 12 are 0, the result is 4294967295 - 16 = 4294967279.
		limitl = rcvBuf(9)
		limith = rcvBuf(10)
		limith = limith * 256
		
		limitr = rcvBuf(11)
		limitr = limitr * 65536
		
		limit32 = rcvBuf(12)
		limit32 = limit32 * 16777216
		
		' Uses Double arithmetic, so the full 32-bit range cannot overflow the way a Short or
		' Integer would.
		txtGroupAddr(7).Text = CStr((4294967295.0# - limit32) - limith - limitr - limitl)
		
		cs = Hex$((959 + total))
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		
		checkSum()
		
		ReDim sendTel2(10)
		sendTel2(0) = &H4ES
		sendTel2(1) = &HF4S
		sendTel2(2) = &HFDS
		sendTel2(3) = &H80S
		sendTel2(4) = &H80S
		sendTel2(5) = &H80S
		sendTel2(6) = t(1)
		sendTel2(7) = t(2)
		sendTel2(8) = t(3)
		sendTel2(9) = c(1)
		sendTel2(10) = c(2)
		SerialPort1.Write(sendTel2, 0, 11)
		
		Wait()
		Wait()
		Wait()
		Wait()
		
		SerialPort1.ReadTimeout = 200
		ReadReply(15)
		
		limitl = rcvBuf(9)
		limith = rcvBuf(10)
		limith = limith * 256
		
		limitr = rcvBuf(11)
		limitr = limitr * 65536
		
		limit32 = rcvBuf(12)
		limit32 = limit32 * 16777216
		
		txtGroupAddr(8).Text = CStr((4294967295.0# - limit32) - limith - limitr - limitl)
		
		cs = Hex$((958 + total))
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		
		checkSum()
		
		ReDim sendTel3(10)
		sendTel3(0) = &H4DS
		sendTel3(1) = &HF4S
		sendTel3(2) = &HFDS
		sendTel3(3) = &H80S
		sendTel3(4) = &H80S
		sendTel3(5) = &H80S
		sendTel3(6) = t(1)
		sendTel3(7) = t(2)
		sendTel3(8) = t(3)
		sendTel3(9) = c(1)
		sendTel3(10) = c(2)
		SerialPort1.Write(sendTel3, 0, 11)
		
		Wait()
		Wait()
		Wait()
		Wait()
		
		SerialPort1.ReadTimeout = 200
		ReadReply(15)
		
		' This reply carries two 16-bit values. Bytes 9 and 10 go to box 9 and bytes 11 and 12 go
		' to box 10, each shown as 65535 minus its value. Bytes 255 and 254 give 65535 - 65279 =
		' 256.
		limitl = rcvBuf(9)
		limith = rcvBuf(10)
		limith = limith * 256
		
		txtGroupAddr(9).Text = 65535 - limith - limitl
		
		limitr = rcvBuf(11)
		
		limit32 = rcvBuf(12)
		limit32 = limit32 * 256
		txtGroupAddr(10).Text = CStr(65535.0# - limitr - limit32)
		
		cs = Hex$((957 + total))
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		
		checkSum()
		
		ReDim sendTel4(10)
		sendTel4(0) = &H4CS
		sendTel4(1) = &HF4S
		sendTel4(2) = &HFDS
		sendTel4(3) = &H80S
		sendTel4(4) = &H80S
		sendTel4(5) = &H80S
		sendTel4(6) = t(1)
		sendTel4(7) = t(2)
		sendTel4(8) = t(3)
		sendTel4(9) = c(1)
		sendTel4(10) = c(2)
		SerialPort1.Write(sendTel4, 0, 11)
		
		Wait()
		Wait()
		Wait()
		Wait()
		
		SerialPort1.ReadTimeout = 200
		ReadReply(15)
		
		limitl = rcvBuf(9)
		limith = rcvBuf(10)
		limith = limith * 256
		
		txtGroupAddr(11).Text = 65535 - limith - limitl
		
		limitr = rcvBuf(11)
		limit32 = rcvBuf(12)
		limit32 = limit32 * 256
		txtGroupAddr(12).Text = CStr(65535.0# - limitr - limit32)
		
		cs = Hex$((956 + total))
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		
		checkSum()
		
		ReDim sendTel5(10)
		sendTel5(0) = &H4BS
		sendTel5(1) = &HF4S
		sendTel5(2) = &HFDS
		sendTel5(3) = &H80S
		sendTel5(4) = &H80S
		sendTel5(5) = &H80S
		sendTel5(6) = t(1)
		sendTel5(7) = t(2)
		sendTel5(8) = t(3)
		sendTel5(9) = c(1)
		sendTel5(10) = c(2)
		SerialPort1.Write(sendTel5, 0, 11)
		
		Wait()
		Wait()
		Wait()
		Wait()
		
		SerialPort1.ReadTimeout = 200
		' The last three replies are read as 13 bytes, because only bytes 9 and 10 are used.
		ReadReply(13)
		
		limitl = rcvBuf(9)
		limith = rcvBuf(10)
		limith = limith * 256
		
		txtGroupAddr(13).Text = 65535 - limith - limitl
		
		cs = Hex$((955 + total))
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		
		checkSum()
		
		ReDim sendTel6(10)
		sendTel6(0) = &H4AS
		sendTel6(1) = &HF4S
		sendTel6(2) = &HFDS
		sendTel6(3) = &H80S
		sendTel6(4) = &H80S
		sendTel6(5) = &H80S
		sendTel6(6) = t(1)
		sendTel6(7) = t(2)
		sendTel6(8) = t(3)
		sendTel6(9) = c(1)
		sendTel6(10) = c(2)
		SerialPort1.Write(sendTel6, 0, 11)
		
		Wait()
		Wait()
		Wait()
		Wait()
		
		SerialPort1.ReadTimeout = 200
		ReadReply(13)
		
		limitl = rcvBuf(9)
		limith = rcvBuf(10)
		limith = limith * 256
		
		txtGroupAddr(14).Text = 65535 - limith - limitl
		
		cs = Hex$((954 + total))
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		
		checkSum()
		
		ReDim sendTel7(10)
		sendTel7(0) = &H49S
		sendTel7(1) = &HF4S
		sendTel7(2) = &HFDS
		sendTel7(3) = &H80S
		sendTel7(4) = &H80S
		sendTel7(5) = &H80S
		sendTel7(6) = t(1)
		sendTel7(7) = t(2)
		sendTel7(8) = t(3)
		sendTel7(9) = c(1)
		sendTel7(10) = c(2)
		SerialPort1.Write(sendTel7, 0, 11)
		
		Wait()
		Wait()
		Wait()
		Wait()
		
		SerialPort1.ReadTimeout = 200
		ReadReply(13)
		
		limitl = rcvBuf(9)
		limith = rcvBuf(10)
		limith = limith * 256
		
		txtGroupAddr(15).Text = 65535 - limith - limitl
		
		' Reached only when all seven exchanges succeed. The error handler below also restores the
		' cursor.
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Exit Sub
cmdST30D_Click_Error: 
		
		Beep()
		Beep()
		
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	
	''' <summary>
	''' Sends one 15-byte &amp;HEE telegram with fixed bytes &amp;HFE &amp;HFE &amp;HFF &amp;HFF and
	''' starts tmrLIMIT. No reply is read here.
	''' </summary>
	Private Sub cmdSUP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSUP.Click
		Dim sendTel() As Byte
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
		
		cs = Hex$((2135 + total))
		' The group base exceeds the single base by 381 in this handler and in the three handlers
		' that follow. The difference makes up for the different address bytes and totals.
		If optGroup.Checked Then cs = Hex$((2516 + Totalg))
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		
		checkSum()
		
		ReDim sendTel(14)
		sendTel(0) = &HEES
		sendTel(1) = &HF0S
		sendTel(2) = &HFFS
		sendTel(3) = intAH
		sendTel(4) = intAM
		sendTel(5) = intAL
		sendTel(6) = t(1)
		sendTel(7) = t(2)
		sendTel(8) = t(3)
		sendTel(9) = &HFES
		sendTel(10) = &HFES
		sendTel(11) = &HFFS
		sendTel(12) = &HFFS
		sendTel(13) = c(1)
		sendTel(14) = c(2)
		SerialPort1.Write(sendTel, 0, 15)
		
		tmrLIMIT.Enabled = True
	End Sub
	
	''' <summary>
	''' Sends a 15-byte &amp;HEE telegram carrying the ones' complement of txtPU as a 16-bit value.
	''' The timer interval then scales with that same entry.
	''' </summary>
	Private Sub cmdUMS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUMS.Click
		Dim sendTel() As Byte
		Dim ip As Double
		Dim ips As String
		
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
		
		ip = Val(txtPU.Text)
		' An entry of 100 becomes 65435, which is FF9B in hex.
		ip = 65535.0# - ip
		
		' An entry of 0 gives FFFF. A digit string with no match in the chain below leaves intIPa
		' at its previous value for that position.
		cs = Microsoft.VisualBasic.Right("000" & Hex$(ip), 4)
		intCount = 1
		' Reads exactly four hex digits, padded above for positions over 61439. The first two
		' form ipHb and the last two form ipLb; FF9B gives 255 and 155.
		For intCount = 1 To 4
			ips = Mid(cs, intCount, 1)
			If ips = "F" Then
				intIPa(intCount) = 15
			ElseIf ips = "E" Then 
				intIPa(intCount) = 14
			ElseIf ips = "D" Then 
				intIPa(intCount) = 13
			ElseIf ips = "C" Then 
				intIPa(intCount) = 12
			ElseIf ips = "B" Then 
				intIPa(intCount) = 11
			ElseIf ips = "A" Then 
				intIPa(intCount) = 10
			ElseIf ips = "9" Then 
				intIPa(intCount) = 9
			ElseIf ips = "8" Then 
				intIPa(intCount) = 8
			ElseIf ips = "7" Then 
				intIPa(intCount) = 7
			ElseIf ips = "6" Then 
				intIPa(intCount) = 6
			ElseIf ips = "5" Then 
				intIPa(intCount) = 5
			ElseIf ips = "4" Then 
				intIPa(intCount) = 4
			ElseIf ips = "3" Then 
				intIPa(intCount) = 3
			ElseIf ips = "2" Then 
				intIPa(intCount) = 2
			ElseIf ips = "1" Then 
				intIPa(intCount) = 1
			ElseIf ips = "0" Then 
				intIPa(intCount) = 0
			End If
		Next intCount
		
		ipHb = intIPa(1) * 16
		ipHb = ipHb + intIPa(2)
		ipLb = intIPa(3) * 16
		
		ipLb = ipLb + intIPa(4)
		
		' Both payload bytes enter the checksum sum as plain numbers, next to the base constant.
		cs = Hex$((1622 + ipHb + ipLb + total))
		If optGroup.Checked Then cs = Hex$((2003 + ipHb + ipLb + Totalg))
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		
		checkSum()
		
		ReDim sendTel(14)
		sendTel(0) = &HEES
		sendTel(1) = &HF0S
		sendTel(2) = &HFFS
		sendTel(3) = intAH
		sendTel(4) = intAM
		sendTel(5) = intAL
		sendTel(6) = t(1)
		sendTel(7) = t(2)
		sendTel(8) = t(3)
		sendTel(9) = &HFBS
		sendTel(10) = &HFES
		' The low byte goes before the high byte in the telegram.
		sendTel(11) = ipLb
		sendTel(12) = ipHb
		sendTel(13) = c(1)
		sendTel(14) = c(2)
		SerialPort1.Write(sendTel, 0, 15)
		
		' An entry of 100 gives 100 * 10 + 2000 = 3000 ms, the same as cmdW's fixed interval.
		tmrLIMIT.Interval = Val(txtPU.Text) * 10 + 2000
		tmrLIMIT.Enabled = True
	End Sub
	
	''' <summary>
	''' Sends an 11-byte &amp;HFA telegram with no payload and starts tmrLIMIT with a fixed 3000 ms
	''' interval.
	''' </summary>
	Private Sub cmdW_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdW.Click
		Dim sendTel() As Byte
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
		
		cs = Hex$((1133 + total))
		If optGroup.Checked Then cs = Hex$((1514 + Totalg))
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		
		checkSum()
		
		ReDim sendTel(10)
		sendTel(0) = &HFAS
		sendTel(1) = &HF4S
		sendTel(2) = &HFFS
		sendTel(3) = intAH
		sendTel(4) = intAM
		sendTel(5) = intAL
		sendTel(6) = t(1)
		sendTel(7) = t(2)
		sendTel(8) = t(3)
		sendTel(9) = c(1)
		sendTel(10) = c(2)
		SerialPort1.Write(sendTel, 0, 11)
		
		tmrLIMIT.Interval = 3000
		tmrLIMIT.Enabled = True
	End Sub
	
	''' <summary>
	''' Asks for confirmation, then sends a &amp;HEA telegram with the ones' complement of the
	''' txtDIP number in byte 10. In single mode it then calls GetIPsST50.
	''' </summary>
	Private Sub cmdDIP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDIP.Click
		Dim sendTel() As Byte
		Dim ip As Double
		Dim intButton As Short
		intButton = 0
		
		Beep()
		intButton = MsgBox("Erase IP #" & txtDIP.Text & "?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Delete IP!")
		
		' On Cancel, nothing is sent and no shared state changes.
		If intButton = MsgBoxResult.Cancel Then
			Me.Cursor = System.Windows.Forms.Cursors.Default
			Exit Sub
		End If
		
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
		
		ip = Val(txtDIP.Text)
		' Entry 3 gives 252, which is sent in byte 10 and added to the checksum sum.
		ip = 255.0# - ip
		ipHb = ip
		
		cs = Hex$(1878 + ipHb + total)
		If optGroup.Checked Then cs = Hex$((2259 + ipHb + Totalg))
		For intCount = 1 To Len(cs)
			b(intCount) = Mid(cs, intCount, 1)
		Next intCount
		
		checkSum()
		
		ReDim sendTel(14)
		sendTel(0) = &HEAS
		sendTel(1) = &HF0S
		sendTel(2) = &HFFS
		sendTel(3) = intAH
		sendTel(4) = intAM
		sendTel(5) = intAL
		sendTel(6) = t(1)
		sendTel(7) = t(2)
		sendTel(8) = t(3)
		sendTel(9) = &HFFS
		sendTel(10) = ipHb
		sendTel(11) = &HFFS
		sendTel(12) = &HFFS
		sendTel(13) = c(1)
		sendTel(14) = c(2)
		SerialPort1.Write(sendTel, 0, 15)
		
		' Two Wait calls come before GetIPsST50, so the device handles the erase before it is
		' queried. In group mode there is no query.
		Wait()
		Wait()
		
		If optSingle.Checked Then
			GetIPsST50()
		End If
		
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	''' <summary>
	''' Sets up the initial form state, color values and disconnected status, then checks that a
	''' port exists before the form can be used.
	''' </summary>
	Private Sub frmHome_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Me.Text = "Sydera SDN Motor Configuration " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor
		blnLimits = True
		X = 0
		
		j = 0
		
		If (t(2) = t(3)) Then
			t(1) = False
		Else
			t(1) = True
		End If
		
		intFlag = 0
		intData = 0
		intChange = 0
		
		txtValue(1).Text = "10"
		txtValue(2).Text = "10"
		txtValue(3).Text = "10"
		txtValue(4).Text = "10"
		
		strLC = ""
		strLC2 = ""
		' Colors are kept as OLE values and turned back with FromOle where they are used, as on
		' lblCD below.
		RED = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Red)
		WHITE = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.White).ToString
		GREEN = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Lime)
		blnConnected = False
		lblCD.Text = "Disconnected"
		lblCD.ForeColor = System.Drawing.ColorTranslator.FromOle(RED)
		' If ValidatePort returns False, End stops the whole application right after the message
		' box.
		If ValidatePort = False Then
			MsgBox("There are no available comm ports on this compuuter.", MsgBoxStyle.OkOnly, "ERROR")
			End
		End If
		
	End Sub
	
	''' <summary>
	''' Closes SerialPort1 and puts controls back to their reset state: boxes 7 to 15 are cleared
	''' and given their size and position again, l1 to l9 are hidden, and the run options are
	''' disabled.
	''' </summary>
	Private Sub frmHome_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		Dim cnt As Object
		
		lblELo.Text = ""
		SerialPort1.Close()
		optRun.Enabled = False
		optRAMP.Enabled = False
		For cnt = 7 To 15
			txtGroupAddr(cnt).Text = ""
			txtGroupAddr(cnt).MaxLength = 6
			' The widths and positions are given in twips and turned into pixels for the current
			' display.
			txtGroupAddr(cnt).Width = VB6.TwipsToPixelsX(815)
			txtGroupAddr(cnt).Left = VB6.TwipsToPixelsX(360)
		Next cnt
		l1.Visible = False
		l2.Visible = False
		l3.Visible = False
		l4.Visible = False
		l5.Visible = False
		l6.Visible = False
		l7.Visible = False
		l8.Visible = False
		l9.Visible = False
		txtAUTO.Text = ""
		
	End Sub
End Class
