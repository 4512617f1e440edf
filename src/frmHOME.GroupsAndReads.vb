' Button handlers on the home form that talk to a motor controller over SerialPort1. The handlers
' that send build a telegram from fixed header bytes, three address bytes, the t bytes and two
' checksum bytes, then write it. For reads they wait, pull a reply into rcvBuf through ReadReply
' and show decoded values in text boxes. The checksum input is always a base equal to the sum of
' the telegram's fixed bytes plus total (Totalg in group mode); it is split into hex digits in b,
' checkSum is called, and c(1), c(2) go last. Several handlers switch group boxes 7 to 15 between
' a wide 11-character layout and a 6-character one.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Class frmHOME
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads five blocks of values in turn, each with its own request byte, and fills boxes 7 and
    ''' 11 to 15, with n/a in boxes 8 to 10. Any failure, such as a read timeout, jumps to cmd_err,
    ''' which beeps twice and leaves the boxes filled so far as they are.
    ''' </summary>
    Private Sub cmdLSU_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim Y As Object
        On Error GoTo cmd_err
        l1.Visible = True
        l2.Visible = True
        l3.Visible = True
        l4.Visible = True
        l5.Visible = True
        l6.Visible = True
        l7.Visible = True
        l8.Visible = True
        l9.Visible = True
        Dim u1(), u2(), u3(), u4(), u5() As Byte
        ' Widens boxes 7 to 15 and allows 11 characters so the 10-digit value from the first read
        ' fits; cmdGAC, cmdGetAddress and cmdGetga set them back to 6 characters.
        For Y = 7 To 15 Step 1
            txtGroupAddr(Y).Left = VB6.TwipsToPixelsX(200)
            txtGroupAddr(Y).MaxLength = 11
            txtGroupAddr(Y).Width = VB6.TwipsToPixelsX(1200)
        Next Y
        lblError.Text = ""
        ' Stale bytes are dropped so the reply read below belongs to this request.
        SerialPort1.DiscardInBuffer()
        ' 955 is the sum of u1's six fixed leading bytes (79 + 244 + 248 + 128 + 128 + 128); the
        ' later bases 952, 951, 950 and 949 drop by the same amounts as the first byte does, from
        ' &H4F down to &H49.
        cs = Hex(955 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        u1 = New Byte() {&H4FS, &HF4S, &HF8S, &H80S, &H80S, &H80S, CByte(t(1)), CByte(t(2)), CByte(t(3)), CByte(c(1)), CByte(c(2))}
        SerialPort1.Write(u1, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        ' ReadReply throws TimeoutException if the reply is not in within 200 ms; that leaves
        ' through cmd_err. The four Wait calls before it give the motor time to answer.
        SerialPort1.ReadTimeout = 200
        ReadReply(15)
        ' Bytes 9 to 12 form a 32-bit little-endian value and the box shows its complement. For
        ' example bytes FE FF FF FF add up to 4294967294, so 1 is shown.
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = limith * 256
        limitr = rcvBuf(11)
        limitr = limitr * 65536
        limit32 = rcvBuf(12)
        limit32 = limit32 * 16777216
        txtGroupAddr(7).Text = CStr(4294967295 - limit32 - limith - limitr - limitl)
        cs = Hex(952 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        u2 = New Byte() {&H4CS, &HF4S, &HF8S, &H80S, &H80S, &H80S, CByte(t(1)), CByte(t(2)), CByte(t(3)), CByte(c(1)), CByte(c(2))}
        SerialPort1.Write(u2, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ReadReply(15)
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = limith * 256
        ' Bytes 9 and 10 are a 16-bit little-endian value shown as its complement: bytes F3 FF
        ' give 65535 - 65280 - 243 = 12.
        txtGroupAddr(11).Text = CStr(&HFFFF - limith - limitl)
        limitr = rcvBuf(11)
        limit32 = rcvBuf(12)
        limit32 = limit32 * 256
        ' Here byte 12 is the high byte and byte 11 the low one.
        txtGroupAddr(12).Text = CStr(&HFFFF - limitr - limit32)
        cs = Hex(951 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        u3 = New Byte() {&H4BS, &HF4S, &HF8S, &H80S, &H80S, &H80S, CByte(t(1)), CByte(t(2)), CByte(t(3)), CByte(c(1)), CByte(c(2))}
        SerialPort1.Write(u3, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ' The last three requests read 13 bytes rather than 15 and use only bytes 9 and 10.
        ReadReply(13)
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = limith * 256
        txtGroupAddr(13).Text = CStr(&HFFFF - limith - limitl)
        cs = Hex(950 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        u4 = New Byte() {&H4AS, &HF4S, &HF8S, &H80S, &H80S, &H80S, CByte(t(1)), CByte(t(2)), CByte(t(3)), CByte(c(1)), CByte(c(2))}
        SerialPort1.Write(u4, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ReadReply(13)
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = limith * 256
        txtGroupAddr(14).Text = CStr(&HFFFF - limith - limitl)
        cs = Hex(949 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        u5 = New Byte() {&H49S, &HF4S, &HF8S, &H80S, &H80S, &H80S, CByte(t(1)), CByte(t(2)), CByte(t(3)), CByte(c(1)), CByte(c(2))}
        SerialPort1.Write(u5, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ReadReply(13)
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = limith * 256
        txtGroupAddr(15).Text = CStr(&HFFFF - limith - limitl)
        txtGroupAddr(8).Text = "n/a"
        txtGroupAddr(9).Text = "n/a"
        txtGroupAddr(10).Text = "n/a"
        Exit Sub
cmd_err:
        Beep()
        Beep()
	End Sub
    ''' <summary>
    ''' Sends one 15-byte telegram carrying the duration from txtPD and starts tmrLIMIT; no reply is
    ''' read here.
    ''' </summary>
    Private Sub cmdDMS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDMS.Click
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Group mode takes the address from v(1) to v(3) and puts 255 in all three t bytes; single
        ' mode puts 128 in the three address bytes and leaves t as it is.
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
        Dim dblPD As Double
        Dim strHex As String
        dblPD = Val(txtPD.Text)
        ' The duration is sent inverted. For example, txtPD = 100 gives 65435 = FF9B, so ipHb =
        ' 255 and ipLb = 155, sent low byte first. The hex text is padded to the four digits the
        ' loop reads, so inputs above 61439 keep their leading zeros.
        dblPD = 65535 - dblPD
        cs = Microsoft.VisualBasic.Right("000" & Hex(dblPD), 4)
        ' Each hex digit becomes its nibble value in intIPa(1) to intIPa(4), high digit first; Hex
        ' returns upper-case letters, which is what the chain compares against.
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
            End If
        Next intCount
        ' Digits 1 and 2 make the high byte and digits 3 and 4 the low byte, each as first digit *
        ' 16 + second digit.
        ipHb = intIPa(1) * 16
        ipHb = ipHb + intIPa(2)
        ipLb = intIPa(3) * 16
        ipLb = ipLb + intIPa(4)
        ' 1623 is the fixed byte sum with the address bytes at 128 (238 + 240 + 255 + 384 + 251 +
        ' 255). The group base 2004 drops that 384 and adds 765 for the three t bytes at 255, with
        ' Totalg in place of total.
        cs = Hex(1623 + ipHb + ipLb + total)
        If optGroup.Checked = True Then
            cs = Hex(2004 + ipHb + ipLb + Totalg)
        End If
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        Dim sendTel() As Byte
        sendTel = New Byte() {&HEES, &HF0S, &HFFS, CByte(intAH), CByte(intAM), CByte(intAL), CByte(t(1)), CByte(t(2)), CByte(t(3)), &HFBS, &HFFS, CByte(ipLb), CByte(ipHb), CByte(c(1)), CByte(c(2))}
        SerialPort1.Write(sendTel, 0, 15)
        ' The interval uses the duration as typed, not the inverted value: txtPD = 100 gives 100 *
        ' 10 + 2000 = 3000 ms.
        tmrLIMIT.Interval = (Val(txtPD.Text) * 10) + 2000
        tmrLIMIT.Enabled = True
    End Sub
	''' <summary>
	''' After confirmation, sends a 12-byte erase telegram, waits four Wait periods without reading
	''' a reply, then calls GetGroupAddress to show the result.
	''' </summary>
	Private Sub cmdEG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEG.Click
        Dim response As Short = 0
        Dim EG() As Byte
        Beep()
        response = MsgBox("*** CAUTION***, ERASE ALL GROUP ADDRESSES?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question)
        ' Any answer but Cancel goes on to erase.
        If response = MsgBoxResult.Cancel Then
            Exit Sub
        End If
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
        ' 1360 is the fixed byte sum with the address bytes at 128 (224 + 243 + 255 + 384 + 254);
        ' the group base 1741 swaps that 384 for 765, the three t bytes at 255.
        cs = Hex(1360 + total)
        If optGroup.Checked = True Then
            cs = Hex(1741 + Totalg)
        End If
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        EG = New Byte() {&HE0S, &HF3S, &HFFS, CByte(intAH), CByte(intAM), CByte(intAL), CByte(t(1)), CByte(t(2)), CByte(t(3)), &HFES, CByte(c(1)), CByte(c(2))}
        SerialPort1.Write(EG, 0, 12)
        Wait()
        Wait()
        Wait()
        Wait()
        GetGroupAddress()
        Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	''' <summary>
	''' Puts boxes 7 to 15 back in the 6-character layout, hides l1 to l9 and fills all sixteen
	''' group boxes with FFFFFF, so the clearing in the first loop is overwritten straight away.
	''' Nothing is sent to the port.
	''' </summary>
	Private Sub cmdGAC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGAC.Click
        Dim X As Object
        For X = 7 To 15 Step 1
            txtGroupAddr(X).Text = ""
            txtGroupAddr(X).MaxLength = 6
            txtGroupAddr(X).Width = VB6.TwipsToPixelsX(815)
            txtGroupAddr(X).Left = VB6.TwipsToPixelsX(360)
        Next X
        l1.Visible = False
        l2.Visible = False
        l3.Visible = False
        l4.Visible = False
        l5.Visible = False
        l6.Visible = False
        l7.Visible = False
        l8.Visible = False
        l9.Visible = False
        For intCount = 0 To 15
            txtGroupAddr(intCount).Text = "FFFFFF"
        Next intCount
        lblGA.Text = ""
	End Sub
	''' <summary>
	''' Resets the group box layout and txtBOTH, unchecks optSingle, then leaves the reading to
	''' GetMotorAddress with the wait cursor shown.
	''' </summary>
	Private Sub cmdGetAddress_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetAddress.Click
        Dim X As Object
        SerialPort1.DiscardInBuffer()
        txtBOTH.Text = ""
        optSingle.Checked = False
        For X = 7 To 15 Step 1
            txtGroupAddr(X).MaxLength = 6
            txtGroupAddr(X).Width = VB6.TwipsToPixelsX(815)
            txtGroupAddr(X).Left = VB6.TwipsToPixelsX(360)
        Next X
        l1.Visible = False
        l2.Visible = False
        l3.Visible = False
        l4.Visible = False
        l5.Visible = False
        l6.Visible = False
        l7.Visible = False
        l8.Visible = False
        l9.Visible = False
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        GetMotorAddress()
        Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	''' <summary>
	''' The IP error label and the input buffer are cleared before GetIPsST50 reads.
	''' </summary>
	Private Sub cmdGetAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetAll.Click
        lblEIP.Text = ""
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        SerialPort1.DiscardInBuffer()
        GetIPsST50()
        Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
    Private Sub cmdGetga_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetga.Click
        Dim X As Object
        ' Enabling cmdGroupSet here lets setGAs run once addresses have been read.
        cmdGroupSet.Enabled = True
        SerialPort1.DiscardInBuffer()
        For X = 7 To 15 Step 1
            txtGroupAddr(X).Text = ""
            txtGroupAddr(X).MaxLength = 6
            txtGroupAddr(X).Width = VB6.TwipsToPixelsX(815)
            txtGroupAddr(X).Left = VB6.TwipsToPixelsX(360)
        Next X
        l1.Visible = False
        l2.Visible = False
        l3.Visible = False
        l4.Visible = False
        l5.Visible = False
        l6.Visible = False
        l7.Visible = False
        l8.Visible = False
        l9.Visible = False
        ' GetGroupAddress is called again while intData is between 1 and 3 or negative; the loop
        ' ends once intData is 0 or above 3.
        Do
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            GetGroupAddress()
            If intData = 0 Then Exit Do
            If intData > 3 Then Exit Do
        Loop
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
	''' <summary>
	''' Tries GetLockStatus first and, if lblELo reads Error after three Wait calls, falls back to
	''' GetLockStatusST30; lblError is cleared either way.
	''' </summary>
	Private Sub cmdGetLock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetLock.Click
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        lblELo.Text = ""
        txtLock.Text = ""
        GetLockStatus()
        Wait()
        Wait()
        Wait()
        If lblELo.Text = "Error" Then
            GetLockStatusST30()
        End If
        lblError.Text = ""
        Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	Private Sub cmdGetPs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetPs.Click
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        GetPP_ST50()
        Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	Private Sub cmdGroupSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGroupSet.Click
        setGAs()
	End Sub
	''' <summary>
	''' Asks for speed values in run or ramp mode, with &amp;H80 in the three address bytes, and
	''' shows each value as 255 minus the reply byte. If neither option is checked, nothing is sent
	''' and control falls through into GSErr, which beeps and shows ** in both boxes.
	''' </summary>
	Private Sub cmdGS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGS.Click
        On Error GoTo GSErr
        SerialPort1.DiscardInBuffer()
        frmILT.Text = "DC Motor Speed Control"
        intAH = 128
        intAM = 128
        intAL = 128
        Dim Q(13) As Byte
        If optRun.Checked = True Then
            ' 1103 is the fixed byte sum 220 + 244 + 255 + 384.
            cs = Hex(1103 + total)
            For intCount = 1 To Len(cs)
                b(intCount) = Mid(cs, intCount, 1)
            Next intCount
            checkSum()
            Q = New Byte() {&HDCS, &HF4S, &HFFS, &H80S, &H80S, &H80S, CByte(t(1)), CByte(t(2)), CByte(t(3)), CByte(c(1)), CByte(c(2))}
            SerialPort1.Write(Q, 0, 11)
            Wait()
            Wait()
            Wait()
            Wait()
            SerialPort1.ReadTimeout = 200
            ReadReply(14)
            Wait()
            Wait()
            ' spf comes from byte 9 and sps from byte 11, each inverted: a byte of 240 shows as
            ' 15.
            spf = rcvBuf(9)
            sps = rcvBuf(11)
            spf = 255 - spf
            sps = 255 - sps
            txtSpf.Text = CStr(spf)
            txtSps.Text = CStr(sps)
            On Error GoTo 0
            Exit Sub
        ElseIf optRAMP.Checked = True Then
            ' 1097 is the fixed byte sum 214 + 244 + 255 + 384.
            cs = Hex(1097 + total)
            For intCount = 1 To Len(cs)
                b(intCount) = Mid(cs, intCount, 1)
            Next intCount
            checkSum()
            Dim Q1(10) As Byte
            Q1 = New Byte() {&HD6S, &HF4S, &HFFS, &H80S, &H80S, &H80S, CByte(t(1)), CByte(t(2)), CByte(t(3)), CByte(c(1)), CByte(c(2))}
            SerialPort1.Write(Q1, 0, 11)
            Wait()
            Wait()
            Wait()
            Wait()
            SerialPort1.ReadTimeout = 200
            ReadReply(15)
            Wait()
            Wait()
            ' Ramp mode uses only byte 10 of its 15-byte reply, so txtSps keeps whatever it showed
            ' before.
            spf = rcvBuf(10)
            spf = 255 - spf
            txtSpf.Text = CStr(spf)
            On Error GoTo 0
            Exit Sub
        End If
GSErr:
        Beep()
        txtSps.Text = "**"
        txtSpf.Text = "**"
        On Error GoTo 0
    End Sub
	''' <summary>
	''' Clears the IP error label and the sixteen IP boxes, 0 to 15, without using the port.
	''' </summary>
	Private Sub cmdIPC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIPC.Click
        lblEIP.Text = ""
        For intCount = 0 To 15
            txtIP(intCount).Text = ""
        Next intCount
	End Sub
End Class
