' Designer half of a frmBase-derived form that implements ISUFormControlado for a
' clrGeraEspecifico controller.
Imports SULibrary
Imports GP.Comum
Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGeraEspecifico
    Inherits frmBase

    Implements ISUFormControlado(Of clrGeraEspecifico)

    Private glfControlador As clrGeraEspecifico

    ''' <summary>
    ''' Designer container for the form's components, so they are disposed with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

End Class
