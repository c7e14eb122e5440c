#Region "Imports"

Imports System.Math
Imports FluentValidation.Validators
Imports GARMETIX.Framework.PL.Win
Imports GARMETIX.Framework.PL.Win.Controls
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.VG.PPA.Dominio
Imports GARMETIX.Financeira.Aplicacao.Services

#End Region
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmProgResumidoPPA
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' This array is filled in InitializeComponents after InitializeComponent, and is Nothing
    ''' before that. Index 0 is optConsiderarDados_000 and index 1 is _001.
    ''' </summary>
    Public optConsiderarDados As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    ''' <summary>
    ''' The indices do not follow the name suffixes. Index 0 is
    ''' optPosicaoInicialEspecificaAtual_001, index 1 is _002 and index 2 is _000, so code that
    ''' picks a button by index must use this order.
    ''' </summary>
    Public optPosicaoInicialEspecificaAtual As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    ''' <summary>
    ''' Index 6 is ComboAgrup_008 and index 8 is ComboAgrup_006, while indices 0 to 5 and 7 match
    ''' their suffixes. A loop over ComboAgrup therefore visits the grouping levels in this array
    ''' order.
    ''' </summary>
    Public ComboAgrup As VBLibrary.VB6ControlArray(Of SUControls.SUComboBox)

#Region "Declarações de variáveis"

    ''' <summary>
    ''' Until it is assigned, this holds the Date default of 1/1/0001 00:00, which any comparison
    ''' treats as a real date.
    ''' </summary>
    Private locdtReferencia As Date
    Private snpRelatorio As VBLibrary.DAORecordset 'Contém o agrupamento do relatório
    Private locRelatorioContainer As SULibrary.clsContainer
    Private locParametro As String 'String que contém o parâmetro descritivo que será impresso no cabeçalho, servindo de critério
    Private locTotalPrograma As Decimal 'Total dos valores por programa

    'Declarações para exportar planilha
    Private locLinhaAtualXLS As Int16 ' Linha atual no excel
    ''Declarações para exportar planilha

    ''Variável criadas para receber os anos dos exercicios do período do PPA
    Private glfdtAno1 As Int16
    Private glfdtAno2 As Int16
    Private glfdtAno3 As Int16
    Private glfdtAno4 As Int16

    Private glfLinhaXLS As Integer  'guarda a ultima linha gerada no XLS para marcar o grafico
    ''' <summary>
    ''' In VB.NET the single As Decimal applies to all five names on this line, so each total is
    ''' Decimal and starts at 0.
    ''' </summary>
    Private glfTotalPPA, glfTotalAno1, glfTotalAno2, glfTotalAno3, glfTotalAno4 As Decimal

    Private locColunaFinal As Int16
    ''' <summary>
    ''' Int16 holds at most 32767 pages.
    ''' </summary>
    Private locNmroPagina As Int16

    Private snpConfiguracaoRelatorio As VBLibrary.DAORecordset
    Private Const loccdRelatorio As Int16 = 722

    Private locnrSaltoLinhas As Int16
    Private locdsComentario1 As String
    Private locdsComentario2 As String
    Private locdsComentario3 As String
    Private locidImprimeRodape As String

    Private locNrMargemSuperior As Int16
    Private locNrMargemEsquerda As Int16


    'Variáveis de agrupamento de grupo de despesa e unidade do orçamento.- Classe objPPAGrupoUnidadeGestora
    Private glfDtInicio As Int16 ' Data de inicio do PPA
    Private clsPPAGrupoUnidadeGestora As objPPAGrupoUnidadeGestora

    'Fim variáveis de agrupamento de grupo de despesa e unidade do orçamento.

    'Variáveis de agrupamento de grupo de despesa e unidade do orçamento.- Não foi usada a classe objPPAGrupoUnidadeGestora porque neste relatorio podem ser selecionadas classes e natureza de despesas
    Private locAgrupamento() As typAgrupamentoDespesaPPA
    Private locIndentacao As String
    Private locStrGroupby As String 'Agrupamento
    Private locStrOrderby As String 'Ordenação
    Private locCamposSelect As String

    Private locSelecionouNatureza As Boolean
    Private locSelecionouFonte As Boolean
    Private locSelecionouAcao As Boolean

    Private locExibirValoresOrigem As Boolean
    Private locIndice As Int16
    Private locColunas As Int16

    Private locCheckouImprimeLDO As Boolean
    Private locImprimiuFiltros As Boolean

    'Fim variáveis de agrupamento de grupo de despesa e unidade do orçamento.

    'Variáveis para criação do dataReference

    Private glfChavePrimariaPPA As Int16
    Private glfdtInicioPPA As Int16
    Private glfdtFinalPPA As Int16
    Private glfVersaoPPA As Int16
    Private glfVersaoLDO As Integer
    Private glfBuscaVersao As Integer

    Private snpPPA As VBLibrary.DAORecordset
    Private objFiltro As clsFiltro
    Private objFiltroRegistro As clsFiltroRegistro

    'Para saber se foi filtrado por uma natureza determinda
    Private locPossuiNaturezaFiltro As Boolean

    'Para saber se será exibido o campo Desdobramento de Natureza de deespesa
    Private locNivelMaisAnalitico As Int16 'Nivel maximo para verificar se é ou não utilizado desdobramentos de natureza de despesa
    Private locLimpou As Boolean
    ' Chamado: 108022 - 14/08/2018
    Private glfinFimProcesso As Boolean ' a princípio deve ser Null

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optConsiderarDados = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optConsiderarDados_000, optConsiderarDados_001})
        optPosicaoInicialEspecificaAtual = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optPosicaoInicialEspecificaAtual_001, optPosicaoInicialEspecificaAtual_002, optPosicaoInicialEspecificaAtual_000})
        ComboAgrup = New VBLibrary.VB6ControlArray(Of SUControls.SUComboBox)(New SUControls.SUComboBox() {ComboAgrup_000, ComboAgrup_001, ComboAgrup_002, ComboAgrup_003, ComboAgrup_004, ComboAgrup_005, ComboAgrup_008, ComboAgrup_007, ComboAgrup_006})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base form release its own resources even when disposing the
        ' components throws.
        Try
            ' When disposing is False the call comes from finalization, where other managed
            ' objects must not be touched. components stays Nothing when the designer created no
            ' component that needs it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
