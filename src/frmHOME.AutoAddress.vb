' Starts automatic motor addressing from an operator's rough motor count, and provides two buttons
' that clear display fields. cmdAUTO_Click caps the count, sizes the tmrAuto interval from it,
' prepares the address boxes, sends one 11-byte group command on SerialPort1 and then enables
' tmrAuto. Errors in that sequence beep and restore the cursor, leaving the timer off if the
' failure came before it was enabled.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmHOME
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	''' <summary>
	''' Declared WithEvents so that the Handles clauses in this form can bind their event procedures
	''' to these controls.
	''' </summary>
	Public WithEvents cmdUN As System.Windows.Forms.Button
	Public WithEvents cmdGetLock As System.Windows.Forms.Button
	Public WithEvents cmdSetLock As System.Windows.Forms.Button
	Public WithEvents txtNLS As System.Windows.Forms.TextBox
	Public WithEvents cmdNLD As System.Windows.Forms.Button
	Public WithEvents cmdNLU As System.Windows.Forms.Button
	Public WithEvents cmdCONNECT As System.Windows.Forms.Button
	Public WithEvents txtBOTH As System.Windows.Forms.TextBox
	Public WithEvents txtST30Addr As System.Windows.Forms.TextBox
	Public WithEvents txtAddress As System.Windows.Forms.TextBox
	Public WithEvents txtP As System.Windows.Forms.TextBox
	Public WithEvents txtDIP As System.Windows.Forms.TextBox
	Public WithEvents txtEIP As System.Windows.Forms.TextBox
	Public WithEvents txtIPC As System.Windows.Forms.TextBox
	Public WithEvents setTL As System.Windows.Forms.Button
	Public WithEvents setTH As System.Windows.Forms.Button
	Public WithEvents getT As System.Windows.Forms.Button
	Public WithEvents setOFF As System.Windows.Forms.Button
	Public WithEvents cmdCS As System.Windows.Forms.Button
	Public WithEvents cmdKILL As System.Windows.Forms.Button
	Public WithEvents cmdLSU As System.Windows.Forms.Button
	Public WithEvents cmdST30D As System.Windows.Forms.Button
	Public WithEvents chkLIMITS As System.Windows.Forms.RadioButton
	Public WithEvents rbIDLE As System.Windows.Forms.RadioButton
	Public WithEvents chkRESET As System.Windows.Forms.RadioButton
	Public WithEvents cmdSDC As System.Windows.Forms.Button
	Public WithEvents cmdW As System.Windows.Forms.Button
	Public WithEvents cmdSUP As System.Windows.Forms.Button
	Public WithEvents cmdSR As System.Windows.Forms.Button
	Public WithEvents cmdRR As System.Windows.Forms.Button
	Public WithEvents cmdRESET As System.Windows.Forms.Button
	Public WithEvents cmdST50 As System.Windows.Forms.Button
	Public WithEvents frmLP As System.Windows.Forms.GroupBox
	Public WithEvents cmdSLP As System.Windows.Forms.Button
	Public WithEvents txtLPOS As System.Windows.Forms.TextBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents optPCT As System.Windows.Forms.RadioButton
	Public WithEvents optIP As System.Windows.Forms.RadioButton
	Public WithEvents optC As System.Windows.Forms.RadioButton
	Public WithEvents optD As System.Windows.Forms.RadioButton
	Public WithEvents optU As System.Windows.Forms.RadioButton
	Public WithEvents optUNL As System.Windows.Forms.RadioButton
	Public WithEvents txtLPCT As System.Windows.Forms.TextBox
	Public WithEvents txtLOIP As System.Windows.Forms.TextBox
#End Region 
	
	Private Sub cmdAUTO_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAUTO.Click
		Dim i As Object
		On Error GoTo ErrHandler
		Dim Command(10) As Byte
		' Drops any bytes already received, so nothing from before this command is left in the
		' input buffer.
		SerialPort1.DiscardInBuffer()

		' X is late-bound under Option Strict Off, so a non-numeric answer fails the comparison
		' below and jumps to ErrHandler.
		X = InputBox("What is the approximate motor count?","Motor Count","")
        If X > 150 Then X = 150

        txtAUTO.Text = "Motor Addresses" & vbCrLf
        ' Allows 200 ms per motor plus 25 ms, so 10 motors give 2025 ms and the 150 cap gives at
        ' most 30025 ms.
        tmrAuto.Interval = (200 * X) + 25
        ' Resizes the nine group boxes, indices 7 through 15, to hold up to six characters,
        ' converting twip sizes to pixels.
        For i = 7 To 15
            txtGroupAddr(i).MaxLength = 6
            txtGroupAddr(i).Width = VB6.TwipsToPixelsX(815)
            txtGroupAddr(i).Left = VB6.TwipsToPixelsX(360)
        Next i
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
		
		' The array spans indices 0 through 10, which matches the 11 bytes written below.
		Command(0) = 191 'set all motor addresses, select channel 7
		Command(1) = 244 'set channel, group command, set address
		Command(2) = 255
		Command(3) = 128
		Command(4) = 128
		Command(5) = 128
		Command(6) = 0
		Command(7) = 0
		Command(8) = 0
		Command(9) = 4
		Command(10) = 50
		SerialPort1.Write(Command, 0, 11)
		
		' The timer is enabled only after the command has been written, so the wait is timed from
		' the send.
		tmrAuto.Enabled = True
		
		Exit Sub
ErrHandler: 
		' Turns off error trapping, then undoes the wait cursor that may already have been set.
		On Error GoTo 0
		Beep()
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Exit Sub
	End Sub
	
	
	Private Sub cmdCPu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCPu.Click
		' Clears the pulse-count error label and both pulse-count boxes.
		lblEPu.Text = ""
		txtPulseCount(0).Text = ""
        txtPulseCount(1).Text = ""
	End Sub
	
	Private Sub cmdCT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCT.Click
		' Clears the motor label box and its error label.
		txtMotorlabel.Text = ""
		lblEid.Text = ""
		
	End Sub
	
End Class
