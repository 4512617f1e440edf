' Start and close: the window as the program's start creates it.
Public Class StartTests
    <Fact>
    Public Sub StartShowsTitlePortsAndStartingStatesThenClosesCleanly()
        ' No motors are passed: only the port pair and the bus process are needed to check
        ' start-up.
        Using rig As New Rig()
            Dim f = rig.Show(connect:=False)
            Assert.StartsWith("Sydera SDN Motor Configuration ", f.Text)
            ' The rig's port must appear in the port list, so the form lists ports at start.
            Assert.Contains(rig.Port, f.portsCB.Items.Cast(Of String)())
            Assert.Equal("Disconnected", f.lblCD.Text)
            Assert.Equal("Connect", f.cmdCONNECT.Text)
            ' Connect starts disabled when no port is chosen.
            Assert.False(f.cmdCONNECT.Enabled)
            Assert.False(f.cmdGetAddress.Enabled)
            Assert.False(f.optSingle.Enabled Or f.optGroup.Enabled)
            Assert.False(f.cmdLSU.Visible Or f.fmTORQUE.Visible Or f.l1.Visible)
            Assert.True(f.frmIPs.Visible And f.fraMovement.Visible And f.frmLP.Visible)
            f.Close()
            ' A form shown non-modally is disposed by Close, so Rig.Dispose finds it disposed and
            ' skips closing it.
            Assert.True(f.IsDisposed)
        End Using
    End Sub
End Class
