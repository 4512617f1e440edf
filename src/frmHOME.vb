' Declares the shared state of the main form: designer-created controls (a port combo box, two
' radio buttons and a group box), many form-level fields, and a Win32 tick-count import. Because
' every field belongs to the form instance, a value set in one handler stays until another handler
' overwrites it. Option Strict Off lets the Object-typed fields be late bound and converted
' implicitly at run time.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Threading
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmHOME
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	''' <summary>
	''' WithEvents lets this form's methods handle the combo box's events through Handles clauses.
	''' </summary>
	Friend WithEvents portsCB As System.Windows.Forms.ComboBox
	Friend WithEvents optRAMP As System.Windows.Forms.RadioButton
	Friend WithEvents optRun As System.Windows.Forms.RadioButton
	Friend WithEvents fmTORQUE As System.Windows.Forms.GroupBox
#End Region

	Public blnLimits As Boolean

	'globals
	Public strLC As String
	Public strLC2 As String

	Public strMotorAddress As String
	Public strST30MA As String
	Public strMotorLabel As String

	''' <summary>
	''' As a Short, intCount holds at most 32767, and by default Visual Basic raises an
	''' OverflowException if arithmetic goes past that.
	''' </summary>
	Public intCount As Short
	Public j As Integer
	Public total As Integer

	Public X As Integer

	Public strInput As String
	Public strManInput As String
	''' <summary>
	''' RED and GREEN are typed Object, so whatever is stored in them is resolved only at run time,
	''' while WHITE holds a String.
	''' </summary>
	Public RED As Object
	Public GREEN As Object
	Public WHITE As String
	Public intAH As Integer
	Public intAM As Integer
	Public intAL As Short
	Public temp As Integer
	'serial commm
	Private blnConnected As Boolean
	Private cs As String

	Public totalHex As String
	'LIMITS
	Private intFlag As Short
	Private intTar As Short
	Private strET As Object
	Private pulseh As Object
	Private pulsel As Double
	Private limith As Object
	Private limitl As Object

	Private limitr As Double

	Private limit32 As Double
	'*******************************************************************
	'global variables for NETWORK CONFIGURATION
	'*********************************************************************
	Private Totalg As Short
	Private strTempAddr As String

	Private intData As Short

	Private intChange As Short

	Private spf As Short
	Private sps As Short

	'********************************************************************
	'global variable for INTERMEDIATE POSITION 1-4
	'*******************************************************************
	Private intIpp As Integer
	Private intIppL As Integer
	Private csIn As Short

	Private ipHb As Short
	Private ipLb As Short

	Private ipNAD As String

	Private intLastIP As Short

	Private intABL As Integer
	Private intMAB As Short
	Private intLAB As Short

	Private strAB As String

	Private intIPT As Short
	Private intIPTT As Short
	Private blnIPD As Boolean
	Private blnIPDD As Boolean

	Private intDir As Short
	Private intDirr As Short

	'********************************************************************
	'Global variables for Reading multiple motors
	'*******************************************************************
	Private totalG1 As Short
	Private totalG2 As Short

	'***************************************************************************
	'Global variables for auto addressing
	'******************************************************************************
	Private strFileName As String
	Private intNum As Short
	Private intTot As Short
	''' <summary>
	''' blnNew is declared as String, so it holds text rather than a True/False flag.
	''' </summary>
	Private blnNew As String
	Private blnN As Boolean

	Private csga As Short
	'**********************************************************************************************
	'Global variables for group addressing retreival of set group addresses
	'***********************************************************************************************
	Private igal As Object
	Private igam As Object
	Private igah As String

	Private igl As Object
	Private igm As Object
	Private igh As Short

	''' <summary>
	''' myPort is a System.Array with no element type, so its elements are read back as Object.
	''' </summary>
	Private myPort As System.Array
	Private indata As String
	Private strin As String

	''' <summary>
	''' GetTickCount returns milliseconds since Windows started. Read into a signed Integer, it
	''' turns negative after about 24.9 days and wraps after about 49.7 days.
	''' </summary>
	Private Declare Function GetTickCount Lib "kernel32" () As Integer
End Class
