' Starts automatic motor addressing from the home form. It asks for a motor count, resets the
' group address boxes, sends one fixed 11-byte serial command and starts tmrAuto with a wait that
' grows with the count. The other two handlers clear display fields.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmHome
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region

    Private Sub cmdAUTO_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAUTO.Click
        On Error GoTo cmdAUTO_Click_Error
        SerialPort1.DiscardInBuffer()
        ' An empty, cancelled or non-numeric reply makes CShort raise an error, so the handler
        ' beeps, restores the cursor and sends nothing.
        X = CShort(InputBox("What is the approximate motor count?", "Motor Count"))
        ' Only the upper bound is clamped; zero or negative counts pass through.
        If X > 150 Then X = 150
        txtAUTO.Text = "Motor Addresses" & vbCrLf
        ' For example, X = 10 gives 200 × 10 + 25 = 2025, and X = 150 gives 30025.
        tmrAuto.Interval = (200 * X) + 25 'give the goup address time to change
        Dim G As Object
        For G = 7 To 15 'create missing textbox addresses for the group address array box
            txtGroupAddr(G).MaxLength = 6
            txtGroupAddr(G).Width = VB6.TwipsToPixelsX(815)
            txtGroupAddr(G).Left = VB6.TwipsToPixelsX(360)
        Next G
        l1.Visible = False
        l2.Visible = False
        l3.Visible = False
        l4.Visible = False
        l5.Visible = False
        l6.Visible = False
        l7.Visible = False
        l8.Visible = False
        l9.Visible = False
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        lblError.Text = ""
        txtAddress.Text = ""

        Dim bytes As Byte() = New Byte(10) {}
        bytes(0) = &HBF
        bytes(1) = &HF4
        bytes(2) = &HFF
        bytes(3) = &H80
        bytes(4) = &H80
        bytes(5) = &H80
        bytes(6) = &H0
        bytes(7) = &H0
        bytes(8) = &H0
        bytes(9) = &H4
        bytes(10) = &H32
        SerialPort1.Write(bytes, 0, 11)

        ' The timer starts only after the write, so its wait begins once the command has been
        ' sent.
        tmrAuto.Enabled = True
        Exit Sub
cmdAUTO_Click_Error:
        On Error GoTo 0
        Beep()
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
    End Sub


    Private Sub cmdCPu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCPu.Click
        lblEPu.Text = ""
        txtPulseCount(0).Text = ""
        txtPulseCount(1).Text = ""
    End Sub


    Private Sub cmdCT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCT.Click
        txtMotorlabel.Text = ""
        lblEid.Text = ""
    End Sub
End Class
