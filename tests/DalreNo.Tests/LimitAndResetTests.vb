' The limits panel: limit adjust mode (jogs, timed moves), reset mode (set limits, nudges,
' rotation, wink, factory reset) and the pulse-count boxes (stand-in motor: wire A9CBED =
' printed 123456, limit 1000, standing at the up limit 0; group 012345 once joined).
Public Class LimitAndResetTests
    ''' <summary>
    ''' Exact text of the box that entering limit adjust mode raises. The rig records it from the
    ''' box, and some tests compare it with Prompts.Single(), so any second box in that step fails
    ''' them.
    ''' </summary>
    Private Const Caution As String = "*** CAUTION ***, YOU ARE ABOUT TO ENABLE LIMIT ADJUST MODE, CONTINUE?"
    ''' <summary>
    ''' The box text shown when the motor stands between its limits. After it, the form falls back
    ''' to rbIDLE with the jog and move controls disabled.
    ''' </summary>
    Private Const NotAtLimit As String = "Note, Motor Must be at a Limit to Adjust."
    ''' <summary>
    ''' lblError shows this after reset mode is entered on a motor whose replies say it has been
    ''' factory reset. Tests also assert its absence.
    ''' </summary>
    Private Const IsReset As String = "***** MOTOR IS RESET *****"

    ''' <summary>Clicks a mode's radio button (chkLIMITS or chkRESET) and answers its caution box.</summary>
    Private Shared Sub Enter(rig As Rig, mode As RadioButton, Optional reply As String = "OK")
        ' The reply is queued before the click because the caution box is modal. PerformClick only
        ' returns once the rig's answerer timer has pressed the reply's button, so a reply queued
        ' afterwards would never reach the box.
        rig.Answer(reply)
        mode.PerformClick()
        ' Lets the handlers and timers started by the mode change run before the caller checks
        ' which controls are enabled.
        Rig.Pump(300)
    End Sub

    ''' <summary>Clicks a limits-panel button and waits until tmrLIMIT has read limit and position back.</summary>
    Private Shared Sub ClickAndRead(rig As Rig, button As Button, limit As String, position As String)
        Dim f = rig.Form
        button.PerformClick()
        ' Both conditions are needed. The boxes may already hold the expected numbers before the
        ' click (the limit often stays 1000), so waiting for tmrLIMIT to stop ensures the values
        ' come from the read that follows this button.
        Assert.True(Rig.Until(Function() Not f.tmrLIMIT.Enabled AndAlso f.txtPulseCount(1).Text = limit AndAlso f.txtPulseCount(0).Text = position, 12000),
                    button.Name & ": shows " & f.txtPulseCount(1).Text & "/" & f.txtPulseCount(0).Text & ", wanted " & limit & "/" & position & vbLf & rig.BusText)
    End Sub

    ''' <summary>Stores group 012345 in the motor's slot 0, then selects Group.</summary>
    Private Shared Sub SelectTheGroup(rig As Rig)
        JoinGroup(rig.Form, "012345")
        ' The group is selected only after the bus log confirms slot 0 was stored. Otherwise group
        ' commands could go out before the motor has joined.
        Assert.True(Rig.Until(Function() rig.BusText.Contains("C2 group slot 0 = 012345"), 5000), rig.BusText)
        rig.SelectGroup("012345")
    End Sub

    <Fact>
    Public Sub LimitAdjustAtALimitEnablesJogsAndMoves()
        ' SingleRig leaves the motor connected and selected, with limit 1000 and position 0.
        ' Standing at the up limit is what lets limit adjust mode be entered.
        Using rig = SingleRig()
            Dim f = rig.Form
            Enter(rig, f.chkLIMITS)
            Assert.Equal(Caution, rig.Prompts.Single())
            Assert.True(f.chkLIMITS.Checked)
            ' All four move buttons must be enabled. And is used rather than AndAlso, so every
            ' operand is evaluated.
            Assert.True(f.cmdJU.Enabled And f.cmdJD.Enabled And f.cmdUMS.Enabled And f.cmdDMS.Enabled, rig.BusText)
            Assert.True(f.txtPU.Enabled And f.txtPD.Enabled And f.txtNBL.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub LimitAdjustCancelledOrAwayFromALimitStaysIdleAndAtTheBottomProceeds()
        Using rig = SingleRig()
            Dim f = rig.Form
            ' With Cancel the mode is not entered: the form falls back to idle and leaves the jog
            ' and count controls disabled.
            Enter(rig, f.chkLIMITS, "Cancel")
            Assert.True(f.rbIDLE.Checked)
            Assert.False(f.cmdJD.Enabled Or f.txtPD.Enabled)

            Enter(rig, f.chkLIMITS)
            f.txtPD.Text = "300"
            ' Jogging down 300 from the up limit leaves the motor at 300, between its limits, with
            ' the limit still 1000.
            ClickAndRead(rig, f.cmdJD, "1000", "300")
            ' Away from a limit a second modal box, the note, follows the caution box. This extra
            ' OK answers it, and Enter queues its own.
            rig.Answer("OK")
            Enter(rig, f.chkLIMITS)
            Assert.Equal(NotAtLimit, rig.Prompts.Last())
            Assert.True(f.rbIDLE.Checked)
            Assert.False(f.cmdJU.Enabled Or f.cmdJD.Enabled Or f.cmdUMS.Enabled Or f.cmdDMS.Enabled Or f.txtPU.Enabled)

            ' Movement button 0 drives the motor to its down limit, 1000. The wait also requires
            ' tmrReadPos to stop, so the read-back has finished.
            f.cmdMovement(0).PerformClick()
            Assert.True(Rig.Until(Function() f.txtPulseCount(0).Text = "1000" And Not f.tmrReadPos.Enabled, 10000), rig.BusText)
            Enter(rig, f.chkLIMITS)
            ' At the down limit the caution box is the last prompt, and no note follows.
            Assert.Equal(Caution, rig.Prompts.Last())
            Assert.True(f.cmdJU.Enabled And f.cmdDMS.Enabled, rig.BusText)
        End Using
    End Sub

    <Fact>
    Public Sub JogsAndTimedMovesMoveTheMotorAndReadItBack()
        Using rig = SingleRig()
            Dim f = rig.Form
            Enter(rig, f.chkLIMITS)
            f.txtPD.Text = "300"
            ' Position trace with limit 1000 throughout: jog down 300 gives 300, jog up 100 gives
            ' 200, timed down 50 gives 250, timed up 20 gives 230. Each step starts from the
            ' previous position.
            ClickAndRead(rig, f.cmdJD, "1000", "300")
            f.txtPU.Text = "100"
            ClickAndRead(rig, f.cmdJU, "1000", "200")
            f.txtPD.Text = "50"
            ClickAndRead(rig, f.cmdDMS, "1000", "250")
            f.txtPU.Text = "20"
            ClickAndRead(rig, f.cmdUMS, "1000", "230")
        End Using
    End Sub

    <Fact>
    Public Sub CountsAbove61439GoOutWhole()
        Using rig = SingleRig()
            Dim f = rig.Form
            Enter(rig, f.chkLIMITS)
            ' 65535 - 62000 = DCF has three hex digits: each count must still go out whole.
            For Each c In {(f.txtPD, f.cmdJD, "C25 JD down 62000"), (f.txtPU, f.cmdJU, "C24 JU up 62000"),
                           (f.txtPD, f.cmdDMS, "C23 DMS down 62000"), (f.txtPU, f.cmdUMS, "C22 UMS up 62000")}
                c.Item1.Text = "62000"
                c.Item2.PerformClick()
                Assert.True(Rig.Until(Function() rig.BusText.Contains(c.Item3), 3000), c.Item3 & vbLf & rig.BusText)
            Next
            ' The set-down-limit-by-count button reads its count from txtNBL, so the same 62000 is
            ' checked on that path too.
            Enter(rig, f.chkRESET)
            f.txtNBL.Text = "62000"
            f.cmdSDWN.PerformClick()
            Assert.True(Rig.Until(Function() rig.BusText.Contains("C21 down limit set by count 62000"), 3000), rig.BusText)
        End Using
    End Sub

    <Fact>
    Public Sub ModeQueriesThatGetNoAnswerEnableNoAdjustAndReportNoReset()
        Using rig = SingleRig()
            Dim f = rig.Form
            Enter(rig, f.chkRESET)
            ' This OK answers the factory reset warning box that cmdRESET raises.
            rig.Answer("OK")
            rig.Click(f.cmdRESET)
            ' Re-entering reset mode queries the motor, which now reports itself reset, so
            ' lblError shows IsReset.
            Enter(rig, f.chkRESET)
            Assert.Equal(IsReset, f.lblError.Text)
            ' No motor has this address: the last replies, from the reset motor, must not count.
            f.txtBOTH.Text = "654321"
            f.optSingle.PerformClick()
            ' Cleared so the next check sees only what this entry of reset mode writes.
            f.lblError.Text = ""
            Enter(rig, f.chkRESET)
            Assert.Equal("", f.lblError.Text)
            ' No motor answers, so limit adjust mode gets no position and raises the note box
            ' after the caution. This extra OK answers it.
            rig.Answer("OK")
            Enter(rig, f.chkLIMITS)
            Assert.Equal(NotAtLimit, rig.Prompts.Last())
            Assert.False(f.cmdJU.Enabled Or f.cmdJD.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub StepAndCountBoxesAnswerValuesOutOfRange()
        Using rig = SingleRig()
            Dim f = rig.Form
            ' Each box, a value typed, the message its handler shows ("x" in txtNLS also puts back 10).
            Dim cases = {(f.txtPU, "0", "Enter a number greater than 0"), (f.txtPU, "x", "Must enter a number"),
                         (f.txtPD, "65536", "Enter a number greater less than 500"), (f.txtPD, "65535", ""),
                         (f.txtNBL, "x", "Enter a number greater than 0"), (f.txtNBL, "70000", "Enter a number greater less than 500"),
                         (f.txtNLS, "9", "Enter a number 10 or greater"), (f.txtNLS, "256", "Enter a number less than 255"),
                         (f.txtNLS, "x", "Enter a number, 10 - 255")}
            For Each c In cases
                ' The box's handler runs during the assignment itself, so lblError can be read on
                ' the next line without pumping. A value in range, such as 65535 in txtPD, leaves
                ' it empty.
                c.Item1.Text = c.Item2
                Assert.True(f.lblError.Text = c.Item3, c.Item1.Name & " = " & c.Item2 & " shows '" & f.lblError.Text & "'")
            Next
            ' The last case typed x into txtNLS, and its handler put the step back to 10.
            Assert.Equal("10", f.txtNLS.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ResetModeEnablesTheResetButtons()
        Using rig = SingleRig()
            Dim f = rig.Form
            Enter(rig, f.chkRESET)
            ' The reset caution has its own text and must be the only box raised.
            Assert.Equal("*** CAUTION ***, YOU ARE ABOUT TO ENABLE RESET MOTOR MODE, CONTINUE?", rig.Prompts.Single())
            Assert.True(f.cmdRESET.Enabled And f.cmdRR.Enabled And f.cmdSR.Enabled And f.cmdW.Enabled)
            Assert.True(f.cmdSUP.Enabled And f.cmdSDC.Enabled And f.cmdSDWN.Enabled And f.txtNBL.Enabled)
            Assert.True(f.cmdNLU.Enabled And f.cmdNLD.Enabled And f.txtNLS.Enabled)
            ' A motor that has not been factory reset must not show IsReset on entering the mode.
            Assert.NotEqual(IsReset, f.lblError.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SetLimitsHereAndByCountChangeTheStoredLimit()
        Using rig = SingleRig()
            Dim f = rig.Form
            Enter(rig, f.chkLIMITS)
            f.txtPD.Text = "300"
            ClickAndRead(rig, f.cmdJD, "1000", "300")
            Enter(rig, f.chkRESET)
            ' Setting the down limit at the current spot makes the limit equal the position:
            ' 300/300.
            ClickAndRead(rig, f.cmdSDC, "300", "300")
            f.txtNBL.Text = "800"
            ' Setting by count takes txtNBL, giving limit 800 while the position stays 300.
            ClickAndRead(rig, f.cmdSDWN, "800", "300")
            ' Setting the up limit here makes the current spot the new zero: limit 800 − 300 =
            ' 500, position 0.
            ClickAndRead(rig, f.cmdSUP, "500", "0")
        End Using
    End Sub

    <Fact>
    Public Sub NudgesMoveTheDownLimitByTheStep()
        Using rig = SingleRig()
            Dim f = rig.Form
            Enter(rig, f.chkRESET)
            f.txtNLS.Text = "20"
            ' Nudging the down limit by step 20 moves it from 1000 to 1020. The position stays 0.
            ClickAndRead(rig, f.cmdNLD, "1020", "0")
            ' 255 - 250 = 5 is one hex digit: the step must still go out as 05.
            f.txtNLS.Text = "250"
            ' Nudging it up by 250 from 1020 gives 770.
            ClickAndRead(rig, f.cmdNLU, "770", "0")
        End Using
    End Sub

    <Fact>
    Public Sub GroupJogsLimitsAndNudgesReachTheGroupsMotors()
        Using rig = SingleRig()
            Dim f = rig.Form
            SelectTheGroup(rig)
            Enter(rig, f.chkLIMITS)
            f.txtPD.Text = "300"
            ' In Group mode the test reads nothing back after each click; rig.Click only pumps for
            ' 600 ms. The position is checked once the motor is selected singly again.
            rig.Click(f.cmdJD)
            f.txtPU.Text = "100"
            rig.Click(f.cmdJU)
            f.txtPD.Text = "50"
            rig.Click(f.cmdDMS)
            f.txtPU.Text = "20"
            rig.Click(f.cmdUMS)
            rig.SelectSingle("123456")
            ' The group jogs should leave the motor at 300 − 100 + 50 − 20 = 230.
            Assert.True(f.txtPulseCount(0).Text = "230", f.txtPulseCount(0).Text & vbLf & rig.BusText)

            rig.SelectGroup("012345")
            Enter(rig, f.chkRESET)
            rig.Click(f.cmdSDC)
            rig.SelectSingle("123456")
            ' Setting the down limit at the current spot through the group gives limit 230.
            Assert.True(f.txtPulseCount(1).Text = "230", f.txtPulseCount(1).Text & vbLf & rig.BusText)

            rig.SelectGroup("012345")
            Enter(rig, f.chkRESET)
            f.txtNBL.Text = "800"
            rig.Click(f.cmdSDWN)
            ' The count just sent leaves ipHb = FC; the nudge frames do not carry it.
            f.txtNLS.Text = "20"
            rig.Click(f.cmdNLD)
            f.txtNLS.Text = "250"
            rig.Click(f.cmdNLU)
            rig.Click(f.cmdSUP)
            rig.SelectSingle("123456")
            ' Trace: count 800, nudge down 20 to 820, nudge up 250 to 570, then set up here at 230
            ' gives 570 − 230 = 340, with position 0.
            Assert.True(Rig.Until(Function() f.txtPulseCount(1).Text = "340" And f.txtPulseCount(0).Text = "0", 3000),
                        f.txtPulseCount(1).Text & "/" & f.txtPulseCount(0).Text & vbLf & rig.BusText)
        End Using
    End Sub

    <Fact>
    Public Sub ReverseRotationTurnsUpIntoDownStandardTurnsItBackAndWinkIsSent()
        Using rig = SingleRig()
            Dim f = rig.Form
            Enter(rig, f.chkRESET)
            rig.Click(f.cmdRR, 1500)
            ' Button 1 normally drives to 0, the top. With reverse rotation set, the same button
            ' must reach the down limit, 1000.
            f.cmdMovement(1).PerformClick()
            Assert.True(Rig.Until(Function() f.txtPulseCount(0).Text = "1000" And Not f.tmrReadPos.Enabled, 10000), rig.BusText)
            Enter(rig, f.chkRESET)
            rig.Click(f.cmdSR, 1500)
            f.cmdMovement(1).PerformClick()
            ' After standard rotation, button 1 returns the motor to 0.
            Assert.True(Rig.Until(Function() f.txtPulseCount(0).Text = "0" And Not f.tmrReadPos.Enabled, 10000), rig.BusText)
            Enter(rig, f.chkRESET)
            rig.Click(f.cmdW)
            ' The wink is checked only through the bus log, since it does not move the motor.
            Assert.True(Rig.Until(Function() rig.BusText.Contains("C18 wink (no move), winks 1"), 3000), rig.BusText)
        End Using
    End Sub

    <Fact>
    Public Sub GroupReverseRotationAndWinkReachTheGroupsMotors()
        Using rig = SingleRig()
            Dim f = rig.Form
            SelectTheGroup(rig)
            Enter(rig, f.chkRESET)
            rig.Click(f.cmdRR)
            rig.Click(f.cmdW)
            ' The log line must name the group, showing the wink went out as a group command.
            Assert.True(Rig.Until(Function() rig.BusText.Contains("(group 012345): C18 wink"), 3000), rig.BusText)
            rig.SelectSingle("123456")
            f.cmdMovement(1).PerformClick()
            ' Reverse rotation sent to the group reached this motor, so button 1 drives it to
            ' 1000.
            Assert.True(Rig.Until(Function() f.txtPulseCount(0).Text = "1000" And Not f.tmrReadPos.Enabled, 10000), rig.BusText)
        End Using
    End Sub

    <Fact>
    Public Sub FactoryResetClearsTheLimitsAndResetModeThenSaysSo()
        Using rig = SingleRig()
            Dim f = rig.Form
            Enter(rig, f.chkRESET)
            rig.Answer("OK")
            rig.Click(f.cmdRESET)
            ' The warning box text is checked by its start only.
            Assert.StartsWith("*** WARNING ***, YOU ARE ABOUT TO COMPLETELY RESET MOTOR(S)", rig.Prompts.Last())
            ' After a factory reset both pulse-count boxes show "-" rather than numbers.
            Assert.Equal("-", f.txtPulseCount(0).Text)
            Assert.Equal("-", f.txtPulseCount(1).Text)
            Enter(rig, f.chkRESET)
            Assert.Equal(IsReset, f.lblError.Text)
            rig.Click(f.cmdGetPs)
            ' Reading the position of a reset motor reports No Limits in lblEPu.
            Assert.Equal("No Limits", f.lblEPu.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CancelledResetModeAndCancelledResetSendNothing()
        Using rig = SingleRig()
            Dim f = rig.Form
            Enter(rig, f.chkRESET, "Cancel")
            Assert.True(f.rbIDLE.Checked)
            Assert.False(f.cmdRESET.Enabled Or f.cmdSDWN.Enabled Or f.txtNLS.Enabled)
            Enter(rig, f.chkRESET)
            ' The bus log is snapshotted after reset mode is entered, so only what the cancelled
            ' reset sends is compared.
            Dim before As String = rig.BusText
            rig.Answer("Cancel")
            rig.Click(f.cmdRESET, 1000)
            Assert.Equal(before, rig.BusText)
            ' The limit is unchanged at 1000, so the reset did not reach the motor.
            Assert.Equal("1000", f.txtPulseCount(1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub GroupFactoryResetReachesTheGroupsMotors()
        Using rig = SingleRig()
            Dim f = rig.Form
            SelectTheGroup(rig)
            Enter(rig, f.chkRESET)
            rig.Answer("OK")
            rig.Click(f.cmdRESET)
            rig.SelectSingle("123456")
            ' The group reset is confirmed by reading this motor singly: No Limits within 3 s.
            Assert.True(Rig.Until(Function() f.lblEPu.Text = "No Limits", 3000), rig.BusText)
        End Using
    End Sub

    <Fact>
    Public Sub ClearEmptiesThePulseCountsAndGetPositionReadsThemAgain()
        Using rig = SingleRig()
            Dim f = rig.Form
            rig.Click(f.cmdCPu)
            ' Concatenating both boxes checks that both are empty in one assertion.
            Assert.Equal("", f.txtPulseCount(0).Text & f.txtPulseCount(1).Text)
            rig.Click(f.cmdGetPs)
            ' Get position reads the motor again: limit 1000, position 0.
            Assert.Equal("1000", f.txtPulseCount(1).Text)
            Assert.Equal("0", f.txtPulseCount(0).Text)
        End Using
    End Sub
End Class
