' Builds and tears down this form. The constructor runs the designer's InitializeComponent with
' the base class's ObjectIsInitializing flag raised. Dispose releases the designer's component
' container and then hands off to the base form. The file also declares the form-level fields that
' the class's other members share: search context, the current document, amounts, dates and
' progress flags.
#Region "Imports"
Imports System.ComponentModel
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.DocumentoLiquidacao
Imports GARMETIX.Financeira.Dominio.Repositorios
Imports GARMETIX.Financeira.Dominio.TabelasAuxiliares
Imports SULibrary
Imports SUControls
Imports VBLibrary

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDocumentoLiquidacao
    Inherits SUForm
    Implements IPesquisaOpenForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These fields hold state across the form's event handlers, so a value set in one handler is
    ''' what later handlers read.
    ''' </summary>
    Dim glfPesquisa As clsPesquisa
    Dim glfShowByPesquisa As Boolean
    Dim glfArgs As Object
    Dim glfRefreshPesquisa As Boolean
    Dim glfDoctoLiquidacao As clsDoctoLiquidacao
    Dim glfTipoLiquidacao As TipoLiquidacaoEnum
    Dim glfTipoLiquidacaoSet As TipoLiquidacaoEnum
    Dim glfOperacaoLiquidacaoSet As TipoOperacaoLiquidacao
    Dim glfOperacaoLiquidacao As TipoOperacaoLiquidacao
    Dim glfRestosAnosAnteriores As Boolean
    Dim glfValorPago As Decimal
    Dim glfnrEmpenho As String = ""
    Dim glfSequenciaSubEmpenho As Short
    Dim glfAnoEmpenho As Short
    Dim glfdtPagamento As Date
    Dim glfUGArgumento As Short
    Dim glfSequenciaSistema As Integer
    Dim glfNrAjusteLiquidacaoPrestacaoContas As Integer
    Dim glfNrSequencia As Integer
    Dim glfModalidadeAplicacao As Short
    Dim glfElementoDespesa As Short
    Dim glfVlLiquidacao As Decimal
    Dim glfDtAnoLiquidacao As Short
    Dim glfCdOrgaoRestos As Integer
    Dim glfCdUnidadeRestos As Integer
    Dim glfinMovimentoRestos As Boolean
    Dim glfSelecionouLiquidacao As Boolean
    Dim glfClickButtonConsultaDocumento As Boolean
    Dim glfvlEmpenhado As Decimal
    Dim glfvlPago As Decimal
    Dim glfVlAnterior As Decimal
    Dim glfVlComprovadoAnterior As Decimal
    Dim glfVlAComprovar As Decimal
    Dim snpMovimento As DAORecordset
    Dim snpMovimentoLiquidacao As DAORecordset
    Dim glfVlLiquidado As Decimal
    Dim glfTotalComprovado As Decimal
    Dim glfVlComprometidoSubtrai As Decimal
    Dim glfCdDespesa As Integer
    Dim glfCdDespesaSecundaria As Integer
    Dim glfTemSubempenho As Boolean
    Dim glfSelecionouSubEmpenho As Boolean
    Dim glfGravouDocumento As Boolean
    Dim glfExisteDoctoAjuste As Boolean
    Dim glfNivelRetorno
    Dim glfDtEmissaoEmpenho As Date
    Dim glfNrSeqLiquidacaoPrestacao As Integer
    Dim glfIsEstornoLiqPrestacao As Boolean

    ''' <summary>
    ''' These captions are compared or shown by name, so changing their text changes every place
    ''' that matches on it.
    ''' </summary>
    Const SELECIONA_ANEXO As String = "Seleciona Anexo"
    Const VISUALIZA_ANEXO As String = "Visualiza Anexo"
    Const EXCLUI_ANEXO As String = "Exclui Anexo"

    Dim locPeloMenu As Short
    Dim locTotalComprovado As Decimal
    Dim locTemSubempenho As Short
    Dim locSelecionouSubEmpenho As Boolean
    Dim locGravouDocumento As Boolean
    Dim locvlLiquidacao As Decimal
    Dim locdtAnoLiquidacao As Short
    Dim locSelecionouLiquidacao As Short
    Dim locinMovimentoRestos As Boolean
    ''' <summary>
    ''' Field initializers run before the constructor body, so the service and view model already
    ''' exist when InitializeComponents runs.
    ''' </summary>
    Dim glfDocumentoLiquidacaoServico As DocumentoLiquidacaoServico = New DocumentoLiquidacaoServico(False)
    Dim glfDocumentoLiquidacaoViewmodel As DocumentoLiquidacaoViewModel = New DocumentoLiquidacaoViewModel()
    Dim glfIdDocumentoLiquidacao As Double
    Dim glfNrEstorno As Integer

    Private glfIDNotaSelecionada As Integer
    Private WithEvents glfGrupoUnidadeGestora As PesquisaUnidadeGestora

    ''' <summary>
    ''' The constructor delegates to the overridable InitializeComponents, so the base class's
    ''' initialization hook and the constructor follow the same path.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form's Dispose still runs if disposing the
        ' component container throws.
        Try
            ' Managed components are released only on an explicit Dispose (disposing True), not on
            ' the finalizer path. The Nothing check covers the case where the designer created no
            ' container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
