' Click handlers on the home form that each build one fixed-layout command packet and write it to
' SerialPort1. Each handler sets the shared address bytes intAH, intAM and intAL: in group mode
' (optGroup checked) they come from v and t is set to FF, otherwise each is 80 hex. It then adds a
' hard-coded constant for the packet's fixed bytes to total or Totalg, spreads the hex digits of
' that sum into b, and calls checkSum, whose c(1) and c(2) end the packet. The steps must run in
' that order: address, sum, digits, checkSum, packet. Some handlers then arm tmrLIMIT or pause
' with Wait, and these are form-level fields shared with the rest of the class.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmHome
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nothing is sent unless the user answers OK. The 12-byte packet ends in the two checksum
    ''' bytes, and both pulse count boxes are then set to "-".
    ''' </summary>
    Private Sub cmdRESET_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRESET.Click
        Dim response As Short
        Dim sendDataRES() As Byte

        Beep()
        response = MsgBox("*** WARNING ***, YOU ARE ABOUT TO COMPLETELY RESET MOTOR(S), ALL DATA WILL BE LOST - INCLUDING LIMITS!!!!! CONTINUE?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Reset Motor!")

        'is it ok
        If response = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        ' 1361 is the sum of this packet's fixed bytes E0+F3+FF+80+80+80+FF, and 1742 is
        ' E0+F3+FF+FF plus the three FF target bytes; total or Totalg adds the rest before the sum
        ' is split into hex digits for checkSum, so changing any fixed byte means changing these
        ' constants.
        ' The address bytes are set here as in the other commands, so none is left over from the
        ' previous one.
        cs = Hex$(1361 + total)
        If optGroup.Checked = True Then
            cs = Hex$(1742 + Totalg)
            intAH = v(1)
            intAM = v(2)
            intAL = v(3)
            t(1) = 255
            t(2) = 255
            t(3) = 255
        Else
            ' For a single motor, t(1) to t(3) are not set here, so the target bytes sent are
            ' whatever the class last stored in t.
            intAH = 128
            intAM = 128
            intAL = 128
        End If 'when multiple NO 

        ' Each character of the hex sum goes into b starting at index 1. For example, a sum of
        ' 2126 gives "84E", so b(1)="8", b(2)="4" and b(3)="E". checkSum is called only after b is
        ' filled.
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()

        ReDim sendDataRES(11)
        sendDataRES(0) = &HE0
        sendDataRES(1) = &HF3
        sendDataRES(2) = &HFF
        sendDataRES(3) = intAH
        sendDataRES(4) = intAM
        sendDataRES(5) = intAL
        sendDataRES(6) = t(1)
        sendDataRES(7) = t(2)
        sendDataRES(8) = t(3)
        sendDataRES(9) = &HFF
        sendDataRES(10) = c(1)
        sendDataRES(11) = c(2)
        SerialPort1.Write(sendDataRES, 0, 12)

        txtPulseCount(0).Text = "-"
        txtPulseCount(1).Text = "-"
    End Sub
    ''' <summary>
    ''' Sends a 15-byte EE F0 packet with FE in byte 9 and FF in bytes 10 to 12. It then enables
    ''' tmrLIMIT without setting Interval, so the timer runs with whatever interval was last set,
    ''' such as 1000 from cmdSR or 2000 from cmdSDWN.
    ''' </summary>
    Private Sub cmdSDC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSDC.Click
        Dim sendDataSC7() As Byte

        ' this section has the 3 byte address taken from the label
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

        ' 2136 is EE+F0+FF, the three 80 address bytes, FE and three FF. The group constant 2517
        ' drops the 384 of the 80 bytes and adds 765 for the three FF target bytes.
        cs = Hex$(2136 + total)
        If optGroup.Checked = True Then
            cs = Hex$(2517 + Totalg)
        End If 'when multiple NO

        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount

        checkSum()
        ReDim sendDataSC7(14)
        sendDataSC7(0) = &HEE
        sendDataSC7(1) = &HF0
        sendDataSC7(2) = &HFF
        sendDataSC7(3) = intAH
        sendDataSC7(4) = intAM
        sendDataSC7(5) = intAL
        sendDataSC7(6) = t(1)
        sendDataSC7(7) = t(2)
        sendDataSC7(8) = t(3)
        sendDataSC7(9) = &HFE
        sendDataSC7(10) = &HFF
        sendDataSC7(11) = &HFF
        'leave this spare byte in for compatibility
        sendDataSC7(12) = &HFF
        sendDataSC7(13) = c(1)
        sendDataSC7(14) = c(2)
        SerialPort1.Write(sendDataSC7, 0, 15)
        'turn on the timer
        tmrLIMIT.Enabled = True

    End Sub
    Private Sub cmdSDWN_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSDWN.Click
        Dim sendDataTC11() As Byte
        Dim itemp As Double
        Dim strHex As String

        Me.Cursor = Cursors.WaitCursor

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

        'get hex value to put into limit for motor
        itemp = Val(txtNBL.Text)
        itemp = 65535 - itemp
        ' The hex is padded and cut to four digits; for 1000 the value is 65535-1000=64535, which
        ' is FC17. An input above 65535 makes itemp negative, and Right keeps only the low four
        ' digits of its hex form, so 65536 gives -1 and then "FFFF".
        cs = VB.Right("000" & Hex(itemp), 4)
        'make into an index for hex address 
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
            Else
            End If
        Next intCount

        'this is string to int manipulation
        ipHb = intIPa(1) * 16
        ipHb = ipHb + intIPa(2)
        ipLb = intIPa(3) * 16
        ipLb = ipLb + intIPa(4)

        ' 1625 is EE+F0+FF, the three 80 address bytes, FD and FF. Both count bytes are added on
        ' top because they are also in the packet; group mode uses 2006 with the FF targets
        ' instead.
        cs = Hex$(1625 + ipHb + ipLb + total)
        If optGroup.Checked = True Then
            cs = Hex$(2006 + ipHb + ipLb + Totalg)        'count value
        End If 'when multiple NO 
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount

        checkSum()

        ReDim sendDataTC11(14)
        sendDataTC11(0) = &HEE
        sendDataTC11(1) = &HF0
        sendDataTC11(2) = &HFF
        sendDataTC11(3) = intAH
        sendDataTC11(4) = intAM
        sendDataTC11(5) = intAL
        sendDataTC11(6) = t(1)
        sendDataTC11(7) = t(2)
        sendDataTC11(8) = t(3)
        sendDataTC11(9) = &HFD
        sendDataTC11(10) = &HFF
        sendDataTC11(11) = ipLb
        sendDataTC11(12) = ipHb
        sendDataTC11(13) = c(1)
        sendDataTC11(14) = c(2)
        SerialPort1.Write(sendDataTC11, 0, 15)
        'set the time out greatly extended
        tmrLIMIT.Interval = 2000
        tmrLIMIT.Enabled = True

    End Sub
    ''' <summary>
    ''' Index tells which control in the cmdSetLabel array raised the event. Under On Error Resume
    ''' Next, an exception from Open, such as when the port is already open, is skipped and setID
    ''' still runs.
    ''' </summary>
    Private Sub cmdSetLabel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetLabel.Click, _cmdSetLabel_0.Click, _cmdSetLabel_1.Click
        Dim Index As Short = cmdSetLabel.GetIndex(eventSender)

        On Error Resume Next
        SerialPort1.Open()
        Call setID(Index)
    End Sub
    ''' <summary>
    ''' Sends the lock value twice, first in an E9 F2 packet and then in an A4 F1 packet, with Wait
    ''' pauses after each. For a single motor it then reads the status back with GetLockStatus and
    ''' GetLockStatusST30.
    ''' </summary>
    Private Sub cmdSetLock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetLock.Click
        Dim sendCLD() As Byte
        Dim LockValue As Short
        ' intGroupSum holds the group address plus the
        ' three FF target bytes (255 * 3), which is why the group constants 984 and 915 leave them
        ' out.
        Dim intGroupSum As Short
        lblELo.Text = ""
        'set to busy cursor:
        Me.Cursor = Cursors.WaitCursor
        'put text for user:
        lblError.Text = ""
        'turn on error handling, 
        On Error GoTo CLDError
        'the both objects exist use multiple or group address group  
        If optGroup.Checked = True Then
            intAH = v(1)
            intAM = v(2)
            intAL = v(3)
            t(1) = &HFF
            t(2) = &HFF
            t(3) = &HFF
            intGroupSum = intAH + intAM + intAL + (255 * 3)
        Else
            intAH = &H80
            intAM = &H80
            intAL = &H80
        End If

        ' The lock value is sent inverted, so 5 in txtLock gives 250. Non-numeric text makes CDbl
        ' throw. A value outside 0 to 255 gives a LockValue that cannot go into a Byte at
        ' sendCLD(10). Both cases reach CLDError before the first Write.
        LockValue = CShort(255 - CDbl(txtLock.Text))
        ' 1368 is E9+F2+FF, the three 80 address bytes and FE.
        cs = Hex$(1368 + LockValue + total)
        If optGroup.Checked = True Then
            cs = Hex$(984 + LockValue + intGroupSum)
        End If 'when multiple NO 
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()

        ReDim sendCLD(12)
        sendCLD(0) = &HE9
        sendCLD(1) = &HF2
        sendCLD(2) = &HFF
        sendCLD(3) = intAH
        sendCLD(4) = intAM
        sendCLD(5) = intAL
        sendCLD(6) = t(1)
        sendCLD(7) = t(2)
        sendCLD(8) = t(3)
        sendCLD(9) = &HFE
        sendCLD(10) = LockValue
        sendCLD(11) = c(1)
        sendCLD(12) = c(2)
        SerialPort1.Write(sendCLD, 0, 13)

        'waste time
        Call Wait()
        Call Wait()
        Call Wait()
        Call Wait()

        ' The second packet's fixed bytes, A4+F1+FF, the three 80 bytes, FF and the zero byte, sum
        ' to 1299. Its group constant 915 is A4+F1+FF+FF.
        cs = Hex$(1299 + LockValue + total)
        If optGroup.Checked = True Then
            cs = Hex$(915 + LockValue + intGroupSum)
        End If 'when multiple NO 
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount

        checkSum()
        ' ReDim gives a fresh 14-byte array for the second packet, one byte longer than the first
        ' because of the zero in byte 10.
        ReDim sendCLD(13)
        sendCLD(0) = &HA4
        sendCLD(1) = &HF1
        sendCLD(2) = &HFF
        sendCLD(3) = intAH
        sendCLD(4) = intAM
        sendCLD(5) = intAL
        sendCLD(6) = t(1)
        sendCLD(7) = t(2)
        sendCLD(8) = t(3)
        sendCLD(9) = &HFF
        sendCLD(10) = 0
        sendCLD(11) = LockValue
        sendCLD(12) = c(1)
        sendCLD(13) = c(2)
        SerialPort1.Write(sendCLD, 0, 14)

        'waste time
        Call Wait()
        Call Wait()
        Call Wait()
        Call Wait()

        ' Group mode returns here with the cursor restored and no status read-back.
        If optGroup.Checked = True Then
            Me.Cursor = Cursors.Default
            lblELo.Text = ""
            Exit Sub
        End If

        Call GetLockStatus()
        Call Wait()
        Call Wait()
        Call Wait()
        Call GetLockStatusST30()

        Me.Cursor = Cursors.Default
        'turn off error handling
        On Error GoTo 0
        Exit Sub
' Any error raised after the On Error line lands here. The cursor is restored and both labels
' report the failure, so the wait cursor is not left on.
CLDError:
        'error handling - set back to normal and sound a Beep()
        Beep()
        Beep()
        Me.Cursor = Cursors.Default
        'tell user whats wrong:
        lblError.Text = "Error setting lock status"
        lblELo.Text = "Error"
        'turn off error handler
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Sends a 12-byte ED F3 packet, whose fixed bytes sum to 1374, or 1755 in group mode with the
    ''' FF targets. It then starts tmrLIMIT with a 1000 ms interval.
    ''' </summary>
    Private Sub cmdSR_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSR.Click
        Dim sendData2() As Byte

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

        cs = Hex$(1374 + total)
        If optGroup.Checked = True Then
            cs = Hex$(1755 + Totalg)
        End If 'when multiple NO 

        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount

        checkSum()

        ReDim sendData2(11)
        sendData2(0) = &HED
        sendData2(1) = &HF3
        sendData2(2) = &HFF
        sendData2(3) = intAH
        sendData2(4) = intAM
        sendData2(5) = intAL
        sendData2(6) = t(1)
        sendData2(7) = t(2)
        sendData2(8) = t(3)
        sendData2(9) = &HFF
        sendData2(10) = c(1)
        sendData2(11) = c(2)
        SerialPort1.Write(sendData2, 0, 12)
        'enable the time out
        tmrLIMIT.Interval = 1000
        tmrLIMIT.Enabled = True

    End Sub
    ''' <summary>
    ''' Always addresses 80 80 80 and does not look at optGroup. The target bytes come from t as
    ''' earlier code left it.
    ''' </summary>
    Private Sub cmdSS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSS.Click
        Dim sendDataDC20() As Byte
        'if error goto   
        On Error GoTo CMDSserror

        '******this is checking range of fast speed***** 
        'set title caption
        frmILT.Text = "DC Motor Speed Control"

        Dim chrSpeedF, chrSpeedS As Short
        intAH = &H80
        intAM = &H80
        intAL = &H80
        'if opt is run run  
        If optRun.Checked = True Then

            ' Run mode accepts 6 to 28 for each speed. An out-of-range value is replaced by "**"
            ' and nothing is sent, while non-numeric text makes CDbl throw and jumps to
            ' CMDSserror.
            If CDbl(txtSpf.Text) < 6 Or CDbl(txtSpf.Text) > 28 Then
                Beep()
                txtSpf.Text = "**"
                Exit Sub
            Else
            End If

            '******this is checking range of slow speed***** 
            If CDbl(txtSps.Text) < 6 Or CDbl(txtSps.Text) > 28 Then
                Beep()
                txtSps.Text = "**"
                Exit Sub
            End If

            'value to hex
            chrSpeedF = CShort(255 - CDbl(txtSpf.Text))
            chrSpeedS = CShort(255 - CDbl(txtSps.Text))
            ' 1116 is EC+F1+FF plus the three 80 address bytes.
            cs = Hex$(1116 + chrSpeedF + chrSpeedF + chrSpeedS + total)
            For intCount = 1 To Len(cs)
                b(intCount) = Mid(cs, intCount, 1)
            Next intCount

            checkSum()

            ReDim sendDataDC20(13)
            sendDataDC20(0) = &HEC
            sendDataDC20(1) = &HF1
            sendDataDC20(2) = &HFF
            sendDataDC20(3) = &H80
            sendDataDC20(4) = &H80
            sendDataDC20(5) = &H80
            sendDataDC20(6) = t(1)
            sendDataDC20(7) = t(2)
            sendDataDC20(8) = t(3)
            sendDataDC20(9) = chrSpeedF
            sendDataDC20(10) = chrSpeedF
            sendDataDC20(11) = chrSpeedS
            sendDataDC20(12) = c(1)
            sendDataDC20(13) = c(2)
            SerialPort1.Write(sendDataDC20, 0, 14)
            Wait()
            Wait()

            On Error GoTo 0
            Exit Sub

        End If

        'if option is ramp run
        If optRAMP.Checked = True Then
            ' *********this is checking ramp range*********
            If CDbl(txtSpf.Text) < 0 Or CDbl(txtSpf.Text) > 255 Then
                Beep()
                txtSpf.Text = "**"
                Exit Sub
            End If

            'value to hex
            chrSpeedF = CShort(255 - CDbl(txtSpf.Text))
            ' 1618 covers E6+F1+FF, the three 80 bytes, FD and FF, and only one speed byte is
            ' added.
            cs = Hex$(1618 + chrSpeedF + total)
            For intCount = 1 To Len(cs)
                b(intCount) = Mid(cs, intCount, 1)
            Next intCount

            checkSum()

            ReDim sendDataDC20(13)
            sendDataDC20(0) = &HE6
            sendDataDC20(1) = &HF1
            sendDataDC20(2) = &HFF
            sendDataDC20(3) = &H80
            sendDataDC20(4) = &H80
            sendDataDC20(5) = &H80
            sendDataDC20(6) = t(1)
            sendDataDC20(7) = t(2)
            sendDataDC20(8) = t(3)
            sendDataDC20(9) = &HFD
            sendDataDC20(10) = &HFF
            sendDataDC20(11) = chrSpeedF
            sendDataDC20(12) = c(1)
            sendDataDC20(13) = c(2)
            SerialPort1.Write(sendDataDC20, 0, 14)

            Wait()
            Wait()

            On Error GoTo 0
            Exit Sub
        End If
' A failed text conversion reaches this point before any packet is written, so the marked fields
' show that nothing was sent.
CMDSserror:
        'if the script comes here there is a problem:
        Beep()
        txtSpf.Text = "**"
        txtSps.Text = "**"
        frmILT.Text = "DATA ERROR"

    End Sub
End Class
