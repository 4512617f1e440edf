Partial Friend Class frmHOME
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public WithEvents _txtIP_12 As System.Windows.Forms.TextBox
	Public WithEvents _txtIP_11 As System.Windows.Forms.TextBox
	Public WithEvents _txtIP_10 As System.Windows.Forms.TextBox
	Public WithEvents _txtIP_9 As System.Windows.Forms.TextBox
	Public WithEvents _txtIP_8 As System.Windows.Forms.TextBox
	Public WithEvents _txtIP_7 As System.Windows.Forms.TextBox
	Public WithEvents _txtIP_6 As System.Windows.Forms.TextBox
	Public WithEvents _txtIP_5 As System.Windows.Forms.TextBox
	Public WithEvents _txtIP_4 As System.Windows.Forms.TextBox
	Public WithEvents _txtIP_3 As System.Windows.Forms.TextBox
	Public WithEvents _txtIP_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtIP_1 As System.Windows.Forms.TextBox
	Public WithEvents _txtIP_0 As System.Windows.Forms.TextBox
	Public WithEvents lblEIP As System.Windows.Forms.Label
	Public WithEvents _lblIP_15 As System.Windows.Forms.Label
	Public WithEvents _lblIP_14 As System.Windows.Forms.Label
	Public WithEvents _lblIP_13 As System.Windows.Forms.Label
	Public WithEvents _lblIP_12 As System.Windows.Forms.Label
	Public WithEvents _lblIP_11 As System.Windows.Forms.Label
	Public WithEvents _lblIP_10 As System.Windows.Forms.Label
	Public WithEvents _lblIP_9 As System.Windows.Forms.Label
	Public WithEvents _lblIP_8 As System.Windows.Forms.Label
	Public WithEvents _lblIP_7 As System.Windows.Forms.Label
	Public WithEvents _lblIP_5 As System.Windows.Forms.Label
	Public WithEvents _lblIP_4 As System.Windows.Forms.Label
	Public WithEvents _lblIP_3 As System.Windows.Forms.Label
	Public WithEvents _lblIP_2 As System.Windows.Forms.Label
	Public WithEvents _lblIP_1 As System.Windows.Forms.Label
	Public WithEvents _lblIP_6 As System.Windows.Forms.Label
	Public WithEvents _lblIP_0 As System.Windows.Forms.Label
	Public WithEvents frmIPs As System.Windows.Forms.GroupBox
	Public WithEvents lblCD As System.Windows.Forms.Label
	Public WithEvents lblError As System.Windows.Forms.Label
	Public WithEvents cmdIPs As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
	Public WithEvents cmdMovement As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
	Public WithEvents cmdSetLabel As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
	Public WithEvents lblGroupAddr As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblIP As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblPulseCount As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents mnuCom As Microsoft.VisualBasic.Compatibility.VB6.ToolStripMenuItemArray
	Public WithEvents optL As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents txtGroupAddr As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
	Public WithEvents txtIP As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
	Public WithEvents txtPulseCount As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
	Public WithEvents txtValue As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
#End Region 
End Class
