' Intermediate positions: read all, set typed, set here, set by percent, space evenly,
' delete one, erase all and clear, in Single mode and for a group (stand-in motor: wire A9CBED =
' printed 123456, limit 1000).
Public Class IntermediatePositionTests
    ''' <summary>The 16 IP boxes as one line, for short assertions.</summary>
    Private Shared Function IPs(f As DalreNo.frmHOME) As String
        Return String.Join(",", Enumerable.Range(0, 16).Select(Function(i) f.txtIP(i).Text))
    End Function

    Private Shared Function NoneBut(ParamArray slots() As String) As String
        ' Builds the expected slot line: the given texts fill the first slots, and blank or
        ' missing slots read "None". For example, NoneBut("100", "", "", "", "650") gives
        ' 100,None,None,None,650 followed by eleven None.
        Return String.Join(",", Enumerable.Range(0, 16).Select(Function(i) If(i < slots.Length AndAlso slots(i) <> "", slots(i), "None")))
    End Function

    <Fact>
    Public Sub SetIPsStoresTheTypedPositionsAndReadAllShowsThem()
        Using rig As Rig = SingleRig()
            Dim f = rig.Form
            f.txtIP(0).Text = "100"
            f.txtIP(1).Text = "1200"
            f.txtIP(4).Text = "650"
            f.cmdSetIPs.PerformClick()
            ' 1200 is past the 1000 limit: box 1 and lblEIP show Error, yet the other typed boxes
            ' are still sent.
            Assert.Equal("Error", f.txtIP(1).Text)
            Assert.Equal("Error", f.lblEIP.Text)
            ' Boxes are numbered from 0 and frames from 1, so box 4 goes out as IP 5. The empty
            ' box 1 sends no IP 2.
            Assert.True(Rig.Until(Function() rig.BusText.Contains("C32 IP 5 = 650"), 3000), rig.BusText)
            Assert.Contains("C32 IP 1 = 100", rig.BusText)
            Assert.DoesNotContain("C32 IP 2 ", rig.BusText)
            f.cmdIPC.PerformClick()
            ' New String(15) {} holds sixteen Nothing entries, which join to fifteen commas, so
            ' every box must be empty.
            Assert.Equal(String.Join(",", New String(15) {}), IPs(f))
            Assert.Equal("", f.lblEIP.Text)
            f.cmdGetAll.PerformClick()
            Assert.Equal(NoneBut("100", "", "", "", "650"), IPs(f))
        End Using
    End Sub

    <Fact>
    Public Sub PositionsAbove61439AreStoredWhole()
        ' A motor with limit 65000, so that positions of 62000 and 63000 are within its range.
        Using rig As New Rig("A9CBED:65000")
            Dim f = rig.Show()
            rig.SelectSingle("123456")
            f.txtIP(0).Text = "62000"
            f.cmdSetIPs.PerformClick()
            Assert.True(Rig.Until(Function() rig.BusText.Contains("C32 IP 1 = 62000"), 3000), rig.BusText)
            f.txtValue(5).Text = "63000"
            ' Moves to the absolute position in txtValue(5). Reached waits for the motor to get
            ' there before Set here reads it.
            f.cmdMovement(7).PerformClick()
            MovementTests.Reached(rig, 63000)
            f.txtIPC.Text = "2"
            f.cmdIPP.PerformClick()
            ' Both the typed 62000 and the stored current position 63000 read back unchanged.
            Assert.Equal(NoneBut("62000", "63000"), IPs(f))
        End Using
    End Sub

    <Fact>
    Public Sub SetHereStoresTheMotorsCurrentPosition()
        Using rig As Rig = SingleRig()
            Dim f = rig.Form
            f.txtValue(6).Text = "40"
            f.cmdMovement(8).PerformClick()
            ' Waits for position polling to stop and for 400 (40 on a 1000 limit) to show before
            ' storing it.
            Assert.True(Rig.Until(Function() Not f.tmrReadPos.Enabled And f.txtPulseCount(0).Text = "400", 10000), rig.BusText)
            ' The slot number is 1-based: 3 fills the third box.
            f.txtIPC.Text = "3"
            f.cmdIPP.PerformClick()
            Assert.Equal(NoneBut("", "", "400"), IPs(f))
        End Using
    End Sub

    <Fact>
    Public Sub SpaceEvenlyThenSetByPercentEachEndWithTheReRead()
        Using rig As Rig = SingleRig()
            Dim f = rig.Form
            f.txtEIP.Text = "3"
            f.cmdNIP.PerformClick()
            ' Three even positions on a 1000 limit split it into four steps: 250, 500 and 750.
            Assert.Equal(NoneBut("250", "500", "750"), IPs(f))
            f.txtP.Text = "5"
            f.txtIPP.Text = "25"
            f.cmdIPT.PerformClick()
            ' Slot 5 at 25 percent of 1000 gives 250. The other slots read back unchanged after
            ' the set.
            Assert.Equal(NoneBut("250", "500", "750", "", "250"), IPs(f))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteOneAndEraseAllAskFirstAndCancelSendsNothing()
        Using rig As Rig = SingleRig()
            Dim f = rig.Form
            f.txtEIP.Text = "4"
            ' Four even positions give 200, 400, 600 and 800.
            f.cmdNIP.PerformClick()
            f.txtDIP.Text = "2"
            rig.Answer("Cancel")
            f.cmdDIP.PerformClick()
            rig.Answer("Cancel")
            f.cmdKILL.PerformClick()
            Assert.Equal(NoneBut("200", "400", "600", "800"), IPs(f))
            rig.Answer("OK")
            f.cmdDIP.PerformClick()
            Assert.Equal(NoneBut("200", "", "600", "800"), IPs(f))
            rig.Answer("OK")
            f.cmdKILL.PerformClick()
            Assert.Equal(NoneBut(), IPs(f))
            ' Each operation was clicked twice, but only the OK click sent a frame.
            Assert.Equal(1, Count(rig.BusText, "C31 IP 2 deleted"))
            Assert.Equal(1, Count(rig.BusText, "C15 all IPs erased"))
        End Using
    End Sub

    <Fact>
    Public Sub GroupFramesReachTheGroupsMotorAndASingleReadShowsThem()
        Using rig As Rig = SingleRig()
            Dim f = rig.Form
            JoinGroup(f, "012345")
            rig.SelectGroup("012345")
            f.txtEIP.Text = "4"
            f.cmdNIP.PerformClick()
            ' A movement click enables Set IPs in Group mode (cmdMovement_Click).
            f.cmdMovement(2).PerformClick()
            f.cmdIPC.PerformClick()
            f.txtIP(9).Text = "900"
            f.txtIP(10).Text = "950"
            f.cmdSetIPs.PerformClick()
            f.txtP.Text = "6"
            f.txtIPP.Text = "30"
            ' Trace for the final read: the even spread gives 200/400/600/800 and the Set adds 900
            ' and 950 in slots 10 and 11. Slot 6 at 30 percent becomes 300, IP 2 is deleted, and
            ' slot 8 gets 0.
            f.cmdIPT.PerformClick()
            f.txtDIP.Text = "2"
            rig.Answer("OK")
            f.cmdDIP.PerformClick()
            ' Group mode disables Set here and its box (optGroup_CheckedChanged); enabled here to
            ' reach the handler's group branch, which sends the empty position as 0.
            f.cmdIPP.Enabled = True
            f.txtIPC.Enabled = True
            f.txtIPC.Text = "8"
            f.cmdIPP.PerformClick()
            ' Back to Single as a user does: clear the address box, then type the motor's.
            f.txtBOTH.Text = ""
            rig.SelectSingle("123456")
            f.cmdGetAll.PerformClick()
            Assert.True(NoneBut("200", "", "600", "800", "", "300", "", "0", "", "900", "950") = IPs(f), IPs(f) & vbLf & rig.BusText)
            rig.SelectGroup("012345")
            rig.Answer("OK")
            ' Erase all sent through the group must empty every slot, as the Single read then
            ' checks.
            f.cmdKILL.PerformClick()
            f.txtBOTH.Text = ""
            rig.SelectSingle("123456")
            f.cmdGetAll.PerformClick()
            Assert.True(NoneBut() = IPs(f), IPs(f) & vbLf & rig.BusText)
        End Using
    End Sub

    <Fact>
    Public Sub IPBoxesAnswerOutOfRangeValuesAsTheirHandlersDo()
        Using rig As New Rig()
            Dim f = rig.Show(connect:=False)
            ' Box, typed text, what the box shows after its handler.
            For Each c In {(f.txtIPI, "17", "1"), (f.txtIPP, "101", "**"), (f.txtIPP, "-5", "-5"),
                           (f.txtIPC, "0", "1"), (f.txtEIP, "17", "1"), (f.txtDIP, "x", "1"),
                           (f.txtP, "16", "16"), (f.txtP, "20", "1")}
                c.Item1.Text = c.Item2
                Assert.True(c.Item3 = c.Item1.Text, c.Item1.Name & " '" & c.Item2 & "' shows '" & c.Item1.Text & "'")
            Next
        End Using
    End Sub
End Class
