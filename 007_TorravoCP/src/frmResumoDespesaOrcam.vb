Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms
Imports SUControls
Imports VBLibrary

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.PL.Dominio
Imports CP.ExportadorStimulsoft
Imports JALVIVIK.Xbrl.App
Imports JALVIVIK.Xbrl.Importador
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports CP.Base._Enum

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmResumoDespesaOrcam

    Inherits SUForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Built in InitializeComponents only after InitializeComponent, because the option buttons are
    ''' Nothing before then. They are listed in reverse order, so the first element is optOpcao_005
    ''' and the last is optOpcao_001, and any lookup by index must follow that order.
    ''' </summary>
    Public optOpcao As VB6ControlArray(Of SUControls.SUOptionButton)
    Public WithEvents optOpcao_005 As SUControls.SUOptionButton
    Public WithEvents optOpcao_004 As SUControls.SUOptionButton
    Public WithEvents optOpcao_003 As SUControls.SUOptionButton
    Public WithEvents optOpcao_002 As SUControls.SUOptionButton
    Public WithEvents optOpcao_001 As SUControls.SUOptionButton

#Region " Vari?veis Locais "

    Private snpRelatorio As VBLibrary.DAORecordset
    Private snpDespesa As VBLibrary.DAORecordset
    Private snpMovimento As VBLibrary.DAORecordset
    Private snpCatEconomica As VBLibrary.DAORecordset
    Private snpResumo As VBLibrary.DAORecordset
    Private snpResumoAplicacao As VBLibrary.DAORecordset

    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    Private locTypFonteRecurso() As typFonteRecurso

    Private locSQL As String = "" ' Comando SQL

    Private locCompl As String = ""  ' Comando SQL - complemento

    Private locInFonteRecurso As String = ""  ' IN complemento com os c?digos da fonte de recurso

    Private locInAplicacao As String = "" ' IN complemento com os c?digos da aplica??o

    Private locQtdeFonte As Int16 '  Quantidade de fontes de Recurso definidas

    Private glfMascara As String = ""

    ''' <summary>
    ''' Amounts are Decimal so sums of currency values keep exact cents, where Double would add
    ''' binary rounding error.
    ''' </summary>
    Private locVlOrcado, locVlSuplementado, locVlReducao, locvlReservado, locvlCredito, locvlDisponivel As Decimal
    Private locVlEmpenhadoAno, locvlEmpenhadoMes, locVlAnuladoMes, locVlAnuladoAno, locVlLiquidadoAno, locVlLiquidadoMes As Decimal
    Private locVlReversao, locvlPagoAno, locvlPagoMes, locvlAEfetuar, locVlAPagar As Decimal
    Private locVlCalculo As Decimal
    Private locReversao, locEmpenhadoMes, locPagoMes, locLiquidadoMes As Decimal

    ''' <summary>
    ''' Visual Basic takes 16 as the upper bound, so this array holds 17 values, indexed 0 to 16.
    ''' </summary>
    Private locValores(16) As Decimal

    Private locvlOrcadoSub, locvlSuplementadoSub, locvlReducaoSub, locvlReservadoSub, locvlCreditoSub As Decimal
    Private locvlAnuladoAnoSub, locvlDisponivelSub As Decimal
    Private locvlEmpenhadoAnoSub, locvlEmpenhadoMesSub, locvlLiquidadoAnoSub As Decimal
    Private locvlLiquidadoMesSub, locvlPagoAnoSub, locvlPagoMesSub, locvlAEfetuarSub As Decimal
    Private locvlAPagarSub As Decimal

    Private locCatEconomica As String = ""

    Private locCatEconomicaAnt As String = ""


    Private locAplicacao As String = ""

    Private locTodos As String = ""

    Private locCategoria As String = ""

    ''' <summary>
    ''' Int16 tops out at 32767; counting past it raises an OverflowException under the default
    ''' integer overflow checks.
    ''' </summary>
    Private locContador As Int16 '  Contador para controle do valores acumulados

    Private locidCatDespesa As Int16 '  C?digo da Categoria de Despesa (Obs.: A partir da reformula??o essa informa??o ? obtida a partir do banco de dados)

    Private locDescricao As String = "" '  Descri??o da Conta (Obs.: A partir da reformula??o essa informa??o ? obtida a partir do banco de dados)

    Private locChavePrev As Object

    Private locTemSubNiveis As Int16 ' Quantidade de subniveis existentes a partir do n?vel selecionado

    Private PorFonteRecurso As Short '  Inclus?o por fonte de recurso (Sim = 1, N?o = 0)

    Private locFonteRecurso As Integer '  Fonte de Recurso que est? sendo processada

    Private locTodasFonteRecurso As Integer '  Fonte de Recurso que est? sendo processada

    Private locContadorFonte As Int16

    Private locQuebroufonte As Int16

    Private locNivelRetorno As Int16 '  n?vel para o qual deve ser retornado, a partir de uma quebra de p?gina

    Private locTodosCodigoAplicacao As Integer

    Private PorCodigoAplicacao As Short '  Inclus?o por c?digo da aplica??o (Sim = 1, N?o = 0)

    Private AplicacaoAnterior As Integer '  Fonte de Recurso que est? sendo processada

    Private locContadorAplicacao As Int16

    Private locQuebrouAplicacao As Int16

    Private locvlAplicOrcado As Decimal

    Private locvlAplicSuplementado As Decimal

    Private locvlAplicReducao As Decimal

    Private locvlAplicReservado As Decimal

    Private locvlAplicCredito As Decimal

    Private locvlAplicDisponivel As Decimal

    Private locvlAplicEmpenhadoAno As Decimal

    Private locvlAplicEmpenhadoMes As Decimal

    Private locvlAplicAnulado As Decimal

    Private locvlAplicAnuladoAno As Decimal

    Private locvlAplicLiquidadoAno As Decimal

    Private locvlAplicLiquidadoMes As Decimal

    Private locvlAplicReversao As Decimal

    Private locvlAplicPagoAno As Decimal

    Private locvlAplicPagoMes As Decimal

    Private locvlAplicAEfetuar As Decimal

    Private locvlAplicAPagar As Decimal

    Private locExercicio As String = "" '  Exerc?cio para o qual ser? emitido o demonstrativo

    Private locLinha As String = ""


#End Region

    'VARIAVEIS DE CONTROLE DE DATAS
    Const Dia As String = "312831303130313130313031"

    'VARIAVEIS DE CONTROLE DE DATAS
    Private locdtInicial As Date
    Private locdtFinal As Date

    'VARIAVEIS DE PROPRIEDADES DO SRF
    Private loccdRelatorio As Short

    Private locdsTitulo1 As String = ""
    Private locdsTitulo2 As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are disposed only on an explicit Dispose call; when disposing is
            ' False during finalization, they may already have been collected.
            If disposing Then
                ' components is declared without New, so it stays Nothing unless
                ' InitializeComponent assigns it.
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        ' Nota: o procedimento a seguir ? exigido pelo Windows Form Designer
        ' Pode ser modificado usando o Windows Form Designer.
        ' N?o o modifique usando o editor de c?digo.
        InitializeComponent()
        Me.optOpcao = New VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {Me.optOpcao_005, Me.optOpcao_004, Me.optOpcao_003, Me.optOpcao_002, Me.optOpcao_001})
        Me.ObjectIsInitializing = False
    End Sub

End Class
