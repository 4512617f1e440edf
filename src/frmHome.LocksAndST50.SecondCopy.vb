Partial Friend Class frmHome
    Inherits System.Windows.Forms.Form

    Private Sub txtDIP_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDIP.TextChanged
        On Error GoTo Failure
        ' Text is turned into a number for these comparisons. Non-numeric text raises an error and
        ' goes to Failure. Setting "**" raises TextChanged again, and that call also ends in
        ' Failure.
        If txtDIP.Text < 1 Or txtDIP.Text > 16 Then
            Beep()
            txtDIP.Text = "**"
        End If
        Exit Sub
Failure:
        Beep()
        txtDIP.Text = "1"
    End Sub

    Private Sub cmdUN_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUN.Click
        ' A failed write or a lock value that does not fit its byte goes to Failure, which shows
        ' "Error" and restores the cursor.
        On Error GoTo Failure
        lblELo.Text = ""
        ' This drops any bytes left from earlier replies, so the status read at the end sees only
        ' replies to these frames.
        SerialPort1.DiscardInBuffer()

        lblError.Text = ""
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        lblError.Text = ""

        Dim intLockByte As Short
        Dim cksum As Short

        ' Group mode sends to the addresses in v(1..3) with all t bytes at 255. Single-motor mode
        ' uses 128 for each address byte.
        If optGroup.Checked = True Then
            'Prepare the Bytes for the 3 Addreses to be used
            intAH = v(1)
            intAM = v(2)
            intAL = v(3)

            t(1) = 255
            t(2) = 255
            t(3) = 255

            ' cksum is the sum of frame bytes 3 to 8, where 765 = 3*255 for t(1..3). For example,
            ' v(1..3) = 1, 2, 3 gives cksum = 771. In single-motor mode cksum stays 0 and is not used.
            cksum = intAH + intAM + intAL + (765)
        Else
            intAH = 128
            intAM = 128
            intAL = 128
        End If

        'Add limits to total before femving to send
        intLockByte = 255 - txtLock.Text
        ' The checksum value is the plain sum of frame bytes 0 to 10: 1369 = 233 + 242 + 255 +
        ' 3*128 + 255. The sum is only right if total equals t(1) + t(2) + t(3). If a header byte
        ' changes, this constant must change by the same amount.
        cs = Hex(1369 + total + intLockByte)


        ' Group base 985 = 233 + 242 + 255 + 255. The addresses and t bytes come in through cksum
        ' instead of 128s and total.
        If optGroup.Checked = True Then cs = Hex(985 + intLockByte + cksum)

        ' One hex digit goes into each element, starting at b(1). checkSum is called only after b
        ' is filled.
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        'c(1 & c(2) are used in the command lock to decrease/increase a direction for the DOWN/Up list below.
        Dim Data(12) As Byte
        ' This is a 13-byte frame: header, &HFF, three address bytes, three t bytes, &HFF,
        ' inverted lock, then the two checksum bytes from checkSum.
        Data(0) = 233 : Data(1) = 242 : Data(2) = &HFF : Data(3) = intAH : Data(4) = intAM : Data(5) = intAL : Data(6) = t(1) : Data(7) = t(2) : Data(8) = t(3) : Data(9) = &HFF : Data(10) = intLockByte : Data(11) = c(1) : Data(12) = c(2)
        SerialPort1.Write(Data, 0, 13)
        lblError.Text = ""
        Wait()
        Wait()
        Wait()
        Wait()

        ' 1294 = 164 + 241 + 255 + 3*128 + 250 + 0, the fixed bytes of the second frame. It sits
        ' 75 below 1369 because its header and marker bytes differ.
        cs = Hex(1294 + total + intLockByte)
        ' 910 = 164 + 241 + 255 + 250, the group form of the second frame.
        If optGroup.Checked = True Then cs = Hex(910 + intLockByte + cksum)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        'c(1 & c(2) are used in the command lock to decrease/increase a direction for the DOWN/Up list above.
        Dim Data1(13) As Byte
        ' The second frame is 14 bytes. It has &HFA at byte 9 and an extra 0 before the lock, and
        ' both of those are counted in the 1294 base.
        Data1(0) = &HA4 : Data1(1) = &HF1 : Data1(2) = &HFF : Data1(3) = intAH : Data1(4) = intAM : Data1(5) = intAL : Data1(6) = t(1) : Data1(7) = t(2) : Data1(8) = t(3) : Data1(9) = &HFA : Data1(10) = 0 : Data1(11) = intLockByte : Data1(12) = c(1) : Data1(13) = c(2)
        SerialPort1.Write(Data1, 0, 14)
        lblError.Text = ""
        Wait()
        Wait()
        Wait()
        Wait()

        ' Only single-motor mode reads the lock back. If the first status read shows "Error", it
        ' tries GetLockStatusST30 instead.
        If optGroup.Checked = True Then
            Cursor = System.Windows.Forms.Cursors.Default
            lblELo.Text = ""
        Else
            GetLockStatus()
            Wait()
            Wait()
            Wait()
            If lblELo.Text = "Error" Then
                GetLockStatusST30()
            End If
            Cursor = System.Windows.Forms.Cursors.Default
        End If
        Exit Sub

Failure:
        Beep()
        Beep()
        lblELo.Text = "Error"
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub txtLock_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLock.TextChanged
        On Error GoTo Failure
        ' Setting Text raises TextChanged again, so a blank box turns into "1" and is checked once
        ' more.
        If txtLock.Text = "" Then txtLock.Text = 1
        If txtLock.Text = " " Then txtLock.Text = 1
        If txtLock.Text = "  " Then txtLock.Text = 1
        If txtLock.Text = "   " Then txtLock.Text = 1

        ' Text is turned into a number for this comparison. Text that is not numeric, or a value
        ' outside 0 to 255, goes to Failure, which puts "1" back into the box.
        If txtLock.Text = 0 Then
            Exit Sub
        End If

        If txtLock.Text > 0 And txtLock.Text < 256 Then
            Exit Sub
        End If

Failure:
        Beep()
        txtLock.Text = "1"

    End Sub

    Private Sub cmdST50_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdST50.Click
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        On Error GoTo Failure

        'Define the array for TXT box to be filled and use to move reed limit trip count into it.
        Dim i As Short
        ' Every box is marked first, so after a failed read the boxes that were not reached still
        ' show "***".
        For i = 7 To 15
            txtGroupAddr(i).Text = "***"
        Next i
        lblError.Text = ""
        SerialPort1.DiscardInBuffer()

        'Get reed trip limit
        cs = Hex(954 + total)      'ST50 DIP 1 
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        '  c(1 & c(2) are used in the command LIMIT lock list below.

        Dim Data(10) As Byte
        Data(0) = &H4F : Data(1) = &HF4 : Data(2) = &HF7 : Data(3) = &H80 : Data(4) = &H80 : Data(5) = &H80 : Data(6) = t(1) : Data(7) = t(2) : Data(8) = t(3) : Data(9) = c(1) : Data(10) = c(2)
        SerialPort1.Write(Data, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        'Show reed trip count for moter
        SerialPort1.ReadTimeout = 200
        ' A reply that is not all in within the 200 ms timeout raises an error, which jumps to
        ' Failure. The boxes not yet filled keep "***". rcvBuf must hold at least 15 bytes.
        ReadReply(15)
        ' limith and limitl are Object, so the multiplication is late-bound at run time.
        limitl = rcvBuf(9) : limith = rcvBuf(10) : limith = limith * 256
        limitr = rcvBuf(11) : limitr = limitr * 65536
        limit32 = rcvBuf(12) : limit32 = limit32 * 16777216
        ' This gives 4294967295 minus the little-endian 32-bit value in bytes 9 to 12, which is
        ' its ones' complement. For example, bytes 5, 0, 0, 0 show 4294967290.
        txtGroupAddr(7).Text = (4294967295.0# - limit32) - limith - limitr - limitl
        cs = Hex(953 + total)      ' ST50 addr 2
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        '  c(1 & c(2) are used in the command LIMIT lock list below.

        Dim Data1(10) As Byte
        Data1(0) = &H4E : Data1(1) = &HF4 : Data1(2) = &HF7 : Data1(3) = &H80 : Data1(4) = &H80 : Data1(5) = &H80 : Data1(6) = t(1) : Data1(7) = t(2) : Data1(8) = t(3) : Data1(9) = c(1) : Data1(10) = c(2)
        SerialPort1.Write(Data1, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        'Show reed trip count for moter
        SerialPort1.ReadTimeout = 200
        ReadReply(15)
        limitl = rcvBuf(9) : limith = rcvBuf(10) : limith = limith * 256
        limitr = rcvBuf(11) : limitr = limitr * 65536
        limit32 = rcvBuf(12) : limit32 = limit32 * 16777216
        txtGroupAddr(8).Text = (4294967295.0# - limit32) - limith - limitr - limitl

        cs = Hex(952 + total)      'ST50 addr 3 
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        '  c(1 & c(2) are used in the command LIMIT lock list below.

        Dim Data2(10) As Byte
        Data2(0) = &H4D : Data2(1) = &HF4 : Data2(2) = &HF7 : Data2(3) = &H80 : Data2(4) = &H80 : Data2(5) = &H80 : Data2(6) = t(1) : Data2(7) = t(2) : Data2(8) = t(3) : Data2(9) = c(1) : Data2(10) = c(2)
        SerialPort1.Write(Data2, 0, 11)

        Wait()
        Wait()
        Wait()
        Wait()
        'Show reed trip count for moter
        SerialPort1.ReadTimeout = 200
        ReadReply(15)
        limitl = rcvBuf(9) : limith = rcvBuf(10) : limith = limith * 256
        ' This is 65535 minus the little-endian 16-bit value in bytes 9 and 10. For example, bytes
        ' 10 and 0 show 65525.
        txtGroupAddr(9).Text = (65535 - limith) - limitl
        limitr = rcvBuf(11)
        limit32 = rcvBuf(12) : limit32 = limit32 * 256
        ' Bytes 11 and 12 hold a second 16-bit count, complemented the same way. Byte 12 is the
        ' high byte.
        txtGroupAddr(10).Text = (65535 - limitr) - limit32

        cs = Hex(951 + total)      'ST50 Addr 4
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        '  c(1 & c(2) are used in the command LIMIT lock list below.

        Dim Data3(10) As Byte
        Data3(0) = &H4C : Data3(1) = &HF4 : Data3(2) = &HF7 : Data3(3) = &H80 : Data3(4) = &H80 : Data3(5) = &H80 : Data3(6) = t(1) : Data3(7) = t(2) : Data3(8) = t(3) : Data3(9) = c(1) : Data3(10) = c(2)
        SerialPort1.Write(Data3, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        'Show reed trip count for moter
        SerialPort1.ReadTimeout = 200
        ReadReply(15)
        limitl = rcvBuf(9) : limith = rcvBuf(10) : limith = limith * 256
        txtGroupAddr(11).Text = (65535 - limith) - limitl
        limitr = rcvBuf(11)
        limit32 = rcvBuf(12) : limit32 = limit32 * 256
        txtGroupAddr(12).Text = (65535 - limitr) - limit32

        cs = Hex(950 + total)      'ST50 Addr 5
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        '  c(1 & c(2) are used in the command LIMIT lock list below.

        Dim Data4(10) As Byte
        Data4(0) = &H4B : Data4(1) = &HF4 : Data4(2) = &HF7 : Data4(3) = &H80 : Data4(4) = &H80 : Data4(5) = &H80 : Data4(6) = t(1) : Data4(7) = t(2) : Data4(8) = t(3) : Data4(9) = c(1) : Data4(10) = c(2)
        SerialPort1.Write(Data4, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        'Show reed trip count for moter
        SerialPort1.ReadTimeout = 200
        ' Only bytes 9 and 10 are used from these shorter replies, so 13 bytes cover them.
        ReadReply(13)
        limitl = rcvBuf(9) : limith = rcvBuf(10) : limith = limith * 256
        txtGroupAddr(13).Text = (65535 - limith) - limitl

        cs = Hex(949 + total)      'ST50 ADDR 6 
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        '  c(1 & c(2) are used in the command LIMIT lock list below.

        Dim Data5(10) As Byte
        Data5(0) = &H4A : Data5(1) = &HF4 : Data5(2) = &HF7 : Data5(3) = &H80 : Data5(4) = &H80 : Data5(5) = &H80 : Data5(6) = t(1) : Data5(7) = t(2) : Data5(8) = t(3) : Data5(9) = c(1) : Data5(10) = c(2)
        SerialPort1.Write(Data5, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        'Show reed trip count for moter
        SerialPort1.ReadTimeout = 200
        ReadReply(13)
        limitl = rcvBuf(9) : limith = rcvBuf(10) : limith = limith * 256
        txtGroupAddr(14).Text = (65535 - limith) - limitl

        cs = Hex(948 + total)      'ST50 ADDR 7
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        '  c(1 & c(2) are used in the command LIMIT lock list below.

        Dim Data6(10) As Byte
        Data6(0) = &H49 : Data6(1) = &HF4 : Data6(2) = &HF7 : Data6(3) = &H80 : Data6(4) = &H80 : Data6(5) = &H80 : Data6(6) = t(1) : Data6(7) = t(2) : Data6(8) = t(3) : Data6(9) = c(1) : Data6(10) = c(2)
        SerialPort1.Write(Data6, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        'Show reed trip count for moter
        SerialPort1.ReadTimeout = 200
        ReadReply(13)
        limitl = rcvBuf(9) : limith = rcvBuf(10) : limith = limith * 256
        txtGroupAddr(15).Text = (65535 - limith) - limitl

        Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub

Failure:
        Beep()
        Beep()

        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub cmdLSU_Click_1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLSU.Click
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        On Error GoTo Failure

        'Define the array for TXT box to be filled and use to move reed limit trip count into it.
        Dim i As Short
        For i = 7 To 15
            txtGroupAddr(i).Text = "***"
        Next i
        lblError.Text = ""
        SerialPort1.DiscardInBuffer()

        'Get reed trip limit
        cs = Hex(955 + total)      'LS50 addr 1
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        '  c(1 & c(2) are used in the command LIMIT lock list below.

        Dim Data(10) As Byte
        Data(0) = &H4F : Data(1) = &HF4 : Data(2) = &HF8 : Data(3) = &H80 : Data(4) = &H80 : Data(5) = &H80 : Data(6) = t(1) : Data(7) = t(2) : Data(8) = t(3) : Data(9) = c(1) : Data(10) = c(2)
        SerialPort1.Write(Data, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        'Show reed trip count for moter
        SerialPort1.ReadTimeout = 200
        ReadReply(15)

        limitl = rcvBuf(9) : limith = rcvBuf(10) : limith = limith * 256
        limitr = rcvBuf(11) : limitr = limitr * 65536
        limit32 = rcvBuf(12) : limit32 = limit32 * 16777216
        txtGroupAddr(7).Text = (4294967295.0# - limit32) - limith - limitr - limitl

        On Error GoTo Failure
        cs = Hex(952 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        '  c(1 & c(2) are used in the command LIMIT lock list below.

        Dim Data1(10) As Byte
        Data1(0) = &H4C : Data1(1) = &HF4 : Data1(2) = &HF8 : Data1(3) = &H80 : Data1(4) = &H80 : Data1(5) = &H80 : Data1(6) = t(1) : Data1(7) = t(2) : Data1(8) = t(3) : Data1(9) = c(1) : Data1(10) = c(2)
        SerialPort1.Write(Data1, 0, 11)

        Wait()
        Wait()
        Wait()
        Wait()
        'Show reed trip count for moter
        SerialPort1.ReadTimeout = 200
        ReadReply(15)
        limitl = rcvBuf(9) : limith = rcvBuf(10) : limith = limith * 256
        txtGroupAddr(11).Text = (65535 - limith) - limitl
        limitr = rcvBuf(11)
        limit32 = rcvBuf(12) : limit32 = limit32 * 256
        txtGroupAddr(12).Text = (65535 - limitr) - limit32

        cs = Hex(951 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()

        Dim Data4(10) As Byte
        Data4(0) = &H4B : Data4(1) = &HF4 : Data4(2) = &HF8 : Data4(3) = &H80 : Data4(4) = &H80 : Data4(5) = &H80 : Data4(6) = t(1) : Data4(7) = t(2) : Data4(8) = t(3) : Data4(9) = c(1) : Data4(10) = c(2)
        SerialPort1.Write(Data4, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        'Show reed trip count for moter
        SerialPort1.ReadTimeout = 200
        ReadReply(13)
        limitl = rcvBuf(9) : limith = rcvBuf(10) : limith = limith * 256
        txtGroupAddr(13).Text = (65535 - limith) - limitl

        cs = Hex(950 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        '  c(1 & c(2) are used in the command LIMIT lock list below.

        Dim Data5(10) As Byte
        Data5(0) = &H4A : Data5(1) = &HF4 : Data5(2) = &HF8 : Data5(3) = &H80 : Data5(4) = &H80 : Data5(5) = &H80 : Data5(6) = t(1) : Data5(7) = t(2) : Data5(8) = t(3) : Data5(9) = c(1) : Data5(10) = c(2)
        SerialPort1.Write(Data5, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        'Show reed trip count for moter
        SerialPort1.ReadTimeout = 200
        ReadReply(13)
        limitl = rcvBuf(9) : limith = rcvBuf(10) : limith = limith * 256
        txtGroupAddr(14).Text = (65535 - limith) - limitl

        cs = Hex(949 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()

        Dim Data6(10) As Byte
        Data6(0) = &H49 : Data6(1) = &HF4 : Data6(2) = &HF8 : Data6(3) = &H80 : Data6(4) = &H80 : Data6(5) = &H80 : Data6(6) = t(1) : Data6(7) = t(2) : Data6(8) = t(3) : Data6(9) = c(1) : Data6(10) = c(2)
        SerialPort1.Write(Data6, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        'Show reed trip count for moter
        SerialPort1.ReadTimeout = 200
        ReadReply(13)
        limitl = rcvBuf(9) : limith = rcvBuf(10) : limith = limith * 256
        txtGroupAddr(15).Text = (65535 - limith) - limitl


        ' The LS50 reads run in the order 1, 4, 5, 6, 7, 2, 3. Each reply still goes to the box
        ' for its own address, so the order does not change where counts appear.
        cs = Hex(954 + total)      'LS50 addr 2
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        '  c(1 & c(2) are used in the command LIMIT lock list below.

        Dim Data2(10) As Byte
        Data2(0) = &H4E : Data2(1) = &HF4 : Data2(2) = &HF8 : Data2(3) = &H80 : Data2(4) = &H80 : Data2(5) = &H80 : Data2(6) = t(1) : Data2(7) = t(2) : Data2(8) = t(3) : Data2(9) = c(1) : Data2(10) = c(2)
        SerialPort1.Write(Data2, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        'Show reed trip count for moter
        SerialPort1.ReadTimeout = 200
        ReadReply(15)
        limitl = rcvBuf(9) : limith = rcvBuf(10) : limith = limith * 256
        limitr = rcvBuf(11) : limitr = limitr * 65536
        limit32 = rcvBuf(12) : limit32 = limit32 * 16777216
        txtGroupAddr(8).Text = (4294967295.0# - limit32) - limith - limitr - limitl

        cs = Hex(953 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        '  c(1 & c(2) are used in the command LIMIT lock list below.

        Dim Data3(10) As Byte
        Data3(0) = &H4D : Data3(1) = &HF4 : Data3(2) = &HF8 : Data3(3) = &H80 : Data3(4) = &H80 : Data3(5) = &H80 : Data3(6) = t(1) : Data3(7) = t(2) : Data3(8) = t(3) : Data3(9) = c(1) : Data3(10) = c(2)
        SerialPort1.Write(Data3, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        'Show reed trip count for moter
        SerialPort1.ReadTimeout = 200
        ReadReply(15)
        limitl = rcvBuf(9) : limith = rcvBuf(10) : limith = limith * 256
        txtGroupAddr(9).Text = (65535 - limith) - limitl
        limitr = rcvBuf(11)
        limit32 = rcvBuf(12) : limit32 = limit32 * 256
        txtGroupAddr(10).Text = (65535 - limitr) - limit32

        Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub

Failure:
        Beep()
        Beep()

        Cursor = System.Windows.Forms.Cursors.Default
    End Sub
End Class
