' Declares the per-instance state of a partial form class and how it is constructed. Creating the
' form runs InitializeComponents, which sets the base class's ObjectIsInitializing flag while
' InitializeComponent builds the controls, then clears it.
Option Explicit On

Imports SULibrary

Partial Public Class frmDetalhamentoContaCorrenteTCE

    ''' <summary>
    ''' Created together with the form, so it is never Nothing. glfCampoValor below starts as
    ''' Nothing until something assigns it.
    ''' </summary>
    Private glfDadosFormulario As New clsContainer

    Private glfCampoValor As clsContainer

    'usada para saber se pode gravar ou nao uma alteracao no form 
    Private glfGravaAlteracoes As Boolean

    'container para conter os elementos de conta Corrente
    Private glfElementosCC As New clsContainer

    Private glfMovimentosCC As New clsContainer

    Private glfLancamentoContabil As New clsContainer

    Private glfParametrosMovimento As clsParametrosPL

    ''' <summary>
    ''' The mask strings start as "" rather than Nothing, so each holds a usable string value before
    ''' it is first assigned.
    ''' </summary>
    Private glfMascaraFonteRecurso As String = ""

    Private glfMascaraAplicacao As String = ""

    Private glfNaturezaReceita As clsNaturezaReceita

    Private glfNaturezaDespesa As clsNaturezaDespesa

    Private glfIdUsaSubProjeto As Boolean

    Private glfMascaraProjetoAtividade As String = ""

    Private glfGruposDespesa As clsContainer

    Private glfTipoDotacao As clsContainer
    Private glfGridDataIdentificador As clsGridData
    Private glfElementoOriginal As Boolean

    Private glfVlSaldoImplantacao As Decimal

    Private glfidPrimeiraVez As Boolean

    Private glfCarregandoDadosRefaz As Boolean

    Private glfNovoItem As Boolean
    Private glfContainerAux As clsContainer

    Private glfcdBanco As Integer
    Private glfcdAgencia As String = ""
    Private glfcdOrgao As Short
    Private glfcdUnidade As Short
    Private glfAnoContrato As Integer
    Private glfNumeroContrato As String = ""
    Private glfAnoConvenio As Integer
    Private glfNumeroConvenio As String = ""
    Private glfcdNivelContabil As String = ""
    Private glfAgenciaViewModel As GARMETIX.Financeira.Aplicacao.AgenciaViewModel
    ''' <summary>
    ''' The service object is built when the form is constructed, with False passed to its
    ''' constructor.
    ''' </summary>
    Private glfAgenciaServico As New GARMETIX.Financeira.Aplicacao.AgenciaServico(False)

    ''' <summary>
    ''' Once construction returns, ObjectIsInitializing is back to False; it is True only while
    ''' InitializeComponent runs.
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

End Class
