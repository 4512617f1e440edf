Partial Friend Class frmHome
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Owned components are released only on an explicit Dispose, never on the finalizer path
        ' where Disposing is False.
        If Disposing Then
            ' components stays Nothing when the designer added no component that needs it.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' Runs last so the base form releases its own resources after the owned components are
        ' gone.
        MyBase.Dispose(Disposing)
    End Sub
#End Region 
End Class
