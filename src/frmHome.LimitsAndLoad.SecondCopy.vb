' Button handlers on the main form that build fixed-layout telegrams, write them to SerialPort1
' and, for the limit readout, decode the replies into the txtGroupAddr boxes; the form's load and
' close handlers are here too. Each send follows the same order: put the byte sum in cs as a hex
' string, copy its characters one by one into b(), call checkSum, then use c(1) and c(2) as the
' last two telegram bytes. In group mode (optGroup) the address bytes come from v() and t() is set
' to &HFF; otherwise the address is &H80 three times and t() keeps its values. Several senders
' then enable tmrLIMIT, whose Tick handler is not in this file.
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmHome
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends seven 11-byte requests in turn, with first bytes &amp;H4F down to &amp;H49, and fills
    ''' boxes 7 to 15 from the replies; each later request reuses the same shared t(), b() and c()
    ''' state.
    ''' </summary>
    Private Sub cmdST30D_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdST30D.Click
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Any error raised in the sequence jumps to error_handler, so boxes whose request never
        ' finished keep the "***" set below.
        On Error GoTo error_handler

        Dim sendTel, sendTel2, sendTel3, sendTel4, sendTel5, sendTel6, sendTel7 As Byte()

        Dim Limitint As Short

        ' Marks every output box as pending before any traffic, so values left from an earlier
        ' press never look current.
        For Limitint = 7 To 15
            txtGroupAddr(Limitint).Text = "***"
        Next Limitint

        lblError.Text = ""

        ' 960 is the sum of the fixed header bytes: &H4F+&HF4+&HFD+3×&H80 = 79+244+253+384 = 960.
        ' Each later request lowers the first byte by one, so its constant drops by one too (959,
        ' 958 … 954); total is added on top.
        cs = Hex(960 + total)

        ' b() is 1-based and takes one hex digit per element, e.g. cs = "3E5" gives b(1)="3",
        ' b(2)="E", b(3)="5".
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount

        ' checkSum must run after b() is filled, because its results c(1) and c(2) are written
        ' into the telegram on the next line.
        Call checkSum()
        '*************END****************
        'send limit up

        sendTel = New Byte() {&H4FS, &HF4S, &HFDS, &H80S, &H80S, &H80S, CByte(t(1)), CByte(t(2)), CByte(t(3)), CByte(c(1)), CByte(c(2))}
        SerialPort1.Write(sendTel, 0, 11)

        ' The four waits give the device time to answer before the 200 ms read timeout is set and
        ' the reply is read.
        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200

        ' A 15-byte reply is expected here because four data bytes, rcvBuf(9) to rcvBuf(12), are
        ' decoded from it.
        ReadReply(15)

        ' The four bytes are little-endian (rcvBuf(9) lowest), and subtracting their weighted sum
        ' from 2^32−1 undoes a bitwise complement. Example: bytes FE FF FF FF give 4294967295 −
        ' 4278190080 − 16711680 − 65280 − 254 = 1.
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = limith * 256
        limitr = rcvBuf(11)
        limitr = limitr * 256 ^ 2
        limit32 = rcvBuf(12)
        limit32 = limit32 * 256 ^ 3
        ' Box 7 holds the upper limit. The same decode fills box 8 from the next reply.
        txtGroupAddr(7).Text = ((256 ^ 4 - 1) - limit32) - limith - limitr - limitl

        'send limit down

        cs = Hex(959 + total)

        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount

        Call checkSum()
        '*************END****************

        sendTel2 = New Byte() {&H4ES, &HF4S, &HFDS, &H80S, &H80S, &H80S, CByte(t(1)), CByte(t(2)), CByte(t(3)), CByte(c(1)), CByte(c(2))}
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
        limitr = limitr * 256 ^ 2
        limit32 = rcvBuf(12)
        limit32 = limit32 * 256 ^ 3
        txtGroupAddr(8).Text = ((256 ^ 4 - 1) - limit32) - limith - limitr - limitl

        'send ip tilt up

        cs = Hex(958 + total)

        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount

        Call checkSum()
        '*************END****************

        sendTel3 = New Byte() {&H4DS, &HF4S, &HFDS, &H80S, &H80S, &H80S, CByte(t(1)), CByte(t(2)), CByte(t(3)), CByte(c(1)), CByte(c(2))}
        SerialPort1.Write(sendTel3, 0, 11)

        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ReadReply(15)

        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = limith * 256
        ' This reply carries two 16-bit complemented values rather than one 32-bit value. Bytes 9
        ' and 10 go to box 9, e.g. lo=&HFE and hi=&HFF give &HFFFF − 65280 − 254 = 1.
        txtGroupAddr(9).Text = &HFFFF - limith - limitl
        limitr = rcvBuf(11)
        limit32 = rcvBuf(12)
        limit32 = limit32 * 256
        ' The second pair has its low byte at rcvBuf(11) and its high byte at rcvBuf(12), and it
        ' fills box 10.
        txtGroupAddr(10).Text = &HFFFF - limitr - limit32

        'send ip tilt down

        cs = Hex(957 + total)

        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount

        Call checkSum()
        '*************END****************

        sendTel4 = New Byte() {&H4CS, &HF4S, &HFDS, &H80S, &H80S, &H80S, CByte(t(1)), CByte(t(2)), CByte(t(3)), CByte(c(1)), CByte(c(2))}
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
        txtGroupAddr(11).Text = &HFFFF - limith - limitl
        limitr = rcvBuf(11)
        limit32 = rcvBuf(12)
        limit32 = limit32 * 256
        txtGroupAddr(12).Text = &HFFFF - limitr - limit32

        'send motor running up

        cs = Hex(956 + total)

        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount

        Call checkSum()
        '*************END****************

        sendTel5 = New Byte() {&H4BS, &HF4S, &HFDS, &H80S, &H80S, &H80S, CByte(t(1)), CByte(t(2)), CByte(t(3)), CByte(c(1)), CByte(c(2))}
        SerialPort1.Write(sendTel5, 0, 11)

        Wait()
        Wait()
        Wait()
        Wait()
        SerialPort1.ReadTimeout = 200
        ' Only two data bytes are decoded from this reply, so the expected length drops to 13.
        ReadReply(13)

        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = limith * 256
        txtGroupAddr(13).Text = &HFFFF - limith - limitl

        'send motor running down

        cs = Hex(955 + total)

        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount

        Call checkSum()
        '*************END****************

        sendTel6 = New Byte() {&H4AS, &HF4S, &HFDS, &H80S, &H80S, &H80S, CByte(t(1)), CByte(t(2)), CByte(t(3)), CByte(c(1)), CByte(c(2))}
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
        txtGroupAddr(14).Text = &HFFFF - limith - limitl

        'send running time

        cs = Hex(954 + total)

        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount

        Call checkSum()
        '*************END****************

        sendTel7 = New Byte() {&H49S, &HF4S, &HFDS, &H80S, &H80S, &H80S, CByte(t(1)), CByte(t(2)), CByte(t(3)), CByte(c(1)), CByte(c(2))}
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
        ' Box 15 is filled last, and the cursor is reset only on this success path or in the
        ' handler below.
        txtGroupAddr(15).Text = &HFFFF - limith - limitl
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
' Errors end the whole sequence here with two beeps and the cursor restored; nothing is retried.
error_handler:
        Beep()
        Beep()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Sends one 15-byte command and then enables tmrLIMIT, leaving its Interval at whatever an
    ''' earlier handler set.
    ''' </summary>
    Private Sub cmdSUP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSUP.Click
        Dim sendTel As Byte()
        If optGroup.Checked = True Then
            intAH = v(1)
            intAM = v(2)
            intAL = v(3)
            t(1) = &HFFS
            t(2) = &HFFS
            t(3) = &HFFS
        Else
            intAH = &H80S
            intAM = &H80S
            intAL = &H80S
        End If
        ' 2135 = &HEE+&HF0+&HFF+3×&H80+&HFE+&HFE+&HFF+&HFF, the fixed bytes with single
        ' addressing.
        cs = Hex(2135 + total)
        If optGroup.Checked = True Then
            ' In group mode the three &H80 bytes are replaced by the v() address (summed through
            ' Totalg) and three &HFF t() bytes are counted: 238+240+255+254+254+255+255+765 =
            ' 2516.
            cs = Hex(2516 + Totalg)
        Else
        End If
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        Call checkSum()

        sendTel = New Byte() {&HEES, &HF0S, &HFFS, CByte(intAH), CByte(intAM), CByte(intAL), CByte(t(1)), CByte(t(2)), CByte(t(3)), &HFES, &HFES, &HFFS, &HFFS, CByte(c(1)), CByte(c(2))}
        SerialPort1.Write(sendTel, 0, 15)
        tmrLIMIT.Enabled = True
    End Sub
    ''' <summary>
    ''' Reads a number from txtPU, sends it complemented as two bytes, and gives tmrLIMIT an
    ''' interval that grows with that number.
    ''' </summary>
    Private Sub cmdUMS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUMS.Click
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Dim sendTel As Byte()

        Dim ip As Double
        Dim strTEMP As String

        If optGroup.Checked = True Then
            intAH = v(1)
            intAM = v(2)
            intAL = v(3)
            t(1) = &HFFS
            t(2) = &HFFS
            t(3) = &HFFS
        Else
            intAH = &H80S
            intAM = &H80S
            intAL = &H80S
        End If
        ip = Val((txtPU.Text))
        ' The value is sent as its 16-bit complement, the same encoding the limit readout undoes.
        ip = &HFFFF - ip
        '*********Convert IP - Start************
        cs = Microsoft.VisualBasic.Right("000" & Hex((ip)), 4)
        ' Turns each hex digit into its value 0–15. A character not listed leaves that intIPa slot
        ' unchanged.
        For intCount = 1 To 4
            strTEMP = Mid(cs, intCount, 1)

            If (strTEMP = "F") Then
                intIPa((intCount)) = 15
            ElseIf (strTEMP = "E") Then
                intIPa((intCount)) = 14
            ElseIf (strTEMP = "D") Then
                intIPa((intCount)) = 13
            ElseIf (strTEMP = "C") Then
                intIPa((intCount)) = 12
            ElseIf (strTEMP = "B") Then
                intIPa((intCount)) = 11
            ElseIf (strTEMP = "A") Then
                intIPa((intCount)) = 10
            ElseIf (strTEMP = "9") Then
                intIPa((intCount)) = 9
            ElseIf (strTEMP = "8") Then
                intIPa((intCount)) = 8
            ElseIf (strTEMP = "7") Then
                intIPa((intCount)) = 7
            ElseIf (strTEMP = "6") Then
                intIPa((intCount)) = 6
            ElseIf (strTEMP = "5") Then
                intIPa((intCount)) = 5
            ElseIf (strTEMP = "4") Then
                intIPa((intCount)) = 4
            ElseIf (strTEMP = "3") Then
                intIPa((intCount)) = 3
            ElseIf (strTEMP = "2") Then
                intIPa((intCount)) = 2
            ElseIf (strTEMP = "1") Then
                intIPa((intCount)) = 1
            ElseIf (strTEMP = "0") Then
                intIPa((intCount)) = 0
            Else
            End If

        Next intCount

        ' "FF9B" gives ipHb = 15×16+15 = 255 and ipLb = 9×16+11 = 155.
        ipHb = (intIPa(1) * 16)
        ipHb = ipHb + (intIPa(2))
        ipLb = (intIPa(3) * 16)
        ipLb = ipLb + (intIPa(4))

        ' 1622 = &HEE+&HF0+&HFF+3×&H80+&HFB+&HFE. The two data bytes are added explicitly because
        ' they vary; in group mode 2003 counts three &HFF t() bytes in place of the &H80 bytes.
        cs = Hex(1622 + ipHb + ipLb + total)
        If optGroup.Checked = True Then
            cs = Hex(2003 + ipHb + ipLb + Totalg)
        Else
        End If
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        Call checkSum()
        ' The low byte goes before the high byte, so the bytes run in the order ipLb, ipHb.
        sendTel = New Byte() {&HEES, &HF0S, &HFFS, CByte(intAH), CByte(intAM), CByte(intAL), CByte(t(1)), CByte(t(2)), CByte(t(3)), &HFBS, &HFES, CByte(ipLb), CByte(ipHb), CByte(c(1)), CByte(c(2))}
        SerialPort1.Write(sendTel, 0, 15)
        ' The interval is 10 ms per unit plus 2 s, e.g. txtPU = 100 gives 3000 ms.
        tmrLIMIT.Interval = (Val((txtPU.Text)) * 10) + 2000
        tmrLIMIT.Enabled = True
    End Sub

    Private Sub cmdW_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdW.Click
        Dim sendTel As Byte()
        If optGroup.Checked = True Then
            intAH = v(1)
            intAM = v(2)
            intAL = v(3)
            t(1) = &HFFS
            t(2) = &HFFS
            t(3) = &HFFS
        Else
            intAH = &H80S
            intAM = &H80S
            intAL = &H80S
        End If
        ' 1133 = &HFA+&HF4+&HFF+3×&H80, and 1514 swaps the three &H80 bytes for three &HFF t()
        ' bytes.
        cs = Hex(1133 + total)
        If optGroup.Checked = True Then
            cs = Hex(1514 + Totalg)
        Else
        End If
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        Call checkSum()
        sendTel = New Byte() {&HFAS, &HF4S, &HFFS, CByte(intAH), CByte(intAM), CByte(intAL), CByte(t(1)), CByte(t(2)), CByte(t(3)), CByte(c(1)), CByte(c(2))}
        SerialPort1.Write(sendTel, 0, 11)

        ' The interval is set to 3 s before enabling, so a later cmdSUP press also inherits 3000
        ' ms until cmdUMS changes it.
        tmrLIMIT.Interval = 3000

        tmrLIMIT.Enabled = True


    End Sub

    ''' <summary>
    ''' Asks for confirmation, then sends one erase telegram for the IP number in txtDIP. In single
    ''' mode it calls GetIPsST50 afterwards.
    ''' </summary>
    Private Sub cmdDIP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDIP.Click
        Dim intDelIP As Short

        Dim ip As Double
        Dim sendTel As Byte()
        intDelIP = 0
        Beep()
        ' MsgBox returns Cancel (vbCancel) only when the user declines; any other result goes on
        ' to send.
        intDelIP = CShort(MsgBox("Erase IP #" & txtDIP.Text & "?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Delete IP!"))
        If intDelIP = vbCancel Then
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        Else
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            '****************Send Group or Single Address**********************
            If optGroup.Checked = True Then
                intAH = v(1)
                intAM = v(2)
                intAL = v(3)
                t(1) = &HFFS
                t(2) = &HFFS
                t(3) = &HFFS
            Else
                intAH = &H80S
                intAM = &H80S
                intAL = &H80S
            End If
            ip = Val((txtDIP.Text))
            ' The number is sent as its 8-bit complement, e.g. 3 becomes 252. CByte below accepts
            ' only 0–255, so txtDIP must lie in that range.
            ip = &HFF - ip
            ipHb = (ip)
            ' 1878 = &HEA+&HF0+&HFF+3×&H80+3×&HFF, the fixed bytes including the three &HFF data
            ' bytes. In group mode 2259 adds three more &HFF for t().
            cs = Hex(1878 + ipHb + total)
            If optGroup.Checked = True Then
                cs = Hex(2259 + ipHb + Totalg)
            Else
            End If
            For intCount = 1 To Len(cs)
                b(intCount) = Mid(cs, intCount, 1)
            Next intCount
            Call checkSum()
            sendTel = New Byte() {&HEAS, &HF0S, &HFFS, CByte(intAH), CByte(intAM), CByte(intAL), CByte(t(1)), CByte(t(2)), CByte(t(3)), &HFFS, CByte(ipHb), &HFFS, &HFFS, CByte(c(1)), CByte(c(2))}
            SerialPort1.Write(sendTel, 0, 15)
            ' The two waits let the erase finish before the IP list is read back.
            Wait()
            Wait()

            ' GetIPsST50 runs only in single mode.
            If optSingle.Checked = True Then
                GetIPsST50()
            End If
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Resets the shared flags, counters and colours, and shows the disconnected state. It ends the
    ''' whole application when ValidatePort reports no usable port.
    ''' </summary>
    Private Sub frmHome_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = "DalreNo " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor
        blnLimits = True
        X = 0
        j = 0
        t(1) = t(2) = t(3) = 0
        intFlag = 0
        intData = 0
        intChange = 0
        txtValue(1).Text = "10"
        txtValue(2).Text = "10"
        txtValue(3).Text = "10"
        txtValue(4).Text = "10"
        strLC = ""
        strLC2 = ""
        ' ToOle turns each colour into an OLE colour value; lblCD converts it back with FromOle.
        RED = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Red)
        WHITE = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.White).ToString() 'must be same as form back color
        GREEN = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Lime)
        blnConnected = False
        lblCD.Text = "Disconnected"
        lblCD.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(RED))
        If ValidatePort() = False Then
            MsgBox("There are no available comm ports on this compuuter.", , "ERROR")
            End
        End If
    End Sub
    Private Sub frmHome_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        lblELo.Text = ""
        ' The port is closed first, and the following steps reset the controls to their starting
        ' layout.
        SerialPort1.Close()
        optRun.Enabled = False
        optRAMP.Enabled = False

        Dim i As Object
        ' Clears the nine limit boxes (7–15), which cmdST30D fills.
        For i = 7 To 15
            txtGroupAddr(i).Text = ""
            txtGroupAddr(i).MaxLength = 6
            ' The width and left position are given in twips and converted to pixels.
            txtGroupAddr(i).Width = VB6.TwipsToPixelsX(815)
            txtGroupAddr(i).Left = VB6.TwipsToPixelsX(360)
        Next i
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
