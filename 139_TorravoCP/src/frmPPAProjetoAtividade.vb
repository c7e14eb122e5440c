' Declares a Windows Forms form derived from SUForm, with fields for two recordsets plus string
' and Boolean state values, and its lifecycle plumbing. InitializeComponents raises the base
' ObjectIsInitializing flag around designer setup. Dispose releases the designer container before
' base cleanup.
Imports System.Data.SqlClient
Imports VBLibrary
Imports Microsoft.Win32
Imports SUGeral
Imports SUGeral.Funcoes
Imports SUGeral.UtilVersao
Imports GARMETIX.Financeira.Aplicacao.CP
Imports SUControls
Imports GARMETIX.Financeira.Dominio.CP
Imports GARMETIX.Financeira.PL.Aplicacao.CP
Imports CP.Geral
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPPAProjetoAtividade
    Inherits SUControls.SUForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Dim snfProjetoAtividade As DAORecordset
    Dim snfProduto As DAORecordset
    Dim glfOperacaoRegistro As String
    Dim glfAlteraProduto As Boolean
    Dim glfNovoPPA As Boolean
    Dim glfPrimeiraVez As Boolean
    Dim glfStatusPPA As String
    Dim glfSufixoView As String

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Me.InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is only released on an explicit dispose, and only when the designer
            ' actually created one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form's cleanup still runs if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
