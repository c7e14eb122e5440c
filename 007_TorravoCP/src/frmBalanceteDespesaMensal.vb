' Defines the designer-side part of a form that collects four option buttons into one indexed
' group and declares the state the form's other code works on. That state includes two recordsets,
' a group object, two dynamic arrays, running Decimal sums and report settings. Construction runs
' the base constructor, then the field initializers, then InitializeComponents.
' InitializeComponents raises ObjectIsInitializing, builds the controls, wraps the four buttons in
' a control array and clears the flag. Dispose releases the component container before handing off
' to the base form.
Imports VBLibrary
Imports SUControls

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmBalanceteDespesaMensal
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' The base form is built first, then VB runs the field initializers below, so
        ' clsGrupoUnidadeGestora and locExisteUG already exist when InitializeComponents runs.
        MyBase.New()
        'Esta chamada é exigida pelo Windows Form Designer.
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOpcao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcao_003, optOpcao_002, optOpcao_001, optOpcao_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the component container
        ' throws.
        Try
            ' The container is released only on an explicit dispose and only if one was created;
            ' finalizer calls skip it.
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
    ''' Built from the buttons in the order 003, 002, 001, 000, so position 0 holds optOpcao_003 and
    ''' position 3 holds optOpcao_000; reordering that list changes which button each position
    ''' names.
    ''' </summary>
    Public optOpcao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    ''' <summary>
    ''' WithEvents lets handler methods attach to each button through a Handles clause.
    ''' </summary>
    Public WithEvents optOpcao_003 As SUControls.SUOptionButton
    Public WithEvents optOpcao_002 As SUControls.SUOptionButton
    Public WithEvents optOpcao_001 As SUControls.SUOptionButton
    Public WithEvents optOpcao_000 As SUControls.SUOptionButton

    Dim snpSaldoDespesaMes As DAORecordset

    ''' <summary>
    ''' The string fields start as "" rather than Nothing, so they can be concatenated or compared
    ''' before anything assigns them.
    ''' </summary>
    Dim locLinha As String = ""
    Dim locExercicio As String = ""
    Dim locContador As Short
    Dim locContador1 As Short
    Dim PorFonteRecurso As Short
    Dim locFonteRecurso As Integer
    Dim locTodosCodigoAplicacao As Integer
    Dim PorCodigoAplicacao As Short
    Dim locCodigoAplicacao As Integer
    ''' <summary>
    ''' A new instance is created for every form instance, during construction.
    ''' </summary>
    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    ''' <summary>
    ''' These dynamic arrays stay Nothing until some code sizes them with ReDim, so reading them
    ''' before that fails.
    ''' </summary>
    Dim locResumoFinal() As typResumoFinal
    Dim locResumoAplicacaoFinal() As typResumoAplicacaoFinal
    Dim OrgaoAnterior As Short
    Dim UnidadeAnterior As Short
    Dim DepartamentoAnterior As Short
    ''' <summary>
    ''' AplicacaoAnterior is Integer, while the other three are Short, so it holds the same width as
    ''' locCodigoAplicacao.
    ''' </summary>
    Dim AplicacaoAnterior As Integer
    Dim locTodasFonteRecurso As Integer

    Dim SaldoDisponivel As Decimal
    ''' <summary>
    ''' Each of the six total groups (Orgao, Unidade, Departamento, Geral, Fonte, Aplicacao) has
    ''' fifteen numbered Decimal fields plus one Reserva field. Every field starts at 0D.
    ''' </summary>
    Dim TotalOrgaoCampo1 As Decimal
    Dim TotalOrgaoCampo2 As Decimal
    Dim TotalOrgaoCampo3 As Decimal
    Dim TotalOrgaoCampo4 As Decimal
    Dim TotalOrgaoCampo5 As Decimal
    Dim TotalOrgaoCampo6 As Decimal
    Dim TotalOrgaoCampo7 As Decimal
    Dim TotalOrgaoCampo8 As Decimal
    Dim TotalOrgaoCampo9 As Decimal
    Dim TotalOrgaoCampo10 As Decimal
    Dim TotalOrgaoCampo11 As Decimal
    Dim TotalOrgaoCampo12 As Decimal
    Dim TotalOrgaoCampo13 As Decimal
    Dim TotalOrgaoCampo14 As Decimal
    Dim TotalOrgaoCampo15 As Decimal
    Dim TotalOrgaoReserva As Decimal

    Dim TotalUnidadeCampo1 As Decimal
    Dim TotalUnidadeCampo2 As Decimal
    Dim TotalUnidadeCampo3 As Decimal
    Dim TotalUnidadeCampo4 As Decimal
    Dim TotalUnidadeCampo5 As Decimal
    Dim TotalUnidadeCampo6 As Decimal
    Dim TotalUnidadeCampo7 As Decimal
    Dim TotalUnidadeCampo8 As Decimal
    Dim TotalUnidadeCampo9 As Decimal
    Dim TotalUnidadeCampo10 As Decimal
    Dim TotalUnidadeCampo11 As Decimal
    Dim TotalUnidadeCampo12 As Decimal
    Dim TotalUnidadeCampo13 As Decimal
    Dim TotalUnidadeCampo14 As Decimal
    Dim TotalUnidadeCampo15 As Decimal
    Dim TotalUnidadeReserva As Decimal

    Dim TotalDepartamentoCampo1 As Decimal
    Dim TotalDepartamentoCampo2 As Decimal
    Dim TotalDepartamentoCampo3 As Decimal
    Dim TotalDepartamentoCampo4 As Decimal
    Dim TotalDepartamentoCampo5 As Decimal
    Dim TotalDepartamentoCampo6 As Decimal
    Dim TotalDepartamentoCampo7 As Decimal
    Dim TotalDepartamentoCampo8 As Decimal
    Dim TotalDepartamentoCampo9 As Decimal
    Dim TotalDepartamentoCampo10 As Decimal
    Dim TotalDepartamentoCampo11 As Decimal
    Dim TotalDepartamentoCampo12 As Decimal
    Dim TotalDepartamentoCampo13 As Decimal
    Dim TotalDepartamentoCampo14 As Decimal
    Dim TotalDepartamentoCampo15 As Decimal
    Dim TotalDepartamentoReserva As Decimal

    Dim TotalGeralCampo1 As Decimal
    Dim TotalGeralCampo2 As Decimal
    Dim TotalGeralCampo3 As Decimal
    Dim TotalGeralCampo4 As Decimal
    Dim TotalGeralCampo5 As Decimal
    Dim TotalGeralCampo6 As Decimal
    Dim TotalGeralCampo7 As Decimal
    Dim TotalGeralCampo8 As Decimal
    Dim TotalGeralCampo9 As Decimal
    Dim TotalGeralCampo10 As Decimal
    Dim TotalGeralCampo11 As Decimal
    Dim TotalGeralCampo12 As Decimal
    Dim TotalGeralCampo13 As Decimal
    Dim TotalGeralCampo14 As Decimal
    Dim TotalGeralCampo15 As Decimal
    Dim TotalGeralReserva As Decimal

    Dim TotalFonteCampo1 As Decimal
    Dim TotalFonteCampo2 As Decimal
    Dim TotalFonteCampo3 As Decimal
    Dim TotalFonteCampo4 As Decimal
    Dim TotalFonteCampo5 As Decimal
    Dim TotalFonteCampo6 As Decimal
    Dim TotalFonteCampo7 As Decimal
    Dim TotalFonteCampo8 As Decimal
    Dim TotalFonteCampo9 As Decimal
    Dim TotalFonteCampo10 As Decimal
    Dim TotalFonteCampo11 As Decimal
    Dim TotalFonteCampo12 As Decimal
    Dim TotalFonteCampo13 As Decimal
    Dim TotalFonteCampo14 As Decimal
    Dim TotalFonteCampo15 As Decimal
    Dim TotalFonteReserva As Decimal

    Dim TotalAplicacaoCampo1 As Decimal
    Dim TotalAplicacaoCampo2 As Decimal
    Dim TotalAplicacaoCampo3 As Decimal
    Dim TotalAplicacaoCampo4 As Decimal
    Dim TotalAplicacaoCampo5 As Decimal
    Dim TotalAplicacaoCampo6 As Decimal
    Dim TotalAplicacaoCampo7 As Decimal
    Dim TotalAplicacaoCampo8 As Decimal
    Dim TotalAplicacaoCampo9 As Decimal
    Dim TotalAplicacaoCampo10 As Decimal
    Dim TotalAplicacaoCampo11 As Decimal
    Dim TotalAplicacaoCampo12 As Decimal
    Dim TotalAplicacaoCampo13 As Decimal
    Dim TotalAplicacaoCampo14 As Decimal
    Dim TotalAplicacaoCampo15 As Decimal
    Dim TotalAplicacaoReserva As Decimal

    ''' <summary>
    ''' Created with a fixed length of 3 when the form is constructed.
    ''' </summary>
    Dim locExisteUG As New VB6FixedString(3)

    Dim locTotalQuebrasUnidade As Short

    Dim glfMascaraFonteRecurso As String = ""
    Dim glfIdCodigoAplicacao As Short

    ''' <summary>
    ''' A second recordset, separate from snpSaldoDespesaMes, which the loc report-setting fields
    ''' below sit beside.
    ''' </summary>
    Dim snpConfiguracaoRelatorio As DAORecordset

    Dim loccdRelatorio As Short
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""
    ''' <summary>
    ''' The Short settings here and below start at 0 until they are assigned.
    ''' </summary>
    Dim locnrSaltoLinhas As Short
    Dim locdsComentario1 As String = ""
    Dim locdsComentario2 As String = ""
    Dim locdsComentario3 As String = ""
    Dim locidImprimeRodape As String = ""
    Dim locnrMargemSuperior As Short
    Dim locnrMargemEsquerda As Short
End Class
