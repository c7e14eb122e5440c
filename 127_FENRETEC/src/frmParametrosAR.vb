' Designer-generated half of a Windows Forms parameter screen: it declares the labels, masked text
' boxes, buttons, tab page and grid columns that the designer builds. It also creates a
' boletim-field DAO, a table-field DAO and a cryptography helper for each form instance. The
' constructor must call InitializeComponent before any control is used, and Dispose releases the
' designer's component container before the base form tears itself down.
Imports System.IO
Imports JALTENOR.AR.DAL
Imports JALTENOR.AR.DAL.DAOs
Imports JALTENOR.AR.DAL.DTOs
Imports JALTENOR.AR.Repositorio
Imports JALTENOR.AR.Aplicacao
Imports Torravo.AdmDados.Common
Imports sulibrary
Imports JALTENOR.AR.Dominio
Imports SUControls
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmParametrosAR
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the class attach to these controls; assigning a
    ''' new control to one of these fields moves the handlers onto the new instance.
    ''' </summary>
    Friend WithEvents lblFracaoIdeal As System.Windows.Forms.Label
    Friend WithEvents mskEnviaCadastro As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblDescEnviaCadastro As System.Windows.Forms.Label
    Friend WithEvents lblEnviaCadastro As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents mskLogradouro As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblDescLogradouro As System.Windows.Forms.Label
    Friend WithEvents lblLogradouro As System.Windows.Forms.Label
    Friend WithEvents mskBairro As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblDescBairro As System.Windows.Forms.Label
    Friend WithEvents lblBairro As System.Windows.Forms.Label
    Friend WithEvents mskComplementoEndereco As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblDescComplementoEndereco As System.Windows.Forms.Label
    Friend WithEvents lblComplementoEndereco As System.Windows.Forms.Label
    Friend WithEvents mskNumeroImovel As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblDescNumeroImovel As System.Windows.Forms.Label
    Friend WithEvents lblNumeroImovel As System.Windows.Forms.Label
    Friend WithEvents CODIGO_TABELA_CAMPO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DESCRICAO_TABELA_CAMPO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CODIGO_TCE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents dgvTarifas As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' A DataGridViewButtonColumn has no click event of its own, so clicks in this column arrive
    ''' through the dgvTarifas grid's cell events.
    ''' </summary>
    Friend WithEvents Excluir As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnConsultaTipoCadTrib As Windows.Forms.Button

    ''' <summary>
    ''' Dim at class level declares a private field, and it stays Nothing until code assigns it.
    ''' </summary>
    Dim _campoboletim As JALTENOR.AR.DAL.DTOs.CampoBoletim
    ''' <summary>
    ''' Because these fields have no As clause, they are typed Object and every member call on them
    ''' is resolved late, at run time.
    ''' </summary>
    Private dadosCampoBoletim = New JALTENOR.AR.DAL.CampoBoletimDAO
    ''' <summary>
    ''' Field initializers run before the constructor body, so these objects exist before
    ''' InitializeComponent builds the controls.
    ''' </summary>
    Private cripto = New JALTENOR.AR.Aplicacao.Criptografia("")
    Private dadosTabelaCampoBoletim = New JALTENOR.AR.DAL.TabelaDeCampoDAO

    ''' <summary>
    ''' InitializeComponent has to run first, or every control field is still Nothing when event
    ''' handlers or later code reach it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the components
        ' throws.
        Try
            ' When disposing is False, the call comes from finalization, and managed objects such
            ' as the container must not be touched then.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
