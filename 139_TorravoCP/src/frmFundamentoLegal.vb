' Holds the designer-side declarations of a form class, plus the state it carries: recordsets,
' view models, service objects, two event-raising grid wrappers and several flags. During
' initialization, the designer's InitializeComponent call runs with the base class's
' ObjectIsInitializing flag set to True, and the flag goes back to False afterwards. Disposal
' releases the designer's component container first and then passes control to the base form's
' Dispose.
Imports SULibrary
Imports SUControls.Controles
Imports SUControls
Imports CP.Geral
Imports VBLibrary.TypesProcedures
Imports VBLibrary.DAORecordset
Imports GARMETIX.Financeira.Utils.ExtensionMethods
Imports VBLibrary.Geral.ExtensionMethods
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils.Enumeradores
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports AplicacaoCoreGarmeTix.Financeira

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmFundamentoLegal
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabFundamentoLegalPagina3 As System.Windows.Forms.TabPage
    Friend WithEvents TabAstDC_Prox As SUControls.SUTabAssist

    ''' <summary>
    ''' Declared Shared, so one value is kept for the whole class and is seen by every open instance
    ''' of this form, unlike the per-instance flags below.
    ''' </summary>
    Private Shared glfEmExecucao As Boolean

    Private glfFecharForm As Boolean
    Private snpFundamentoLegal As VBLibrary.DAORecordset
    Private snpRelatorio As VBLibrary.DAORecordset
    Private snpEmenta As VBLibrary.DAORecordset
    Private glfErroValidacaoDtCriacao As Boolean

    'Tratamento para evitar que o formulario seja carregado duas vezes
    Private glfPrimeiraVez As Short

    Private glfBotaoConsultaFundamento As Boolean
    Private glfNrfundamento As String
    Private glfcdEmenta As String
    Private glfidFundamentoLegal As Integer
    Private glfdtCriacao As Date
    Private glfArquivoSelecionado As String
    Private glfUnidadeGestora As String
    Private glfDataPublFundamentoLegal As Date
    Private glfConsultandoFundamento As Boolean
    Private glfListaUnidadeGestora As ICollection(Of UnidadeGestoraViewModel)
    Private glfEmentaModel As EmentaViewModel
    Private glfFundamentoLegalModel As FundamentoLegalViewModel
    Private glfUnidadeGestoraModel As UnidadeGestoraViewModel
    Private glfUnidadeGestoraVinculadaModel As UnidadeGestoraViewModel
    Private glfTextoJuridicoModel As TextoJuridicoViewModel
    Private glfScOrcamentoTceViewModel As ScOrcamentoTceViewModel
    Private glfTextoJuridicoPublicidadeModel As List(Of TextoJuridicoPublicidadeViewModel)
    ''' <summary>
    ''' This list and the one above have the same element type but are held as two separate fields,
    ''' so each can be replaced on its own.
    ''' </summary>
    Private glfTextoJuridicoPublicidadeOriginalModel As List(Of TextoJuridicoPublicidadeViewModel)
    Private glfTextoJuridicoArquivoModel As List(Of TextoJuridicoArquivoViewModel)
    Private glfTextoJuridicoArquivoOriginalModel As List(Of TextoJuridicoArquivoViewModel)
    Private glfEmentaServico As GARMETIX.Financeira.PL.Aplicacao.EmentaServico
    Private glfFundamentoServico As FundamentoLegalServico
    Private glfTextoJuridicoServico As TextoJuridicoServico
    Private glfTextoJuridicoPublicidadeServico As TextoJuridicoPublicidadeServico
    Private glfTextoJuridicoArquivoServico As TextoJuridicoArquivoServico
    Private glfScOrcamentoTceServico As ScOrcamentoTCeServico
    Private glfMovimentoServico As MovimentoServico
    Private glfUnidadeGestoraservico As GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico

    Private glfStatusProcesso As Short
    Private glfPreenchendoCamposTela As Boolean
    ''' <summary>
    ''' Because the field is WithEvents, assigning a new clsGridData object moves any Handles-clause
    ''' handlers from the old object to the new one, and setting it to Nothing detaches them.
    ''' </summary>
    Dim WithEvents glfGridPublicidade As clsGridData
    Dim WithEvents glfGridArquivo As clsGridData

    'IMPLEMENTAÇÃO DE CONSTANTE 
    Const BOTAO_RELACIONAMENTO_UGS As String = "Relacionamento de Unidades Gestoras"

    ''' <summary>
    ''' Also WithEvents, so the same reattachment of handlers happens whenever this field is
    ''' reassigned.
    ''' </summary>
    Private WithEvents glfFundamentoLegalCamposPadrao As FundamentoLegalPadraoCamposTela

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Dispose still runs even if disposing the component
        ' container throws.
        Try
            ' components stays Nothing when the designer created no components. When disposing is
            ' False, the managed container is left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
