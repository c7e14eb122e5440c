' Declares the controls and data fields of a Windows form for setting parameters of the rural
' registration type. The controls are a masked code box, masked boxes with paired labels for
' street, neighborhood, address complement and property number, grid columns, three buttons, and a
' group of three radio buttons for the ITBI market value. The constructor builds the controls,
' data access objects are created with each form instance, and Dispose releases the component
' container before the base form cleans up.
Imports JALTENOR.AR.DAL.DTOs
Imports JALTENOR.AR.DAL
Imports JALTENOR.AR.Aplicacao
Imports SULibrary
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmParametroTipoCadastroRural
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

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
    Friend WithEvents mskcdTipoCadastroRural As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblDescTipoCadastroRural As System.Windows.Forms.Label
    ''' <summary>
    ''' Radio buttons inside one GroupBox are mutually exclusive in WinForms, so at most one of the
    ''' three value options is checked at a time.
    ''' </summary>
    Friend WithEvents gbValorVenalITBI As System.Windows.Forms.GroupBox
    Friend WithEvents rbValorDeclarado As System.Windows.Forms.RadioButton
    Friend WithEvents rbValorApurado As System.Windows.Forms.RadioButton
    Friend WithEvents rbValorOriginal As System.Windows.Forms.RadioButton

    Private _campoboletim As CampoBoletim
    Private _tipocad As TipoCadastroTributo

    ''' <summary>
    ''' These fields have no As clause, so each is typed Object and calls made through them are
    ''' bound at run time.
    ''' </summary>
    Private dadosCampoBoletim = New CampoBoletimDAO
    Private dadosTipoCadastro = New TipoCadastroDAO()
    Private cripto = New Criptografia("")
    Private dadosTabelaCampoBoletim = New TabelaDeCampoDAO()

    Private tipoCadastroRuralAnterior As String = ""

    ''' <summary>
    ''' InitializeComponent has to run first so the WithEvents controls exist before any handler or
    ''' other code uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Form still releases its resources even if
        ' disposing the container throws.
        Try
            ' The container is freed only on an explicit Dispose call, because disposing is False
            ' during finalization and managed objects are then left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
