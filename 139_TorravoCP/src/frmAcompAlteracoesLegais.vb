' Designer half of a partial form class that declares the form's tab pages, frames, labels, grids
' and panels, plus the constants and form-level fields the rest of the class works with.
' InitializeComponents sets the base flag ObjectIsInitializing, runs InitializeComponent to create
' the controls, and then wraps the numbered controls into VB6ControlArray groups. Members are
' added in their listed order, which does not follow the numeric suffixes: the lblGeral list
' begins with lblGeral_008, and the SSPanel6 list ends with SSPanel6_000. The flag is cleared only
' after all three groups are built.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary
Imports GARMETIX.Financeira.PL.Dominio

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmAcompAlteracoesLegais
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Runs the base cleanup in Finally, so the form is still released if disposing the component
    ''' container throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The components container is disposed only when disposing is True, and only if the
            ' designer created it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These three group fields stay Nothing until InitializeComponents has built them from the
    ''' individual controls declared below, so nothing may use them before then.
    ''' </summary>
    Public lblGeral As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public trgTotaisAlteracaoLegal As VBLibrary.VB6ControlArray(Of SUControls.SUGrid)
    Public SSPanel6 As VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)
    Friend WithEvents SSTabAlteracaoLegal_TabPage0 As System.Windows.Forms.TabPage
    Friend WithEvents fraOutrasInformacoes As SUControls.SUFrame
    Public WithEvents lblGeral_008 As SUControls.SULabel
    Friend WithEvents lblAnoVigencia As SUControls.SULabel
    Friend WithEvents lblDataUltimoProcesso As SUControls.SULabel
    Public WithEvents lblGeral_007 As SUControls.SULabel
    Public WithEvents lblGeral_006 As SUControls.SULabel
    Friend WithEvents lblPossuiEmendas As SUControls.SULabel
    Friend WithEvents lblDataAlteracao As SUControls.SULabel
    Public WithEvents lblGeral_004 As SUControls.SULabel
    Friend WithEvents fraDescricaoAlteracaoLegal As SUControls.SUFrame
    Friend WithEvents lblDescricao As SUControls.SULabel
    Friend WithEvents fraFundamentoLegalLDO As SUControls.SUFrame
    Friend WithEvents fraLDO2 As SUControls.SUFrame
    Public WithEvents lblGeral_009 As SUControls.SULabel
    Friend WithEvents lblAnoLDO2 As SUControls.SULabel
    Friend WithEvents lblFLLDO2 As SUControls.SULabel
    Public WithEvents lblGeral_010 As SUControls.SULabel
    Friend WithEvents lblTipoFLLDO2 As SUControls.SULabel
    Public WithEvents lblGeral_011 As SUControls.SULabel
    Friend WithEvents fraLDO1 As SUControls.SUFrame
    Public WithEvents lblGeral_003 As SUControls.SULabel
    Friend WithEvents lblTipoFLLDO As SUControls.SULabel
    Public WithEvents lblGeral_005 As SUControls.SULabel
    Friend WithEvents lblFLLDO As SUControls.SULabel
    Friend WithEvents lblAnoLDO As SUControls.SULabel
    Public WithEvents lblGeral_001 As SUControls.SULabel
    Friend WithEvents fraFundamentoLegalPPA As SUControls.SUFrame
    Public WithEvents lblGeral_002 As SUControls.SULabel
    Friend WithEvents lblTipoFLPPA As SUControls.SULabel
    Public WithEvents lblGeral_000 As SUControls.SULabel
    Friend WithEvents lblFLPPA As SUControls.SULabel
    Friend WithEvents SSTabAlteracaoLegal_TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents fraDescricaoHistorico As SUControls.SUFrame
    Friend WithEvents SSTabAlteracaoLegal_TabPage2 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' The four totals grids are collected into trgTotaisAlteracaoLegal in suffix order, 000
    ''' through 003.
    ''' </summary>
    Public WithEvents trgTotaisAlteracaoLegal_000 As SUControls.SUGrid
    Public WithEvents trgTotaisAlteracaoLegal_001 As SUControls.SUGrid
    Public WithEvents SSPanel6_001 As SUControls.SUSSPanel
    Public WithEvents trgTotaisAlteracaoLegal_002 As SUControls.SUGrid
    Public WithEvents trgTotaisAlteracaoLegal_003 As SUControls.SUGrid
    Public WithEvents SSPanel6_002 As SUControls.SUSSPanel
    Friend WithEvents SSPanel7 As SUControls.SUSSPanel
    Public WithEvents SSPanel6_000 As SUControls.SUSSPanel

#Region "Declarações de Constantes"

    ''' <summary>
    ''' These numeric codes are spaced apart: 100 for delete, 210 for approve/update, and 300–320
    ''' for the consistency checks.
    ''' </summary>
    Private Const PRC_DADOS_EXCLUIR As Short = 100
    Private Const PRC_DADOS_APROVAR_ATUALIZAR As Short = 210
    Private Const PRC_DADOS_CONSISTIR As Short = 300
    Private Const PRC_DADOS_CONSISTIR_MOVIMENTO As Short = 310
    Private Const PRC_DADOS_CONSISTIR_APROVACAO As Short = 320
#End Region
#Region "Declarações de constantes PL"

    ''' <summary>
    ''' Action texts are kept exactly as written, including accents and spacing, such as "Verifica
    ''' não Conformidades".
    ''' </summary>
    Private Const ACAO_AL_EXCLUI As String = "Exclui"
    Private Const ACAO_AL_CONSULTA As String = "Consulta"
    Private Const ACAO_AL_PROPRIEDADES As String = "Propriedades"
    Private Const ACAO_AL_ENVIA_LEGISLATIVO As String = "Envia ao Legislativo"
    Private Const ACAO_AL_APROVA As String = "Aprova"
    Private Const ACAO_AL_ARQUIVA As String = "Arquiva"
    Private Const ACAO_AL_CONCLUI As String = "Conclui"
    Private Const ACAO_AL_REABRE As String = "Reabre"
    Private Const ACAO_AL_REVISA As String = "Revisa"
    Private Const ACAO_AL_VERIFICA_INCONSISTENCIAS As String = "Verifica não Conformidades"
    Private Const ACAO_AL_ALTERAFUNDAMENTOLEGAL As String = "Alteração do Fundamento Legal"

#End Region

#Region "Declarações de variáveis"

    ''' <summary>
    ''' These recordsets are declared here but never opened in this part of the class.
    ''' </summary>
    Dim snpDadosAlteracoes As DAORecordset
    Dim snpDadosHistoricoAlteracoes As DAORecordset


    ' Dt.Emenda da Alteração Legal
    Dim glfdtAlteracao As Date

    '**** PL ****
    Dim glfinFimProcesso As Boolean

    '**** P.L. ****
    Dim glfAtualizarDados As Boolean
    ''' <summary>
    ''' A Short that holds a selector value. TP_PPA (1) and TP_LDO (2) below are also Short.
    ''' </summary>
    Dim glfPPALDOSelecionado As Short
    Dim glfNodeTodos As VB6Node
    ''' <summary>
    ''' Declared without bounds, so it stays Nothing until it is sized with ReDim.
    ''' </summary>
    Dim glfNodesList() As VB6Node

    Dim glfNrAlteracao As Integer
    Dim glfIdFundamentoLDO As Integer
    Dim glfIdFundamentoPPA As Integer
    Dim glfMsgNaoConformidade As String
    Dim glfChaveFundamentoLDO As Integer
    Dim glfChaveFundamentoPPA As Integer
    Dim glfChaveFundamentoLDO2 As Integer

    ''' <summary>
    ''' The PPA and LDO total arrays are unsized, like glfNodesList, and need ReDim before any
    ''' element is used.
    ''' </summary>
    Dim glfvlTotalAlteracaoLegalPPA() As typValores
    Dim glfvlTotalAcumuladoPPA() As typValores

    Dim glfvlTotalAlteracaoLegalLDO() As typValores
    Dim glfvlTotalAcumuladoLDO() As typValores

    ''' <summary>
    ''' Declared as Object, so whatever is assigned to it is late-bound.
    ''' </summary>
    Dim glfLinha As Object
    Dim glfColuna As Short

    Dim glfNrFundamentoLDO2 As String
    Dim glfIdTipoFundamentoLDO2 As Short

    ''' <summary>
    ''' Four separate Short year fields, each holding one year value.
    ''' </summary>
    Dim glfdtAno1 As Short
    Dim glfdtAno2 As Short
    Dim glfdtAno3 As Short
    Dim glfdtAno4 As Short

#End Region

    ''' <summary>
    ''' The receipt type is 0, the deduction subtypes take 1 through 7, and the general deduction
    ''' code 99 lies outside that range.
    ''' </summary>
    Const TIPO_RECEITA As Short = 0

    Const TIPO_DEDUCAO_RENUNCIA As Short = 1
    Const TIPO_DEDUCAO_RESTITUICAO As Short = 2
    Const TIPO_DEDUCAO_DESCONTOS As Short = 3
    Const TIPO_DEDUCAO_FUNDEB As Short = 4
    Const TIPO_DEDUCAO_COMPENSACOES As Short = 5
    Const TIPO_DEDUCAO_RETIFICACOES As Short = 6
    Const TIPO_DEDUCAO_OUTRAS As Short = 7

    Const TIPO_DEDUCAO As Short = 99

    Const TP_PPA As Short = 1
    Const TP_LDO As Short = 2

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        lblGeral = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblGeral_008, lblGeral_007, lblGeral_006, lblGeral_004, lblGeral_009, lblGeral_010, lblGeral_011, lblGeral_003, lblGeral_005, lblGeral_001, lblGeral_002, lblGeral_000})
        trgTotaisAlteracaoLegal = New VBLibrary.VB6ControlArray(Of SUControls.SUGrid)(New SUControls.SUGrid() {trgTotaisAlteracaoLegal_000, trgTotaisAlteracaoLegal_001, trgTotaisAlteracaoLegal_002, trgTotaisAlteracaoLegal_003})
        SSPanel6 = New VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {SSPanel6_001, SSPanel6_002, SSPanel6_000})
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
