' Builds fixed-format command frames and sends them to motor units over SerialPort1, then starts
' tmrLIMIT or polls status as each command needs. Five handlers choose the address the same way:
' if optGroup is checked they use v(1) to v(3) and force t(1) to t(3) to 255, otherwise they use
' 128 three times. Each frame's constant is the sum of its fixed bytes. That sum plus total or
' Totalg is written as hex into b, one digit per element, before checkSum is called, and c(1) and
' c(2) then become the frame's last two bytes. All these fields live on the form, so every handler
' overwrites the values the previous one left.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Partial Friend Class frmHOME
    Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Asks for confirmation first, and Cancel leaves the motors and fields untouched. Otherwise it
    ''' sends a 12-byte frame and shows "-" in both pulse-count boxes.
    ''' </summary>
    Private Sub cmdRESET_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRESET.Click
        Dim rep As Short
		Dim IR(11) As Byte
        Beep()
        rep = MsgBox("*** WARNING ***, YOU ARE ABOUT TO COMPLETELY RESET MOTOR(S), ALL DATA WILL BE LOST - INCLUDING LIMITS!!!!! CONTINUE?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Reset Motor!")
		
		If rep = MsgBoxResult.Cancel Then Exit Sub
		
        ' 1361 is 224 + 243 + 255 + 255 plus 3 × 128 for the single-unit address. So cs matches
        ' the frame's byte sum when total holds t(1) + t(2) + t(3).
        cs = VB.Hex(1361 + total)
        
        ' The address bytes are set here as in the other commands, so none is left over from the
        ' previous one.
        If optGroup.Checked = True Then
            ' 1742 is the 977 of the fixed bytes plus 765 for the three t bytes forced to 255. The
            ' sum therefore matches only when Totalg holds v(1) + v(2) + v(3).
            cs = VB.Hex(1742 + Totalg)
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
        ' b is filled from its first element with one hex character each. c(1) and c(2) are read
        ' straight after checkSum, so these steps keep this order.
        For intCount = 1 To VB.Len(cs)
            b(intCount) = VB.Mid(cs, intCount, 1)
        Next intCount
		
		checkSum()
		
		IR(0) = 224
		IR(1) = 243
		IR(2) = 255
        IR(3) = intAH
        IR(4) = intAM
        IR(5) = intAL
        IR(6) = t(1)
        IR(7) = t(2)
        IR(8) = t(3)
		IR(9) = 255
		IR(10) = c(1)
        IR(11) = c(2)
		
		SerialPort1.Write(IR, 0, 12)
		
		txtPulseCount(0).Text = "-"
		txtPulseCount(1).Text = "-"
        
	End Sub
	
	''' <summary>
	''' Sends a 15-byte frame and then enables tmrLIMIT. This handler sets no Interval, so the timer
	''' keeps the last one set: 2000 from cmdSDWN or 1000 from cmdSR.
	''' </summary>
	Private Sub cmdSDC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSDC.Click
		Dim IR(14) As Byte
		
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
		
        ' 2136 is 238 + 240 + 255 + 254 + 3 × 255 + 3 × 128. The group form 2517 swaps the 384 of
        ' the address bytes for the 765 of the t bytes.
        cs = VB.Hex(2136 + total)
        
        If optGroup.Checked = True Then
            cs = VB.Hex(2517 + Totalg)
		Else
		End If
        For intCount = 1 To VB.Len(cs)
            b(intCount) = VB.Mid(cs, intCount, 1)
        Next intCount
        
		checkSum()
		
        IR(0) = 238
        IR(1) = 240
        IR(2) = 255
        IR(3) = intAH
        IR(4) = intAM
        IR(5) = intAL
        IR(6) = t(1)
        IR(7) = t(2)
        IR(8) = t(3)
        IR(9) = 254
        IR(10) = 255
        IR(11) = 255
        IR(12) = 255
        IR(13) = c(1)
        IR(14) = c(2)
		
		SerialPort1.Write(IR, 0, 15)
        
        tmrLIMIT.Enabled = True
	End Sub
	
	''' <summary>
	''' Sends the txtNBL count as 65535 minus the count, split into two bytes that go low byte
	''' first. It then runs tmrLIMIT at 2000 ms.
	''' </summary>
	Private Sub cmdSDWN_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSDWN.Click
		Dim IR(14) As Byte
		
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
		
		Dim strHex As String
        Dim dblNBL As Double
        
		' Val returns 0 for text that is not numeric, so such input is sent as 65535, giving 255
		' and 255.
		dblNBL = Val(txtNBL.Text)
		' Example: 1000 gives 64535, hex "FC17", so ipHb is 252 and ipLb is 23. The hex text is
		' padded to the four digits parsed below, so inputs above 61439 keep their leading zeros.
		dblNBL = 65535 - dblNBL
        
        cs = VB.Right("000" & VB.Hex(dblNBL), 4)
        ' Converts each of the four hex characters to its value. Any other character leaves that
        ' intIPa entry as it was before.
        For intCount = 1 To 4
            strHex = VB.Mid(cs, intCount, 1)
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
		
		' Continuing the example above, 15 × 16 + 12 = 252 and 1 × 16 + 7 = 23.
		ipHb = intIPa(1) * 16
		ipHb = ipHb + intIPa(2)
		ipLb = intIPa(3) * 16
		ipLb = ipLb + intIPa(4)
		
        ' 1625 is 238 + 240 + 255 + 253 + 255 + 3 × 128. ipHb and ipLb are added because both
        ' bytes travel in the frame, and the group form 2006 uses 765 for the t bytes instead of
        ' 384.
        cs = VB.Hex(1625 + ipHb + ipLb + total)
        
        If optGroup.Checked = True Then
            cs = VB.Hex(2006 + ipHb + ipLb + Totalg)
		Else
			
		End If

        For intCount = 1 To VB.Len(cs)
            b(intCount) = VB.Mid(cs, intCount, 1)
        Next intCount

		checkSum()
	
        IR(0) = 238
        IR(1) = 240
        IR(2) = 255
        IR(3) = intAH
        IR(4) = intAM
        IR(5) = intAL
        IR(6) = t(1)
        IR(7) = t(2)
        IR(8) = t(3)
		IR(9) = 253
		IR(10) = 255
		' The low byte comes before the high byte in this frame.
		IR(11) = ipLb
		IR(12) = ipHb
		IR(13) = c(1)
		IR(14) = c(2)
		
        SerialPort1.Write(IR, 0, 15)
        
        tmrLIMIT.Interval = 2000
		tmrLIMIT.Enabled = True
	End Sub
	
	''' <summary>
	''' Index is the clicked button's position in the cmdSetLabel control array. On Error Resume
	''' Next skips any error from Open, for instance if the port is already open, and any error
	''' raised inside setID.
	''' </summary>
	Private Sub cmdSetLabel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetLabel.Click
		Dim Index As Short = cmdSetLabel.GetIndex(eventSender)
  
		On Error Resume Next
		SerialPort1.Open()
		
		setID(Index)
		
	End Sub
	
	''' <summary>
	''' Sends two frames that both carry the inverted lock value and calls Wait four times after
	''' each. In single-unit mode it then reads status through GetLockStatus and GetLockStatusST30,
	''' with three Wait calls between them.
	''' </summary>
	Private Sub cmdSetLock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetLock.Click
        Dim intGroupSum As Short
		Dim IR() As Byte
		lblELo.Text = ""
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        
		lblError.Text = ""
		
		On Error GoTo SetLockErr
		If optGroup.Checked = True Then
            intAH = v(1)
            intAM = v(2)
            intAL = v(3)
            t(1) = 255
            t(2) = 255
            t(3) = 255
            ' 765 covers the three t bytes set to 255 just above. intGroupSum therefore holds the
            ' address and t parts of both group checksums.
            intGroupSum = intAH + intAM + intAL + 765
		Else
			intAH = 128
			intAM = 128
			intAL = 128
		End If
		
        Dim intLABData As Short
        ' The lock value is sent inverted. Non-numeric text, or a value outside 0 to 255 when it
        ' is stored as a Byte, jumps to SetLockErr.
        intLABData = 255 - CDbl(txtLock.Text)

        ' 1368 is 233 + 242 + 255 + 254 plus 3 × 128. The group form uses the fixed bytes alone
        ' (984), because intGroupSum already adds the three address bytes and 765.
        cs = VB.Hex(1368 + intLABData + total)
        
		If optGroup.Checked = True Then
            cs = VB.Hex(984 + intLABData + intGroupSum)
		Else
			
		End If
		
        For intCount = 1 To VB.Len(cs)
            b(intCount) = VB.Mid(cs, intCount, 1)
        Next intCount
		
		checkSum()
		
        ' The first frame is 13 bytes long. The ReDim further down replaces it with a new 14-byte
        ' array for the second frame.
        ReDim IR(12)
        IR(0) = 233
        IR(1) = 242
        IR(2) = 255
        IR(3) = intAH
        IR(4) = intAM
        IR(5) = intAL
        IR(6) = t(1)
        IR(7) = t(2)
        IR(8) = t(3)
        IR(9) = 254
        IR(10) = intLABData
        IR(11) = c(1)
        IR(12) = c(2)
		
		SerialPort1.Write(IR, 0, 13)
		Call Wait()
		Call Wait()
		Call Wait()
		Call Wait()
		
        ' 1299 is 164 + 241 + 255 + 255 + 0 plus 3 × 128, and 915 is those fixed bytes alone.
        ' Example: a lock of 5 gives intLABData 250, so single mode sends Hex(1549 + total).
        cs = VB.Hex(1299 + intLABData + total)
        If optGroup.Checked = True Then
            cs = VB.Hex(915 + intLABData + intGroupSum)
        Else
			
		End If
        For intCount = 1 To VB.Len(cs)
            b(intCount) = VB.Mid(cs, intCount, 1)
        Next intCount
        
		Call checkSum()
		
        ReDim IR(13)
        IR(0) = 164
        IR(1) = 241
        IR(2) = 255
        IR(3) = intAH
        IR(4) = intAM
        IR(5) = intAL
        IR(6) = t(1)
        IR(7) = t(2)
        IR(8) = t(3)
        IR(9) = 255
        IR(10) = 0
        IR(11) = intLABData
        IR(12) = c(1)
        IR(13) = c(2)
		
		SerialPort1.Write(IR, 0, 14)
		Call Wait()
		Call Wait()
		Call Wait()
		Call Wait()
		
		' Group mode ends here without any status reads and clears the cursor and lblELo itself.
		If optGroup.Checked = True Then
            Me.Cursor = System.Windows.Forms.Cursors.Default
            lblELo.Text = ""
			Exit Sub
		Else
			
		End If
		
		Call GetLockStatus()
		Call Wait()
		
		Call Wait()
		Call Wait()
		Call GetLockStatusST30()
        Me.Cursor = System.Windows.Forms.Cursors.Default
		
		On Error GoTo 0
		Exit Sub
		
' Any runtime error after On Error GoTo SetLockErr lands here, including a failed conversion,
' write or status read.
SetLockErr: 
		Beep()
		Beep()
        Me.Cursor = System.Windows.Forms.Cursors.Default
		lblError.Text = "Error setting lock status"
		lblELo.Text = "Error"
		
		On Error GoTo 0
	End Sub
	
	''' <summary>
	''' Sends a 12-byte frame and then runs tmrLIMIT with a 1000 ms interval.
	''' </summary>
	Private Sub cmdSR_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSR.Click
		Dim IR(11) As Byte
		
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
		
        ' 1374 is 237 + 243 + 255 + 255 plus 3 × 128. The group form 1755 uses 765 for the t bytes
        ' instead.
        cs = VB.Hex(1374 + total)
        
        If optGroup.Checked = True Then
            cs = VB.Hex(1755 + Totalg)
		Else
		End If
		
		For intCount = 1 To VB.Len(cs)
            b(intCount) = VB.Mid(cs, intCount, 1)
        Next intCount
        
		checkSum()
		
        IR(0) = 237
        IR(1) = 243
        IR(2) = 255
        IR(3) = intAH
        IR(4) = intAM
        IR(5) = intAL
		IR(6) = t(1)
		IR(7) = t(2)
		IR(8) = t(3)
		IR(9) = 255
		IR(10) = c(1)
		IR(11) = c(2)
		
		SerialPort1.Write(IR, 0, 12)
		tmrLIMIT.Interval = 1000
		tmrLIMIT.Enabled = True
		
	End Sub
	
	''' <summary>
	''' Always addresses 128, 128, 128 and ignores optGroup. Text that CDbl cannot convert jumps to
	''' DataErr, which marks both speed boxes with "**" and sets the frmILT title to the error.
	''' </summary>
	Private Sub cmdSS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSS.Click
		On Error GoTo DataErr
		
		frmILT.Text = "DC Motor Speed Control"
		intAH = 128
		intAM = 128
		intAL = 128
		
		If optRun.Checked = True Then
			
            ' Run speeds must be 6 to 28, which keeps the inverted bytes between 227 and 249.
            ' Out-of-range text is replaced with "**" and nothing is sent.
            If (CDbl(txtSpf.Text) < 6) Or (CDbl(txtSpf.Text) > 28) Then
                Beep()
                txtSpf.Text = "**"
                Exit Sub
            End If
            If (CDbl(txtSps.Text) < 6) Or (CDbl(txtSps.Text) > 28) Then
                Beep()
                txtSps.Text = "**"
                Exit Sub
			End If
			'-----------------------------------------
            Dim intFS, intSS As Short
            Dim IR() As Byte
			intFS = 255 - CDbl(txtSpf.Text)
			intSS = 255 - CDbl(txtSps.Text)
            ' 1116 is 236 + 241 + 255 + 3 × 128, and intFS is added twice because it fills both
            ' IR(9) and IR(10). Example: speeds 10 and 20 give 245 and 235, so cs is Hex(1841 +
            ' total).
            cs = VB.Hex(1116 + intFS + intFS + intSS + total)
            
            For intCount = 1 To VB.Len(cs)
                b(intCount) = VB.Mid(cs, intCount, 1)
            Next intCount
            
            checkSum()
            
            ReDim IR(13)
            IR(0) = 236
            IR(1) = 241
            IR(2) = 255
            IR(3) = 128
            IR(4) = 128
            IR(5) = 128
            IR(6) = t(1)
            IR(7) = t(2)
            IR(8) = t(3)
            IR(9) = intFS
            IR(10) = intFS
            IR(11) = intSS
            IR(12) = c(1)
            IR(13) = c(2)
			
			SerialPort1.Write(IR, 0, 14)
			Call Wait()
			Call Wait()
			'-----------------------------------------
			
			On Error GoTo 0
			Exit Sub
			
		End If
		
		If optRAMP.Checked = True Then
			
            ' Ramp mode accepts 0 to 255, so 255 minus the value always fits in a Byte.
            If (CDbl(txtSpf.Text) < 0) Or (CDbl(txtSpf.Text) > 255) Then
                Beep()
                txtSpf.Text = "**"
                Exit Sub
            End If
			
            Dim intFS As Short
            Dim IR() As Byte
			intFS = 255 - CDbl(txtSpf.Text)
            ' 1618 is 230 + 241 + 255 + 253 + 255 + 3 × 128.
            cs = VB.Hex(1618 + intFS + total)
            
            For intCount = 1 To VB.Len(cs)
                b(intCount) = VB.Mid(cs, intCount, 1)
            Next intCount
            
            checkSum()
            
            ReDim IR(13)
            IR(0) = 230
            IR(1) = 241
            IR(2) = 255
            IR(3) = 128
            IR(4) = 128
            IR(5) = 128
            IR(6) = t(1)
            IR(7) = t(2)
            IR(8) = t(3)
            IR(9) = 253
            IR(10) = 255
            IR(11) = intFS
            IR(12) = c(1)
            IR(13) = c(2)
			
			SerialPort1.Write(IR, 0, 14)
			Call Wait()
			Call Wait()
			
			On Error GoTo 0
			Exit Sub
			
		End If
		
DataErr: 
		Beep()
		txtSpf.Text = "**"
		txtSps.Text = "**"
		frmILT.Text = "DATA ERROR"
	End Sub
End Class
