' Validates three numeric text boxes and exchanges checksummed byte frames with a device over
' SerialPort1. cmdUN writes two frames carrying an address and a lock byte, with pauses between
' them, and outside group mode it then reads back lock status. cmdST50 sends seven requests in
' turn and turns each reply's little-endian bytes into complemented counts shown in
' txtGroupAddr(7) to (15). Every frame is checksummed the same way: a sum is written as hex digits
' into b, checkSum runs, and c(1) and c(2) become the frame's last two bytes.
Option Explicit On
Imports System.Math
Imports System.IO.Ports
Partial Friend Class frmHOME
	Inherits System.Windows.Forms.Form
    Private Sub txtEIP_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEIP.TextChanged
        On Error GoTo Failure
        ' Comparing Text with a number converts the text, and text that is not a number raises an
        ' error that jumps to Failure. Writing "**" raises TextChanged again, and that "**" fails to
        ' convert, so an out-of-range entry ends as "1" after two beeps.
        If txtEIP.Text < 1 Or txtEIP.Text > 16 Then
            Beep()
            txtEIP.Text = "**"
        End If
        Exit Sub
Failure: Beep()
        txtEIP.Text = "1"
    End Sub
    
    Private Sub txtDIP_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDIP.TextChanged
        On Error GoTo Failure
        ' Applies the same 1 to 16 check and two-step fallback as txtEIP, here to txtDIP.
        If txtDIP.Text < 1 Or txtDIP.Text > 16 Then
            Beep()
            txtDIP.Text = "**"
        End If
        Exit Sub
Failure: Beep()
        txtDIP.Text = "1"
    End Sub
    
    Private Sub cmdUN_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUN.Click
        Dim cksum As Short
        Dim intLockByte As Short
        Dim OutBuffer() As Byte
        ' lblELo is cleared first so that only an "Error" written by GetLockStatus during this run
        ' leads to the ST30 status read.
        lblELo.Text = ""
        SerialPort1.DiscardInBuffer()
        lblError.Text = ""
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        lblError.Text = ""
        ' In group mode the address comes from v(1..3) and t(1..3) is forced to 255, so cksum is
        ' the sum of those six bytes, with 765 = 3 × 255. Otherwise the address is 128,128,128 and
        ' t keeps whatever values it already holds.
        If optGroup.Checked = True Then
            intAH = v(1)
            intAM = v(2)
            intAL = v(3)
            t(1) = 255
            t(2) = 255
            t(3) = 255
            cksum = intAH + intAM + intAL + 765
        Else
            intAH = 128
            intAM = 128
            intAL = 128
        End If
        ' A lock number of 1 gives intLockByte 254, and a lock number of 0 gives 255.
        intLockByte = 255 - txtLock.Text
        cs = Hex$(1369 + total + intLockByte)
        ' 985 is the sum of the fixed bytes E9, F2, FF and FF in the first frame, and 1369 is 985
        ' plus the three 128 address bytes. For example, in group mode with v = 1, 2, 3 and lock
        ' 1, the sum is 985 + 254 + 771 = 2010, so cs = "7DA".
        If optGroup.Checked = True Then
            cs = Hex$(985 + intLockByte + cksum)
        End If
        intCount = 1
        ' Each hex digit of cs is copied into b starting at b(1). checkSum runs after the copy,
        ' and c(1) and c(2) become the last two bytes of the frame.
        Do While intCount <= Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
            intCount = intCount + 1
        Loop
        checkSum()
        OutBuffer = New Byte() {&HE9, &HF2, &HFF, intAH, intAM, intAL, t(1), t(2), t(3), 255, intLockByte, c(1), c(2)}
        SerialPort1.Write(OutBuffer, 0, 13)
        lblError.Text = ""
        ' The four Wait calls put a pause between the first frame and the second.
        Wait()
        Wait()
        Wait()
        Wait()
        ' For the second frame, A4 + F1 + FF + FA + 00 = 910, and 1294 is 910 plus the three 128
        ' address bytes.
        cs = Hex$(1294 + total + intLockByte)
        If optGroup.Checked = True Then
            cs = Hex$(910 + intLockByte + cksum)
        End If
        intCount = 1
        Do While intCount <= Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
            intCount = intCount + 1
        Loop
        checkSum()
        OutBuffer = New Byte() {&HA4, &HF1, &HFF, intAH, intAM, intAL, t(1), t(2), t(3), &HFA, &H0, intLockByte, c(1), c(2)}
        SerialPort1.Write(OutBuffer, 0, 14)
        lblError.Text = ""
        Wait()
        Wait()
        Wait()
        Wait()
        ' Group mode reads no status back. A single lock is queried with GetLockStatus, and
        ' GetLockStatusST30 is tried only when that call leaves "Error" in lblELo.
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
    End Sub
    
    Private Sub txtLock_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLock.TextChanged
        On Error GoTo Failure
        ' Empty text, or text of up to three spaces, is replaced by 1. Setting Text re-enters this
        ' handler with "1", which then passes the range check.
        If txtLock.Text = "" Then
            txtLock.Text = 1
        End If
        If txtLock.Text = " " Then
            txtLock.Text = 1
        End If
        If txtLock.Text = "  " Then
            txtLock.Text = 1
        End If
        If txtLock.Text = "   " Then
            txtLock.Text = 1
        End If
        ' The accepted range is 0 to 255, so that intLockByte = 255 - lock in cmdUN stays a byte value.
        ' Anything else, including non-numeric text, falls through into Failure and becomes "1".
        If txtLock.Text = 0 Then
            Exit Sub
        End If
        If txtLock.Text > 0 And txtLock.Text < 256 Then
            Exit Sub
        End If
Failure: Beep()
        txtLock.Text = "1"
    End Sub
    
    Private Sub cmdST50_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdST50.Click
        Dim m As Short
        Dim OutBuffer() As Byte
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        On Error GoTo Failure
        ' Boxes 7 to 15 are marked "***" first, so any box still showing it after a failed read
        ' was not filled during this run.
        For m = 7 To 15
            txtGroupAddr(m).Text = "***"
        Next m
        lblError.Text = ""
        SerialPort1.DiscardInBuffer()
        ' 954 = 4F + F4 + F7 + 3 × 80, the sum of this request's fixed bytes. Each later request
        ' lowers the first byte by one, and the constant drops with it, from 953 down to 948.
        cs = Hex$(954 + total)
        intCount = 1
        Do While intCount <= Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
            intCount = intCount + 1
        Loop
        checkSum()
        OutBuffer = New Byte() {&H4F, &HF4, &HF7, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(OutBuffer, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        ' ReadTimeout is in milliseconds. A timeout raises an error that goes to Failure and skips
        ' every later request.
        SerialPort1.ReadTimeout = 200
        ReadReply(15)
        ' Reply bytes 9 to 12 form a little-endian 32-bit value, and the box shows 4294967295
        ' minus that value, which is its bitwise complement. For example, bytes FE, FF, FF, FF
        ' give 4294967294, which is shown as 1.
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = (limith * 256)
        limitr = rcvBuf(11)
        limitr = (limitr * 65536)
        limit32 = rcvBuf(12)
        limit32 = (limit32 * 16777216)
        txtGroupAddr(7).Text = ((4294967295 - limit32) - limith - limitr - limitl)
        cs = Hex$(953 + total)
        intCount = 1
        Do While intCount <= Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
            intCount = intCount + 1
        Loop
        checkSum()
        OutBuffer = New Byte() {&H4E, &HF4, &HF7, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(OutBuffer, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ReadReply(15)
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = (limith * 256)
        limitr = rcvBuf(11)
        limitr = (limitr * 65536)
        limit32 = rcvBuf(12)
        limit32 = (limit32 * 16777216)
        txtGroupAddr(8).Text = ((4294967295 - limit32) - limith - limitr - limitl)
        cs = Hex$(952 + total)
        intCount = 1
        Do While intCount <= Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
            intCount = intCount + 1
        Loop
        checkSum()
        OutBuffer = New Byte() {&H4D, &HF4, &HF7, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(OutBuffer, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ReadReply(15)
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = (limith * 256)
        ' This reply holds two 16-bit values: bytes 9 and 10 go to box 9, and bytes 11 and 12 go
        ' to box 10. Each is shown as 65535 minus the value.
        txtGroupAddr(9).Text = 65535 - limith - limitl
        limitr = rcvBuf(11)
        limit32 = rcvBuf(12)
        limit32 = (limit32 * 256)
        txtGroupAddr(10).Text = 65535 - limitr - limit32
        cs = Hex$(951 + total)
        intCount = 1
        Do While intCount <= Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
            intCount = intCount + 1
        Loop
        checkSum()
        OutBuffer = New Byte() {&H4C, &HF4, &HF7, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(OutBuffer, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ReadReply(15)
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = (limith * 256)
        txtGroupAddr(11).Text = 65535 - limith - limitl
        limitr = rcvBuf(11)
        limit32 = rcvBuf(12)
        limit32 = (limit32 * 256)
        txtGroupAddr(12).Text = 65535 - limitr - limit32
        cs = Hex$(950 + total)
        intCount = 1
        Do While intCount <= Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
            intCount = intCount + 1
        Loop
        checkSum()
        OutBuffer = New Byte() {&H4B, &HF4, &HF7, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(OutBuffer, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ' The last three requests read a 13-byte reply and use only bytes 9 and 10, as one
        ' complemented 16-bit value.
        ReadReply(13)
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = (limith * 256)
        txtGroupAddr(13).Text = 65535 - limith - limitl
        cs = Hex$(949 + total)
        intCount = 1
        Do While intCount <= Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
            intCount = intCount + 1
        Loop
        checkSum()
        OutBuffer = New Byte() {&H4A, &HF4, &HF7, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(OutBuffer, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ReadReply(13)
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = (limith * 256)
        txtGroupAddr(14).Text = 65535 - limith - limitl
        cs = Hex$(948 + total)
        intCount = 1
        Do While intCount <= Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
            intCount = intCount + 1
        Loop
        checkSum()
        OutBuffer = New Byte() {&H49, &HF4, &HF7, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(OutBuffer, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ReadReply(13)
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = (limith * 256)
        txtGroupAddr(15).Text = 65535 - limith - limitl
        Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
' Two beeps mark a failed read or conversion, and any boxes not yet reached keep "***".
Failure: Beep()
        Beep()
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub
End Class
