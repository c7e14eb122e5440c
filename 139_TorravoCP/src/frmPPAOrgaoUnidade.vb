' Holds form-level state for a form derived from SUControls.SUForm and handles its setup and
' teardown, running designer initialization while the base class's initializing flag is set and
' releasing owned components before base disposal.
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPPAOrgaoUnidade
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Dim snfOrgaoUnidade As VBLibrary.DAORecordset

    Dim glfPrimeiraVez As Boolean
    Dim glfUtilizaDepartamento As Boolean
    Dim glfTipoUnidadeAdm As Short
    Dim glfStatusPPA As String

    Dim glfclsPPAGrupoUnidadeGestora As objPPAGrupoUnidadeGestora

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is still disposed if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
