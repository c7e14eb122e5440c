' Form that supplies its clrAcertoRais controller through ISUFormControlado, creating it lazily,
' and holds an employee-selection helper declared WithEvents.
Imports VB = Microsoft.VisualBasic
Imports SUVB6Wrapper
Imports GP.Comum
Imports GP.Comum.clsConexaoBanco
Imports SULibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAcertoRais
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrAcertoRais)

    Private glfControlador As clrAcertoRais
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario
    Private components As System.ComponentModel.IContainer

    Public ReadOnly Property Controlador() As clrAcertoRais Implements SULibrary.ISUFormControlado(Of clrAcertoRais).Controlador
        Get
            ' Created by CriaAssociaControlador on first read and cached in glfControlador, so
            ' every later read returns the same instance.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

End Class
