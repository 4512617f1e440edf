' What the tests of the motor's stored settings start from: the stand-in motor wire A9CBED
' (printed 123456, limit 1000) connected and chosen in Single mode, and a group it can join.
Friend Module OnTheMotor
    Friend Const Motor As String = "A9CBED:1000:KITCHEN"

    Friend Function SingleRig() As Rig
        Dim rig As New Rig(Motor)
        Try
            rig.Show()
            rig.SelectSingle("123456")
        Catch
            rig.Dispose()
            Throw
        End Try
        Return rig
    End Function

    ''' <summary>Clears the group boxes and stores the one group address in slot 0.</summary>
    Friend Sub JoinGroup(f As DalreNo.frmHOME, group As String)
        f.cmdGAC.PerformClick()
        f.txtGroupAddr(0).Text = group
        f.cmdGroupSet.PerformClick()
    End Sub

    ''' <summary>How often the stand-in's log holds a text.</summary>
    Friend Function Count(log As String, what As String) As Integer
        Return (log.Length - log.Replace(what, "").Length) \ what.Length
    End Function
End Module
