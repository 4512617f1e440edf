' Stand-in for Microsoft.VisualBasic.Compatibility.VB6 (not to be had here): the VB6 control
' arrays and the twips conversion, with only the members that DalreNo's code and designer call.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.Compatibility.VB6

    ''' <summary>Members registered by index; an index may be missing (txtValue has no 0).</summary>
    Public Class BaseControlArray(Of T As Class)
        Private ReadOnly members As New Dictionary(Of Short, T)
        Private ReadOnly indexes As New Dictionary(Of T, Short)

        Default Public ReadOnly Property Item(ByVal Index As Short) As T
            Get
                Return members(Index)
            End Get
        End Property

        Public Function GetIndex(ByVal member As T) As Short
            Return indexes(member)
        End Function

        Public Overridable Sub SetIndex(ByVal member As T, ByVal Index As Short)
            members(Index) = member
            indexes(member) = Index
        End Sub
    End Class

    Public Class ButtonArray
        Inherits BaseControlArray(Of Button)
        Public Event Click As EventHandler

        Public Overrides Sub SetIndex(ByVal member As Button, ByVal Index As Short)
            MyBase.SetIndex(member, Index)
            AddHandler member.Click, Sub(sender, e) RaiseEvent Click(sender, e)
        End Sub
    End Class

    Public Class TextBoxArray
        Inherits BaseControlArray(Of TextBox)
        Public Event TextChanged As EventHandler

        Public Overrides Sub SetIndex(ByVal member As TextBox, ByVal Index As Short)
            MyBase.SetIndex(member, Index)
            AddHandler member.TextChanged, Sub(sender, e) RaiseEvent TextChanged(sender, e)
        End Sub
    End Class

    Public Class LabelArray
        Inherits BaseControlArray(Of Label)
    End Class

    Public Class RadioButtonArray
        Inherits BaseControlArray(Of RadioButton)
    End Class

    Public Class ToolStripMenuItemArray
        Inherits BaseControlArray(Of ToolStripMenuItem)
    End Class

    Public Module VB6
        ''' <summary>Twips (1440 an inch) to pixels at the screen's horizontal dpi.</summary>
        Public Function TwipsToPixelsX(ByVal X As Double) As Double
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Return X * g.DpiX / 1440
            End Using
        End Function
    End Module

End Namespace
