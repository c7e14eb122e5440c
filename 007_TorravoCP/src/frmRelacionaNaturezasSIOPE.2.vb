' Manages a form that relates business natures to system natures: it clears its two relationship
' grids, checks the integrity of the data table for the selected nature type, and indexes related
' natures by id. Changing the reference bimester clears the business-nature filter, the record
' count and both grids through subLimpaGrid, which in turn clears the grid of completed links. The
' two origin properties share state, because assigning OrigemFormulario resets the restos-a-pagar
' origin.
Option Explicit On
Imports GARMETIX.Financeira.CP.Aplicacao.SiopeComposicao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Partial Public Class frmRelacionaNaturezasSIOPE
    Inherits SUControls.SUForm

    Public WithEvents TabPrincipal As SUControls.SUSSTab
    Public WithEvents TabPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents trgRelacionamentoEntidade As SUControls.SUGrid
    Public WithEvents fraNaturezaDespesa As SUControls.SUFrame
    Public WithEvents cmdBusca As SUControls.SUCommandButton
    Public WithEvents mskCdNaturezaSistema As SUControls.SUMask
    Public WithEvents TabPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents trgRelecionamentosEfetuados As SUControls.SUGrid
    Public WithEvents fraFiltroNaturezaNegocio As SUControls.SUFrame
    Public WithEvents cmdConsultaVinculadasNegocio As SUControls.SUCommandButton
    Public WithEvents mskcdNaturezaNegocio As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cboDtBimestreReferencia As SUControls.SUComboBox
    Public WithEvents cboTipoNatureza As SUControls.SUComboBox
    Public WithEvents lblDtBimestreReferencia As SUControls.SULabel
    Public WithEvents lblNivel As SUControls.SULabel
    Public WithEvents ProgressBar As SUControls.SUProgressBar
    Public WithEvents ImageList As SUControls.SUImageList
    Public WithEvents ImageList_Control As System.Windows.Forms.ImageList
    Public WithEvents SuFrame2 As SUControls.SUFrame
    Public WithEvents lblRegistros As SUControls.SULabel
    Public WithEvents SuFrame1 As SUControls.SUFrame
    Public WithEvents ShapeLegenda As SUControls.SUShape

    Private WithEvents glfGridRelacionamentoEntidade As SULibrary.clsGridData
    Private WithEvents glfNaturezaEventArgs As NaturezaEventArgs
    Private WithEvents glfLeitorcsv As CsvReader

    Public Property OrigemFormulario() As enuOrigemNatureza
        Get
            Return Me.glfOrigemFormulario
        End Get
        Set(ByVal valNewValue As enuOrigemNatureza)
            Me.glfOrigemFormulario = valNewValue
            ' Any earlier OrigemFormularioRestosAPagar value is discarded here, so callers must
            ' set that property after this one, never before.
            Me.glfOrigemFormularioRestosAPagar = enuOrigemRestosAPagar.enuOrigemRestosAPagar_SemRestosAPagar
        End Set
    End Property

    Public Property OrigemFormularioRestosAPagar() As enuOrigemRestosAPagar
        Get
            Return Me.glfOrigemFormularioRestosAPagar
        End Get
        Set(ByVal valNewValue As enuOrigemRestosAPagar)
            Me.glfOrigemFormularioRestosAPagar = valNewValue
        End Set
    End Property

    Private Sub cboDtBimestreReferencia_Click() Handles cboDtBimestreReferencia.Click
        ' A new bimester makes the earlier filter and results stale, so the text, the count and
        ' both grids are emptied before any new search.
        Me.mskcdNaturezaNegocio.Text = ""
        Me.lblRegistros.Caption = ""
        Call subLimpaGrid()
    End Sub

    Private Sub subLimpaGrid()
        ' A grid that has not been created yet is Nothing and is skipped, so calling this before
        ' the grids are loaded leaves them untouched.
        If glfGridRelacionamentoEntidade IsNot Nothing Then
            glfGridRelacionamentoEntidade.Dados.DeleteAll()
            glfGridRelacionamentoEntidade.Atualiza()
        End If
        Call subLimpaGridEfetuados()
    End Sub

    Private Sub subLimpaGridEfetuados()
        If glfGridRelecionamentosEfetuados IsNot Nothing Then
            glfGridRelecionamentosEfetuados.Dados.DeleteAll()
            glfGridRelecionamentosEfetuados.Atualiza()
        End If
    End Sub

    Private Function subVerificaIntegridade() As Boolean
        Dim strMensagem As String = ""
        Dim objCriptoGlobal As New CriptoGlobal
        ' Combo value 1 selects one integrity table for the check, and every other value selects
        ' the other.
        If modFuncoes.fugRetornaValorCombo(cboTipoNatureza) = 1 Then
            Call objCriptoGlobal.Inicializar(enuCriptoTabela.enuCriptoTabela_537)
        Else
            Call objCriptoGlobal.Inicializar(enuCriptoTabela.enuCriptoTabela_591)
        End If

        If objCriptoGlobal.ValidacaoIntegridade(strMensagem) = False Then
            Call supSMsgBox(strMensagem, vbExclamation)
            ' BeginInvoke posts the unload to run after the current handler returns, so the caller
            ' still receives False and can stop its own work first.
            Me.BeginInvoke(Sub()
                               VB6Methods.Unload6(Me)
                           End Sub)
            Return False
        End If

        Return True
    End Function

    Private Sub subCriaDicionarioIdNaturezaSistema(ByVal parNaturezaNegocioCollection As Microsoft.VisualBasic.Collection)
        ' Every call replaces the dictionary with a new one, so entries from a previous collection
        ' do not carry over.
        Me.glfRelacionamentoBaseOrigemPorIdSistema = New Dictionary(Of Integer, INaturezaNegocio)
        For Each item As INaturezaNegocio In parNaturezaNegocioCollection
            ' Each related nature is mapped by its id back to the business nature that lists it.
            ' When two business natures share a related id, the first one met is kept and later
            ' ones are ignored. For example, if A and B both relate to nature 10, key 10 maps to
            ' A.
            For Each natOutro As INaturezaNegocio In item.NaturezasRelacionadas
                If Not Me.glfRelacionamentoBaseOrigemPorIdSistema.ContainsKey(Trim(natOutro.Natureza.idNatureza)) Then _
                    Me.glfRelacionamentoBaseOrigemPorIdSistema.Add(natOutro.Natureza.idNatureza, item)
            Next
        Next
    End Sub

End Class
