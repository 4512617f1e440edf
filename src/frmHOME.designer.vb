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
