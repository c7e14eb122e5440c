' Declares the designer half of a form that inherits frmBase: its controls, a set of working
' fields for totals, verba codes and state flags, and its construction and disposal. The
' constructor runs InitializeComponents, which builds the controls and then wraps Label_000 into
' the Label array, with ObjectIsInitializing held True for that whole step. Dispose releases the
' components container before passing control to the base class.
Imports GP.Dominio
Imports GarmeTix.GP.Integration.API
Imports GARMETIX.eSocial.eSocialFila
Imports SUControls
Imports VBLibrary
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.GP.Utils
Imports System.ComponentModel
Imports GP.Servicos
Imports GARMETIX.eSocial.eSocialModel.Dominio
Imports GARMETIX.eSocial.eSocialModel.Integrations

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmFichaFinanceira
    Inherits frmBase 'Herança do Form Padrão

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigned in InitializeComponents only after InitializeComponent has run, and it holds
    ''' Label_000 as its single element. Until then the field is Nothing.
    ''' </summary>
    Public Label As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public WithEvents Label_000 As SUControls.SULabel
    Friend WithEvents picTabs As System.Windows.Forms.TabControl
    Friend WithEvents TabInfoEmpregado As System.Windows.Forms.TabPage
    Friend WithEvents TabVerbas As System.Windows.Forms.TabPage
    Friend WithEvents TabTpCalculos As System.Windows.Forms.TabControl
    Friend WithEvents tabGridVerbasModelo As System.Windows.Forms.TabPage

    Dim locPrimeiraVez As Short
    Dim locMaxSq As Short
    Dim locProventosAnterior As Double
    Dim locDescontosAnterior As Double
    Dim locVantagensAnterior As Double
    Dim locLiquidoAnterior As Double
    Dim LocProventos As Double
    Dim LocDescontos As Double
    Dim LocVantagens As Double
    Dim LocLiquido As Double
    Dim locCdVerbaProvento As Short
    Dim locCdVerbaDesconto As Short
    Dim locCdVerbaVantagem As Short
    Dim locCdVerbaLiquido As Short
    Dim locCdVerbaLiquidoParcial As Short
    Dim locCdVerbaSubDesconto As Short
    Dim locCdVerbaSubVantagem As Short
    Dim locCdVerbaSalarioHora1017 As Short
    Dim locCdVerbaSalarioHora1198 As Short
    Dim locContaExcluida As Short
    Dim locVlMensal As Double
    'tráfego das linhas da FichaFinanceira ---
    Dim locLinha As String = ""
    Dim locDescricaoLog As String = ""
    Dim locTabelaWork As String = ""
    Dim locImpRegContrato As Boolean
    Dim locCdMatricula As String = ""
    Private glfClasseHistorico As clsHistorico
    Dim locExecutaReabre As Boolean
    Dim glfPodeVoltarLinha As Boolean
    Dim locDataBloqueio As String = ""
    Dim locDataNbcasp As String = ""
    Dim glfEstaAlterando As Boolean
    Dim haExeculcaoEmAdamento As Boolean
    Dim locTabelaWorkHistorico As String = ""

    Private FichaFinanceira As clsFichaFinanceira

    Private _somenteConsulta As Boolean
    Private _chamadoPeloCalculo As Boolean
    Private _tipoCalculo As Enums.TipoCalculo
    Private _dadosSelecaoFuncionario As Seleciona

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Label = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label_000})
        Me.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is disposed only on an explicit Dispose call. When disposing is False,
            ' as during finalization, the other managed objects are left untouched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form's cleanup still runs even if disposing the
            ' container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
