' Declares the designer half of a form. It holds three option buttons, a unit-group object and
' working fields: string keys for organ, unit, department, program and level, plus Decimal current
' and capital totals per level. Construction runs InitializeComponents, which builds the controls
' and then joins the option buttons into the indexed optOpcao group. Dispose releases the designer
' components before the base form.
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports SUControls.TiposPadroes
Imports SULibrary.Enumeracoes
Imports SULibrary.Utils
Imports SULibrary.ControleOperador
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDetalheOrcBalanco
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' InitializeComponents packs these in the order 001, 000, 002, so an optOpcao index does not
    ''' match the name suffix.
    ''' </summary>
    Public WithEvents optOpcao_001 As SUControls.SUOptionButton
    Public WithEvents optOpcao_000 As SUControls.SUOptionButton
    Public WithEvents optOpcao_002 As SUControls.SUOptionButton

    'CONEXOES
    ''' <summary>
    ''' As a field initializer this object is created when the form is constructed, before
    ''' InitializeComponents runs.
    ''' </summary>
    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora


    'VARIÁVEIS DE TRABALHO
    Dim locOrgao As String = ""
    Dim locUnidade As String = ""
    Dim locDepartamento As String = ""
    Dim locFuncao As String = ""
    Dim locPrograma As String = ""
    Dim locDestino As String = ""
    Dim locProjetoAtividade As String = ""
    Dim locNivel1 As String = ""
    Dim locNivel2 As String = ""
    Dim locNivel3 As String = ""
    Dim locTotalUnidade As Short
    Dim locTotalDepartamento As Boolean
    ''' <summary>
    ''' The Decimal totals come in Correntes/Capital pairs for department, unit, organ and overall,
    ''' and each starts at zero.
    ''' </summary>
    Dim locDepartamentoCorrentes As Decimal
    Dim locDepartamentoCapital As Decimal
    Dim locUnidadeCorrentes As Decimal
    Dim locUnidadeCapital As Decimal
    Dim locOrgaoCorrentes As Decimal
    Dim locOrgaoCapital As Decimal
    Dim locTotalCorrentes As Decimal
    Dim locTotalCapital As Decimal
    Dim locExercicio As String = ""
    Dim locLinha As String = ""
    ''' <summary>
    ''' Holds exactly three characters, padded or cut to fit.
    ''' </summary>
    Dim locExisteUG As New VBLibrary.VB6FixedString(3)
    Dim locdsProjetoAtividade As String = ""
    Dim loccdRelatorio As Short
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""

    ''' <summary>
    ''' ObjectIsInitializing stays True until both the designer controls and the optOpcao group
    ''' exist.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOpcao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcao_001, optOpcao_000, optOpcao_002})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure MyBase.Dispose still runs if disposing components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
