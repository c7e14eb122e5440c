' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.Windows.Forms

''' <summary>VB6 SSTab: a tabbed panel (its pages as a TabControl's).</summary>
Public Class VB6SSTab
    Inherits TabControl
End Class

''' <summary>VB6 PictureBox as a container: ActiveControl is the control inside it that has the focus.</summary>
Public Class VB6PictureBox
    Inherits PictureBox

    Public ReadOnly Property ActiveControl As Control
        Get
            Dim f = FindForm()
            Dim ativo = If(f Is Nothing, Nothing, f.ActiveControl)
            While TypeOf ativo Is ContainerControl AndAlso CType(ativo, ContainerControl).ActiveControl IsNot Nothing AndAlso Not Contains(ativo)
                ativo = CType(ativo, ContainerControl).ActiveControl
            End While
            Return If(ativo IsNot Nothing AndAlso Contains(ativo), ativo, Nothing)
        End Get
    End Property
End Class
