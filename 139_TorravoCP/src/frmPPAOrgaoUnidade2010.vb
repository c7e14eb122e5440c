' Holds the form's state fields and mode codes, wraps the designer's component setup in an
' initializing flag on the base form, and releases the components it owns when disposed.
Option Strict Off
Option Explicit On
Imports CP.Geral
Imports SUControls
Imports VBLibrary
Imports System.Windows.Forms
Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPPAOrgaoUnidade2010
	Inherits SUControls.SUForm

	'Exigido pelo Windows Form Designer
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Mode codes, with zero meaning no operation is set.
	''' </summary>
	Private Const OP_ALTERANDO As Short = 1
	Private Const OP_INSERINDO As Short = 2
	Private Const OP_INDEFINIDO As Short = 0
	Dim glfOperacao As Short

	Private glfPrimeiraVez As Boolean

	Private snfOrgaoUnidade As DAORecordset
	Private glfUtilizaDepartamento As Boolean
	Private glfTipoUnidadeAdm As Short

	Private glfServicoTransfFinanc As clsServicoTransfFinanc
	Private glfclsPPAGrupoUnidadeGestora As objPPAGrupoUnidadeGestora

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub

	'Descartar substituições de formulário para limpar a lista de componentes.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		' The Finally block makes sure the base form is disposed even if releasing the components
		' throws.
		Try
			' Components are released only on explicit disposal, and only when the container was
			' created.
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

End Class
