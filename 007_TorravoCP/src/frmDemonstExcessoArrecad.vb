' Holds the designer-side part of a report form: its fields, three option buttons and the disposal
' logic. Building the form runs the designer's InitializeComponent with the base form's
' initializing flag raised, then groups the three buttons into one control array. Many of the
' fields are accumulated values, per-period values, monthly percentages and containers.
Imports VB = Microsoft.VisualBasic
Imports VBObjectClass = VBLibrary
Imports System.Math
Imports SULibrary

Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDemonstExcessoArrecad
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Stays Nothing until InitializeComponents runs, because it can only wrap the buttons after
    ''' InitializeComponent has created them; the order given there is _002, _001, _000.
    ''' </summary>
    Public optArrecadacaoAcumulada As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

#Region " Variáveis "
    Dim snpRelatorio As VBLibrary.DAORecordset
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora()
    Dim locExercicio As String = ""
    Dim locContador As Short
    Dim locvlAcumulado1 As Decimal
    Dim locvlAcumulado2 As Decimal
    Dim locvlAcumulado3 As Decimal
    ''' <summary>
    ''' In Visual Basic a bound of 12 gives 13 elements, indexes 0 through 12.
    ''' </summary>
    Dim locPercenMedio(12) As Double
    Dim locVlDiferenca As Decimal
    Dim locVlCalculo As Decimal
    Dim locvlPeriodo1 As Decimal
    Dim locvlPeriodo2 As Decimal
    Dim locLinha As String = ""
    Dim SomaExcesso As Decimal
    Dim locExcesso As Decimal
    Dim loccdRelatorio As Short
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""


    ' Período ID do exercício para período anterior
    Dim locidExercicioAnt As String = ""
    Private locAutomatico As String = ""

    Private locTodasFonteRecurso As Integer
    Private locTodasCodigoAplicacao As Integer
    Private locFonteFocusEnded As String = ""
    Private locAplicacaoFocusEnded As String = ""
    Private locUsaCodAplicacao As Boolean
    Private locCodAplicacaostr As String = ""


    'Valor classe container
    Dim locContainersnpRelatorio As New clsContainer
    Dim locContainerRelatorio1 As New clsContainer
    Dim locContainerRelatorio2 As New clsContainer
    Dim locContainerRelatorio3 As New clsContainer              'Recebe valor do recordset snpRelatorio, classe clsContainer
    Private locContFonteRecursoRateio As New clsContainer
    Private locContFonteRecurso As New clsContainer
    Private locFonteRecursoExcessoArrecadacao As New clsContainer
    Private locTipoGrupoFonteRecurso As Short
    Private locTipoGrupoCodAplicacao As Short
    Private locValorExcessoAlterado As Boolean


#End Region

    Public WithEvents optArrecadacaoAcumulada_002 As SUControls.SUOptionButton
    Public WithEvents optArrecadacaoAcumulada_001 As SUControls.SUOptionButton
    Public WithEvents optArrecadacaoAcumulada_000 As SUControls.SUOptionButton

    ''' <summary>
    ''' The constructor does no work of its own and hands everything to the overridden
    ''' InitializeComponents.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optArrecadacaoAcumulada = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optArrecadacaoAcumulada_002, optArrecadacaoAcumulada_001, optArrecadacaoAcumulada_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Disposes the designer's component container only on an explicit dispose, and only if
            ' the designer created one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
