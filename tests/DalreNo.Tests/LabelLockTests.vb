' Motor labels, locks and the diagnostic pages (stand-in motors: wire A9CBED = printed 123456,
' FEDCBA = 452301, 5634EC = 13CBA9).
Imports System.Text.RegularExpressions

Public Class LabelLockTests
    <Fact>
    Public Sub LabelSetOnOneMotorReadsBackFromItAndNotFromTheOther()
        Using rig As New Rig(Motor, "FEDCBA:2000:HALL")
            Dim f = rig.Show()
            rig.SelectSingle("123456")
            f.txtMotorlabel.Text = "ROOF WEST"
            rig.Click(f.cmdSetLabel(1), 300)
            ' Exactly one label frame must reach the bus for the one click.
            Assert.Single(Regex.Matches(rig.BusText, "C1 label set 'ROOF WEST'"))
            rig.Click(f.cmdCT, 0)
            Assert.Equal("", f.txtMotorlabel.Text)
            rig.Click(f.cmdSetLabel(0), 0)
            ' The read-back label is 16 characters, with the space and the padding shown as dots:
            ' "ROOF WEST" has 9 characters plus 7 dots.
            Assert.Equal("ROOF.WEST.......", f.txtMotorlabel.Text)
            rig.SelectSingle("452301")
            rig.Click(f.cmdSetLabel(0), 0)
            ' The second motor still reports its own label, so the set went only to the selected
            ' address.
            Assert.Equal("HALL............", f.txtMotorlabel.Text)
        End Using
    End Sub

    <Fact>
    Public Sub LockShowsLockedWithItsPriorityAndUnlockShowsUnlocked()
        Using rig As New Rig("A9CBED:1000")
            Dim f = rig.Show()
            rig.SelectSingle("123456")
            f.txtLock.Text = "256"
            ' The lock box replaces 256 with 1, while 42 is accepted below.
            Assert.Equal("1", f.txtLock.Text)
            f.txtLock.Text = "42"
            rig.Click(f.cmdSetLock, 0)
            Assert.Equal({"Locked", "42"}, {f.lblELo.Text, f.txtLock.Text})
            rig.Click(f.cmdGetLock, 0)
            Assert.Equal({"Locked", "42"}, {f.lblELo.Text, f.txtLock.Text})
            rig.Click(f.cmdUN, 0)
            Assert.Equal("Unlocked", f.lblELo.Text)
            ' The unlock frame is logged with the priority 42 still in the box.
            Assert.Contains("C6: unlocked, priority 42", rig.BusText)
        End Using
    End Sub

    <Fact>
    Public Sub GetLockFallsBackToTheST30QueryWhenTheFirstGetsNoAnswer()
        Using rig As New Rig("A9CBED:1000")
            Dim f = rig.Show()
            ' No motor answers 654321, so the first lock query gets no reply.
            f.txtBOTH.Text = "654321"
            f.optSingle.PerformClick()
            rig.Click(f.cmdGetLock, 0)
            Assert.Equal("Error", f.lblELo.Text)
            ' Gives the second, fallback query time to reach the log after Error shows.
            Rig.Pump(500)
            ' The log must show the first query, then the "no motor here" line, then a second
            ' query with the same trailing bytes under a different first byte.
            Assert.Matches("<- D9 F4 FF 80 80 80 DE BC 9A .*\n.*no motor here.*\n.*<- B4 F4 FF 80 80 80 DE BC 9A ", rig.BusText)
        End Using
    End Sub

    <Fact>
    Public Sub GroupLockAndUnlockReachTheGroupsMotorsAndASingleGetLockShowsIt()
        Using rig As New Rig("A9CBED:1000", "FEDCBA:2000", "5634EC:3000")
            Dim f = rig.Show()
            MovementTests.Join(rig, "123456", "012345")
            MovementTests.Join(rig, "452301", "012345")
            rig.SelectGroup("012345")
            f.txtLock.Text = "9"
            rig.Click(f.cmdSetLock, 0)
            ' The third motor was never joined, so it stays Unlocked with priority 0 after the
            ' group lock.
            For Each m In {("123456", "Locked", "9"), ("452301", "Locked", "9"), ("13CBA9", "Unlocked", "0")}
                MovementTests.SingleAgain(rig, m.Item1)
                rig.Click(f.cmdGetLock, 0)
                Assert.Equal({m.Item2, m.Item3}, {f.lblELo.Text, f.txtLock.Text})
            Next
            rig.SelectGroup("012345")
            f.txtLock.Text = "9"
            ' The priority is typed again before the group unlock, and one group member is then
            ' read singly to confirm it.
            rig.Click(f.cmdUN, 0)
            MovementTests.SingleAgain(rig, "452301")
            rig.Click(f.cmdGetLock, 0)
            Assert.Equal("Unlocked", f.lblELo.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DiagShowsThePagesAndEachFillsTheCountersTheMotorKeeps()
        Using rig As New Rig("A9CBED:1000")
            Dim f = rig.Show()
            rig.SelectSingle("123456")
            ' The label text picks the panel shown: TORQUE shows the torque frame and DIAG shows
            ' the diagnostic page buttons.
            f.txtMotorlabel.Text = "TORQUE"
            Assert.True(f.fmTORQUE.Visible)
            f.txtMotorlabel.Text = "DIAG"
            Assert.True(f.cmdLSU.Visible And f.cmdST30D.Visible And f.cmdST50.Visible And f.l1.Visible)
            f.cmdMovement(0).PerformClick()
            MovementTests.Reached(rig, 1000)
            ' A move to the limit and a lock give the move, lock and position counters known
            ' values before the pages are read.
            rig.Click(f.cmdSetLock, 0)
            Assert.True(Rig.Until(Function() Not f.tmrReadPos.Enabled, 8000))
            ' Each page fills group boxes 7 to 15 with counters, and shown takes those nine in
            ' order.
            Dim shown = Function() Enumerable.Range(7, 9).Select(Function(i) f.txtGroupAddr(i).Text).ToArray()
            Dim before As String() = Nothing
            For Each page In {f.cmdST50, f.cmdST30D, f.cmdLSU}
                rig.Click(page, 0)
                Dim now = shown()
                ' 7 frames, 8 moves, 9 checksum errors, 10 winks, 11 lock frames (Set lock sends C3 and C5),
                ' 12 resets, 13 group frames, 15 position
                Assert.Equal({"1", "0", "0", "2", "0", "0", "1000"}, {now(1), now(2), now(3), now(4), now(5), now(6), now(8)})
                ' The frame counter is not fixed, but it must rise by exactly 7 from one page read
                ' to the next.
                If before IsNot Nothing Then Assert.Equal(CLng(before(0)) + 7, CLng(now(0)))
                before = now
            Next
            ' Each of the three page clicks logs one diagnostic frame.
            Assert.Equal(3, Regex.Matches(rig.BusText, "diagnostic 4F frames handled").Count)
        End Using
    End Sub
End Class
