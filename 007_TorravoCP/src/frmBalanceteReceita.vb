' Declares the designer-generated part of a partial form class that inherits SUControls.SUForm,
' holding the class-wide state fields, the constructor and disposal. Construction runs New, then
' InitializeComponents, then InitializeComponent, with the base class's ObjectIsInitializing flag
' set to True only while InitializeComponent runs. The fields are mostly Decimal accumulators plus
' DAORecordset slots, strings and flags, kept at class level so every method of the class shares
' them instead of passing them along. Dispose releases the designer's component container and then
' always hands off to the base form.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Dados
Imports CP.ExportadorStimulsoft
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmBalanceteReceita
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Container for designer-created components. It stays Nothing if none were added, which is why
    ''' Dispose checks it before use.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Private Const glfSubtrai As Short = 4

    ''' <summary>
    ''' These recordsets are declared without New, so each stays Nothing until something assigns it,
    ''' and any member access before then throws NullReferenceException.
    ''' </summary>
    Private snpRelatorio As VBLibrary.DAORecordset
    Private snpAcumulado As VBLibrary.DAORecordset
    Private snpAcumuladoNoAno As VBLibrary.DAORecordset
    Private snpAcumuladoRedutora As VBLibrary.DAORecordset
    Private snpCategoria As VBLibrary.DAORecordset
    ''' <summary>
    ''' Unlike the recordsets, these two objects are built by field initializers, which VB runs
    ''' before the constructor body. They already exist when InitializeComponents runs.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    Private locPrevisao As New objPrevisaoOrcamento
    ''' <summary>
    ''' Starting these strings at "" instead of Nothing lets string members such as Length be called
    ''' before the first real assignment.
    ''' </summary>
    Private locLinha As String = ""
    Private locMesExtenso As String = ""
    Private locExercicio As String = ""
    ''' <summary>
    ''' Date fields default to Date.MinValue (1/1/0001) until they are assigned.
    ''' </summary>
    Private locDataInicial As Date
    Private locData As Date
    Private locTodasFonteRecurso As Integer
    Private locImprimeValores As Boolean
    Private locImprimiuAnalitica As Boolean
    Private PorFonteRecurso As Boolean
    Private locTodosCodigoAplicacao As Integer
    Private PorCodigoAplicacao As Boolean
    Private locCodigoAplicacao As Integer
    Private AplicacaoAnterior As Integer
    Private locQuebroufonte As Short
    Private locQuebrouAplicacao As Short

    Private locContaRedutora As Short
    Private locSubTotalPrevistoDeducao As Decimal
    Private locSubTotalNoDiaDeducao As Decimal
    Private locSubTotalNoMesDeducao As Decimal
    Private locSubTotalNoAnoDeducao As Decimal
    Private locSubTotalRestNoMesDeducao As Decimal
    Private locSubTotalRestNoAnoDeducao As Decimal
    Private locSubTotalReceitaLiquidaDeducao As Decimal
    Private locNivel8 As Boolean
    ''' <summary>
    ''' Each name in a multi-name declaration gets the trailing type, so all four are Decimal and
    ''' start at 0.
    ''' </summary>
    Private locvlDia, locvlMes, locVlAno, locvlPrevisto As Decimal
    Private locVlRestituidoDia, locVlRestituidoMes, locVlRestituidoAno, locVlReceitaLiquida As Decimal
    Private locCategoriaPrincipal As String = ""
    Private locCategoria As String = ""
    Private locCategoriaFaltante As Boolean
    Private locFonteRecurso As Integer
    ''' <summary>
    ''' Accumulators at three levels (subTotalAplic*, SubTotal*, Total*) track the same kinds of
    ''' amounts. Decimal keeps repeated additions of money-style values free of binary
    ''' floating-point rounding.
    ''' </summary>
    Private subTotalAplicPrevisto As Decimal
    Private subTotalAplicArrecadadoDia As Decimal
    Private subTotalAplicArrecadadoMes As Decimal
    Private subTotalAplicArrecadadoAno As Decimal
    Private subTotalAplicRestituidoMes As Decimal
    Private subTotalAplicRestituidoAno As Decimal
    Private subTotalAplicRecLiquida As Decimal
    Private SubTotalPrevisto As Decimal
    Private subTotalArrecadadoDia As Decimal
    Private subTotalArrecadadoMes As Decimal
    Private subTotalArrecadadoAno As Decimal
    Private subTotalRestituidoMes As Decimal
    Private subTotalRestituidoAno As Decimal
    Private subTotalRecLiquida As Decimal
    Private TotalPrevisto As Decimal
    Private TotalArrecadadoDia As Decimal
    Private TotalArrecadadoMes As Decimal
    Private TotalArrecadadoAno As Decimal
    Private TotalRestituidoMes As Decimal
    Private TotalRestituidoAno As Decimal
    Private TotalRecLiquida As Decimal
    Private locDiferenca As Decimal
    Private locTotalRenuncia As Decimal
    Private locTotalRestituicao As Decimal
    Private locTotalDescConcedido As Decimal
    Private locTotalCompensacao As Decimal
    Private locTotalOutrasDeducoes As Decimal
    Private locTotalFUNDEB As Decimal
    Private locTotalRetificacao As Decimal
    Private locAplicRenuncia As Decimal
    Private locAplicRestituicao As Decimal
    Private locAplicDescConcedido As Decimal
    Private locAplicCompensacao As Decimal
    Private locAplicOutrasDeducoes As Decimal
    Private locAplicFUNDEB As Decimal
    Private locAplicRetificacao As Decimal
    Private locAplicArrecadado As Decimal
    Private locAplicPrevisto As Decimal
    Private locFRRenuncia As Decimal
    Private locFRRestituicao As Decimal
    Private locFRDescConcedido As Decimal
    Private locFRCompensacao As Decimal
    Private locFROutrasDeducoes As Decimal
    Private locFRFUNDEB As Decimal
    Private locFRRetificacao As Decimal
    Private locFRArrecadado As Decimal
    Private locFRPrevisto As Decimal
    Private locVlRenuncia As Decimal
    Private locVlRestituicao As Decimal
    Private locVlDescConcedido As Decimal
    Private locVlCompensacao As Decimal
    Private locVlOutrasDeducoes As Decimal
    Private locVlFUNDEB As Decimal
    Private locVlRetificacao As Decimal
    Private locvlArrecadado As Decimal
    Private locvlCalculo As Decimal
    Private locFRTotalPrevisto As Decimal
    Private locFRTotalArrecadadoDia As Decimal
    Private locFRTotalArrecadadoMes As Decimal
    Private locFRTotalArrecadadoAno As Decimal
    ''' <summary>
    ''' All three names here are Short because of the shared As clause.
    ''' </summary>
    Private loccdRelatorio, locFonteXLS, locFonteValorXLS As Short
    Private locdsTitulo1 As String = ""
    Private locdsTitulo2 As String = ""
    Private locXLS As Integer
    ''' <summary>
    ''' Declared without New, so it is Nothing until assigned.
    ''' </summary>
    Private glfParametrosMovimento As clsParametrosPL
    Private glfMascaraFonteRecurso As String = ""
    Private glfIdCodigoAplicacao As Integer

    ''' <summary>
    ''' Calls the overridable InitializeComponents rather than InitializeComponent directly, so the
    ''' base class's ObjectIsInitializing flag brackets control creation.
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
        ' Try/Finally makes MyBase.Dispose run even if disposing the components throws.
        Try
            ' When disposing is False, the call comes from finalization, and the managed
            ' components are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs last so that the base SUForm cleanup happens after this class's own components
            ' are released.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
