' Declares the state of a form built on SUControls.SUForm: two option buttons grouped into an
' indexable array, four DAO recordsets, a unit-group object and many Decimal, Short and String
' fields. The constructor runs the base constructor, then InitializeComponents.
' InitializeComponents sets ObjectIsInitializing around the designer setup and the building of the
' button array. Dispose frees the component container before the base form.
Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSituacaoEmpenho
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Holds optTotal_000 and optTotal_001 at indexes 0 and 1; it stays Nothing until
    ''' InitializeComponents builds it.
    ''' </summary>
    Public optTotal As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public WithEvents optTotal_000 As SUControls.SUOptionButton
    Public WithEvents optTotal_001 As SUControls.SUOptionButton

    Private snpRelatorio As VBLibrary.DAORecordset
    Private snpValoresEmpenho As VBLibrary.DAORecordset
    Private snpItensEmpenho As VBLibrary.DAORecordset
    Private snpUnidadeGestora As VBLibrary.DAORecordset
    Dim clsGrupoUnidadeGestora As objGrupoUnidadeGestora = New objGrupoUnidadeGestora

    ''' <summary>
    ''' Typed As Object, so these can hold any value, including Nothing.
    ''' </summary>
    Dim locdtInicial As Object
    Dim locdtFinal As Object
    Dim locDespesa As String = ""
    Dim locDespesaCabecalho As String = ""
    Dim locCdUgCabecalho As Short
    Dim locidresumodespesa As Short
    Dim locFonteRecursoZero As Boolean
    Dim locDifUnidadeDepto As Short
    ''' <summary>
    ''' Decimal fields start at zero for each new form instance.
    ''' </summary>
    Dim locvlEmpenhadodes As Decimal
    Dim locvlLiquidadodes As Decimal
    Dim locvlAnuladodes As Decimal
    Dim locvlPagodes As Decimal
    Dim locvlAPagardes As Decimal
    Dim locvlAliquides As Decimal
    Dim locvlEmpenhadoMes As Decimal
    Dim locVlLiquidadoMes As Decimal
    Dim locVlAnuladoMes As Decimal
    Dim locvlPagoMes As Decimal
    Dim locvlAPagarmes As Decimal
    Dim locvlAliquimes As Decimal
    Dim locvlEmpenhado As Decimal
    Dim locVlLiquidado As Decimal
    Dim locVlAnulado As Decimal
    Dim locvlPago As Decimal
    Dim locVlAPagar As Decimal
    Dim locVlALiquidar As Decimal
    Dim locTotalEmpenhado As Decimal
    Dim locTotalLiquidado As Decimal
    Dim locTotalAnulado As Decimal
    Dim locTotalPago As Decimal
    Dim locTotalALiquidar As Decimal
    Dim locDia As String = ""
    Dim locMes As String = ""
    Dim locCdUG As Integer
    Dim locidFormaContabilizacao As Short
    Dim locnrEspecificacao As Short
    Dim locLinha As String = ""
    Dim locTipoDespesa As Short
    Private loccdRelatorio As Short
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base form must exist before InitializeComponents adds controls to it.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optTotal = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optTotal_000, optTotal_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the components throws.
        Try
            ' Components are released only on an explicit Dispose, and only when the container was
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
