' Moving motors and reading their position: the movement buttons and the lock-position panel
' (stand-in motors: wire A9CBED = printed 123456, FEDCBA = 452301, 5634EC = 13CBA9; position
' counts pulses down from 0, the top, to the limit).
Imports System.Text.RegularExpressions

Public Class MovementTests
    ''' <summary>Waits until the form shows the position the stand-in reached.</summary>
    Friend Shared Sub Reached(rig As Rig, position As Integer)
        ' CStr makes the integer position comparable with the box text. Failures print the shown
        ' value and the bus log.
        Assert.True(Rig.Until(Function() rig.Form.txtPulseCount(0).Text = CStr(position), 8000),
                    "expected " & position & ", shows " & rig.Form.txtPulseCount(0).Text & vbLf & rig.BusText)
    End Sub

    ''' <summary>Stores an intermediate position (IP n at pct % of the travel) with the IP panel.</summary>
    Friend Shared Sub StoreIP(rig As Rig, n As Integer, pct As Integer)
        rig.Form.txtP.Text = CStr(n)
        rig.Form.txtIPP.Text = CStr(pct)
        ' Stored for the selected motor: with limit 1000, StoreIP(rig, 12, 60) puts IP 12 at 600.
        rig.Form.cmdIPT.PerformClick()
    End Sub

    ''' <summary>Puts the group address in slot 0 of a motor's group table with Set (group addresses).</summary>
    Friend Shared Sub Join(rig As Rig, printed As String, group As String)
        ' Selecting the motor first makes the group address go to that motor only.
        rig.SelectSingle(printed)
        JoinGroup(rig.Form, group)
    End Sub

    ''' <summary>Leaves Group for Single as a user does: Group disables Single, so the address is
    ''' typed again (which clears Group) before Single is clicked.</summary>
    Friend Shared Sub SingleAgain(rig As Rig, printed As String)
        rig.Form.txtBOTH.Text = ""
        rig.SelectSingle(printed)
    End Sub

    <Fact>
    Public Sub EachMovementButtonMovesTheMotorAndTheReadBackShowsWhereItStopped()
        Using rig As New Rig(Motor)
            Dim f = rig.Show()
            rig.SelectSingle("123456")
            StoreIP(rig, 12, 60)
            ' Each row: button index, value box (0 = none), value typed, and expected position.
            Dim moves() As (Button As Integer, Box As Integer, Value As Integer, At As Integer) =
                          {(0, 0, 0, 1000), (3, 1, 100, 900), (4, 2, 50, 950), (5, 3, 200, 750), (6, 4, 30, 780),
                           (1, 0, 0, 0), (7, 5, 400, 400), (11, 0, 0, 410), (8, 6, 25, 250), (9, 7, 12, 600), (10, 0, 0, 0)}
            For Each m In moves ' Box 0: the button takes no value
                If m.Box > 0 Then f.txtValue(m.Box).Text = CStr(m.Value)
                f.cmdMovement(m.Button).PerformClick()
                Reached(rig, m.At)
            Next
            ' Button 2 is sent at position 0. The test checks that the bus logs a stop that keeps
            ' 0 and that lblEPu shows Done.
            f.cmdMovement(2).PerformClick()
            Assert.True(Rig.Until(Function() Not f.tmrReadPos.Enabled, 8000), rig.BusText)
            Assert.Equal("Done", f.lblEPu.Text)
            Assert.Contains("C36 stop: position stays 0", rig.BusText)
            ' All 13 movement buttons must be enabled again once the read-back timer has stopped.
            Assert.True(Enumerable.Range(0, 13).All(Function(i) f.cmdMovement(i).Enabled))
            Assert.Equal(Drawing.Color.White.ToArgb(), f.txtAddress.BackColor.ToArgb()) ' the address stays readable
            f.cmdMovement(12).PerformClick()
            ' After button 12, value boxes 1–4 show 10 and boxes 5–7 are empty.
            Assert.Equal({"10", "10", "10", "10", "", "", ""}, Enumerable.Range(1, 7).Select(Function(i) f.txtValue(i).Text))
        End Using
    End Sub

    <Fact>
    Public Sub PulseValuesAbove61439ReachTheirPulse()
        ' Limit 65000, so a pulse value of 62000 is in range.
        Using rig As New Rig("A9CBED:65000")
            Dim f = rig.Show()
            rig.SelectSingle("123456")
            f.txtValue(5).Text = "62000"
            f.cmdMovement(7).PerformClick()
            Reached(rig, 62000)
        End Using
    End Sub

    <Fact>
    Public Sub ValuesOutOfRangeShowTheCodesMessageAndSendNoMove()
        Using rig As New Rig("A9CBED:1000")
            Dim f = rig.Show()
            rig.SelectSingle("123456")
            f.txtValue(2).Text = "99"
            f.txtValue(1).Text = "9"
            ' Settle 0 is enough because the error is shown during the click. Box 2's 99 is also
            ' put back to 10 by this error.
            rig.Click(f.cmdMovement(3), 0)
            Assert.Equal("ERROR: Must enter numbers 10 - 255", f.lblError.Text)
            Assert.Equal({"10", "10", "10", "10"}, Enumerable.Range(1, 4).Select(Function(i) f.txtValue(i).Text))
            f.txtValue(4).Text = "9"
            rig.Click(f.cmdMovement(6), 0)
            Assert.Equal("ERROR: Must enter numbers 10 - 255", f.lblError.Text)
            f.txtValue(5).Text = "1001"
            rig.Click(f.cmdMovement(7), 0)
            ' With this motor's limit of 1000, 1001 is rejected.
            Assert.Equal("Error, Pulse Value must be > 0 and < 1000", f.lblError.Text)
            f.txtValue(5).Text = "0"
            rig.Click(f.cmdMovement(7), 0)
            Assert.Equal("Error, invalid Pulse Value", f.lblError.Text)
            f.txtValue(7).Text = "17"
            rig.Click(f.cmdMovement(9), 0)
            Assert.Equal("ERROR: Must Enter numbers 1 - 16", f.lblError.Text)
            f.txtValue(6).Text = "101"
            ' The relative-position check raises a modal box, so its answer is queued before the
            ' click.
            rig.Answer("OK")
            rig.Click(f.cmdMovement(8), 1000)
            Assert.Equal({"Relative position must be between and including 0 (top) - 100 (bottom) "}, rig.Prompts)
            Rig.Pump(1000)
            ' After a further second, neither of these frames may appear in the log: no move went
            ' out.
            Assert.DoesNotContain("<- FB F0", rig.BusText)
            Assert.DoesNotContain("<- FC F0", rig.BusText)
        End Using
    End Sub

    <Fact>
    Public Sub GroupMovesReachTheGroupsMotorsAndASingleReadShowsThem()
        ' Three motors: the first two join the group and the third does not.
        Using rig As New Rig("A9CBED:65000", "FEDCBA:64000", "5634EC:3000")
            Dim f = rig.Show()
            Join(rig, "123456", "012345")
            Join(rig, "452301", "012345")
            rig.SelectGroup("012345")
            f.txtValue(5).Text = "62000"
            f.cmdMovement(7).PerformClick()
            ' Each motor is read singly. The joined ones reach 62000, and the third stays at 0.
            For Each m In {("123456", 62000), ("452301", 62000), ("13CBA9", 0)}
                SingleAgain(rig, m.Item1)
                Reached(rig, m.Item2)
            Next
            rig.SelectGroup("012345")
            f.txtLPOS.Text = "3"
            f.optD.PerformClick()
            f.cmdSLP.PerformClick()
            ' The group lock with option D sends the joined motor to its limit, 64000, locked at
            ' priority 3. The unjoined one stays at 0, unlocked.
            For Each m In {("452301", 64000, "Locked", "3"), ("13CBA9", 0, "Unlocked", "0")}
                SingleAgain(rig, m.Item1)
                Reached(rig, m.Item2)
                rig.Click(f.cmdGetLock, 0)
                Assert.Equal({m.Item3, m.Item4}, {f.lblELo.Text, f.txtLock.Text})
            Next
        End Using
    End Sub

    <Fact>
    Public Sub LockPositionPanelMovesOrReleasesAsTheOptionSays()
        Using rig As New Rig("A9CBED:1000")
            Dim f = rig.Show()
            rig.SelectSingle("123456")
            StoreIP(rig, 5, 30)
            f.txtLPOS.Text = "7"
            ' Expected positions with limit 1000: D gives 1000, U gives 0, PCT 40 gives 400, C
            ' stays at 400, and IP 5 gives 300, as stored at 30%.
            For Each m In {(f.optD, 1000), (f.optU, 0), (f.optPCT, 400), (f.optC, 400), (f.optIP, 300)}
                If m.Item1 Is f.optPCT Then f.txtLPCT.Text = "40"
                If m.Item1 Is f.optIP Then f.txtLOIP.Text = "5"
                m.Item1.PerformClick()
                f.cmdSLP.PerformClick()
                Assert.True(Rig.Until(Function() Not f.tmrReadPos.Enabled, 8000), rig.BusText)
                Assert.Equal(CStr(m.Item2), f.txtPulseCount(0).Text)
            Next
            ' The C option locks at the current position, 400, with priority 7 from txtLPOS.
            Assert.Contains("C33 here: position 400, then: locked, priority 7", rig.BusText)
            rig.Click(f.cmdGetLock, 0)
            Assert.Equal({"Locked", "7"}, {f.lblELo.Text, f.txtLock.Text})
            f.optUNL.PerformClick()
            ' Unlock is sent and then read back; no position is checked.
            rig.Click(f.cmdSLP, 500)
            rig.Click(f.cmdGetLock, 0)
            Assert.Equal("Unlocked", f.lblELo.Text)
        End Using
    End Sub

    <Fact>
    Public Sub LockPositionValuesOutOfRangeAreAnsweredAsTheirHandlersDo()
        Using rig As New Rig("A9CBED:1000")
            Dim f = rig.Show()
            rig.SelectSingle("123456")
            f.txtLPCT.Text = "101"
            ' Typing a percentage checks optPCT, so the lock uses that value.
            Assert.True(f.optPCT.Checked)
            rig.Click(f.cmdSLP, 0)
            ' 101 is out of range: the box shows *** and the lock is not set.
            Assert.Equal({"***", "Error setting lock status"}, {f.txtLPCT.Text, f.lblError.Text})
            f.txtLOIP.Text = "17"
            Assert.True(f.optIP.Checked)
            rig.Click(f.cmdSLP, 0)
            Assert.Equal({"***", "Error setting lock status"}, {f.txtLOIP.Text, f.lblError.Text})
            f.txtLPOS.Text = "256"
            ' 256 is not kept; the box shows 1 instead, while 0 is accepted.
            Assert.Equal("1", f.txtLPOS.Text)
            f.txtLPOS.Text = "0"
            Assert.Equal("0", f.txtLPOS.Text)
            Rig.Pump(1000)
            ' No lock frame went out for any of these values.
            Assert.DoesNotContain("<- F9", rig.BusText)
        End Using
    End Sub
End Class
