' Group addresses, speeds and torque, on the stand-in motor wire A9CBED = printed 123456.
Public Class GroupSpeedTorqueTests
    Private Shared Function Groups(f As DalreNo.frmHOME) As String
        ' Joins all 16 group boxes in slot order so that one assertion checks every slot.
        Return String.Join(",", Enumerable.Range(0, 16).Select(Function(i) f.txtGroupAddr(i).Text))
    End Function

    <Fact>
    Public Sub WrittenGroupAddressesReadBackAndGroupModeReachesTheMotor()
        Using rig As Rig = SingleRig()
            Dim f = rig.Form
            ' A label frame leaves a four-digit checksum text behind; the group-address frames
            ' after it must be sized by their own.
            f.txtMotorlabel.Text = "KITCHEN WEST"
            f.cmdSetLabel(1).PerformClick()
            ' Puts the motor in group 012345, which reappears in slot 0 when the slots are read
            ' back at the end.
            JoinGroup(f, "012345")
            rig.SelectGroup("012345")
            ' In Group mode only the boxes other than FFFFFF go out; a five-digit box gets its zero.
            f.cmdGAC.PerformClick()
            ' The clear fills every box with FFFFFF, so the Set below has only box 3 to send.
            Assert.Equal(String.Join(",", Enumerable.Repeat("FFFFFF", 16)), Groups(f))
            f.txtGroupAddr(3).Text = "abcde"
            f.cmdGroupSet.PerformClick()
            ' Lower-case hex is upper-cased and padded to six digits: "abcde" becomes "0ABCDE".
            Assert.Equal("0ABCDE", f.txtGroupAddr(3).Text)
            ' A user clears the address box before typing another (which unchecks Group).
            f.txtBOTH.Text = ""
            rig.SelectGroup("0ABCDE")
            f.txtValue(6).Text = "30"
            ' Moves the group with txtValue(6). On this 1000 limit, 30 ends at position 300, which
            ' the Single read checks after switching back.
            f.cmdMovement(8).PerformClick()
            f.txtBOTH.Text = ""
            rig.SelectSingle("123456")
            Assert.True("300" = f.txtPulseCount(0).Text, rig.BusText)
            f.cmdGetga.PerformClick()
            ' Slot 0 keeps 012345 from JoinGroup and slot 3 holds 0ABCDE set through the group.
            ' Every other slot stays FFFFFF.
            Assert.True("012345,FFFFFF,FFFFFF,0ABCDE" & String.Concat(Enumerable.Repeat(",FFFFFF", 12)) = Groups(f), Groups(f) & vbLf & rig.BusText)
            ' A count of exactly one shows that the Group-mode Set sent a single slot frame.
            Assert.Equal(1, Count(rig.BusText, "(group 012345): C2 group slot"))
        End Using
    End Sub

    <Fact>
    Public Sub GroupAndIPReadsThatGetNoAnswerSayErrorInsteadOfShowingOldReplies()
        Using rig As Rig = SingleRig()
            Dim f = rig.Form
            f.cmdGetga.PerformClick()
            ' A read that gets an answer leaves lblGA empty.
            Assert.Equal("", f.lblGA.Text)
            ' No motor has this address.
            f.txtBOTH.Text = "654321"
            f.optSingle.PerformClick()
            f.cmdGetga.PerformClick()
            ' The read gets no reply from 654321, so Error shows instead of the slots from the
            ' earlier read.
            Assert.Equal("Error", f.lblGA.Text)
            f.cmdGetAll.PerformClick()
            ' Get All reads intermediate positions, and its failure shows in lblEIP, not lblGA.
            Assert.Equal("Error", f.lblEIP.Text)
        End Using
    End Sub

    <Fact>
    Public Sub GroupSetStopsAtAShortOrNonHexBox()
        Using rig As Rig = SingleRig()
            Dim f = rig.Form
            f.cmdGAC.PerformClick()
            f.txtGroupAddr(2).Text = "1234"
            f.cmdGroupSet.PerformClick()
            ' "1234" is too short: the box shows Error and lblGA shows "Data!" until the next
            ' clear empties it.
            Assert.Equal("Error", f.txtGroupAddr(2).Text)
            Assert.Equal("Data!", f.lblGA.Text)
            f.cmdGAC.PerformClick()
            Assert.Equal("", f.lblGA.Text)
            f.txtGroupAddr(1).Text = "12G456"
            f.cmdGroupSet.PerformClick()
            Assert.Equal("Error", f.txtGroupAddr(1).Text)
            ' Gives queued frames time to reach the bus log before it is read.
            Rig.Pump(300)
            Dim bus As String = rig.BusText
            ' Set sends boxes in order and stops at the first bad one. The first Set sent slots 0
            ' and 1 and stopped at box 2. The second sent slot 0 and stopped at box 1. That gives
            ' totals of 2, 1 and 0.
            Assert.True(Count(bus, "C2 group slot 0 ") = 2 And Count(bus, "C2 group slot 1 ") = 1 And Count(bus, "C2 group slot 2 ") = 0, bus)
        End Using
    End Sub

    <Fact>
    Public Sub EraseAllGroupAddressesAsksFirstAndCancelSendsNothing()
        Using rig As Rig = SingleRig()
            Dim f = rig.Form
            JoinGroup(f, "012345")
            ' Cancel must leave slot 0 unchanged and send nothing; only the OK erase reaches the
            ' bus, once.
            rig.Answer("Cancel")
            f.cmdEG.PerformClick()
            Assert.Equal("012345", f.txtGroupAddr(0).Text)
            rig.Answer("OK")
            f.cmdEG.PerformClick()
            Assert.Equal(String.Join(",", Enumerable.Repeat("FFFFFF", 16)), Groups(f))
            Assert.Equal(1, Count(rig.BusText, "C14 all group entries erased"))
        End Using
    End Sub

    <Fact>
    Public Sub SpeedsAndRampSetReadBackAndClear()
        Using rig As Rig = SingleRig()
            Dim f = rig.Form
            f.txtSpf.Text = "25"
            f.txtSps.Text = "8"
            f.cmdSS.PerformClick()
            ' The clear empties the boxes so that the following Get visibly refills them from the
            ' motor.
            f.cmdCS.PerformClick()
            Assert.Equal("", f.txtSpf.Text & f.txtSps.Text)
            f.cmdGS.PerformClick()
            Assert.Equal("25/8", f.txtSpf.Text & "/" & f.txtSps.Text)
            ' Ramp mode relabels Label15 and hides the slow box and its label; the ramp time 120
            ' is stored apart from the speeds.
            f.optRAMP.PerformClick()
            Assert.Equal("Ramp Time", f.Label15.Text)
            Assert.False(f.txtSps.Visible Or f.Label16.Visible)
            f.txtSpf.Text = "120"
            f.cmdSS.PerformClick()
            f.cmdCS.PerformClick()
            f.cmdGS.PerformClick()
            Assert.Equal("120", f.txtSpf.Text)
            f.optRun.PerformClick()
            Assert.Equal("Roll Speed", f.Label15.Text)
            f.cmdGS.PerformClick()
            ' Back in Run mode the earlier 25/8 reads back, so the ramp value did not overwrite
            ' the speeds.
            Assert.True("25/8" = f.txtSpf.Text & "/" & f.txtSps.Text, rig.BusText)
        End Using
    End Sub

    <Fact>
    Public Sub SpeedsOutOfRangeShowStarsAndSendNothing()
        Using rig As Rig = SingleRig()
            Dim f = rig.Form
            ' Fast, slow, the box that shows "**".
            For Each c In {("29", "8", f.txtSpf), ("20", "5", f.txtSps)}
                f.txtSpf.Text = c.Item1
                f.txtSps.Text = c.Item2
                f.cmdSS.PerformClick()
                Assert.Equal("**", c.Item3.Text)
            Next
            f.txtSpf.Text = ""
            f.cmdSS.PerformClick()
            ' An empty fast box gives DATA ERROR in the frame's title rather than stars.
            Assert.Equal("DATA ERROR", f.frmILT.Text)
            f.optRAMP.PerformClick()
            f.txtSpf.Text = "256"
            f.cmdSS.PerformClick()
            ' A ramp of 256 is rejected, while 120 was accepted above.
            Assert.Equal("**", f.txtSpf.Text)
            Rig.Pump(300)
            ' None of the rejected inputs produced a speed or ramp frame.
            Assert.DoesNotContain("C7 ", rig.BusText)
            Assert.DoesNotContain("C8 ", rig.BusText)
        End Using
    End Sub

    <Fact>
    Public Sub TorqueFramesSetTheModeAndGetTLeavesThePortOpen()
        Using rig As Rig = SingleRig()
            Dim f = rig.Form
            f.txtMotorlabel.Text = "TORQUE"
            ' Typing TORQUE as the label shows the torque panel.
            Assert.True(f.fmTORQUE.Visible)
            f.setTL.PerformClick()
            ' Torque frames are written asynchronously, so each check polls the bus log for up to
            ' 3000 ms.
            Assert.True(Rig.Until(Function() rig.BusText.Contains("torque mode low"), 3000), rig.BusText)
            f.getT.PerformClick()
            Assert.True(Rig.Until(Function() rig.BusText.Contains("getT: torque mode is low"), 3000), rig.BusText)
            ' Reading the mode must not close the port; the later set and group frames use it.
            Assert.True(f.SerialPort1.IsOpen)
            f.setTH.PerformClick()
            Assert.True(Rig.Until(Function() rig.BusText.Contains("torque mode high"), 3000), rig.BusText)
            JoinGroup(f, "012345")
            rig.SelectGroup("012345")
            f.setOFF.PerformClick()
            ' In Group mode the off frame is addressed through group 012345. No torque frame may
            ' be logged as ignored.
            Assert.True(Rig.Until(Function() rig.BusText.Contains("(group 012345): C9-C11 torque mode off"), 3000), rig.BusText)
            Assert.DoesNotContain("ignored", rig.BusText)
        End Using
    End Sub
End Class
