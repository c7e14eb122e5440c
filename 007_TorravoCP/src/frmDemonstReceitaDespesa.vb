' Partial form class, derived from SUForm, that declares the form's state: an option-button
' control array, several DAO recordsets, helper objects, and many counters, totals and
' report-layout settings. Construction calls the base constructor, then InitializeComponents. That
' runs the designer's InitializeComponent with ObjectIsInitializing set, then wraps three option
' buttons into optOpcao. Dispose releases the designer component container before handing off to
' the base class.
Imports GARMETIX.Financeira.Aplicacao
Imports SUControls
Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDemonstReceitaDespesa
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer

    Public optOpcao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    ''' <summary>
    ''' None of these recordset fields is opened or closed by the constructor or by Dispose, so each
    ''' stays Nothing until assigned.
    ''' </summary>
    Private snpRelatorio As DAORecordset
    Private snpDespesa As DAORecordset
    Private snpCatEconomica As DAORecordset
    Private snpReceitaCorrecao As DAORecordset
    Private snpDespesaCorrecao As DAORecordset
    ''' <summary>
    ''' These two objects are created by field initializers, which run before the constructor body,
    ''' so they exist as soon as the form does.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    Private locPrevisao As New objPrevisaoOrcamento
    Private locVlTemporario As Decimal, locSnpDespesa As Object
    Private locSQL As String = ""
    Private locExercicio As String = ""
    Private locCatReceita As String = ""
    Private locCatDespesa As String = ""
    Private locReceitaCorrente As Integer, locReceitaCapital As Integer, locDespesaCorrente As Integer, locDespesaCapital As Integer
    Private locContaReceita As Integer, locContaDespesa As Integer
    Private locvlReservaCont As Decimal, locVlReceita As Decimal, locVlDespesa As Decimal, locVlCalculo As Decimal, locVlCalculo1 As Decimal
    Private locTotalRecCorrente As Decimal, locTotalRecCapital As Decimal, locTotalDespCorrente As Decimal, locTotalDespCapital As Decimal
    Private locTrimestre As Object, locSemCapital As Short, locImprimeTotCapital As Short, locdsCatEconomica As String = ""
    Private locImpTotalCorrente As Boolean
    Private locRecCorIntra As Short, locRecCapIntra As Short, locvlReceitaIntra As Decimal
    Private locTotalRecCorIntra As Decimal, locTotalRecCapIntra As Decimal, locTotalDesCorIntra As Decimal, locTotalDesCapIntra As Decimal
    Private locTotalReceita As Decimal, locTotalDespesa As Decimal, locTotalDeducao As Decimal
    Private locImpCorIntra As Boolean, locImpCapIntra As Boolean, locImprimiuTotal As Boolean
    Private locCategoriaNivel1 As Short, locLinha As String = ""
    Private locMesMvto As Object
    ''' <summary>
    ''' Each of the four segments is exactly 11 characters long, so the label for quarter n starts
    ''' at character (n-1)*11+1. For example, quarter 3 starts at character 23.
    ''' </summary>
    Private Const Trimestre As String = "1.Trimestre2.Trimestre3.Trimestre4.Trimestre"
    Private snpConfiguracaoRelatorio As DAORecordset
    Private loccdRelatorio As Short
    Private locdsTitulo1 As String = ""
    Private locdsTitulo2 As String = ""
    Private locnrSaltoLinhas As Short
    Private locdsComentario1 As String = ""
    Private locdsComentario2 As String = ""
    Private locdsComentario3 As String = ""
    Private locidImprimeRodape As String = ""
    Private locnrMargemSuperior As Short
    Private locnrMargemEsquerda As Short
    ''' <summary>
    ''' The array is declared without bounds and stays Nothing until it is dimensioned.
    ''' </summary>
    Private glbDataBaseIndireta() As DAODatabase
    Private snpConsolidaBase As DAORecordset
    Private locContador As Short, locContadorAbertos As Short
    Private locLinhaXLS As Integer
    Private locMascaraXLS As Short, locLinhaAtualXLS As Short, locLinhaProxXLS As Short, locFonteXLS As Short, locLinhaQuebraXLS As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base SUForm constructor must run before InitializeComponents builds the controls on
        ' it.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOpcao = New VB6ControlArray(Of SUOptionButton)(New SUOptionButton() {optOpcao_001, optOpcao_002, optOpcao_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees that the base Dispose runs even if disposing the component container
        ' throws.
        Try
            ' When disposing is False, managed components are left alone and only the base cleanup
            ' runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
