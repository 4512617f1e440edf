' Part of the frmHome form that declares the Windows GetTickCount call, with implicit narrowing
' conversions allowed.
Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmHome
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Required by the Windows Form Designer
#End Region


    ''' <summary>
    ''' Milliseconds since system start; as a signed Integer it turns negative after about 24.9
    ''' days.
    ''' </summary>
    Private Declare Function GetTickCount Lib "kernel32" () As Integer

End Class
