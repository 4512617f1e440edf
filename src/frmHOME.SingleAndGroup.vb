' Switches the form between group and single motor addressing, lists the serial ports, and reads a
' motor address reply from the serial port on a timer tick. Both option handlers check the typed
' address, set it to "*COMM*" or "ERROR" when the port is disconnected or the address is too
' short, and then enable or disable controls to match. The single handler asks for the address
' only while t(1) is zero. The tick fills t, aa, strMotorAddress, txtST30Addr and txtBOTH, then
' checks optSingle, and that check can run the single handler again. The group handler takes its
' address from txtBOTH, so it depends on a tick having run first.
Option Strict Off
Option Explicit On
Imports System.IO.Ports
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmHOME
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on both check and uncheck. The statements before the If run either way, so unchecking
    ''' also leaves optSingle, frmILT and both check boxes disabled.
    ''' </summary>
    Private Sub optGroup_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optGroup.CheckedChanged

        optSingle.Enabled = False
        frmILT.Enabled = False
        chkLIMITS.Enabled = False
        chkRESET.Enabled = False

        lblELo.Text = ""
        ' Checked is looked up late-bound on the sender, which works only because Option Strict is
        ' Off. The sender is optGroup, since that is the only control in this method's Handles
        ' clause.
        If eventSender.Checked Then
            ' Group mode takes its address from txtBOTH rather than from what was typed.
            ' tmrAddress_Tick fills txtBOTH with the complemented, byte-reversed reply.
            txtAddress.Text = txtBOTH.Text
            txtST30Addr.Text = ""
            tmrReadPos.Enabled = False ' Disable Single Pos read
            ' strTempAddr is captured before the checks below can replace txtAddress with "*COMM*"
            ' or "ERROR", so it still holds the entered text in those cases.
            strTempAddr = UCase(txtAddress.Text)   '  Set to the the current VB Address
            txtPulseCount(0).Text = "" 'reset P/s
            txtPulseCount(1).Text = ""
            lblEPu.Text = ""
            If lblCD.Text = "Disconnected" Then  ' Must have comms channel open for movement
                txtAddress.Text = "*COMM*"
                lblError.Text = "Must Connect to COMM Port First"
            End If

            ' Only 0 to 4 characters fail this test. "*COMM*" is six characters long, so a
            ' disconnected port keeps the COMM marker instead of becoming ERROR. Unlike the single
            ' handler, a 5-character address is not padded here.
            If Len(txtAddress.Text) < 5 Then
                txtAddress.Text = "ERROR"
                lblError.Text = "Invalid Address, Must be 5 - 6 HEX values"
                cmdGetAddress.Enabled = True
            Else
            End If

            ' The Integer 10 is converted to the text "10" because Option Strict is Off. These
            ' four defaults are written again every time group mode is checked, replacing whatever
            ' the user had typed.
            txtValue(1).Text = 10      ' Reset Value Burst Cycle Repeat
            txtValue(2).Text = 10 '      Reset Value Ramp Period
            txtValue(3).Text = 10 '      Reset Value Number of Ramp Periods
            txtValue(4).Text = 10 '      Reset Value Ramp Start Period

            ' These buttons are enabled before the address has been judged. The COMM and ERROR
            ' branches below disable them again, so their final state depends on the Select.
            cmdGetAddress.Enabled = True
            cmdMovement(1).Enabled = True ' Enable the cmds
            cmdMovement(2).Enabled = True
            cmdMovement(3).Enabled = True
            cmdMovement(4).Enabled = True
            cmdMovement(7).Enabled = True
            cmdMovement(8).Enabled = True
            cmdMovement(9).Enabled = True
            cmdMovement(10).Enabled = True
            cmdMovement(11).Enabled = True
            cmdMovement(12).Enabled = True
            ' This re-enables the two check boxes that were disabled at the top. They are disabled
            ' again only if a later branch sets optGroup.Checked to False, because that change
            ' runs this handler's unchecked path.
            chkLIMITS.Enabled = True
            chkRESET.Enabled = True
            strLC = ""
            strLC2 = ""
            ' blnLimits is set True here. So when the Else branch tests it, Stop ends up enabled
            ' unless something in between has set it back to False.
            blnLimits = True ' Reset Limit check

            ''     Group Change limit commands to run button
            fraAddressing.Text = "Addressing"
            cmdMovement(0).Enabled = True
            cmdMovement(0).Text = "Stop"
            ' VB6.TwipsToPixelsX converts twips to pixels at the screen's DPI. At 96 DPI, 1575
            ' twips gives 1575 / 15 = 105 pixels.
            cmdMovement(0).Width = VB6.TwipsToPixelsX(1575)

            ' Buttons 5 and 6 get new captions but are not in the enable list above. They are
            ' enabled only by the Else branch's loop over 1 to 12.
            cmdMovement(3).Text = "Jog Up (*10 ms)"
            cmdMovement(4).Text = "Jog Down (*10 ms)"
            cmdMovement(5).Text = "Jog Up (Pulses)"
            cmdMovement(6).Text = "Jog Down (Pulses)"

            txtValue(1).BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
            txtValue(2).BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
            txtValue(3).BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
            txtValue(4).BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)

            '    Reset Error Label 2, group
            lblError.Text = ""
            lblLD.Text = ""

            ' There are exactly three outcomes: one of the two marker strings set above, or any
            ' other text, which is taken as a usable address.
            Select Case txtAddress.Text
                Case "*COMM*"

                    txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(RED)
                    ' Setting Checked to False raises CheckedChanged again wherever the value
                    ' actually changes. So the unchecked path of this handler, and possibly of
                    ' optSingle's, runs before the rest of this branch continues.
                    optSingle.Checked = False
                    optGroup.Checked = False
                    ' All thirteen movement buttons are disabled, including Stop, which was
                    ' enabled just above.
                    For intCount = 0 To 12
                        cmdMovement(intCount).Enabled = False
                    Next intCount
                    cmdGetAddress.Enabled = False
                    cmdSetLock.Enabled = False
                    cmdGetLock.Enabled = False
                    cmdSLP.Enabled = False
                    optU.Enabled = False
                    optD.Enabled = False
                    optC.Enabled = False
                    optIP.Enabled = False
                    optPCT.Enabled = False
                    optUNL.Enabled = False
                    txtLOIP.Enabled = False
                    txtLPCT.Enabled = False
                    txtLPOS.Enabled = False
                    cmdUN.Enabled = False
                    cmdGetga.Enabled = False
                    cmdEG.Enabled = False
                    cmdGetPs.Enabled = False
                    cmdSetLabel(0).Enabled = False
                    cmdSetLabel(1).Enabled = False
                    cmdGroupSet.Enabled = False
                    cmdGS.Enabled = False
                    cmdSS.Enabled = False
                    getT.Enabled = False
                    setTL.Enabled = False
                    setTH.Enabled = False
                    setOFF.Enabled = False

                Case "ERROR"

                    Beep()
                    Beep()
                    txtAddress.Text = "ERROR"
                    txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(RED)
                    optGroup.Checked = False
                    optSingle.Checked = False
                    For intCount = 0 To 12
                        cmdMovement(intCount).Enabled = False ' Disable the cmds
                    Next intCount
                    For intCount = 1 To 7
                        txtValue(intCount).Enabled = False 'Disable the value text boxes
                    Next intCount
                    For intCount = 0 To 15
                        txtIP(intCount).Enabled = False
                        txtGroupAddr(intCount).Enabled = False
                    Next intCount
                    cmdKILL.Enabled = False
                    txtLock.Enabled = False

                    cmdSetLock.Enabled = False
                    cmdGetLock.Enabled = False
                    cmdSLP.Enabled = False
                    optU.Enabled = False
                    optD.Enabled = False
                    optC.Enabled = False
                    optIP.Enabled = False
                    optPCT.Enabled = False
                    optUNL.Enabled = False
                    txtLOIP.Enabled = False
                    txtLPCT.Enabled = False
                    txtLPOS.Enabled = False
                    cmdUN.Enabled = False
                    cmdGetga.Enabled = False
                    ' Unlike the COMM branch, cmdEG, cmdGS, cmdSS, getT, setTL, setTH and setOFF
                    ' are left enabled here.
                    cmdEG.Enabled = True
                    cmdGetAll.Enabled = False
                    cmdGetPs.Enabled = False
                    cmdSetIPs.Enabled = False
                    cmdSetLabel(0).Enabled = False
                    cmdSetLabel(1).Enabled = False
                    cmdGroupSet.Enabled = False
                    txtMotorlabel.Enabled = False
                    cmdGS.Enabled = True
                    cmdSS.Enabled = True
                    getT.Enabled = True
                    setTL.Enabled = True
                    setTH.Enabled = True
                    setOFF.Enabled = True
                    cmdIPP.Enabled = False
                    cmdIPT.Enabled = False
                    cmdNIP.Enabled = False
                    cmdDIP.Enabled = False
                    cmdIPC.Enabled = False
                    txtIPI.Enabled = False
                    txtIPP.Enabled = False
                    txtIPC.Enabled = False

                    txtEIP.Enabled = False
                    txtDIP.Enabled = False
                    txtIPP.Enabled = False
                    txtP.Enabled = False
                    cmdKILL.Enabled = False

                Case Else
                    txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
                    ' Only the letter case changes; in group mode the address is never
                    ' zero-padded.
                    txtAddress.Text = UCase(txtAddress.Text)
                    ' Stop follows blnLimits, while buttons 1 to 12 are enabled unconditionally.
                    If blnLimits = False Then
                        cmdMovement(0).Enabled = False
                    Else
                        cmdMovement(0).Enabled = True
                    End If
                    For intCount = 1 To 12
                        cmdMovement(intCount).Enabled = True ' Enable the cmds
                    Next intCount
                    For intCount = 1 To 7
                        txtValue(intCount).Enabled = True 'enable the value text boxes
                    Next intCount
                    For intCount = 0 To 15
                        txtIP(intCount).Enabled = True
                        txtGroupAddr(intCount).Enabled = True
                    Next intCount
                    ' Here cmdGetAddress, cmdGetLock, cmdGetga, cmdGetAll, cmdGetPs, cmdSetIPs and
                    ' both label buttons stay disabled. The single handler's valid branch enables
                    ' all of them.
                    cmdGetAddress.Enabled = False
                    txtLock.Enabled = True
                    cmdSetLock.Enabled = True
                    cmdUN.Enabled = True
                    cmdGetLock.Enabled = False
                    cmdSLP.Enabled = True
                    optU.Enabled = True
                    optD.Enabled = True
                    optC.Enabled = True
                    optIP.Enabled = True
                    optPCT.Enabled = True
                    optUNL.Enabled = True
                    txtLOIP.Enabled = True
                    txtLPCT.Enabled = True
                    txtLPOS.Enabled = True
                    cmdGetga.Enabled = False
                    cmdEG.Enabled = True
                    cmdGetAll.Enabled = False
                    cmdGetPs.Enabled = False
                    cmdSetIPs.Enabled = False
                    cmdSetLabel(0).Enabled = False
                    cmdSetLabel(1).Enabled = False
                    cmdGroupSet.Enabled = True
                    txtMotorlabel.Enabled = True
                    cmdGS.Enabled = True
                    cmdSS.Enabled = True
                    getT.Enabled = True
                    setTL.Enabled = True
                    setTH.Enabled = True
                    setOFF.Enabled = True
                    cmdKILL.Enabled = True
                    cmdIPP.Enabled = False
                    cmdIPT.Enabled = True
                    cmdNIP.Enabled = True
                    cmdDIP.Enabled = True
                    cmdIPC.Enabled = True
                    txtIPI.Enabled = False
                    txtEIP.Enabled = True
                    txtDIP.Enabled = True
                    txtP.Enabled = True
                    txtIPP.Enabled = True
                    txtIPC.Enabled = False


                    lblError.Text = ""

            End Select
            ' GetAddress is called after every branch, including COMM and ERROR. In those two
            ' cases txtAddress holds a marker string rather than an address.
            GetAddress()

        End If
    End Sub
    ''' <summary>
    ''' Runs on both check and uncheck. The four statements before the If run either way, so
    ''' unchecking single mode still leaves optGroup disabled and frmILT and both check boxes
    ''' enabled. On check it pads and validates txtAddress and sets up the form for the result.
    ''' Then, unless t(1) already holds an address byte, it asks for the address, builds a
    ''' digit-complemented copy in aa, and calls GetPP_ST50.
    ''' </summary>
    Private Sub optSingle_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optSingle.CheckedChanged

        optGroup.Enabled = False
        frmILT.Enabled = True
        chkLIMITS.Enabled = True
        chkRESET.Enabled = True

        lblELo.Text = ""
        If optSingle.Checked = True Then
            ' txtBOTH is uppercased here but not used again by this handler.
            txtBOTH.Text = UCase(txtBOTH.Text)
            ' Any run-time error from here jumps to ErrorHandler, which only beeps. The Exit Sub before
            ' the label keeps a normal run from beeping.
            On Error GoTo ErrorHandler
            '    Check Len of text box, if 5 hex, add a leading zero
            If Len(txtAddress.Text) = 5 Then
                ' For example, "1A2B3" becomes "01A2B3". Because padding comes before the length
                ' test, a 5-character entry ends up six long, and only entries of 0 to 4
                ' characters become ERROR.
                txtAddress.Text = "0" & UCase(txtAddress.Text)
            End If
            ' strTempAddr gets the padded value, captured before the COMM or ERROR marker can
            ' overwrite txtAddress.
            strTempAddr = UCase(txtAddress.Text) '  Set to the the current VB Address


            If lblCD.Text = "Disconnected" Then  ' Must have comms channel open for movement
                txtAddress.Text = "*COMM*"
                lblError.Text = "Must Connect to COMM Port First"
            End If
            If Len(txtAddress.Text) < 5 Then
                txtAddress.Text = "ERROR"
                lblError.Text = "Invalid Address, Must be 5 - 6 HEX values"
            Else
            End If

            Select Case txtAddress.Text

                Case "*COMM*"

                    txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(RED)
                    ' Unchecking from inside the handler runs the handlers again wherever the
                    ' value changes. That includes this one's unchecked path, which re-disables
                    ' optGroup.
                    optSingle.Checked = False
                    optGroup.Checked = False
                    For intCount = 0 To 12
                        cmdMovement(intCount).Enabled = False ' Disable the cmds
                    Next intCount
                    cmdKILL.Enabled = False
                    cmdGetAddress.Enabled = False
                    cmdSetLock.Enabled = False
                    cmdGetLock.Enabled = False
                    cmdSLP.Enabled = False
                    optU.Enabled = False
                    optD.Enabled = False
                    optC.Enabled = False
                    optIP.Enabled = False
                    optPCT.Enabled = False
                    optUNL.Enabled = False
                    txtLOIP.Enabled = False
                    txtLPCT.Enabled = False
                    txtLPOS.Enabled = False
                    cmdUN.Enabled = False
                    cmdSetIPs.Enabled = False
                    cmdSetLabel(0).Enabled = False
                    cmdSetLabel(1).Enabled = False
                    cmdGroupSet.Enabled = False
                    txtLock.Enabled = False

                Case "ERROR"

                    Beep()
                    Beep()
                    txtAddress.Text = "ERROR"
                    txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(RED)

                    optSingle.Checked = False
                    optGroup.Checked = False
                    For intCount = 0 To 12
                        cmdMovement(intCount).Enabled = False ' Disable the cmds
                    Next intCount
                    For intCount = 1 To 7
                        txtValue(intCount).Enabled = False 'Disable the value text boxes
                    Next intCount
                    For intCount = 0 To 15
                        txtIP(intCount).Enabled = False
                        txtGroupAddr(intCount).Enabled = False
                    Next intCount
                    cmdKILL.Enabled = False
                    txtLock.Enabled = False

                    cmdSetLock.Enabled = False
                    cmdGetLock.Enabled = False
                    cmdSLP.Enabled = False
                    optU.Enabled = False
                    optD.Enabled = False
                    optC.Enabled = False
                    optIP.Enabled = False
                    optPCT.Enabled = False
                    optUNL.Enabled = False
                    txtLOIP.Enabled = False
                    txtLPCT.Enabled = False
                    txtLPOS.Enabled = False
                    cmdUN.Enabled = False
                    cmdGetga.Enabled = False
                    cmdEG.Enabled = False
                    cmdGetAll.Enabled = False
                    cmdGetPs.Enabled = False
                    cmdSetIPs.Enabled = False
                    cmdSetLabel(0).Enabled = False
                    cmdSetLabel(1).Enabled = False
                    cmdGroupSet.Enabled = False
                    txtMotorlabel.Enabled = False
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
                    txtLock.Enabled = False

                Case Else

                    txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
                    txtAddress.Text = UCase(txtAddress.Text)
                    ' Unlike group mode, Stop (index 0) is enabled here without looking at
                    ' blnLimits.
                    For intCount = 0 To 12
                        cmdMovement(intCount).Enabled = True ' Enable the cmds
                    Next intCount
                    For intCount = 1 To 7
                        txtValue(intCount).Enabled = True 'enable the value text boxes
                    Next intCount
                    For intCount = 0 To 15
                        txtIP(intCount).Enabled = True
                        txtGroupAddr(intCount).Enabled = True
                    Next intCount
                    cmdKILL.Enabled = True
                    txtLock.Enabled = True

                    cmdSetLock.Enabled = True
                    cmdGetLock.Enabled = True
                    cmdSLP.Enabled = True
                    optU.Enabled = True
                    optD.Enabled = True
                    optC.Enabled = True
                    optIP.Enabled = True
                    optPCT.Enabled = True
                    optUNL.Enabled = True
                    txtLOIP.Enabled = True
                    txtLPCT.Enabled = True
                    txtLPOS.Enabled = True
                    cmdUN.Enabled = True
                    cmdGetga.Enabled = True
                    cmdEG.Enabled = True
                    cmdGetAll.Enabled = True
                    cmdGetPs.Enabled = True
                    cmdSetIPs.Enabled = True
                    cmdSetLabel(0).Enabled = True
                    cmdSetLabel(1).Enabled = True
                    ' cmdCT is enabled only in this branch within this file.
                    cmdCT.Enabled = True
                    cmdGroupSet.Enabled = True
                    txtMotorlabel.Enabled = True
                    cmdGetAddress.Enabled = True
                    cmdGS.Enabled = True
                    cmdSS.Enabled = True
                    getT.Enabled = True
                    setTL.Enabled = True
                    setTH.Enabled = True
                    setOFF.Enabled = True
                    chkLIMITS.Enabled = True
                    chkRESET.Enabled = True
                    cmdIPP.Enabled = True
                    cmdIPT.Enabled = True
                    cmdNIP.Enabled = True
                    cmdDIP.Enabled = True
                    cmdIPC.Enabled = True
                    txtIPI.Enabled = True
                    txtIPP.Enabled = True
                    txtIPC.Enabled = True

                    txtEIP.Enabled = True
                    txtDIP.Enabled = True
                    txtIPP.Enabled = True
                    txtP.Enabled = True
                    getT.Enabled = True
                    setTH.Enabled = True
                    setTL.Enabled = True
                    setOFF.Enabled = True
                    txtLock.Enabled = True


                    lblError.Text = ""

                    ' strManInput is rebuilt from the first six characters of txtAddress, one per
                    ' strAddrSing slot. For example, "01A2B3" gives slots "0","1","A","2","B","3"
                    ' and strManInput "01A2B3". Mid returns an empty string past the end, so a
                    ' shorter text leaves the last slots empty.
                    strManInput = ""

                    '   Go get the address of the motor when switch to addressing tab
                    For intCount = 1 To 6
                        strAddrSing(intCount) = UCase(Mid(txtAddress.Text, intCount, 1))
                        strManInput = strManInput & strAddrSing(intCount)
                    Next intCount
            End Select
            ' t(1) is the first address byte stored by tmrAddress_Tick. Once a reply with a
            ' non-zero first byte has been read, the handler stops here. That is also where it
            ' stops when the tick's EndTick re-checks optSingle. The test runs after the COMM and
            ' ERROR branches too, so while t(1) is zero, GetAddressSingle is called even for a
            ' rejected address.
            If t(1) <> 0 Then Exit Sub
            GetAddressSingle()
            ' Manual Entry Rev
            Dim i As Object
            ' Each hex digit d becomes the digit for 15 − d, so "01A2B3" turns into "FE5D4C".
            ' Characters outside 0–9 and A–F are kept as they are. aa is shared with
            ' tmrAddress_Tick, which writes two-digit strings into aa(1) to aa(3).
            For i = 1 To 6
                aa(i) = Mid(txtAddress.Text, i, 1)

                Select Case aa(i)
                    Case Is = "0"
                        aa(i) = "F"
                    Case Is = "1"
                        aa(i) = "E"
                    Case Is = "2"
                        aa(i) = "D"
                    Case Is = "3"
                        aa(i) = "C"
                    Case Is = "4"
                        aa(i) = "B"
                    Case Is = "5"
                        aa(i) = "A"
                    Case Is = "6"
                        aa(i) = "9"
                    Case Is = "7"
                        aa(i) = "8"
                    Case Is = "8"
                        aa(i) = "7"
                    Case Is = "9"
                        aa(i) = "6"
                    Case Is = "A"
                        aa(i) = "5"
                    Case Is = "B"
                        aa(i) = "4"
                    Case Is = "C"
                        aa(i) = "3"
                    Case Is = "D"
                        aa(i) = "2"
                    Case Is = "E"
                        aa(i) = "1"
                    Case Is = "F"
                        aa(i) = "0"
                End Select
            Next

            ' On this path GetPP_ST50 runs only after the two Wait calls and only while t(1) was
            ' zero. The timer tick calls it separately after a successful parse.
            Wait()
            Wait()
            GetPP_ST50()
            Exit Sub
ErrorHandler:
            Beep()
        End If
    End Sub
    ''' <summary>
    ''' Returns True whenever GetPortNames returns an array, so finding no ports still counts as
    ''' success. The names are appended to portsCB without clearing it, so each call adds them
    ''' again. If enumeration throws, it shows the message, beeps and returns False.
    ''' </summary>
    Private Function ValidatePort() As Boolean

        ValidatePort = False
        Try
            ' myPort is a shared field, so the latest port list stays in it after this function
            ' returns.
            myPort = SerialPort.GetPortNames()

            If (myPort IsNot Nothing) Then
                portsCB.Items.AddRange(myPort)
                ValidatePort = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Beep()
        End Try


    End Function

    ''' <summary>
    ''' Reads one address reply per enable, because the timer is switched off at the end whether the
    ''' read worked or not. SerialPort1 must be open; otherwise Read throws and control goes to
    ''' EndTick.
    ''' </summary>
    Private Sub tmrAddress_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrAddress.Tick


        '    Be sure that the Serial port has been set BEFORE running this sub

        On Error GoTo EndTick
        ' total is reset here and then gets the sum of the three address bytes. For bytes 12, 34
        ' and 56 hex it ends at 18 + 52 + 86 = 156.
        total = 0
        strMotorAddress = "" ' Reset Motor Addr to "" string of data read from motor
        ' ReadReply throws TimeoutException when the 11 bytes are not all in within 200 ms. That
        ' also ends at EndTick with nothing shown.
        SerialPort1.ReadTimeout = 200
        ReadReply(11) ' Read in Slave Addr (Console Addr)
        strInput = "" ' reset read in buffer

        ' This skips up to six leading bytes equal to 63, the ASCII code for "?". intStart ends at
        ' the index of the first other byte, or at 6 if bytes 0 to 5 are all 63. For a reply
        ' starting "??", intStart is 2 and the address comes from rcvBuf(5), (6) and (7).
        Dim intStart As Integer
        For intStart = 0 To 5
            If Not rcvBuf(intStart) = 63 Then Exit For ' Skip leading "?" bytes
        Next intStart

        ' The address is the fourth, fifth and sixth bytes after the skipped "?" prefix.
        t(1) = rcvBuf(3 + intStart) 'Set address into t array
        t(2) = rcvBuf(4 + intStart)
        t(3) = rcvBuf(5 + intStart)

        ' Each byte gives two strings: a holds its own hex value and aa holds the hex of 255 minus
        ' the byte. Hex drops leading zeros, so the "0" pad keeps each part two characters long,
        ' turning 0A into "0A". For bytes 12, 34, 56: strMotorAddress becomes "123456" and aa
        ' becomes "ED", "CB", "A9".
        For intCount = 1 To 3
            total = total + t(intCount)
            aa(intCount) = 255 - t(intCount)
            aa(intCount) = Hex(CInt(aa(intCount)))
            If Len(aa(intCount)) = 1 Then
                aa(intCount) = "0" & aa(intCount)
            Else
            End If
            '' changing to pint address and back to seconds address
            a(intCount) = Hex(t(intCount))
            If Len(a(intCount)) = 1 Then
                a(intCount) = "0" & a(intCount)
            Else
            End If
            strMotorAddress = strMotorAddress & a(intCount)
        Next intCount

        txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
        ' The aa parts are joined in reverse byte order, so the example gives "A9CBED". The same
        ' text goes into txtBOTH, which optGroup_CheckedChanged later takes as the group address.
        txtST30Addr.Text = aa(3) & aa(2) & aa(1)
        txtBOTH.Text = txtST30Addr.Text
        chkLIMITS.Enabled = True
        chkRESET.Enabled = True

        ' This is reached only when nothing above raised an error; any error jumps past it to
        ' EndTick.
        GetPP_ST50()
EndTick:
        ' EndTick runs after both success and failure. Checking optSingle runs its handler only if
        ' it was unchecked, and that handler stops early once t(1) is non-zero.
        optSingle.Checked = True
        tmrAddress.Enabled = False
        On Error GoTo 0
    End Sub
End Class
