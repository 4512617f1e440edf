' Button handlers of the home form that exchange short fixed-layout telegrams with a device over
' SerialPort1 and show the answers in the form's text boxes. Each exchange follows the same order.
' The hex text of the telegram's byte sum goes character by character into b, checkSum() is
' called, and c(1) and c(2) become the last two bytes of the array written to the port. Reading
' handlers then pause with Wait(), set a 200 ms ReadTimeout and call ReadReply, after which they
' decode bytes from the shared rcvBuf. The handlers share form-level state such as cs, b, t, c,
' intAH/intAM/intAL and the totals, and optGroup decides whether the address bytes come from v
' with t forced to FF.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmHome
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads counters from the device and shows them as decimals in group boxes 7 and 11 to 15,
    ''' marking 8 to 10 as n/a. The boxes are widened first because a 32-bit value can need ten
    ''' digits, and cmdGAC, cmdGetAddress and cmdGetga restore the narrow layout.
    ''' </summary>
    Private Sub cmdLSU_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim i As Object
        On Error GoTo cmdLSU_Click_Error
        l1.Visible = True
        l2.Visible = True
        l3.Visible = True
        l4.Visible = True
        l5.Visible = True
        l6.Visible = True
        l7.Visible = True
        l8.Visible = True
        l9.Visible = True
        For i = 7 To 15
            txtGroupAddr(i).Left = VB6.TwipsToPixelsX(200)
            txtGroupAddr(i).MaxLength = 11
            txtGroupAddr(i).Width = VB6.TwipsToPixelsX(1200)
        Next i
        lblError.Text = ""
        '-----------------------------------------------------------------------------
        '-----------The fun begins here-------------------------------------
        cs = Hex(955 + total) 'group address 15 
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        Dim g0() As Byte = {79, &HF4, &HF8, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(g0, 0, 11)
        ' The four Wait calls give the device time to answer before ReadReply starts reading.
        Wait() : Wait() : Wait() : Wait()
        SerialPort1.ReadTimeout = 200

        ' If a reply, or a piece of it, is more than 200 ms late, ReadReply throws
        ' TimeoutException and the handler beeps; the boxes not yet read keep their text.
        ReadReply(15)

        ' Bytes 9 to 12 of the reply form a 32-bit value, low byte first.
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = limith * 256

        limitr = rcvBuf(11)
        limitr = limitr * 65536
        limit32 = rcvBuf(12)
        limit32 = limit32 * (256 * 256 * 256)

        ' The shown number is the complement of that value. For bytes FE FF FF FF it is 4294967295
        ' - 4294967294 = 1.
        txtGroupAddr(7).Text = (4294967295 - limit32) - limith - limitr - limitl
        ' 952, 951, 950 and 949 follow the same byte-sum rule, dropping by one as the command byte
        ' drops from 76 to 73.
        cs = Hex(952 + total) 'group address 14
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        Dim g1() As Byte = {76, &HF4, &HF8, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(g1, 0, 11)
        Wait() : Wait() : Wait() : Wait()
        SerialPort1.ReadTimeout = 200

        ReadReply(15)

        ' This reply holds two 16-bit values, bytes 9 and 10 for box 11 and bytes 11 and 12 for
        ' box 12. Each is shown as 65535 minus the value, so bytes 05 00 give 65530.
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = limith * 256
        txtGroupAddr(11).Text = 65535 - limith - limitl
        '---------------------------------------
        limitr = rcvBuf(11)
        limit32 = rcvBuf(12)
        limit32 = limit32 * ((256))
        txtGroupAddr(12).Text = 65535 - limitr - limit32

        '-------------------
        cs = Hex(951 + total) 'group address 13
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        Dim g2() As Byte = {75, &HF4, &HF8, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(g2, 0, 11)
        Wait() : Wait() : Wait() : Wait()
        SerialPort1.ReadTimeout = 200
        ' The 13-byte replies below carry one 16-bit value in bytes 9 and 10.
        ReadReply(13)
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = limith * 256
        txtGroupAddr(13).Text = 65535 - limith - limitl
        '--------------------------
        cs = Hex(950 + total) 'group address 12
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        Dim g3() As Byte = {74, &HF4, &HF8, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(g3, 0, 11)
        Wait() : Wait() : Wait() : Wait()
        SerialPort1.ReadTimeout = 200
        ReadReply(13)
        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = limith * 256
        txtGroupAddr(14).Text = 65535 - limith - limitl
        '--------------------------
        cs = Hex(949 + total) 'group address 11
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        Dim g4() As Byte = {73, &HF4, &HF8, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(g4, 0, 11)
        Wait() : Wait() : Wait() : Wait()
        SerialPort1.ReadTimeout = 200
        ReadReply(13)

        limitl = rcvBuf(9)
        limith = rcvBuf(10)
        limith = limith * 256
        txtGroupAddr(15).Text = 65535 - limith - limitl
        ' Boxes 8 to 10 get no reading here.
        txtGroupAddr(8).Text = "n/a"
        txtGroupAddr(9).Text = "n/a"
        txtGroupAddr(10).Text = "n/a"
        '------------------
        Exit Sub
cmdLSU_Click_Error:
        Beep()
    End Sub

    ''' <summary>
    ''' Sends one 15-byte telegram carrying a 16-bit value taken from txtPD, then starts tmrLIMIT.
    ''' It reads no reply. With optGroup checked the address bytes come from v and t becomes FF FF
    ''' FF; otherwise the address bytes are 80 80 80 and t keeps its current values.
    ''' </summary>
    Private Sub cmdDMS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDMS.Click
        Me.Cursor = Cursors.WaitCursor

        If optGroup.Checked = True Then
            intAH = v(1)
            intAM = v(2)
            intAL = v(3)
            t(1) = &HFF : t(2) = &HFF : t(3) = &HFF
        Else
            intAH = &H80
            intAM = &H80
            intAL = &H80
        End If
        Dim dblPD As Double
        Dim strHex As String

        dblPD = Val(txtPD.Text)
        ' The value sent is 65535 minus the entered number.
        dblPD = 65535 - dblPD
        cs = Microsoft.VisualBasic.Right("000" & Hex(dblPD), 4)
        ' Reads exactly four hex digits; the padding above keeps them in place for txtPD above
        ' 61439.
        For intCount = 1 To 4
            strHex = Mid(cs, intCount, 1)
            ' Any character that is not a hex digit leaves that position's intIPa entry with its
            ' previous value.
            If strHex = "F" Then
                intIPa(intCount) = &HF
            ElseIf strHex = "E" Then
                intIPa(intCount) = &HE
            ElseIf strHex = "D" Then
                intIPa(intCount) = &HD
            ElseIf strHex = "C" Then
                intIPa(intCount) = &HC
            ElseIf strHex = "B" Then
                intIPa(intCount) = &HB
            ElseIf strHex = "A" Then
                intIPa(intCount) = &HA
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
        Next
        ' Joins the digits into bytes. For txtPD 1000, dblPD is 64535 = FC17, so ipHb is 252 and ipLb
        ' is 23.
        ipHb = intIPa(1) * 16
        ipHb = ipHb + intIPa(2)
        ipLb = intIPa(3) * 16
        ipLb = ipLb + intIPa(4)
        ' 1623 is the byte sum of the fixed bytes (238, F0, FF, three 80s, FB, FF), and ipHb, ipLb
        ' and total complete the sum.
        cs = Hex(1623 + ipHb + ipLb + total) 'group address 7 set temp set LS
        If optGroup.Checked = True Then
            ' In group mode the fixed bytes sum to 1239 and the three FF t bytes add 765, giving
            ' 2004, with Totalg added on top.
            cs = Hex(2004 + ipHb + ipLb + Totalg) 'group address 7 set temp set LS'
        End If
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        ' ipLb comes before ipHb, so the value goes out low byte first.
        Dim sendTel() As Byte = {238, &HF0, &HFF, intAH, intAM, intAL, t(1), t(2), t(3), &HFB, &HFF, ipLb, ipHb, c(1), c(2)}

        SerialPort1.Write(sendTel, 0, 15)
        ' The interval grows with the entered value. 1000 gives 1000 * 10 + 2000 = 12000 ms, and
        ' an empty or zero field gives 2000 ms.
        tmrLIMIT.Interval = Val(txtPD.Text) * 10 + 2000

        tmrLIMIT.Enabled = True
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then sends a 12-byte telegram and reads the group addresses back with
    ''' GetGroupAddress. Cancel returns before any state or cursor change.
    ''' </summary>
    Private Sub cmdEG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEG.Click
        Dim response As Short
        response = 0
        Beep()
        response = MsgBox("*** CAUTION***, ERASE ALL GROUP ADDRESSES?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question)
        If response = MsgBoxResult.Cancel Then

            Exit Sub ' Operation undone.-Quit button is clicked

        End If
        Me.Cursor = Cursors.WaitCursor
        If optGroup.Checked = True Then
            intAH = v(1)
            intAM = v(2)
            intAL = v(3)
            t(1) = &HFF : t(2) = &HFF : t(3) = &HFF
        Else
            intAH = &H80
            intAM = &H80
            intAL = &H80
        End If
        ' 1360 is 224 + F3 + FF + three 80s + FE. In group mode 1741 is 976 for those bytes
        ' without the 80s, plus 765 for the three FF t bytes, with Totalg added.
        cs = Hex(1360 + total) 'group address 7 disconnect remote
        If optGroup.Checked = True Then
            cs = Hex(1741 + Totalg) 'group address 7 disconnect remote'
        End If
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        Dim g6() As Byte = {224, &HF3, &HFF, intAH, intAM, intAL, t(1), t(2), t(3), &HFE, c(1), c(2)}
        SerialPort1.Write(g6, 0, 12)
        Wait() : Wait() : Wait() : Wait()
        GetGroupAddress()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Restores the narrow layout, hides l1 to l9, then fills boxes 0 to 15 with FFFFFF. This
    ''' overwrites the empty text the first loop set for 7 to 15, so that loop matters only for
    ''' layout.
    ''' </summary>
    Private Sub cmdGAC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGAC.Click
        Dim i As Object
        For i = 7 To 15
            txtGroupAddr(i).Text = ""
            txtGroupAddr(i).MaxLength = 6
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
        For intCount = 0 To 15
            txtGroupAddr(intCount).Text = "FFFFFF"
        Next
        lblGA.Text = ""
    End Sub

    ''' <summary>
    ''' Discards stale input so GetMotorAddress reads only a fresh reply, and resets the group boxes
    ''' to the narrow six-character layout.
    ''' </summary>
    Private Sub cmdGetAddress_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetAddress.Click
        Dim i As Object
        SerialPort1.DiscardInBuffer()
        txtBOTH.Text = ""
        optSingle.Checked = False
        For i = 7 To 15
            txtGroupAddr(i).MaxLength = 6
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
        Me.Cursor = Cursors.WaitCursor
        GetMotorAddress()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmdGetAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetAll.Click
        lblEIP.Text = ""
        Me.Cursor = Cursors.WaitCursor
        ' Stale bytes are dropped so GetIPsST50 does not read leftovers from an earlier exchange.
        SerialPort1.DiscardInBuffer()
        GetIPsST50()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmdGetga_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetga.Click
        Dim i As Object
        cmdGroupSet.Enabled = True
        SerialPort1.DiscardInBuffer()
        For i = 7 To 15
            txtGroupAddr(i).Text = ""
            txtGroupAddr(i).MaxLength = 6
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
        ' Repeats GetGroupAddress while intData is neither 0 nor above 3, so values 1 to 3, or a
        ' negative value, cause another read.
        Do
            Me.Cursor = Cursors.WaitCursor
            GetGroupAddress()
            If intData = 0 Then Exit Do
            If intData > 3 Then Exit Do
        Loop
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmdGetLock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetLock.Click
        Me.Cursor = Cursors.WaitCursor
        ' lblELo is cleared first so only an Error written by this GetLockStatus call triggers the
        ' fallback to GetLockStatusST30.
        lblELo.Text = ""
        txtLock.Text = ""
        GetLockStatus()
        Wait()
        Wait()
        Wait()
        If lblELo.Text = "Error" Then GetLockStatusST30()
        lblError.Text = ""
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmdGetPs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetPs.Click
        Me.Cursor = Cursors.WaitCursor
        GetPP_ST50()

        Me.Cursor = Cursors.Default
    End Sub


    Private Sub cmdGroupSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGroupSet.Click
        setGAs()
    End Sub

    ''' <summary>
    ''' Reads speed settings for the mode chosen with optRun or optRAMP. If neither is checked,
    ''' execution runs on into eh and both boxes show **, just as when any step raises an error.
    ''' </summary>
    Private Sub cmdGS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGS.Click
        On Error GoTo eh
        SerialPort1.DiscardInBuffer()
        frmILT.Text = "DC Motor Speed Control"
        intAH = &H80
        intAM = &H80
        intAL = &H80
        If optRun.Checked = True Then
            ' 1103 (311 + 792) is the sum of DC, F4, FF and three 80s.
            cs = Hex(311 + 792 + total) 'shade speed up short down
            For intCount = 1 To Len(cs)
                b(intCount) = Mid(cs, intCount, 1)
            Next
            checkSum()
            Dim gs1() As Byte = {&HDC, &HF4, &HFF, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}

            SerialPort1.Write(gs1, 0, 11)
            Wait() : Wait() : Wait() : Wait()
            SerialPort1.ReadTimeout = 200
            ReadReply(14)
            Wait() : Wait()
            ' Each speed is stored inverted, so a byte of 245 shows as 255 - 245 = 10.
            spf = rcvBuf(9)
            sps = rcvBuf(11)
            spf = 255 - spf
            sps = 255 - sps
            txtSpf.Text = spf
            txtSps.Text = sps
            On Error GoTo 0
            Exit Sub
        ElseIf optRAMP.Checked = True Then
            ' 1097 (305 + 792) matches D6, F4, FF and three 80s. This reply is one byte longer and
            ' its speed sits in byte 10.
            cs = Hex(305 + 792 + total) 'shade speed up short down
            For intCount = 1 To Len(cs)
                b(intCount) = Mid(cs, intCount, 1)
            Next
            checkSum()
            Dim gs2() As Byte = {&HD6, &HF4, &HFF, &H80, &H80, &H80, t(1), t(2), t(3), c(1), c(2)}

            SerialPort1.Write(gs2, 0, 11)
            Wait() : Wait() : Wait() : Wait()
            SerialPort1.ReadTimeout = 200
            ReadReply(15)
            Wait() : Wait()
            spf = rcvBuf(10)
            spf = 255 - spf
            txtSpf.Text = spf
            On Error GoTo 0
            Exit Sub
        End If

eh:
        Beep()
        txtSps.Text = "**"
        txtSpf.Text = "**"
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Clears the IP error label and all sixteen IP boxes, indices 0 to 15.
    ''' </summary>
    Private Sub cmdIPC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIPC.Click
        lblEIP.Text = ""
        For intCount = 0 To 15
            txtIP(intCount).Text = ""
        Next
    End Sub

End Class
