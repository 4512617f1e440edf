' Runs the home form's two addressing modes and reads a motor address over serial. Choosing group
' or single mode checks the text in txtAddress. It becomes the sentinel *COMM* when lblCD shows
' Disconnected, or ERROR when it has fewer than five characters. The handler then enables or
' disables controls for that outcome before calling GetAddress or GetAddressSingle.
' tmrAddress_Tick reads a reply from SerialPort1, turns three address bytes into hex text and
' finishes by checking optSingle, which runs the single-mode handler again. The handlers share
' form-level state such as t, aa, intCount and strTempAddr.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports System.IO.Ports

Partial Friend Class frmHome
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The lines before the If run on every CheckedChanged, both check and uncheck. So they also
    ''' run when the handler unchecks optGroup itself in the *COMM* and ERROR branches.
    ''' </summary>
    Private Sub optGroup_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optGroup.CheckedChanged
        optSingle.Enabled = False
        frmILT.Enabled = False
        chkLIMITS.Enabled = False
        chkRESET.Enabled = False
        lblELo.Text = ""
        ' Group mode takes its address from txtBOTH, which tmrAddress_Tick fills with the hex
        ' address it read.
        txtAddress.Text = txtBOTH.Text

        If eventSender.Checked Then
            txtST30Addr.Text = ""
            tmrReadPos.Enabled = False
            strTempAddr = UCase(txtAddress.Text)
            txtPulseCount(0).Text = ""
            txtPulseCount(1).Text = ""
            lblEPu.Text = ""


            ' The disconnected test comes first. "*COMM*" has six characters, so the length test
            ' below leaves it intact and the Select still sees the sentinel.
            If lblCD.Text = "Disconnected" Then
                txtAddress.Text = "*COMM*"
                lblError.Text = "Must Connect to COMM Port First"
            Else
            End If
            ' Only the length is tested here, not whether the characters are hex. For example
            ' "1A2B" becomes ERROR, while "1A2B3" and "*COMM*" pass through.
            If Len(txtAddress.Text) < 5 Then
                txtAddress.Text = "ERROR"
                lblError.Text = "Invalid Address, Must be 5 - 6 HEX values"
                cmdGetAddress.Enabled = True
            Else

            End If
            ' These four value boxes are reset to 10 on every switch to group mode, whatever the
            ' address outcome.
            txtValue(1).Text = 10
            txtValue(2).Text = 10
            txtValue(3).Text = 10
            txtValue(4).Text = 10


            cmdGetAddress.Enabled = True
            cmdMovement(1).Enabled = True
            cmdMovement(2).Enabled = True
            cmdMovement(3).Enabled = True
            cmdMovement(4).Enabled = True
            cmdMovement(7).Enabled = True
            cmdMovement(8).Enabled = True
            cmdMovement(9).Enabled = True
            cmdMovement(10).Enabled = True
            cmdMovement(11).Enabled = True
            cmdMovement(12).Enabled = True

            chkLIMITS.Enabled = True
            chkRESET.Enabled = True


            strLC = ""
            strLC2 = ""
            ' blnLimits is forced to True here, so the blnLimits test in Case Else below always
            ' takes the branch that enables cmdMovement(0).
            blnLimits = True
            fraAddressing.Text = "Addressing"
            cmdMovement(0).Enabled = True
            cmdMovement(0).Text = "Stop"
            ' The width is given in twips and converted to pixels for the current screen by the
            ' compatibility library.
            cmdMovement(0).Width = Compatibility.VB6.TwipsToPixelsX(1575)
            cmdMovement(3).Text = "Jog Up (*10 ms)"
            cmdMovement(4).Text = "Jog Down (*10 ms)"
            cmdMovement(5).Text = "Jog Up (Pulses)"
            cmdMovement(6).Text = "Jog Down (Pulses)"


            txtValue(1).BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
            txtValue(2).BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
            txtValue(3).BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
            txtValue(4).BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
            lblError.Text = ""
            lblLD.Text = ""

            ' The three-way branch decides the final control state: a disconnected port, a bad
            ' address, or a usable address.
            Select Case txtAddress.Text
                Case "*COMM*"
                    txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(RED)

                    ' Clearing Checked raises CheckedChanged on a button whose state changes. The
                    ' nested optGroup call runs only the lines above its If, which copy txtBOTH
                    ' into txtAddress again.
                    optSingle.Checked = False

                    optGroup.Checked = False


                    For intCount = 0 To 12
                        cmdMovement(intCount).Enabled = False
                    Next

                    cmdGetAddress.Enabled = False
                    cmdSetLock.Enabled = False
                    cmdGetLock.Enabled = False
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
                ' The ERROR branch disables a wider set of controls than *COMM*, including every
                ' value, IP and group-address text box.
                Case "ERROR"
                    Beep()
                    Beep()
                    txtAddress.Text = "ERROR"
                    txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(RED)

                    optGroup.Checked = False

                    optSingle.Checked = False

                    For intCount = 0 To 12
                        cmdMovement(intCount).Enabled = False
                    Next

                    For intCount = 1 To 7
                        txtValue(intCount).Enabled = False
                    Next

                    For intCount = 0 To 15
                        txtIP(intCount).Enabled = False
                        txtGroupAddr(intCount).Enabled = False
                    Next

                    cmdKILL.Enabled = False
                    txtLock.Enabled = False
                    cmdSetLock.Enabled = False
                    cmdGetLock.Enabled = False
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
                    cmdGS.Enabled = False
                    cmdSS.Enabled = False
                    getT.Enabled = False
                    setTL.Enabled = False
                    setTH.Enabled = False
                    setOFF.Enabled = False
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


                ' For a usable address the group-wide commands are enabled. The per-motor reads
                ' (GetLock, Getga, GetAll, GetPs, SetIPs, SetLabel) and the Get-address button
                ' stay disabled.
                Case Else
                    txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
                    txtAddress.Text = UCase(txtAddress.Text)
                    If Not blnLimits Then
                        cmdMovement(0).Enabled = False
                    Else
                        cmdMovement(0).Enabled = True
                    End If
                    For intCount = 1 To 12
                        cmdMovement(intCount).Enabled = True
                    Next

                    For intCount = 1 To 7
                        txtValue(intCount).Enabled = True
                    Next

                    For intCount = 0 To 15
                        txtIP(intCount).Enabled = True
                        txtGroupAddr(intCount).Enabled = True
                    Next
                    cmdGetAddress.Enabled = False
                    txtLock.Enabled = True
                    cmdSetLock.Enabled = True
                    cmdUN.Enabled = True
                    cmdGetLock.Enabled = False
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
            ' GetAddress is called after every branch, including *COMM* and ERROR.
            Call GetAddress()

        End If
    End Sub

    ''' <summary>
    ''' As in group mode, the lines before the If run on both check and uncheck. Here they disable
    ''' optGroup and enable the limit and reset controls.
    ''' </summary>
    Private Sub optSingle_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optSingle.CheckedChanged
        optGroup.Enabled = False
        frmILT.Enabled = True
        chkLIMITS.Enabled = True
        chkRESET.Enabled = True
        lblELo.Text = ""
        If eventSender.Checked Then
            txtBOTH.Text = UCase(txtBOTH.Text)
            ' From here to the end of the checked branch, any runtime error jumps to ErrorHandler,
            ' which only beeps.
            On Error GoTo ErrorHandler

            ' A five-character address gets a leading zero so that six hex digits follow. For
            ' example "1A2B3" becomes "01A2B3", while a six-character address is left as typed.
            If Len(txtAddress.Text) = 5 Then txtAddress.Text = "0" & UCase(txtAddress.Text)
            strTempAddr = UCase(txtAddress.Text)
            If lblCD.Text = "Disconnected" Then
                txtAddress.Text = "*COMM*"
                lblError.Text = "Must Connect to COMM Port First"

            Else
            End If
            If Len(txtAddress.Text) < 5 Then
                txtAddress.Text = "ERROR"
                lblError.Text = "Invalid Address, Must be 5 - 6 HEX values"
            Else

            End If


            ' The branches mirror group mode, but a usable address enables every command,
            ' including the per-motor reads that group mode keeps off.
            Select Case txtAddress.Text
                Case "*COMM*"
                    txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(RED)

                    optSingle.Checked = False

                    optGroup.Checked = False

                    For intCount = 0 To 12
                        cmdMovement(intCount).Enabled = False
                    Next
                    cmdKILL.Enabled = False
                    cmdGetAddress.Enabled = False
                    cmdSetLock.Enabled = False
                    cmdGetLock.Enabled = False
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
                        cmdMovement(intCount).Enabled = False
                    Next
                    For intCount = 1 To 7
                        txtValue(intCount).Enabled = False
                    Next

                    For intCount = 0 To 15
                        txtIP(intCount).Enabled = False
                        txtGroupAddr(intCount).Enabled = False
                    Next

                    cmdKILL.Enabled = False
                    txtLock.Enabled = False
                    cmdSetLock.Enabled = False
                    cmdGetLock.Enabled = False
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


                    For intCount = 0 To 12
                        cmdMovement(intCount).Enabled = True
                    Next

                    For intCount = 1 To 7
                        txtValue(intCount).Enabled = True
                    Next

                    For intCount = 0 To 15
                        txtIP(intCount).Enabled = True
                        txtGroupAddr(intCount).Enabled = True
                    Next
                    cmdKILL.Enabled = True
                    txtLock.Enabled = True
                    cmdSetLock.Enabled = True
                    cmdGetLock.Enabled = True
                    cmdUN.Enabled = True
                    cmdGetga.Enabled = True
                    cmdEG.Enabled = True
                    cmdGetAll.Enabled = True
                    cmdGetPs.Enabled = True
                    cmdSetIPs.Enabled = True
                    cmdSetLabel(0).Enabled = True
                    cmdSetLabel(1).Enabled = True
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


                    ' strManInput is rebuilt from the first six characters of the address, one per
                    ' strAddrSing slot. Any characters past the sixth are left out.
                    strManInput = ""
                    For intCount = 1 To 6
                        strAddrSing(intCount) = UCase(Mid(txtAddress.Text, intCount, 1))
                        strManInput = strManInput & strAddrSing(intCount)

                    Next


            End Select

            ' t(1) holds the first address byte stored by tmrAddress_Tick. When it is nonzero the
            ' handler stops here, so GetAddressSingle and GetPP_ST50 run only while t(1) is zero.
            If t(1) <> 0 Then
                Exit Sub
            End If
            Call GetAddressSingle()

            Dim i As Object
            ' Each hex digit is replaced by 15 minus its value. For example "01A2B3" becomes
            ' "FE5D4C". This matches the 255-minus-byte complement in tmrAddress_Tick, applied
            ' digit by digit. Characters outside 0-9 and A-F are copied unchanged.
            For i = 1 To 6
                aa(i) = Mid(txtAddress.Text, i, 1)
                Select Case aa(i)
                    Case "0" : aa(i) = "F"
                    Case "1" : aa(i) = "E"
                    Case "2" : aa(i) = "D"
                    Case "3" : aa(i) = "C"
                    Case "4" : aa(i) = "B"
                    Case "5" : aa(i) = "A"
                    Case "6" : aa(i) = "9"
                    Case "7" : aa(i) = "8"
                    Case "8" : aa(i) = "7"
                    Case "9" : aa(i) = "6"
                    Case "A" : aa(i) = "5"
                    Case "B" : aa(i) = "4"
                    Case "C" : aa(i) = "3"
                    Case "D" : aa(i) = "2"
                    Case "E" : aa(i) = "1"
                    Case "F" : aa(i) = "0"
                End Select
            Next i
            ' The two Wait calls come after GetAddressSingle and before GetPP_ST50, so the two
            ' exchanges do not run back to back.
            Wait()
            Wait()
            Call GetPP_ST50()
            ' Exit Sub keeps the success path from falling into the ErrorHandler beep.
            Exit Sub
ErrorHandler:
            Beep()
        End If
    End Sub
    ''' <summary>
    ''' Fills portsCB with the serial port names on the machine and returns True once a names array
    ''' is obtained. An empty array still counts, so True can come back with nothing added. Names
    ''' are appended without clearing, so each call adds them again. Any exception is shown in a
    ''' message box and the result is False.
    ''' </summary>
    Private Function ValidatePort() As Boolean


        '---get available ports---
        Dim bValue As Boolean = False
        Try

            myPort = IO.Ports.SerialPort.GetPortNames()
            If myPort IsNot Nothing Then
                portsCB.Items.AddRange(myPort)
                bValue = True
            End If

        Catch exceptObj As Exception
            MsgBox(exceptObj.Message)
            Beep()
        End Try
        Return bValue
    End Function

    ''' <summary>
    ''' Reads the address reply started elsewhere, converts it to hex text in two forms, then stops
    ''' the timer so the read happens once.
    ''' </summary>
    Private Sub tmrAddress_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrAddress.Tick
        On Error GoTo EndTick
        total = 0
        strMotorAddress = ""
        ' Any failure from here on, including a read timeout, jumps to EndTick, so the display and
        ' position read are skipped but the timer still stops.
        SerialPort1.ReadTimeout = 200
        ReadReply(11)

        strInput = ""

        ' Bytes 3 to 5 of rcvBuf are taken as the three address bytes. t(1) is also checked later
        ' by optSingle_CheckedChanged.
        t(1) = rcvBuf(3)
        t(2) = rcvBuf(4)
        t(3) = rcvBuf(5)
        ' Each byte goes into a as two hex digits and into aa as two hex digits of 255 minus the
        ' byte. For example bytes 01, 02 and FE give strMotorAddress "0102FE" and aa values "FE",
        ' "FD", "01". total accumulates their sum, 257.
        For intCount = 1 To 3
            total = total + t(intCount)
            aa(intCount) = (255 - t(intCount))
            aa(intCount) = Hex(CInt(aa(intCount)))
            ' Hex drops leading zeros, so single digits are padded to keep every byte two
            ' characters wide.
            If Len(aa(intCount)) = 1 Then aa(intCount) = "0" & aa(intCount)
            a(intCount) = Hex(t(intCount))
            If Len(a(intCount)) = 1 Then a(intCount) = "0" & a(intCount)
            strMotorAddress = strMotorAddress & a(intCount)
        Next
        txtAddress.BackColor = System.Drawing.ColorTranslator.FromOle(WHITE)
        ' The complemented bytes are joined in reverse order. With the example above this gives
        ' "01FDFE". The same text then becomes the group-mode source in txtBOTH.
        txtST30Addr.Text = aa(3) & aa(2) & aa(1)
        txtBOTH.Text = txtST30Addr.Text
        chkLIMITS.Enabled = True
        chkRESET.Enabled = True
        Call GetPP_ST50()

' This label is reached both after a successful read and after any error, so the lines below
' always run.
EndTick:
        ' Checking optSingle raises its CheckedChanged handler when it was not already checked.
        ' That handler then reads the t(1) just stored to decide whether to continue.
        optSingle.Checked = True
        tmrAddress.Enabled = False
        On Error GoTo 0
    End Sub

End Class
