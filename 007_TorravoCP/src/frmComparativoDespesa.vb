' Declares the fields and lifetime code of a form derived from SUControls.SUForm, using VBLibrary
' recordset, query and fixed-string types. The constructor calls the base constructor, then
' InitializeComponents, which sets ObjectIsInitializing around the designer's InitializeComponent.
' Dispose releases the designer components before the base form cleans up.
Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmComparativoDespesa
    Inherits SUControls.SUForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Recordsets and a query definition shared across the form's methods; nothing here opens or
    ''' closes them.
    ''' </summary>
    Private snpCategoria As VBLibrary.DAORecordset
    Private snpValores As VBLibrary.DAORecordset
    Private snpOrgaoUnidade As VBLibrary.DAORecordset
    Private snpSubprograma As VBLibrary.DAORecordset
    Private snpOrgao As VBLibrary.DAORecordset
    Private qryValores As VBLibrary.DAOQueryDef

    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    Private locAnoMvto As String = ""

    Private locTipo1 As Short
    Private locOrgao As Short
    Private locUnidade As Short
    Private locDepartamento As Short
    Private locFuncao As Short
    Private locPrograma As Short
    Private locSubprograma As Short
    Private locProjetoAtividade As String = ""

    ''' <summary>
    ''' Decimal accumulators at several levels: per item, per sub-level, per orgao, unidade and
    ''' departamento, and grand totals, plus autorizado and diferenca values.
    ''' </summary>
    Private locVlOrcado As Decimal
    Private locVlEspecial As Decimal
    Private locVlRealizado As Decimal
    Private locVlOrcadoSubNivel As Decimal
    Private locVlEspecialSubNivel As Decimal
    Private locVlRealizadoSubNivel As Decimal
    Private locTotalOrcadoOrgao As Decimal
    Private locTotalEspecialOrgao As Decimal
    Private locTotalRealizadoOrgao As Decimal
    Private locTotalOrcadoUnidade As Decimal
    Private locTotalEspecialUnidade As Decimal
    Private locTotalRealizadoUnidade As Decimal
    Private locTotalOrcadoDepartamento As Decimal
    Private locTotalEspecialDepartamento As Decimal
    Private locTotalRealizadoDepartamento As Decimal
    Private locTotalGeralOrcado As Decimal
    Private locTotalGeralEspecial As Decimal
    Private locTotalGeralRealizado As Decimal
    Private locTotalAutorizado As Decimal
    Private locDiferenca As Decimal

    Private locLinha As String = ""
    Private locCategoriaPrincipal As String = ""
    ''' <summary>
    ''' Fixed-length string of 50 characters, padded or cut to that width.
    ''' </summary>
    Private locExercicio As New VBLibrary.VB6FixedString(50)
    Private locChaveAnterior As String = ""
    Private locChavePrev As Byte()
    ''' <summary>
    ''' Flags held as Short rather than Boolean; locSaltouPagina is the only Boolean flag.
    ''' </summary>
    Private locQuebrouProgramaTrabalho As Short
    Private locTodosOrgaos As Short
    Private locTodasUnidades As Short
    Private locTodosDepartamentos As Short
    Private locTemSubNiveis As Short
    Private locImprimiuLinhaDetalhe As Short
    Private locImprimiuContaTitulo As Short
    Private locSnapShotValoresAberto As Short
    Private locCategoriaValores As String = ""
    Private locCategoriaValoresAnt As String = ""
    Private locCategoria As String = ""
    Private locCategoriaSav As String = ""
    Private locNivel As Short
    Private locNivelSav As Short
    ''' <summary>
    ''' Fixed-length string of 3 characters.
    ''' </summary>
    Private locExisteUG As New VBLibrary.VB6FixedString(3)
    Private locdsOrgaoUnidade As String = ""
    Private locDifUnidadeDepto As Short
    Private locSaltouPagina As Boolean
    Private loccdRelatorio As Short
    Private locdsTitulo1 As String = ""
    Private locdsTitulo2 As String = ""
    Private locdsNaturezaDespesa As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base form is built first, so its state exists before InitializeComponents sets
        ' ObjectIsInitializing.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even if releasing the components throws.
        Try
            ' Components are released only on an explicit Dispose call, and only when the
            ' container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
