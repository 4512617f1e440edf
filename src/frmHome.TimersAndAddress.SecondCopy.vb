' Turns typed hex motor addresses into the three address bytes t(1) to t(3) and their sum total,
' which the frame-building code reuses for serial command frames and checksums. Timers poll the
' serial port: tmrAuto lists the addresses of motors that replied, and tmrLIMIT reads a position
' and sets tmrReadPos to a short first interval, after which tmrReadPos keeps reading until two
' readings match. Changing the address marks shown data as old, clears t and disables the command
' buttons until the same address is selected again. setGAs and setID build framed writes with a
' hex checksum passed through b() and checkSum(), and the TextChanged handlers check numeric input
' and switch diagnostic controls on or off.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmHome
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the six characters already split into strAddrSing(1..6) as hex digits into intMa, then
    ''' packs each pair into one byte of t and adds the three bytes into total.
    ''' </summary>
    Sub GetAddressSingle()
        ' A previous failed parse leaves "ERROR" in the box, so nothing is parsed until the user
        ' edits it.
        If txtAddress.Text = "ERROR" Then Exit Sub
        intCount = 1
        Dim StrAddress As String
        Do While intCount <= 6
            StrAddress = strAddrSing(intCount)
            ' Only upper-case digits match, so a lower-case letter such as "a" falls to Case Else
            ' and is rejected.
            Select Case StrAddress
                Case "F"
                    intMa(intCount) = 15
                Case "E"
                    intMa(intCount) = 14
                Case "D"
                    intMa(intCount) = 13
                Case "C"
                    intMa(intCount) = 12
                Case "B"
                    intMa(intCount) = 11
                Case "A"
                    intMa(intCount) = 10
                Case "9"
                    intMa(intCount) = 9
                Case "8"
                    intMa(intCount) = 8
                Case "7"
                    intMa(intCount) = 7
                Case "6"
                    intMa(intCount) = 6
                Case "5"
                    intMa(intCount) = 5
                Case "4"
                    intMa(intCount) = 4
                Case "3"
                    intMa(intCount) = 3
                Case "2"
                    intMa(intCount) = 2
                Case "1"
                    intMa(intCount) = 1
                Case "0"
                    intMa(intCount) = 0
                ' Leaves immediately, so t and total keep their earlier values while intMa may
                ' already hold some of the new digits.
                Case Else
                    lblError.Text = "Invalid Address Entered, must be HEX."
                    txtAddress.Text = "ERROR"
                    txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(RED)
                    optSingle.Checked = False
                    Exit Sub
            End Select
            intCount = intCount + 1
        Loop
        ' Example: "0A1B2C" gives intMa 0,10,1,11,2,12, so t(1)=10, t(2)=27, t(3)=44 and total=81.
        t(1) = intMa(1) * 16
        t(1) = t(1) + intMa(2)
        t(2) = intMa(3) * 16
        t(2) = t(2) + intMa(4)
        t(3) = intMa(5) * 16
        t(3) = t(3) + intMa(6)
        total = t(1) + t(2) + t(3)
    End Sub
    ''' <summary>
    ''' Reads the replies of X motors in one block and writes each motor's address as six hex digits
    ''' into txtAUTO, then stops itself so it runs only once per enable.
    ''' </summary>
    Private Sub tmrAuto_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrAuto.Tick
        On Error GoTo tmrAutoTimeout
        Dim intColumn As Short
        Dim u As Short
        intColumn = 1
        txtAUTO.Visible = True
        txtAUTO.Text = "Motor Addresses" & vbNewLine
        ' The read timeout allows 25 ms for each piece of the replies. A timeout before any reply
        ' came raises an error and jumps to tmrAutoTimeout.
        SerialPort1.ReadTimeout = 25 * X
        ' Each motor reply is 11 bytes long, so X replies take X * 11 bytes in rcvBuf. The buffer
        ' is zeroed first, so replies that do not come end the list instead of showing old bytes.
        Array.Clear(rcvBuf, 0, X * 11)
        On Error Resume Next
        ReadReply(X * 11)
        ' A read error alone is tolerated when some bytes arrived; only an error with an empty
        ' first byte is treated as no motors.
        If Err.Number <> 0 And rcvBuf(0) = 0 Then GoTo tmrAutoTimeout
        On Error GoTo tmrAutoTimeout
        For u = 0 To X - 1
            intCount = 1
            Do While intCount <= 3
                ' Each reply must start with 159; the first one that does not ends the list, so
                ' later replies are never shown.
                If rcvBuf(0 + u * 11) <> 159 Then Exit For
                t(1) = rcvBuf(3 + u * 11)
                t(2) = rcvBuf(4 + u * 11)
                t(3) = rcvBuf(5 + u * 11)
                ' An all-zero address marks the end of the replies; if it is the first reply,
                ' nothing was received at all.
                If t(1) = 0 And t(2) = 0 And t(3) = 0 Then
                    If u = 0 Then
                        txtAUTO.Text = "NO DATA RECEIVED"
                        Beep()
                    End If
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                    tmrAuto.Enabled = False
                    Exit Sub
                End If
                ' The motor sends each byte complemented: a received 245 becomes 10, shown as "0A"
                ' after the zero padding below.
                aa(intCount) = 255 - t(intCount)
                aa(intCount) = Hex(CInt(aa(intCount)))
                If Len(aa(intCount)) = 1 Then aa(intCount) = "0" & aa(intCount)
                intCount = intCount + 1
            Loop
            ' Bytes are printed last to first, so received bytes 245, 228, 211 show as "2C1B0A".
            txtAUTO.Text = txtAUTO.Text & aa(3) & aa(2) & aa(1) & vbTab
            intColumn = intColumn + 1
            ' intColumn starts at 1 and reaches 6 after five addresses, so each row holds five
            ' addresses.
            If intColumn = 6 Then
                txtAUTO.Text = txtAUTO.Text & vbNewLine
                intColumn = 1
            End If
        Next
        Me.Cursor = System.Windows.Forms.Cursors.Default
        tmrAuto.Enabled = False
        Exit Sub
' Reached on a read timeout or any later error; it stops the timer and replaces the partial list
' with an error message.
tmrAutoTimeout:
        Beep()
        txtAUTO.Text = vbNullString
        tmrAuto.Enabled = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        txtAUTO.Text = "DATA ERROR, MOTORS CONNECTED?"
        On Error GoTo 0
    End Sub
    Private Sub tmrIR_Timer()
        Dim objTimer As Object
        objTimer.Enabled = False
    End Sub
    ''' <summary>
    ''' Repeats the position read every 250 ms while it reports "Error"; on success it sets
    ''' tmrReadPos to 250 ms, disables itself and restores the cursor.
    ''' </summary>
    Private Sub tmrLIMIT_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrLIMIT.Tick
        GetPP_ST50()
        If lblEPu.Text = "Error" Then
            tmrLIMIT.Interval = 250
            Exit Sub
        Else
            tmrReadPos.Interval = 250
            tmrLIMIT.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If

    End Sub
    ''' <summary>
    ''' Each tick reads the position again; the motor counts as stopped when the pulse count equals
    ''' the value kept in temp from the previous tick.
    ''' </summary>
    Private Sub tmrReadPos_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrReadPos.Tick
        'This timer reads the position of the selected motor until the motor reaches its stop
        On Error GoTo ReadPosError
        If optGroup.Checked = True Then
            tmrReadPos.Enabled = False
            Exit Sub
        End If
        ' txtAddress_TextChanged clears these bytes when the address changes, so polling stops
        ' rather than reading a motor that is no longer selected.
        If t(1) = 0 And t(2) = 0 And t(3) = 0 Then
            tmrReadPos.Enabled = False
            Exit Sub
        End If
        lblEPu.Text = "Wait"
        GetPP_ST50()
        If lblEPu.Text = "Error" Then
            tmrReadPos.Interval = 1500
            tmrReadPos.Enabled = False
            Exit Sub
        End If
        tmrReadPos.Interval = 1500
        ' The first tick compares with whatever temp holds; after that, ticks run 1500 ms apart,
        ' so "Done" means the count did not move for one interval.
        If txtPulseCount.Item(0).Text = temp Then
            tmrReadPos.Enabled = False
            lblEPu.Text = "Done"
            tmrReadPos.Interval = 1500
            lblEPu.Text = "Done"
            optGroup.Enabled = True
        Else
            temp = txtPulseCount.Item(0).Text
            On Error GoTo 0
        End If
        Exit Sub
ReadPosError:
        Beep()
        tmrReadPos.Enabled = False
        lblEPu.Text = "Error"
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Runs on every edit and on a click, marking each filled data field as "Old Data" because it
    ''' was read from the previous motor.
    ''' </summary>
    Private Sub txtAddress_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAddress.TextChanged, txtAddress.Click
        If txtMotorlabel.Text <> "" Then lblEid.Text = "Old Data"
        If txtPulseCount.Item(0).Text <> "" Then lblEPu.Text = "Old Data"
        For intCount = 0 To 15
            If txtIP.Item(intCount).Text <> "" Then lblEIP.Text = "Old Data"
            If txtGroupAddr.Item(intCount).Text <> "" Then lblGA.Text = "Old Data"
        Next intCount
        ' Typing back the address held in strTempAddr keeps the current selection and buttons as
        ' they are.
        If txtAddress.Text = strTempAddr Then Exit Sub
        ' Any other address needs to be selected again before the commands below are enabled.
        ' All three address bytes are cleared, which also stops position polling.
        optSingle.Checked = False
        t(1) = 0
        t(2) = 0
        t(3) = 0
        For intCount = 0 To 12
            cmdMovement.Item(intCount).Enabled = False
        Next intCount
        cmdKILL.Enabled = False 'disable button
        cmdSetLock.Enabled = False
        cmdGetLock.Enabled = False
        cmdUN.Enabled = False
        cmdGetga.Enabled = False
        cmdEG.Enabled = False
        cmdGetAll.Enabled = False
        cmdGetPs.Enabled = False
        cmdSetIPs.Enabled = False
        cmdSetLabel.Item(0).Enabled = False
        cmdSetLabel.Item(1).Enabled = False
        cmdGroupSet.Enabled = False
        cmdIPP.Enabled = False
        cmdIPT.Enabled = False
        cmdNIP.Enabled = False
        cmdDIP.Enabled = False
        cmdIPC.Enabled = False
        txtIPI.Enabled = False
        txtIPP.Enabled = False
        cmdGS.Enabled = False
        cmdSS.Enabled = False
        getT.Enabled = False
        setTL.Enabled = False
        setTH.Enabled = False
        setOFF.Enabled = False
        txtIPC.Enabled = False
        txtEIP.Enabled = False
        txtDIP.Enabled = False
        txtIPP.Enabled = False
        txtP.Enabled = False
    End Sub
    ''' <summary>
    ''' Shows or hides every working frame together; under Option Strict Off the string is converted
    ''' to Boolean, so callers pass "True" or "False" and other text raises a conversion error.
    ''' </summary>
    Sub HOME(ByRef strVisible As String)
        fraAddressing.Visible = strVisible
        frmLabel.Visible = strVisible
        fraMovement.Visible = strVisible
        frmIPs.Visible = strVisible
        frmGroupAddr.Visible = strVisible
        fmTORQUE.Visible = strVisible
        frmILT.Visible = strVisible
        frmLock.Visible = strVisible
        frmPulseCount.Visible = strVisible
    End Sub
    ''' <summary>
    ''' Writes all 16 group addresses from txtGroupAddr to one motor or to a group, one 15-byte
    ''' frame per slot, stopping at the first slot with bad text.
    ''' </summary>
    Sub setGAs()
        On Error GoTo ERROR_GA_SET
        Dim intIdx As Object
        lblGA.Text = vbNullString
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Slot numbers go out as 255 minus the index, so slot 0 is 255 and slot 15 is 240.
        ga(0) = 255
        ga(1) = 254
        ga(2) = 253
        ga(3) = 252
        ga(4) = 251
        ga(5) = 250
        ga(6) = 249
        ga(7) = 248
        ga(8) = 247
        ga(9) = 246
        ga(10) = 245
        ga(11) = 244
        ga(12) = 243
        ga(13) = 242
        ga(14) = 241
        ga(15) = 240
        ' In group mode the frame carries the group address from v and 255 in all three target
        ' bytes, and t is overwritten with those 255s; in single mode it carries 128s and the
        ' selected motor's t.
        If optGroup.Checked = True Then
            intAH = v(1)
            intAM = v(2)
            intAL = v(3)
            t(1) = 255
            t(2) = 255
            t(3) = 255
            csga = 1689 + Totalg 'Script Code Set GA group
        Else
            intAH = 128
            intAM = 128
            intAL = 128
            csga = 1308 + total 'Script Code Set GA single
        End If
        For intIdx = 0 To 15
            ' Each entry needs five or six characters; five are padded with a leading zero, and
            ' only the first six characters of longer text are read.
            If Len(txtGroupAddr(intIdx).Text) < 5 Then GoTo ERROR_GA_SET
            If Len(txtGroupAddr(intIdx).Text) = 5 Then txtGroupAddr(intIdx).Text = "0" & txtGroupAddr(intIdx).Text
            intCount = 1
            Dim varc() As Byte
            Do While intCount <= 6
                txtGroupAddr(intIdx).Text = UCase(txtGroupAddr(intIdx).Text)
                strG(intCount) = Mid(txtGroupAddr(intIdx).Text, intCount, 1)
                Select Case strG(intCount)
                    Case "0"
                        intG(intCount) = 0
                    Case "1"
                        intG(intCount) = 1
                    Case "2"
                        intG(intCount) = 2
                    Case "3"
                        intG(intCount) = 3
                    Case "4"
                        intG(intCount) = 4
                    Case "5"
                        intG(intCount) = 5
                    Case "6"
                        intG(intCount) = 6
                    Case "7"
                        intG(intCount) = 7
                    Case "8"
                        intG(intCount) = 8
                    Case "9"
                        intG(intCount) = 9
                    Case "A"
                        intG(intCount) = 10
                    Case "B"
                        intG(intCount) = 11
                    Case "C"
                        intG(intCount) = 12
                    Case "D"
                        intG(intCount) = 13
                    Case "E"
                        intG(intCount) = 14
                    Case "F"
                        intG(intCount) = 15
                    Case Else
                        txtGroupAddr(intIdx).Text = "Error!"
                        GoTo ERROR_GA_SET
                End Select
                intCount = intCount + 1
            Loop

            intG(1) = intG(1) * 16
            igh = intG(1) + intG(2)
            intG(3) = intG(3) * 16
            igm = intG(3) + intG(4)
            intG(5) = intG(5) * 16
            igl = intG(5) + intG(6)
            ' Example for single mode, slot 0, total 81, text "0A1B2C": 1389 + 10 + 27 + 44 =
            ' 1470, Hex gives "5BE", so b(1..3) are "5", "B", "E" for checkSum.
            cs = Hex(csga + igh + igm + igl)
            For intCount = 1 To Len(cs) Step 1
                b(intCount) = Mid((cs), intCount, 1)
            Next intCount
            checkSum()
            'If group address address is FFFFFF and group address is enabled do not set the GA to avoid an error
            If optGroup.Checked = True Then
                If txtGroupAddr(intIdx).Text = "FFFFFF" Then
                    GoTo skipSetGA
                End If
            End If
            ' Frame order: header 174, 240, 255, addressing bytes, target bytes, slot number, the
            ' three group address bytes, then the two checksum bytes from checkSum().
            varc = {174, 240, 255, intAH, intAM, intAL, t(1), t(2), t(3), ga(intIdx), igh, igm, igl, c(1), c(2)}
            SerialPort1.Write(varc, 0, 15)
            Wait()
            Wait()
skipSetGA:
            ' The checksum base drops by one per slot in step with ga(intIdx), and it does so even
            ' for skipped slots so later slots still match.
            csga = csga - 1
        Next intIdx
        Me.Cursor = System.Windows.Forms.Cursors.Default
        On Error GoTo 0
        Exit Sub
' The bad slot's text is replaced with "Error", so a five-character entry left unpadded or "***"
' is lost from the box.
ERROR_GA_SET:
        Beep()
        Beep()
        lblGA.Text = "Data!"
        txtGroupAddr(intIdx).Text = "Error"
        Me.Cursor = System.Windows.Forms.Cursors.Default
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Index 0 reads the label back from the motor; Index 1 sends the text in txtMotorlabel as a
    ''' 16-character label with a checksum.
    ''' </summary>
    Sub setID(ByRef Index As Short)
        ' A failed step stops the frame and shows "Error".
        On Error GoTo setIDErr
        Dim n As Short
        Dim intChar As Short
        Dim varb() As Byte
        Dim varChar() As Byte
        Dim varCs() As Byte
        lblEid.Text = vbNullString
        Select Case Index
            Case 0
                'Accept data from the motor if just reading the data
                'so it does not generate a checksum error
                txtMotorlabel.Text = ""
                Call GetMotorLabel()
            Case 1
                n = 0

                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

                ' Appends one space for each count from 16 down to the current length, so a
                ' 10-character label grows to 17 and only the first 16 are sent; each append also
                ' raises txtMotorlabel_TextChanged.
                For intCount = 16 To Len(txtMotorlabel.Text) Step -1
                    txtMotorlabel.Text = txtMotorlabel.Text & " "
                Next intCount

                'instruct device module that name is coming, RAM cleared
                varb = {170, 228, 255, 128, 128, 128, t(1), t(2), t(3)}
                SerialPort1.Write(varb, 0, 9)

                For intCount = 1 To 16
                    strID(intCount) = Mid(txtMotorlabel.Text, intCount, 1)
                    intChar = Asc(strID(intCount))
                    ' Each character goes out complemented: a space (32) is sent as 223, and n
                    ' adds up these sent values.
                    intChar = 255 - intChar
                    'transmit character complemented
                    varChar = {intChar}
                    SerialPort1.Write(varChar, 0, 1)
                    'keep track of checksum
                    'keep running total i.e. complement then add
                    n = n + intChar
                Next intCount

                ' Example: a label of 16 spaces gives n = 3568; with total 81 the sum is 4686, Hex
                ' "124E", which fills b(1..4) before checkSum().
                cs = Hex(1037 + n + total)
                For intCount = 1 To Len(cs)
                    b(intCount) = Mid((cs), intCount, 1)
                Next intCount
                'send complemented checksum
                checkSum()
                varCs = {c(1), c(2)}
                SerialPort1.Write(varCs, 0, 2)
                Wait()
                Wait()
                Me.Cursor = System.Windows.Forms.Cursors.Default
            Case Else
                Exit Sub

        End Select
        Exit Sub
setIDErr:
        Beep()
        lblEid.Text = "Error"
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Typing the keyword DIAG or TORQUE, in any case, into the label box reveals hidden controls;
    ''' other text changes nothing here.
    ''' </summary>
    Private Sub txtMotorlabel_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMotorlabel.TextChanged
        Dim intCounter As Short
        If UCase(txtMotorlabel.Text) = "DIAG" Then
            cmdLSU.Visible = True
            cmdST30D.Visible = True
            cmdST50.Visible = True
            ' These "***" entries are shorter than five characters, so setGAs stops with an error
            ' at slot 7 until they are replaced.
            For intCounter = 7 To 15
                txtGroupAddr(intCounter).Text = "***"
            Next
            l1.Visible = True
            l2.Visible = True
            l3.Visible = True
            l4.Visible = True
            l5.Visible = True
            l6.Visible = True
            l7.Visible = True
            l8.Visible = True
            l9.Visible = True
        End If
        If UCase(txtMotorlabel.Text) = "TORQUE" Then
            fmTORQUE.Visible = True
            frmIPs.Height = 400
        End If
    End Sub
    ''' <summary>
    ''' Val reads the leading number and returns 0 for text with none, so letters give the
    ''' greater-than-0 message; the error branch is reached when CInt overflows, for example with
    ''' 3e10.
    ''' </summary>
    Private Sub txtNBL_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNBL.TextChanged
        lblError.Text = vbNullString
        On Error GoTo ERROR_txtNBL
        Dim intValue As Integer = CInt(Val(txtNBL.Text))
        If intValue < 1 Then
            Beep()
            lblError.Text = "Enter a number greater than 0"
            Exit Sub
        End If
        If intValue > 65535 Then
            Beep()
            lblError.Text = "Enter a number greater less than 500"
            Exit Sub
        End If
        Exit Sub
ERROR_txtNBL:
        Beep()
        lblError.Text = "Must enter a number"
    End Sub
    ''' <summary>
    ''' Comparing the text with a number converts it to Double under Option Strict Off, so empty or
    ''' non-numeric text throws and shows "Must enter a number".
    ''' </summary>
    Private Sub txtPD_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPD.TextChanged
        lblError.Text = vbNullString
        On Error GoTo ERROR_PD
        If txtPD.Text < 1 Then
            Beep()
            lblError.Text = "Enter a number greater than 0"
            Exit Sub
        End If
        If txtPD.Text > 65535 Then
            Beep()
            lblError.Text = "Enter a number greater less than 500"
            Exit Sub
        End If
        Exit Sub
ERROR_PD:
        Beep()
        lblError.Text = "Must enter a number"
    End Sub
    Private Sub txtPU_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPU.TextChanged
        lblError.Text = vbNullString
        On Error GoTo ERROR_PU
        If txtPU.Text < 1 Then
            Beep()
            lblError.Text = "Enter a number greater than 0"
            Exit Sub
        End If
        If txtPU.Text > 65535 Then
            Beep()
            lblError.Text = "Enter a number greater less than 500"
            Exit Sub
        End If
        Exit Sub
ERROR_PU:
        Beep()
        lblError.Text = "Must enter a number"
    End Sub
    ''' <summary>
    ''' Restores the width, position and six-character limit of group address boxes 7 to 15 and
    ''' hides the l1 to l9 labels that DIAG shows; the "***" text DIAG wrote stays in place.
    ''' </summary>
    Private Sub txtPulseCount_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPulseCount.TextChanged
        Dim intIdx As Object
        For intIdx = 7 To 15
            txtGroupAddr(intIdx).MaxLength = 6
            txtGroupAddr(intIdx).Width = VB6.TwipsToPixelsX(815)
            txtGroupAddr(intIdx).Left = VB6.TwipsToPixelsX(360)
        Next intIdx
        l1.Visible = False
        l2.Visible = False
        l3.Visible = False
        l4.Visible = False
        l5.Visible = False
        l6.Visible = False
        l7.Visible = False
        l8.Visible = False
        l9.Visible = False
    End Sub
End Class
