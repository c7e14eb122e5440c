' Declares the form's state: recordset and working fields, plus a filter object created with each
' instance. The constructor runs InitializeComponents, which builds the designer controls and
' groups five option buttons into one control array in reverse order, so index 0 is optOpcao_004.
' Dispose releases the designer's component container.
Imports VBLibrary
Imports VBLibrary.DS
Imports VBLibrary.VB6.Constants
Imports VBLibrary.VB6.Functions
Imports VBLibrary.VB6.Statements
Imports VBLibrary.Events
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRazaoDespesa

    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer

    Public optOpcao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    ''' <summary>
    ''' Recordset fields start as Nothing, and the decimal fields start at zero, until some method
    ''' assigns them.
    ''' </summary>
    Private snpSaldoDespesaAno As DAORecordset
    Private snpSaldoDespesaMes As DAORecordset
    Private snpUniaoDespesas As DAORecordset
    Private snpMovimento As DAORecordset
    Private locSaldoAnterior As Decimal
    Private locSaldoMovimentacao As Decimal
    Private locLinha As String = ""
    Private locDtMovimento As Date
    Private locdtInicial As Date
    Private locdtFinal As Date
    Private locExercicio As String = ""
    Private locSaltouPagina As Short
    Private locTipoDespesa As Short
    Private ImprimeNomeConta As Short
    Private locTipoDotacao As Short
    Private loccdRelatorio As Short
    Private locdsTitulo1 As String = ""
    Private locdsTitulo2 As String = ""
    Private locidNumeraLancamento As String = ""
    Private glfParametrosMovimento As clsParametrosPL
    Private glfMascaraFonteRecurso As String = ""
    Private locAuxcdNaturezaDespesa As String = ""
    Private locAuxcdCatEconomica As String = ""
    Private locAuxcdcdNatureza As String = ""
    ''' <summary>
    ''' Field initializers run before the constructor body, so this filter exists before
    ''' InitializeComponents builds any control.
    ''' </summary>
    Private glfFiltroTipoRegistro As New clsFiltroTipoRegMovto

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        Me.InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.optOpcao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {Me.optOpcao_004, Me.optOpcao_003, Me.optOpcao_002, Me.optOpcao_001, Me.optOpcao_000})
        Me.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the components throws.
        Try
            ' The container is disposed only on an explicit Dispose call, not from the finalizer
            ' path, and only if the designer created one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
