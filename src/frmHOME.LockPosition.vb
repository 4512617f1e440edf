' Talks to a device over SerialPort1 from the home form. The read button sends seven fixed 11-byte
' query frames and decodes each reply into txtGroupAddr boxes 7 to 15. The set button builds one
' 16-byte lock frame from the option buttons and text boxes. Every frame is built the same way:
' its byte sum goes through Hex$, the digits are spread into b(), checkSum is called, and c(1) and
' c(2) end the frame. The handlers share the form's cs, b, c, t, total and rcvBuf, so that order
' must hold for each frame.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Threading
Partial Friend Class frmHOME
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Queries run in a fixed order, and each reply is read after four Wait calls with a 200 ms
    ''' timeout. Boxes 7 and 8 show 4294967295 minus the little-endian value of rcvBuf(9..12), so
    ''' bytes FE FF FF FF show 1. The Double literal keeps that subtraction in floating point.
    ''' </summary>
    Private Sub cmdLSU_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLSU.Click
        Cursor = Cursors.WaitCursor
        On Error GoTo cmd_err
        ' Preset marks stay in any box that is not reached before an error jump.
        For I As Short = 7 To 15
            txtGroupAddr.Item(I).Text = "***"
        Next I
        lblError.Text = ""
        SerialPort1.DiscardInBuffer()
        ' &H3BB is the sum of the frame's first six bytes (&H4F + &HF4 + &HF8 + 3 × &H80). Each
        ' later base differs only by its command byte, for example &H3B8 for &H4C.
        cs = Hex$(&H3BB + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid$(cs, intCount, 1)
        Next intCount
        Call checkSum()

        Dim OutBuffer() As Byte = {&H4F, &HF4, &HF8, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(OutBuffer, 0, 11)

        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ReadReply(15)
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = limith * 256
        limitr = rcvBuf(11) : limitr = limitr * 65536
        limit32 = rcvBuf(12) : limit32 = limit32 * 16777216
        txtGroupAddr(7).Text = 4294967295.0# - limit32 - limith - limitr - limitl

        On Error GoTo cmd_err
        cs = Hex$(&H3B8 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid$(cs, intCount, 1)
        Next intCount
        Call checkSum()

        OutBuffer = {&H4C, &HF4, &HF8, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(OutBuffer, 0, 11)

        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ReadReply(15)
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = limith * 256
        ' The &H4C reply holds two 16-bit words, low byte first, for boxes 11 and 12. For example,
        ' bytes &H34 and &HFF give &HFFFF - &HFF00 - &H34 = 203.
        txtGroupAddr(11).Text = &HFFFF - limith - limitl
        limitr = rcvBuf(11)
        limit32 = rcvBuf(12) : limit32 = limit32 * 256
        txtGroupAddr(12).Text = &HFFFF - limitr - limit32

        cs = Hex$(&H3B7 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid$(cs, intCount, 1)
        Next intCount
        Call checkSum()

        OutBuffer = {&H4B, &HF4, &HF8, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(OutBuffer, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ' Single-word replies are read as 13 bytes, and only bytes 9 and 10 are used.
        ReadReply(13)
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = limith * 256
        txtGroupAddr(13).Text = &HFFFF - limith - limitl

        cs = Hex$(&H3B6 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid$(cs, intCount, 1)
        Next intCount
        Call checkSum()

        OutBuffer = {&H4A, &HF4, &HF8, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(OutBuffer, 0, 11)

        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ReadReply(13)
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = limith * 256
        txtGroupAddr(14).Text = &HFFFF - limith - limitl

        cs = Hex$(&H3B5 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid$(cs, intCount, 1)
        Next intCount
        Call checkSum()

        OutBuffer = {&H49, &HF4, &HF8, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(OutBuffer, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()

        SerialPort1.ReadTimeout = 200
        ReadReply(13)
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = limith * 256
        txtGroupAddr(15).Text = &HFFFF - limith - limitl

        cs = Hex$(&H3BA + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid$(cs, intCount, 1)
        Next intCount
        Call checkSum()

        OutBuffer = {&H4E, &HF4, &HF8, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(OutBuffer, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ReadReply(15)
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = limith * 256
        limitr = rcvBuf(11) : limitr = limitr * 65536
        limit32 = rcvBuf(12) : limit32 = limit32 * 16777216
        txtGroupAddr(8).Text = 4294967295.0# - limit32 - limith - limitr - limitl

        cs = Hex$(&H3B9 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid$(cs, intCount, 1)
        Next intCount
        Call checkSum()

        OutBuffer = {&H4D, &HF4, &HF8, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(OutBuffer, 0, 11)
        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ReadReply(15)
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = limith * 256
        txtGroupAddr(9).Text = &HFFFF - limith - limitl
        limitr = rcvBuf(11)
        limit32 = rcvBuf(12) : limit32 = limit32 * 256
        txtGroupAddr(10).Text = &HFFFF - limitr - limit32

        Cursor = Cursors.Default
        Exit Sub

' Any runtime error skips the remaining queries and restores the cursor without setting lblError.
cmd_err:
        Beep()
        Beep()
        Cursor = Cursors.Default
        Exit Sub
    End Sub

    ''' <summary>
    ''' In group mode the address comes from v(1..3) and t is forced to FF. Otherwise the address is
    ''' 80 80 80 and t keeps its current values.
    ''' </summary>
    Private Sub cmdSLP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSLP.Click
        Dim k As Short, l As Short
        Cursor = Cursors.WaitCursor
        lblError.Text = ""

        On Error GoTo slp_err
        If optGroup.Checked = True Then
            intAH = v(1)
            intAM = v(2)
            intAL = v(3)
            t(1) = &HFF
            t(2) = &HFF
            t(3) = &HFF
        Else
            intAH = &H80
            intAM = &H80
            intAL = &H80
        End If
        ' Position, percentage and intermediate values go out as 255 minus the entry, so 0 sends
        ' FF and 40 sends D7; non-numeric text goes to slp_err.
        Dim pos As Short = 255 - txtLPOS.Text

        ' These checks run in order, so the last checked option decides k and l. If none is
        ' checked, both stay 0.
        If optU.Checked = True Then
            l = 0 : k = &HFE
        End If
        If optD.Checked = True Then
            l = 0 : k = &HFD
        End If
        If optC.Checked = True Then
            l = 0 : k = &HFF
        End If
        If optUNL.Checked = True Then
            l = 0 : k = &HFA
        End If
        If optPCT.Checked = True Then
            ' An entry outside 0–100 is replaced by *** and the command is abandoned.
            If txtLPCT.Text < 0 Or txtLPCT.Text > 100 Then
                txtLPCT.Text = "***"
                GoTo slp_err
            End If
            l = 255 - txtLPCT.Text : k = &HF8
        End If
        If optIP.Checked = True Then
            ' The intermediate value is limited to 0–16, with the same handling.
            If txtLOIP.Text < 0 Or txtLOIP.Text > 16 Then
                txtLOIP.Text = "***"
                GoTo slp_err
            End If
            l = 255 - txtLOIP.Text : k = &HFB
        End If

        ' &H665 is the sum of the fixed bytes F9, EF, FF, the three 80s and the two FF fillers.
        ' The group formula drops total and adds three FF t bytes instead of the 80s (&H665 + 3 ×
        ' &HFF - 3 × &H80 = &H7E2), plus the real address bytes.
        cs = Hex$(&H665 + pos + l + k + total)
        If optGroup.Checked = True Then
            cs = Hex$(&H7E2 + intAH + intAM + intAL + pos + l + k)
        Else

        End If

        For intCount = 1 To Len(cs)
            b(intCount) = Mid$(cs, intCount, 1)
        Next intCount
        Call checkSum()
        ' intAH, intAM and intAL must fit a byte, or the conversion fails into slp_err.
        Dim OutBuffer() As Byte = {&HF9, &HEF, &HFF, intAH, intAM, intAL, t(1), t(2), t(3), k, l, &HFF, pos, &HFF, c(1), c(2)}
        SerialPort1.Write(OutBuffer, 0, 16)

        Wait()
        Wait()
        Wait()
        Wait()
        ' tmrReadPos is started only after a send; the error path leaves it alone.
        tmrReadPos.Enabled = True
        Cursor = Cursors.Default

        On Error GoTo 0
        Exit Sub
slp_err:
        Beep()
        Beep()
        Cursor = Cursors.Default
        lblError.Text = "Error setting lock status"
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Typing a value selects its option, so cmdSLP sends that value.
    ''' </summary>
    Private Sub txtLPCT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLPCT.TextChanged
        optPCT.Checked = True
    End Sub
    Private Sub txtLOIP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLOIP.TextChanged
        optIP.Checked = True
    End Sub
    ''' <summary>
    ''' Blank text, or up to three spaces, becomes 1. Text of 0 or 1–255 is kept. Anything else,
    ''' including non-numeric text that errors into err110, beeps and is reset to 1. Each assignment
    ''' raises TextChanged again, and the re-entry accepts 1.
    ''' </summary>
    Private Sub txtLPOS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLPOS.TextChanged

        On Error GoTo err110
        If txtLPOS.Text = "" Then txtLPOS.Text = 1
        If txtLPOS.Text = " " Then txtLPOS.Text = 1
        If txtLPOS.Text = "  " Then txtLPOS.Text = 1
        If txtLPOS.Text = "   " Then txtLPOS.Text = 1
        If txtLPOS.Text = 0 Then Exit Sub
        If txtLPOS.Text > 0 And txtLPOS.Text < 256 Then
            Exit Sub
        End If
err110:
        Beep()
        txtLPOS.Text = "1"
    End Sub
End Class
