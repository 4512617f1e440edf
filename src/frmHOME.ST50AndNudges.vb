' Converts a six-character hex address typed by the user into a reordered, digit-complemented
' form, and sends fixed-layout serial commands for reading counts and for nudge moves. It also
' sets up the serial port, checks numeric input boxes, and switches the roll/ramp labels. Every
' command is built the same way: the hex digits of a base number plus total (or Totalg in group
' mode) go into b, checkSum runs, and c(1) and c(2) close the byte array. The bytes in t fill the
' three slots after the fixed header. Replies are read with ReadReply into rcvBuf, and each 16-bit
' value is decoded as 65535 minus (high*256 + low).
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO.Ports
Partial Friend Class frmHOME
	Inherits System.Windows.Forms.Form

	'-------------------ST50---------------------------------

  '-------------------ST50---------------------------------

  Private Sub txtST30Addr_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtST30Addr.TextChanged
    ' Any length other than six leaves the command buttons to DISABLE and skips the conversion
    ' below.
    If VB.Len(txtST30Addr.Text) < 6 Then optSingle.Checked = False
    DISABLE()
    If VB.Len(txtST30Addr.Text) = 6 Then
      cmdGS.Enabled = True
      cmdSS.Enabled = True
      cmdCS.Enabled = True
      txtST30Addr.BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
      strManInput = ""
      ' tt(1..6) and tt(7..12) both take the character codes, so the second half still holds the
      ' original order while the first half is rewritten.
      For intCount = 1 To 6
        strAddrSing(intCount) = UCase(VB.Mid(txtST30Addr.Text, intCount, 1))
        tt(intCount) = CShort(Asc(VB.Mid(txtST30Addr.Text, intCount, 1)))
        tt(intCount + 6) = CShort(Asc(VB.Mid(txtST30Addr.Text, intCount, 1)))
        strManInput = strManInput & strAddrSing(intCount)
      Next intCount

      ' Writes the uppercased text back, so lowercase input appears in capitals.
      txtST30Addr.Text = strManInput

      ' Swaps each pair of characters. Afterwards tt(1..6) holds characters 2,1,4,3,6,5.
      tt(1) = tt(8)
      tt(2) = tt(7)
      tt(3) = tt(10)
      tt(4) = tt(9)
      tt(5) = tt(12)
      tt(6) = tt(11)
      strManInput = ""

      ' Reading from tt(6) back to tt(1) emits characters 5,6,3,4,1,2, and each hex digit becomes
      ' 15 minus its value. Example: "123456" becomes A9CBED.
      For intCount = 6 To 1 Step -1
        Select Case tt(intCount)
          Case "48"
            strManInput = strManInput & "F"
          Case "49"
            strManInput = strManInput & "E"
          Case "50"
            strManInput = strManInput & "D"
          Case "51"
            strManInput = strManInput & "C"
          Case "52"
            strManInput = strManInput & "B"
          Case "53"
            strManInput = strManInput & "A"
          Case "54"
            strManInput = strManInput & "9"
          Case "55"
            strManInput = strManInput & "8"
          Case "56"
            strManInput = strManInput & "7"
          Case "57"
            strManInput = strManInput & "6"
          Case "65", "97"
            strManInput = strManInput & "5"
          Case "66", "98"
            strManInput = strManInput & "4"
          Case "67", "99"
            strManInput = strManInput & "3"
          Case "68", "100"
            strManInput = strManInput & "2"
          Case "69", "101"
            strManInput = strManInput & "1"
          Case "70", "102"
            strManInput = strManInput & "0"
          ' Any character that is not 0-9, A-F or a-f stops the conversion, so txtAddress keeps
          ' its previous value.
          Case Else
            Me.txtST30Addr.Text = "ERROR!"
            Me.txtST30Addr.BackColor = System.Drawing.ColorTranslator.FromOle(RED)
            Beep()
            Exit Sub
        End Select
      Next intCount

      txtAddress.Text = strManInput
    End If
  End Sub
  Public Sub GetPP_ST50()
    On Error GoTo PPERR
    SerialPort1.DiscardInBuffer()
    lblEPu.Text = ""
    ' Group mode has no per-unit count to read, so only the cursor is restored.
    If optGroup.Checked Then
      Me.Cursor = System.Windows.Forms.Cursors.Default
      Exit Sub
    End If

    ' An all-zero address disables the read button and sends nothing.
    If txtAddress.Text = "000000" Then
      cmdGetPs.Enabled = False
      Exit Sub
    Else
      cmdGetPs.Enabled = True
    End If

    lblError.Text = ""
    strET = "limit"
    ' The checksum base 1105 belongs to this first command (header 222). The second command uses
    ' 1126 with header 243.
    cs = Hex(1105 + total)
    For intCount = 1 To VB.Len(cs)
      b(intCount) = VB.Mid(cs, intCount, 1)
    Next intCount
    checkSum()


    Dim Command1(10) As Byte
    Command1(0) = 222
    Command1(1) = 244
    Command1(2) = 255
    Command1(3) = 128
    Command1(4) = 128
    Command1(5) = 128
    Command1(6) = t(1)
    Command1(7) = t(2)
    Command1(8) = t(3)
    Command1(9) = c(1)
    Command1(10) = c(2)

    SerialPort1.Write(Command1, 0, 11)
    Wait()
    Wait()
    Wait()
    Wait()
    ' A timeout jumps to PPERR, which only restores the cursor. Any box not yet written
    ' keeps its previous text.
    SerialPort1.ReadTimeout = 200
    ReadReply(15)

    ' The value is stored inverted. For example, rcvBuf(11)=52 and rcvBuf(12)=255 give
    ' 65535-65280-52 = 203.
    limitl = rcvBuf(11) 'Add limit++++++++
    limith = rcvBuf(12)
    limith = limith * 256
    limith = 65535 - limith - limitl
    txtPulseCount(1).Text = CStr(limith)

    cs = Hex(1126 + total)
    For intCount = 1 To VB.Len(cs)
      b(intCount) = VB.Mid(cs, intCount, 1)
    Next intCount
    checkSum()

    Dim Command2(10) As Byte
    Command2(0) = 243
    Command2(1) = 244
    Command2(2) = 255
    Command2(3) = 128
    Command2(4) = 128
    Command2(5) = 128
    Command2(6) = t(1)
    Command2(7) = t(2)
    Command2(8) = t(3)
    Command2(9) = c(1)
    Command2(10) = c(2)

    SerialPort1.Write(Command2, 0, 11)
    Wait()
    Wait()
    Wait()
    Wait()
    SerialPort1.ReadTimeout = 200
    ReadReply(16)

    pulsel = rcvBuf(9)
    pulseh = rcvBuf(10)
    pulseh = pulseh * 256
    pulseh = 65535 - pulseh - pulsel


    txtPulseCount(0).Text = CStr(pulseh)
    ' 65535 can only come from two zero reply bytes.
    If pulseh = 65535 Then
      lblEPu.Text = "No Limits"
    End If
PPERR:
    Me.Cursor = System.Windows.Forms.Cursors.Default
    On Error GoTo 0
  End Sub
  ''' <summary>
  ''' Queries sixteen indexes in turn. Index j sends selector byte 254-j with checksum base 1354-j,
  ''' and the inverted reply value goes into txtIP(j), with 65535 shown as "None". A failed read
  ''' stops the loop, beeps, shows "Error" and adds one to intData. A full pass resets intData to 0.
  ''' </summary>
  Public Sub GetIPsST50()
    lblEIP.Text = ""
    ' With Resume Next, a failed step does not stop the loop (Open fails on a port that is
    ' already open), but a reply that does not come ends in IPSERR instead of filling the box
    ' from whatever rcvBuf already holds.
    On Error Resume Next
    lblError.Text = ""
    Dim pulseh As Double
    Dim ipL As Double
    Dim px(15) As Short
    px(0) = 254
    px(1) = 253
    px(2) = 252
    px(3) = 251
    px(4) = 250
    px(5) = 249
    px(6) = 248
    px(7) = 247
    px(8) = 246
    px(9) = 245
    px(10) = 244
    px(11) = 243
    px(12) = 242
    px(13) = 241
    px(14) = 240
    px(15) = 239
    Dim intCsBase As Short
    intCsBase = 1354
    For j = 0 To 15
      SerialPort1.Open()
      cs = Hex(intCsBase + total)
      For intCount = 1 To VB.Len(cs)
        b(intCount) = VB.Mid(cs, intCount, 1)
      Next intCount

      checkSum()

      Dim Command(11) As Byte
      Command(0) = 218
      Command(1) = 243
      Command(2) = 255
      Command(3) = 128
      Command(4) = 128
      Command(5) = 128
      Command(6) = t(1)
      Command(7) = t(2)
      Command(8) = t(3)
      Command(9) = px(j)
      Command(10) = c(1)
      Command(11) = c(2)

      SerialPort1.Write(Command, 0, 12)
      Wait()
      Wait()
      SerialPort1.ReadTimeout = 200
      Err.Clear()
      ReadReply(15)
      ' Err is cleared just before the read, so only a failure of ReadReply itself leads here.
      If Err.Number <> 0 Then GoTo IPSERR
      ipL = rcvBuf(10)
      pulseh = rcvBuf(11)
      pulseh = pulseh * 256
      ' Uses the same inversion as the pulse reads. Reply bytes 10 and 11 hold low and high.
      pulseh = 65535 - pulseh - ipL
      If pulseh <> 65535 Then
        txtIP(CShort(j)).Text = CStr(pulseh)
      Else
        txtIP(CShort(j)).Text = "None"
      End If
      intCsBase = intCsBase - 1
    Next j
    Me.Cursor = System.Windows.Forms.Cursors.Default
    intData = 0
    On Error GoTo 0
    Exit Sub

IPSERR:
    Beep()
    Beep()
    intData = intData + 1
    lblEIP.Text = "Error"
    Me.Cursor = System.Windows.Forms.Cursors.Default
    On Error GoTo 0

  End Sub

	''' <summary>
	''' Applies 4800 baud, odd parity, 8 data bits and one stop bit to the chosen port name.
	''' Reconnecting is then required through cmdCONNECT.
	''' </summary>
	Private Sub portsCB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles portsCB.SelectedIndexChanged
		Dim ex As Exception
    Try
      SerialPort1.PortName = portsCB.Text
      SerialPort1.BaudRate = 4800
      SerialPort1.Parity = IO.Ports.Parity.Odd
      SerialPort1.StopBits = IO.Ports.StopBits.One
      SerialPort1.DataBits = 8
      SerialPort1.Handshake = IO.Ports.Handshake.None

      cmdCONNECT.Enabled = True
      blnConnected = False
    Catch ex
      Beep()
    End Try
	End Sub

	Private Sub txtIPI_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPI.TextChanged
    On Error GoTo TIPIERR
    ' Valid range is 1 to 16. An out-of-range value is replaced with "**", which raises this event
    ' again; that text fails CDbl, so the box ends at "1".
    If CDbl(txtIPI.Text) < 1 Or CDbl(txtIPI.Text) > 16 Then
      Beep()
      txtIPI.Text = "**"
    End If
    Exit Sub
TIPIERR:
    Beep()
    ' Non-numeric text, including empty text, resets to 1.
    txtIPI.Text = "1"
	End Sub

	Private Sub txtIPP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPP.TextChanged
    On Error GoTo TIPPERR
    ' Only an upper bound of 100 is checked. Non-numeric text also becomes "**".
    If CDbl(txtIPP.Text) > 100 Then
      Beep()
      txtIPP.Text = "**"
    End If
    Exit Sub
TIPPERR:
    Beep()
    txtIPP.Text = "**"
	End Sub

	''' <summary>
	''' Sends a nudge whose step value is 255 minus txtNLS. Group mode takes the header bytes from v
	''' and sets t to 255s; single mode uses 128s and leaves t as it is.
	''' </summary>
	Private Sub cmdNLD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNLD.Click
		Dim strHex As String
    Dim NLS As Double
    Dim NLF As Double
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

    NLS = Val(Me.txtNLS.Text)
    NLF = 255 - NLS
    ' Hex of the step is parsed back digit by digit, so ipLb ends equal to NLF for values 0-255.
    ' For example, NLS=100 gives NLF=155, then "9B", then 9*16+11 = 155.
    cs = Hex(NLF).PadLeft(2, "0"c)
    'usage: Hex(Expression)

    For intCount = 1 To 2
      strHex = VB.Mid(cs, intCount, 1)
      Select Case strHex
        Case "F"
          intIPa(intCount) = 15
        Case "E"
          intIPa(intCount) = 14
        Case "D"
          intIPa(intCount) = 13
        Case "C"
          intIPa(intCount) = 12
        Case "B"
          intIPa(intCount) = 11
        Case "A"
          intIPa(intCount) = 10
        Case "9"
          intIPa(intCount) = 9
        Case "8"
          intIPa(intCount) = 8
        Case "7"
          intIPa(intCount) = 7
        Case "6"
          intIPa(intCount) = 6
        Case "5"
          intIPa(intCount) = 5
        Case "4"
          intIPa(intCount) = 4
        Case "3"
          intIPa(intCount) = 3
        Case "2"
          intIPa(intCount) = 2
        Case "1"
          intIPa(intCount) = 1
        Case "0"
          intIPa(intCount) = 0
        Case Else
      End Select
    Next intCount
    ipLb = intIPa(1) * 16
    ipLb = ipLb + intIPa(2)
    ' Single mode uses total and base 1644; group mode replaces it with Totalg and base 2025.
    cs = Hex(1644 + ipLb + total)
    If optGroup.Checked Then
      cs = Hex(2025 + ipLb + Totalg)
    Else
    End If

    For intCount = 1 To VB.Len(cs)
      b(intCount) = VB.Mid(cs, intCount, 1)
    Next intCount
    checkSum()

    Dim Command(13) As Byte
    Command(0) = 254
    Command(1) = 241
    Command(2) = 255
    Command(3) = intAH
    Command(4) = intAM
    Command(5) = intAL
    Command(6) = t(1)
    Command(7) = t(2)
    Command(8) = t(3)
    ' This byte is 255 here and 254 in cmdNLU. Both checksum bases in cmdNLU are one lower to
    ' match.
    Command(9) = 255
    Command(10) = ipLb
    Command(11) = 255
    Command(12) = c(1)
    Command(13) = c(2)

    SerialPort1.Write(Command, 0, 14)
    ' Waits 10 ms per step unit plus one second. For example, 100 gives 2000 ms before tmrLIMIT
    ' fires.
    tmrLIMIT.Interval = (Val(txtNLS.Text) * 10) + 1000
    tmrLIMIT.Enabled = True

	End Sub

  ''' <summary>
  ''' Same as cmdNLD except for byte 9 (254) and the checksum bases 1643 and 2024.
  ''' </summary>
  Private Sub cmdNLU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNLU.Click
    Dim strHex As String
    Dim NLS As Double
    Dim NLF As Double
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

    NLS = Val(Me.txtNLS.Text)
    NLF = 255 - NLS
    cs = Hex(NLF).PadLeft(2, "0"c)
    'usage: Hex(Expression)

    For intCount = 1 To 2
      strHex = VB.Mid(cs, intCount, 1)
      Select Case strHex
        Case "F"
          intIPa(intCount) = 15
        Case "E"
          intIPa(intCount) = 14
        Case "D"
          intIPa(intCount) = 13
        Case "C"
          intIPa(intCount) = 12
        Case "B"
          intIPa(intCount) = 11
        Case "A"
          intIPa(intCount) = 10
        Case "9"
          intIPa(intCount) = 9
        Case "8"
          intIPa(intCount) = 8
        Case "7"
          intIPa(intCount) = 7
        Case "6"
          intIPa(intCount) = 6
        Case "5"
          intIPa(intCount) = 5
        Case "4"
          intIPa(intCount) = 4
        Case "3"
          intIPa(intCount) = 3
        Case "2"
          intIPa(intCount) = 2
        Case "1"
          intIPa(intCount) = 1
        Case "0"
          intIPa(intCount) = 0
        Case Else
      End Select
    Next intCount
    ipLb = intIPa(1) * 16
    ipLb = ipLb + intIPa(2)
    cs = Hex(1643 + ipLb + total)
    If optGroup.Checked Then
      cs = Hex(2024 + ipLb + Totalg)
    Else
    End If

    For intCount = 1 To VB.Len(cs)
      b(intCount) = VB.Mid(cs, intCount, 1)
    Next intCount
    checkSum()

    Dim Command(13) As Byte
    Command(0) = 254
    Command(1) = 241
    Command(2) = 255
    Command(3) = intAH
    Command(4) = intAM
    Command(5) = intAL
    Command(6) = t(1)
    Command(7) = t(2)
    Command(8) = t(3)
    Command(9) = 254
    Command(10) = ipLb
    Command(11) = 255
    Command(12) = c(1)
    Command(13) = c(2)

    SerialPort1.Write(Command, 0, 14)
    tmrLIMIT.Interval = (Val(Me.txtNLS.Text) * 10) + 1000
    tmrLIMIT.Enabled = True
  End Sub

  Private Sub txtNLS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNLS.TextChanged
    On Error GoTo NLS_ERR
    ' Out-of-range numbers only show a message; the text is kept, so cmdNLD and cmdNLU can still
    ' send it.
    If CDbl(Me.txtNLS.Text) < 10 Then
      lblError.Text = "Enter a number 10 or greater"
      Exit Sub
    End If
    If CDbl(Me.txtNLS.Text) > 255 Then
      lblError.Text = "Enter a number less than 255"
      Exit Sub
    End If
    lblError.Text = ""
    Exit Sub
NLS_ERR:
    ' Empty text fails CDbl and is left alone, so the box can be cleared while typing.
    If Me.txtNLS.Text = "" Then Exit Sub
    If Me.txtNLS.Text = "0" Then Exit Sub
    If Me.txtNLS.Text = "1" Then Exit Sub
    Beep()
    ' Other non-numeric text is replaced with the minimum, 10.
    Me.txtNLS.Text = "10"
    lblError.Text = "Enter a number, 10 - 255"
    Exit Sub
  End Sub

	Private Sub optRAMP_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optRAMP.CheckedChanged

		' Ramp mode hides the second speed box and lets txtSpf take three digits for a ramp time.
		' Roll mode limits it to two.
		If optRAMP.Checked = True Then
			txtSps.Visible = False
			Label16.Visible = False
			Label15.Text = "Ramp Time"
			txtSpf.MaxLength = 3
		Else
			txtSps.Visible = True
			Label16.Visible = True
			Label15.Text = "Roll Speed"
			txtSpf.MaxLength = 2
		End If
	End Sub

End Class
