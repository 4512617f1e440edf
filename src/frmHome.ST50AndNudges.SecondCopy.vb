' These frmHome handlers build fixed-layout command frames for a device on SerialPort1, read its
' replies into rcvBuf through ReadReply, and check the text boxes that feed those frames. Each
' frame holds command bytes, three address bytes, any data bytes and then c(1) and c(2). The c
' bytes are produced by checkSum() after the hex digits of a sum are copied into b(). The shared
' state (t, c, b, cs, total, rcvBuf, intCount) is form-level, so one frame must be fully built
' before the next one starts. portsCB sets up the port, and txtST30Addr turns a typed address into
' the txtAddress form that GetPP_ST50 checks.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmHome
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only a complete 6-character entry is converted; shorter text just clears optSingle and runs
    ''' DISABLE(). tt(1..6) and tt(7..12) both get the ASCII codes of the typed characters in their
    ''' original case.
    ''' </summary>
    Private Sub txtST30Addr_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtST30Addr.TextChanged
        If Len(txtST30Addr.Text) < 6 Then optSingle.Checked = False
        DISABLE()
        If Len(txtST30Addr.Text) = 6 Then
            cmdGS.Enabled = True : cmdSS.Enabled = True : cmdCS.Enabled = True
            txtST30Addr.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(WHITE))
            strManInput = ""
            For intCount = 1 To 6
                strAddrSing(intCount) = UCase(Mid(txtST30Addr.Text, intCount, 1))
                tt(intCount) = CShort(Asc(Mid(txtST30Addr.Text, intCount, 1)))
                tt(intCount + 6) = CShort(Asc(Mid(txtST30Addr.Text, intCount, 1)))
                strManInput = strManInput + strAddrSing(intCount)
            Next intCount
            ' Writing the upper-cased text back raises TextChanged again when the case changed, so
            ' the conversion below runs in that nested call too.
            txtST30Addr.Text = strManInput
            'create Hex Equiv.
            tt(1) = tt(8)
            ' Swaps the two characters inside each pair: characters 2,1,4,3,6,5 end up in
            ' tt(1..6).
            tt(2) = tt(7)
            tt(3) = tt(10)
            tt(4) = tt(9)
            tt(5) = tt(12)
            tt(6) = tt(11)
            strManInput = ""
            ' Reading backwards reverses the pair order, and each digit maps to 15 minus its
            ' value, which inverts every bit of each byte. For example, "123456" becomes "A9CBED".
            For intCount = 6 To 1 Step -1
                Select Case tt(intCount)
                    Case Is = Asc("0") : strManInput = strManInput & "F"
                    Case Is = Asc("1") : strManInput = strManInput & "E"
                    Case Is = Asc("2") : strManInput = strManInput & "D"
                    Case Is = Asc("3") : strManInput = strManInput & "C"
                    Case Is = Asc("4") : strManInput = strManInput & "B"
                    Case Is = Asc("5") : strManInput = strManInput & "A"
                    Case Is = Asc("6") : strManInput = strManInput & "9"
                    Case Is = Asc("7") : strManInput = strManInput & "8"
                    Case Is = Asc("8") : strManInput = strManInput & "7"
                    Case Is = Asc("9") : strManInput = strManInput & "6"
                    Case Asc("A"), Asc("a") : strManInput = strManInput & "5"
                    Case Asc("B"), Asc("b") : strManInput = strManInput & "4"
                    Case Asc("C"), Asc("c") : strManInput = strManInput & "3"
                    Case Asc("D"), Asc("d") : strManInput = strManInput & "2"
                    Case Asc("E"), Asc("e") : strManInput = strManInput & "1"
                    Case Asc("F"), Asc("f") : strManInput = strManInput & "0"
                    ' Any non-hex character stops the conversion and leaves txtAddress unchanged.
                    Case Else
                        txtST30Addr.Text = "ERROR!"
                        txtST30Addr.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(RED))
                        Beep()
                        Exit Sub
                End Select
            Next intCount
            txtAddress.Text = strManInput

        End If
    End Sub

    ''' <summary>
    ''' Reads two 16-bit counts from the addressed unit, each with its own request and reply. Group
    ''' mode and the all-zero address "000000" stop before anything is sent.
    ''' </summary>
    Public Sub GetPP_ST50()
        On Error GoTo PPERR

        SerialPort1.DiscardInBuffer()
        lblEPu.Text = ""
        If optGroup.Checked = True Then
            Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        Else
            ' Both statements after Then belong to the single-line If, so the button is only
            ' disabled when the method exits here.
            If txtAddress.Text = "000000" Then cmdGetPs.Enabled = False : Exit Sub
            cmdGetPs.Enabled = True : lblError.Text = ""
        End If
        strET = "limit"
        ' &H451 is the sum of the constant frame bytes DE+F4+FF+80+80+80, and total supplies the
        ' rest of the checksum sum.
        cs = Hex(&H451 + total) : For intCount = 1 To Len(cs) : b(intCount) = Mid(cs, intCount, 1) : Next intCount : checkSum()
        SerialPort1.Write(New Byte() {&HDE, &HF4, &HFF, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}, 0, 11)

        Wait() : Wait() : Wait() : Wait()
        SerialPort1.ReadTimeout = 200
        ReadReply(15)
        limitl = rcvBuf(11)
        ' The reply holds an inverted 16-bit value, low byte first. With low F0h and high FFh the
        ' result is 65535-65280-240 = 15.
        limith = rcvBuf(12) : limith = limith * 256 : limith = 65535 - limith - limitl
        txtPulseCount(1).Text = limith

        ' &H466 is 451h plus 15h, the difference between F3 and DE in the first byte.
        cs = Hex(&H466 + total) : For intCount = 1 To Len(cs) : b(intCount) = Mid(cs, intCount, 1) : Next intCount : checkSum()
        SerialPort1.Write(New Byte() {&HF3, &HF4, &HFF, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}, 0, 11)

        Wait() : Wait() : Wait() : Wait()
        SerialPort1.ReadTimeout = 200
        ReadReply(16)
        pulsel = rcvBuf(9)
        pulseh = rcvBuf(10) : pulseh = pulseh * 256 : pulseh = 65535 - pulseh - pulsel
        txtPulseCount(0).Text = pulseh
        ' A reply of two zero bytes decodes to 65535, which is shown as "No Limits".
        If pulseh = 65535 Then
            lblEPu.Text = "No Limits"
        End If

' Reached both on an error and by falling through, so the cursor is always reset.
PPERR:    Cursor = System.Windows.Forms.Cursors.Default
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Requests the 16 intermediate-position values one after another and fills txtIP(0..15). A
    ''' non-empty entry in rcvBuf does not prove that a reply arrived.
    ''' </summary>
    Public Sub GetIPsST50()
        lblEIP.Text = ""
        ' Errors do not stop the loop (Open fails on a port that is already open), but a reply
        ' that does not come ends in IPSERR instead of filling the box from old bytes.
        On Error Resume Next

        lblError.Text = ""
        Dim arrPos() As Short, intCsBase As Short, ipLow, ipValue As Double
        ' One position byte per intermediate slot. Each is one below the last, and intCsBase drops by
        ' one on each pass, so the checksum base follows the position byte.
        arrPos = New Short(15) {&HFE, &HFD, &HFC, &HFB, &HFA, &HF9, &HF8, &HF7, &HF6, &HF5, &HF4, &HF3, &HF2, &HF1, &HF0, &HEF}
        ' &H54A is DA+F3+FF+80+80+80+FE, the constant bytes of the first request.
        intCsBase = &H54A
        For j = 0 To 15
            SerialPort1.Open()

            cs = Hex(intCsBase + total) : For intCount = 1 To Len(cs) : b(intCount) = Mid(cs, intCount, 1) : Next intCount : checkSum()
            SerialPort1.Write(New Byte() {&HDA, &HF3, &HFF, &H80, &H80, &H80, t(1), t(2), t(3), arrPos(j), c(1), c(2)}, 0, 12)
            Wait() : Wait()
            SerialPort1.ReadTimeout = 200

            Err.Clear()
            ReadReply(15)
            If Err.Number <> 0 Then GoTo IPSERR
            ' Decoded in the same way as the counts in GetPP_ST50. 65535 means the slot is empty
            ' and is shown as "None".
            ipLow = rcvBuf(10) : ipValue = rcvBuf(11) : ipValue = ipValue * 256 : ipValue = 65535 - ipValue - ipLow
            If ipValue <> 65535 Then
                txtIP(CShort(j)).Text = ipValue
            Else
                txtIP(CShort(j)).Text = "None"
            End If
            intCsBase = intCsBase - 1
        Next j


        Cursor = System.Windows.Forms.Cursors.Default
        ' intData counts failed runs and is reset only after all 16 slots succeed.
        intData = 0
        On Error GoTo 0
        Exit Sub

IPSERR:
        Beep()
        Beep()
        intData = intData + 1
        lblEIP.Text = "Error"
        Cursor = System.Windows.Forms.Cursors.Default
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Choosing a port applies 4800 baud, 8 data bits, odd parity, one stop bit and no handshake,
    ''' and marks the link as not connected. Any exception from these settings only beeps.
    ''' </summary>
    Private Sub portsCB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles portsCB.SelectedIndexChanged
        Try

            SerialPort1.PortName = portsCB.Text
            SerialPort1.BaudRate = 4800
            SerialPort1.Parity = IO.Ports.Parity.Odd
            SerialPort1.StopBits = IO.Ports.StopBits.One
            SerialPort1.DataBits = 8
            SerialPort1.Handshake = IO.Ports.Handshake.None

            cmdCONNECT.Enabled = True

            blnConnected = False

        Catch ex As Exception

            Beep()

        End Try

    End Sub

    ''' <summary>
    ''' Out-of-range text is replaced by "**". That change raises the event again, CDbl("**") fails,
    ''' and the handler sets "1". So "20" ends as "1" after two beeps, and empty text also becomes
    ''' "1".
    ''' </summary>
    Private Sub txtIPI_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPI.TextChanged
        On Error GoTo TIPIERR
        If CDbl(txtIPI.Text) < 1 Or CDbl(txtIPI.Text) > 16 Then : Beep() : txtIPI.Text = "**"
        End If
        Exit Sub
TIPIERR:    Beep() : txtIPI.Text = "1" : Exit Sub
    End Sub

    ''' <summary>
    ''' Values above 100 and non-numeric text both end as "**". The nested event fails on "**", and
    ''' re-setting the same text raises no further event.
    ''' </summary>
    Private Sub txtIPP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPP.TextChanged
        On Error GoTo TIPPERR
        If CDbl(txtIPP.Text) > 100 Then : Beep() : txtIPP.Text = "**"
        End If
        Exit Sub
TIPPERR:    Beep() : txtIPP.Text = "**" : Exit Sub
    End Sub

    ''' <summary>
    ''' Sends the step count from txtNLS with FF as the direction byte. Group mode uses the v()
    ''' address and FF FF FF in the t slots, while single mode sends 80 80 80 and the existing t
    ''' bytes.
    ''' </summary>
    Private Sub cmdNLD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNLD.Click
        Dim cn As Double
        Dim strHex As String
        If optGroup.Checked = True Then
            intAH = v(1) : intAM = v(2) : intAL = v(3)
            t(1) = &HFF : t(2) = &HFF : t(3) = &HFF
        Else
            intAH = &H80 : intAM = &H80 : intAL = &H80
        End If

        cn = Val(txtNLS.Text)
        ' The frame carries 255 minus the step count. For 100 steps, 255-100 = 155 = "9B", so
        ' intIPa holds 9 and 11 and ipLb becomes 9*16+11 = 155.
        cn = 255 - cn : cs = Hex(cn).PadLeft(2, "0"c)
        For intCount = 1 To 2
            strHex = Mid(cs, intCount, 1)
            Select Case strHex
                Case Is = "F" : intIPa(intCount) = 15
                Case Is = "E" : intIPa(intCount) = 14
                Case Is = "D" : intIPa(intCount) = 13
                Case Is = "C" : intIPa(intCount) = 12
                Case Is = "B" : intIPa(intCount) = 11
                Case Is = "A" : intIPa(intCount) = 10
                Case Is = "9" : intIPa(intCount) = 9
                Case Is = "8" : intIPa(intCount) = 8
                Case Is = "7" : intIPa(intCount) = 7
                Case Is = "6" : intIPa(intCount) = 6
                Case Is = "5" : intIPa(intCount) = 5
                Case Is = "4" : intIPa(intCount) = 4
                Case Is = "3" : intIPa(intCount) = 3
                Case Is = "2" : intIPa(intCount) = 2
                Case Is = "1" : intIPa(intCount) = 1
                Case Is = "0" : intIPa(intCount) = 0
                Case Else
            End Select
        Next
        ipLb = intIPa(1) * 16 : ipLb = ipLb + intIPa(2)
        ' &H66C is FE+F1+FF+80+80+80+FF+FF. The group base &H7E9 replaces the three 80h with three
        ' FFh (66Ch-180h+2FDh).
        cs = Hex(&H66C + ipLb + total)
        If optGroup.Checked = True Then
            cs = Hex(&H7E9 + ipHb + ipLb + Totalg)
        End If
        For intCount = 1 To Len(cs) : b(intCount) = Mid(cs, intCount, 1) : Next intCount : checkSum()
        SerialPort1.Write(New Byte() {&HFE, &HF1, &HFF, intAH, intAM, intAL, t(1), t(2), t(3), &HFF, ipLb, &HFF, c(1), c(2)}, 0, 14)
        ' The limit timer is armed for 10 ms per step plus one second, so 100 steps gives 2000 ms.
        tmrLIMIT.Interval = (Val(txtNLS.Text) * 10) + 1000
        tmrLIMIT.Enabled = True
    End Sub

    ''' <summary>
    ''' Identical to cmdNLD except for the FE direction byte, which is why both checksum bases are
    ''' one lower.
    ''' </summary>
    Private Sub cmdNLU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNLU.Click
        Dim cn As Double
        Dim strHex As String
        If optGroup.Checked = True Then
            intAH = v(1) : intAM = v(2) : intAL = v(3)
            t(1) = &HFF : t(2) = &HFF : t(3) = &HFF
        Else
            intAH = &H80 : intAM = &H80 : intAL = &H80
        End If
        cn = Val(txtNLS.Text)
        cn = 255 - cn : cs = Hex(cn).PadLeft(2, "0"c)
        For intCount = 1 To 2
            strHex = Mid(cs, intCount, 1)
            Select Case strHex
                Case Is = "F" : intIPa(intCount) = 15
                Case Is = "E" : intIPa(intCount) = 14
                Case Is = "D" : intIPa(intCount) = 13
                Case Is = "C" : intIPa(intCount) = 12
                Case Is = "B" : intIPa(intCount) = 11
                Case Is = "A" : intIPa(intCount) = 10
                Case Is = "9" : intIPa(intCount) = 9
                Case Is = "8" : intIPa(intCount) = 8
                Case Is = "7" : intIPa(intCount) = 7
                Case Is = "6" : intIPa(intCount) = 6
                Case Is = "5" : intIPa(intCount) = 5
                Case Is = "4" : intIPa(intCount) = 4
                Case Is = "3" : intIPa(intCount) = 3
                Case Is = "2" : intIPa(intCount) = 2
                Case Is = "1" : intIPa(intCount) = 1
                Case Is = "0" : intIPa(intCount) = 0
                Case Else
            End Select
        Next
        ipLb = intIPa(1) * 16 : ipLb = ipLb + intIPa(2)
        cs = Hex(&H66B + ipLb + total)
        If optGroup.Checked = True Then
            cs = Hex(&H7E8 + ipHb + ipLb + Totalg)
        End If
        For intCount = 1 To Len(cs) : b(intCount) = Mid(cs, intCount, 1) : Next intCount : checkSum()
        SerialPort1.Write(New Byte() {&HFE, &HF1, &HFF, intAH, intAM, intAL, t(1), t(2), t(3), &HFE, ipLb, &HFF, c(1), c(2)}, 0, 14)
        tmrLIMIT.Interval = (Val(txtNLS.Text) * 10) + 1000
        tmrLIMIT.Enabled = True
    End Sub

    ''' <summary>
    ''' Text that is empty or not a number jumps to NLS_ERR. Empty text is left as it is, and any
    ''' other non-numeric text becomes "10".
    ''' </summary>
    Private Sub txtNLS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNLS.TextChanged
        On Error GoTo NLS_ERR
        If CDbl(txtNLS.Text) < 10 Then lblError.Text = "Enter a number 10 or greater" : Exit Sub
        If txtNLS.Text > 255 Then lblError.Text = "Enter a number less than 255" : Exit Sub
        lblError.Text = ""
        Exit Sub
NLS_ERR:    If txtNLS.Text = "" Then Exit Sub
        If txtNLS.Text = "0" Then Exit Sub
        If txtNLS.Text = "1" Then Exit Sub
        Beep()
        ' Setting "10" re-runs this handler, which clears lblError. The message is therefore set
        ' only afterwards so that it stays visible.
        txtNLS.Text = "10"
        lblError.Text = "Enter a number, 10 - 255"
    End Sub

    ''' <summary>
    ''' In ramp mode the second speed box is hidden and txtSpf accepts three characters as a ramp
    ''' time instead of a two-character roll speed.
    ''' </summary>
    Private Sub optRAMP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRAMP.CheckedChanged

        If optRAMP.Checked = True Then
            txtSps.Visible = False : Label16.Visible = False
            Label15.Text = "Ramp Time"
            txtSpf.MaxLength = 3

        Else
            txtSps.Visible = True : Label16.Visible = True
            Label15.Text = "Roll Speed"
            txtSpf.MaxLength = 2

        End If
    End Sub
End Class
