' Drives a motor controller over SerialPort1: it opens and closes the port, turns a typed
' six-character address into its wire form, and sends fixed command frames. Connect sets
' blnConnected, which the address box handler reads, and disconnecting puts every control the
' other handlers enable back to its disabled, empty state. Each command handler fills the
' form-wide intAH, intAM, intAL and t bytes, from v in group mode or from 128s in single mode. It
' then puts the hex digits of a byte sum into b, calls checkSum for c(1) and c(2), and writes the
' frame. The limit and reset checkboxes also read a status reply into rcvBuf before enabling
' movement controls.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmHome
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Toggles on blnConnected. Connecting only opens the port and unlocks address entry, Auto and
    ''' the run and ramp options; the per-motor command buttons are not enabled here. Disconnecting
    ''' closes the port first and then returns the whole panel to its starting state, including 10
    ''' in txtValue 1 to 4 and 1 in txtLock.
    ''' </summary>
    Private Sub cmdCONNECT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCONNECT.Click
        Dim intIdx As Integer
        ' If Open fails, PortError shows NO PORT and blnConnected stays False, so every control is left
        ' as it was.
        On Error GoTo PortError
        Select Case blnConnected
            Case False
                'OPEN COM PORT
                SerialPort1.Open()
                lblCD.Text = "COM Port Open"
                lblCD.ForeColor = System.Drawing.ColorTranslator.FromOle(GREEN)
                lblError.Text = ""
                txtAddress.Enabled = True
                txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
                txtAddress.Text = ""
                txtST30Addr.Enabled = True
                txtST30Addr.BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
                txtST30Addr.Text = ""
                txtBOTH.Enabled = True
                cmdGetAddress.Enabled = True
                cmdCONNECT.Text = "Disconnect"
                cmdCONNECT.Enabled = True
                blnConnected = True
                cmdAUTO.Enabled = True
                optRun.Enabled = True
                optRAMP.Enabled = True
            Case True
                lblELo.Text = ""
                SerialPort1.Close() 'CONNECTION NOW OPEN THEREFORE CLOSE
                cmdAUTO.Enabled = False
                ' Group boxes 7 to 15 get back a six-character limit and a fixed size and
                ' position; TwipsToPixelsX turns the twip values 815 and 360 into pixels for the
                ' current screen.
                For intIdx = 7 To 15 'INCASE Group was closed while a group was active , new motor was selected
                    txtGroupAddr.Item(intIdx).Text = ""
                    txtGroupAddr.Item(intIdx).MaxLength = 6
                    txtGroupAddr.Item(intIdx).Width = VB6.TwipsToPixelsX(815)
                    txtGroupAddr.Item(intIdx).Left = VB6.TwipsToPixelsX(360)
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
                txtAddress.Text = ""
                txtST30Addr.Text = ""
                txtBOTH.Enabled = False
                txtAddress.Enabled = False
                cmdCONNECT.Text = "Connect"
                cmdCONNECT.Enabled = True
                ' This is set before txtBOTH is cleared further down, so the TextChanged handler
                ' that clearing fires sees the form as disconnected.
                blnConnected = False
                lblCD.Text = "Disconnected"
                lblCD.ForeColor = System.Drawing.ColorTranslator.FromOle(RED)
                ' intCount is not declared in this method, so these loops use the form-wide
                ' counter that the other handlers also use.
                For intCount = 0 To 11
                    cmdMovement.Item(intCount).Enabled = False
                Next intCount
                cmdKILL.Enabled = False
                cmdGetAddress.Enabled = False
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
                optSingle.Checked = False
                optSingle.Enabled = False
                optGroup.Checked = False
                optGroup.Enabled = False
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
                cmdGS.Enabled = False
                cmdSS.Enabled = False
                getT.Enabled = False
                setTL.Enabled = False
                setTH.Enabled = False
                setOFF.Enabled = False
                txtBOTH.Text = ""
                For intCount = 0 To 15
                    txtIP.Item(intCount).Text = ""
                    txtGroupAddr.Item(intCount).Text = ""
                Next intCount
                txtMotorlabel.Text = ""
                txtPulseCount.Item(0).Text = ""
                txtPulseCount.Item(1).Text = ""
                For intCount = 1 To 7
                    txtValue.Item(intCount).Text = ""
                Next intCount
                '************MOVEMENT BOXES
                cmdRESET.Enabled = False
                cmdRR.Enabled = False
                cmdSR.Enabled = False
                cmdW.Enabled = False
                cmdJU.Enabled = False
                cmdJD.Enabled = False
                cmdSUP.Enabled = False
                cmdSDC.Enabled = False
                cmdSDWN.Enabled = False
                txtPU.Enabled = False
                txtPD.Enabled = False
                chkLIMITS.Enabled = False
                chkRESET.Enabled = False
                ' txtValue 1 to 7 are cleared again, then 1 to 4 are set to 10; with Option Strict
                ' Off the integer 10 becomes the text "10".
                For intIdx = 1 To 7
                    txtValue.Item(intIdx).Text = ""
                Next intIdx
                txtValue.Item(1).Text = 10
                txtValue.Item(2).Text = 10
                txtValue.Item(3).Text = 10
                txtValue.Item(4).Text = 10
                txtLock.Text = 1
                If txtAddress.Text = "ERROR" Then
                    lblError.Text = ""
                    txtAddress.Text = ""
                    txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
                Else
                End If
                optRun.Enabled = False
                optRAMP.Enabled = False
                SerialPort1.Close()
        End Select
        Exit Sub
' An error anywhere in the disconnect branch also lands here, so the controls after the failing
' line keep the state they had.
PortError:
        Beep()
        lblCD.Text = "NO PORT"
    End Sub

    ''' <summary>
    ''' Only exactly six characters are converted. Any other length unchecks and disables the single
    ''' and group options, and an empty box re-enables cmdGetAddress while connected.
    ''' </summary>
    Private Sub txtBOTH_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBOTH.TextChanged
        Dim intCharCode As Short

        ' Cleared while disconnecting, the box leaves Get Address disabled.
        If Len(txtBOTH.Text) = 0 And blnConnected Then cmdGetAddress.Enabled = True
        ' The conversion below writes into txtST30Addr and txtAddress but never into txtBOTH, so
        ' it does not fire this handler again.
        If Len(txtBOTH.Text) = 6 Then
            optGroup.Enabled = True
            optSingle.Enabled = True
            txtST30Addr.Text = txtBOTH.Text
            If Len(txtST30Addr.Text) = 6 Then
                cmdGS.Enabled = True
                cmdSS.Enabled = True
                cmdCS.Enabled = True
                txtST30Addr.BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
                strManInput = ""
                ' strAddrSing and strManInput get the upper-cased characters for display, while
                ' tt(1..6) and tt(7..12) both keep the raw character codes, so lower-case hex
                ' letters reach the lookup below and are matched by its second alternatives.
                For intCount = 1 To 6
                    strAddrSing(intCount) = UCase(Mid(txtST30Addr.Text, intCount, 1))
                    tt(intCount) = VB.Asc(Mid(txtST30Addr.Text, intCount, 1))
                    tt(intCount + 6) = VB.Asc(Mid(txtST30Addr.Text, intCount, 1))
                    strManInput = strManInput & strAddrSing(intCount)
                Next intCount
                txtST30Addr.Text = strManInput
                'REVERSE
                tt(1) = tt(8)
                tt(2) = tt(7)
                tt(3) = tt(10)
                tt(4) = tt(9)
                tt(5) = tt(12)
                tt(6) = tt(11)
                'REVERSE
                strManInput = ""
                For intCount = 6 To 1 Step -1
                    intCharCode = tt(intCount)
                    ' Each hex digit is replaced by 15 minus its value, so 0 gives F, 9 gives 6
                    ' and A or a gives 5. "123456" therefore ends as "A9CBED" in txtAddress.
                    If intCharCode = &H30 Then
                        strManInput = strManInput & "F"
                    ElseIf intCharCode = &H31 Then
                        strManInput = strManInput & "E"
                    ElseIf intCharCode = &H32 Then
                        strManInput = strManInput & "D"
                    ElseIf intCharCode = &H33 Then
                        strManInput = strManInput & "C"
                    ElseIf intCharCode = &H34 Then
                        strManInput = strManInput & "B"
                    ElseIf intCharCode = &H35 Then
                        strManInput = strManInput & "A"
                    ElseIf intCharCode = &H36 Then
                        strManInput = strManInput & "9"
                    ElseIf intCharCode = &H37 Then
                        strManInput = strManInput & "8"
                    ElseIf intCharCode = &H38 Then
                        strManInput = strManInput & "7"
                    ElseIf intCharCode = &H39 Then
                        strManInput = strManInput & "6"
                    ElseIf intCharCode = &H41 Or intCharCode = &H61 Then
                        strManInput = strManInput & "5"
                    ElseIf intCharCode = &H42 Or intCharCode = &H62 Then
                        strManInput = strManInput & "4"
                    ElseIf intCharCode = &H43 Or intCharCode = &H63 Then
                        strManInput = strManInput & "3"
                    ElseIf intCharCode = &H44 Or intCharCode = &H64 Then
                        strManInput = strManInput & "2"
                    ElseIf intCharCode = &H45 Or intCharCode = &H65 Then
                        strManInput = strManInput & "1"
                    ElseIf intCharCode = &H46 Or intCharCode = &H66 Then
                        strManInput = strManInput & "0"
                    Else
                        ' A character that is not a hex digit stops the conversion before
                        ' txtAddress is written, so txtAddress keeps its previous text.
                        txtST30Addr.Text = "ERROR!"
                        txtST30Addr.BackColor = System.Drawing.ColorTranslator.FromOle(RED)
                        Beep()
                        Exit Sub
                    End If
                Next intCount
                txtAddress.Text = strManInput
            End If
        Else
            optSingle.Checked = False
            optGroup.Checked = False
            optSingle.Enabled = False
            optGroup.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sends a 13-byte frame: a three-byte header, the address, the t bytes, command bytes 253 and
    ''' 255, then the two checksum bytes. SerialPort.Open raises when the port is already open, and
    ''' Resume Next lets the frame still be written; the port is left open afterwards.
    ''' </summary>
    Private Sub setTL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles setTL.Click
        On Error Resume Next
        SerialPort1.Open()
        If optGroup.Checked = True Then
            intAH = v(1)
            intAM = v(2)
            intAL = v(3)
            ' t is form-wide, so these 255 values stay in it after this frame and are what a later
            ' single-mode frame sends unless something sets them again.
            t(1) = 255
            t(2) = 255
            t(3) = 255
            ' The constants are the byte sums of the fixed parts of the frame. In group mode
            ' 229+242+255+255+255+255+253+255 = 1999. In single mode, with 128,128,128 as the
            ' address, the sum is 1618. Totalg and total then have to cover the bytes that vary.
            cs = Hex(1999 + Totalg)
        Else
            intAH = 128
            intAM = 128
            intAL = 128
            cs = Hex(1618 + total)
        End If
        ' Each character of the hex sum goes into b from index 1; with Totalg at 0, 1999 gives
        ' "7CF", so b(1) to b(3) hold "7", "C" and "F". checkSum runs after b is filled, and c(1)
        ' and c(2) are sent as the last two bytes.
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        Dim b1() As Byte = {229, 242, 255, intAH, intAM, intAL, t(1), t(2), t(3), 253, 255, c(1), c(2)}
        SerialPort1.Write(b1, 0, 13)
    End Sub

    ''' <summary>
    ''' Addresses 128,128,128 and sends the t bytes as they stand, whatever optGroup says, in an
    ''' 11-byte frame.
    ''' </summary>
    Private Sub getT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles getT.Click
        On Error Resume Next
        SerialPort1.Open()
        ' 1096 is 213+244+255+128+128+128, which Hex renders as "448" when total is 0. The port
        ' is closed after the write only when the form is not connected, so later commands still
        ' reach it.
        cs = Hex(1096 + total)
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        Dim b1() As Byte = {213, 244, 255, 128, 128, 128, t(1), t(2), t(3), c(1), c(2)}
        SerialPort1.Write(b1, 0, 11)
        If Not blnConnected Then SerialPort1.Close()
    End Sub

    ''' <summary>
    ''' Same frame as setTL but with command bytes 253 and 254. That is one less in the byte sum, so
    ''' the constants drop by one to 1998 and 1617.
    ''' </summary>
    Private Sub setTH_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles setTH.Click
        On Error Resume Next
        SerialPort1.Open()
        If optGroup.Checked = True Then
            intAH = v(1)
            intAM = v(2)
            intAL = v(3)
            t(1) = 255
            t(2) = 255
            t(3) = 255
            cs = Hex(1998 + Totalg)
        Else
            intAH = 128
            intAM = 128
            intAL = 128
            cs = Hex(1617 + total)
        End If
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        Dim b1() As Byte = {229, 242, 255, intAH, intAM, intAL, t(1), t(2), t(3), 253, 254, c(1), c(2)}
        SerialPort1.Write(b1, 0, 13)
    End Sub

    ''' <summary>
    ''' Clears txtSpf and txtSps; txtBOTH_TextChanged enables this button once a six-character
    ''' address is entered.
    ''' </summary>
    Private Sub cmdCS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCS.Click
        txtSpf.Text = ""
        txtSps.Text = ""
    End Sub

    ''' <summary>
    ''' Command bytes 254 and 255 sum to one more than setTL's 253 and 255, hence 2000 and 1619.
    ''' </summary>
    Private Sub setOFF_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles setOFF.Click
        On Error Resume Next
        SerialPort1.Open()
        If optGroup.Checked = True Then
            intAH = v(1)
            intAM = v(2)
            intAL = v(3)
            t(1) = 255
            t(2) = 255
            t(3) = 255
            cs = Hex(2000 + Totalg)
        Else
            intAH = 128
            intAM = 128
            intAL = 128
            cs = Hex(1619 + total)
        End If
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()
        Dim b1() As Byte = {229, 242, 255, intAH, intAM, intAL, t(1), t(2), t(3), 254, 255, c(1), c(2)}
        SerialPort1.Write(b1, 0, 13)
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then sends a 12-byte erase frame with the single command byte 234. It
    ''' writes without opening SerialPort1, so the port must already be open from Connect or an
    ''' earlier command.
    ''' </summary>
    Private Sub cmdKILL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdKILL.Click
        Dim rv As Short
        Me.Cursor = Cursors.WaitCursor
        rv = 0
        Beep()
        rv = MsgBox("*** CAUTION***, ERASE ALL IP's?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question)
        Wait()
        Wait()
        Wait()
        ' On Cancel the cursor is restored before leaving.
        If rv = MsgBoxResult.Cancel Then Me.Cursor = Cursors.Default : Exit Sub
        Me.Cursor = Cursors.WaitCursor
        If optGroup.Checked = True Then
            intAH = v(1)
            intAM = v(2)
            intAL = v(3)
            t(1) = 255
            t(2) = 255
            t(3) = 255
        Else
            intAH = 128
            intAM = 128
            intAL = 128
        End If
        ' 1340 is 224+243+255+128+128+128+234, with total covering the t bytes. Group mode
        ' replaces it with 1721, where the three t bytes count as 255 each and Totalg covers the v
        ' address.
        cs = Hex(1340 + total)
        If optGroup.Checked = True Then
            cs = Hex(1721 + Totalg)
        Else
        End If
        For intCount = 1 To Len(cs)
            b(intCount) = Mid(cs, intCount, 1)
        Next intCount
        checkSum()

        Dim b1() As Byte = {224, 243, 255, intAH, intAM, intAL, t(1), t(2), t(3), 234, c(1), c(2)}
        SerialPort1.Write(b1, 0, 12)
        ' The Wait calls space the erase from the GetIPsST50 refresh, which runs only in single
        ' mode; the cursor is restored at the end in both modes.
        Wait()
        Wait()
        Wait()
        Wait()
        If optSingle.Checked = True Then GetIPsST50()
        Wait()
        Wait()
        Wait()
        Wait()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Handles both the form's Click and rbIDLE's CheckedChanged and does nothing for either, so
    ''' checking rbIDLE from code only changes the radio button.
    ''' </summary>
    Private Sub rbIDLE_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Click, rbIDLE.CheckedChanged
    End Sub

    ''' <summary>
    ''' Runs on Click, so it sees the box's new checked state. Input is discarded first so that the
    ''' reply read later belongs to this query. Group mode sends no query and enables the jog
    ''' controls at once; single mode sends an 11-byte status query and lets its reply decide.
    ''' </summary>
    Private Sub chkLIMITS_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLIMITS.Click
        Dim rv As Short
        On Error Resume Next
        SerialPort1.DiscardInBuffer()
        If chkLIMITS.Checked = False Then Exit Sub
        rv = 0
        Beep()
        rv = MsgBox("*** CAUTION ***, YOU ARE ABOUT TO ENABLE LIMIT ADJUST MODE, CONTINUE?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question)
        ' Cancel turns off the same controls DISABLE does and leaves chkLIMITS as it is.
        If rv = MsgBoxResult.Cancel Then
            cmdRESET.Enabled = False
            cmdRR.Enabled = False
            cmdSR.Enabled = False
            cmdW.Enabled = False
            cmdJU.Enabled = False
            cmdJD.Enabled = False
            cmdSUP.Enabled = False
            cmdSDC.Enabled = False
            cmdSDWN.Enabled = False
            txtPU.Enabled = False
            txtPD.Enabled = False
            txtNBL.Enabled = False
            rbIDLE.Checked = True
            cmdUMS.Enabled = False
            cmdDMS.Enabled = False
            cmdNLU.Enabled = False
            cmdNLD.Enabled = False
            txtNLS.Enabled = False
            Exit Sub
        End If
        If optGroup.Checked = True Then
            intAH = v(1)
            intAM = v(2)
            intAL = v(3)
            t(1) = 255
            t(2) = 255
            t(3) = 255
        Else
            intAH = 128
            intAM = 128
            intAL = 128
        End If
        If optGroup.Checked = False Then
            ' 1126 is 243+244+255+128+128+128, with total covering the t bytes; with total at 0,
            ' Hex gives "466".
            cs = Hex(1126 + total)
            For intCount = 1 To Len(cs)
                b(intCount) = Mid(cs, intCount, 1)
            Next intCount
            checkSum()
            Dim b1() As Byte = {243, 244, 255, 128, 128, 128, t(1), t(2), t(3), c(1), c(2)}
            SerialPort1.Write(b1, 0, 11)
            Wait()
            Wait()
            Wait()
            Wait()
            ' ReadTimeout is in milliseconds and stays at 200 for later reads on this port.
            SerialPort1.ReadTimeout = 200
            ReadReply(16)
            pulsel = rcvBuf(11)
            ' A reply that did not come gives no status, so the mode is not enabled.
            If Err.Number <> 0 Then pulsel = 0
            ' Only status bytes 155 and 255 let the handler go on to enable the jog controls. Any
            ' other value, including the 0 set for a missing reply, shows the note and calls
            ' DISABLE.
            If pulsel = 155 Then
            Else
                If pulsel = 255 Then
                Else
                    Beep()
                    rv = MsgBox("Note, Motor Must be at a Limit to Adjust.", MsgBoxStyle.OkOnly)
                    DISABLE()
                    Exit Sub
                End If
            End If
        End If
        cmdJU.Enabled = True
        cmdJD.Enabled = True
        txtPU.Enabled = True
        txtPD.Enabled = True
        txtNBL.Enabled = True
        cmdUMS.Enabled = True
        cmdDMS.Enabled = True
    End Sub

    ''' <summary>
    ''' Returns the limit and reset movement panel to idle with every jog, reset and step control
    ''' disabled; it does not change chkLIMITS or chkRESET. It is Public, and here it is called when
    ''' the limit status check fails.
    ''' </summary>
    Public Sub DISABLE()
        rbIDLE.Checked = True
        cmdRESET.Enabled = False
        cmdRR.Enabled = False
        cmdSR.Enabled = False
        cmdW.Enabled = False
        cmdJU.Enabled = False
        cmdJD.Enabled = False
        cmdSUP.Enabled = False
        cmdSDC.Enabled = False
        cmdSDWN.Enabled = False
        txtPU.Enabled = False
        txtPD.Enabled = False
        txtNBL.Enabled = False
        rbIDLE.Checked = True
        cmdUMS.Enabled = False
        cmdDMS.Enabled = False
        cmdNLU.Enabled = False
        cmdNLD.Enabled = False
        txtNLS.Enabled = False
    End Sub

    ''' <summary>
    ''' Works like chkLIMITS: it runs on Click, discards input first, disables the panel on Cancel,
    ''' and in single mode sends the same 11-byte status query with sum 1126. Here the reply only
    ''' decides whether the reset message appears.
    ''' </summary>
    Private Sub chkRESET_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRESET.Click
        Dim rv As Short
        On Error Resume Next
        SerialPort1.DiscardInBuffer()
        If chkRESET.Checked = False Then Exit Sub
        rv = 0
        Beep()
        rv = MsgBox("*** CAUTION ***, YOU ARE ABOUT TO ENABLE RESET MOTOR MODE, CONTINUE?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question)
        If rv = MsgBoxResult.Cancel Then
            cmdRESET.Enabled = False
            cmdRR.Enabled = False
            cmdSR.Enabled = False
            cmdW.Enabled = False
            cmdJU.Enabled = False
            cmdJD.Enabled = False
            cmdSUP.Enabled = False
            cmdSDC.Enabled = False
            cmdSDWN.Enabled = False
            txtPU.Enabled = False
            txtPD.Enabled = False
            txtNBL.Enabled = False
            rbIDLE.Checked = True
            cmdUMS.Enabled = False
            cmdDMS.Enabled = False
            cmdNLU.Enabled = False
            cmdNLD.Enabled = False
            txtNLS.Enabled = False
            Exit Sub
        End If
        ' cmdRESET is on before the query is sent and while the reply is awaited; it is enabled
        ' again with the other reset controls at the end.
        cmdRESET.Enabled = True
        If optGroup.Checked = True Then
            intAH = v(1)
            intAM = v(2)
            intAL = v(3)
            t(1) = 255
            t(2) = 255
            t(3) = 255
        Else
            intAH = 128
            intAM = 128
            intAL = 128
        End If
        If optGroup.Checked = False Then
            cs = Hex(1126 + total)
            For intCount = 1 To Len(cs)
                b(intCount) = Mid(cs, intCount, 1)
            Next intCount
            checkSum()
            Dim b1() As Byte = {243, 244, 255, 128, 128, 128, t(1), t(2), t(3), c(1), c(2)}
            SerialPort1.Write(b1, 0, 11)
            Wait()
            Wait()
            Wait()
            Wait()
            SerialPort1.ReadTimeout = 200
            ReadReply(16)
            ' Bytes 9 to 13 of the reply all zero are reported as a reset motor; a reply that did
            ' not come says nothing. The reset controls below are enabled either way.
            If rcvBuf(9) = 0 And Err.Number = 0 Then
                If rcvBuf(10) = 0 Then
                    If rcvBuf(11) = 0 Then
                        If rcvBuf(12) = 0 Then
                            If rcvBuf(13) = 0 Then
                                Beep()
                                lblError.Text = "***** MOTOR IS RESET *****"
                            End If
                        End If
                    End If
                End If
            End If
        End If
        cmdRESET.Enabled = True
        cmdRR.Enabled = True
        cmdSR.Enabled = True
        cmdW.Enabled = True
        cmdSUP.Enabled = True
        cmdSDC.Enabled = True
        cmdSDWN.Enabled = True
        txtNBL.Enabled = True
        cmdNLU.Enabled = True
        cmdNLD.Enabled = True
        txtNLS.Enabled = True
    End Sub

    Private Sub txtP_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtP.TextChanged
        On Error GoTo Handler
        ' The text is compared as a number. A non-number or an empty box raises an error, and Handler
        ' puts "1". An out-of-range value becomes "**", which fires this handler again, fails to
        ' convert, and so also ends as "1".
        If txtP.Text < 1 Or txtP.Text > 16 Then Beep() : txtP.Text = "**"
        Exit Sub
Handler:
        Beep()
        txtP.Text = "1"
    End Sub

    Private Sub txtIPC_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtIPC.TextChanged
        On Error GoTo Handler
        ' Same 1 to 16 check as txtP. The text is converted to a number, so "2.5" and " 5" pass,
        ' "16" passes, and "17" ends as "1" after passing through "**".
        If txtIPC.Text < 1 Or txtIPC.Text > 16 Then Beep() : txtIPC.Text = "**"
        Exit Sub
Handler:
        Beep()
        txtIPC.Text = "1"
    End Sub

    Private Sub txtEIP_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEIP.TextChanged
        On Error GoTo Failure
        ' Text set from code runs this check as well as typed text, so setting txtEIP to ""
        ' anywhere leaves it holding "1".
        If txtEIP.Text < 1 Or txtEIP.Text > 16 Then Beep() : txtEIP.Text = "**"
        Exit Sub
Failure:
        Beep()
        txtEIP.Text = "1"
    End Sub

End Class
