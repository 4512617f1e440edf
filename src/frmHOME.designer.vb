Partial Class frmHOME
    Inherits System.Windows.Forms.Form

    Dim strAddrSing(6) As String
    Dim b(6) As String
    Dim intC(6) As Short
    Dim a(11) As String
    Dim aa(6) As String
    Dim c(2) As Short
    Dim intCK(4) As Short
    Dim t(11) As Short
    Dim tt(12) As Short
    Dim strGAD(15) As String
    Dim strID(44) As String
    Dim intMa(6) As Short
    Dim v(3) As Short
    Dim ipNV(15) As Short
    Dim intIPa(6) As Short
    Dim ipPr(15) As Short
    Dim intT(4) As Object
    Dim strT(4) As String
    Dim intGM(4) As Short
    Dim w(6) As String
    Dim ga(15) As Short
    Dim strG(6) As String
    Dim intG(6) As Short
    Dim rcvBuf(2000) As Byte

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Creates every control and component, registers the control-array members, places the
    'controls in their frames and sets the disconnected starting state.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.tmrReadPos = New System.Windows.Forms.Timer(Me.components)
        Me.tmrLIMIT = New System.Windows.Forms.Timer(Me.components)
        Me.tmrAuto = New System.Windows.Forms.Timer(Me.components)
        Me.tmrAddress = New System.Windows.Forms.Timer(Me.components)
        Me.fraAddressing = New System.Windows.Forms.GroupBox()
        Me.frmILT = New System.Windows.Forms.GroupBox()
        Me.frmLabel = New System.Windows.Forms.GroupBox()
        Me.frmLock = New System.Windows.Forms.GroupBox()
        Me.frmPulseCount = New System.Windows.Forms.GroupBox()
        Me.frmLP = New System.Windows.Forms.GroupBox()
        Me.fraMovement = New System.Windows.Forms.GroupBox()
        Me.frmGroupAddr = New System.Windows.Forms.GroupBox()
        Me.frmIPs = New System.Windows.Forms.GroupBox()
        Me.frmLIMITS = New System.Windows.Forms.GroupBox()
        Me.fmTORQUE = New System.Windows.Forms.GroupBox()
        Me.portsCB = New System.Windows.Forms.ComboBox()
        Me.cmdCONNECT = New System.Windows.Forms.Button()
        Me.lblCD = New System.Windows.Forms.Label()
        Me.lblError = New System.Windows.Forms.Label()
        Me.cmdGetAddress = New System.Windows.Forms.Button()
        Me.txtBOTH = New System.Windows.Forms.TextBox()
        Me.cmdAUTO = New System.Windows.Forms.Button()
        Me.optSingle = New System.Windows.Forms.RadioButton()
        Me.txtST30Addr = New System.Windows.Forms.TextBox()
        Me.optGroup = New System.Windows.Forms.RadioButton()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.optRun = New System.Windows.Forms.RadioButton()
        Me.optRAMP = New System.Windows.Forms.RadioButton()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtSpf = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtSps = New System.Windows.Forms.TextBox()
        Me.cmdGS = New System.Windows.Forms.Button()
        Me.cmdSS = New System.Windows.Forms.Button()
        Me.cmdCS = New System.Windows.Forms.Button()
        Me.txtMotorlabel = New System.Windows.Forms.TextBox()
        Me.lblEid = New System.Windows.Forms.Label()
        Me._cmdSetLabel_0 = New System.Windows.Forms.Button()
        Me._cmdSetLabel_1 = New System.Windows.Forms.Button()
        Me.cmdCT = New System.Windows.Forms.Button()
        Me.lblLockPriority = New System.Windows.Forms.Label()
        Me.txtLock = New System.Windows.Forms.TextBox()
        Me.lblELo = New System.Windows.Forms.Label()
        Me.cmdGetLock = New System.Windows.Forms.Button()
        Me.cmdSetLock = New System.Windows.Forms.Button()
        Me.cmdUN = New System.Windows.Forms.Button()
        Me._lblPulseCount_0 = New System.Windows.Forms.Label()
        Me._txtPulseCount_0 = New System.Windows.Forms.TextBox()
        Me._lblPulseCount_1 = New System.Windows.Forms.Label()
        Me._txtPulseCount_1 = New System.Windows.Forms.TextBox()
        Me.lblEPu = New System.Windows.Forms.Label()
        Me.cmdGetPs = New System.Windows.Forms.Button()
        Me.cmdCPu = New System.Windows.Forms.Button()
        Me.optU = New System.Windows.Forms.RadioButton()
        Me.optD = New System.Windows.Forms.RadioButton()
        Me.optC = New System.Windows.Forms.RadioButton()
        Me.optUNL = New System.Windows.Forms.RadioButton()
        Me.optPCT = New System.Windows.Forms.RadioButton()
        Me.optIP = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtLPOS = New System.Windows.Forms.TextBox()
        Me.txtLOIP = New System.Windows.Forms.TextBox()
        Me.txtLPCT = New System.Windows.Forms.TextBox()
        Me.cmdSLP = New System.Windows.Forms.Button()
        Me.txtAUTO = New System.Windows.Forms.TextBox()
        Me._cmdMovement_0 = New System.Windows.Forms.Button()
        Me._cmdMovement_1 = New System.Windows.Forms.Button()
        Me._cmdMovement_2 = New System.Windows.Forms.Button()
        Me._cmdMovement_3 = New System.Windows.Forms.Button()
        Me._txtValue_1 = New System.Windows.Forms.TextBox()
        Me._cmdMovement_4 = New System.Windows.Forms.Button()
        Me._txtValue_2 = New System.Windows.Forms.TextBox()
        Me._cmdMovement_5 = New System.Windows.Forms.Button()
        Me._txtValue_3 = New System.Windows.Forms.TextBox()
        Me._cmdMovement_6 = New System.Windows.Forms.Button()
        Me._txtValue_4 = New System.Windows.Forms.TextBox()
        Me._cmdMovement_7 = New System.Windows.Forms.Button()
        Me._txtValue_5 = New System.Windows.Forms.TextBox()
        Me._cmdMovement_8 = New System.Windows.Forms.Button()
        Me._txtValue_6 = New System.Windows.Forms.TextBox()
        Me._cmdMovement_9 = New System.Windows.Forms.Button()
        Me._txtValue_7 = New System.Windows.Forms.TextBox()
        Me._cmdMovement_10 = New System.Windows.Forms.Button()
        Me._cmdMovement_11 = New System.Windows.Forms.Button()
        Me._cmdMovement_12 = New System.Windows.Forms.Button()
        Me.lblLD = New System.Windows.Forms.Label()
        Me._txtGroupAddr_0 = New System.Windows.Forms.TextBox()
        Me._lblGroupAddr_0 = New System.Windows.Forms.Label()
        Me._txtGroupAddr_1 = New System.Windows.Forms.TextBox()
        Me._lblGroupAddr_1 = New System.Windows.Forms.Label()
        Me._txtGroupAddr_2 = New System.Windows.Forms.TextBox()
        Me._lblGroupAddr_2 = New System.Windows.Forms.Label()
        Me._txtGroupAddr_3 = New System.Windows.Forms.TextBox()
        Me._lblGroupAddr_3 = New System.Windows.Forms.Label()
        Me._txtGroupAddr_4 = New System.Windows.Forms.TextBox()
        Me._lblGroupAddr_4 = New System.Windows.Forms.Label()
        Me._txtGroupAddr_5 = New System.Windows.Forms.TextBox()
        Me._lblGroupAddr_5 = New System.Windows.Forms.Label()
        Me._txtGroupAddr_6 = New System.Windows.Forms.TextBox()
        Me._lblGroupAddr_6 = New System.Windows.Forms.Label()
        Me._txtGroupAddr_7 = New System.Windows.Forms.TextBox()
        Me._lblGroupAddr_7 = New System.Windows.Forms.Label()
        Me._txtGroupAddr_8 = New System.Windows.Forms.TextBox()
        Me._lblGroupAddr_8 = New System.Windows.Forms.Label()
        Me._txtGroupAddr_9 = New System.Windows.Forms.TextBox()
        Me._lblGroupAddr_9 = New System.Windows.Forms.Label()
        Me._txtGroupAddr_10 = New System.Windows.Forms.TextBox()
        Me._lblGroupAddr_10 = New System.Windows.Forms.Label()
        Me._txtGroupAddr_11 = New System.Windows.Forms.TextBox()
        Me._lblGroupAddr_11 = New System.Windows.Forms.Label()
        Me._txtGroupAddr_12 = New System.Windows.Forms.TextBox()
        Me._lblGroupAddr_12 = New System.Windows.Forms.Label()
        Me._txtGroupAddr_13 = New System.Windows.Forms.TextBox()
        Me._lblGroupAddr_13 = New System.Windows.Forms.Label()
        Me._txtGroupAddr_14 = New System.Windows.Forms.TextBox()
        Me._lblGroupAddr_14 = New System.Windows.Forms.Label()
        Me._txtGroupAddr_15 = New System.Windows.Forms.TextBox()
        Me._lblGroupAddr_15 = New System.Windows.Forms.Label()
        Me.l1 = New System.Windows.Forms.Label()
        Me.l2 = New System.Windows.Forms.Label()
        Me.l3 = New System.Windows.Forms.Label()
        Me.l4 = New System.Windows.Forms.Label()
        Me.l5 = New System.Windows.Forms.Label()
        Me.l6 = New System.Windows.Forms.Label()
        Me.l7 = New System.Windows.Forms.Label()
        Me.l8 = New System.Windows.Forms.Label()
        Me.l9 = New System.Windows.Forms.Label()
        Me.cmdGetga = New System.Windows.Forms.Button()
        Me.cmdGroupSet = New System.Windows.Forms.Button()
        Me.cmdEG = New System.Windows.Forms.Button()
        Me.cmdGAC = New System.Windows.Forms.Button()
        Me.lblGA = New System.Windows.Forms.Label()
        Me.cmdLSU = New System.Windows.Forms.Button()
        Me.cmdST30D = New System.Windows.Forms.Button()
        Me.cmdST50 = New System.Windows.Forms.Button()
        Me._lblIP_0 = New System.Windows.Forms.Label()
        Me._txtIP_0 = New System.Windows.Forms.TextBox()
        Me._lblIP_1 = New System.Windows.Forms.Label()
        Me._txtIP_1 = New System.Windows.Forms.TextBox()
        Me._lblIP_2 = New System.Windows.Forms.Label()
        Me._txtIP_2 = New System.Windows.Forms.TextBox()
        Me._lblIP_3 = New System.Windows.Forms.Label()
        Me._txtIP_3 = New System.Windows.Forms.TextBox()
        Me._lblIP_4 = New System.Windows.Forms.Label()
        Me._txtIP_4 = New System.Windows.Forms.TextBox()
        Me._lblIP_5 = New System.Windows.Forms.Label()
        Me._txtIP_5 = New System.Windows.Forms.TextBox()
        Me._lblIP_6 = New System.Windows.Forms.Label()
        Me._txtIP_6 = New System.Windows.Forms.TextBox()
        Me._lblIP_7 = New System.Windows.Forms.Label()
        Me._txtIP_7 = New System.Windows.Forms.TextBox()
        Me._lblIP_8 = New System.Windows.Forms.Label()
        Me._txtIP_8 = New System.Windows.Forms.TextBox()
        Me._lblIP_9 = New System.Windows.Forms.Label()
        Me._txtIP_9 = New System.Windows.Forms.TextBox()
        Me._lblIP_10 = New System.Windows.Forms.Label()
        Me._txtIP_10 = New System.Windows.Forms.TextBox()
        Me._lblIP_11 = New System.Windows.Forms.Label()
        Me._txtIP_11 = New System.Windows.Forms.TextBox()
        Me._lblIP_12 = New System.Windows.Forms.Label()
        Me._txtIP_12 = New System.Windows.Forms.TextBox()
        Me._lblIP_13 = New System.Windows.Forms.Label()
        Me._txtIP_13 = New System.Windows.Forms.TextBox()
        Me._lblIP_14 = New System.Windows.Forms.Label()
        Me._txtIP_14 = New System.Windows.Forms.TextBox()
        Me._lblIP_15 = New System.Windows.Forms.Label()
        Me._txtIP_15 = New System.Windows.Forms.TextBox()
        Me.cmdGetAll = New System.Windows.Forms.Button()
        Me.cmdSetIPs = New System.Windows.Forms.Button()
        Me.cmdIPC = New System.Windows.Forms.Button()
        Me.cmdKILL = New System.Windows.Forms.Button()
        Me.lblEIP = New System.Windows.Forms.Label()
        Me.cmdIPP = New System.Windows.Forms.Button()
        Me.txtIPC = New System.Windows.Forms.TextBox()
        Me.cmdIPT = New System.Windows.Forms.Button()
        Me.txtP = New System.Windows.Forms.TextBox()
        Me.txtIPP = New System.Windows.Forms.TextBox()
        Me.cmdNIP = New System.Windows.Forms.Button()
        Me.txtEIP = New System.Windows.Forms.TextBox()
        Me.cmdDIP = New System.Windows.Forms.Button()
        Me.txtDIP = New System.Windows.Forms.TextBox()
        Me.txtIPI = New System.Windows.Forms.TextBox()
        Me.rbIDLE = New System.Windows.Forms.RadioButton()
        Me.chkLIMITS = New System.Windows.Forms.RadioButton()
        Me.chkRESET = New System.Windows.Forms.RadioButton()
        Me.txtPU = New System.Windows.Forms.TextBox()
        Me.cmdJU = New System.Windows.Forms.Button()
        Me.cmdUMS = New System.Windows.Forms.Button()
        Me.txtPD = New System.Windows.Forms.TextBox()
        Me.cmdJD = New System.Windows.Forms.Button()
        Me.cmdDMS = New System.Windows.Forms.Button()
        Me.cmdRESET = New System.Windows.Forms.Button()
        Me.cmdSR = New System.Windows.Forms.Button()
        Me.cmdRR = New System.Windows.Forms.Button()
        Me.cmdW = New System.Windows.Forms.Button()
        Me.cmdSUP = New System.Windows.Forms.Button()
        Me.cmdSDC = New System.Windows.Forms.Button()
        Me.cmdSDWN = New System.Windows.Forms.Button()
        Me.txtNBL = New System.Windows.Forms.TextBox()
        Me.cmdNLU = New System.Windows.Forms.Button()
        Me.cmdNLD = New System.Windows.Forms.Button()
        Me.txtNLS = New System.Windows.Forms.TextBox()
        Me.getT = New System.Windows.Forms.Button()
        Me.setTL = New System.Windows.Forms.Button()
        Me.setTH = New System.Windows.Forms.Button()
        Me.setOFF = New System.Windows.Forms.Button()
        Me.cmdIPs = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray()
        Me.cmdMovement = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray()
        Me.cmdSetLabel = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray()
        Me.lblGroupAddr = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray()
        Me.lblIP = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray()
        Me.lblPulseCount = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray()
        Me.mnuCom = New Microsoft.VisualBasic.Compatibility.VB6.ToolStripMenuItemArray()
        Me.optL = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray()
        Me.txtGroupAddr = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray()
        Me.txtIP = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray()
        Me.txtPulseCount = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray()
        Me.txtValue = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray()
        Me.fraAddressing.SuspendLayout()
        Me.frmILT.SuspendLayout()
        Me.frmLabel.SuspendLayout()
        Me.frmLock.SuspendLayout()
        Me.frmPulseCount.SuspendLayout()
        Me.frmLP.SuspendLayout()
        Me.fraMovement.SuspendLayout()
        Me.frmGroupAddr.SuspendLayout()
        Me.frmIPs.SuspendLayout()
        Me.frmLIMITS.SuspendLayout()
        Me.fmTORQUE.SuspendLayout()
        Me.SuspendLayout()
        '
        'Control arrays: every member is registered under its index before any Text or Checked is set
        '
        Me.cmdMovement.SetIndex(Me._cmdMovement_0, CShort(0))
        Me.cmdMovement.SetIndex(Me._cmdMovement_1, CShort(1))
        Me.cmdMovement.SetIndex(Me._cmdMovement_2, CShort(2))
        Me.cmdMovement.SetIndex(Me._cmdMovement_3, CShort(3))
        Me.cmdMovement.SetIndex(Me._cmdMovement_4, CShort(4))
        Me.cmdMovement.SetIndex(Me._cmdMovement_5, CShort(5))
        Me.cmdMovement.SetIndex(Me._cmdMovement_6, CShort(6))
        Me.cmdMovement.SetIndex(Me._cmdMovement_7, CShort(7))
        Me.cmdMovement.SetIndex(Me._cmdMovement_8, CShort(8))
        Me.cmdMovement.SetIndex(Me._cmdMovement_9, CShort(9))
        Me.cmdMovement.SetIndex(Me._cmdMovement_10, CShort(10))
        Me.cmdMovement.SetIndex(Me._cmdMovement_11, CShort(11))
        Me.cmdMovement.SetIndex(Me._cmdMovement_12, CShort(12))
        Me.cmdSetLabel.SetIndex(Me._cmdSetLabel_0, CShort(0))
        Me.cmdSetLabel.SetIndex(Me._cmdSetLabel_1, CShort(1))
        Me.lblGroupAddr.SetIndex(Me._lblGroupAddr_0, CShort(0))
        Me.lblGroupAddr.SetIndex(Me._lblGroupAddr_1, CShort(1))
        Me.lblGroupAddr.SetIndex(Me._lblGroupAddr_2, CShort(2))
        Me.lblGroupAddr.SetIndex(Me._lblGroupAddr_3, CShort(3))
        Me.lblGroupAddr.SetIndex(Me._lblGroupAddr_4, CShort(4))
        Me.lblGroupAddr.SetIndex(Me._lblGroupAddr_5, CShort(5))
        Me.lblGroupAddr.SetIndex(Me._lblGroupAddr_6, CShort(6))
        Me.lblGroupAddr.SetIndex(Me._lblGroupAddr_7, CShort(7))
        Me.lblGroupAddr.SetIndex(Me._lblGroupAddr_8, CShort(8))
        Me.lblGroupAddr.SetIndex(Me._lblGroupAddr_9, CShort(9))
        Me.lblGroupAddr.SetIndex(Me._lblGroupAddr_10, CShort(10))
        Me.lblGroupAddr.SetIndex(Me._lblGroupAddr_11, CShort(11))
        Me.lblGroupAddr.SetIndex(Me._lblGroupAddr_12, CShort(12))
        Me.lblGroupAddr.SetIndex(Me._lblGroupAddr_13, CShort(13))
        Me.lblGroupAddr.SetIndex(Me._lblGroupAddr_14, CShort(14))
        Me.lblGroupAddr.SetIndex(Me._lblGroupAddr_15, CShort(15))
        Me.lblIP.SetIndex(Me._lblIP_0, CShort(0))
        Me.lblIP.SetIndex(Me._lblIP_1, CShort(1))
        Me.lblIP.SetIndex(Me._lblIP_2, CShort(2))
        Me.lblIP.SetIndex(Me._lblIP_3, CShort(3))
        Me.lblIP.SetIndex(Me._lblIP_4, CShort(4))
        Me.lblIP.SetIndex(Me._lblIP_5, CShort(5))
        Me.lblIP.SetIndex(Me._lblIP_6, CShort(6))
        Me.lblIP.SetIndex(Me._lblIP_7, CShort(7))
        Me.lblIP.SetIndex(Me._lblIP_8, CShort(8))
        Me.lblIP.SetIndex(Me._lblIP_9, CShort(9))
        Me.lblIP.SetIndex(Me._lblIP_10, CShort(10))
        Me.lblIP.SetIndex(Me._lblIP_11, CShort(11))
        Me.lblIP.SetIndex(Me._lblIP_12, CShort(12))
        Me.lblIP.SetIndex(Me._lblIP_13, CShort(13))
        Me.lblIP.SetIndex(Me._lblIP_14, CShort(14))
        Me.lblIP.SetIndex(Me._lblIP_15, CShort(15))
        Me.lblPulseCount.SetIndex(Me._lblPulseCount_0, CShort(0))
        Me.lblPulseCount.SetIndex(Me._lblPulseCount_1, CShort(1))
        Me.txtGroupAddr.SetIndex(Me._txtGroupAddr_0, CShort(0))
        Me.txtGroupAddr.SetIndex(Me._txtGroupAddr_1, CShort(1))
        Me.txtGroupAddr.SetIndex(Me._txtGroupAddr_2, CShort(2))
        Me.txtGroupAddr.SetIndex(Me._txtGroupAddr_3, CShort(3))
        Me.txtGroupAddr.SetIndex(Me._txtGroupAddr_4, CShort(4))
        Me.txtGroupAddr.SetIndex(Me._txtGroupAddr_5, CShort(5))
        Me.txtGroupAddr.SetIndex(Me._txtGroupAddr_6, CShort(6))
        Me.txtGroupAddr.SetIndex(Me._txtGroupAddr_7, CShort(7))
        Me.txtGroupAddr.SetIndex(Me._txtGroupAddr_8, CShort(8))
        Me.txtGroupAddr.SetIndex(Me._txtGroupAddr_9, CShort(9))
        Me.txtGroupAddr.SetIndex(Me._txtGroupAddr_10, CShort(10))
        Me.txtGroupAddr.SetIndex(Me._txtGroupAddr_11, CShort(11))
        Me.txtGroupAddr.SetIndex(Me._txtGroupAddr_12, CShort(12))
        Me.txtGroupAddr.SetIndex(Me._txtGroupAddr_13, CShort(13))
        Me.txtGroupAddr.SetIndex(Me._txtGroupAddr_14, CShort(14))
        Me.txtGroupAddr.SetIndex(Me._txtGroupAddr_15, CShort(15))
        Me.txtIP.SetIndex(Me._txtIP_0, CShort(0))
        Me.txtIP.SetIndex(Me._txtIP_1, CShort(1))
        Me.txtIP.SetIndex(Me._txtIP_2, CShort(2))
        Me.txtIP.SetIndex(Me._txtIP_3, CShort(3))
        Me.txtIP.SetIndex(Me._txtIP_4, CShort(4))
        Me.txtIP.SetIndex(Me._txtIP_5, CShort(5))
        Me.txtIP.SetIndex(Me._txtIP_6, CShort(6))
        Me.txtIP.SetIndex(Me._txtIP_7, CShort(7))
        Me.txtIP.SetIndex(Me._txtIP_8, CShort(8))
        Me.txtIP.SetIndex(Me._txtIP_9, CShort(9))
        Me.txtIP.SetIndex(Me._txtIP_10, CShort(10))
        Me.txtIP.SetIndex(Me._txtIP_11, CShort(11))
        Me.txtIP.SetIndex(Me._txtIP_12, CShort(12))
        Me.txtIP.SetIndex(Me._txtIP_13, CShort(13))
        Me.txtIP.SetIndex(Me._txtIP_14, CShort(14))
        Me.txtIP.SetIndex(Me._txtIP_15, CShort(15))
        Me.txtPulseCount.SetIndex(Me._txtPulseCount_0, CShort(0))
        Me.txtPulseCount.SetIndex(Me._txtPulseCount_1, CShort(1))
        Me.txtValue.SetIndex(Me._txtValue_1, CShort(1))
        Me.txtValue.SetIndex(Me._txtValue_2, CShort(2))
        Me.txtValue.SetIndex(Me._txtValue_3, CShort(3))
        Me.txtValue.SetIndex(Me._txtValue_4, CShort(4))
        Me.txtValue.SetIndex(Me._txtValue_5, CShort(5))
        Me.txtValue.SetIndex(Me._txtValue_6, CShort(6))
        Me.txtValue.SetIndex(Me._txtValue_7, CShort(7))
        '
        'tmrReadPos
        '
        Me.tmrReadPos.Enabled = False
        Me.tmrReadPos.Interval = 1500
        '
        'tmrLIMIT
        '
        Me.tmrLIMIT.Enabled = False
        Me.tmrLIMIT.Interval = 2000
        '
        'tmrAuto
        '
        Me.tmrAuto.Enabled = False
        Me.tmrAuto.Interval = 1000
        '
        'tmrAddress
        '
        Me.tmrAddress.Enabled = False
        Me.tmrAddress.Interval = 500
        '
        'portsCB
        '
        Me.portsCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.portsCB.Location = New System.Drawing.Point(8, 11)
        Me.portsCB.Name = "portsCB"
        Me.portsCB.Size = New System.Drawing.Size(150, 21)
        Me.portsCB.TabIndex = 0
        '
        'cmdCONNECT
        '
        Me.cmdCONNECT.Enabled = False
        Me.cmdCONNECT.Location = New System.Drawing.Point(166, 8)
        Me.cmdCONNECT.Name = "cmdCONNECT"
        Me.cmdCONNECT.Size = New System.Drawing.Size(110, 26)
        Me.cmdCONNECT.TabIndex = 1
        Me.cmdCONNECT.Text = "Connect"
        Me.cmdCONNECT.UseVisualStyleBackColor = True
        '
        'lblCD
        '
        Me.lblCD.ForeColor = System.Drawing.Color.Red
        Me.lblCD.Location = New System.Drawing.Point(284, 13)
        Me.lblCD.Name = "lblCD"
        Me.lblCD.Size = New System.Drawing.Size(124, 18)
        Me.lblCD.TabIndex = 2
        Me.lblCD.Text = "Disconnected"
        '
        'lblError
        '
        Me.lblError.ForeColor = System.Drawing.Color.Red
        Me.lblError.Location = New System.Drawing.Point(416, 13)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(836, 18)
        Me.lblError.TabIndex = 3
        Me.lblError.Text = ""
        '
        'txtAUTO
        '
        Me.txtAUTO.Location = New System.Drawing.Point(8, 680)
        Me.txtAUTO.Multiline = True
        Me.txtAUTO.Name = "txtAUTO"
        Me.txtAUTO.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAUTO.Size = New System.Drawing.Size(400, 176)
        Me.txtAUTO.TabIndex = 4
        Me.txtAUTO.Text = ""
        Me.txtAUTO.Visible = False
        '
        'fraAddressing
        '
        Me.fraAddressing.Controls.Add(Me.cmdGetAddress)
        Me.fraAddressing.Controls.Add(Me.txtBOTH)
        Me.fraAddressing.Controls.Add(Me.cmdAUTO)
        Me.fraAddressing.Controls.Add(Me.optSingle)
        Me.fraAddressing.Controls.Add(Me.txtST30Addr)
        Me.fraAddressing.Controls.Add(Me.optGroup)
        Me.fraAddressing.Controls.Add(Me.txtAddress)
        Me.fraAddressing.Location = New System.Drawing.Point(8, 40)
        Me.fraAddressing.Name = "fraAddressing"
        Me.fraAddressing.Size = New System.Drawing.Size(400, 116)
        Me.fraAddressing.TabIndex = 5
        Me.fraAddressing.TabStop = False
        Me.fraAddressing.Text = "Addressing"
        '
        'cmdGetAddress
        '
        Me.cmdGetAddress.Enabled = False
        Me.cmdGetAddress.Location = New System.Drawing.Point(10, 20)
        Me.cmdGetAddress.Name = "cmdGetAddress"
        Me.cmdGetAddress.Size = New System.Drawing.Size(120, 26)
        Me.cmdGetAddress.TabIndex = 0
        Me.cmdGetAddress.Text = "Get Address"
        Me.cmdGetAddress.UseVisualStyleBackColor = True
        '
        'txtBOTH
        '
        Me.txtBOTH.Enabled = False
        Me.txtBOTH.Location = New System.Drawing.Point(138, 23)
        Me.txtBOTH.MaxLength = 6
        Me.txtBOTH.Name = "txtBOTH"
        Me.txtBOTH.Size = New System.Drawing.Size(80, 20)
        Me.txtBOTH.TabIndex = 1
        '
        'cmdAUTO
        '
        Me.cmdAUTO.Enabled = False
        Me.cmdAUTO.Location = New System.Drawing.Point(270, 20)
        Me.cmdAUTO.Name = "cmdAUTO"
        Me.cmdAUTO.Size = New System.Drawing.Size(120, 26)
        Me.cmdAUTO.TabIndex = 2
        Me.cmdAUTO.Text = "Auto Address"
        Me.cmdAUTO.UseVisualStyleBackColor = True
        '
        'optSingle
        '
        Me.optSingle.Enabled = False
        Me.optSingle.Location = New System.Drawing.Point(10, 52)
        Me.optSingle.Name = "optSingle"
        Me.optSingle.Size = New System.Drawing.Size(120, 22)
        Me.optSingle.TabIndex = 3
        Me.optSingle.Text = "Single Motor"
        Me.optSingle.UseVisualStyleBackColor = True
        '
        'txtST30Addr
        '
        Me.txtST30Addr.Enabled = False
        Me.txtST30Addr.Location = New System.Drawing.Point(138, 53)
        Me.txtST30Addr.MaxLength = 6
        Me.txtST30Addr.Name = "txtST30Addr"
        Me.txtST30Addr.Size = New System.Drawing.Size(80, 20)
        Me.txtST30Addr.TabIndex = 4
        '
        'optGroup
        '
        Me.optGroup.Enabled = False
        Me.optGroup.Location = New System.Drawing.Point(10, 82)
        Me.optGroup.Name = "optGroup"
        Me.optGroup.Size = New System.Drawing.Size(120, 22)
        Me.optGroup.TabIndex = 5
        Me.optGroup.Text = "Group"
        Me.optGroup.UseVisualStyleBackColor = True
        '
        'txtAddress
        '
        Me.txtAddress.Enabled = False
        Me.txtAddress.Location = New System.Drawing.Point(138, 83)
        Me.txtAddress.MaxLength = 6
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(80, 20)
        Me.txtAddress.TabIndex = 6
        '
        'frmILT
        '
        Me.frmILT.Controls.Add(Me.optRun)
        Me.frmILT.Controls.Add(Me.optRAMP)
        Me.frmILT.Controls.Add(Me.Label15)
        Me.frmILT.Controls.Add(Me.txtSpf)
        Me.frmILT.Controls.Add(Me.Label16)
        Me.frmILT.Controls.Add(Me.txtSps)
        Me.frmILT.Controls.Add(Me.cmdGS)
        Me.frmILT.Controls.Add(Me.cmdSS)
        Me.frmILT.Controls.Add(Me.cmdCS)
        Me.frmILT.Location = New System.Drawing.Point(8, 164)
        Me.frmILT.Name = "frmILT"
        Me.frmILT.Size = New System.Drawing.Size(400, 112)
        Me.frmILT.TabIndex = 6
        Me.frmILT.TabStop = False
        Me.frmILT.Text = "DC Motor Speed Control"
        '
        'optRun
        '
        Me.optRun.Checked = True
        Me.optRun.Enabled = False
        Me.optRun.Location = New System.Drawing.Point(10, 20)
        Me.optRun.Name = "optRun"
        Me.optRun.Size = New System.Drawing.Size(80, 22)
        Me.optRun.TabIndex = 0
        Me.optRun.Text = "Run"
        Me.optRun.UseVisualStyleBackColor = True
        '
        'optRAMP
        '
        Me.optRAMP.Enabled = False
        Me.optRAMP.Location = New System.Drawing.Point(100, 20)
        Me.optRAMP.Name = "optRAMP"
        Me.optRAMP.Size = New System.Drawing.Size(80, 22)
        Me.optRAMP.TabIndex = 1
        Me.optRAMP.Text = "Ramp"
        Me.optRAMP.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(10, 52)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(90, 18)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "Roll Speed"
        '
        'txtSpf
        '
        Me.txtSpf.Location = New System.Drawing.Point(105, 50)
        Me.txtSpf.MaxLength = 2
        Me.txtSpf.Name = "txtSpf"
        Me.txtSpf.Size = New System.Drawing.Size(50, 20)
        Me.txtSpf.TabIndex = 3
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(10, 80)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(90, 18)
        Me.Label16.TabIndex = 4
        Me.Label16.Text = "Slow Speed"
        '
        'txtSps
        '
        Me.txtSps.Location = New System.Drawing.Point(105, 78)
        Me.txtSps.MaxLength = 2
        Me.txtSps.Name = "txtSps"
        Me.txtSps.Size = New System.Drawing.Size(50, 20)
        Me.txtSps.TabIndex = 5
        '
        'cmdGS
        '
        Me.cmdGS.Enabled = False
        Me.cmdGS.Location = New System.Drawing.Point(270, 16)
        Me.cmdGS.Name = "cmdGS"
        Me.cmdGS.Size = New System.Drawing.Size(120, 26)
        Me.cmdGS.TabIndex = 6
        Me.cmdGS.Text = "Get Speed"
        Me.cmdGS.UseVisualStyleBackColor = True
        '
        'cmdSS
        '
        Me.cmdSS.Enabled = False
        Me.cmdSS.Location = New System.Drawing.Point(270, 46)
        Me.cmdSS.Name = "cmdSS"
        Me.cmdSS.Size = New System.Drawing.Size(120, 26)
        Me.cmdSS.TabIndex = 7
        Me.cmdSS.Text = "Set Speed"
        Me.cmdSS.UseVisualStyleBackColor = True
        '
        'cmdCS
        '
        Me.cmdCS.Enabled = False
        Me.cmdCS.Location = New System.Drawing.Point(270, 76)
        Me.cmdCS.Name = "cmdCS"
        Me.cmdCS.Size = New System.Drawing.Size(120, 26)
        Me.cmdCS.TabIndex = 8
        Me.cmdCS.Text = "Clear"
        Me.cmdCS.UseVisualStyleBackColor = True
        '
        'frmLabel
        '
        Me.frmLabel.Controls.Add(Me.txtMotorlabel)
        Me.frmLabel.Controls.Add(Me.lblEid)
        Me.frmLabel.Controls.Add(Me._cmdSetLabel_0)
        Me.frmLabel.Controls.Add(Me._cmdSetLabel_1)
        Me.frmLabel.Controls.Add(Me.cmdCT)
        Me.frmLabel.Location = New System.Drawing.Point(8, 284)
        Me.frmLabel.Name = "frmLabel"
        Me.frmLabel.Size = New System.Drawing.Size(400, 84)
        Me.frmLabel.TabIndex = 7
        Me.frmLabel.TabStop = False
        Me.frmLabel.Text = "Motor Label"
        '
        'txtMotorlabel
        '
        Me.txtMotorlabel.Enabled = False
        Me.txtMotorlabel.Location = New System.Drawing.Point(10, 22)
        Me.txtMotorlabel.MaxLength = 16
        Me.txtMotorlabel.Name = "txtMotorlabel"
        Me.txtMotorlabel.Size = New System.Drawing.Size(200, 20)
        Me.txtMotorlabel.TabIndex = 0
        '
        'lblEid
        '
        Me.lblEid.Location = New System.Drawing.Point(220, 24)
        Me.lblEid.Name = "lblEid"
        Me.lblEid.Size = New System.Drawing.Size(170, 18)
        Me.lblEid.TabIndex = 1
        Me.lblEid.Text = ""
        '
        '_cmdSetLabel_0
        '
        Me._cmdSetLabel_0.Enabled = False
        Me._cmdSetLabel_0.Location = New System.Drawing.Point(10, 50)
        Me._cmdSetLabel_0.Name = "_cmdSetLabel_0"
        Me._cmdSetLabel_0.Size = New System.Drawing.Size(120, 26)
        Me._cmdSetLabel_0.TabIndex = 2
        Me._cmdSetLabel_0.Text = "Get Label"
        Me._cmdSetLabel_0.UseVisualStyleBackColor = True
        '
        '_cmdSetLabel_1
        '
        Me._cmdSetLabel_1.Enabled = False
        Me._cmdSetLabel_1.Location = New System.Drawing.Point(140, 50)
        Me._cmdSetLabel_1.Name = "_cmdSetLabel_1"
        Me._cmdSetLabel_1.Size = New System.Drawing.Size(120, 26)
        Me._cmdSetLabel_1.TabIndex = 3
        Me._cmdSetLabel_1.Text = "Set Label"
        Me._cmdSetLabel_1.UseVisualStyleBackColor = True
        '
        'cmdCT
        '
        Me.cmdCT.Enabled = False
        Me.cmdCT.Location = New System.Drawing.Point(270, 50)
        Me.cmdCT.Name = "cmdCT"
        Me.cmdCT.Size = New System.Drawing.Size(120, 26)
        Me.cmdCT.TabIndex = 4
        Me.cmdCT.Text = "Clear"
        Me.cmdCT.UseVisualStyleBackColor = True
        '
        'frmLock
        '
        Me.frmLock.Controls.Add(Me.lblLockPriority)
        Me.frmLock.Controls.Add(Me.txtLock)
        Me.frmLock.Controls.Add(Me.lblELo)
        Me.frmLock.Controls.Add(Me.cmdGetLock)
        Me.frmLock.Controls.Add(Me.cmdSetLock)
        Me.frmLock.Controls.Add(Me.cmdUN)
        Me.frmLock.Location = New System.Drawing.Point(8, 376)
        Me.frmLock.Name = "frmLock"
        Me.frmLock.Size = New System.Drawing.Size(400, 84)
        Me.frmLock.TabIndex = 8
        Me.frmLock.TabStop = False
        Me.frmLock.Text = "Lock"
        '
        'lblLockPriority
        '
        Me.lblLockPriority.Location = New System.Drawing.Point(10, 24)
        Me.lblLockPriority.Name = "lblLockPriority"
        Me.lblLockPriority.Size = New System.Drawing.Size(60, 18)
        Me.lblLockPriority.TabIndex = 0
        Me.lblLockPriority.Text = "Priority"
        '
        'txtLock
        '
        Me.txtLock.Enabled = False
        Me.txtLock.Location = New System.Drawing.Point(75, 22)
        Me.txtLock.MaxLength = 3
        Me.txtLock.Name = "txtLock"
        Me.txtLock.Size = New System.Drawing.Size(50, 20)
        Me.txtLock.TabIndex = 1
        Me.txtLock.Text = "1"
        '
        'lblELo
        '
        Me.lblELo.Location = New System.Drawing.Point(140, 24)
        Me.lblELo.Name = "lblELo"
        Me.lblELo.Size = New System.Drawing.Size(250, 18)
        Me.lblELo.TabIndex = 2
        Me.lblELo.Text = ""
        '
        'cmdGetLock
        '
        Me.cmdGetLock.Enabled = False
        Me.cmdGetLock.Location = New System.Drawing.Point(10, 50)
        Me.cmdGetLock.Name = "cmdGetLock"
        Me.cmdGetLock.Size = New System.Drawing.Size(120, 26)
        Me.cmdGetLock.TabIndex = 3
        Me.cmdGetLock.Text = "Get Lock"
        Me.cmdGetLock.UseVisualStyleBackColor = True
        '
        'cmdSetLock
        '
        Me.cmdSetLock.Enabled = False
        Me.cmdSetLock.Location = New System.Drawing.Point(140, 50)
        Me.cmdSetLock.Name = "cmdSetLock"
        Me.cmdSetLock.Size = New System.Drawing.Size(120, 26)
        Me.cmdSetLock.TabIndex = 4
        Me.cmdSetLock.Text = "Set Lock"
        Me.cmdSetLock.UseVisualStyleBackColor = True
        '
        'cmdUN
        '
        Me.cmdUN.Enabled = False
        Me.cmdUN.Location = New System.Drawing.Point(270, 50)
        Me.cmdUN.Name = "cmdUN"
        Me.cmdUN.Size = New System.Drawing.Size(120, 26)
        Me.cmdUN.TabIndex = 5
        Me.cmdUN.Text = "Unlock"
        Me.cmdUN.UseVisualStyleBackColor = True
        '
        'frmPulseCount
        '
        Me.frmPulseCount.Controls.Add(Me._lblPulseCount_0)
        Me.frmPulseCount.Controls.Add(Me._txtPulseCount_0)
        Me.frmPulseCount.Controls.Add(Me._lblPulseCount_1)
        Me.frmPulseCount.Controls.Add(Me._txtPulseCount_1)
        Me.frmPulseCount.Controls.Add(Me.lblEPu)
        Me.frmPulseCount.Controls.Add(Me.cmdGetPs)
        Me.frmPulseCount.Controls.Add(Me.cmdCPu)
        Me.frmPulseCount.Location = New System.Drawing.Point(8, 468)
        Me.frmPulseCount.Name = "frmPulseCount"
        Me.frmPulseCount.Size = New System.Drawing.Size(400, 84)
        Me.frmPulseCount.TabIndex = 9
        Me.frmPulseCount.TabStop = False
        Me.frmPulseCount.Text = "Pulse Count"
        '
        '_lblPulseCount_0
        '
        Me._lblPulseCount_0.Location = New System.Drawing.Point(10, 24)
        Me._lblPulseCount_0.Name = "_lblPulseCount_0"
        Me._lblPulseCount_0.Size = New System.Drawing.Size(60, 18)
        Me._lblPulseCount_0.TabIndex = 0
        Me._lblPulseCount_0.Text = "Position"
        '
        '_txtPulseCount_0
        '
        Me._txtPulseCount_0.Location = New System.Drawing.Point(75, 22)
        Me._txtPulseCount_0.Name = "_txtPulseCount_0"
        Me._txtPulseCount_0.Size = New System.Drawing.Size(70, 20)
        Me._txtPulseCount_0.TabIndex = 1
        '
        '_lblPulseCount_1
        '
        Me._lblPulseCount_1.Location = New System.Drawing.Point(160, 24)
        Me._lblPulseCount_1.Name = "_lblPulseCount_1"
        Me._lblPulseCount_1.Size = New System.Drawing.Size(40, 18)
        Me._lblPulseCount_1.TabIndex = 2
        Me._lblPulseCount_1.Text = "Limit"
        '
        '_txtPulseCount_1
        '
        Me._txtPulseCount_1.Location = New System.Drawing.Point(205, 22)
        Me._txtPulseCount_1.Name = "_txtPulseCount_1"
        Me._txtPulseCount_1.Size = New System.Drawing.Size(70, 20)
        Me._txtPulseCount_1.TabIndex = 3
        '
        'lblEPu
        '
        Me.lblEPu.Location = New System.Drawing.Point(285, 24)
        Me.lblEPu.Name = "lblEPu"
        Me.lblEPu.Size = New System.Drawing.Size(105, 18)
        Me.lblEPu.TabIndex = 4
        Me.lblEPu.Text = ""
        '
        'cmdGetPs
        '
        Me.cmdGetPs.Enabled = False
        Me.cmdGetPs.Location = New System.Drawing.Point(10, 50)
        Me.cmdGetPs.Name = "cmdGetPs"
        Me.cmdGetPs.Size = New System.Drawing.Size(120, 26)
        Me.cmdGetPs.TabIndex = 5
        Me.cmdGetPs.Text = "Get Position"
        Me.cmdGetPs.UseVisualStyleBackColor = True
        '
        'cmdCPu
        '
        Me.cmdCPu.Location = New System.Drawing.Point(140, 50)
        Me.cmdCPu.Name = "cmdCPu"
        Me.cmdCPu.Size = New System.Drawing.Size(120, 26)
        Me.cmdCPu.TabIndex = 6
        Me.cmdCPu.Text = "Clear"
        Me.cmdCPu.UseVisualStyleBackColor = True
        '
        'frmLP
        '
        Me.frmLP.Controls.Add(Me.optU)
        Me.frmLP.Controls.Add(Me.optD)
        Me.frmLP.Controls.Add(Me.optC)
        Me.frmLP.Controls.Add(Me.optUNL)
        Me.frmLP.Controls.Add(Me.optPCT)
        Me.frmLP.Controls.Add(Me.optIP)
        Me.frmLP.Controls.Add(Me.Label2)
        Me.frmLP.Controls.Add(Me.txtLPOS)
        Me.frmLP.Controls.Add(Me.txtLOIP)
        Me.frmLP.Controls.Add(Me.txtLPCT)
        Me.frmLP.Controls.Add(Me.cmdSLP)
        Me.frmLP.Location = New System.Drawing.Point(8, 560)
        Me.frmLP.Name = "frmLP"
        Me.frmLP.Size = New System.Drawing.Size(400, 112)
        Me.frmLP.TabIndex = 10
        Me.frmLP.TabStop = False
        Me.frmLP.Text = "Lock Position"
        '
        'optU
        '
        Me.optU.Enabled = False
        Me.optU.Location = New System.Drawing.Point(10, 20)
        Me.optU.Name = "optU"
        Me.optU.Size = New System.Drawing.Size(80, 22)
        Me.optU.TabIndex = 0
        Me.optU.Text = "Up"
        Me.optU.UseVisualStyleBackColor = True
        '
        'optD
        '
        Me.optD.Enabled = False
        Me.optD.Location = New System.Drawing.Point(95, 20)
        Me.optD.Name = "optD"
        Me.optD.Size = New System.Drawing.Size(80, 22)
        Me.optD.TabIndex = 1
        Me.optD.Text = "Down"
        Me.optD.UseVisualStyleBackColor = True
        '
        'optC
        '
        Me.optC.Enabled = False
        Me.optC.Location = New System.Drawing.Point(180, 20)
        Me.optC.Name = "optC"
        Me.optC.Size = New System.Drawing.Size(90, 22)
        Me.optC.TabIndex = 2
        Me.optC.Text = "Current"
        Me.optC.UseVisualStyleBackColor = True
        '
        'optUNL
        '
        Me.optUNL.Enabled = False
        Me.optUNL.Location = New System.Drawing.Point(280, 20)
        Me.optUNL.Name = "optUNL"
        Me.optUNL.Size = New System.Drawing.Size(100, 22)
        Me.optUNL.TabIndex = 3
        Me.optUNL.Text = "Unlock"
        Me.optUNL.UseVisualStyleBackColor = True
        '
        'optPCT
        '
        Me.optPCT.Enabled = False
        Me.optPCT.Location = New System.Drawing.Point(10, 48)
        Me.optPCT.Name = "optPCT"
        Me.optPCT.Size = New System.Drawing.Size(80, 22)
        Me.optPCT.TabIndex = 4
        Me.optPCT.Text = "Percent"
        Me.optPCT.UseVisualStyleBackColor = True
        '
        'optIP
        '
        Me.optIP.Enabled = False
        Me.optIP.Location = New System.Drawing.Point(180, 48)
        Me.optIP.Name = "optIP"
        Me.optIP.Size = New System.Drawing.Size(60, 22)
        Me.optIP.TabIndex = 5
        Me.optIP.Text = "IP #"
        Me.optIP.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 18)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Priority"
        '
        'txtLPOS
        '
        Me.txtLPOS.Enabled = False
        Me.txtLPOS.Location = New System.Drawing.Point(95, 78)
        Me.txtLPOS.MaxLength = 3
        Me.txtLPOS.Name = "txtLPOS"
        Me.txtLPOS.Size = New System.Drawing.Size(50, 20)
        Me.txtLPOS.TabIndex = 7
        Me.txtLPOS.Text = "1"
        '
        'txtLOIP
        '
        Me.txtLOIP.Enabled = False
        Me.txtLOIP.Location = New System.Drawing.Point(245, 49)
        Me.txtLOIP.MaxLength = 2
        Me.txtLOIP.Name = "txtLOIP"
        Me.txtLOIP.Size = New System.Drawing.Size(50, 20)
        Me.txtLOIP.TabIndex = 8
        Me.txtLOIP.Text = "1"
        '
        'txtLPCT
        '
        Me.txtLPCT.Enabled = False
        Me.txtLPCT.Location = New System.Drawing.Point(95, 49)
        Me.txtLPCT.MaxLength = 3
        Me.txtLPCT.Name = "txtLPCT"
        Me.txtLPCT.Size = New System.Drawing.Size(50, 20)
        Me.txtLPCT.TabIndex = 9
        Me.txtLPCT.Text = "50"
        '
        'cmdSLP
        '
        Me.cmdSLP.Enabled = False
        Me.cmdSLP.Location = New System.Drawing.Point(180, 76)
        Me.cmdSLP.Name = "cmdSLP"
        Me.cmdSLP.Size = New System.Drawing.Size(210, 26)
        Me.cmdSLP.TabIndex = 10
        Me.cmdSLP.Text = "Set Lock Position"
        Me.cmdSLP.UseVisualStyleBackColor = True
        '
        'fraMovement
        '
        Me.fraMovement.Controls.Add(Me._cmdMovement_0)
        Me.fraMovement.Controls.Add(Me._cmdMovement_1)
        Me.fraMovement.Controls.Add(Me._cmdMovement_2)
        Me.fraMovement.Controls.Add(Me._cmdMovement_3)
        Me.fraMovement.Controls.Add(Me._txtValue_1)
        Me.fraMovement.Controls.Add(Me._cmdMovement_4)
        Me.fraMovement.Controls.Add(Me._txtValue_2)
        Me.fraMovement.Controls.Add(Me._cmdMovement_5)
        Me.fraMovement.Controls.Add(Me._txtValue_3)
        Me.fraMovement.Controls.Add(Me._cmdMovement_6)
        Me.fraMovement.Controls.Add(Me._txtValue_4)
        Me.fraMovement.Controls.Add(Me._cmdMovement_7)
        Me.fraMovement.Controls.Add(Me._txtValue_5)
        Me.fraMovement.Controls.Add(Me._cmdMovement_8)
        Me.fraMovement.Controls.Add(Me._txtValue_6)
        Me.fraMovement.Controls.Add(Me._cmdMovement_9)
        Me.fraMovement.Controls.Add(Me._txtValue_7)
        Me.fraMovement.Controls.Add(Me._cmdMovement_10)
        Me.fraMovement.Controls.Add(Me._cmdMovement_11)
        Me.fraMovement.Controls.Add(Me._cmdMovement_12)
        Me.fraMovement.Controls.Add(Me.lblLD)
        Me.fraMovement.Location = New System.Drawing.Point(416, 40)
        Me.fraMovement.Name = "fraMovement"
        Me.fraMovement.Size = New System.Drawing.Size(400, 316)
        Me.fraMovement.TabIndex = 11
        Me.fraMovement.TabStop = False
        Me.fraMovement.Text = "Movement"
        '
        '_cmdMovement_0
        '
        Me._cmdMovement_0.Enabled = False
        Me._cmdMovement_0.Location = New System.Drawing.Point(10, 20)
        Me._cmdMovement_0.Name = "_cmdMovement_0"
        Me._cmdMovement_0.Size = New System.Drawing.Size(105, 26)
        Me._cmdMovement_0.TabIndex = 0
        Me._cmdMovement_0.Text = "Down"
        Me._cmdMovement_0.UseVisualStyleBackColor = True
        '
        '_cmdMovement_1
        '
        Me._cmdMovement_1.Enabled = False
        Me._cmdMovement_1.Location = New System.Drawing.Point(121, 20)
        Me._cmdMovement_1.Name = "_cmdMovement_1"
        Me._cmdMovement_1.Size = New System.Drawing.Size(105, 26)
        Me._cmdMovement_1.TabIndex = 1
        Me._cmdMovement_1.Text = "Up"
        Me._cmdMovement_1.UseVisualStyleBackColor = True
        '
        '_cmdMovement_2
        '
        Me._cmdMovement_2.Enabled = False
        Me._cmdMovement_2.Location = New System.Drawing.Point(232, 20)
        Me._cmdMovement_2.Name = "_cmdMovement_2"
        Me._cmdMovement_2.Size = New System.Drawing.Size(105, 26)
        Me._cmdMovement_2.TabIndex = 2
        Me._cmdMovement_2.Text = "Stop"
        Me._cmdMovement_2.UseVisualStyleBackColor = True
        '
        '_cmdMovement_3
        '
        Me._cmdMovement_3.Enabled = False
        Me._cmdMovement_3.Location = New System.Drawing.Point(10, 52)
        Me._cmdMovement_3.Name = "_cmdMovement_3"
        Me._cmdMovement_3.Size = New System.Drawing.Size(200, 26)
        Me._cmdMovement_3.TabIndex = 3
        Me._cmdMovement_3.Text = "Relative Position"
        Me._cmdMovement_3.UseVisualStyleBackColor = True
        '
        '_txtValue_1
        '
        Me._txtValue_1.Enabled = False
        Me._txtValue_1.Location = New System.Drawing.Point(220, 55)
        Me._txtValue_1.Name = "_txtValue_1"
        Me._txtValue_1.Size = New System.Drawing.Size(60, 20)
        Me._txtValue_1.TabIndex = 4
        Me._txtValue_1.Text = "10"
        '
        '_cmdMovement_4
        '
        Me._cmdMovement_4.Enabled = False
        Me._cmdMovement_4.Location = New System.Drawing.Point(10, 82)
        Me._cmdMovement_4.Name = "_cmdMovement_4"
        Me._cmdMovement_4.Size = New System.Drawing.Size(200, 26)
        Me._cmdMovement_4.TabIndex = 5
        Me._cmdMovement_4.Text = "Absolute Position"
        Me._cmdMovement_4.UseVisualStyleBackColor = True
        '
        '_txtValue_2
        '
        Me._txtValue_2.Enabled = False
        Me._txtValue_2.Location = New System.Drawing.Point(220, 85)
        Me._txtValue_2.Name = "_txtValue_2"
        Me._txtValue_2.Size = New System.Drawing.Size(60, 20)
        Me._txtValue_2.TabIndex = 6
        Me._txtValue_2.Text = "10"
        '
        '_cmdMovement_5
        '
        Me._cmdMovement_5.Enabled = False
        Me._cmdMovement_5.Location = New System.Drawing.Point(10, 112)
        Me._cmdMovement_5.Name = "_cmdMovement_5"
        Me._cmdMovement_5.Size = New System.Drawing.Size(200, 26)
        Me._cmdMovement_5.TabIndex = 7
        Me._cmdMovement_5.Text = "To Sun"
        Me._cmdMovement_5.UseVisualStyleBackColor = True
        '
        '_txtValue_3
        '
        Me._txtValue_3.Enabled = False
        Me._txtValue_3.Location = New System.Drawing.Point(220, 115)
        Me._txtValue_3.Name = "_txtValue_3"
        Me._txtValue_3.Size = New System.Drawing.Size(60, 20)
        Me._txtValue_3.TabIndex = 8
        Me._txtValue_3.Text = "10"
        '
        '_cmdMovement_6
        '
        Me._cmdMovement_6.Enabled = False
        Me._cmdMovement_6.Location = New System.Drawing.Point(10, 142)
        Me._cmdMovement_6.Name = "_cmdMovement_6"
        Me._cmdMovement_6.Size = New System.Drawing.Size(200, 26)
        Me._cmdMovement_6.TabIndex = 9
        Me._cmdMovement_6.Text = "To Shade"
        Me._cmdMovement_6.UseVisualStyleBackColor = True
        '
        '_txtValue_4
        '
        Me._txtValue_4.Enabled = False
        Me._txtValue_4.Location = New System.Drawing.Point(220, 145)
        Me._txtValue_4.Name = "_txtValue_4"
        Me._txtValue_4.Size = New System.Drawing.Size(60, 20)
        Me._txtValue_4.TabIndex = 10
        Me._txtValue_4.Text = "10"
        '
        '_cmdMovement_7
        '
        Me._cmdMovement_7.Enabled = False
        Me._cmdMovement_7.Location = New System.Drawing.Point(10, 172)
        Me._cmdMovement_7.Name = "_cmdMovement_7"
        Me._cmdMovement_7.Size = New System.Drawing.Size(200, 26)
        Me._cmdMovement_7.TabIndex = 11
        Me._cmdMovement_7.Text = "Pulse Value"
        Me._cmdMovement_7.UseVisualStyleBackColor = True
        '
        '_txtValue_5
        '
        Me._txtValue_5.Enabled = False
        Me._txtValue_5.Location = New System.Drawing.Point(220, 175)
        Me._txtValue_5.Name = "_txtValue_5"
        Me._txtValue_5.Size = New System.Drawing.Size(60, 20)
        Me._txtValue_5.TabIndex = 12
        '
        '_cmdMovement_8
        '
        Me._cmdMovement_8.Enabled = False
        Me._cmdMovement_8.Location = New System.Drawing.Point(10, 202)
        Me._cmdMovement_8.Name = "_cmdMovement_8"
        Me._cmdMovement_8.Size = New System.Drawing.Size(200, 26)
        Me._cmdMovement_8.TabIndex = 13
        Me._cmdMovement_8.Text = "Relative %"
        Me._cmdMovement_8.UseVisualStyleBackColor = True
        '
        '_txtValue_6
        '
        Me._txtValue_6.Enabled = False
        Me._txtValue_6.Location = New System.Drawing.Point(220, 205)
        Me._txtValue_6.Name = "_txtValue_6"
        Me._txtValue_6.Size = New System.Drawing.Size(60, 20)
        Me._txtValue_6.TabIndex = 14
        '
        '_cmdMovement_9
        '
        Me._cmdMovement_9.Enabled = False
        Me._cmdMovement_9.Location = New System.Drawing.Point(10, 232)
        Me._cmdMovement_9.Name = "_cmdMovement_9"
        Me._cmdMovement_9.Size = New System.Drawing.Size(200, 26)
        Me._cmdMovement_9.TabIndex = 15
        Me._cmdMovement_9.Text = "Preset"
        Me._cmdMovement_9.UseVisualStyleBackColor = True
        '
        '_txtValue_7
        '
        Me._txtValue_7.Enabled = False
        Me._txtValue_7.Location = New System.Drawing.Point(220, 235)
        Me._txtValue_7.Name = "_txtValue_7"
        Me._txtValue_7.Size = New System.Drawing.Size(60, 20)
        Me._txtValue_7.TabIndex = 16
        '
        '_cmdMovement_10
        '
        Me._cmdMovement_10.Enabled = False
        Me._cmdMovement_10.Location = New System.Drawing.Point(10, 262)
        Me._cmdMovement_10.Name = "_cmdMovement_10"
        Me._cmdMovement_10.Size = New System.Drawing.Size(105, 26)
        Me._cmdMovement_10.TabIndex = 17
        Me._cmdMovement_10.Text = "Test"
        Me._cmdMovement_10.UseVisualStyleBackColor = True
        '
        '_cmdMovement_11
        '
        Me._cmdMovement_11.Enabled = False
        Me._cmdMovement_11.Location = New System.Drawing.Point(121, 262)
        Me._cmdMovement_11.Name = "_cmdMovement_11"
        Me._cmdMovement_11.Size = New System.Drawing.Size(105, 26)
        Me._cmdMovement_11.TabIndex = 18
        Me._cmdMovement_11.Text = "Jog"
        Me._cmdMovement_11.UseVisualStyleBackColor = True
        '
        '_cmdMovement_12
        '
        Me._cmdMovement_12.Enabled = False
        Me._cmdMovement_12.Location = New System.Drawing.Point(232, 262)
        Me._cmdMovement_12.Name = "_cmdMovement_12"
        Me._cmdMovement_12.Size = New System.Drawing.Size(105, 26)
        Me._cmdMovement_12.TabIndex = 19
        Me._cmdMovement_12.Text = "Clear"
        Me._cmdMovement_12.UseVisualStyleBackColor = True
        '
        'lblLD
        '
        Me.lblLD.Location = New System.Drawing.Point(10, 292)
        Me.lblLD.Name = "lblLD"
        Me.lblLD.Size = New System.Drawing.Size(380, 18)
        Me.lblLD.TabIndex = 20
        Me.lblLD.Text = ""
        '
        'frmGroupAddr
        '
        Me.frmGroupAddr.Controls.Add(Me._txtGroupAddr_0)
        Me.frmGroupAddr.Controls.Add(Me._lblGroupAddr_0)
        Me.frmGroupAddr.Controls.Add(Me._txtGroupAddr_1)
        Me.frmGroupAddr.Controls.Add(Me._lblGroupAddr_1)
        Me.frmGroupAddr.Controls.Add(Me._txtGroupAddr_2)
        Me.frmGroupAddr.Controls.Add(Me._lblGroupAddr_2)
        Me.frmGroupAddr.Controls.Add(Me._txtGroupAddr_3)
        Me.frmGroupAddr.Controls.Add(Me._lblGroupAddr_3)
        Me.frmGroupAddr.Controls.Add(Me._txtGroupAddr_4)
        Me.frmGroupAddr.Controls.Add(Me._lblGroupAddr_4)
        Me.frmGroupAddr.Controls.Add(Me._txtGroupAddr_5)
        Me.frmGroupAddr.Controls.Add(Me._lblGroupAddr_5)
        Me.frmGroupAddr.Controls.Add(Me._txtGroupAddr_6)
        Me.frmGroupAddr.Controls.Add(Me._lblGroupAddr_6)
        Me.frmGroupAddr.Controls.Add(Me._txtGroupAddr_7)
        Me.frmGroupAddr.Controls.Add(Me._lblGroupAddr_7)
        Me.frmGroupAddr.Controls.Add(Me._txtGroupAddr_8)
        Me.frmGroupAddr.Controls.Add(Me._lblGroupAddr_8)
        Me.frmGroupAddr.Controls.Add(Me._txtGroupAddr_9)
        Me.frmGroupAddr.Controls.Add(Me._lblGroupAddr_9)
        Me.frmGroupAddr.Controls.Add(Me._txtGroupAddr_10)
        Me.frmGroupAddr.Controls.Add(Me._lblGroupAddr_10)
        Me.frmGroupAddr.Controls.Add(Me._txtGroupAddr_11)
        Me.frmGroupAddr.Controls.Add(Me._lblGroupAddr_11)
        Me.frmGroupAddr.Controls.Add(Me._txtGroupAddr_12)
        Me.frmGroupAddr.Controls.Add(Me._lblGroupAddr_12)
        Me.frmGroupAddr.Controls.Add(Me._txtGroupAddr_13)
        Me.frmGroupAddr.Controls.Add(Me._lblGroupAddr_13)
        Me.frmGroupAddr.Controls.Add(Me._txtGroupAddr_14)
        Me.frmGroupAddr.Controls.Add(Me._lblGroupAddr_14)
        Me.frmGroupAddr.Controls.Add(Me._txtGroupAddr_15)
        Me.frmGroupAddr.Controls.Add(Me._lblGroupAddr_15)
        Me.frmGroupAddr.Controls.Add(Me.l1)
        Me.frmGroupAddr.Controls.Add(Me.l2)
        Me.frmGroupAddr.Controls.Add(Me.l3)
        Me.frmGroupAddr.Controls.Add(Me.l4)
        Me.frmGroupAddr.Controls.Add(Me.l5)
        Me.frmGroupAddr.Controls.Add(Me.l6)
        Me.frmGroupAddr.Controls.Add(Me.l7)
        Me.frmGroupAddr.Controls.Add(Me.l8)
        Me.frmGroupAddr.Controls.Add(Me.l9)
        Me.frmGroupAddr.Controls.Add(Me.cmdGetga)
        Me.frmGroupAddr.Controls.Add(Me.cmdGroupSet)
        Me.frmGroupAddr.Controls.Add(Me.cmdEG)
        Me.frmGroupAddr.Controls.Add(Me.cmdGAC)
        Me.frmGroupAddr.Controls.Add(Me.lblGA)
        Me.frmGroupAddr.Controls.Add(Me.cmdLSU)
        Me.frmGroupAddr.Controls.Add(Me.cmdST30D)
        Me.frmGroupAddr.Controls.Add(Me.cmdST50)
        Me.frmGroupAddr.Location = New System.Drawing.Point(416, 364)
        Me.frmGroupAddr.Name = "frmGroupAddr"
        Me.frmGroupAddr.Size = New System.Drawing.Size(400, 410)
        Me.frmGroupAddr.TabIndex = 12
        Me.frmGroupAddr.TabStop = False
        Me.frmGroupAddr.Text = "Group Addresses"
        '
        '_txtGroupAddr_0
        '
        Me._txtGroupAddr_0.Enabled = False
        Me._txtGroupAddr_0.Location = New System.Drawing.Point(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(360)), 20)
        Me._txtGroupAddr_0.MaxLength = 6
        Me._txtGroupAddr_0.Name = "_txtGroupAddr_0"
        Me._txtGroupAddr_0.Size = New System.Drawing.Size(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(815)), 20)
        Me._txtGroupAddr_0.TabIndex = 0
        '
        '_lblGroupAddr_0
        '
        Me._lblGroupAddr_0.Location = New System.Drawing.Point(104, 23)
        Me._lblGroupAddr_0.Name = "_lblGroupAddr_0"
        Me._lblGroupAddr_0.Size = New System.Drawing.Size(28, 18)
        Me._lblGroupAddr_0.TabIndex = 1
        Me._lblGroupAddr_0.Text = "1"
        '
        '_txtGroupAddr_1
        '
        Me._txtGroupAddr_1.Enabled = False
        Me._txtGroupAddr_1.Location = New System.Drawing.Point(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(360)), 44)
        Me._txtGroupAddr_1.MaxLength = 6
        Me._txtGroupAddr_1.Name = "_txtGroupAddr_1"
        Me._txtGroupAddr_1.Size = New System.Drawing.Size(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(815)), 20)
        Me._txtGroupAddr_1.TabIndex = 2
        '
        '_lblGroupAddr_1
        '
        Me._lblGroupAddr_1.Location = New System.Drawing.Point(104, 47)
        Me._lblGroupAddr_1.Name = "_lblGroupAddr_1"
        Me._lblGroupAddr_1.Size = New System.Drawing.Size(28, 18)
        Me._lblGroupAddr_1.TabIndex = 3
        Me._lblGroupAddr_1.Text = "2"
        '
        '_txtGroupAddr_2
        '
        Me._txtGroupAddr_2.Enabled = False
        Me._txtGroupAddr_2.Location = New System.Drawing.Point(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(360)), 68)
        Me._txtGroupAddr_2.MaxLength = 6
        Me._txtGroupAddr_2.Name = "_txtGroupAddr_2"
        Me._txtGroupAddr_2.Size = New System.Drawing.Size(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(815)), 20)
        Me._txtGroupAddr_2.TabIndex = 4
        '
        '_lblGroupAddr_2
        '
        Me._lblGroupAddr_2.Location = New System.Drawing.Point(104, 71)
        Me._lblGroupAddr_2.Name = "_lblGroupAddr_2"
        Me._lblGroupAddr_2.Size = New System.Drawing.Size(28, 18)
        Me._lblGroupAddr_2.TabIndex = 5
        Me._lblGroupAddr_2.Text = "3"
        '
        '_txtGroupAddr_3
        '
        Me._txtGroupAddr_3.Enabled = False
        Me._txtGroupAddr_3.Location = New System.Drawing.Point(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(360)), 92)
        Me._txtGroupAddr_3.MaxLength = 6
        Me._txtGroupAddr_3.Name = "_txtGroupAddr_3"
        Me._txtGroupAddr_3.Size = New System.Drawing.Size(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(815)), 20)
        Me._txtGroupAddr_3.TabIndex = 6
        '
        '_lblGroupAddr_3
        '
        Me._lblGroupAddr_3.Location = New System.Drawing.Point(104, 95)
        Me._lblGroupAddr_3.Name = "_lblGroupAddr_3"
        Me._lblGroupAddr_3.Size = New System.Drawing.Size(28, 18)
        Me._lblGroupAddr_3.TabIndex = 7
        Me._lblGroupAddr_3.Text = "4"
        '
        '_txtGroupAddr_4
        '
        Me._txtGroupAddr_4.Enabled = False
        Me._txtGroupAddr_4.Location = New System.Drawing.Point(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(360)), 116)
        Me._txtGroupAddr_4.MaxLength = 6
        Me._txtGroupAddr_4.Name = "_txtGroupAddr_4"
        Me._txtGroupAddr_4.Size = New System.Drawing.Size(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(815)), 20)
        Me._txtGroupAddr_4.TabIndex = 8
        '
        '_lblGroupAddr_4
        '
        Me._lblGroupAddr_4.Location = New System.Drawing.Point(104, 119)
        Me._lblGroupAddr_4.Name = "_lblGroupAddr_4"
        Me._lblGroupAddr_4.Size = New System.Drawing.Size(28, 18)
        Me._lblGroupAddr_4.TabIndex = 9
        Me._lblGroupAddr_4.Text = "5"
        '
        '_txtGroupAddr_5
        '
        Me._txtGroupAddr_5.Enabled = False
        Me._txtGroupAddr_5.Location = New System.Drawing.Point(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(360)), 140)
        Me._txtGroupAddr_5.MaxLength = 6
        Me._txtGroupAddr_5.Name = "_txtGroupAddr_5"
        Me._txtGroupAddr_5.Size = New System.Drawing.Size(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(815)), 20)
        Me._txtGroupAddr_5.TabIndex = 10
        '
        '_lblGroupAddr_5
        '
        Me._lblGroupAddr_5.Location = New System.Drawing.Point(104, 143)
        Me._lblGroupAddr_5.Name = "_lblGroupAddr_5"
        Me._lblGroupAddr_5.Size = New System.Drawing.Size(28, 18)
        Me._lblGroupAddr_5.TabIndex = 11
        Me._lblGroupAddr_5.Text = "6"
        '
        '_txtGroupAddr_6
        '
        Me._txtGroupAddr_6.Enabled = False
        Me._txtGroupAddr_6.Location = New System.Drawing.Point(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(360)), 164)
        Me._txtGroupAddr_6.MaxLength = 6
        Me._txtGroupAddr_6.Name = "_txtGroupAddr_6"
        Me._txtGroupAddr_6.Size = New System.Drawing.Size(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(815)), 20)
        Me._txtGroupAddr_6.TabIndex = 12
        '
        '_lblGroupAddr_6
        '
        Me._lblGroupAddr_6.Location = New System.Drawing.Point(104, 167)
        Me._lblGroupAddr_6.Name = "_lblGroupAddr_6"
        Me._lblGroupAddr_6.Size = New System.Drawing.Size(28, 18)
        Me._lblGroupAddr_6.TabIndex = 13
        Me._lblGroupAddr_6.Text = "7"
        '
        '_txtGroupAddr_7
        '
        Me._txtGroupAddr_7.Enabled = False
        Me._txtGroupAddr_7.Location = New System.Drawing.Point(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(360)), 188)
        Me._txtGroupAddr_7.MaxLength = 6
        Me._txtGroupAddr_7.Name = "_txtGroupAddr_7"
        Me._txtGroupAddr_7.Size = New System.Drawing.Size(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(815)), 20)
        Me._txtGroupAddr_7.TabIndex = 14
        '
        '_lblGroupAddr_7
        '
        Me._lblGroupAddr_7.Location = New System.Drawing.Point(104, 191)
        Me._lblGroupAddr_7.Name = "_lblGroupAddr_7"
        Me._lblGroupAddr_7.Size = New System.Drawing.Size(28, 18)
        Me._lblGroupAddr_7.TabIndex = 15
        Me._lblGroupAddr_7.Text = "8"
        '
        '_txtGroupAddr_8
        '
        Me._txtGroupAddr_8.Enabled = False
        Me._txtGroupAddr_8.Location = New System.Drawing.Point(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(360)), 212)
        Me._txtGroupAddr_8.MaxLength = 6
        Me._txtGroupAddr_8.Name = "_txtGroupAddr_8"
        Me._txtGroupAddr_8.Size = New System.Drawing.Size(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(815)), 20)
        Me._txtGroupAddr_8.TabIndex = 16
        '
        '_lblGroupAddr_8
        '
        Me._lblGroupAddr_8.Location = New System.Drawing.Point(104, 215)
        Me._lblGroupAddr_8.Name = "_lblGroupAddr_8"
        Me._lblGroupAddr_8.Size = New System.Drawing.Size(28, 18)
        Me._lblGroupAddr_8.TabIndex = 17
        Me._lblGroupAddr_8.Text = "9"
        '
        '_txtGroupAddr_9
        '
        Me._txtGroupAddr_9.Enabled = False
        Me._txtGroupAddr_9.Location = New System.Drawing.Point(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(360)), 236)
        Me._txtGroupAddr_9.MaxLength = 6
        Me._txtGroupAddr_9.Name = "_txtGroupAddr_9"
        Me._txtGroupAddr_9.Size = New System.Drawing.Size(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(815)), 20)
        Me._txtGroupAddr_9.TabIndex = 18
        '
        '_lblGroupAddr_9
        '
        Me._lblGroupAddr_9.Location = New System.Drawing.Point(104, 239)
        Me._lblGroupAddr_9.Name = "_lblGroupAddr_9"
        Me._lblGroupAddr_9.Size = New System.Drawing.Size(28, 18)
        Me._lblGroupAddr_9.TabIndex = 19
        Me._lblGroupAddr_9.Text = "10"
        '
        '_txtGroupAddr_10
        '
        Me._txtGroupAddr_10.Enabled = False
        Me._txtGroupAddr_10.Location = New System.Drawing.Point(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(360)), 260)
        Me._txtGroupAddr_10.MaxLength = 6
        Me._txtGroupAddr_10.Name = "_txtGroupAddr_10"
        Me._txtGroupAddr_10.Size = New System.Drawing.Size(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(815)), 20)
        Me._txtGroupAddr_10.TabIndex = 20
        '
        '_lblGroupAddr_10
        '
        Me._lblGroupAddr_10.Location = New System.Drawing.Point(104, 263)
        Me._lblGroupAddr_10.Name = "_lblGroupAddr_10"
        Me._lblGroupAddr_10.Size = New System.Drawing.Size(28, 18)
        Me._lblGroupAddr_10.TabIndex = 21
        Me._lblGroupAddr_10.Text = "11"
        '
        '_txtGroupAddr_11
        '
        Me._txtGroupAddr_11.Enabled = False
        Me._txtGroupAddr_11.Location = New System.Drawing.Point(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(360)), 284)
        Me._txtGroupAddr_11.MaxLength = 6
        Me._txtGroupAddr_11.Name = "_txtGroupAddr_11"
        Me._txtGroupAddr_11.Size = New System.Drawing.Size(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(815)), 20)
        Me._txtGroupAddr_11.TabIndex = 22
        '
        '_lblGroupAddr_11
        '
        Me._lblGroupAddr_11.Location = New System.Drawing.Point(104, 287)
        Me._lblGroupAddr_11.Name = "_lblGroupAddr_11"
        Me._lblGroupAddr_11.Size = New System.Drawing.Size(28, 18)
        Me._lblGroupAddr_11.TabIndex = 23
        Me._lblGroupAddr_11.Text = "12"
        '
        '_txtGroupAddr_12
        '
        Me._txtGroupAddr_12.Enabled = False
        Me._txtGroupAddr_12.Location = New System.Drawing.Point(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(360)), 308)
        Me._txtGroupAddr_12.MaxLength = 6
        Me._txtGroupAddr_12.Name = "_txtGroupAddr_12"
        Me._txtGroupAddr_12.Size = New System.Drawing.Size(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(815)), 20)
        Me._txtGroupAddr_12.TabIndex = 24
        '
        '_lblGroupAddr_12
        '
        Me._lblGroupAddr_12.Location = New System.Drawing.Point(104, 311)
        Me._lblGroupAddr_12.Name = "_lblGroupAddr_12"
        Me._lblGroupAddr_12.Size = New System.Drawing.Size(28, 18)
        Me._lblGroupAddr_12.TabIndex = 25
        Me._lblGroupAddr_12.Text = "13"
        '
        '_txtGroupAddr_13
        '
        Me._txtGroupAddr_13.Enabled = False
        Me._txtGroupAddr_13.Location = New System.Drawing.Point(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(360)), 332)
        Me._txtGroupAddr_13.MaxLength = 6
        Me._txtGroupAddr_13.Name = "_txtGroupAddr_13"
        Me._txtGroupAddr_13.Size = New System.Drawing.Size(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(815)), 20)
        Me._txtGroupAddr_13.TabIndex = 26
        '
        '_lblGroupAddr_13
        '
        Me._lblGroupAddr_13.Location = New System.Drawing.Point(104, 335)
        Me._lblGroupAddr_13.Name = "_lblGroupAddr_13"
        Me._lblGroupAddr_13.Size = New System.Drawing.Size(28, 18)
        Me._lblGroupAddr_13.TabIndex = 27
        Me._lblGroupAddr_13.Text = "14"
        '
        '_txtGroupAddr_14
        '
        Me._txtGroupAddr_14.Enabled = False
        Me._txtGroupAddr_14.Location = New System.Drawing.Point(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(360)), 356)
        Me._txtGroupAddr_14.MaxLength = 6
        Me._txtGroupAddr_14.Name = "_txtGroupAddr_14"
        Me._txtGroupAddr_14.Size = New System.Drawing.Size(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(815)), 20)
        Me._txtGroupAddr_14.TabIndex = 28
        '
        '_lblGroupAddr_14
        '
        Me._lblGroupAddr_14.Location = New System.Drawing.Point(104, 359)
        Me._lblGroupAddr_14.Name = "_lblGroupAddr_14"
        Me._lblGroupAddr_14.Size = New System.Drawing.Size(28, 18)
        Me._lblGroupAddr_14.TabIndex = 29
        Me._lblGroupAddr_14.Text = "15"
        '
        '_txtGroupAddr_15
        '
        Me._txtGroupAddr_15.Enabled = False
        Me._txtGroupAddr_15.Location = New System.Drawing.Point(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(360)), 380)
        Me._txtGroupAddr_15.MaxLength = 6
        Me._txtGroupAddr_15.Name = "_txtGroupAddr_15"
        Me._txtGroupAddr_15.Size = New System.Drawing.Size(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(815)), 20)
        Me._txtGroupAddr_15.TabIndex = 30
        '
        '_lblGroupAddr_15
        '
        Me._lblGroupAddr_15.Location = New System.Drawing.Point(104, 383)
        Me._lblGroupAddr_15.Name = "_lblGroupAddr_15"
        Me._lblGroupAddr_15.Size = New System.Drawing.Size(28, 18)
        Me._lblGroupAddr_15.TabIndex = 31
        Me._lblGroupAddr_15.Text = "16"
        '
        'l1
        '
        Me.l1.Location = New System.Drawing.Point(136, 191)
        Me.l1.Name = "l1"
        Me.l1.Size = New System.Drawing.Size(96, 18)
        Me.l1.TabIndex = 32
        Me.l1.Text = "Diag 4F"
        Me.l1.Visible = False
        '
        'l2
        '
        Me.l2.Location = New System.Drawing.Point(136, 215)
        Me.l2.Name = "l2"
        Me.l2.Size = New System.Drawing.Size(96, 18)
        Me.l2.TabIndex = 33
        Me.l2.Text = "Diag 4E"
        Me.l2.Visible = False
        '
        'l3
        '
        Me.l3.Location = New System.Drawing.Point(136, 239)
        Me.l3.Name = "l3"
        Me.l3.Size = New System.Drawing.Size(96, 18)
        Me.l3.TabIndex = 34
        Me.l3.Text = "Diag 4D (1)"
        Me.l3.Visible = False
        '
        'l4
        '
        Me.l4.Location = New System.Drawing.Point(136, 263)
        Me.l4.Name = "l4"
        Me.l4.Size = New System.Drawing.Size(96, 18)
        Me.l4.TabIndex = 35
        Me.l4.Text = "Diag 4D (2)"
        Me.l4.Visible = False
        '
        'l5
        '
        Me.l5.Location = New System.Drawing.Point(136, 287)
        Me.l5.Name = "l5"
        Me.l5.Size = New System.Drawing.Size(96, 18)
        Me.l5.TabIndex = 36
        Me.l5.Text = "Diag 4C (1)"
        Me.l5.Visible = False
        '
        'l6
        '
        Me.l6.Location = New System.Drawing.Point(136, 311)
        Me.l6.Name = "l6"
        Me.l6.Size = New System.Drawing.Size(96, 18)
        Me.l6.TabIndex = 37
        Me.l6.Text = "Diag 4C (2)"
        Me.l6.Visible = False
        '
        'l7
        '
        Me.l7.Location = New System.Drawing.Point(136, 335)
        Me.l7.Name = "l7"
        Me.l7.Size = New System.Drawing.Size(96, 18)
        Me.l7.TabIndex = 38
        Me.l7.Text = "Diag 4B"
        Me.l7.Visible = False
        '
        'l8
        '
        Me.l8.Location = New System.Drawing.Point(136, 359)
        Me.l8.Name = "l8"
        Me.l8.Size = New System.Drawing.Size(96, 18)
        Me.l8.TabIndex = 39
        Me.l8.Text = "Diag 4A"
        Me.l8.Visible = False
        '
        'l9
        '
        Me.l9.Location = New System.Drawing.Point(136, 383)
        Me.l9.Name = "l9"
        Me.l9.Size = New System.Drawing.Size(96, 18)
        Me.l9.TabIndex = 40
        Me.l9.Text = "Diag 49"
        Me.l9.Visible = False
        '
        'cmdGetga
        '
        Me.cmdGetga.Enabled = False
        Me.cmdGetga.Location = New System.Drawing.Point(240, 20)
        Me.cmdGetga.Name = "cmdGetga"
        Me.cmdGetga.Size = New System.Drawing.Size(150, 26)
        Me.cmdGetga.TabIndex = 41
        Me.cmdGetga.Text = "Get Groups"
        Me.cmdGetga.UseVisualStyleBackColor = True
        '
        'cmdGroupSet
        '
        Me.cmdGroupSet.Enabled = False
        Me.cmdGroupSet.Location = New System.Drawing.Point(240, 50)
        Me.cmdGroupSet.Name = "cmdGroupSet"
        Me.cmdGroupSet.Size = New System.Drawing.Size(150, 26)
        Me.cmdGroupSet.TabIndex = 42
        Me.cmdGroupSet.Text = "Set Groups"
        Me.cmdGroupSet.UseVisualStyleBackColor = True
        '
        'cmdEG
        '
        Me.cmdEG.Enabled = False
        Me.cmdEG.Location = New System.Drawing.Point(240, 80)
        Me.cmdEG.Name = "cmdEG"
        Me.cmdEG.Size = New System.Drawing.Size(150, 26)
        Me.cmdEG.TabIndex = 43
        Me.cmdEG.Text = "Erase Groups"
        Me.cmdEG.UseVisualStyleBackColor = True
        '
        'cmdGAC
        '
        Me.cmdGAC.Location = New System.Drawing.Point(240, 110)
        Me.cmdGAC.Name = "cmdGAC"
        Me.cmdGAC.Size = New System.Drawing.Size(150, 26)
        Me.cmdGAC.TabIndex = 44
        Me.cmdGAC.Text = "Clear"
        Me.cmdGAC.UseVisualStyleBackColor = True
        '
        'lblGA
        '
        Me.lblGA.Location = New System.Drawing.Point(240, 142)
        Me.lblGA.Name = "lblGA"
        Me.lblGA.Size = New System.Drawing.Size(150, 18)
        Me.lblGA.TabIndex = 45
        Me.lblGA.Text = ""
        '
        'cmdLSU
        '
        Me.cmdLSU.Location = New System.Drawing.Point(240, 296)
        Me.cmdLSU.Name = "cmdLSU"
        Me.cmdLSU.Size = New System.Drawing.Size(150, 26)
        Me.cmdLSU.TabIndex = 46
        Me.cmdLSU.Text = "Diag LSU"
        Me.cmdLSU.UseVisualStyleBackColor = True
        Me.cmdLSU.Visible = False
        '
        'cmdST30D
        '
        Me.cmdST30D.Location = New System.Drawing.Point(240, 326)
        Me.cmdST30D.Name = "cmdST30D"
        Me.cmdST30D.Size = New System.Drawing.Size(150, 26)
        Me.cmdST30D.TabIndex = 47
        Me.cmdST30D.Text = "Diag ST30"
        Me.cmdST30D.UseVisualStyleBackColor = True
        Me.cmdST30D.Visible = False
        '
        'cmdST50
        '
        Me.cmdST50.Location = New System.Drawing.Point(240, 356)
        Me.cmdST50.Name = "cmdST50"
        Me.cmdST50.Size = New System.Drawing.Size(150, 26)
        Me.cmdST50.TabIndex = 48
        Me.cmdST50.Text = "Diag ST50"
        Me.cmdST50.UseVisualStyleBackColor = True
        Me.cmdST50.Visible = False
        '
        'frmIPs
        '
        Me.frmIPs.Controls.Add(Me._lblIP_0)
        Me.frmIPs.Controls.Add(Me._txtIP_0)
        Me.frmIPs.Controls.Add(Me._lblIP_1)
        Me.frmIPs.Controls.Add(Me._txtIP_1)
        Me.frmIPs.Controls.Add(Me._lblIP_2)
        Me.frmIPs.Controls.Add(Me._txtIP_2)
        Me.frmIPs.Controls.Add(Me._lblIP_3)
        Me.frmIPs.Controls.Add(Me._txtIP_3)
        Me.frmIPs.Controls.Add(Me._lblIP_4)
        Me.frmIPs.Controls.Add(Me._txtIP_4)
        Me.frmIPs.Controls.Add(Me._lblIP_5)
        Me.frmIPs.Controls.Add(Me._txtIP_5)
        Me.frmIPs.Controls.Add(Me._lblIP_6)
        Me.frmIPs.Controls.Add(Me._txtIP_6)
        Me.frmIPs.Controls.Add(Me._lblIP_7)
        Me.frmIPs.Controls.Add(Me._txtIP_7)
        Me.frmIPs.Controls.Add(Me._lblIP_8)
        Me.frmIPs.Controls.Add(Me._txtIP_8)
        Me.frmIPs.Controls.Add(Me._lblIP_9)
        Me.frmIPs.Controls.Add(Me._txtIP_9)
        Me.frmIPs.Controls.Add(Me._lblIP_10)
        Me.frmIPs.Controls.Add(Me._txtIP_10)
        Me.frmIPs.Controls.Add(Me._lblIP_11)
        Me.frmIPs.Controls.Add(Me._txtIP_11)
        Me.frmIPs.Controls.Add(Me._lblIP_12)
        Me.frmIPs.Controls.Add(Me._txtIP_12)
        Me.frmIPs.Controls.Add(Me._lblIP_13)
        Me.frmIPs.Controls.Add(Me._txtIP_13)
        Me.frmIPs.Controls.Add(Me._lblIP_14)
        Me.frmIPs.Controls.Add(Me._txtIP_14)
        Me.frmIPs.Controls.Add(Me._lblIP_15)
        Me.frmIPs.Controls.Add(Me._txtIP_15)
        Me.frmIPs.Controls.Add(Me.cmdGetAll)
        Me.frmIPs.Controls.Add(Me.cmdSetIPs)
        Me.frmIPs.Controls.Add(Me.cmdIPC)
        Me.frmIPs.Controls.Add(Me.cmdKILL)
        Me.frmIPs.Controls.Add(Me.lblEIP)
        Me.frmIPs.Controls.Add(Me.cmdIPP)
        Me.frmIPs.Controls.Add(Me.txtIPC)
        Me.frmIPs.Controls.Add(Me.cmdIPT)
        Me.frmIPs.Controls.Add(Me.txtP)
        Me.frmIPs.Controls.Add(Me.txtIPP)
        Me.frmIPs.Controls.Add(Me.cmdNIP)
        Me.frmIPs.Controls.Add(Me.txtEIP)
        Me.frmIPs.Controls.Add(Me.cmdDIP)
        Me.frmIPs.Controls.Add(Me.txtDIP)
        Me.frmIPs.Controls.Add(Me.txtIPI)
        Me.frmIPs.Location = New System.Drawing.Point(824, 40)
        Me.frmIPs.Name = "frmIPs"
        Me.frmIPs.Size = New System.Drawing.Size(428, 390)
        Me.frmIPs.TabIndex = 13
        Me.frmIPs.TabStop = False
        Me.frmIPs.Text = "Intermediate Positions"
        '
        '_lblIP_0
        '
        Me._lblIP_0.Location = New System.Drawing.Point(10, 23)
        Me._lblIP_0.Name = "_lblIP_0"
        Me._lblIP_0.Size = New System.Drawing.Size(44, 18)
        Me._lblIP_0.TabIndex = 0
        Me._lblIP_0.Text = "IP 1"
        '
        '_txtIP_0
        '
        Me._txtIP_0.Enabled = False
        Me._txtIP_0.Location = New System.Drawing.Point(56, 20)
        Me._txtIP_0.Name = "_txtIP_0"
        Me._txtIP_0.Size = New System.Drawing.Size(66, 20)
        Me._txtIP_0.TabIndex = 1
        '
        '_lblIP_1
        '
        Me._lblIP_1.Location = New System.Drawing.Point(10, 49)
        Me._lblIP_1.Name = "_lblIP_1"
        Me._lblIP_1.Size = New System.Drawing.Size(44, 18)
        Me._lblIP_1.TabIndex = 2
        Me._lblIP_1.Text = "IP 2"
        '
        '_txtIP_1
        '
        Me._txtIP_1.Enabled = False
        Me._txtIP_1.Location = New System.Drawing.Point(56, 46)
        Me._txtIP_1.Name = "_txtIP_1"
        Me._txtIP_1.Size = New System.Drawing.Size(66, 20)
        Me._txtIP_1.TabIndex = 3
        '
        '_lblIP_2
        '
        Me._lblIP_2.Location = New System.Drawing.Point(10, 75)
        Me._lblIP_2.Name = "_lblIP_2"
        Me._lblIP_2.Size = New System.Drawing.Size(44, 18)
        Me._lblIP_2.TabIndex = 4
        Me._lblIP_2.Text = "IP 3"
        '
        '_txtIP_2
        '
        Me._txtIP_2.Enabled = False
        Me._txtIP_2.Location = New System.Drawing.Point(56, 72)
        Me._txtIP_2.Name = "_txtIP_2"
        Me._txtIP_2.Size = New System.Drawing.Size(66, 20)
        Me._txtIP_2.TabIndex = 5
        '
        '_lblIP_3
        '
        Me._lblIP_3.Location = New System.Drawing.Point(10, 101)
        Me._lblIP_3.Name = "_lblIP_3"
        Me._lblIP_3.Size = New System.Drawing.Size(44, 18)
        Me._lblIP_3.TabIndex = 6
        Me._lblIP_3.Text = "IP 4"
        '
        '_txtIP_3
        '
        Me._txtIP_3.Enabled = False
        Me._txtIP_3.Location = New System.Drawing.Point(56, 98)
        Me._txtIP_3.Name = "_txtIP_3"
        Me._txtIP_3.Size = New System.Drawing.Size(66, 20)
        Me._txtIP_3.TabIndex = 7
        '
        '_lblIP_4
        '
        Me._lblIP_4.Location = New System.Drawing.Point(10, 127)
        Me._lblIP_4.Name = "_lblIP_4"
        Me._lblIP_4.Size = New System.Drawing.Size(44, 18)
        Me._lblIP_4.TabIndex = 8
        Me._lblIP_4.Text = "IP 5"
        '
        '_txtIP_4
        '
        Me._txtIP_4.Enabled = False
        Me._txtIP_4.Location = New System.Drawing.Point(56, 124)
        Me._txtIP_4.Name = "_txtIP_4"
        Me._txtIP_4.Size = New System.Drawing.Size(66, 20)
        Me._txtIP_4.TabIndex = 9
        '
        '_lblIP_5
        '
        Me._lblIP_5.Location = New System.Drawing.Point(10, 153)
        Me._lblIP_5.Name = "_lblIP_5"
        Me._lblIP_5.Size = New System.Drawing.Size(44, 18)
        Me._lblIP_5.TabIndex = 10
        Me._lblIP_5.Text = "IP 6"
        '
        '_txtIP_5
        '
        Me._txtIP_5.Enabled = False
        Me._txtIP_5.Location = New System.Drawing.Point(56, 150)
        Me._txtIP_5.Name = "_txtIP_5"
        Me._txtIP_5.Size = New System.Drawing.Size(66, 20)
        Me._txtIP_5.TabIndex = 11
        '
        '_lblIP_6
        '
        Me._lblIP_6.Location = New System.Drawing.Point(10, 179)
        Me._lblIP_6.Name = "_lblIP_6"
        Me._lblIP_6.Size = New System.Drawing.Size(44, 18)
        Me._lblIP_6.TabIndex = 12
        Me._lblIP_6.Text = "IP 7"
        '
        '_txtIP_6
        '
        Me._txtIP_6.Enabled = False
        Me._txtIP_6.Location = New System.Drawing.Point(56, 176)
        Me._txtIP_6.Name = "_txtIP_6"
        Me._txtIP_6.Size = New System.Drawing.Size(66, 20)
        Me._txtIP_6.TabIndex = 13
        '
        '_lblIP_7
        '
        Me._lblIP_7.Location = New System.Drawing.Point(10, 205)
        Me._lblIP_7.Name = "_lblIP_7"
        Me._lblIP_7.Size = New System.Drawing.Size(44, 18)
        Me._lblIP_7.TabIndex = 14
        Me._lblIP_7.Text = "IP 8"
        '
        '_txtIP_7
        '
        Me._txtIP_7.Enabled = False
        Me._txtIP_7.Location = New System.Drawing.Point(56, 202)
        Me._txtIP_7.Name = "_txtIP_7"
        Me._txtIP_7.Size = New System.Drawing.Size(66, 20)
        Me._txtIP_7.TabIndex = 15
        '
        '_lblIP_8
        '
        Me._lblIP_8.Location = New System.Drawing.Point(140, 23)
        Me._lblIP_8.Name = "_lblIP_8"
        Me._lblIP_8.Size = New System.Drawing.Size(44, 18)
        Me._lblIP_8.TabIndex = 16
        Me._lblIP_8.Text = "IP 9"
        '
        '_txtIP_8
        '
        Me._txtIP_8.Enabled = False
        Me._txtIP_8.Location = New System.Drawing.Point(186, 20)
        Me._txtIP_8.Name = "_txtIP_8"
        Me._txtIP_8.Size = New System.Drawing.Size(66, 20)
        Me._txtIP_8.TabIndex = 17
        '
        '_lblIP_9
        '
        Me._lblIP_9.Location = New System.Drawing.Point(140, 49)
        Me._lblIP_9.Name = "_lblIP_9"
        Me._lblIP_9.Size = New System.Drawing.Size(44, 18)
        Me._lblIP_9.TabIndex = 18
        Me._lblIP_9.Text = "IP 10"
        '
        '_txtIP_9
        '
        Me._txtIP_9.Enabled = False
        Me._txtIP_9.Location = New System.Drawing.Point(186, 46)
        Me._txtIP_9.Name = "_txtIP_9"
        Me._txtIP_9.Size = New System.Drawing.Size(66, 20)
        Me._txtIP_9.TabIndex = 19
        '
        '_lblIP_10
        '
        Me._lblIP_10.Location = New System.Drawing.Point(140, 75)
        Me._lblIP_10.Name = "_lblIP_10"
        Me._lblIP_10.Size = New System.Drawing.Size(44, 18)
        Me._lblIP_10.TabIndex = 20
        Me._lblIP_10.Text = "IP 11"
        '
        '_txtIP_10
        '
        Me._txtIP_10.Enabled = False
        Me._txtIP_10.Location = New System.Drawing.Point(186, 72)
        Me._txtIP_10.Name = "_txtIP_10"
        Me._txtIP_10.Size = New System.Drawing.Size(66, 20)
        Me._txtIP_10.TabIndex = 21
        '
        '_lblIP_11
        '
        Me._lblIP_11.Location = New System.Drawing.Point(140, 101)
        Me._lblIP_11.Name = "_lblIP_11"
        Me._lblIP_11.Size = New System.Drawing.Size(44, 18)
        Me._lblIP_11.TabIndex = 22
        Me._lblIP_11.Text = "IP 12"
        '
        '_txtIP_11
        '
        Me._txtIP_11.Enabled = False
        Me._txtIP_11.Location = New System.Drawing.Point(186, 98)
        Me._txtIP_11.Name = "_txtIP_11"
        Me._txtIP_11.Size = New System.Drawing.Size(66, 20)
        Me._txtIP_11.TabIndex = 23
        '
        '_lblIP_12
        '
        Me._lblIP_12.Location = New System.Drawing.Point(140, 127)
        Me._lblIP_12.Name = "_lblIP_12"
        Me._lblIP_12.Size = New System.Drawing.Size(44, 18)
        Me._lblIP_12.TabIndex = 24
        Me._lblIP_12.Text = "IP 13"
        '
        '_txtIP_12
        '
        Me._txtIP_12.Enabled = False
        Me._txtIP_12.Location = New System.Drawing.Point(186, 124)
        Me._txtIP_12.Name = "_txtIP_12"
        Me._txtIP_12.Size = New System.Drawing.Size(66, 20)
        Me._txtIP_12.TabIndex = 25
        '
        '_lblIP_13
        '
        Me._lblIP_13.Location = New System.Drawing.Point(140, 153)
        Me._lblIP_13.Name = "_lblIP_13"
        Me._lblIP_13.Size = New System.Drawing.Size(44, 18)
        Me._lblIP_13.TabIndex = 26
        Me._lblIP_13.Text = "IP 14"
        '
        '_txtIP_13
        '
        Me._txtIP_13.Enabled = False
        Me._txtIP_13.Location = New System.Drawing.Point(186, 150)
        Me._txtIP_13.Name = "_txtIP_13"
        Me._txtIP_13.Size = New System.Drawing.Size(66, 20)
        Me._txtIP_13.TabIndex = 27
        '
        '_lblIP_14
        '
        Me._lblIP_14.Location = New System.Drawing.Point(140, 179)
        Me._lblIP_14.Name = "_lblIP_14"
        Me._lblIP_14.Size = New System.Drawing.Size(44, 18)
        Me._lblIP_14.TabIndex = 28
        Me._lblIP_14.Text = "IP 15"
        '
        '_txtIP_14
        '
        Me._txtIP_14.Enabled = False
        Me._txtIP_14.Location = New System.Drawing.Point(186, 176)
        Me._txtIP_14.Name = "_txtIP_14"
        Me._txtIP_14.Size = New System.Drawing.Size(66, 20)
        Me._txtIP_14.TabIndex = 29
        '
        '_lblIP_15
        '
        Me._lblIP_15.Location = New System.Drawing.Point(140, 205)
        Me._lblIP_15.Name = "_lblIP_15"
        Me._lblIP_15.Size = New System.Drawing.Size(44, 18)
        Me._lblIP_15.TabIndex = 30
        Me._lblIP_15.Text = "IP 16"
        '
        '_txtIP_15
        '
        Me._txtIP_15.Enabled = False
        Me._txtIP_15.Location = New System.Drawing.Point(186, 202)
        Me._txtIP_15.Name = "_txtIP_15"
        Me._txtIP_15.Size = New System.Drawing.Size(66, 20)
        Me._txtIP_15.TabIndex = 31
        '
        'cmdGetAll
        '
        Me.cmdGetAll.Enabled = False
        Me.cmdGetAll.Location = New System.Drawing.Point(270, 18)
        Me.cmdGetAll.Name = "cmdGetAll"
        Me.cmdGetAll.Size = New System.Drawing.Size(148, 26)
        Me.cmdGetAll.TabIndex = 32
        Me.cmdGetAll.Text = "Get IPs"
        Me.cmdGetAll.UseVisualStyleBackColor = True
        '
        'cmdSetIPs
        '
        Me.cmdSetIPs.Enabled = False
        Me.cmdSetIPs.Location = New System.Drawing.Point(270, 48)
        Me.cmdSetIPs.Name = "cmdSetIPs"
        Me.cmdSetIPs.Size = New System.Drawing.Size(148, 26)
        Me.cmdSetIPs.TabIndex = 33
        Me.cmdSetIPs.Text = "Set IPs"
        Me.cmdSetIPs.UseVisualStyleBackColor = True
        '
        'cmdIPC
        '
        Me.cmdIPC.Enabled = False
        Me.cmdIPC.Location = New System.Drawing.Point(270, 78)
        Me.cmdIPC.Name = "cmdIPC"
        Me.cmdIPC.Size = New System.Drawing.Size(148, 26)
        Me.cmdIPC.TabIndex = 34
        Me.cmdIPC.Text = "Clear"
        Me.cmdIPC.UseVisualStyleBackColor = True
        '
        'cmdKILL
        '
        Me.cmdKILL.Enabled = False
        Me.cmdKILL.Location = New System.Drawing.Point(270, 108)
        Me.cmdKILL.Name = "cmdKILL"
        Me.cmdKILL.Size = New System.Drawing.Size(148, 26)
        Me.cmdKILL.TabIndex = 35
        Me.cmdKILL.Text = "Erase All IPs"
        Me.cmdKILL.UseVisualStyleBackColor = True
        '
        'lblEIP
        '
        Me.lblEIP.Location = New System.Drawing.Point(270, 140)
        Me.lblEIP.Name = "lblEIP"
        Me.lblEIP.Size = New System.Drawing.Size(148, 18)
        Me.lblEIP.TabIndex = 36
        Me.lblEIP.Text = ""
        '
        'cmdIPP
        '
        Me.cmdIPP.Enabled = False
        Me.cmdIPP.Location = New System.Drawing.Point(10, 232)
        Me.cmdIPP.Name = "cmdIPP"
        Me.cmdIPP.Size = New System.Drawing.Size(200, 26)
        Me.cmdIPP.TabIndex = 37
        Me.cmdIPP.Text = "Set IP # at Position"
        Me.cmdIPP.UseVisualStyleBackColor = True
        '
        'txtIPC
        '
        Me.txtIPC.Enabled = False
        Me.txtIPC.Location = New System.Drawing.Point(220, 235)
        Me.txtIPC.MaxLength = 2
        Me.txtIPC.Name = "txtIPC"
        Me.txtIPC.Size = New System.Drawing.Size(40, 20)
        Me.txtIPC.TabIndex = 38
        Me.txtIPC.Text = "1"
        '
        'cmdIPT
        '
        Me.cmdIPT.Enabled = False
        Me.cmdIPT.Location = New System.Drawing.Point(10, 262)
        Me.cmdIPT.Name = "cmdIPT"
        Me.cmdIPT.Size = New System.Drawing.Size(200, 26)
        Me.cmdIPT.TabIndex = 39
        Me.cmdIPT.Text = "Set IP # to %"
        Me.cmdIPT.UseVisualStyleBackColor = True
        '
        'txtP
        '
        Me.txtP.Enabled = False
        Me.txtP.Location = New System.Drawing.Point(220, 265)
        Me.txtP.MaxLength = 2
        Me.txtP.Name = "txtP"
        Me.txtP.Size = New System.Drawing.Size(40, 20)
        Me.txtP.TabIndex = 40
        Me.txtP.Text = "1"
        '
        'txtIPP
        '
        Me.txtIPP.Enabled = False
        Me.txtIPP.Location = New System.Drawing.Point(266, 265)
        Me.txtIPP.MaxLength = 3
        Me.txtIPP.Name = "txtIPP"
        Me.txtIPP.Size = New System.Drawing.Size(40, 20)
        Me.txtIPP.TabIndex = 41
        '
        'cmdNIP
        '
        Me.cmdNIP.Enabled = False
        Me.cmdNIP.Location = New System.Drawing.Point(10, 292)
        Me.cmdNIP.Name = "cmdNIP"
        Me.cmdNIP.Size = New System.Drawing.Size(200, 26)
        Me.cmdNIP.TabIndex = 42
        Me.cmdNIP.Text = "Number of IPs"
        Me.cmdNIP.UseVisualStyleBackColor = True
        '
        'txtEIP
        '
        Me.txtEIP.Enabled = False
        Me.txtEIP.Location = New System.Drawing.Point(220, 295)
        Me.txtEIP.MaxLength = 2
        Me.txtEIP.Name = "txtEIP"
        Me.txtEIP.Size = New System.Drawing.Size(40, 20)
        Me.txtEIP.TabIndex = 43
        Me.txtEIP.Text = "1"
        '
        'cmdDIP
        '
        Me.cmdDIP.Enabled = False
        Me.cmdDIP.Location = New System.Drawing.Point(10, 322)
        Me.cmdDIP.Name = "cmdDIP"
        Me.cmdDIP.Size = New System.Drawing.Size(200, 26)
        Me.cmdDIP.TabIndex = 44
        Me.cmdDIP.Text = "Delete IP #"
        Me.cmdDIP.UseVisualStyleBackColor = True
        '
        'txtDIP
        '
        Me.txtDIP.Enabled = False
        Me.txtDIP.Location = New System.Drawing.Point(220, 325)
        Me.txtDIP.MaxLength = 2
        Me.txtDIP.Name = "txtDIP"
        Me.txtDIP.Size = New System.Drawing.Size(40, 20)
        Me.txtDIP.TabIndex = 45
        Me.txtDIP.Text = "1"
        '
        'txtIPI
        '
        Me.txtIPI.Enabled = False
        Me.txtIPI.Location = New System.Drawing.Point(220, 355)
        Me.txtIPI.MaxLength = 2
        Me.txtIPI.Name = "txtIPI"
        Me.txtIPI.Size = New System.Drawing.Size(40, 20)
        Me.txtIPI.TabIndex = 46
        Me.txtIPI.Text = "1"
        '
        'frmLIMITS
        '
        Me.frmLIMITS.Controls.Add(Me.rbIDLE)
        Me.frmLIMITS.Controls.Add(Me.chkLIMITS)
        Me.frmLIMITS.Controls.Add(Me.chkRESET)
        Me.frmLIMITS.Controls.Add(Me.txtPU)
        Me.frmLIMITS.Controls.Add(Me.cmdJU)
        Me.frmLIMITS.Controls.Add(Me.cmdUMS)
        Me.frmLIMITS.Controls.Add(Me.txtPD)
        Me.frmLIMITS.Controls.Add(Me.cmdJD)
        Me.frmLIMITS.Controls.Add(Me.cmdDMS)
        Me.frmLIMITS.Controls.Add(Me.cmdRESET)
        Me.frmLIMITS.Controls.Add(Me.cmdSR)
        Me.frmLIMITS.Controls.Add(Me.cmdRR)
        Me.frmLIMITS.Controls.Add(Me.cmdW)
        Me.frmLIMITS.Controls.Add(Me.cmdSUP)
        Me.frmLIMITS.Controls.Add(Me.cmdSDC)
        Me.frmLIMITS.Controls.Add(Me.cmdSDWN)
        Me.frmLIMITS.Controls.Add(Me.txtNBL)
        Me.frmLIMITS.Controls.Add(Me.cmdNLU)
        Me.frmLIMITS.Controls.Add(Me.cmdNLD)
        Me.frmLIMITS.Controls.Add(Me.txtNLS)
        Me.frmLIMITS.Location = New System.Drawing.Point(824, 448)
        Me.frmLIMITS.Name = "frmLIMITS"
        Me.frmLIMITS.Size = New System.Drawing.Size(428, 242)
        Me.frmLIMITS.TabIndex = 14
        Me.frmLIMITS.TabStop = False
        Me.frmLIMITS.Text = "Limits and Reset"
        '
        'rbIDLE
        '
        Me.rbIDLE.Checked = True
        Me.rbIDLE.Location = New System.Drawing.Point(10, 20)
        Me.rbIDLE.Name = "rbIDLE"
        Me.rbIDLE.Size = New System.Drawing.Size(80, 22)
        Me.rbIDLE.TabIndex = 0
        Me.rbIDLE.Text = "Idle"
        Me.rbIDLE.UseVisualStyleBackColor = True
        '
        'chkLIMITS
        '
        Me.chkLIMITS.Enabled = False
        Me.chkLIMITS.Location = New System.Drawing.Point(100, 20)
        Me.chkLIMITS.Name = "chkLIMITS"
        Me.chkLIMITS.Size = New System.Drawing.Size(130, 22)
        Me.chkLIMITS.TabIndex = 1
        Me.chkLIMITS.Text = "Limit Adjust"
        Me.chkLIMITS.UseVisualStyleBackColor = True
        '
        'chkRESET
        '
        Me.chkRESET.Enabled = False
        Me.chkRESET.Location = New System.Drawing.Point(240, 20)
        Me.chkRESET.Name = "chkRESET"
        Me.chkRESET.Size = New System.Drawing.Size(130, 22)
        Me.chkRESET.TabIndex = 2
        Me.chkRESET.Text = "Reset Mode"
        Me.chkRESET.UseVisualStyleBackColor = True
        '
        'txtPU
        '
        Me.txtPU.Enabled = False
        Me.txtPU.Location = New System.Drawing.Point(10, 53)
        Me.txtPU.MaxLength = 5
        Me.txtPU.Name = "txtPU"
        Me.txtPU.Size = New System.Drawing.Size(60, 20)
        Me.txtPU.TabIndex = 3
        '
        'cmdJU
        '
        Me.cmdJU.Enabled = False
        Me.cmdJU.Location = New System.Drawing.Point(78, 50)
        Me.cmdJU.Name = "cmdJU"
        Me.cmdJU.Size = New System.Drawing.Size(160, 26)
        Me.cmdJU.TabIndex = 4
        Me.cmdJU.Text = "Jog Up"
        Me.cmdJU.UseVisualStyleBackColor = True
        '
        'cmdUMS
        '
        Me.cmdUMS.Enabled = False
        Me.cmdUMS.Location = New System.Drawing.Point(246, 50)
        Me.cmdUMS.Name = "cmdUMS"
        Me.cmdUMS.Size = New System.Drawing.Size(170, 26)
        Me.cmdUMS.TabIndex = 5
        Me.cmdUMS.Text = "Up (x10 ms)"
        Me.cmdUMS.UseVisualStyleBackColor = True
        '
        'txtPD
        '
        Me.txtPD.Enabled = False
        Me.txtPD.Location = New System.Drawing.Point(10, 83)
        Me.txtPD.MaxLength = 5
        Me.txtPD.Name = "txtPD"
        Me.txtPD.Size = New System.Drawing.Size(60, 20)
        Me.txtPD.TabIndex = 6
        '
        'cmdJD
        '
        Me.cmdJD.Enabled = False
        Me.cmdJD.Location = New System.Drawing.Point(78, 80)
        Me.cmdJD.Name = "cmdJD"
        Me.cmdJD.Size = New System.Drawing.Size(160, 26)
        Me.cmdJD.TabIndex = 7
        Me.cmdJD.Text = "Jog Down"
        Me.cmdJD.UseVisualStyleBackColor = True
        '
        'cmdDMS
        '
        Me.cmdDMS.Enabled = False
        Me.cmdDMS.Location = New System.Drawing.Point(246, 80)
        Me.cmdDMS.Name = "cmdDMS"
        Me.cmdDMS.Size = New System.Drawing.Size(170, 26)
        Me.cmdDMS.TabIndex = 8
        Me.cmdDMS.Text = "Down (x10 ms)"
        Me.cmdDMS.UseVisualStyleBackColor = True
        '
        'cmdRESET
        '
        Me.cmdRESET.Enabled = False
        Me.cmdRESET.Location = New System.Drawing.Point(10, 116)
        Me.cmdRESET.Name = "cmdRESET"
        Me.cmdRESET.Size = New System.Drawing.Size(130, 26)
        Me.cmdRESET.TabIndex = 9
        Me.cmdRESET.Text = "Reset Motor"
        Me.cmdRESET.UseVisualStyleBackColor = True
        '
        'cmdSR
        '
        Me.cmdSR.Enabled = False
        Me.cmdSR.Location = New System.Drawing.Point(148, 116)
        Me.cmdSR.Name = "cmdSR"
        Me.cmdSR.Size = New System.Drawing.Size(130, 26)
        Me.cmdSR.TabIndex = 10
        Me.cmdSR.Text = "Standard Rotation"
        Me.cmdSR.UseVisualStyleBackColor = True
        '
        'cmdRR
        '
        Me.cmdRR.Enabled = False
        Me.cmdRR.Location = New System.Drawing.Point(286, 116)
        Me.cmdRR.Name = "cmdRR"
        Me.cmdRR.Size = New System.Drawing.Size(130, 26)
        Me.cmdRR.TabIndex = 11
        Me.cmdRR.Text = "Reverse Rotation"
        Me.cmdRR.UseVisualStyleBackColor = True
        '
        'cmdW
        '
        Me.cmdW.Enabled = False
        Me.cmdW.Location = New System.Drawing.Point(10, 146)
        Me.cmdW.Name = "cmdW"
        Me.cmdW.Size = New System.Drawing.Size(130, 26)
        Me.cmdW.TabIndex = 12
        Me.cmdW.Text = "Wink"
        Me.cmdW.UseVisualStyleBackColor = True
        '
        'cmdSUP
        '
        Me.cmdSUP.Enabled = False
        Me.cmdSUP.Location = New System.Drawing.Point(148, 146)
        Me.cmdSUP.Name = "cmdSUP"
        Me.cmdSUP.Size = New System.Drawing.Size(130, 26)
        Me.cmdSUP.TabIndex = 13
        Me.cmdSUP.Text = "Set Up Limit"
        Me.cmdSUP.UseVisualStyleBackColor = True
        '
        'cmdSDC
        '
        Me.cmdSDC.Enabled = False
        Me.cmdSDC.Location = New System.Drawing.Point(286, 146)
        Me.cmdSDC.Name = "cmdSDC"
        Me.cmdSDC.Size = New System.Drawing.Size(130, 26)
        Me.cmdSDC.TabIndex = 14
        Me.cmdSDC.Text = "Set Down Limit"
        Me.cmdSDC.UseVisualStyleBackColor = True
        '
        'cmdSDWN
        '
        Me.cmdSDWN.Enabled = False
        Me.cmdSDWN.Location = New System.Drawing.Point(10, 176)
        Me.cmdSDWN.Name = "cmdSDWN"
        Me.cmdSDWN.Size = New System.Drawing.Size(200, 26)
        Me.cmdSDWN.TabIndex = 15
        Me.cmdSDWN.Text = "Set Down by Count"
        Me.cmdSDWN.UseVisualStyleBackColor = True
        '
        'txtNBL
        '
        Me.txtNBL.Enabled = False
        Me.txtNBL.Location = New System.Drawing.Point(218, 179)
        Me.txtNBL.MaxLength = 5
        Me.txtNBL.Name = "txtNBL"
        Me.txtNBL.Size = New System.Drawing.Size(60, 20)
        Me.txtNBL.TabIndex = 16
        '
        'cmdNLU
        '
        Me.cmdNLU.Enabled = False
        Me.cmdNLU.Location = New System.Drawing.Point(10, 206)
        Me.cmdNLU.Name = "cmdNLU"
        Me.cmdNLU.Size = New System.Drawing.Size(130, 26)
        Me.cmdNLU.TabIndex = 17
        Me.cmdNLU.Text = "Nudge Up"
        Me.cmdNLU.UseVisualStyleBackColor = True
        '
        'cmdNLD
        '
        Me.cmdNLD.Enabled = False
        Me.cmdNLD.Location = New System.Drawing.Point(148, 206)
        Me.cmdNLD.Name = "cmdNLD"
        Me.cmdNLD.Size = New System.Drawing.Size(130, 26)
        Me.cmdNLD.TabIndex = 18
        Me.cmdNLD.Text = "Nudge Down"
        Me.cmdNLD.UseVisualStyleBackColor = True
        '
        'txtNLS
        '
        Me.txtNLS.Enabled = False
        Me.txtNLS.Location = New System.Drawing.Point(286, 209)
        Me.txtNLS.MaxLength = 3
        Me.txtNLS.Name = "txtNLS"
        Me.txtNLS.Size = New System.Drawing.Size(60, 20)
        Me.txtNLS.TabIndex = 19
        Me.txtNLS.Text = "10"
        '
        'fmTORQUE
        '
        Me.fmTORQUE.Controls.Add(Me.getT)
        Me.fmTORQUE.Controls.Add(Me.setTL)
        Me.fmTORQUE.Controls.Add(Me.setTH)
        Me.fmTORQUE.Controls.Add(Me.setOFF)
        Me.fmTORQUE.Location = New System.Drawing.Point(824, 698)
        Me.fmTORQUE.Name = "fmTORQUE"
        Me.fmTORQUE.Size = New System.Drawing.Size(428, 60)
        Me.fmTORQUE.TabIndex = 15
        Me.fmTORQUE.TabStop = False
        Me.fmTORQUE.Text = "Torque"
        Me.fmTORQUE.Visible = False
        '
        'getT
        '
        Me.getT.Enabled = False
        Me.getT.Location = New System.Drawing.Point(10, 22)
        Me.getT.Name = "getT"
        Me.getT.Size = New System.Drawing.Size(96, 26)
        Me.getT.TabIndex = 0
        Me.getT.Text = "Get Torque"
        Me.getT.UseVisualStyleBackColor = True
        '
        'setTL
        '
        Me.setTL.Enabled = False
        Me.setTL.Location = New System.Drawing.Point(112, 22)
        Me.setTL.Name = "setTL"
        Me.setTL.Size = New System.Drawing.Size(96, 26)
        Me.setTL.TabIndex = 1
        Me.setTL.Text = "Torque Low"
        Me.setTL.UseVisualStyleBackColor = True
        '
        'setTH
        '
        Me.setTH.Enabled = False
        Me.setTH.Location = New System.Drawing.Point(214, 22)
        Me.setTH.Name = "setTH"
        Me.setTH.Size = New System.Drawing.Size(96, 26)
        Me.setTH.TabIndex = 2
        Me.setTH.Text = "Torque High"
        Me.setTH.UseVisualStyleBackColor = True
        '
        'setOFF
        '
        Me.setOFF.Enabled = False
        Me.setOFF.Location = New System.Drawing.Point(316, 22)
        Me.setOFF.Name = "setOFF"
        Me.setOFF.Size = New System.Drawing.Size(100, 26)
        Me.setOFF.TabIndex = 3
        Me.setOFF.Text = "Torque Off"
        Me.setOFF.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.SetToolTip(Me.portsCB, "Serial port of the RS-485 bus")
        Me.ToolTip1.SetToolTip(Me.txtBOTH, "Motor or group address, 6 hex digits (filled by Get Address, or typed)")
        Me.ToolTip1.SetToolTip(Me.txtST30Addr, "Single-motor address, 6 hex digits")
        Me.ToolTip1.SetToolTip(Me.txtAddress, "Address in use")
        Me.ToolTip1.SetToolTip(Me.txtMotorlabel, "Motor label, up to 16 characters")
        Me.ToolTip1.SetToolTip(Me.txtLock, "Lock priority, 0 - 255")
        Me.ToolTip1.SetToolTip(Me.txtLPOS, "Priority, 0 - 255")
        Me.ToolTip1.SetToolTip(Me.txtLOIP, "Intermediate position number, 0 - 16")
        Me.ToolTip1.SetToolTip(Me.txtLPCT, "Percent, 0 - 100")
        Me.ToolTip1.SetToolTip(Me._txtValue_1, "Relative position, 10 - 255")
        Me.ToolTip1.SetToolTip(Me._txtValue_2, "Absolute position, 10 - 255")
        Me.ToolTip1.SetToolTip(Me._txtValue_3, "To sun value")
        Me.ToolTip1.SetToolTip(Me._txtValue_4, "To shade value, 10 or more")
        Me.ToolTip1.SetToolTip(Me._txtValue_5, "Pulse value, 1 - 65535")
        Me.ToolTip1.SetToolTip(Me._txtValue_6, "Percent, 0 - 100")
        Me.ToolTip1.SetToolTip(Me._txtValue_7, "Preset, 1 - 16")
        Me.ToolTip1.SetToolTip(Me.txtIPC, "IP number, 1 - 16")
        Me.ToolTip1.SetToolTip(Me.txtP, "IP number, 1 - 16")
        Me.ToolTip1.SetToolTip(Me.txtIPP, "Percent, 0 - 100")
        Me.ToolTip1.SetToolTip(Me.txtEIP, "Number of IPs, 1 - 16")
        Me.ToolTip1.SetToolTip(Me.txtDIP, "IP number, 1 - 16")
        Me.ToolTip1.SetToolTip(Me.txtIPI, "IP number, 1 - 16")
        Me.ToolTip1.SetToolTip(Me.txtPU, "Up value, 1 - 65535")
        Me.ToolTip1.SetToolTip(Me.txtPD, "Down value, 1 - 65535")
        Me.ToolTip1.SetToolTip(Me.txtNBL, "Count, 1 - 65535")
        Me.ToolTip1.SetToolTip(Me.txtNLS, "Nudge step, 10 - 255")
        '
        'frmHOME
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1260, 866)
        Me.Controls.Add(Me.portsCB)
        Me.Controls.Add(Me.cmdCONNECT)
        Me.Controls.Add(Me.lblCD)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.txtAUTO)
        Me.Controls.Add(Me.fraAddressing)
        Me.Controls.Add(Me.frmILT)
        Me.Controls.Add(Me.frmLabel)
        Me.Controls.Add(Me.frmLock)
        Me.Controls.Add(Me.frmPulseCount)
        Me.Controls.Add(Me.frmLP)
        Me.Controls.Add(Me.fraMovement)
        Me.Controls.Add(Me.frmGroupAddr)
        Me.Controls.Add(Me.frmIPs)
        Me.Controls.Add(Me.frmLIMITS)
        Me.Controls.Add(Me.fmTORQUE)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmHOME"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sydera SDN Motor Configuration"
        Me.fraAddressing.ResumeLayout(False)
        Me.fraAddressing.PerformLayout()
        Me.frmILT.ResumeLayout(False)
        Me.frmILT.PerformLayout()
        Me.frmLabel.ResumeLayout(False)
        Me.frmLabel.PerformLayout()
        Me.frmLock.ResumeLayout(False)
        Me.frmLock.PerformLayout()
        Me.frmPulseCount.ResumeLayout(False)
        Me.frmPulseCount.PerformLayout()
        Me.frmLP.ResumeLayout(False)
        Me.frmLP.PerformLayout()
        Me.fraMovement.ResumeLayout(False)
        Me.fraMovement.PerformLayout()
        Me.frmGroupAddr.ResumeLayout(False)
        Me.frmGroupAddr.PerformLayout()
        Me.frmIPs.ResumeLayout(False)
        Me.frmIPs.PerformLayout()
        Me.frmLIMITS.ResumeLayout(False)
        Me.frmLIMITS.PerformLayout()
        Me.fmTORQUE.ResumeLayout(False)
        Me.fmTORQUE.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents tmrReadPos As System.Windows.Forms.Timer
    Public WithEvents tmrLIMIT As System.Windows.Forms.Timer
    Public WithEvents cmdDMS As System.Windows.Forms.Button
    Public WithEvents cmdUMS As System.Windows.Forms.Button
    Public WithEvents txtPD As System.Windows.Forms.TextBox
    Public WithEvents txtNBL As System.Windows.Forms.TextBox
    Public WithEvents cmdSDWN As System.Windows.Forms.Button
    Public WithEvents txtPU As System.Windows.Forms.TextBox
    Public WithEvents cmdJD As System.Windows.Forms.Button
    Public WithEvents cmdJU As System.Windows.Forms.Button
    Public WithEvents frmLIMITS As System.Windows.Forms.GroupBox
    Public WithEvents cmdSS As System.Windows.Forms.Button
    Public WithEvents txtSps As System.Windows.Forms.TextBox
    Public WithEvents txtSpf As System.Windows.Forms.TextBox
    Public WithEvents cmdGS As System.Windows.Forms.Button
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents frmILT As System.Windows.Forms.GroupBox
    Public WithEvents tmrAuto As System.Windows.Forms.Timer
    Public WithEvents txtAUTO As System.Windows.Forms.TextBox
    Public WithEvents tmrAddress As System.Windows.Forms.Timer
    Public WithEvents cmdEG As System.Windows.Forms.Button
    Public WithEvents cmdGAC As System.Windows.Forms.Button
    Public WithEvents cmdGetga As System.Windows.Forms.Button
    Public WithEvents _txtGroupAddr_10 As System.Windows.Forms.TextBox
    Public WithEvents cmdGroupSet As System.Windows.Forms.Button
    Public WithEvents _txtGroupAddr_15 As System.Windows.Forms.TextBox
    Public WithEvents _txtGroupAddr_14 As System.Windows.Forms.TextBox
    Public WithEvents _txtGroupAddr_13 As System.Windows.Forms.TextBox
    Public WithEvents _txtGroupAddr_12 As System.Windows.Forms.TextBox
    Public WithEvents _txtGroupAddr_11 As System.Windows.Forms.TextBox
    Public WithEvents _txtGroupAddr_9 As System.Windows.Forms.TextBox
    Public WithEvents _txtGroupAddr_8 As System.Windows.Forms.TextBox
    Public WithEvents _txtGroupAddr_7 As System.Windows.Forms.TextBox
    Public WithEvents _txtGroupAddr_6 As System.Windows.Forms.TextBox
    Public WithEvents _txtGroupAddr_5 As System.Windows.Forms.TextBox
    Public WithEvents _txtGroupAddr_4 As System.Windows.Forms.TextBox
    Public WithEvents _txtGroupAddr_3 As System.Windows.Forms.TextBox
    Public WithEvents _txtGroupAddr_2 As System.Windows.Forms.TextBox
    Public WithEvents _txtGroupAddr_1 As System.Windows.Forms.TextBox
    Public WithEvents _txtGroupAddr_0 As System.Windows.Forms.TextBox
    Public WithEvents l9 As System.Windows.Forms.Label
    Public WithEvents l3 As System.Windows.Forms.Label
    Public WithEvents l4 As System.Windows.Forms.Label
    Public WithEvents l5 As System.Windows.Forms.Label
    Public WithEvents l6 As System.Windows.Forms.Label
    Public WithEvents l7 As System.Windows.Forms.Label
    Public WithEvents l8 As System.Windows.Forms.Label
    Public WithEvents l2 As System.Windows.Forms.Label
    Public WithEvents l1 As System.Windows.Forms.Label
    Public WithEvents lblGA As System.Windows.Forms.Label
    Public WithEvents _lblGroupAddr_15 As System.Windows.Forms.Label
    Public WithEvents _lblGroupAddr_14 As System.Windows.Forms.Label
    Public WithEvents _lblGroupAddr_13 As System.Windows.Forms.Label
    Public WithEvents _lblGroupAddr_12 As System.Windows.Forms.Label
    Public WithEvents _lblGroupAddr_11 As System.Windows.Forms.Label
    Public WithEvents _lblGroupAddr_10 As System.Windows.Forms.Label
    Public WithEvents _lblGroupAddr_9 As System.Windows.Forms.Label
    Public WithEvents _lblGroupAddr_8 As System.Windows.Forms.Label
    Public WithEvents _lblGroupAddr_7 As System.Windows.Forms.Label
End Class
