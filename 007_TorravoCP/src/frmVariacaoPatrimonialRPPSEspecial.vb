' Declares the state of a Windows Forms screen derived from SUControls.SUForm: DAO recordsets,
' decimal running totals, level sizes and positions for an accounting mask, and report layout
' settings. Construction goes through InitializeComponents, which sets the base class's
' ObjectIsInitializing flag only while InitializeComponent builds the controls. Dispose releases
' the designer's component container before the base form is torn down.
Imports GARMETIX.Financeira.Aplicacao.Utils
Imports GARMETIX.Financeira.CP.Aplicacao.obj
Imports GARMETIX.Financeira.FM.Dominio
Imports Microsoft.Office.Interop
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.PL.Dominio

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmVariacaoPatrimonialRPPSEspecial

    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer

    Dim snpReceita As VBLibrary.DAORecordset
    Dim snpDespesa As VBLibrary.DAORecordset
    Dim snpContabil1 As VBLibrary.DAORecordset
    Dim snpContabil2 As VBLibrary.DAORecordset
    Dim snpNivelContabil As VBLibrary.DAORecordset

    ''' <summary>
    ''' Created with each form instance, so every form owns its own objGrupoUnidadeGestora for as
    ''' long as it lives.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    ''' <summary>
    ''' String fields start as "" rather than Nothing, so a fresh form never holds a null string in
    ''' them.
    ''' </summary>
    Dim glfSQL As String = ""
    Dim glfAtiva As Boolean
    Dim locCatReceita As String = ""
    Dim locCatDespesa As String = ""
    Dim locSnpDespesa As Short
    Dim locContabil2 As Short
    Dim locContabil1 As Short
    Dim locidEncerramento As Boolean
    ''' <summary>
    ''' Decimal totals start at 0 and Boolean flags at False on each new instance, because Visual
    ''' Basic gives fields their type's default value.
    ''' </summary>
    Dim locTotalRecCorrente As Decimal
    Dim locTotalRecCapital As Decimal
    Dim locTotalRecCorrenteIntra As Decimal
    Dim locTotalRecCapitalIntra As Decimal
    Dim locTotalDespCorrente As Decimal
    Dim locTotalDespCapital As Decimal
    Dim locVlInterferencia As Decimal
    Dim locVlInterferenciaD As Decimal
    Dim locTotCorrente As Decimal
    Dim locVlMutacaoCredito As Decimal
    Dim locVlMutacaoDebito As Decimal
    Dim locVlOutrosCredito As Decimal
    Dim locVlOutrosDebito As Decimal
    Dim locVlCalculo As Decimal
    Dim locVlCalculo1 As Decimal
    Dim locVlDeducao As Decimal
    Dim locValor As Short
    Dim locMascara As String = ""
    Dim locNivel2 As Integer
    Dim locIdenta As Short
    Dim locContador As Short
    Dim locNivelContabil As Decimal
    Dim locdsContaContabil As String = ""
    Dim locPar As Short
    Dim locInterferencias As Decimal
    Dim locSomaCor As Decimal
    Dim locSomaCap As Decimal
    Dim locSomaCorIntra As Decimal
    Dim locSomaCapIntra As Decimal
    Dim locSomaDcor As Decimal
    Dim locNivel As Object
    Dim locImprimiuDedutora As Boolean

    Dim locNumeroPosicoes As Short
    Dim locNumeroPosicoesMascara As Short
    Dim locContadorNivel As Short
    Dim locNumeroNiveis As Short
    ''' <summary>
    ''' Room for up to ten mask levels: ten size fields here, and position fields only for levels 2
    ''' through 10 below.
    ''' </summary>
    Dim locTamanhoNivel1 As Short
    Dim locTamanhoNivel2 As Short
    Dim locTamanhoNivel3 As Short
    Dim locTamanhoNivel4 As Short
    Dim locTamanhoNivel5 As Short
    Dim locTamanhoNivel6 As Short
    Dim locTamanhoNivel7 As Short
    Dim locTamanhoNivel8 As Short
    Dim locTamanhoNivel9 As Short
    Dim locTamanhoNivel10 As Short
    Dim locTamanhoNiveis As Short
    Dim locPosicaoNivel2 As Short
    Dim locPosicaoNivel3 As Short
    Dim locPosicaoNivel4 As Short
    Dim locPosicaoNivel5 As Short
    Dim locPosicaoNivel6 As Short
    Dim locPosicaoNivel7 As Short
    Dim locPosicaoNivel8 As Short
    Dim locPosicaoNivel9 As Short
    Dim locPosicaoNivel10 As Short
    Dim locMascaraContabil As String = ""
    Dim locTamanhoNivel As String = ""

    ''' <summary>
    ''' Level numbers are stored separately for the active and passive sides, with three fields
    ''' each.
    ''' </summary>
    Dim locNivelInterferenciaAtiva As Short
    Dim locNivelMutacaoAtiva As Short
    Dim locNivelExecucaoAtiva As Short
    Dim locNivelInterferenciaPassiva As Short
    Dim locNivelMutacaoPassiva As Short
    Dim locNivelExecucaoPassiva As Short
    Dim locLinha As String = ""
    Dim locLinhaXLS As Integer
    Dim locFonteXLS As Short
    ''' <summary>
    ''' Together with the fields that follow, this holds the report setup, including titles,
    ''' comments, line skip, footer flag and the top and left margins.
    ''' </summary>
    Dim snpConfiguracaoRelatorio As VBLibrary.DAORecordset
    Dim loccdRelatorio As Short
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""
    Dim locnrSaltoLinhas As Short
    Dim locdsComentario1 As String = ""
    Dim locdsComentario2 As String = ""
    Dim locdsComentario3 As String = ""
    Dim locidImprimeRodape As String = ""
    Dim locnrMargemSuperior As Short
    Dim locnrMargemEsquerda As Short

    ''' <summary>
    ''' The parameterless constructor does no work of its own and hands everything to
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
        MyBase.ObjectIsInitializing = False
    End Sub

    'O Windows Forms requer esse procedimento
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure MyBase.Dispose still runs even if disposing the components
        ' throws.
        Try
            ' When disposing is False, the call comes from finalization, so managed components are
            ' left alone. The check for Nothing covers a designer that created no container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
