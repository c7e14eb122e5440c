' Shows, edits and saves the verbas of one tipo de cálculo in a grid that is built at runtime on
' its own tab page, with a sequence combo above it. Carregar fills the combo with the habilitação
' sequences that have data, loads every row into TodasVerbas, and filters and clones them into
' VerbasGrid. It also keeps verbasGridOriginal as the baseline and derives payment date, receipt
' number, totals and the salary-hour value. The virtual grid reads cells through Grid_Fetch and
' writes edits through Grid_CellValidate into itemSelecionado, which is the list entry for the
' current row. Totalizar recomputes totals and notifies the form through a delegate. Gravar diffs
' VerbasGrid against the baseline, persists the changes, then rewrites the total verbas, the
' Liquido record and the base de encargo, so Carregar must run first because it sets Filtro.
Imports System.Runtime.CompilerServices
Imports GP.Dominio.DataModels
Imports GP.DAO
Imports GP.Extensoes
Imports GP.Dominio
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

''' <summary>
''' One instance serves one TabPage and one TipoCalculoModel. Its grid, combo and panels are added
''' to that page by the constructor, and all edits stay in memory until Gravar.
''' </summary>
Public Class clsFichaFinanceiraGrid

#Region "Inicialização"
    ''' <summary>
    ''' Created in InicializarGrid rather than by a designer. Its events are wired explicitly with
    ''' AddHandler for that reason.
    ''' </summary>
    Private WithEvents _grid As SUControls.SUGrid
    ''' <summary>
    ''' Built in CriarSequenciaNaPagina. Its Text holds the selected sequence, which is read in
    ''' several places by removing dots and converting to a number.
    ''' </summary>
    Private WithEvents comboBoxSequencia As SUControls.SUComboBox
    Private ReadOnly _tabTipoCalculos As TabControl
    Private ReadOnly _tipoCalculo As TipoCalculoModel
    Private ReadOnly _pagina As TabPage
    Private ReadOnly _indicePagina As Integer
    Private ReadOnly _fichaFinanceiraForm As frmFichaFinanceira
    ''' <summary>
    ''' Both DAOs are created during field initialization with the global ODBC connection, before
    ''' the constructor body runs.
    ''' </summary>
    Private ReadOnly _fichaFinanceiraDAO As New FichaFinanceiraDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly _fichaFinanceiraHeaderCalculoDAO As New FichaFinanceiraHeaderCalculoDAO(glbDatabaseEmpresaODBC)
    ''' <summary>
    ''' The seven codes below are supplied by the form. The four total codes are read by Totalizar
    ''' when loading and rewritten by AjustarVerbasDaBase when saving, and several of them are
    ''' exempt in ValidaValoresIntegralEMensal.
    ''' </summary>
    Private ReadOnly _verbaProventos As Integer
    Private ReadOnly _verbaDescontos As Integer
    Private ReadOnly _verbaSubDesconto As Integer
    Private ReadOnly _verbaVantagens As Integer
    Private ReadOnly _verbaSubVantagem As Integer
    Private ReadOnly _verbaLiquido As Integer
    Private ReadOnly _verbaLiquidoParcial As Integer
    ''' <summary>
    ''' Salary-hour codes. ObterValorMensal tries the first code, then the second, to find the
    ''' divisor used to turn values into hours.
    ''' </summary>
    Private ReadOnly _verbaSalarioHora1017 As Integer
    Private ReadOnly _verbaSalarioHora1198 As Integer
    ''' <summary>
    ''' Codes whose value may be zero. VerificaCampoObrigatorioCellValidate skips them in addition
    ''' to its own inline exemptions.
    ''' </summary>
    Private ReadOnly _verbasPadroes As New List(Of Integer) From {1013, 1155, 1156, 1157, 3242, 3243, 3244}
    ''' <summary>
    ''' Invoked in Totalizar's Finally block, so the form refreshes its total display after every
    ''' total computation, including early returns.
    ''' </summary>
    Private ReadOnly _atualizarTotalizadores As AtualizarTotalizadoresDelegate
    ''' <summary>
    ''' Combined with pending changes in HabilitarBotaoGravar, so a user without permission can
    ''' never turn the save button on from this grid.
    ''' </summary>
    Private ReadOnly _usuarioPermissaoGravar As Boolean
    Private ReadOnly _fichaFinanceiraController As clsFichaFinanceira

    Public Delegate Sub AtualizarTotalizadoresDelegate()
#End Region

#Region "Declarações"
    Private _dataPagamento As Date?
    Private _numeroDoRecibo As Integer?
    ''' <summary>
    ''' Last column sorted and its direction. Because it starts at cdVerba ascending, the first
    ''' click on the Verba header sorts descending.
    ''' </summary>
    Private gridOrderBy As New FichaFinanceiraGridOrderByColumnInfo With {.PropertyName = "cdVerba", .Direction = ListOrderByDirection.Asc}
    ''' <summary>
    ''' ObtemItemSelecionado sets both fields to the same VerbasGrid entry, so edits made through
    ''' itemSelecionado change the list row directly. IncluirLinha leaves the original as Nothing.
    ''' </summary>
    Private itemSelecionadoOriginal As FichaFinanceiraModel
    Private itemSelecionado As FichaFinanceiraModel
    ''' <summary>
    ''' Salary-hour value used as the divisor for hour quantities. Zero means hours are not derived,
    ''' and Limpar resets it before each load.
    ''' </summary>
    Private _valorMensal As Decimal = 0
    Private totalizador As New FichaFinanceiraTotalizador
    ''' <summary>
    ''' True only while Carregar runs. It stops the DataPagamento setter from stamping dates onto
    ''' rows and makes the combo handler ignore programmatic selection changes.
    ''' </summary>
    Private carregandoFichaFinanceira As Boolean
    ''' <summary>
    ''' Set when a payment date is pushed onto the rows after loading. Gravar then writes the date
    ''' to untouched rows and clears the flag, and Limpar also clears it.
    ''' </summary>
    Private atualizarDataPagamento As Boolean
    ''' <summary>
    ''' Rows shown in the grid, in display order. Grid_Fetch and the edit handlers index it with the
    ''' grid row minus one.
    ''' </summary>
    Private _verbasGrid As New List(Of FichaFinanceiraModel)
    ''' <summary>
    ''' Baseline taken at load. ItensExcluidos and ItensIncluidos compare codes against it, and
    ''' ExcluirFicha logs it.
    ''' </summary>
    Private verbasGridOriginal As New List(Of FichaFinanceiraModel)
    Private _habilitarGravar As Boolean
    Private _panelSequencia As Panel
    Private _panelGrid As Panel
    ''' <summary>
    ''' Maps each grid column index to the model property used for header-click sorting. The 16
    ''' entries follow the same column numbering as Grid_Fetch.
    ''' </summary>
    Private ReadOnly colunasPropriedades As New List(Of FichaFinanceiraGridColumn) From
        {
            New FichaFinanceiraGridColumn(1, "cdVerba"),
            New FichaFinanceiraGridColumn(2, "dsAbreviada"),
            New FichaFinanceiraGridColumn(3, "tpCategoria"),
            New FichaFinanceiraGridColumn(4, "inRetificacao"),
            New FichaFinanceiraGridColumn(5, "vlComplemento"),
            New FichaFinanceiraGridColumn(6, "vlBaseCalculo"),
            New FichaFinanceiraGridColumn(7, "vlIntegral"),
            New FichaFinanceiraGridColumn(8, "vlMensal"),
            New FichaFinanceiraGridColumn(9, "qtIntegral"),
            New FichaFinanceiraGridColumn(10, "qtMensal"),
            New FichaFinanceiraGridColumn(11, "qtHorasIntegral"),
            New FichaFinanceiraGridColumn(12, "qtHorasMensal"),
            New FichaFinanceiraGridColumn(13, "inGerado"),
            New FichaFinanceiraGridColumn(14, "vlAuxiliar"),
            New FichaFinanceiraGridColumn(15, "vlMedia"),
            New FichaFinanceiraGridColumn(16, "MemoriaCalculo")
        }
#End Region

#Region "Classes Internas"

    ''' <summary>
    ''' Pairs a grid column index with a property name for the sort lookup in Grid_ClickOnPoint.
    ''' </summary>
    Private Class FichaFinanceiraGridColumn

        Public Sub New(parColIndex As Integer, parPropertyName As String)
            ColIndex = parColIndex
            PropertyName = parPropertyName
        End Sub

        Property ColIndex As Integer
        Property PropertyName As String

    End Class

    ''' <summary>
    ''' Holds the last sort column and direction, so a second click on the same header can invert
    ''' the direction.
    ''' </summary>
    Private Class FichaFinanceiraGridOrderByColumnInfo

        Property PropertyName As String
        Property Direction As ListOrderByDirection

    End Class

    ''' <summary>
    ''' The totals are nullable so that a total verba missing from a loaded ficha stays Nothing. The
    ''' public read-only properties turn Nothing into 0 with GetValueOrDefault.
    ''' </summary>
    Private Class FichaFinanceiraTotalizador

        Property Proventos As Decimal?
        Property Descontos As Decimal?
        Property Vantagens As Decimal?
        Property Liquido As Decimal?

        ''' <summary>
        ''' Used by Limpar so every total starts at zero before a load. A load that finds no rows
        ''' therefore shows zeros.
        ''' </summary>
        Sub Limpar()

            Proventos = 0.0
            Descontos = 0.0
            Vantagens = 0.0
            Liquido = 0.0

        End Sub

    End Class

    ''' <summary>
    ''' Snapshot of the arguments passed to Carregar, plus the chosen sequence and its combo index.
    ''' It is reused to reload on a sequence change and to key every write and log entry.
    ''' </summary>
    Public Class FichaFinanceiraGridFiltroCarregado
        Public Property Matricula As String
        Public Property Contrato As Integer
        Public Property CodigoPessoa As Integer
        Public Property Competencia As Date
        Public Property TipoProcesso As TipoProcessoModel
        Public Property VerbasPersonalizadas As List(Of Short)
        Public Property ConsiderarDadosHistoricosAlterados As Boolean
        Public Property HabilitacaoCalculo As Integer
        Public Property HabilitacaoCalculoComboBoxIndex As Integer

    End Class

#End Region

#Region "Propriedades"
    Private ReadOnly Property Controller As clsFichaFinanceira
        Get
            Return _fichaFinanceiraController
        End Get
    End Property

    ''' <summary>
    ''' Original rows whose code no longer appears in VerbasGrid on a loaded row, meaning one with a
    ''' non-empty Hash. For example, if 1001 and 1002 were loaded and the 1002 row is deleted, 1002
    ''' is returned. When VerbasGrid is empty the Any guard yields no exclusions.
    ''' </summary>
    Private ReadOnly Property ItensExcluidos As List(Of FichaFinanceiraModel)
        Get
            Return (From v In verbasGridOriginal
                    Where VerbasGrid.Any AndAlso
                        Not VerbasGrid.Exists(Function(g) g.cdVerba = v.cdVerba AndAlso Not String.IsNullOrEmpty(g.Hash))).
                    ToList()
        End Get
    End Property

    ''' <summary>
    ''' Rows with a positive code and no Hash, meaning they were added through IncluirLinha, whose
    ''' code is not in the baseline. Blank rows with code 0 are left out.
    ''' </summary>
    Private ReadOnly Property ItensIncluidos As List(Of FichaFinanceiraModel)
        Get
            Return (From g In VerbasGrid
                    Where g.cdVerba > 0 AndAlso
                        g.Hash Is Nothing AndAlso
                        Not verbasGridOriginal.Exists(Function(o) o.cdVerba = g.cdVerba)).
                    ToList()
        End Get
    End Property

    ''' <summary>
    ''' Rows flagged Modificado by the model, minus those already counted as inclusions.
    ''' ItensIncluidos is re-evaluated for each flagged row.
    ''' </summary>
    Private ReadOnly Property ItensModificados As List(Of FichaFinanceiraModel)
        Get
            Return (From x In VerbasGrid
                    Where x.Modificado AndAlso
                        Not ItensIncluidos.Exists(Function(i) i.cdVerba = x.cdVerba)).
                    ToList()
        End Get
    End Property

    Public ReadOnly Property Pagina As TabPage
        Get
            Return _pagina
        End Get
    End Property

    Public ReadOnly Property IndicePagina As Integer
        Get
            Return _indicePagina
        End Get
    End Property

    ''' <summary>
    ''' Every row the DAO returned, including rows hidden by CondicaoExibicaoVerbasGrid. Load-time
    ''' totals, the salary-hour fallback and the payment-date update read it.
    ''' </summary>
    Public ReadOnly Property TodasVerbas As New List(Of FichaFinanceiraModel)

    Public ReadOnly Property VerbasGrid As List(Of FichaFinanceiraModel)
        Get
            Return _verbasGrid
        End Get
    End Property

    ''' <summary>
    ''' Setting the date outside a load stamps it onto every row in both lists and flags it for
    ''' Gravar. During Carregar only the backing field changes.
    ''' </summary>
    Public Property DataPagamento As Date?
        Get
            Return _dataPagamento
        End Get
        Set(value As Date?)
            _dataPagamento = value
            If Not carregandoFichaFinanceira Then
                AtualizaDataPagamentoVerbas()
            End If
        End Set
    End Property

    Public ReadOnly Property NumeroDoRecibo As Integer?
        Get
            Return _numeroDoRecibo
        End Get
    End Property

    Public ReadOnly Property Proventos As Decimal
        Get
            Return totalizador.Proventos.GetValueOrDefault()
        End Get
    End Property

    Public ReadOnly Property Descontos As Decimal
        Get
            Return totalizador.Descontos.GetValueOrDefault()
        End Get
    End Property

    Public ReadOnly Property Vantagens As Decimal
        Get
            Return totalizador.Vantagens.GetValueOrDefault()
        End Get
    End Property

    Public ReadOnly Property Liquido As Decimal
        Get
            Return totalizador.Liquido.GetValueOrDefault()
        End Get
    End Property

    ''' <summary>
    ''' The value is honoured only when the tipo de cálculo allows typing. Otherwise the grid stays
    ''' read-only whatever is passed.
    ''' </summary>
    Public WriteOnly Property PermitirEdicao As Boolean
        Set(value As Boolean)
            _grid.Editable = If(_tipoCalculo.PermiteDigitacao, value, False)
        End Set
    End Property

    Public ReadOnly Property TipoCalculo As TipoCalculoModel
        Get
            Return _tipoCalculo
        End Get
    End Property

    ''' <summary>
    ''' Val ignores dots once removed, so combo text "01.02" yields 102. An empty combo yields 0.
    ''' </summary>
    Public ReadOnly Property SequenciaCalculo As Integer
        Get
            Return Val(Replace(comboBoxSequencia.Text, ".", String.Empty))
        End Get
    End Property

    Public ReadOnly Property PossuiVerbasNoGrid As Boolean
        Get
            Return VerbasGrid.Where(Function(x) x.cdVerba > 0).Any()
        End Get
    End Property

    Public Property Filtro As FichaFinanceiraGridFiltroCarregado

    Public ReadOnly Property ValorMensal As Decimal
        Get
            Return _valorMensal
        End Get
    End Property

    ''' <summary>
    ''' Both the getter and the setter AND the requested state with user permission and the
    ''' existence of pending inclusions, exclusions or modifications. Setting True with nothing
    ''' pending therefore stores False. The setter can only switch the form's "Grava" button on,
    ''' never off.
    ''' </summary>
    Public Property HabilitarBotaoGravar As Boolean
        Get
            Dim totalItens = _usuarioPermissaoGravar AndAlso
                             (ItensExcluidos.Any OrElse
                              ItensIncluidos.Any OrElse ItensModificados.Any)
            Return _habilitarGravar And totalItens
        End Get
        Set(value As Boolean)
            Dim totalItens = _usuarioPermissaoGravar AndAlso
                             (ItensExcluidos.Any OrElse
                              ItensIncluidos.Any OrElse ItensModificados.Any)
            _habilitarGravar = value And totalItens
            If _habilitarGravar AndAlso
               Not _fichaFinanceiraForm.sbbButtonBar.ButtonEnabled("Grava") Then
                _fichaFinanceiraForm.sbbButtonBar.ButtonEnabled("Grava") = True
            End If
        End Set
    End Property

#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' Copies a few behaviour settings from the template grid and forces InsertEmptyRowOnEnter. It
    ''' must run before the columns are copied, because CriarControlesNaPagina works on _grid.
    ''' </summary>
    Private Sub InicializarGrid(ByVal gridBase As SUControls.SUGrid)
        _grid = New SUControls.SUGrid

        With _grid
            .AutoRedraw = gridBase.AutoRedraw
            .KeyPreview = gridBase.KeyPreview
            .FillStyle = gridBase.FillStyle
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

            .LineInsertType = gridBase.LineInsertType
            .RemoveEmptyRowOnExit = gridBase.RemoveEmptyRowOnExit
            .InsertEmptyRowOnEnter = True
        End With

        AddHandler _grid.Fetch, AddressOf Grid_Fetch
        AddHandler _grid.Click, AddressOf Grid_Click
        AddHandler _grid.ClickExt, AddressOf Grid_ClickExt
        AddHandler _grid.ClickOnPoint, AddressOf Grid_ClickOnPoint
        AddHandler _grid.ButtonClick, AddressOf Grid_ButtonClick
        AddHandler _grid.ColumnChange, AddressOf Grid_ColumnChange
        AddHandler _grid.Leave, AddressOf Grid_Leave
        AddHandler _grid.RowInsert, AddressOf Grid_RowInsert
        AddHandler _grid.RowDelete, AddressOf Grid_RowDelete
        AddHandler _grid.RowChange, AddressOf Grid_RowChange
        AddHandler _grid.CellValidate, AddressOf Grid_CellValidate
    End Sub

    Public Sub FocusOnGrid()
        supVoltaCampo(_grid)
    End Sub

    ''' <summary>
    ''' With carregandoSequencia True the filter and the combo items survive, so switching sequence
    ''' reloads rows without refilling the list. DataPagamento, the receipt number and the sort
    ''' state are not reset here. ApurarValoresDaFicha overwrites the first two on the next load.
    ''' </summary>
    Public Sub Limpar(Optional carregandoSequencia As Boolean = False)
        atualizarDataPagamento = False
        TodasVerbas.Clear()
        VerbasGrid.Clear()
        _valorMensal = 0
        ' Row count goes to zero before the refresh so Grid_Fetch is not asked for indexes of the
        ' cleared list.
        _grid.Rows = 0

        If Not carregandoSequencia Then
            Filtro = Nothing
            comboBoxSequencia.Clear()
        End If

        verbasGridOriginal.Clear()
        _habilitarGravar = False
        totalizador.Limpar()
        _grid.FirstVisibleColumn = 1
        _grid.Refresh(0)
    End Sub

    ''' <summary>
    ''' The order matters. The grid must exist before its columns and panel are created, and both
    ''' panels must exist before AjustarAlturaDoGrid reads their sizes.
    ''' </summary>
    Public Sub New(fichaFinanceiraForm As frmFichaFinanceira, tipoCalculo As TipoCalculoModel, tabTipoCalculos As TabControl,
                   pagina As TabPage, indicePagina As Integer, gridBase As SUControls.SUGrid,
                   verbaSalarioHora17 As Integer, verbaSalarioHora198 As Integer, verbaProventos As Integer,
                   verbaDescontos As Integer, verbaSubDesconto As Integer, verbaVantagens As Integer, verbaSubVantagem As Integer, verbaLiquido As Integer, verbaLiquidoParcial As Integer,
                   atualizarTotalizadores As AtualizarTotalizadoresDelegate, usuarioPermissaoGravar As Boolean,
                   fichaFinanceiraController As clsFichaFinanceira)

        InicializarGrid(gridBase)

        _fichaFinanceiraForm = fichaFinanceiraForm
        _tipoCalculo = tipoCalculo

        _tabTipoCalculos = tabTipoCalculos
        _pagina = pagina
        _indicePagina = indicePagina

        _verbaProventos = verbaProventos
        _verbaDescontos = verbaDescontos
        _verbaSubDesconto = verbaSubDesconto
        _verbaVantagens = verbaVantagens
        _verbaSubVantagem = verbaSubVantagem
        _verbaLiquido = verbaLiquido
        _verbaLiquidoParcial = verbaLiquidoParcial

        _verbaSalarioHora1017 = verbaSalarioHora17
        _verbaSalarioHora1198 = verbaSalarioHora198

        _atualizarTotalizadores = atualizarTotalizadores
        _usuarioPermissaoGravar = usuarioPermissaoGravar

        _fichaFinanceiraController = fichaFinanceiraController

        CriarControlesNaPagina(gridBase)
        CriarSequenciaNaPagina()
        AjustarAlturaDoGrid()
    End Sub

    ''' <summary>
    ''' Copies every column of the template grid's first layout into a new layout, so each tab shows
    ''' the same columns. The name gets the tipo de cálculo code so each page's grid has a distinct
    ''' name.
    ''' </summary>
    Private Sub CriarControlesNaPagina(gridBase As SUControls.SUGrid)
        Dim gridLayout = New SUControls.SUGridLayout()

        _panelGrid = New Panel()

        _panelGrid.SuspendLayout()

        _grid.BeginInit()

        For Each coluna In gridBase.Layouts(1).Columns
            Dim novaColuna = New SUControls.SUGridColumn
            novaColuna.CopyFrom(coluna)
            gridLayout.Columns.Add(novaColuna)
        Next
        _grid.Layouts.Add(gridLayout)
        _grid.Name = $"grdVerbas_{_tipoCalculo.CdTipoCalculo}"

        ' The panel is added to the page and docked to fill it, and the grid sits at its origin
        ' inside. Layout resumes before EndInit completes the grid's initialization.
        _pagina.Controls.Add(_panelGrid)

        _panelGrid.Controls.Add(_grid)
        _panelGrid.Dock = DockStyle.Fill

        _grid.Location = New Point(0, 0)

        _panelGrid.ResumeLayout()

        _grid.EndInit()
    End Sub

    ''' <summary>
    ''' The combo is always created and filled even when the panel is hidden for tipos without a
    ''' sequence. Carregar and SequenciaCalculo read its Text in every case.
    ''' </summary>
    Private Sub CriarSequenciaNaPagina()
        _panelSequencia = New Panel
        _panelSequencia.SuspendLayout()

        Dim labelSequencia = New SUControls.SULabel

        _panelSequencia.Visible = _tipoCalculo.TemSequencia

        comboBoxSequencia = New SUControls.SUComboBox
        AddHandler comboBoxSequencia.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged

        _panelSequencia.Controls.Add(labelSequencia)

        ' labelSequencia
        labelSequencia.Text = "Sequência:"
        labelSequencia.ForeColor = System.Drawing.SystemColors.ControlText
        labelSequencia.Location = New System.Drawing.Point(13, 5)
        labelSequencia.Size = New System.Drawing.Size(61, 13)

        _panelSequencia.Controls.Add(comboBoxSequencia)

        ' comboBoxSequencia
        comboBoxSequencia.Location = New System.Drawing.Point(74, 1)
        comboBoxSequencia.Size = New System.Drawing.Size(54, 21)
        ' Dropdown-list style stops free typing, so the Text is always one of the sequences added
        ' in CarregarComboBoxSequenciaHabilitacaoCalculo.
        comboBoxSequencia.Style = ComboBoxConstants.vbComboDropdownList

        _pagina.Controls.Add(_panelSequencia)

        ' Docked to the top with a fixed height of 24, which is the amount AjustarAlturaDoGrid
        ' subtracts.
        _panelSequencia.Height = 24
        _panelSequencia.Dock = DockStyle.Top

        _panelSequencia.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Grid height is the panel height, less the sequence panel when it is shown. For example, a
    ''' 300-high panel with the 24-high sequence panel gives a 276-high grid.
    ''' </summary>
    Private Sub AjustarAlturaDoGrid()
        Dim alturaGrid = _panelGrid.Size.Height

        ' existe desconto da altura do painel da 'Sequência' 
        If _tipoCalculo.TemSequencia Then
            alturaGrid -= _panelSequencia.Size.Height
        End If

        _grid.Size = New Size(_panelGrid.Size.Width, alturaGrid)
    End Sub

    ''' <summary>
    ''' Flow: clear, store the filter, fill the combo (first load only), read the chosen sequence,
    ''' fetch rows, hash, filter into the grid list and take the baseline. Then derive date,
    ''' receipt, totals and salary hour. The Finally block refreshes the grid and clears the loading
    ''' flag even on an early return or exception.
    ''' </summary>
    Public Sub Carregar(matricula As String, contrato As Integer, cdPessoa As Integer, competencia As Date, tipoProcesso As TipoProcessoModel,
                        verbasPersonalizadas As List(Of Short), considerarDadosHistoricosAlterados As Boolean,
                        Optional carregandoSequencia As Boolean = False)

        Try
            ' Raised before Limpar so that clearing the combo and assigning DataPagamento during
            ' the load do not trigger a reload or stamp dates.
            carregandoFichaFinanceira = True

            Limpar(carregandoSequencia)

            Filtro = New FichaFinanceiraGridFiltroCarregado With
                     {
                         .Matricula = matricula,
                         .Contrato = contrato,
                         .CodigoPessoa = cdPessoa,
                         .Competencia = competencia,
                         .TipoProcesso = tipoProcesso,
                         .VerbasPersonalizadas = verbasPersonalizadas,
                         .ConsiderarDadosHistoricosAlterados = considerarDadosHistoricosAlterados
                     }

            ' On a first load the sequence list is rebuilt. On a sequence switch the user's
            ' current selection is kept and used.
            If Not carregandoSequencia Then
                CarregarComboBoxSequenciaHabilitacaoCalculo(matricula, contrato, competencia, tipoProcesso,
                                                            verbasPersonalizadas, considerarDadosHistoricosAlterados)

                ' No sequence has displayable rows. Totalizar returns at once because TodasVerbas
                ' is empty, but its callback still updates the form with the zeroed totals.
                If comboBoxSequencia.ListCount = 0 Then
                    Totalizar(carregando:=True)
                    Return
                End If
            End If

            ' Same dot-stripping conversion as SequenciaCalculo. The stored combo index lets
            ' ComboBox_SelectedIndexChanged restore the selection when the user cancels a switch.
            Dim habilitacaoCalculo = CInt(Replace(comboBoxSequencia.Text, ".", String.Empty))
            Filtro.HabilitacaoCalculo = habilitacaoCalculo
            Filtro.HabilitacaoCalculoComboBoxIndex = comboBoxSequencia.ListIndex

            ' The same DAO query used in CarregarComboBoxSequenciaHabilitacaoCalculo as an
            ' existence probe, called here with False and an empty condition to fetch the full row
            ' set.
            TodasVerbas.AddRange(_fichaFinanceiraDAO.ObterDadosGridFichaFinanceira(
                                                                                matricula,
                                                                                contrato,
                                                                                competencia,
                                                                                _tipoCalculo,
                                                                                habilitacaoCalculo,
                                                                                tipoProcesso.cdTipoProcesso,
                                                                                verbasPersonalizadas,
                                                                                considerarDadosHistoricosAlterados,
                                                                                False,
                                                                                "").ToList())

            ' Loaded rows get a Hash before they are copied into the grid list. Rows created later
            ' by IncluirLinha have none, which is how ItensIncluidos and ItensExcluidos tell new
            ' rows from loaded ones.
            CalcularHash(TodasVerbas)
            ' The grid list is assigned to the backing field rather than cleared and refilled. The
            ' baseline is taken right after, before any edit can happen.
            _verbasGrid = TodasVerbas.Where(CondicaoExibicaoVerbasGrid(tipoProcesso)).ToList().Clone()
            verbasGridOriginal = _verbasGrid.Clone()

            ' Runs after both lists are filled. ObterDataDePagamento reads TodasVerbas and
            ' ObterValorMensal reads VerbasGrid first.
            ApurarValoresDaFicha(matricula, contrato, competencia, considerarDadosHistoricosAlterados, habilitacaoCalculo)

            _grid.Rows = VerbasGrid.Count
        Finally
            _grid.Refresh(0)

            ' The grid's row and column indexes are 1-based. The first cell is selected only when
            ' rows exist.
            If VerbasGrid.Any Then
                _grid.RowIndex = 1
                _grid.ColumnIndex = 1
            End If

            carregandoFichaFinanceira = False
        End Try

    End Sub

    ''' <summary>
    ''' AndAlso binds tighter than OrElse, so the filter applies only when cdTipoProcesso is -1. It
    ''' then hides category "F" rows and rows with vlMensal not above zero. For example, with -1 a
    ''' row with P and 50 shows, while F with 100 and P with 0 are hidden. Any other process shows
    ''' every row.
    ''' </summary>
    Private Shared Function CondicaoExibicaoVerbasGrid(tipoProcesso As TipoProcessoModel) As Func(Of FichaFinanceiraModel, Boolean)
        Return Function(x) tipoProcesso.cdTipoProcesso <> -1 OrElse Not x.tpCategoria = "F" AndAlso x.vlMensal > 0
    End Function

    ''' <summary>
    ''' SQL counterpart used when probing sequences. It filters only by category, so a sequence may
    ''' be listed whose rows are later hidden in memory for having no positive vlMensal.
    ''' </summary>
    Private Shared Function CondicaoExibicaoVerbasGridSQL(tipoProcesso As TipoProcessoModel) As String
        Return If(tipoProcesso.cdTipoProcesso <> -1, String.Empty, "V.TpCategoria <> 'F'")
    End Function

    ''' <summary>
    ''' Payment date comes first because the later steps and Gravar use it. Totals are taken from
    ''' the stored total verbas, and the salary hour comes last.
    ''' </summary>
    Private Sub ApurarValoresDaFicha(matricula As String, contrato As Integer, competencia As Date, considerarDadosHistoricosAlterados As Boolean, habilitacaoCalculo As Integer)

        ObterDataDePagamento(matricula, contrato, competencia, considerarDadosHistoricosAlterados, habilitacaoCalculo)
        ObterNumeroDoRecibo(matricula, contrato, competencia)
        Totalizar(carregando:=True)
        ObterValorMensal()
    End Sub

    Private Sub CalcularHash(listaFFItems As List(Of FichaFinanceiraModel))
        For Each item In listaFFItems
            item.CalcularHash()
        Next
    End Sub

    ''' <summary>
    ''' With carregando True, totals are copied from the stored total verbas in TodasVerbas, and a
    ''' missing one stays Nothing. Otherwise they are recomputed from VerbasGrid by category and
    ''' retificação. Categories other than P, D and V, such as F, are ignored. Example: P 1000
    ''' normal, D 200 normal, V 50 normal and P 30 with "D" give Proventos 1000, Descontos 230,
    ''' Vantagens 50 and Liquido 820.
    ''' </summary>
    Private Sub Totalizar(carregando As Boolean)

        Try
            If carregando Then
                ' An empty TodasVerbas leaves the totals at the zeros set by Limpar, but the
                ' callback still fires.
                If Not TodasVerbas.Any Then Return

                totalizador.Proventos = TodasVerbas.
                        Where(Function(x) x.cdVerba = _verbaProventos).
                        FirstOrDefault()?.vlMensal

                totalizador.Descontos = TodasVerbas.
                        Where(Function(x) x.cdVerba = _verbaDescontos).
                        FirstOrDefault()?.vlMensal

                totalizador.Vantagens = TodasVerbas.
                        Where(Function(x) x.cdVerba = _verbaVantagens).
                        FirstOrDefault()?.vlMensal

                totalizador.Liquido = TodasVerbas.
                        Where(Function(x) x.cdVerba = _verbaLiquido).
                        FirstOrDefault()?.vlMensal
            Else
                ' A D row with "C" counts as a provento, while a P row with "D" does not. Blank
                ' and "B" retificação both count as normal because the tests only look for "C" or
                ' "D".
                totalizador.Proventos =
                    Aggregate x In VerbasGrid
                        Where x.tpCategoria = "P" AndAlso x.inRetificacao <> "D" OrElse x.tpCategoria = "D" AndAlso x.inRetificacao = "C"
                        Into Sum(x.vlMensal)

                ' Descontos collects P and V rows with "D", plus D rows that are not "C", which
                ' mirrors the Proventos rule.
                totalizador.Descontos =
                    Aggregate x In VerbasGrid
                        Where (x.tpCategoria = "P" AndAlso x.inRetificacao = "D") OrElse
                              (x.tpCategoria = "V" AndAlso x.inRetificacao = "D") OrElse
                              (x.tpCategoria = "D" AndAlso x.inRetificacao <> "C")
                        Into Sum(x.vlMensal)

                totalizador.Vantagens =
                    Aggregate x In VerbasGrid
                        Where x.tpCategoria = "V" AndAlso x.inRetificacao <> "D"
                        Into Sum(x.vlMensal)

                ' Liquido is Proventos plus Vantagens minus Descontos, passed to TruncaDecimal
                ' with 2. If any total is Nothing the sum is Nothing, and Liquido stays Nothing.
                totalizador.Liquido =
                    TruncaDecimal(If(Not totalizador.Proventos + totalizador.Vantagens - totalizador.Descontos Is Nothing,
                                     totalizador.Proventos + totalizador.Vantagens - totalizador.Descontos,
                                     Nothing), 2)
            End If
        Finally
            _atualizarTotalizadores()
        End Try
    End Sub

    Private Sub ObterNumeroDoRecibo(matricula As String, contrato As Integer,
                                     competencia As Date)
        _numeroDoRecibo = _fichaFinanceiraHeaderCalculoDAO.ObterNumeroDoRecibo(matricula, contrato, competencia, _tipoCalculo)
    End Sub

    ''' <summary>
    ''' Takes the date from the first loaded row and asks the DAO only when that date is MinValue. A
    ''' Nothing date does not satisfy the comparison, so it skips the lookup. The property setter
    ''' does not stamp rows here because the loading flag is set.
    ''' </summary>
    Private Sub ObterDataDePagamento(matricula As String, contrato As Integer,
                                     competencia As Date, considerarDadosHistoricosAlterados As Boolean,
                                     locHabilitacaoCalculo As Integer)
        DataPagamento = TodasVerbas.FirstOrDefault().dtPagamento

        If DataPagamento = DateTime.MinValue Then
            DataPagamento = _fichaFinanceiraDAO.ObterDataPagamento(matricula, contrato, competencia, _tipoCalculo,
                                                                   locHabilitacaoCalculo, considerarDadosHistoricosAlterados)
        End If
    End Sub

    ''' <summary>
    ''' Searches in this order: first salary-hour code in the grid, second code in the grid, then,
    ''' when cdTipoProcesso is not 0, the same two codes in TodasVerbas, which covers rows hidden by
    ''' the display filter. A search overwrites _valorMensal only when it finds a row, so a non-zero
    ''' value from earlier survives a search that finds nothing.
    ''' </summary>
    Private Sub ObterValorMensal()
        Dim verbaSalarioHora As FichaFinanceiraModel

        verbaSalarioHora = VerbasGrid.
                Where(Function(x) x.cdVerba = _verbaSalarioHora1017).
                FirstOrDefault()

        If Not verbaSalarioHora Is Nothing Then
            _valorMensal = verbaSalarioHora.vlMensal
        End If

        If _valorMensal = 0 Then
            verbaSalarioHora = VerbasGrid.
                    Where(Function(x) x.cdVerba = _verbaSalarioHora1198).
                    FirstOrDefault()

            If Not verbaSalarioHora Is Nothing Then
                _valorMensal = verbaSalarioHora.vlMensal
            End If
        End If

        If _valorMensal = 0 And Filtro.TipoProcesso.cdTipoProcesso <> 0 Then
            verbaSalarioHora = TodasVerbas.
                    Where(Function(x) x.cdVerba = _verbaSalarioHora1017).
                    FirstOrDefault()

            If Not verbaSalarioHora Is Nothing Then
                _valorMensal = verbaSalarioHora.vlMensal
            End If

            If _valorMensal = 0 Then
                verbaSalarioHora = TodasVerbas.
                        Where(Function(x) x.cdVerba = _verbaSalarioHora1198).
                        FirstOrDefault()

                If Not verbaSalarioHora Is Nothing Then
                    _valorMensal = verbaSalarioHora.vlMensal
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lists only sequences for which the DAO returns at least one row under the SQL display
    ''' condition. Values up to 100 are used as they are. Larger ones are divided by 100, formatted
    ''' "00.00", have comma replaced by dot and are assigned to the Integer. The first item is then
    ''' selected, and the handler ignores that because Carregar's loading flag is set.
    ''' </summary>
    Private Sub CarregarComboBoxSequenciaHabilitacaoCalculo(matricula As String, contrato As Integer,
                                                            competencia As Date, tipoProcesso As TipoProcessoModel,
                                                            verbasPersonalizadas As List(Of Short),
                                                            considerarDadosHistoricosAlterados As Boolean)

        comboBoxSequencia.Clear()

        Dim listaHabilitacaoCalculo = _fichaFinanceiraDAO.ObterHabilitacaoCalculo(matricula, contrato, competencia, _tipoCalculo).ToList()
        Dim habilitacaoCalculo As Integer

        ' No habilitação for this competência and tipo leaves the combo empty, which makes
        ' Carregar stop with zero totals.
        If Not listaHabilitacaoCalculo.Any() Then
            Exit Sub
        End If

        For Each hc In listaHabilitacaoCalculo
            If hc.sqHabilitacao > 100 Then
                habilitacaoCalculo = Replace(VB6Methods.Format6(hc.sqHabilitacao / 100, "00.00", 0, 0), ",", ".")
            Else
                habilitacaoCalculo = hc.sqHabilitacao
            End If

            If _fichaFinanceiraDAO.ObterDadosGridFichaFinanceira(
                matricula,
                contrato,
                competencia,
                _tipoCalculo,
                habilitacaoCalculo,
                tipoProcesso.cdTipoProcesso,
                verbasPersonalizadas,
                considerarDadosHistoricosAlterados,
                True,
                CondicaoExibicaoVerbasGridSQL(tipoProcesso)
            ).Any() Then
                comboBoxSequencia.AddItem(habilitacaoCalculo.ToString, -1)
            End If
        Next

        If comboBoxSequencia.Items.Count > 0 Then
            comboBoxSequencia.ListIndex = 0
        End If
    End Sub

#End Region

#Region "Rotinas do Grid"

    ''' <summary>
    ''' Callback of the virtual grid, called per cell. Row is 1-based, hence locRow. Value starts
    ''' empty, so values not above zero show as blank. Column numbers match colunasPropriedades.
    ''' Quantities in columns 10, 11 and 12 use 4 decimals, and the other numeric columns use 2.
    ''' </summary>
    Private Sub Grid_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
        Dim locRow As Integer

        Try
            locRow = Row - 1
            Value = String.Empty

            Select Case Col
                Case 1   ' Verba
                    Value = VerbasGrid(locRow).cdVerba

                Case 2   ' Descricao
                    Value = Trim(VerbasGrid(locRow).dsAbreviada)

                Case 3   ' Categoria
                    Value = VerbasGrid(locRow).tpCategoria

                Case 4   ' Retificação
                    ' "B" is shown blank. Grid_CellValidate treats a blank entry as equal to "B"
                    ' for the same reason.
                    Value = If(VerbasGrid(locRow).inRetificacao = "B", String.Empty, VerbasGrid(locRow).inRetificacao)

                ' vlComplemento is text. Numeric text that ends in ",00" or contains a comma is
                ' formatted with 2 decimals. Numeric text without a comma, such as "10", and
                ' non-numeric text are shown unchanged.
                Case 5   ' Complemento
                    Value = String.Empty

                    If Trim(VerbasGrid(locRow).vlComplemento) <> String.Empty Then
                        If VB6Methods.IsNumeric6(VerbasGrid(locRow).vlComplemento) Then
                            If Right(Trim(VerbasGrid(locRow).vlComplemento), 3) = ",00" Then
                                Value = funFormataValor(Trim(VerbasGrid(locRow).vlComplemento), 2)
                            ElseIf VerbasGrid(locRow).vlComplemento.Contains(",") Then
                                Value = funFormataValor(Trim(VerbasGrid(locRow).vlComplemento), 2)
                            Else
                                Value = VerbasGrid(locRow).vlComplemento
                            End If
                        Else
                            Value = VerbasGrid(locRow).vlComplemento
                        End If
                    End If

                Case 8    ' Mensal
                    If VerbasGrid(locRow).vlMensal > 0 Then
                        Value = funFormataValor(VerbasGrid(locRow).vlMensal, 2)
                    End If

                Case 7    ' Integral
                    If VerbasGrid(locRow).vlIntegral > 0 Then
                        Value = funFormataValor(VerbasGrid(locRow).vlIntegral, 2)
                    End If

                Case 6    ' Base de Calculo
                    If VerbasGrid(locRow).vlBaseCalculo > 0 Then
                        Value = funFormataValor(VerbasGrid(locRow).vlBaseCalculo, 2)
                    End If

                Case 10   ' Qtd_Mensal
                    If VerbasGrid(locRow).qtMensal > 0 Then
                        Value = funFormataValor(VerbasGrid(locRow).qtMensal, 4)
                    End If

                Case 9    ' Qtd_Integral
                    If VerbasGrid(locRow).qtIntegral > 0 Then
                        Value = funFormataValor(VerbasGrid(locRow).qtIntegral, 2)
                    End If

                Case 11   ' Qtd Horas Integral
                    If VerbasGrid(locRow).qtHorasIntegral > 0 Then
                        Value = funFormataValor(VerbasGrid(locRow).qtHorasIntegral, 4)
                    End If

                Case 12   ' Qtd Horas Mensal
                    If VerbasGrid(locRow).qtHorasMensal > 0 Then
                        Value = funFormataValor(VerbasGrid(locRow).qtHorasMensal, 4)
                    End If

                Case 13   ' Gerado
                    Value = VerbasGrid(locRow).inGerado

                Case 14   ' Valor Auxiliar
                    If VerbasGrid(locRow).vlAuxiliar > 0 Then
                        Value = funFormataValor(VerbasGrid(locRow).vlAuxiliar, 2)
                    End If

                Case 15   ' Media
                    If CDbl(VerbasGrid(locRow).vlMedia) > 0 Then
                        Value = funFormataValor(VerbasGrid(locRow).vlMedia, 2)
                    End If

                ' Returns a 1 or 0 flag so the column can mark rows that have a calculation
                ' memory.
                Case 16 ' Memória de cálculo
                    Value = CStr(If(TemMemoriaDeCalculo(locRow, Col), 1, 0))
            End Select

        Catch ex As Exception
            ' Any error, such as an index past the end of the list, is routed to supTrataErro
            ' instead of reaching the grid control.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row is 0-based here. The column is matched by its header text, so renaming the template
    ''' column disables the feature. The short-circuit tests run before VerbasGrid(Row) is indexed.
    ''' </summary>
    Private Function TemMemoriaDeCalculo(Row As Integer, Col As Short) As Boolean
        Return Col <> -1 AndAlso Row <> -1 _
               AndAlso _grid.ColumnName(Col) = "Memória de cálculo" AndAlso VerbasGrid.Any() AndAlso Row <= VerbasGrid.Count _
               AndAlso VerbasGrid(Row).MemoriaCalculo IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(VerbasGrid(Row).MemoriaCalculo)
    End Function

    ''' <summary>
    ''' Opens the memory form only over a flagged cell. Header fields come from the form's controls,
    ''' and the reference date is built from "01/" plus the masked month text, formatted "mm/yyyy".
    ''' </summary>
    Private Sub Grid_ClickExt(Row As Integer, Col As Short, Button As Short)
        Dim locRow = Row - 1

        If TemMemoriaDeCalculo(locRow, Col) Then
            GPForms.frmFichaFinanceiraMemoriaCalculo.Show(New clsFichaFinanceiraMemoriaCalculoParametros With
                                                  {
                                                      .FormChamador = _fichaFinanceiraForm,
                                                      .CdMatricula = _fichaFinanceiraForm.txtCdMatricula.Text,
                                                      .SqContrato = _fichaFinanceiraForm.mskSqContrato.Text,
                                                      .NmFuncionario = _fichaFinanceiraForm.txtNmFuncionario.Text,
                                                      .DtFicha = VB6Methods.Format6("01/" & _fichaFinanceiraForm.mskDtFicha.FormattedText, "mm/yyyy", 0, 0),
                                                      .TipoCalculo = _tipoCalculo.DsTipoCalculo,
                                                      .SequenciaCalculo = Me.SequenciaCalculo.ToString,
                                                      .CdVerba = VerbasGrid(locRow).cdVerba,
                                                      .DsVerba = VerbasGrid(locRow).dsAbreviada,
                                                      .MemoriaCalculo = VerbasGrid(locRow).MemoriaCalculo
                                                  })
        End If
    End Sub

    ''' <summary>
    ''' A click on the header row (Row 0) sorts by that column when there is more than one row. The
    ''' column index is parked at 0 during the sort, which makes Grid_CellValidate exit early, and
    ''' is restored afterwards. It goes to column 3 if it was 0.
    ''' </summary>
    Private Sub Grid_ClickOnPoint(Row As Integer, Col As Short, Botao As Short, ByRef Cancel As Boolean)
        Dim locColIndex As Integer

        Try
            If Not VerbasGrid.Any Then
                Exit Sub
            End If

            If _grid.ColumnIndex > 0 Then
                locColIndex = _grid.ColumnIndex
            End If

            _grid.ColumnIndex = 0

            If Row = 0 Then
                If VerbasGrid.Count > 1 Then
                    ' Tenta ordenar se existe mais de uma linha no grid

                    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

                    ' Only columns 1 to 16 are mapped. A header click elsewhere finds no property
                    ' and leaves the grid unsorted.
                    Dim propertyName = colunasPropriedades.
                        FirstOrDefault(Function(x) x.ColIndex = Col)?.PropertyName

                    ' Nao foi encontrado PropertyName para o ColIndex. 
                    ' Cancelar ordenacao.
                    If propertyName Is Nothing Then
                        Exit Sub
                    End If

                    ' Clicking the same column toggles direction, and a new column starts
                    ' ascending. For example, starting from cdVerba ascending, clicking column 1
                    ' gives descending, clicking it again gives ascending, and then column 8 gives
                    ' vlMensal ascending.
                    Dim direction As ListOrderByDirection = ListOrderByDirection.Asc

                    ' Se ordenou pela mesma coluna, inveter direcao da ordem
                    If gridOrderBy.PropertyName = propertyName Then
                        direction = If(gridOrderBy.Direction = ListOrderByDirection.Asc,
                                        ListOrderByDirection.Desc,
                                        ListOrderByDirection.Asc)
                    End If

                    ' The sorted rows are written back into the same list instance instead of
                    ' replacing it, so the VerbasGrid property and Grid_Fetch keep seeing one
                    ' list.
                    Dim verbasGridOrdenadas = VerbasGrid.
                        OrderByPropertyName(propertyName, direction).
                        ToList()

                    ' Limpar o grid e recolocar as verbas ordenadas
                    VerbasGrid.Clear()
                    VerbasGrid.AddRange(verbasGridOrdenadas)
                    _grid.Refresh(0)

                    ' Preencher os novos valores de "Ultimo ordenamento"
                    gridOrderBy.PropertyName = propertyName
                    gridOrderBy.Direction = direction
                    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                End If
            End If

            _grid.ColumnIndex = locColIndex

            If _grid.ColumnIndex = 0 Then
                _grid.ColumnIndex = 3
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving for the previous or next month buttons skips field validation, so a half-typed cell
    ''' does not block month navigation.
    ''' </summary>
    Private Sub Grid_Leave(sender As Object, e As EventArgs)
        Try
            If _fichaFinanceiraForm.ActiveControl6 Is _fichaFinanceiraForm.cmdProximoMesFicha Then Exit Sub
            If _fichaFinanceiraForm.ActiveControl6 Is _fichaFinanceiraForm.cmdMesFichaAnterior Then Exit Sub

            supValidaCampo(_grid)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the cursor on editable cells. Columns 1 to 3 go to the code column. On a blank row
    ''' (code 0), value columns also go to column 1 and quantity columns go to 8. Column 13 is
    ''' redirected to 8 on a blank row and to 10 otherwise.
    ''' </summary>
    Private Sub Grid_Click()
        Try
            Select Case _grid.ColumnIndex
                Case 1   ' Verba
                    _grid.ColumnIndex = 1
                Case 2   ' Descrição
                    _grid.ColumnIndex = 1
                Case 3   ' Categoria
                    _grid.ColumnIndex = 1
                Case 4   ' Retificação
                    If VerbasGrid(_grid.RowIndex - 1).cdVerba = 0 Then
                        _grid.ColumnIndex = 1
                    End If
                Case 5, 6, 7, 8   ' Complemento, Base de Cálculo, Integral e Mensal
                    If VerbasGrid(_grid.RowIndex - 1).cdVerba = 0 Then
                        _grid.ColumnIndex = 1
                    End If
                Case 9, 10, 11, 12   ' Qtde Fixa, Qtd Ocasional, Qtde horas integral e Qtde horas mensal
                    If VerbasGrid(_grid.RowIndex - 1).cdVerba = 0 Then
                        _grid.ColumnIndex = 8
                    End If
                Case 13   ' Gerado
                    If VerbasGrid(_grid.RowIndex - 1).cdVerba = 0 Then
                        _grid.ColumnIndex = 8
                    Else
                        _grid.ColumnIndex = 10
                    End If
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The button on column 1 calls ConsultaTabela for "Verba". If the global glbItemSelect is then
    ''' non-empty, its value goes into the cell and TAB is sent so the cell is validated. The global
    ''' is reset so a later click does not reuse the value.
    ''' </summary>
    Private Sub Grid_ButtonClick()
        Dim Col As Integer

        Try
            Col = _grid.ColumnIndex
            If Col = 1 Then
                ConsultaTabela("Verba", "")
            End If

            If glbItemSelect <> String.Empty Then
                supTGItemSelect(_grid)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Column 13 is not left focused: reaching it moves the cursor to column 10.
    ''' </summary>
    Private Sub Grid_ColumnChange()
        Dim Col As Integer

        Try
            Col = _grid.ColumnIndex

            If Col = 13 Then
                _grid.ColumnIndex = 10
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Grid_RowChange()
        ObtemItemSelecionado()
    End Sub

    ''' <summary>
    ''' Row 0 is the header, so nothing is selected. Otherwise both fields point to the VerbasGrid
    ''' entry under the cursor, so Grid_CellValidate and Grid_RowDelete work on that object.
    ''' </summary>
    Private Sub ObtemItemSelecionado()

        If _grid.RowIndex = 0 Then
            itemSelecionadoOriginal = Nothing
            itemSelecionado = Nothing
            Exit Sub
        End If

        itemSelecionadoOriginal = VerbasGrid(_grid.RowIndex - 1)
        itemSelecionado = VerbasGrid(_grid.RowIndex - 1)
    End Sub

    Private Sub Grid_RowInsert(Row As Integer)
        Try
            IncluirLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a blank row keyed by the loaded filter and the current payment date, with inGerado
    ''' "U", retificação "B" and InHabilitadoMovto "I". cdVerba is not set here. It has no Hash, so
    ''' once given a code it counts as an inclusion. Filtro must already be set by Carregar.
    ''' </summary>
    Private Sub IncluirLinha()
        itemSelecionadoOriginal = Nothing
        itemSelecionado = New FichaFinanceiraModel
        itemSelecionado.cdMatricula = Filtro.Matricula
        itemSelecionado.sqContrato = Filtro.Contrato
        itemSelecionado.dtCompetencia = Filtro.Competencia
        itemSelecionado.tpCalculo = TipoCalculo.CdTipoCalculo
        itemSelecionado.sqHabilitacao = Filtro.HabilitacaoCalculo
        itemSelecionado.inGerado = "U"
        itemSelecionado.inRetificacao = "B"
        itemSelecionado.InHabilitadoMovto = "I"
        itemSelecionado.dtPagamento = DataPagamento.GetValueOrDefault(DateTime.MinValue)

        VerbasGrid.Add(itemSelecionado)
        _grid.Rows += 1
        _grid.Refresh(0)
    End Sub

    ''' <summary>
    ''' Skipped when focus went to the month buttons. Otherwise deletion is refused when
    ''' VerificaCalculoFechado reports the calculation closed for the selected row's tipo. Requires
    ''' a selected row.
    ''' </summary>
    Private Sub Grid_RowDelete(Row As Integer)

        Try
            If _fichaFinanceiraForm.ActiveControl6 Is _fichaFinanceiraForm.cmdProximoMesFicha Then Exit Sub
            If _fichaFinanceiraForm.ActiveControl6 Is _fichaFinanceiraForm.cmdMesFichaAnterior Then Exit Sub

            If VerificaCalculoFechado(0, itemSelecionado.tpCalculo) Then
                supSMsgBox("Não é possível realizar a exclusão pois o cálculo do adiantamento está encerrado",
                           vbExclamation)
                Exit Sub
            End If

            ExcluirLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Writes an edited cell into itemSelecionado. The value columns share one pattern: an
    ''' unchanged value exits without marking anything. A change sets inGerado to "U", updates
    ''' column 13's text, stores the value and requests the save button. Value arrives as text and
    ''' is converted implicitly to the target type.
    ''' </summary>
    Private Sub Grid_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Dim locRow As Integer
        Dim locCol As Integer
        Dim locVlOriginal As String = String.Empty

        Try
            If _grid.ColumnIndex = 0 Then Exit Sub  ' não validar células, até criar uma na rotina Limpar()

            ' Validation is skipped while focus moves to the button bar or the month buttons, so
            ' those actions are not blocked by the cell.
            If _fichaFinanceiraForm.ActiveControl6 Is _fichaFinanceiraForm.sbbButtonBar Then Exit Sub
            If _fichaFinanceiraForm.ActiveControl6 Is _fichaFinanceiraForm.cmdProximoMesFicha Then Exit Sub
            If _fichaFinanceiraForm.ActiveControl6 Is _fichaFinanceiraForm.cmdMesFichaAnterior Then Exit Sub

            ' When supValidaCampo rejects the field the handler returns without setting Cancel.
            If Not supValidaCampo(_grid) Then Exit Sub

            locRow = _grid.RowIndex - 1
            locCol = Col
            locVlOriginal = Value

            Select Case Col

                Case 1   ' Código da Verba
                    If Not String.IsNullOrWhiteSpace(Value) Then
                        ' Retyping the row's existing code is accepted with no further checks.
                        If itemSelecionado.cdVerba = Value Then Exit Sub

                        ' Refuses the code when another row already has it with the same
                        ' retificação as this row. For example, 1001 with "B" on one row blocks
                        ' 1001 with "B" on another row, but not 1001 with "C".
                        If VerificaVerbaDuplicada(locVlOriginal) Then
                            Cancel = True
                            Exit Sub
                        End If

                        ' The code is converted with CShort, so values outside Short raise and end
                        ' in supTrataErro. A blank description with a non-zero code is rejected as
                        ' unregistered. Code 0 is accepted without changing the row.
                        itemSelecionado.dsAbreviada = Procuraverba(Trim(VB6Methods.Str6(CShort(Value))), "A")

                        If Not String.IsNullOrWhiteSpace(itemSelecionado.dsAbreviada) Then
                            itemSelecionado.cdVerba = Value
                            itemSelecionado.tpCategoria = Procuraverba(Trim(VB6Methods.Str6(CShort(Value))), "C")
                            itemSelecionado.inGerado = "U"
                            ' The model was filled directly, so the dependent cells are written
                            ' into the grid row to show the new description, category and
                            ' generated flag.
                            _grid.ColumnText(2) = Trim(itemSelecionado.dsAbreviada)
                            _grid.ColumnText(3) = Trim(itemSelecionado.tpCategoria)
                            _grid.ColumnText(13) = itemSelecionado.inGerado
                            HabilitarBotaoGravar = True
                        ElseIf Val(Value) <> 0 Then
                            supSMsgBox("Verba não cadastrada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                ' Blank input and a stored "B" both mean normal, so that change exits. The input
                ' is uppercased, and only blank, "C" or "D" are allowed. Blank is stored as an
                ' empty string, which Totalizar treats like "B".
                Case 4   ' Retificação
                    If itemSelecionado.inRetificacao = Value OrElse
                        (String.IsNullOrWhiteSpace(Value) AndAlso itemSelecionado.inRetificacao = "B") Then

                        Exit Sub
                    End If

                    Value = UCase(Value.Trim())

                    If Not String.IsNullOrWhiteSpace(Value) And
                        Trim(Value) <> "C" And
                        Trim(Value) <> "D" Then

                        supSMsgBox("Informe ""C"" para ""Retificação a Crédito"", ""D"" para ""Retificação a Débito"" " +
                                   "ou deixe em branco para ""Normal"".",
                                     vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    If Value = "D" OrElse Value = "C" Then
                        If itemSelecionado.tpCategoria = "F" Then
                            ' Se a verba for formadora, não permitir retificações 'C' e 'D', 
                            ' por não existirem estas verbas cadastradas para utilização.
                            supSMsgBox("Verba formadora com retificação 'C' ou 'D' não será permitida.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    If VerificaVerbaDuplicada(locVlOriginal) Then
                        Cancel = True
                        Exit Sub
                    End If

                    itemSelecionado.inGerado = "U"
                    _grid.ColumnText(13) = itemSelecionado.inGerado
                    itemSelecionado.inRetificacao = Value
                    HabilitarBotaoGravar = True

                    ' Retificação moves a row between totals, so totals are recomputed. For
                    ' example, a P row of 100 set to "D" moves from Proventos to Descontos, and
                    ' Liquido drops by 200.
                    Totalizar(carregando:=False)

                ' Complemento is compared as text and does not affect totals or hours.
                Case 5   ' Complemento
                    If itemSelecionado.vlComplemento = Value Then
                        Exit Sub
                    End If

                    itemSelecionado.inGerado = "U"
                    _grid.ColumnText(13) = itemSelecionado.inGerado
                    itemSelecionado.vlComplemento = Value
                    HabilitarBotaoGravar = True

                Case 6   ' Base Cálculo
                    ' Verificar se houve alguma alteração no valor
                    Dim vlBaseCalculo As Decimal = Value

                    If itemSelecionado.vlBaseCalculo = vlBaseCalculo Then
                        Exit Sub
                    End If

                    itemSelecionado.inGerado = "U"
                    _grid.ColumnText(13) = itemSelecionado.inGerado

                    ' Gravar o novo valor
                    itemSelecionado.vlBaseCalculo = vlBaseCalculo
                    HabilitarBotaoGravar = True

                ' Zero is refused unless the code is exempt. Hours integral are vlIntegral divided
                ' by the salary hour, or 0 when it is unknown. For example, 880 with a salary hour
                ' of 22 gives 40, shown with 4 decimals.
                Case 7   ' Integral
                    Dim vlIntegral As Decimal = Value

                    If VerificaCampoObrigatorioCellValidate(vlIntegral) Then
                        Cancel = True
                        Exit Sub
                    End If

                    If itemSelecionado.vlIntegral = vlIntegral Then
                        Exit Sub
                    End If

                    itemSelecionado.inGerado = "U"
                    _grid.ColumnText(13) = itemSelecionado.inGerado

                    itemSelecionado.vlIntegral = vlIntegral

                    If _valorMensal > 0 Then
                        itemSelecionado.qtHorasIntegral = itemSelecionado.vlIntegral / _valorMensal
                    Else
                        itemSelecionado.qtHorasIntegral = 0
                    End If
                    _grid.ColumnText(11) = funFormataValor(itemSelecionado.qtHorasIntegral, 4)
                    HabilitarBotaoGravar = True

                ' A change to the first salary-hour row makes it the new divisor, and hours are
                ' recomputed for every row. A change to the second salary-hour row becomes the
                ' divisor only when no first-code row exists. Any other row recomputes just its
                ' own hours when the divisor is non-zero. For example, typing 25 on the second
                ' code with no first-code row sets the divisor to 25, and a row with vlMensal 500
                ' gets 20 hours.
                Case 8   ' Mensal
                    Dim vlMensal As Decimal = Value
                    Dim achou As Boolean = True

                    If VerificaCampoObrigatorioCellValidate(vlMensal) Then
                        Cancel = True
                        Exit Sub
                    End If

                    If vlMensal = itemSelecionado.vlMensal Then
                        Exit Sub
                    End If

                    itemSelecionado.inGerado = "U"
                    _grid.ColumnText(13) = itemSelecionado.inGerado
                    itemSelecionado.vlMensal = vlMensal

                    If itemSelecionado.cdVerba = _verbaSalarioHora1017 Then
                        _valorMensal = Value
                        AtualizaHoras()
                    ElseIf itemSelecionado.cdVerba = _verbaSalarioHora1198 Then
                        achou = VerbasGrid.Any(Function(x) x.cdVerba = _verbaSalarioHora1017)
                    ElseIf _valorMensal > 0 Then
                        itemSelecionado.qtHorasIntegral = itemSelecionado.vlIntegral / _valorMensal
                        itemSelecionado.qtHorasMensal = itemSelecionado.vlMensal / _valorMensal
                    End If

                    If Not achou Then
                        _valorMensal = vlMensal
                        AtualizaHoras()
                    End If

                    ' Mensal values feed the totals, so they are recomputed before the hour cells
                    ' of this row are redrawn.
                    Totalizar(carregando:=False)

                    _grid.ColumnText(11) = funFormataValor(itemSelecionado.qtHorasIntegral, 4)
                    _grid.ColumnText(12) = funFormataValor(itemSelecionado.qtHorasMensal, 4)
                    HabilitarBotaoGravar = True

                ' The remaining columns store quantities and auxiliary values only and do not
                ' trigger totals or hour recalculation.
                Case 9   ' Quantidade Integral
                    Dim qtIntegral As Decimal = Value

                    If itemSelecionado.qtIntegral = qtIntegral Then
                        Exit Sub
                    End If

                    itemSelecionado.inGerado = "U"
                    _grid.ColumnText(13) = itemSelecionado.inGerado

                    itemSelecionado.qtIntegral = qtIntegral
                    HabilitarBotaoGravar = True

                Case 10   ' Quantidade Mensal
                    Dim qtMensal As Decimal = Value

                    If itemSelecionado.qtMensal = qtMensal Then
                        Exit Sub
                    End If

                    itemSelecionado.inGerado = "U"
                    _grid.ColumnText(13) = itemSelecionado.inGerado

                    itemSelecionado.qtMensal = qtMensal
                    HabilitarBotaoGravar = True

                Case 14   ' Valor Auxiliar
                    Dim vlAuxiliar As Decimal = Value

                    If itemSelecionado.vlAuxiliar = vlAuxiliar Then
                        Exit Sub
                    End If

                    itemSelecionado.inGerado = "U"
                    _grid.ColumnText(13) = itemSelecionado.inGerado

                    itemSelecionado.vlAuxiliar = vlAuxiliar
                    HabilitarBotaoGravar = True

                Case 15   ' Media
                    Dim vlMedia As Decimal = Value

                    If itemSelecionado.vlMedia = vlMedia Then
                        Exit Sub
                    End If

                    itemSelecionado.inGerado = "U"
                    _grid.ColumnText(13) = itemSelecionado.inGerado

                    itemSelecionado.vlMedia = vlMedia
                    HabilitarBotaoGravar = True

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Rotinas do Combobox"

    ''' <summary>
    ''' Ignores selection changes made while loading. Returns early when the parsed sequence equals
    ''' the loaded one. With pending changes the user must confirm, and a refusal restores the
    ''' stored index. That re-enters this handler with the loaded sequence and exits at the equality
    ''' test. Otherwise the ficha reloads for the new sequence with the combo items kept.
    ''' </summary>
    Private Sub ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs)

        If carregandoFichaFinanceira Then
            ' Alteração programática. Ignorar.
            Exit Sub
        End If

        Dim habilitacaoCalculo = CInt(Replace(comboBoxSequencia.Text, ".", String.Empty))

        If habilitacaoCalculo = Filtro.HabilitacaoCalculo Then
            ' Valor não foi alterado
            Exit Sub
        End If

        If HabilitarBotaoGravar Then
            If supFMsgBox("Alterações efetuadas nesta sequência de cálculo serão perdidas." & vbCr & vbCr &
                          "Deseja continuar?",
                           vbQuestion + vbYesNo, 0) <> vbYes Then

                comboBoxSequencia.ListIndex = Filtro.HabilitacaoCalculoComboBoxIndex
                Exit Sub
            End If
        End If

        With Filtro
            Carregar(.Matricula, .Contrato, .CodigoPessoa, .Competencia, .TipoProcesso, .VerbasPersonalizadas,
                     .ConsiderarDadosHistoricosAlterados, True)
        End With
    End Sub

#End Region

#Region "Rotinas Privadas"

    ''' <summary>
    ''' Returns True after showing a message when the value is zero and the selected row's code is
    ''' neither in _verbasPadroes nor one of the three inline codes. For example, code 2000 with 0
    ''' is refused, while 1155 with 0 passes.
    ''' </summary>
    Private Function VerificaCampoObrigatorioCellValidate(valor As Decimal) As Boolean

        If Not _verbasPadroes.Any(Function(x) x = itemSelecionado.cdVerba) AndAlso valor = 0 AndAlso
            itemSelecionado.cdVerba <> 1013 And itemSelecionado.cdVerba <> 1004 And itemSelecionado.cdVerba <> 1166 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Recomputes both hour quantities of every row, blank rows included, as value divided by
    ''' _valorMensal. Callers set _valorMensal to the edited salary-hour value first and then rely
    ''' on this redraw.
    ''' </summary>
    Private Sub AtualizaHoras()
        For Each x As FichaFinanceiraModel In VerbasGrid
            x.qtHorasIntegral = x.vlIntegral / _valorMensal
            x.qtHorasMensal = x.vlMensal / _valorMensal
        Next

        _grid.Refresh(0)
    End Sub

    ''' <summary>
    ''' The current row is skipped by reference, so it never counts as its own duplicate. Rows are
    ''' matched by code and by the current row's retificação.
    ''' </summary>
    Private Function VerificaVerbaDuplicada(locValue As String) As Boolean
        Dim locVerbaDuplicada As Boolean

        locVerbaDuplicada = VerbasGrid.
            Where(Function(x) Not x Is itemSelecionado AndAlso x.cdVerba = CInt(locValue) AndAlso x.inRetificacao = itemSelecionado.inRetificacao).
            Any()

        If locVerbaDuplicada Then
            supSMsgBox("Lançamento duplicado.", vbExclamation)

            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Removes the selected row, then re-reads the selection, the salary hour and the totals. When
    ''' the grid becomes empty a blank row is added, so the grid always has a row to type into.
    ''' </summary>
    Private Sub ExcluirLinha()
        _tabTipoCalculos.Tag = "#Trocar#"

        VerbasGrid.Remove(itemSelecionado)
        _grid.Rows -= 1
        _grid.Refresh(0)

        ObtemItemSelecionado()
        ObterValorMensal()
        Totalizar(carregando:=False)

        ' Cuidado com o callstack!!! Cuidado CUIDADO!
        If Not VerbasGrid.Any Then
            IncluirLinha()
        End If
    End Sub

    ''' <summary>
    ''' Stamps the payment date onto every row of both lists, with Nothing stored as MinValue. The
    ''' flag makes Gravar persist it on rows it does not otherwise write.
    ''' </summary>
    Private Sub AtualizaDataPagamentoVerbas()
        atualizarDataPagamento = True

        For Each ff In VerbasGrid
            ff.dtPagamento = _dataPagamento.GetValueOrDefault(DateTime.MinValue)
        Next

        For Each ff In TodasVerbas
            ff.dtPagamento = _dataPagamento.GetValueOrDefault(DateTime.MinValue)
        Next
    End Sub

    ''' <summary>
    ''' The checks run in order and the first failure stops. Any exception is shown as a translated
    ''' error and counts as a failed validation.
    ''' </summary>
    Private Function InternalValidarGravacao() As Boolean
        Try
            If Not ValidarValorMensal() Then Return False
            If Not ValidarDataDePagamento() Then Return False
            If Not ValidaValoresIntegralEMensal() Then Return False
            If Not ValidaValorLiquidoNegativo() Then Return False

            Return True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Any check that fails stops the exclusion. Exceptions, including the ODBC failure thrown by
    ''' VerificarExclusaoHabilitacaoFolhaComplementar, are shown and block it.
    ''' </summary>
    Private Function InternalValidarExclusao() As Boolean
        Try
            If VerificarCalculoFechado() Then Return False
            If Not ValidarFichaRecisao() Then Return False
            If Not ValidarExclusaoFolhaComplementar() Then Return False
            If Not ValidarExistenciaFolhaMensal() Then Return False
            If Not ValidarPeriodosFeriasMesmoMes() Then Return False

            Return True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A missing salary hour does not block the save. The user is asked to confirm, and only Yes
    ''' continues.
    ''' </summary>
    Private Function ValidarValorMensal() As Boolean
        If ValorMensal = 0 Then
            Return supFMsgBox("Salário Hora não informado. Confirma gravação?", vbQuestion + vbYesNo, 0) = vbYes
        End If

        Return True
    End Function

    ''' <summary>
    ''' For tipos 8, 9 and 10, a positive Liquido requires a payment date. For any tipo, the date
    ''' must lie within one month of the competência either way. For competência C, dates from C
    ''' minus one month through C plus one month pass. A Nothing date makes both comparisons false
    ''' and passes.
    ''' </summary>
    Private Function ValidarDataDePagamento() As Boolean
        If totalizador.Liquido > 0 AndAlso
           (_tipoCalculo.CdTipoCalculo = 9 OrElse _tipoCalculo.CdTipoCalculo = 8 OrElse _tipoCalculo.CdTipoCalculo = 10) AndAlso
           (DataPagamento Is Nothing OrElse DataPagamento = DateTime.MinValue) Then

            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            _fichaFinanceiraForm.TabTpCalculos.SelectedTab = _pagina
            supVoltaCampo(_fichaFinanceiraForm.mskDtPgto)
            Return False
        End If

        If DataPagamento < Filtro.Competencia Then
            If DataPagamento < Filtro.Competencia.AddMonths(-1) Then
                supSMsgBox("Data de Pagamento não pode ser maior que o mês posterior da Ficha.", vbExclamation)
                _fichaFinanceiraForm.TabTpCalculos.SelectedTab = _pagina
                supVoltaCampo(_fichaFinanceiraForm.mskDtPgto)
                Return False
            End If
        ElseIf DataPagamento > Filtro.Competencia Then
            If DataPagamento > Filtro.Competencia.AddMonths(1) Then
                supSMsgBox("Data de Pagamento não pode ser maior que o mês posterior da Ficha.", vbExclamation)
                _fichaFinanceiraForm.TabTpCalculos.SelectedTab = _pagina
                supVoltaCampo(_fichaFinanceiraForm.mskDtPgto)
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Rows outside the listed codes and totals that have no média must have a non-zero integral
    ''' value, then a non-zero mensal value. The first failing row ends the loop with a message and
    ''' focus on the grid. linha counts rows from 0.
    ''' </summary>
    Public Function ValidaValoresIntegralEMensal() As Boolean
        Dim linha As Integer = 0
        Dim tipoValor As String = String.Empty

        For Each verba In VerbasGrid
            Dim cdVerba = verba.cdVerba

            If cdVerba <> 1013 AndAlso cdVerba <> 1004 AndAlso cdVerba <> 1116 AndAlso
               cdVerba <> _verbaLiquidoParcial AndAlso cdVerba <> _verbaSubDesconto AndAlso cdVerba <> _verbaSubVantagem AndAlso
               cdVerba <> _verbaDescontos AndAlso cdVerba <> _verbaVantagens AndAlso cdVerba <> _verbaLiquido Then

                If verba.vlMedia = 0 Then
                    If verba.vlIntegral = 0 Then
                        tipoValor = "integral"
                        _grid.ColumnIndex = 7
                    ElseIf verba.vlMensal = 0 Then
                        tipoValor = "mensal"
                        _grid.ColumnIndex = 8
                    End If

                    If Not String.IsNullOrEmpty(tipoValor) Then
                        supSMsgBox(String.Format("Informe o valor {0}.", tipoValor), vbExclamation)
                        _grid.RowIndex = linha
                        _grid.ColumnIndex = 7
                        _fichaFinanceiraForm.TabTpCalculos.SelectedTab = _pagina
                        supVoltaCampo(_grid)
                        Return False
                    End If
                End If
            End If

            linha += 1
        Next

        Return True
    End Function

    ''' <summary>
    ''' A negative Liquido blocks the save. A Nothing Liquido compares false and passes.
    ''' </summary>
    Private Function ValidaValorLiquidoNegativo() As Boolean
        If totalizador.Liquido < 0 Then
            supSMsgBox("O total do Líquido está negativo. Verifique os valores.", vbExclamation)
            _grid.ColumnIndex = 8
            _fichaFinanceiraForm.TabTpCalculos.SelectedTab = _pagina
            supVoltaCampo(_grid)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Applies only to tipos 1 and 2. Other tipos pass without any lookup.
    ''' </summary>
    Private Function ValidarFichaRecisao() As Boolean
        If Not Me.TipoCalculo.CdTipoCalculo = 1 And Not Me.TipoCalculo.CdTipoCalculo = 2 Then
            Return True
        End If

        If Not VerificarRescisaoComplementar() Then
            supVoltaCampo(_grid)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' For tipo 1 the exclusion is blocked when BuscaValorFicha finds a value for the rescisão
    ''' complementar tipo, or when clsRescisaoCompl loads any record. For tipo 2 it is blocked when
    ''' funValidaExclusaoCompetencia rejects the competência's month and year.
    ''' </summary>
    Private Function VerificarRescisaoComplementar() As Boolean
        If Me.TipoCalculo.CdTipoCalculo = 1 Then
            If BuscaValorFicha("B", "VI", Filtro.Matricula, Filtro.Contrato, Filtro.Competencia.ToString("dd/MM/yyyy"),
                               Enums.TipoCalculo.RescisaoComplementar, 1, 2100, " ") > 0 Then
                supSMsgBox("Exclusão não permitida, pois existe Ficha Financeira de Rescisão Complementar.", vbExclamation)
                Return False
            End If

            Dim rescisaoComplementar As New clsRescisaoCompl
            rescisaoComplementar.Carrega(CInt(Filtro.Matricula), CShort(Filtro.Contrato), 0, 0)

            If rescisaoComplementar.Data.Count > 0 Then
                supSMsgBox("Exclusão não permitida, pois existe Ficha Financeira de Rescisão Complementar.", vbExclamation)
                Return False
            End If
        ElseIf Me.TipoCalculo.CdTipoCalculo = 2 Then
            Dim rescisaoComplementar As New clsRescisaoCompl

            If Not rescisaoComplementar.funValidaExclusaoCompetencia(CInt(Filtro.Matricula), CShort(Filtro.Contrato),
                                                                    Filtro.Competencia.Month, Filtro.Competencia.Year) Then
                supSMsgBox("Exclusão não permitida, pois existe Rescisão Complementar com competência superior.", vbExclamation)
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Applies only to tipo 10. After the habilitação check, it looks for a Folha Mensal in the
    ''' month of the payment date, or of the competência when there is no date. If one exists, the
    ''' user must confirm that it will also be excluded.
    ''' </summary>
    Private Function ValidarExclusaoFolhaComplementar() As Boolean
        If Me.TipoCalculo.CdTipoCalculo <> 10 Then
            Return True
        End If

        If Not VerificarExclusaoHabilitacaoFolhaComplementar() Then
            Return False
        End If

        Dim dataFolhaMensal As Date

        If Not DataPagamento.HasValue Then
            dataFolhaMensal = Filtro.Competencia
        Else
            dataFolhaMensal = New Date(DataPagamento.GetValueOrDefault().Year, DataPagamento.GetValueOrDefault().Month, 1)
        End If

        If BuscaValorFicha("B", "VI", Filtro.Matricula, Filtro.Contrato, dataFolhaMensal.ToString("dd/MM/yyyy"),
                           Enums.TipoCalculo.FolhaMensal, 1, 2100, " ") > 0 AndAlso
           supFMsgBox("Foi encontrada a ficha financeira da Folha Mensal de " & dataFolhaMensal.ToString("dd/MM/yyyy") &
                      " e a mesma também será excluída. Confirma a exclusão?", vbYesNo, 0) <> vbYes Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Reads the HabilitacaoCalculo row for the competência, tipo 10 and the loaded sequence. The
    ''' date is written in month-first order between # signs. A failed recordset throws with the
    ''' global ODBC message. A missing row, or INSITUACAO "E" with inOpcaoFiltragem blank or "T",
    ''' blocks the exclusion. The recordset is closed on every return path.
    ''' </summary>
    Private Function VerificarExclusaoHabilitacaoFolhaComplementar() As Boolean
        Dim rs As DAORecordset = Nothing

        Dim sql = String.Format(vbCrLf &
                                "SELECT INSITUACAO, inOpcaoFiltragem " & vbCrLf &
                                "FROM HabilitacaoCalculo " & vbCrLf &
                                "WHERE dtCompetencia = #{0}#" & vbCrLf &
                                "  AND tpCalculo = {1}" & vbCrLf &
                                "  AND sqHabilitacao = {2}" & vbCrLf &
                                "ORDER BY dtCompetencia, tpCalculo, sqHabilitacao",
                                Filtro.Competencia.ToString("MM/dd/yyyy"), 10, Filtro.HabilitacaoCalculo)

        If supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rs) = 0 Then
            Throw New Exception(glbMensagemErroODBC)
        End If

        If rs.EOF Then
            supSMsgBox("Não existe a habilitação de cálculo para exclusão.", vbExclamation)
            rs.Close()
            Return False
        End If

        If CStr(rs("INSITUACAO").Value) = "E" And
           (CStr(rs("inOpcaoFiltragem").Value) = " " Or CStr(rs("inOpcaoFiltragem").Value) = "T") Then
            supSMsgBox("Habilitação de cálculo não permite a exclusão.", vbExclamation)
            rs.Close()
            Return False
        End If

        rs.Close()
        Return True
    End Function

    ''' <summary>
    ''' And binds tighter than AndAlso, so the controller is consulted only for tipos other than 2,
    ''' 9 and 10. The exclusion is then blocked when the controller's Folha Mensal entry has any
    ''' rows.
    ''' </summary>
    Private Function ValidarExistenciaFolhaMensal() As Boolean
        If Not Me.TipoCalculo.CdTipoCalculo = 2 And Not Me.TipoCalculo.CdTipoCalculo = 9 And Not Me.TipoCalculo.CdTipoCalculo = 10 AndAlso
           Controller(Enums.TipoCalculo.FolhaMensal).Any() Then
            supSMsgBox("Para excluir esta ficha, você deve excluir Folha Mensal.", vbExclamation)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Tipo 10 is not treated as closed. Other tipos ask VerificaCalculoFechado with -1 and 9, and
    ''' a True result blocks the exclusion.
    ''' </summary>
    Private Function VerificarCalculoFechado() As Boolean
        If Me.TipoCalculo.CdTipoCalculo = 10 Then
            Return False
        End If

        Return CBool(VerificaCalculoFechado(-1, 9))
    End Function

    ''' <summary>
    ''' Applies only to tipo 3 and blocks the exclusion when TemDoisPeriodos finds more than one
    ''' period in the competência's month.
    ''' </summary>
    Private Function ValidarPeriodosFeriasMesmoMes() As Boolean
        If Me.TipoCalculo.CdTipoCalculo <> 3 Then
            Return True
        End If

        If TemDoisPeriodos(CInt(Filtro.Matricula), Filtro.Contrato, Filtro.Competencia) Then
            supSMsgBox("Existe mais de uma programação de Férias dentro do mesmo mês para a mesma Pessoa, verifique a hierarquia, exclusão não permitida.", vbInformation)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Invalid inputs return False without querying. It resolves the employee's cdPessoa and counts
    ''' PeriodoConcessao rows of every contract of that person whose start falls in Data's month and
    ''' year. A failed query also returns False, so it does not block the exclusion.
    ''' </summary>
    Private Function TemDoisPeriodos(cdMatricula As Long, sqContrato As Integer, Data As Date) As Boolean
        Dim rs As DAORecordset = Nothing

        If Data = DateTime.MinValue OrElse cdMatricula <= 0 OrElse sqContrato <= 0 Then
            Return False
        End If

        Dim cdPessoa = BuscaInformacaoFuncionario(CStr(cdMatricula), CStr(sqContrato), "cdPessoa")

        Dim sql = " SELECT * FROM PeriodoConcessao PERIODO , Funcionario                                          " &
                  " WHERE PERIODO.cdMatricula =Funcionario.cdMatricula" &
                  " AND PERIODO.sqContrato = Funcionario.sqContrato" &
                  " AND Funcionario.cdPessoa = " & CLng(Val(cdPessoa)) &
                  " AND MONTH(PERIODO.DtInicioConcessao) = #" & VB6Methods.Format6(CStr(Data), "mm", 0, 0) & "#" &
                  " AND YEAR(PERIODO.DtInicioConcessao) = #" & VB6Methods.Format6(CStr(Data), "yyyy", 0, 0) & "#"

        If supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rs) = 0 Then
            Return False
        End If

        Dim temMaisDeUm = rs.RecordCount > 1
        rs.Close()

        Return temMaisDeUm
    End Function

    ''' <summary>
    ''' Validation runs only when the grid has coded rows and at least one row is flagged Modificado
    ''' or new. Deletions alone pass without checks. Totals are recomputed first so the Liquido
    ''' checks see the current edits.
    ''' </summary>
    Public Function ValidarGravacao() As Boolean
        Dim locItensModificados = (From x In VerbasGrid Where x.Modificado).ToList()

        If Not PossuiVerbasNoGrid Or
            Not locItensModificados.Any And Not ItensIncluidos.Any Then

            Return True
        End If

        Totalizar(carregando:=False)

        Return InternalValidarGravacao()
    End Function

    Public Function ValidarExclusaoFicha() As Boolean
        Return InternalValidarExclusao()
    End Function

    ''' <summary>
    ''' The three change lists are captured once because PrepararVerbasDaBase appends to them. The
    ''' order is: delete, refresh total verbas, insert, modify, stamp the date on untouched rows,
    ''' rewrite Liquido and base de encargo, then write the audit entry. Errors propagate to the
    ''' caller. verbasGridOriginal and the Hash values are not refreshed here.
    ''' </summary>
    Public Sub Gravar()
        Try
            Dim locItensExcluidos = ItensExcluidos
            Dim locItensIncluidos = ItensIncluidos
            Dim locItensModificados = ItensModificados

            If Not locItensExcluidos.Any AndAlso Not locItensModificados.Any AndAlso Not locItensIncluidos.Any Then Exit Sub

            If locItensExcluidos.Any Then
                _fichaFinanceiraDAO.Excluir(locItensExcluidos)
                GravarLog(locItensExcluidos, "EXC")
            End If

            ' Gravar conteudo das verbas Proventos, Descontos, Vantagens e Liquido
            PrepararVerbasDaBase(locItensIncluidos, locItensModificados)

            If locItensIncluidos.Any Then
                _fichaFinanceiraDAO.Incluir(locItensIncluidos)
                GravarLog(locItensIncluidos, "INC")
            End If

            If locItensModificados.Any Then
                _fichaFinanceiraDAO.Modificar(locItensModificados)
                GravarLog(locItensModificados, "ALT")
            End If

            If atualizarDataPagamento Then

                ' Deleted rows are gone and modified rows were already written with their date.
                ' Only the remaining loaded rows from TodasVerbas get the date update.
                Dim verbasDadosFiltrados = (From v In TodasVerbas
                                            Where Not locItensExcluidos.Exists(Function(x) x.cdVerba = v.cdVerba) And
                                                  Not locItensModificados.Exists(Function(x) x.cdVerba = v.cdVerba)).ToList

                _fichaFinanceiraDAO.
                        AtualizarDataPagamento(verbasDadosFiltrados, DataPagamento)

                atualizarDataPagamento = False
            End If

            RegravarLiquido()
            GravarBaseEncargos()

            supLogAtualizacao(_fichaFinanceiraForm.sbbButtonBar.Menu,
                              "ALT FichaFinanceira-Matricula:" & Filtro.Matricula &
                              " ;Contrato:" & Filtro.Contrato.ToString &
                              " ;Tipo:" & Me.TipoCalculo.CdTipoCalculo.ToString &
                              " ;Sequência:" & Filtro.HabilitacaoCalculo.ToString &
                              " ;Data:" & Filtro.Competencia.ToString("dd/MM/yyyy") &
                              " ;Formadoras:" & Filtro.TipoProcesso.dsTipoProcesso)

        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' DeletaCalculoMatricula does the deletion. On success every row in the baseline is logged as
    ''' "EXC", followed by one summary entry. Errors propagate to the caller.
    ''' </summary>
    Public Function ExcluirFicha() As Boolean
        Dim locResult As Boolean

        Try
            locResult = DeletaCalculoMatricula(Filtro.CodigoPessoa, Filtro.Matricula, Filtro.Contrato.ToString, Filtro.Competencia.ToString("dd/MM/yyyy"),
                                                TipoCalculo.CdTipoCalculo, Filtro.HabilitacaoCalculo, False, False,
                                                False, 0, True, 0)
            If Not locResult Then
                Return False
            End If

            GravarLog(verbasGridOriginal, "EXC")

            supLogAtualizacao(_fichaFinanceiraForm.sbbButtonBar.Menu,
                              "EXC FichaFinanceira-Matricula:" & Filtro.Matricula &
                              " ;Contrato:" & Filtro.Contrato.ToString &
                              " ;Tipo:" & Me.TipoCalculo.CdTipoCalculo.ToString &
                              " ;Sequência:" & Filtro.HabilitacaoCalculo.ToString &
                              " ;Data:" & Filtro.Competencia.ToString("dd/MM/yyyy") &
                              " ;Formadoras:" & Filtro.TipoProcesso.dsTipoProcesso)

            Return True

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Writes the current totals into the four total verbas, so the stored totals match the grid
    ''' when the ficha is next loaded with carregando True.
    ''' </summary>
    Private Sub PrepararVerbasDaBase(ByRef parItensIncluidos As List(Of FichaFinanceiraModel),
                                     ByRef parItensModificados As List(Of FichaFinanceiraModel))
        AjustarVerbasDaBase(parItensIncluidos, parItensModificados, _verbaProventos, totalizador.Proventos.GetValueOrDefault())
        AjustarVerbasDaBase(parItensIncluidos, parItensModificados, _verbaDescontos, totalizador.Descontos.GetValueOrDefault())
        AjustarVerbasDaBase(parItensIncluidos, parItensModificados, _verbaVantagens, totalizador.Vantagens.GetValueOrDefault())
        AjustarVerbasDaBase(parItensIncluidos, parItensModificados, _verbaLiquido, totalizador.Liquido.GetValueOrDefault())
    End Sub

    ''' <summary>
    ''' Looks for the total verba in TodasVerbas. Hours are the value divided by the salary hour
    ''' when it is positive, or 0 otherwise. For example, 2200 with 22 gives 100. A missing verba is
    ''' created with inGerado "S" and queued for inclusion. An existing one is overwritten with the
    ''' same fields and queued for modification.
    ''' </summary>
    Private Sub AjustarVerbasDaBase(ByRef parItensIncluidos As List(Of FichaFinanceiraModel),
                                    ByRef parItensModificados As List(Of FichaFinanceiraModel),
                                    parCdVerba As Integer, parValor As Decimal)

        Dim verbaBase = TodasVerbas.Where(Function(x) x.cdVerba = parCdVerba).FirstOrDefault()
        Dim qtHoras = If(ValorMensal > 0, parValor / ValorMensal, 0D)

        If verbaBase Is Nothing Then
            verbaBase = New FichaFinanceiraModel With
                        {
                            .cdMatricula = CInt(Filtro.Matricula),
                            .sqContrato = Filtro.Contrato,
                            .dtCompetencia = Filtro.Competencia,
                            .tpCalculo = Me.TipoCalculo.CdTipoCalculo,
                            .sqHabilitacao = Filtro.HabilitacaoCalculo,
                            .cdVerba = parCdVerba,
                            .inRetificacao = "B",
                            .dtPagamento = DataPagamento.GetValueOrDefault(),
                            .vlComplemento = "0",
                            .vlBaseCalculo = 0,
                            .vlIntegral = parValor,
                            .vlMensal = parValor,
                            .qtIntegral = 0,
                            .qtMensal = 0,
                            .inGerado = "S",
                            .vlAuxiliar = parValor,
                            .qtHorasIntegral = qtHoras,
                            .qtHorasMensal = qtHoras,
                            .InHabilitadoMovto = "B",
                            .vlMedia = 0
                        }

            parItensIncluidos.Add(verbaBase)
            Return
        End If

        verbaBase.inRetificacao = "B"

        With verbaBase
            .dtPagamento = DataPagamento.GetValueOrDefault()
            .vlComplemento = "0"
            .vlBaseCalculo = 0
            .vlIntegral = parValor
            .vlMensal = parValor
            .qtIntegral = 0
            .qtMensal = 0
            .inGerado = "S"
            .vlAuxiliar = parValor
            .qtHorasIntegral = qtHoras
            .qtHorasMensal = qtHoras
            .InHabilitadoMovto = "B"
            .vlMedia = 0
        End With

        parItensModificados.Add(verbaBase)
    End Sub

    ''' <summary>
    ''' Fetches the Liquido record keyed by matricula, contract, competência, tipo, sequence and
    ''' payment date, with zeros for the other keys. It is inserted with the current Liquido when
    ''' absent, otherwise only vlParcela is updated.
    ''' </summary>
    Private Sub RegravarLiquido()
        Dim daoLiquido As New LiquidoDAO(glbDatabaseEmpresaODBC)
        Dim registroLiquido = daoLiquido.Obter(CInt(Filtro.Matricula), Filtro.Contrato, 0, 0, Filtro.Competencia,
                                               Me.TipoCalculo.CdTipoCalculo, Filtro.HabilitacaoCalculo,
                                               DataPagamento.GetValueOrDefault(), 0)

        If registroLiquido Is Nothing Then
            registroLiquido = New LiquidoModel With
                              {
                                  .cdMatricula = CInt(Filtro.Matricula),
                                  .sqContrato = Filtro.Contrato,
                                  .tpPensao = 0,
                                  .cdBeneficiario = 0,
                                  .dtCompetencia = Filtro.Competencia,
                                  .tpCalculo = Me.TipoCalculo.CdTipoCalculo,
                                  .sqHabilitacao = Filtro.HabilitacaoCalculo,
                                  .dtPagamento = DataPagamento.GetValueOrDefault(),
                                  .inLiquido = 0,
                                  .cdCriterio = 0,
                                  .vlParcela = totalizador.Liquido.GetValueOrDefault(),
                                  .inPago = False
                              }

            daoLiquido.Incluir(registroLiquido)
            Return
        End If

        registroLiquido.vlParcela = totalizador.Liquido.GetValueOrDefault()
        daoLiquido.Modificar(registroLiquido)
    End Sub

    ''' <summary>
    ''' Writes one audit line per row with all its fields. The date shown is the filter's
    ''' competência, not the row's own date.
    ''' </summary>
    Private Sub GravarLog(fichaFinanceiraItems As IEnumerable(Of FichaFinanceiraModel), operacaoLog As String)
        For Each ff In fichaFinanceiraItems
            With ff
                Dim mensagem = String.Format("{0} FichaFinanceira - Matricula:{1}", operacaoLog, .cdMatricula)
                mensagem &= String.Format(" ;Contrato:{0}", .sqContrato)
                mensagem &= String.Format(" ;Tipo Cálculo:{0}", .tpCalculo)
                mensagem &= String.Format(" ;Sequência:{0}", .sqHabilitacao)
                mensagem &= String.Format(" ;Data Ref.:{0}", Filtro.Competencia.ToString("dd/MM/yyyy"))
                mensagem &= String.Format(" ;Verba:{0}", .cdVerba)
                mensagem &= String.Format(" ;Descrição:{0}", .dsAbreviada)
                mensagem &= String.Format(" ;Categoria:{0}", .tpCategoria)
                mensagem &= String.Format(" ;Retificação:{0}", .inRetificacao)
                mensagem &= String.Format(" ;Complemento:{0}", .vlComplemento)
                mensagem &= String.Format(" ;Valor Mensal:{0}", .vlMensal)
                mensagem &= String.Format(" ;Valor Integral:{0}", .vlIntegral)
                mensagem &= String.Format(" ;Qtde. Mensal:{0}", .qtMensal)
                mensagem &= String.Format(" ;Qtde. Integral:{0}", .qtIntegral)
                mensagem &= String.Format(" ;Base de Cálculo:{0}", .vlBaseCalculo)
                mensagem &= String.Format(" ;Valor Auxiliar:{0}", .vlAuxiliar)
                mensagem &= String.Format(" ;Data Pagamento:{0}", .dtPagamento)
                mensagem &= String.Format(" ;Gerado:{0}", .inGerado)
                mensagem &= String.Format(" ;Qtde. Horas Integral:{0}", .qtHorasIntegral)
                mensagem &= String.Format(" ;Qtde. Horas Mensal:{0}", .qtHorasMensal)

                supLogAtualizacao(_fichaFinanceiraForm.sbbButtonBar.Menu, mensagem)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Only the listed codes produce a base de encargo, and all other rows are skipped. Some codes
    ''' subtract the vlMensal of a paired deduction code when that row is present. For example, 1114
    ''' at 1000 with 1188 at 300 gives 700, and 1114 alone gives 1000. Only VerbasGrid is scanned,
    ''' so rows hidden by the display filter get no encargo.
    ''' </summary>
    Private Sub GravarBaseEncargos()
        Dim daoBaseEncargo As New BaseEncargoDAO(glbDatabaseEmpresaODBC)

        For Each verba In VerbasGrid
            Dim verbaDeducao As FichaFinanceiraModel = Nothing
            Dim valorEncargo = verba.vlMensal

            Select Case verba.cdVerba
                Case 1114
                    verbaDeducao = VerbasGrid.Where(Function(x) x.cdVerba = 1188).FirstOrDefault()
                Case 1115
                    verbaDeducao = VerbasGrid.Where(Function(x) x.cdVerba = 1165).FirstOrDefault()
                Case 1116
                    verbaDeducao = VerbasGrid.Where(Function(x) x.cdVerba = 1184).FirstOrDefault()
                Case 1058
                    verbaDeducao = VerbasGrid.Where(Function(x) x.cdVerba = 1302).FirstOrDefault()
                Case 1111
                    verbaDeducao = VerbasGrid.Where(Function(x) x.cdVerba = 1300).FirstOrDefault()
                Case 1127, 1128, 1160, 1161, 1176, 1177, 1178, 1190, 1199, 3120 To 3124, 3159, 3205
                    ' Sem verba de dedução
                Case Else
                    Continue For
            End Select

            If verbaDeducao IsNot Nothing Then
                valorEncargo -= verbaDeducao.vlMensal
            End If

            ' The existing encargo is looked up by person, payment date, tipo, sequence,
            ' matricula, contract, code and competência. It is updated in place, or inserted with
            ' cdTipoVerba 0 when absent.
            Dim baseEncargo = daoBaseEncargo.Obter(Filtro.CodigoPessoa, DataPagamento.GetValueOrDefault(), Me.TipoCalculo.CdTipoCalculo,
                                                   Filtro.HabilitacaoCalculo, CInt(Filtro.Matricula), Filtro.Contrato,
                                                   verba.cdVerba, Filtro.Competencia)

            If baseEncargo Is Nothing Then
                baseEncargo = New BaseEncargoModel
                baseEncargo.cdPessoa = Filtro.CodigoPessoa

                With baseEncargo
                    .dtEncargo = DataPagamento.GetValueOrDefault()
                    .tpCalculo = Me.TipoCalculo.CdTipoCalculo
                    .sqHabilitacao = Filtro.HabilitacaoCalculo
                    .CdMatricula = CInt(Filtro.Matricula)
                    .SqContrato = Filtro.Contrato
                    .CdVerba = verba.cdVerba
                    .dtCompetencia = Filtro.Competencia
                    .vlEncargo = valorEncargo
                    .cdTipoVerba = 0
                End With

                daoBaseEncargo.Incluir(baseEncargo)
            Else
                baseEncargo.vlEncargo = valorEncargo
                daoBaseEncargo.Modificar(baseEncargo)
            End If
        Next
    End Sub

#End Region


End Class
