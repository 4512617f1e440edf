' Sends command frames to motors on the serial bus and decodes their replies into the form's text
' boxes and labels. Each Get or Send routine puts the hex text of its frame sum into cs, splits it
' into single digits in b, and calls checkSum, which turns the digits into the two trailing bytes
' c(1) and c(2). The frame is then written through SerialPort1. Wait pauses about 100 ms per call,
' and ReadReply collects a fixed-length reply into rcvBuf. All routines share t, v, total, cs, b
' and c, so b must be filled from cs before checkSum runs, and c must be read only after it.
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.DateAndTime
Imports System.IO.Ports


Partial Friend Class frmHOME
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds one hex digit at a time while SendIPs and GetAddress convert text to numbers; no value
    ''' is kept between calls.
    ''' </summary>
    Private strHexDigit As String

    ''' <summary>
    ''' Turns the hex digits of cs, already split into b, into two bytes. With 4 digits, c(1) is the
    ''' first digit pair and c(2) the second. With 3 digits, c(1) is the lone first digit. Example:
    ''' cs = "42F" gives intCK 4, 2, 15, so c(1) = 4 and c(2) = 2*16 + 15 = 47.
    ''' </summary>
    Public Sub checkSum()
        Dim i As Object
        Dim M As String

        intCount = 1
        ' Only slots 1 to 4 are cleared, so a b character that is not 0-9 or A-F leaves its slot
        ' at 0.
        For intCount = 1 To 4
            intCK(intCount) = 0 ' re-set
        Next


        For i = 1 To Len(cs)
            M = b(i)

            If M = "0" Then
                intCK(i) = 0
            ElseIf M = "1" Then
                intCK(i) = 1
            ElseIf M = "2" Then
                intCK(i) = 2
            ElseIf M = "3" Then
                intCK(i) = 3
            ElseIf M = "4" Then
                intCK(i) = 4
            ElseIf M = "5" Then
                intCK(i) = 5
            ElseIf M = "6" Then
                intCK(i) = 6
            ElseIf M = "7" Then
                intCK(i) = 7
            ElseIf M = "8" Then
                intCK(i) = 8
            ElseIf M = "9" Then
                intCK(i) = 9
            ElseIf M = "A" Then
                intCK(i) = 10
            ElseIf M = "B" Then
                intCK(i) = 11
            ElseIf M = "C" Then
                intCK(i) = 12
            ElseIf M = "D" Then
                intCK(i) = 13
            ElseIf M = "E" Then
                intCK(i) = 14
            ElseIf M = "F" Then
                intCK(i) = 15


            End If


        Next i
        ' Any length other than 4 takes the 3-digit path, which reads only intCK(1) to intCK(3).
        If Len(cs) = 4 Then
            intCK(1) = intCK(1) * 16
            intCK(3) = intCK(3) * 16
            c(1) = intCK(1) + intCK(2)
            c(2) = intCK(3) + intCK(4)
        Else
            intCK(2) = intCK(2) * 16
            c(1) = intCK(1)
            c(2) = intCK(2) + intCK(3)
        End If
    End Sub

    ''' <summary>
    ''' Busy-waits on GetTickCount until 100 ms have passed, and the calling thread does no other
    ''' work meanwhile. Callers stack three or four calls to wait 300 or 400 ms for a reply.
    ''' </summary>
    Public Sub Wait()
        Dim delay As Object

        'Check if specified time has pased yet, wait if not
        delay = GetTickCount + 100 ' 100 = wait time in milliseconds
        Do
            If GetTickCount > delay Then Exit Sub
        Loop
    End Sub

    ''' <summary>
    ''' Reads an n-byte reply into rcvBuf from index 0. The reply may come in pieces: each Read
    ''' waits up to ReadTimeout for the next one and throws TimeoutException when it is late.
    ''' </summary>
    Public Sub ReadReply(ByVal n As Integer)
        Dim got As Integer
        ' got starts at 0, so each Read appends after the bytes already received. For n = 15,
        ' reads of 8 and then 7 bytes end the loop. rcvBuf must hold at least n bytes.
        Do While got < n
            got = got + SerialPort1.Read(rcvBuf, got, n - got)
        Loop
    End Sub

    ''' <summary>
    ''' Reads 16 group-address entries one at a time and shows each as six hex digits in
    ''' txtGroupAddr(j). A full pass resets intData to 0. A failed pass adds one to intData and
    ''' shows "Error" in lblGA.
    ''' </summary>
    Sub GetGroupAddress()
        lblGA.Text = "" ' no label

        On Error GoTo errGetGroupAddress
        ' This replaces the GoTo above. Failures in the loop are skipped, but an entry whose
        ' reply failed goes to errGetGroupAddress, so the caller can try again.
        On Error Resume Next
        Dim intCsBase As Short 'get current setting for this entry on motor
        Dim grpHigh As Double
        Dim grpMid As Double
        Dim grpLow As Double
        Dim strGAD(15) As String
        Dim intGL(15) As Short
        Dim strReply As String

        ' intGL(j) is the byte sent for entry j: 255 for entry 0, down to 240 for entry 15.
        intGL(0) = 255
        intGL(1) = 254
        intGL(2) = 253
        intGL(3) = 252
        intGL(4) = 251
        intGL(5) = 250
        intGL(6) = 249
        intGL(7) = 248
        intGL(8) = 247
        intGL(9) = 246
        intGL(10) = 245
        intGL(11) = 244
        intGL(12) = 243
        intGL(13) = 242
        intGL(14) = 241
        intGL(15) = 240


        ' 1327 is the sum of the fixed frame bytes BE, F3, FF and three 80s (1072) plus intGL(0) =
        ' 255. It falls by one per entry, just as intGL does, so cs keeps matching the frame.
        intCsBase = 1327



        For j = 0 To 15
            cs = Hex(intCsBase + total)
            For intCount = 1 To Len(cs)
                b(intCount) = Mid(cs, intCount, 1)
            Next intCount
            'big sub
            checkSum()


            Dim data As Byte()
            ' Byte 9 selects the entry, and the last two bytes are the checksum from checkSum.
            data = New Byte() {&HBE, &HF3, &HFF, &H80, &H80, &H80, t(1), t(2), t(3), intGL(j), c(1), c(2)}
            SerialPort1.Write(data, 0, 12)
            Wait()
            Wait()
            Wait()
            'must read in opth highest, higher, high, middle, low, lower, lowest
            SerialPort1.ReadTimeout = 200
            ' ReadReply waits for all 15 bytes; a late reply is not decoded.
            ReadReply(15)
            ' With Resume Next in force, a read timeout shows up here as a nonzero Err.Number,
            ' which sends the pass to the error handler.
            If Err.Number <> 0 Then GoTo errGetGroupAddress


            ' The port is closed once the reply is in and reopened at the end of the pass, so it
            ' is open for the next Write and after the loop.
            SerialPort1.Close()




            ' Bytes 10 to 12 form a 24-bit value, high byte first. Example: 01, 02, 03 give 65536
            ' + 512 + 3 = 66051, shown as "010203" after padding.
            grpHigh = rcvBuf(10)
            grpHigh = grpHigh * 65536


            grpMid = rcvBuf(11)
            grpMid = grpMid * 256

            grpLow = rcvBuf(12)

            strReply = Hex(grpHigh + grpMid + grpLow)

            txtGroupAddr(j).Text = strReply


            ' Hex drops leading zeros, so these lines pad the text to six digits; a zero value
            ' becomes "000000".
            If Len(strReply) = 1 Then
                txtGroupAddr(j).Text = "00000" & strReply
            End If
            If Len(strReply) = 2 Then
                txtGroupAddr(j).Text = "0000" & strReply
            End If
            If Len(strReply) = 3 Then
                txtGroupAddr(j).Text = "000" & strReply
            End If
            If Len(strReply) = 4 Then
                txtGroupAddr(j).Text = "00" & strReply
            End If
            If Len(strReply) = 5 Then
                txtGroupAddr(j).Text = "0" & strReply
            End If

            strGAD(j) = txtGroupAddr(j).Text

            intCsBase = intCsBase - 1

            SerialPort1.Open()
        Next j
        intData = 0
        Exit Sub

errGetGroupAddress:

        Beep()
        Beep()
        ' Entries after the failing one are not read. intData counts the failed passes since the
        ' last full one.
        intData = intData + 1

        lblGA.Text = "Error"

    End Sub

    ''' <summary>
    ''' Reads the 16-character motor label from reply bytes 9 to 24 into strID(44) and
    ''' txtMotorlabel. Any error shows "Error" in lblEid.
    ''' </summary>
    Sub GetMotorLabel()
        Dim intEntry1 As Short
        Dim intEntry As Short 'get current setting for this entry on motor

        lblEid.Text = "" 'clear the eid label

        ' Cleared first because the loop below appends to it.
        strID(44) = "" 'clear the array element for read back
        On Error GoTo errGetMotorLabel

        ' 1069 is the sum of BA, F4, FF and three 80s, the fixed bytes of this 11-byte frame.
        cs = Hex(1069 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        'big sub
        checkSum()

        Dim data As Byte()
        data = New Byte() {&HBA, &HF4, &HFF, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(data, 0, 11)

        Wait()
        Wait()
        Wait()
        Wait()

        SerialPort1.ReadTimeout = 200
        ReadReply(27)

        For intEntry1 = 9 To 24
            intEntry = rcvBuf(intEntry1)
            ' Each character arrives inverted, as 255 minus its code, and spaces are shown as
            ' dots. Example: a byte of 190 gives 65, "A"; a byte of 223 gives 32, which is stored
            ' as 46, ".".
            intEntry = 255 - intEntry
            If intEntry = 32 Then
                intEntry = 46
                strID(44) = strID(44) & Chr(intEntry)
            Else
                strID(44) = strID(44) & Chr(intEntry)
            End If
        Next intEntry1


        txtMotorlabel.Text = strID(44)
        ' A blank label comes back as 16 spaces, shown as 16 dots.
        If strID(44) = New String("."c, 16) Then
            lblEid.Text = "Empty"
        Else
            lblEid.Text = ""
        End If


        Exit Sub

errGetMotorLabel:

        Beep()
        lblEid.Text = "Error"

    End Sub

    Sub GetLockStatus()
        ' Stale input is dropped first, so that ReadReply counts only bytes from this request's
        ' reply.
        SerialPort1.DiscardInBuffer()
        lblELo.Text = ""
        On Error GoTo errGetLockStatus

        lblError.Text = ""

        ' 1100 is the sum of D9, F4, FF and three 80s.
        cs = Hex(1100 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        'big sub
        checkSum()


        Dim data As Byte()
        data = New Byte() {&HD9, &HF4, &HFF, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(data, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()

        SerialPort1.ReadTimeout = 200
        ReadReply(15)
        Dim lock As String

        ' Both reply bytes are inverted as 255 minus the byte. txtLock shows byte 13, and byte 9
        ' picks the label.
        lock = rcvBuf(13)
        lock = 255 - lock
        txtLock.Text = lock

        lock = rcvBuf(9)
        lock = 255 - lock


        ' Values other than 0 and 1 leave lblELo blank, as it was cleared at the start.
        If lock = 0 Then
            lblELo.Text = "Unlocked"
        End If
        If lock = 1 Then
            lblELo.Text = "Locked"
        End If
        Exit Sub

errGetLockStatus:
        lblELo.Text = "Error"

    End Sub

    ''' <summary>
    ''' Works like GetLockStatus, but with a B4 command, a sum base of 1063 (B4, F4, FF and three
    ''' 80s) and a 12-byte reply whose byte 9 is both shown and decoded.
    ''' </summary>
    Sub GetLockStatusST30()
        SerialPort1.DiscardInBuffer()
        lblELo.Text = ""
        On Error GoTo errGetLockStatusST30

        lblError.Text = ""

        cs = Hex(1063 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        'big sub
        checkSum()

        Dim data As Byte()
        data = New Byte() {&HB4, &HF4, &HFF, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(data, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()

        SerialPort1.ReadTimeout = 200
        ReadReply(12)
        Dim lock As String

        lock = rcvBuf(9)
        lock = 255 - lock
        txtLock.Text = lock

        ' Unlike in GetLockStatus, any nonzero value reads as Locked.
        If lock = 0 Then
            lblELo.Text = "Unlocked"
        Else
            lblELo.Text = "Locked"
        End If

        Exit Sub

errGetLockStatusST30:
        Beep()
        Beep()
        lblELo.Text = "Error"

    End Sub


    ''' <summary>
    ''' Sends each position in txtIP(0) to txtIP(intLastIP) as its own 15-byte frame, either to one
    ''' motor or, with optGroup checked, to the group in v. Each position is sent as 65535 minus the
    ''' value, low byte first.
    ''' </summary>
    Sub SendIPs()
        Dim intNAD As Object

        On Error GoTo SeriErr
        ' intFlag=1 keeps the positions the user typed.
        If intFlag <> 1 Then
        'get arrow settings first
        For intNAD = 0 To 15 'set all to blank
            txtIP(intNAD).Text = ""
        Next intNAD
        ' Positions are evenly spaced multiples of intIpp. For example, intIpp=100 and
        ' intLastIP=2 give 100, 200 and 300.
        For intNAD = 0 To intLastIP          'set them to valid quantities
            txtIP(intNAD).Text = intIpp + (intNAD * intIpp)
        Next intNAD
        End If

        ' csIn is the base for the frame sum. It drops by one per position at NextNAD, like
        ' intCsBase in GetGroupAddress.
        csIn = 1620      'Command size for setting IP's

        ' set for group if checked
        If optGroup.Checked = True Then
            intAH = v(1)
            intAM = v(2)
            intAL = v(3)
            ' In group mode the frame carries the group bytes from v and 255 in all three t
            ' slots. t keeps these values after this sub, so later commands use them.
            t(1) = 255
            t(2) = 255
            t(3) = 255
            csIn = 2001
        Else
            intAH = 128
            intAM = 128
            intAL = 128
        End If


        For intNAD = 0 To intLastIP
            If txtIP(intNAD).Text = "" Then GoTo NextNAD
            If txtIP(intNAD).Text = "None" Then GoTo NextNAD

            If optGroup.Checked = True Then
                'do nothing
            Else
                ' Outside group mode, a position above the count in txtPulseCount(1) is marked
                ' "Error" and is not sent.
                If Val(txtPulseCount(1).Text) < Val(txtIP(intNAD).Text) Then
                    txtIP(intNAD).Text = "Error"
                    lblEIP.Text = "Error"
                    GoTo NextNAD
                End If
            End If

            ' Example: position 100 gives 65435, hex "FF9B", so ipHb = 255 and ipLb = 155.
            intIppL = 65535 - txtIP(intNAD).Text ' they reversed the count on the >putty stuff by the byte
            ipNAD = Microsoft.VisualBasic.Right("000" & Hex(intIppL), 4)

            'START convert
            For intCount = 1 To 4
                ' ipNAD is padded to four hex digits, so positions above 61439 convert too.
                strHexDigit = Mid(ipNAD, intCount, 1)
                If strHexDigit = "F" Then intIPa(intCount) = 15
                If strHexDigit = "E" Then intIPa(intCount) = 14
                If strHexDigit = "D" Then intIPa(intCount) = 13
                If strHexDigit = "C" Then intIPa(intCount) = 12
                If strHexDigit = "B" Then intIPa(intCount) = 11
                If strHexDigit = "A" Then intIPa(intCount) = 10
                If strHexDigit = "9" Then intIPa(intCount) = 9
                If strHexDigit = "8" Then intIPa(intCount) = 8
                If strHexDigit = "7" Then intIPa(intCount) = 7
                If strHexDigit = "6" Then intIPa(intCount) = 6
                If strHexDigit = "5" Then intIPa(intCount) = 5
                If strHexDigit = "4" Then intIPa(intCount) = 4
                If strHexDigit = "3" Then intIPa(intCount) = 3
                If strHexDigit = "2" Then intIPa(intCount) = 2
                If strHexDigit = "1" Then intIPa(intCount) = 1
                If strHexDigit = "0" Then intIPa(intCount) = 0
                If strHexDigit <> "0" And strHexDigit <> "1" And strHexDigit <> "2" And strHexDigit <> "3" And strHexDigit <> "4" And strHexDigit <> "5" And strHexDigit <> "6" And strHexDigit <> "7" And strHexDigit <> "8" And strHexDigit <> "9" And strHexDigit <> "A" And strHexDigit <> "B" And strHexDigit <> "C" And strHexDigit <> "D" And strHexDigit <> "E" And strHexDigit <> "F" Then
                    lblError.Text = "Invalid Address Entered, must be HEX."
                    txtAddress.Text = ""
                    Exit Sub
                End If
            Next intCount
            'END convert

            ipHb = intIPa(1) * 16
            ipHb = ipHb + intIPa(2)

            ipLb = intIPa(3) * 16
            ipLb = ipLb + intIPa(4)

            'use intNAD to submit to hex
            cs = Hex(csIn + ipHb + ipLb + total)

            For intCount = 1 To Len(cs)
                b(intCount) = Mid(cs, intCount, 1)
            Next intCount
            'big sub
            checkSum()

            Dim data As Byte()
            ' The position goes out low byte first (ipLb, then ipHb), and the checksum text above
            ' adds both bytes to csIn.
            data = New Byte() {&HEA, &HF0, &HFF, intAH, intAM, intAL, t(1), t(2), t(3), &HFD, ipNV(intNAD) - 1, ipLb, ipHb, c(1), c(2)}
            SerialPort1.Write(data, 0, 15)


            Wait()
            Wait()
NextNAD:
            ' Skipped positions also reach this line, so csIn still falls by one for each index.
            csIn = csIn - 1
        Next intNAD

        ' Clearing intFlag makes the next call refill the positions from intIpp.
        intFlag = 0
        Exit Sub
' On error, the entry being sent is marked and intFlag keeps its value.
SeriErr:
        Beep()
        Beep()
        lblEIP.Text = "Error!"
        txtIP(intNAD).Text = "Error!"

        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub


    ''' <summary>
    ''' Parses the six hex digits in txtAddress into the three address bytes v(1) to v(3) and their
    ''' sum Totalg. Any runtime error ends the sub at NotYetValid.
    ''' </summary>
    Sub GetAddress()
        On Error GoTo NotYetValid

        ' continuing to allow this sub to correct input issues
        If txtAddress.Text = "ERROR" Then Exit Sub

        If intTar = 0 Then
            strManInput = ""

            ' A five-digit entry gets a leading zero, so "12345" becomes "012345".
            If Len(txtAddress.Text) = 5 Then
                txtAddress.Text = "0" & txtAddress.Text
            End If
            For intCount = 1 To 6
                strAddrSing(intCount) = UCase(Mid(txtAddress.Text, intCount, 1))
                strManInput = strManInput & strAddrSing(intCount)
            Next intCount
            txtAddress.Text = strManInput
        Else
            ' With intTar nonzero, strManInput is appended to without being cleared, and
            ' txtAddress is left as typed.
            For intCount = 1 To 6
                strAddrSing(intCount) = UCase(Mid(txtAddress.Text, intCount, 1))
                strManInput = strManInput & strAddrSing(intCount)
            Next intCount
        End If
        ' Text shorter than six characters gives empty Mid results, which fail the hex check and
        ' mark the address as invalid.
        For intCount = 1 To 6
            strHexDigit = strAddrSing(intCount)
            If strHexDigit = "F" Then intMa(intCount) = 15
            If strHexDigit = "E" Then intMa(intCount) = 14
            If strHexDigit = "D" Then intMa(intCount) = 13
            If strHexDigit = "C" Then intMa(intCount) = 12
            If strHexDigit = "B" Then intMa(intCount) = 11
            If strHexDigit = "A" Then intMa(intCount) = 10
            If strHexDigit = "9" Then intMa(intCount) = 9
            If strHexDigit = "8" Then intMa(intCount) = 8
            If strHexDigit = "7" Then intMa(intCount) = 7
            If strHexDigit = "6" Then intMa(intCount) = 6
            If strHexDigit = "5" Then intMa(intCount) = 5
            If strHexDigit = "4" Then intMa(intCount) = 4
            If strHexDigit = "3" Then intMa(intCount) = 3
            If strHexDigit = "2" Then intMa(intCount) = 2
            If strHexDigit = "1" Then intMa(intCount) = 1
            If strHexDigit = "0" Then intMa(intCount) = 0
            If strHexDigit <> "0" And strHexDigit <> "1" And strHexDigit <> "2" And strHexDigit <> "3" And strHexDigit <> "4" And strHexDigit <> "5" And strHexDigit <> "6" And strHexDigit <> "7" And strHexDigit <> "8" And strHexDigit <> "9" And strHexDigit <> "A" And strHexDigit <> "B" And strHexDigit <> "C" And strHexDigit <> "D" And strHexDigit <> "E" And strHexDigit <> "F" Then
                lblError.Text = "Invalid Address Entered, must be HEX."
                txtAddress.Text = "ERROR"
                txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(RED)

                optGroup.Checked = False
                cmdGetAddress.Enabled = True
                Exit Sub
            End If
        Next intCount

        ' Example: "1A2B3C" gives v = 26, 43, 60 and Totalg = 129.
        v(1) = intMa(1) * 16
        v(1) = v(1) + intMa(2)
        v(2) = intMa(3) * 16
        v(2) = v(2) + intMa(4)
        v(3) = intMa(5) * 16
        v(3) = v(3) + intMa(6)
        Totalg = v(1) + v(2) + v(3)
NotYetValid:
    End Sub


    ''' <summary>
    ''' Sends a fixed address request with zero t bytes and enables tmrAddress; no reply is read in
    ''' this sub.
    ''' </summary>
    Sub GetMotorAddress()
        Dim data As Byte()
        ' The last two bytes are a precomputed checksum. BF, F4, FF and three 80s sum to 1074, hex
        ' 432, which checkSum would also split into 04 and 32.
        data = New Byte() {&HBF, &HF4, &HFF, &H80, &H80, &H80, &H0, &H0, &H0, &H4, &H32}
        lblError.Text = "" 'reset
        txtAddress.Text = "" 'clear the textbox

        SerialPort1.Write(data, 0, 11)
        tmrAddress.Enabled = True
    End Sub
End Class
