' Designer-side part of a selection form: it declares the form's option buttons and tab controls,
' plus the recordsets and form-level state that the form's other code works with. After the
' designer builds the controls, the two data-position option buttons are grouped into one indexed
' control array. Disposal releases the designer's component container first, then the base form.
Imports VBLibrary
Imports CP.Geral
Imports SUControls
Imports SULibrary.UTIL
Imports SUControls.SUCommonDialog

Imports GARMETIX.Financeira.Dominio

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSelecao
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Indexed wrapper filled in InitializeComponents, where index 0 is optPosicaoDados_000 and
    ''' index 1 is optPosicaoDados_001.
    ''' </summary>
    Public optPosicaoDados As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public WithEvents optPosicaoDados_000 As SUControls.SUOptionButton
    Public WithEvents optPosicaoDados_001 As SUControls.SUOptionButton
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist2 As SUControls.SUTabAssist

    Dim snpDocumentos As DAORecordset
    Dim snpVerifica As DAORecordset
    Dim LocInPrimeiraVez As Boolean
    Public locDocExiste As Short
    Dim locCdEmenta As Short
    Dim locAnoInicialPPA As Short
    Dim locChavePrimaria As Short
    Dim locAnoPPA As Short
    Dim glfDtInicio As Short
    Dim glfDtAnoVigenciaNatureza As Short
    Dim glfinFimProcesso As Boolean
    Dim glExercicioFundamentoLegal As Short
    ''' <summary>
    ''' Dynamic array that stays Nothing until it is sized with ReDim.
    ''' </summary>
    Dim tabDocumentos() As typDocumentos
    Dim locnmArquivoSaida As String
    Dim glfNomeViewFundamento As String
    Public glfSequenciaDocumento As Short
    ''' <summary>
    ''' Also Nothing until sized with ReDim.
    ''' </summary>
    Dim locValoresResumo() As typResumo

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optPosicaoDados = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optPosicaoDados_000, optPosicaoDados_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components stays Nothing when the designer created no components, so this check
            ' skips the call instead of failing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
