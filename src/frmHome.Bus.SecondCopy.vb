' Talks to a device over SerialPort1 using fixed-format byte frames. Each request method builds a
' hex string from a base number plus total, copies its digits into b, and lets checkSum split it
' into the two bytes c(1) and c(2) that end the frame. The method then writes the frame, pauses
' with Wait, and reads a fixed-length reply into rcvBuf through ReadReply. Label and lock replies
' store each value as 255 minus the byte. Form-level state links the calls: GetAddress fills v and
' Totalg, which SendIPs uses in group mode, and On Error handlers beep and put "Error" into a
' status label.
Imports System
Imports System.Threading.Thread
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmHome
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Splits the hex text in cs into two bytes; the caller must first copy its digits one per slot
    ''' into b(1..). With four digits, "1B2F" gives c(1) = 0x1B = 27 and c(2) = 0x2F = 47. Otherwise
    ''' the first digit alone becomes c(1), so "5A3" gives c(1) = 5 and c(2) = 0xA3 = 163.
    ''' </summary>
    Sub checkSum()
        Dim i As Object

        ' Slots 1 to 4 are cleared first, so any of them whose character is outside 0-F keeps a
        ' zero digit.
        intCount = 1
        Do
            intCK(intCount) = 0
            intCount = intCount + 1
        Loop Until intCount > 4

        For i = 1 To Len(cs)

            Select Case b(i)
                Case Is = "0"
                    intCK(i) = 0
                Case Is = "1"
                    intCK(i) = 1
                Case Is = "2"
                    intCK(i) = 2
                Case Is = "3"
                    intCK(i) = 3
                Case Is = "4"
                    intCK(i) = 4
                Case Is = "5"
                    intCK(i) = 5
                Case Is = "6"
                    intCK(i) = 6
                Case Is = "7"
                    intCK(i) = 7
                Case Is = "8"
                    intCK(i) = 8
                Case Is = "9"
                    intCK(i) = 9
                Case Is = "A"
                    intCK(i) = 10
                Case Is = "B"
                    intCK(i) = 11
                Case Is = "C"
                    intCK(i) = 12
                Case Is = "D"
                    intCK(i) = 13
                Case Is = "E"
                    intCK(i) = 14
                Case Is = "F"
                    intCK(i) = 15
                Case Else
            End Select
        Next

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
    ''' Busy-waits on the calling thread until GetTickCount has moved more than 100 past its
    ''' starting value. Callers chain three or four calls between writing a frame and reading the
    ''' reply, and the form takes no input meanwhile.
    ''' </summary>
    Sub Wait()
        Dim goTick As Object
        goTick = GetTickCount + 100
InLoop:
        If GetTickCount <= goTick Then GoTo InLoop
    End Sub
    ''' <summary>
    ''' Reads an n-byte reply into rcvBuf from index 0. The reply may come in pieces: each Read
    ''' waits up to ReadTimeout for the next one and throws TimeoutException when it is late.
    ''' </summary>
    Sub ReadReply(ByVal n As Integer)
        Dim got As Integer
        Do While got < n
            ' Read returns how many bytes arrived, which may be fewer than asked. The next read
            ' continues at offset got, so the pieces land back to back.
            got = got + SerialPort1.Read(rcvBuf, got, n - got)
        Loop
    End Sub
    Sub GetGroupAddress()
        lblGA.Text = ""
        ' The On Error Resume Next below replaces this handler, so other errors in the loop are
        ' stepped over. A failed read reaches errGetGroupAddress only through the Err.Number test
        ' after ReadReply.
        On Error GoTo errGetGroupAddress
        On Error Resume Next
        Dim intCsBase As Short
        Dim grpHigh As Double
        Dim grpMid As Double
        Dim grpLow As Double
        Dim rspL() As Short
        Dim strReply As String
        Dim cc(16) As String
        ReDim rspL(15)
        ' rspL(j) is 255 minus j, one byte for each group slot 0 to 15, sent in that slot's
        ' request.
        rspL(0) = 255
        rspL(1) = 254
        rspL(2) = 253
        rspL(3) = 252
        rspL(4) = 251
        rspL(5) = 250
        rspL(6) = 249
        rspL(7) = 248
        rspL(8) = 247
        rspL(9) = 246
        rspL(10) = 245
        rspL(11) = 244
        rspL(12) = 243
        rspL(13) = 242
        rspL(14) = 241
        rspL(15) = 240
        ' intCsBase falls by one each pass, in step with rspL(j), so slot 0 uses 1327 + total and
        ' slot 15 uses 1312 + total.
        intCsBase = 1327
        For j = 0 To 15
            cs = Hex(intCsBase + total)
            For intCount = 1 To Len(cs)
                b(intCount) = Mid(cs, intCount, 1)
            Next
            checkSum()
            ' A 12-byte request: the fixed header, the three t bytes, the slot byte and the two
            ' checksum bytes.
            Dim DataOut() As Byte = {&HBE, &HF3, &HFF, &H80, &H80, &H80, t(1), t(2), t(3), rspL(j), c(1), c(2)}
            SerialPort1.Write(DataOut, 0, 12)
            Wait()
            Wait()
            Wait()
            SerialPort1.ReadTimeout = 200
            ' A timeout jumps to the handler before the port is closed, and slots already read
            ' keep their text.
            ReadReply(15)
            If Err.Number <> 0 Then GoTo errGetGroupAddress
            SerialPort1.Close()
            ' Reply bytes 10, 11 and 12 form a 24-bit group address, high byte first: 0x00, 0x01,
            ' 0x02 gives 258, Hex "102", which is padded to "000102".
            grpHigh = rcvBuf(10)
            grpHigh = grpHigh * 65536
            grpMid = rcvBuf(11)
            grpMid = grpMid * 256
            grpLow = rcvBuf(12)
            strReply = Hex(grpHigh + grpMid + grpLow)
            txtGroupAddr(j).Text = strReply
            ' Pads to six digits, so a zero address, Hex "0", shows as "000000".
            If Len(strReply) = 1 Then txtGroupAddr(j).Text = "00000" & strReply
            If Len(strReply) = 2 Then txtGroupAddr(j).Text = "0000" & strReply
            If Len(strReply) = 3 Then txtGroupAddr(j).Text = "000" & strReply
            If Len(strReply) = 4 Then txtGroupAddr(j).Text = "00" & strReply
            If Len(strReply) = 5 Then txtGroupAddr(j).Text = "0" & strReply
            strGAD(j) = txtGroupAddr(j).Text
            intCsBase -= 1
            ' The port is reopened before the next slot's request is written.
            SerialPort1.Open()
        Next
        ' intData counts failed runs and is cleared only after all 16 slots are read.
        intData = 0
        On Error GoTo 0
        Exit Sub
errGetGroupAddress:
        Beep()
        Beep()
        intData += 1
        lblGA.Text = "Error"

        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Reads a 16-character label from a 27-byte reply into strID(44) and txtMotorlabel.
    ''' </summary>
    Sub GetMotorLabel()
        lblEid.Text = ""
        strID(44) = ""
        On Error GoTo errGetMotorLabel
        cs = Hex(1069 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next
        checkSum()
        Dim DataOut() As Byte = {&HBA, &HF4, &HFF, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        Dim int1 As Integer
        Dim ia0 As Object
        SerialPort1.Write(DataOut, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ' Reply bytes 9 to 24 hold the label, each stored as 255 minus the character code: a byte
        ' of 190 gives 65, "A".
        ReadReply(27)
        For ia0 = 9 To 24

            int1 = rcvBuf(ia0)
            int1 = 255 - int1
            ' Spaces become dots, so the label's blanks stay visible in the text box.
            If int1 = 32 Then
                int1 = 46
                strID(44) = strID(44) & Chr(int1)
            Else
                strID(44) = strID(44) & Chr(int1)
            End If
        Next
        txtMotorlabel.Text = strID(44)
        ' A blank label comes back as 16 spaces, shown as 16 dots.
        If strID(44) = New String("."c, 16) Then
            lblEid.Text = "Empty"
        Else
            lblEid.Text = ""
            ' A non-blank label returns here, and the blank case falls through to the same exit.
            Exit Sub
        End If
        On Error GoTo 0
        Exit Sub
errGetMotorLabel:
        Beep()
        lblEid.Text = "Error"

        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Queries lock state from a 15-byte reply: byte 13, inverted, goes to txtLock, and byte 9,
    ''' inverted, sets the status label.
    ''' </summary>
    Sub GetLockStatus()
        Dim lock As String
        ' Leftover input is dropped first, so ReadReply starts on this reply and not on stale
        ' bytes.
        SerialPort1.DiscardInBuffer()
        lblELo.Text = ""
        On Error GoTo errGetLockStatus
        lblError.Text = ""
        cs = Hex(1100 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next
        checkSum()
        Dim DataOut() As Byte = {&HD9, &HF4, &HFF, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(DataOut, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ReadReply(15)
        ' lock is a String, so 255 - lock depends on implicit numeric conversion of the text.
        lock = rcvBuf(13)
        lock = 255 - lock
        txtLock.Text = lock
        lock = rcvBuf(9)
        lock = 255 - lock
        ' A byte of 254 gives 1, "Locked". Any result other than 0 or 1 leaves the label blank.
        If lock = 0 Then lblELo.Text = "Unlocked"
        If lock = 1 Then lblELo.Text = "Locked"
        On Error GoTo 0
        Exit Sub
' Unlike the other handlers, this one does not beep.
errGetLockStatus:
        lblELo.Text = "Error"

        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Lock query with a 12-byte reply in which byte 9 alone supplies both the txtLock value and
    ''' the label.
    ''' </summary>
    Sub GetLockStatusST30()
        Dim lock As String
        SerialPort1.DiscardInBuffer()
        lblELo.Text = ""
        On Error GoTo errGetLockStatusST30
        lblError.Text = ""
        cs = Hex(1063 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next
        checkSum()
        Dim DataOut() As Byte = {&HB4, &HF4, &HFF, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(DataOut, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ReadReply(12)
        lock = rcvBuf(9)
        lock = 255 - lock
        txtLock.Text = lock
        ' Any nonzero value reads as Locked here, whereas GetLockStatus needs exactly 1.
        If lock = 0 Then lblELo.Text = "Unlocked" Else lblELo.Text = "Locked"
        On Error GoTo 0
        Exit Sub
errGetLockStatusST30:
        Beep()
        Beep()
        lblELo.Text = "Error"

        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Sends the positions in txtIP(0) to txtIP(intLastIP), one frame each, and skips entries that
    ''' are empty or "None".
    ''' </summary>
    Sub SendIPs()
        Dim i As Object
        On Error GoTo SeriErr
        ' When intFlag is 1, the positions the user typed are kept. Otherwise evenly spaced
        ' positions are filled in: intIpp = 100 with intLastIP = 2 gives 100, 200, 300.
        If intFlag = 1 Then
        Else
            For i = 0 To 15
                txtIP(i).Text = ""
            Next
            For i = 0 To intLastIP
                txtIP(i).Text = intIpp + (i * intIpp)
            Next
        End If
        ' csIn is the checksum base: 1620 for one target and 2001 in group mode. In group mode the
        ' address bytes come from v, filled by GetAddress, and t is set to 255, 255, 255 and stays
        ' so after this call.
        csIn = 1620
        If optGroup.Checked = True Then
            intAH = v(1)
            intAM = v(2)
            intAL = v(3)
            t(1) = 255
            t(2) = 255
            t(3) = 255
            csIn = 2001
        Else
            intAH = &H80
            intAM = &H80
            intAL = &H80
        End If
        For i = 0 To intLastIP
            If txtIP(i).Text = "" Then GoTo Skip
            If txtIP(i).Text = "None" Then GoTo Skip
            If optGroup.Checked = True Then GoTo SendPosition
            ' Outside group mode, a position above the value in txtPulseCount(1) is marked "Error"
            ' and not sent.
            If Val(txtPulseCount(1).Text) < Val(txtIP(i).Text) Then
                txtIP(i).Text = "Error"
                lblEIP.Text = "Error"
                GoTo Skip
            End If
SendPosition:
            ' The position is sent as 65535 minus the value. For example, 1000 gives 64535 =
            ' "FC17", so ipHb = 252 and ipLb = 23. The hex text is padded to four digits, so
            ' 61440 gives 4095 = "0FFF".
            intIppL = 65535 - txtIP(i).Text
            ipNAD = Microsoft.VisualBasic.Right("000" & Hex(intIppL), 4)
            For intCount = 1 To 4
                Dim ipD As String
                ipD = Mid(ipNAD, intCount, 1)
                Select Case ipD
                    Case Is = "F"
                        intIPa(intCount) = 15
                    Case Is = "E"
                        intIPa(intCount) = 14
                    Case Is = "D"
                        intIPa(intCount) = 13
                    Case Is = "C"
                        intIPa(intCount) = 12
                    Case Is = "B"
                        intIPa(intCount) = 11
                    Case Is = "A"
                        intIPa(intCount) = 10
                    Case Is = "9"
                        intIPa(intCount) = 9
                    Case Is = "8"
                        intIPa(intCount) = 8
                    Case Is = "7"
                        intIPa(intCount) = 7
                    Case Is = "6"
                        intIPa(intCount) = 6
                    Case Is = "5"
                        intIPa(intCount) = 5
                    Case Is = "4"
                        intIPa(intCount) = 4
                    Case Is = "3"
                        intIPa(intCount) = 3
                    Case Is = "2"
                        intIPa(intCount) = 2
                    Case Is = "1"
                        intIPa(intCount) = 1
                    Case Is = "0"
                        intIPa(intCount) = 0
                    Case Else
                        lblError.Text = "Invalid Address Entered, must be HEX."
                        txtAddress.Text = ""
                        Exit Sub
                End Select
            Next
            ipHb = intIPa(1) * 16
            ipHb = ipHb + intIPa(2)
            ipLb = intIPa(3) * 16
            ipLb = ipLb + intIPa(4)
            ' The checksum covers the base for this index, both position bytes and total.
            cs = Hex(csIn + ipHb + ipLb + total)
            For intCount = 1 To Len(cs)
                b(intCount) = Mid(cs, intCount, 1)
            Next
            checkSum()
            ' A 15-byte frame in which the position's low byte comes before its high byte,
            ' followed by the checksum.
            Dim DataOut() As Byte = {&HEA, &HF0, &HFF, intAH, intAM, intAL, t(1), t(2), t(3), &HFD, ipNV(i) - 1, ipLb, ipHb, c(1), c(2)}
            SerialPort1.Write(DataOut, 0, 15)
            Wait()
            Wait()
Skip:
            ' Skipped entries reach this line too, so csIn falls by one per index: index 2 uses
            ' 1618 in single mode whether or not indexes 0 and 1 were sent.
            csIn = csIn - 1
        Next
        ' intFlag is cleared only after the loop ends; an exit through SeriErr leaves it
        ' unchanged.
        intFlag = 0
        On Error GoTo 0
        Exit Sub
SeriErr:
        Beep()
        Beep()
        lblEIP.Text = "Error!"
        ' i still holds the index being processed when the error occurred, so that entry is the
        ' one marked.
        txtIP(i).Text = "Error!"
        Me.Cursor = System.Windows.Forms.Cursors.Default
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Parses the six-hex-digit address in txtAddress into three bytes v(1..3) and their sum
    ''' Totalg, which SendIPs uses in group mode.
    ''' </summary>
    Sub GetAddress()
        On Error GoTo NotYetValid

        ' After a bad entry the box holds "ERROR", which has to be replaced before parsing runs
        ' again.
        If txtAddress.Text = "ERROR" Then Exit Sub
        If intTar = 0 Then
            strManInput = ""
            ' With intTar = 0, a five-digit entry gets a leading zero, so "A1B2C" becomes
            ' "0A1B2C", and the uppercased text is written back to the box.
            If Len(txtAddress.Text) = 5 Then
                txtAddress.Text = "0" & txtAddress.Text
            End If
            For intCount = 1 To 6
                strAddrSing(intCount) = UCase(Mid(txtAddress.Text, intCount, 1))
                strManInput = strManInput & strAddrSing(intCount)
            Next
            txtAddress.Text = strManInput
        Else
            For intCount = 1 To 6
                strAddrSing(intCount) = UCase(Mid(txtAddress.Text, intCount, 1))
                strManInput = strManInput & strAddrSing(intCount)
            Next
        End If
        ' A missing digit reads as an empty string and takes the Case Else path, so an entry
        ' shorter than six digits is rejected.
        For intCount = 1 To 6
            Select Case strAddrSing(intCount)
                Case Is = "F"
                    intMa(intCount) = 15
                Case Is = "E"
                    intMa(intCount) = 14
                Case Is = "D"
                    intMa(intCount) = 13
                Case Is = "C"
                    intMa(intCount) = 12
                Case Is = "B"
                    intMa(intCount) = 11
                Case Is = "A"
                    intMa(intCount) = 10
                Case Is = "9"
                    intMa(intCount) = 9
                Case Is = "8"
                    intMa(intCount) = 8
                Case Is = "7"
                    intMa(intCount) = 7
                Case Is = "6"
                    intMa(intCount) = 6
                Case Is = "5"
                    intMa(intCount) = 5
                Case Is = "4"
                    intMa(intCount) = 4
                Case Is = "3"
                    intMa(intCount) = 3
                Case Is = "2"
                    intMa(intCount) = 2
                Case Is = "1"
                    intMa(intCount) = 1
                Case Is = "0"
                    intMa(intCount) = 0
                Case Else
                    lblError.Text = "Invalid Address Entered, must be HEX."
                    txtAddress.Text = "ERROR"
                    txtAddress.BackColor = ColorTranslator.FromOle(RED)
                    optGroup.Checked = False
                    cmdGetAddress.Enabled = True
                    Exit Sub
            End Select
        Next
        ' Each pair of digits makes one byte: "0A1B2C" gives v = 10, 27, 44 and Totalg = 81.
        v(1) = intMa(1) * 16
        v(1) = v(1) + intMa(2)
        v(2) = intMa(3) * 16
        v(2) = v(2) + intMa(4)
        v(3) = intMa(5) * 16
        v(3) = v(3) + intMa(6)
        Totalg = v(1) + v(2) + v(3)
' The success path also falls through this label. A runtime error above jumps here without Totalg
' being set.
NotYetValid:
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Sends a fixed 11-byte query with zero target bytes and constant checksum bytes, then enables
    ''' tmrAddress; this method reads no reply.
    ''' </summary>
    Sub GetMotorAddress()
        Dim DataOut() As Byte = {&HBF, &HF4, &HFF, &H80, &H80, &H80, &H0, &H0, &H0, &H4, &H32}
        lblError.Text = ""
        txtAddress.Text = ""
        SerialPort1.Write(DataOut, 0, 11)
        tmrAddress.Enabled = True
    End Sub
End Class
