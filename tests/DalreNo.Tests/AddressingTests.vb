' Connect, finding motors, typing addresses, and choosing Single or Group (stand-in motors:
' wire A9CBED = printed 123456, wire FEDCBA = printed 452301).
Imports System.IO

Public Class AddressingTests
    ''' <summary>
    ''' Spec strings give the wire address, then the limit (it shows in txtPulseCount(1)), then the
    ''' label, as Second's "2000" and "HALL" show when read back.
    ''' </summary>
    Private Const First As String = Motor
    Private Const Second As String = "FEDCBA:2000:HALL"

    <Fact>
    Public Sub ConnectOpensThePortAndDisconnectRestoresTheStart()
        ' Show() connects by default, so the button already reads Disconnect; pass connect:=False
        ' to get the unconnected start.
        Using rig As New Rig(First)
            Dim f = rig.Show()
            Assert.Equal("Disconnect", f.cmdCONNECT.Text)
            Assert.True(f.txtBOTH.Enabled And f.cmdGetAddress.Enabled And f.cmdAUTO.Enabled)
            ' An address is typed first so that disconnecting is seen to disable the address
            ' controls even when they hold a value.
            f.txtBOTH.Text = "123456"
            f.cmdCONNECT.PerformClick()
            Assert.Equal("Disconnected", f.lblCD.Text)
            Assert.Equal("Connect", f.cmdCONNECT.Text)
            Assert.False(f.txtAddress.Enabled Or f.cmdAUTO.Enabled Or f.cmdGetAddress.Enabled)
            Assert.False(f.SerialPort1.IsOpen)
        End Using
    End Sub

    <Fact>
    Public Sub ConnectOnAPortThatCannotOpenSaysNoPort()
        ' Builds a device name unique to this process (process id mod 10000, then "99") and points
        ' it at a target that does not exist, so the port can be listed but not opened. Needs a
        ' Unix host with ln.
        Dim dead As String = "/dev/ttyUSB" & Process.GetCurrentProcess().Id Mod 10000 & "99"
        ' Removes a leftover link from an earlier run, which would make ln fail.
        File.Delete(dead)
        Process.Start("ln", "-s /nonexistent/tty " & dead).WaitForExit()
        Try
            Using rig As New Rig()
                Dim f = rig.Show(connect:=False)
                ' If the port list does not include the link, IndexOf gives -1 and no port is
                ' selected.
                f.portsCB.SelectedIndex = f.portsCB.Items.IndexOf(dead)
                f.cmdCONNECT.PerformClick()
                Assert.Equal("NO PORT", f.lblCD.Text)
            End Using
        Finally
            ' The link is deleted even when an assertion above fails.
            File.Delete(dead)
        End Try
    End Sub

    <Fact>
    Public Sub GetAddressFindsTheMotorAndReadsItsLimitAndPosition()
        Using rig As New Rig(First)
            Dim f = rig.Show()
            f.cmdGetAddress.PerformClick()
            ' Get Address answers asynchronously; Until polls up to 5000 ms for the limit 1000,
            ' and the bus log becomes the failure message.
            Assert.True(Rig.Until(Function() f.txtPulseCount(1).Text = "1000", 5000), rig.BusText)
            Assert.Equal("123456", f.txtST30Addr.Text)
            Assert.Equal("123456", f.txtBOTH.Text)
            Assert.True(f.optSingle.Checked)
            ' Only digits are required because the current position is not fixed here.
            Assert.Matches("^\d+$", f.txtPulseCount(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub TypedAddressesConvertOrShowTheCodesOwnErrors()
        Using rig As New Rig(First)
            Dim f = rig.Show()
            f.txtBOTH.Text = "123456"
            Assert.Equal("A9CBED", f.txtAddress.Text)
            f.txtBOTH.Text = "12G456"
            Assert.Equal("ERROR!", f.txtST30Addr.Text)
            f.txtBOTH.Text = "123456"
            ' A two-character wire address is rejected when Single is chosen, so the movement
            ' buttons stay disabled.
            f.txtAddress.Text = "12"
            f.optSingle.PerformClick()
            Assert.Equal("ERROR", f.txtAddress.Text)
            Assert.False(f.cmdMovement(0).Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub AutoAddressingListsEveryMotor()
        Using rig As New Rig(First, Second)
            Dim f = rig.Show()
            ' The reply is queued before the click so that the prompt raised during auto
            ' addressing gets it.
            rig.Answer("2|OK")
            f.cmdAUTO.PerformClick()
            ' tmrAuto stops when the scan ends, and only then is txtAUTO complete.
            Assert.True(Rig.Until(Function() Not f.tmrAuto.Enabled, 5000))
            Assert.Contains("123456", f.txtAUTO.Text)
            Assert.Contains("452301", f.txtAUTO.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AutoAddressingWithNoMotorAnsweringShowsItsMessage()
        Using rig As New Rig()
            Dim f = rig.Show()
            rig.Answer("2|OK")
            f.cmdAUTO.PerformClick()
            Assert.True(Rig.Until(Function() Not f.tmrAuto.Enabled, 5000))
            Assert.Equal("DATA ERROR, MOTORS CONNECTED?", f.txtAUTO.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SingleEnablesMotorCommandsAndGroupEnablesGroupCommands()
        Using rig As New Rig(First, Second)
            Dim f = rig.Show()
            ' The second motor's own limit of 2000 shows, so reads go to the selected address and
            ' not the first motor.
            rig.SelectSingle("452301")
            Assert.Equal("2000", f.txtPulseCount(1).Text)
            Assert.True(f.cmdGetLock.Enabled And f.cmdGetAll.Enabled And f.cmdSetLabel(0).Enabled)
            ' A group address stays as typed, movement 0 becomes Stop, and the limit box empties
            ' because no single motor answers for a group.
            rig.SelectGroup("012345")
            Assert.Equal("012345", f.txtAddress.Text)
            Assert.Equal("Stop", f.cmdMovement(0).Text)
            Assert.True(f.cmdMovement(1).Enabled And f.cmdSetLock.Enabled)
            Assert.Equal("", f.txtPulseCount(1).Text)
        End Using
    End Sub
End Class
