' Shows a list of arbitrary objects in the trgDados grid, with one column per public property
' marked by clsASColunaAttribute and cell values read by reflection. Data moves through three
' lists: _dados as supplied, _dadosFiltrados after the filter panel and sorting, and _dadosAtuais
' with the rows handed to the grid. _dadosAtuais holds one page, or all filtered rows when
' ExibeNavegacao is off. The grid pulls cells through its Fetch events, so every list change must
' end in PreencheDadosAtuais to reach the screen. InicializaGrid must run before AtualizaDados,
' FiltraDados or Limpa, since it creates those lists and the column set.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Text
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.Events.Enums

<System.Runtime.InteropServices.ProgId("asGridPaginadaP.asGrid"),
ToolboxItem(True)>
Public Class asGrid
    Inherits SUUserControl


    ''' <summary>
    ''' Events carrying linha/Row and coluna/col use the grid's 1-based positions on the current
    ''' page, while events carrying parRegistro pass the object itself from _dadosAtuais. ByRef
    ''' parameters let handlers send values back, such as the colours in DefineCorLinha or Cancel in
    ''' CellValidate.
    ''' </summary>
    Public Event AtualizaValorTotal(ByRef parValorTotal As Decimal)
    Public Event ButtonClick(linha As Integer, coluna As Short)
    Public Event CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
    Public Event Clique(linha As Integer, coluna As Short, botao As Short)
    Public Event CliqueBotao(parRegistro As Object, parColuna As Short, parBotao As Short)
    Public Event DefineCorLinha(parRegistro As Object, ByRef parCorTexto As Integer, ByRef parCorFundo As Integer, ByRef parFontStyle As SUGridFontStyle)
    Public Event DuploClique(parRegistro As Object)
    Public Event DuploCliqueExt(linha As Integer, coluna As Short)
    Public Event FiltroDados()
    Public Event MouseMoveExt(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single, linha As Integer, coluna As Short)
    Public Event SelecionaRegistro(parRegistro As Object)

    ''' <summary>
    ''' Converts pixel measures to twips, the unit used for grid positions and widths, both for the
    ''' scrollbar allowance in AtualizaTamanhoColunaAjustavel and for the menu position in
    ''' ExibeMenu.
    ''' </summary>
    Private Const CONST_TWIPS_POR_PIXEL As Short = 15
    ''' <summary>
    ''' Set by the timer once press-and-hold paging has started. While True, the Click handlers of
    ''' the step buttons do nothing, so the click that ends a hold does not move one more page, and
    ''' MouseUp loads the page reached.
    ''' </summary>
    Private _alterandoPaginacao As Boolean
    ''' <summary>
    ''' Direction for the press-and-hold timer: True when the hold started on ofbProximo, False when
    ''' it started on ofbAnterior.
    ''' </summary>
    Private _avancandoPagina As Boolean
    ''' <summary>
    ''' Property name chosen by right-clicking a column header; OrdenaDados sorts by it.
    ''' </summary>
    Private _campoOrdenacao As String
    ''' <summary>
    ''' One entry per grid column in grid order: _campos(i) describes grid column i + 1, which is
    ''' why every lookup from a grid index subtracts 1.
    ''' </summary>
    Private _campos As List(Of clsASColuna)
    ''' <summary>
    ''' Name of the property summed into lblValorTotal. It is empty when no column has Totalizar,
    ''' and in that case the total frame stays hidden.
    ''' </summary>
    Private _campoTotal As String
    ''' <summary>
    ''' Name of the column that takes the width left over by the other visible columns. When it is
    ''' empty, that sizing is skipped and the grid extends its last column instead.
    ''' </summary>
    Private _colunaAjustavel As String
    ''' <summary>
    ''' The caller's list, which filtering and sorting never modify; Limpa swaps in a new empty
    ''' instance rather than clearing it.
    ''' </summary>
    Private _dados As IList
    ''' <summary>
    ''' Rows currently handed to trgDados; grid row n maps to index n - 1 here.
    ''' </summary>
    Private _dadosAtuais As IList
    ''' <summary>
    ''' Working copy of _dados after filtering and sorting. InicializaGrid creates it with the same
    ''' type as the caller's list, but FiltraDados and OrdenaDados replace it with a List(Of Object)
    ''' built by ToList.
    ''' </summary>
    Private _dadosFiltrados As IList
    ''' <summary>
    ''' Whether the filter feature is offered at all. _exibindoFiltro separately records whether the
    ''' full filter frame (True) or only the collapsed fraExibeFiltro strip (False) is the one in
    ''' use.
    ''' </summary>
    Private _exibeFiltro As Boolean
    Private _exibeFiltroAoIniciar As Boolean
    Private _exibeNavegacao As Boolean
    Private _exibindoFiltro As Boolean
    ''' <summary>
    ''' Guards InicializaComponentes so it runs only once, which also keeps the grid's MouseMove
    ''' handler from being attached twice.
    ''' </summary>
    Private _inicializouComponentes As Boolean
    ''' <summary>
    ''' Counts timer ticks since a page button was pressed; paging starts only after the count
    ''' passes 2.
    ''' </summary>
    Private _intervaloPaginacao As Short
    ''' <summary>
    ''' Optional per-column value-to-text lists and value-to-image mappings, matched to columns by
    ''' property name.
    ''' </summary>
    Private _listaInfoColunas As List(Of clsASInfoColuna)
    ''' <summary>
    ''' Derived from the filtered count divided by rows per page. _pagina is 1-based and holds -1
    ''' when there are no records.
    ''' </summary>
    Private _numeroPaginas As Long
    Private _pagina As Long
    ''' <summary>
    ''' Starts at 11 and is then recalculated from the grid height by CalculaRegistrosPorPagina.
    ''' </summary>
    Private _registrosPorPagina As Integer
    ''' <summary>
    ''' Heights measured with TextHeight in InicializaComponentes and used to work out how many rows
    ''' fit.
    ''' </summary>
    Private _tamanhoCabecalho As Single
    Private _tamanhoLinha As Single
    Private _tipoItemLista As Type

    ''' <summary>
    ''' Chooses the icon that ConfiguraFiltro shows next to the filter box.
    ''' </summary>
    Private Enum enuTipoFiltro
        Caracteres
        Numeros
        Data
    End Enum

    ''' <summary>
    ''' Designer constructor: builds the control and adds it to the container, so the control is
    ''' disposed together with that container.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(container As IContainer)
        MyClass.New()
        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Filtered list viewed as IEnumerable(Of Object) for LINQ. TryCast gives Nothing when the list
    ''' does not implement that interface, as with a List of a value type, because generic
    ''' covariance covers only reference types.
    ''' </summary>
    Private ReadOnly Property DadosListaFiltradosIEnumerable As IEnumerable(Of Object)
        Get
            Return TryCast(_dadosFiltrados, IEnumerable(Of Object))
        End Get
    End Property

    ''' <summary>
    ''' This counter and the three below return 0 instead of failing when their list has not been
    ''' created yet.
    ''' </summary>
    Private ReadOnly Property QtdeColunas As Integer
        Get
            If _campos IsNot Nothing Then
                Return _campos.Count
            Else
                Return 0
            End If
        End Get
    End Property

    Private ReadOnly Property QtdeRegistros As Integer
        Get
            If _dados IsNot Nothing Then
                Return _dados.Count
            Else
                Return 0
            End If
        End Get
    End Property

    Private ReadOnly Property QtdeRegistrosAtuais As Integer
        Get
            If _dadosAtuais IsNot Nothing Then
                Return _dadosAtuais.Count
            Else
                Return 0
            End If
        End Get
    End Property

    Private ReadOnly Property QtdeRegistrosFiltrados As Integer
        Get
            If _dadosFiltrados IsNot Nothing Then
                Return _dadosFiltrados.Count
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Element type used to build columns: the runtime type of the first item or, for an empty
    ''' list, the type of the list's Item indexer (T for a List(Of T)). So when the list is not
    ''' empty, the runtime type of item 0 decides the columns.
    ''' </summary>
    Private ReadOnly Property TipoItensLista As Type
        Get
            If _dados.Count > 0 Then
                Return _dados(0).GetType
            Else
                Return _dados.GetType.GetProperties.ToList.Find(Function(x) x.Name.Equals("Item")).PropertyType
            End If
        End Get
    End Property
#End Region

#Region "EventHandlers"

    ''' <summary>
    ''' Reconfigures the filter box for the column just picked. Its mask, icon, operator list and
    ''' autocomplete entries all follow the property's type.
    ''' </summary>
    Private Sub cboCampos_Click() Handles cboCampos.Click
        Dim col As clsASColuna

        If cboCampos.ListIndex <> -1 Then
            ' ItemData holds the 1-based grid column stored by CarregaCboCampos, hence the - 1 to
            ' index _campos.
            col = _campos(cboCampos.ItemData(cboCampos.ListIndex) - 1)
            ' Integer types get a whole-number mask, Double and Decimal a two-decimal mask and
            ' dates a day/month/year mask. Everything else, including Boolean and class types,
            ' gets free text.
            Select Case BuscaTipoDado(RetornaTipoPropriedade(col.Nome))
                Case enuContainerDataType.Integer
                    ConfiguraFiltro(SUMaskDataType.uscNumeric, "##################0", enuTipoFiltro.Numeros, "Somente números")
                Case enuContainerDataType.Decimal
                    ConfiguraFiltro(SUMaskDataType.uscNumeric, "##########0,00", enuTipoFiltro.Numeros, "Somente números")
                Case enuContainerDataType.Date
                    ConfiguraFiltro(SUMaskDataType.uscDate, "DD/MM/YYYY", enuTipoFiltro.Data, "Data")
                Case Else
                    ConfiguraFiltro(SUMaskDataType.uscAlphanumeric, String.Empty, enuTipoFiltro.Caracteres, "Letras e números")
            End Select
            ' Text columns get equality and contains-style operators; all other columns get the
            ' ordering operators.
            CarregaCboOperador(mskFiltro.DataType = SUMaskDataType.uscAlphanumeric)
            mskFiltro.TextBox.AutoCompleteMode = AutoCompleteMode.None
            ' Autocomplete is reset first so that a column without AutoCompletarFiltro does not
            ' keep the previous column's suggestions. Suggestions come from the distinct values of
            ' the full _dados list, not the filtered one.
            If col.AutoCompletarFiltro Then
                mskFiltro.TextBox.AutoCompleteMode = AutoCompleteMode.SuggestAppend
                mskFiltro.TextBox.AutoCompleteSource = AutoCompleteSource.CustomSource
                mskFiltro.TextBox.AutoCompleteCustomSource = RetornaValoresColunaAutoCompletar(col.Nome)
            End If
        Else
            ' With no column selected, the filter box loses its mask and icon.
            mskFiltro.Mask = Nothing
            picTipoCampo.Picture = Nothing
            picTipoCampo.ToolTipText = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Changing the operator refilters at once, but only when a value is already typed.
    ''' </summary>
    Private Sub cboOperador_Click() Handles cboOperador.Click
        If Not String.IsNullOrEmpty(mskFiltro.Text) Then
            FiltraGrid()
        End If
    End Sub

    ''' <summary>
    ''' Clicking anywhere on the collapsed filter strip, including its label, behaves like clicking
    ''' its button.
    ''' </summary>
    Private Sub fraExibeFiltro_Click() Handles fraExibeFiltro.Click
        ofbExibeFiltro_Click()
    End Sub

    Private Sub lblExibeFiltro_Click() Handles lblExibeFiltro.Click
        ofbExibeFiltro_Click()
    End Sub

    Private Sub mnuClassificacaoCrescente_Click(sender As Object, e As EventArgs) Handles mnuClassificacaoCrescente.Click
        OrdenaDados(True)
    End Sub

    Private Sub mnuClassificacaoDescrescente_Click(sender As Object, e As EventArgs) Handles mnuClassificacaoDescrescente.Click
        OrdenaDados(False)
    End Sub

    ''' <summary>
    ''' Pressing Enter applies the filter the same way leaving the box does.
    ''' </summary>
    Private Sub mskFiltro_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskFiltro.KeyDown
        Select Case KeyCode
            Case Constants.Keys.vbKeyReturn
                mskFiltro_Leave()
        End Select
    End Sub

    Private Sub mskFiltro_Leave() Handles mskFiltro.Leave
        FiltraGrid()
    End Sub

    Private Sub mskPagina_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskPagina.KeyDown
        If KeyCode = Constants.Keys.vbKeyReturn Then
            mskPagina_Leave()
        End If
    End Sub

    ''' <summary>
    ''' Jumps to the page typed in mskPagina. A number beyond _numeroPaginas shows a message and
    ''' returns focus to the box, and typing the current page changes nothing.
    ''' </summary>
    Private Sub mskPagina_Leave() Handles mskPagina.Leave
        Dim vlParNovoLong As Integer

        vlParNovoLong = CInt(mskPagina.Text)

        If vlParNovoLong <> _pagina Then
            If vlParNovoLong > _numeroPaginas Then
                supSMsgBox("A página informada não existe.", MsgBoxStyle.Exclamation)
                mskPagina.Text = vlParNovoLong.ToString
                supVoltaCampo(mskPagina)
            Else
                _pagina = vlParNovoLong
                PreencheDadosAtuais()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Steps back one page. It is ignored while press-and-hold paging is running, so the click that
    ''' follows the release of a hold adds no extra step.
    ''' </summary>
    Private Sub ofbAnterior_Click() Handles ofbAnterior.Click
        If _pagina > 1 And Not _alterandoPaginacao Then
            _pagina -= 1
            PreencheDadosAtuais()
        End If
    End Sub

    ''' <summary>
    ''' Pressing a page button starts the repeat timer with a fresh tick count and records the
    ''' direction. _alterandoPaginacao is cleared so that an ordinary click still works.
    ''' </summary>
    Private Sub ofbAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles ofbAnterior.MouseDown
        _intervaloPaginacao = 0
        timPaginacao.Enabled = True
        _avancandoPagina = False
        _alterandoPaginacao = False
    End Sub

    ''' <summary>
    ''' Dragging the pointer off the button ends the hold as if the button had been released.
    ''' </summary>
    Private Sub ofbAnterior_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles ofbAnterior.MouseMove
        If x < 0 Or Y < 0 Or x > ofbAnterior.Width Or Y > ofbAnterior.Height Then
            ofbAnterior_MouseUp(Button, Shift, x, Y)
        End If
    End Sub

    ''' <summary>
    ''' The timer only moves _pagina and the page number text, so the rows for the page reached are
    ''' loaded here, once, on release.
    ''' </summary>
    Private Sub ofbAnterior_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles ofbAnterior.MouseUp
        timPaginacao.Enabled = False

        If _alterandoPaginacao Then
            PreencheDadosAtuais()
        End If
    End Sub

    ''' <summary>
    ''' Expands the filter and moves focus to the hide button that replaces the show button.
    ''' </summary>
    Private Sub ofbExibeFiltro_Click() Handles ofbExibeFiltro.Click
        ExibeOcultaFiltro(True)
        supVoltaCampo(ofbOcultaFiltro)
    End Sub

    ''' <summary>
    ''' Clears the column and value choices, then calls FiltraGrid with removerFiltro, which
    ''' restores every record from _dados when a filter was active.
    ''' </summary>
    Private Sub ofbLimpaFiltro_Click() Handles ofbLimpaFiltro.Click
        cboCampos.ListIndex = -1
        cboOperador.Clear()
        picTipoCampo.Picture = Nothing
        picTipoCampo.ToolTipText = Nothing
        mskFiltro.Mask = Nothing
        mskFiltro.Text = Nothing
        FiltraGrid(True)
    End Sub

    ''' <summary>
    ''' Collapses the filter and gives focus to the show button on the collapsed strip.
    ''' </summary>
    Private Sub ofbOcultaFiltro_Click() Handles ofbOcultaFiltro.Click
        ExibeOcultaFiltro(False)
        supVoltaCampo(ofbExibeFiltro)
    End Sub

    ''' <summary>
    ''' Jumps straight to page 1; unlike the step buttons, this is not blocked during press-and-hold
    ''' paging.
    ''' </summary>
    Private Sub ofbPrimeiro_Click() Handles ofbPrimeiro.Click
        _pagina = 1
        PreencheDadosAtuais()
    End Sub

    ''' <summary>
    ''' Works like ofbAnterior_Click in the forward direction and is bounded by _numeroPaginas.
    ''' </summary>
    Private Sub ofbProximo_Click() Handles ofbProximo.Click
        If _pagina < _numeroPaginas And Not _alterandoPaginacao Then
            _pagina += 1
            PreencheDadosAtuais()
        End If
    End Sub

    Private Sub ofbProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles ofbProximo.MouseDown
        _intervaloPaginacao = 0
        timPaginacao.Enabled = True
        _avancandoPagina = True
        _alterandoPaginacao = False
    End Sub

    Private Sub ofbProximo_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles ofbProximo.MouseMove
        If x < 0 Or Y < 0 Or x > ofbProximo.Width Or Y > ofbProximo.Height Then
            ofbProximo_MouseUp(Button, Shift, x, Y)
        End If
    End Sub

    Private Sub ofbProximo_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles ofbProximo.MouseUp
        timPaginacao.Enabled = False

        If _alterandoPaginacao Then
            PreencheDadosAtuais()
        End If
    End Sub

    ''' <summary>
    ''' Jumps to the last page. With no records _numeroPaginas is 0, so PreencheDadosAtuais takes no
    ''' page range and loads the empty filtered list.
    ''' </summary>
    Private Sub ofbUltimo_Click() Handles ofbUltimo.Click
        _pagina = _numeroPaginas
        PreencheDadosAtuais()
    End Sub

    ''' <summary>
    ''' Handles press-and-hold paging. The first three ticks only count (0 to 1, 2, 3). From the
    ''' fourth tick on, each tick moves one page in the chosen direction, and the timer stops itself
    ''' at the first or last page.
    ''' </summary>
    Private Sub timPaginacao_Timer() Handles timPaginacao.Timer
        If _intervaloPaginacao > 2 Then
            _alterandoPaginacao = True

            If _avancandoPagina Then
                If _pagina < _numeroPaginas Then
                    _pagina += 1
                Else
                    timPaginacao.Enabled = False
                End If
            Else
                If _pagina > 1 Then
                    _pagina -= 1
                Else
                    timPaginacao.Enabled = False
                End If
            End If
            ' Only the page number changes while the button is held; the rows are reloaded in the
            ' MouseUp handler.
            mskPagina.Text = _pagina.ToString
        Else
            _intervaloPaginacao += 1
        End If
    End Sub

    ''' <summary>
    ''' Raises ButtonClick for the cell's button. If glbItemSelect then holds a value,
    ''' supTGItemSelect places it into the grid and a TAB is sent to move on.
    ''' </summary>
    Private Sub trgDados_ButtonClick() Handles trgDados.ButtonClick
        RaiseEvent ButtonClick(trgDados.RowIndex, trgDados.ColumnIndex)
        If glbItemSelect <> String.Empty Then
            supTGItemSelect(trgDados)
            supSendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Listeners see the edit first and may change Value or set Cancel. Only an accepted value is
    ''' written to the object, and the total is then refreshed.
    ''' </summary>
    Private Sub trgDados_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDados.CellValidate
        RaiseEvent CellValidate(Row, col, Value, Cancel)
        If Cancel = False Then

            AtualizaRegistro(Row, col, Value)
            If String.IsNullOrEmpty(_campoTotal) = False Then
                AtualizaTotal()
            End If

        End If
    End Sub

    ''' <summary>
    ''' A click on a data row raises Clique, plus CliqueBotao with the row's object. On row 0, the
    ''' header, Botao 2 records the column for sorting and opens the sort menu; every other click
    ''' closes the menu.
    ''' </summary>
    Private Sub trgDados_ClickOnPoint(Row As Integer, col As Short, Botao As Short, ByRef Cancel As Boolean) Handles trgDados.ClickOnPoint
        Dim campo As String

        If (Row > 0 And Row <= QtdeRegistrosAtuais) Then
            RaiseEvent Clique(Row, col, Botao)
            RaiseEvent CliqueBotao(_dadosAtuais(Row - 1), col, Botao)
        End If

        If (Row = 0 And Botao = 2) Then
            If col <= QtdeColunas Then
                campo = RetornaNomeColuna(col)
                _campoOrdenacao = campo
                ExibeMenu(col)
            End If
        Else
            OcultaMenu()
        End If

    End Sub

    ''' <summary>
    ''' Double-click and Enter (through trgDados_KeyDown) both pass the current row's object to
    ''' DuploClique.
    ''' </summary>
    Private Sub trgDados_DblClick() Handles trgDados.DblClick
        If trgDados.RowIndex > 0 And trgDados.RowIndex <= QtdeRegistrosAtuais Then
            RaiseEvent DuploClique(_dadosAtuais(trgDados.RowIndex - 1))
        End If
    End Sub

    ''' <summary>
    ''' The range check uses the grid's current RowIndex, while the event passes the Row and Col
    ''' that the grid supplied.
    ''' </summary>
    Private Sub trgDados_DblClickExt(Row As Integer, Col As Short, Button As Short) Handles trgDados.DblClickExt
        If trgDados.RowIndex > 0 And trgDados.RowIndex <= QtdeRegistrosAtuais Then
            RaiseEvent DuploCliqueExt(Row, Col)
        End If
    End Sub

    ''' <summary>
    ''' Supplies each cell's text on demand. The grid's 1-based Row and col select the object in
    ''' _dadosAtuais and the property in _campos, and RetornaValorCampo formats the value, so unset
    ''' dates show blank.
    ''' </summary>
    Private Sub trgDados_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgDados.Fetch
        If Row <= QtdeRegistrosAtuais AndAlso col <= QtdeColunas Then
            Dim registro As Object = _dadosAtuais(Row - 1)
            Value = Convert.ToString(RetornaValorCampo(registro, _campos(col - 1).Nome))
        End If
    End Sub

    ''' <summary>
    ''' Lets DefineCorLinha handlers colour each data row from its object; header rows and
    ''' out-of-range rows keep the grid's colours.
    ''' </summary>
    Private Sub trgDados_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgDados.FetchAttributes
        If Row > 0 And Row <= QtdeRegistrosAtuais Then
            RaiseEvent DefineCorLinha(_dadosAtuais(Row - 1), FgColor, BgColor, FontStyle)
        End If
    End Sub

    ''' <summary>
    ''' Picture columns show the image whose Valor equals the cell value as converted by
    ''' RetornaValorCampoInteiro. For example, a value of 2 shows the clsASImagemColuna with Valor
    ''' 2, and when nothing matches the cell gets no picture.
    ''' </summary>
    Private Sub trgDados_FetchPicture(ByVal Row As Integer, ByVal col As Short, ByRef wPicture As Image) Handles trgDados.FetchPicture
        If Row <= QtdeRegistrosAtuais AndAlso col <= QtdeColunas Then
            ' Any exception while converting the value or searching the lists leaves wPicture
            ' unchanged instead of propagating out of the grid event.
            Try
                If _listaInfoColunas IsNot Nothing Then
                    Dim infoColuna As clsASInfoColuna = _listaInfoColunas.Find(Function(x) x.NomeColuna.Equals(_campos(col - 1).Nome))

                    If infoColuna IsNot Nothing Then
                        Dim valorColuna As Integer = RetornaValorCampoInteiro(_dadosAtuais(Row - 1), _campos(col - 1).Nome)
                        Dim imagemColuna As clsASImagemColuna = infoColuna.Imagens.Find(Function(x) x.Valor = valorColuna)
                        If imagemColuna IsNot Nothing Then
                            wPicture = imagemColuna.Imagem
                        End If
                    End If
                End If

            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Picture columns show the tooltip of the matching image. String or class-typed columns show
    ''' their full text only when it is longer than the column width in characters, so short values
    ''' get no tooltip.
    ''' </summary>
    Private Sub trgDados_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgDados.FetchToolTip
        Dim datarow As Object
        Dim pInfo As PropertyInfo
        Dim property_value As String

        If Row <= QtdeRegistrosAtuais AndAlso col <= QtdeColunas Then
            If trgDados.Column(col).DataType = SUGridColumnDataType.Picture Then
                If _listaInfoColunas IsNot Nothing Then
                    Dim infoColuna As clsASInfoColuna = _listaInfoColunas.Find(Function(x) x.NomeColuna.Equals(_campos(col - 1).Nome))

                    If infoColuna IsNot Nothing Then
                        Dim valorColuna As Integer = RetornaValorCampoInteiro(_dadosAtuais(Row - 1), _campos(col - 1).Nome)
                        Dim imagemColuna As clsASImagemColuna = infoColuna.Imagens.Find(Function(x) x.Valor = valorColuna)
                        If imagemColuna IsNot Nothing Then
                            Value = imagemColuna.TooltipText
                            Return
                        End If
                    End If
                End If
            Else
                datarow = _dadosAtuais(Row - 1)
                pInfo = datarow.GetType.GetProperty(_campos(col - 1).Nome)
                If UsaValorString(pInfo.PropertyType) Then
                    property_value = Convert.ToString(pInfo.GetValue(datarow))
                    If Not String.IsNullOrEmpty(property_value) AndAlso
                       property_value.Length > trgDados.ColumnWidth(col) Then
                        Value = property_value
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pressing Enter on the grid acts as a double-click.
    ''' </summary>
    Private Sub trgDados_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgDados.KeyDown
        Select Case KeyCode
            Case Keys.vbKeyReturn
                trgDados_DblClick()
        End Select
    End Sub

    ''' <summary>
    ''' Closes the sort menu when focus leaves the grid.
    ''' </summary>
    Private Sub trgDados_Leave() Handles trgDados.Leave
        OcultaMenu()
    End Sub

    ''' <summary>
    ''' AtribuiMouseMoveGrid attaches this handler to the grid's inner picture box. It sets PointX
    ''' and PointY so that RowAtPoint and ColumnAtPoint report the cell under the pointer before
    ''' MouseMoveExt is raised.
    ''' </summary>
    Private Sub trgDados_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
        trgDados.PointX = x
        trgDados.PointY = y

        Dim lvlLinha As Integer = trgDados.RowAtPoint
        Dim lvlColuna As Short = trgDados.ColumnAtPoint

        RaiseEvent MouseMoveExt(Button, Shift, x, y, lvlLinha, lvlColuna)

    End Sub

    ''' <summary>
    ''' Raises SelecionaRegistro with the object of the current row. PreencheDadosAtuais and
    ''' AtualizaGrid also call this directly, so listeners hear of the selection after a reload.
    ''' </summary>
    Private Sub trgDados_RowChange() Handles trgDados.RowChange
        If trgDados.RowIndex > 0 And trgDados.RowIndex <= QtdeRegistrosAtuais Then
            RaiseEvent SelecionaRegistro(_dadosAtuais(trgDados.RowIndex - 1))
        End If
    End Sub

#Region "UserControl"
    ''' <summary>
    ''' Keyboard shortcuts handled with Shift equal to 2, and with Shift equal to 3, which the code
    ''' marks as Ctrl+Shift. Navigation keys act only when navigation is shown and the matching
    ''' button is enabled, and the filter keys act only when ExibeFiltro is on.
    ''' </summary>
    Private Sub UserControl_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Dim clipboardText As String
        If (Shift = 2) Then
            Select Case KeyCode
                Case 34
                    If ExibeNavegacao And ofbAnterior.Enabled Then
                        ofbAnterior_Click()
                    End If
                Case 33
                    If ExibeNavegacao And ofbProximo.Enabled Then
                        ofbProximo_Click()
                    End If
                Case 36
                    If ExibeNavegacao And ofbPrimeiro.Enabled Then
                        ofbPrimeiro_Click()
                    End If
                Case 35
                    If ExibeNavegacao And ofbUltimo.Enabled Then
                        ofbUltimo_Click()
                    End If
                Case Keys.vbKeyE
                    If ExibeFiltro Then
                        ExibeOcultaFiltro(True)
                    End If
                Case Keys.vbKeyO
                    If ExibeFiltro Then
                        ExibeOcultaFiltro(False)
                    End If
                Case Keys.vbKeyR
                    If ExibeFiltro Then
                        ofbLimpaFiltro_Click()
                    End If
                ' Copies the header line plus the selected row as semicolon-separated text.
                ' Without a valid selected row, only the header line is copied.
                Case 67 'Copiando registro da linha selecionada
                    Clipboard.Clear()
                    PreencheCabecalhoColunas(clipboardText)
                    If trgDados.RowIndex > 0 AndAlso trgDados.RowIndex <= _dadosAtuais.Count Then
                        PreencheRegistro(clipboardText, _dadosAtuais(trgDados.RowIndex - 1))
                    End If
                    Clipboard.SetText(clipboardText)
            End Select
        ElseIf Shift = 3 Then  'Shift=3 = CTRL + SHIFT
            Select Case KeyCode
                ' Copies every filtered row, not just the current page, one line per row after the
                ' header.
                Case 67 'Copiando todos os registros da grid
                    Clipboard.Clear()
                    PreencheCabecalhoColunas(clipboardText)
                    For i = 0 To _dadosFiltrados.Count - 1
                        PreencheRegistro(clipboardText, _dadosFiltrados(i))
                    Next
                    Clipboard.SetText(clipboardText)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Refits the adjustable column and recomputes rows per page. When atualizarDados is True and
    ''' there is data, AtualizaDados also runs, which returns the grid to page 1.
    ''' </summary>
    Private Sub UserControl_Resize(Optional atualizarDados As Boolean = True) Handles MyBase.Resize
        AtualizaTamanhoColunaAjustavel()
        RecalculaLinhasGrid(atualizarDados)
    End Sub
#End Region

#End Region

#Region "Propriedades"
    ''' <summary>
    ''' Hidden from the designer; returns the base control's active control.
    ''' </summary>
    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overloads ReadOnly Property ActiveControl() As Object
        Get
            Return MyBase.ActiveControl
        End Get
    End Property

    ''' <summary>
    ''' Index deve ser a ordem da coluna
    ''' </summary>
    ''' <param name="Index">Numero ordem da coluna dentro do grid</param>
    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Default Public Property ColunaEditavel(Index As Short) As Boolean
        Get
            ' Index is the 1-based grid column, the same numbering as the _campos index plus 1.
            Return trgDados.Column(Index).Editable
        End Get
        Set(value As Boolean)
            trgDados.Column(Index).Editable = value
        End Set
    End Property

    ''' <summary>
    ''' This overload looks the column up by property name; a name not in _campos gives index 0 from
    ''' RetornaIndiceColuna.
    ''' </summary>
    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Default Public Property ColunaEditavel(nome As String) As Boolean
        Get
            Return trgDados.Column(RetornaIndiceColuna(nome)).Editable
        End Get
        Set(value As Boolean)
            trgDados.Column(RetornaIndiceColuna(nome)).Editable = value
        End Set
    End Property

    <Description("Indica se a grid é editável")>
    Public Property Editavel() As Boolean
        Get
            Return trgDados.Editable
        End Get
        Set(value As Boolean)
            trgDados.Editable = value
        End Set
    End Property

    <Description("Indica se os campos de Filtro devem estar visíveis na grid")>
    Public Property ExibeFiltro() As Boolean
        Get
            Return _exibeFiltro
        End Get
        Set(value As Boolean)
            ' Shows or hides whichever filter frame is current: the full frame when the filter is
            ' expanded, otherwise the collapsed strip.
            If value <> _exibeFiltro Then
                _exibeFiltro = value
                If _exibindoFiltro Then
                    ExibeOcultaFrameFiltro(fraFiltro, value)
                Else
                    ExibeOcultaFrameFiltro(fraExibeFiltro, value)
                End If
            End If
        End Set
    End Property

    <Description("Indica se os campos de Filtro devem estar visíveis ao iniciar a grid")>
    Public Property ExibeFiltroAoIniciar() As Boolean
        Get
            Return _exibeFiltroAoIniciar
        End Get
        Set(value As Boolean)
            ' Expands or collapses the filter at once, but the frames only change while
            ' ExibeFiltro is True.
            If value <> _exibeFiltroAoIniciar Then
                _exibeFiltroAoIniciar = value
                ExibeOcultaFiltro(value)
            End If
        End Set
    End Property

    <Description("Indica se a grid terá navegação por páginas")>
    Public Property ExibeNavegacao() As Boolean
        Get
            Return _exibeNavegacao
        End Get
        Set(value As Boolean)
            ' Notifies PropertyChanged, then shows or hides the page buttons, and the resize that
            ' follows reloads the rows when there is data. PreencheDadosAtuais reads this flag to
            ' choose between one page and all filtered rows.
            If value <> _exibeNavegacao Then
                _exibeNavegacao = value
                MyBase.PropertyChanged("ExibeNavegacao")
                ExibeOcultaNavegacao(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Height and Width are exposed in twips, the unit from which AtualizaTamanhoColunaAjustavel
    ''' subtracts column widths.
    ''' </summary>
    Public Overloads Property Height() As Single
        Get
            Return HeightTwips
        End Get
        Set(value As Single)
            HeightTwips = value
        End Set
    End Property

    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overloads ReadOnly Property hWnd() As Integer
        Get
            Return MyBase.hWnd
        End Get
    End Property

    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property LayOutIndex As Integer
        Get
            Return trgDados.LayoutIndex
        End Get
    End Property

    ''' <summary>
    ''' Returns the object of the grid's current row, or Nothing when no data row is selected.
    ''' </summary>
    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property RegistroSelecionado() As Object
        Get
            Return RetornaRegistroLinha(trgDados.RowIndex)
        End Get
    End Property

    <Description("Indica se a linha ficará selecionada")>
    Public Property ExitMode As SUGridSelectionExitMode
        Get
            Return trgDados.ExitMode
        End Get
        Set(value As SUGridSelectionExitMode)
            trgDados.ExitMode = value
        End Set
    End Property

    Public Overloads Property Width() As Single
        Get
            Return WidthTwips
        End Get
        Set(value As Single)
            WidthTwips = value
        End Set
    End Property

#End Region

#Region "Públicos"

    ''' <summary>
    ''' Replaces the data but keeps the columns built by InicializaGrid, so cell lookups still use
    ''' those property names. The filtered list is reset to every item with no filter condition
    ''' reapplied, and FiltroDados is raised at the end.
    ''' </summary>
    Public Sub AtualizaDados(lista As IList)
        _dados = lista
        CarregaRegistrosFiltrados()
        AtualizaDados()
        AtualizaTotal()
        UserControl_Resize(True)
        RaiseEvent FiltroDados()
    End Sub

    ''' <summary>
    ''' Repaints after the caller has changed objects in place. It then re-raises SelecionaRegistro
    ''' and refreshes the autocomplete suggestions for the selected filter column.
    ''' </summary>
    Public Sub AtualizaGrid()
        trgDados.Refresh()
        trgDados_RowChange()
        If cboCampos.ListIndex <> -1 Then
            Dim col As clsASColuna
            col = _campos(cboCampos.ItemData(cboCampos.ListIndex) - 1)
            If col.AutoCompletarFiltro Then
                mskFiltro.TextBox.AutoCompleteCustomSource = RetornaValoresColunaAutoCompletar(col.Nome)
            End If
        End If
    End Sub

    ''' <summary>
    ''' This method and the two below look the column up by property name and do nothing for an
    ''' unknown name. atualizarGrid lets callers apply several changes and repaint once.
    ''' </summary>
    Public Sub AtualizaEstiloColuna(coluna As String, estilo As SUGridFontStyle, Optional atualizarGrid As Boolean = True)
        If ExisteColuna(coluna) Then
            trgDados.ColumnFontStyle(RetornaIndiceColuna(coluna)) = estilo
            If atualizarGrid Then
                trgDados.Refresh()
            End If
        End If
    End Sub

    Public Sub AtualizaEstiloTituloColuna(coluna As String, estilo As SUGridFontStyle, Optional atualizarGrid As Boolean = True)
        If ExisteColuna(coluna) Then
            trgDados.ColumnHeaderFontStyle(RetornaIndiceColuna(coluna)) = estilo
            If atualizarGrid Then
                trgDados.Refresh()
            End If
        End If
    End Sub

    Public Sub AtualizaMascaraColuna(coluna As String, mascara As String, Optional atualizarGrid As Boolean = True)
        If ExisteColuna(coluna) Then
            trgDados.ColumnMask(RetornaIndiceColuna(coluna)) = mascara
            If atualizarGrid Then
                trgDados.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Editing is switched off while the column moves and is then restored to its previous setting.
    ''' </summary>
    Public Sub AtualizaOrdemColuna(coluna As String, ordem As Short)
        Dim lvlEditavel As Boolean

        If ExisteColuna(coluna) Then
            lvlEditavel = trgDados.Editable
            trgDados.Editable = False
            trgDados.ColumnOrder(RetornaIndiceColuna(coluna)) = ordem
            trgDados.Editable = lvlEditavel
        End If
    End Sub

    ''' <summary>
    ''' linha and coluna are 1-based positions on the current page, and positions past the end are
    ''' ignored. SetaValorItem converts the value to the property's type, and only that cell is
    ''' redrawn.
    ''' </summary>
    Public Sub AtualizaRegistro(linha As Integer, coluna As Short, valor As Object)
        Dim registro As Object

        If Not (linha > QtdeRegistrosAtuais Or coluna > QtdeColunas) Then
            registro = _dadosAtuais(linha - 1)
            SetaValorItem(_campos(coluna - 1).Nome, registro, valor)
            trgDados.RefreshRow = linha
            trgDados.RefreshColumn = coluna
        End If
    End Sub

    ''' <summary>
    ''' Reloads the filter column list, since hidden columns are not offered there. This resets the
    ''' filter choice to the first column and clears the filter text.
    ''' </summary>
    Public Sub AtualizaVisibilidadeColuna(coluna As String, visivel As Boolean)
        If ExisteColuna(coluna) Then
            trgDados.ColumnVisible(RetornaIndiceColuna(coluna)) = visivel

            AtualizaTamanhoColunaAjustavel()
            CarregaCboCampos(String.Empty)
        End If
    End Sub

    Public Sub AtualizaTituloColuna(coluna As String, titulo As String)
        If ExisteColuna(coluna) Then
            trgDados.ColumnName(RetornaIndiceColuna(coluna)) = titulo
        End If
    End Sub

    ''' <summary>
    ''' Each call starts again from the full _dados, so successive calls replace each other instead
    ''' of stacking; with removerFiltro only that reload happens. The result becomes a List(Of
    ''' Object), and paging restarts at page 1.
    ''' </summary>
    Public Sub FiltraDados(campo As String, operador As enuContainerComparisonOperator, valor As String, Optional removerFiltro As Boolean = False)

        CarregaRegistrosFiltrados()

        If Not removerFiltro Then
            _dadosFiltrados = (From x In TryCast(_dadosFiltrados, IEnumerable(Of Object))
                               Where FiltraDados(x, campo, operador, valor)
                              ).ToList
        End If
        AtualizaDados()
        AtualizaTotal()
        ' With navigation off every row is shown, so a change in count can add or remove the
        ' scrollbar that AtualizaTamanhoColunaAjustavel allows for.
        If Not ExibeNavegacao AndAlso Not String.IsNullOrEmpty(_colunaAjustavel) Then
            AtualizaTamanhoColunaAjustavel()
        End If

        RaiseEvent FiltroDados()
    End Sub

    ''' <summary>
    ''' Binds the grid to lista and builds its columns from the item type; the call does nothing
    ''' when lista is Nothing. colunaAjustavel names the stretching column, titulo becomes the grid
    ''' header, campoFiltroDefault preselects a filter column, and listaInfoColunas supplies value
    ''' lists and images.
    ''' </summary>
    Public Sub InicializaGrid(lista As IList, Optional colunaAjustavel As String = "", Optional titulo As String = "", Optional campoFiltroDefault As String = "", Optional listaInfoColunas As List(Of clsASInfoColuna) = Nothing)
        If lista IsNot Nothing Then
            InicializaComponentes()
            _dados = lista

            ' The filtered and current lists are created as new instances of the caller's list
            ' type and are reused only while that type stays the same. Activator.CreateInstance
            ' therefore needs lista's type to have a parameterless constructor.
            If _dadosFiltrados Is Nothing OrElse _dadosFiltrados.GetType <> lista.GetType Then
                _dadosFiltrados = TryCast(Activator.CreateInstance(lista.GetType), IList)
            End If
            If _dadosAtuais Is Nothing OrElse _dadosAtuais.GetType <> lista.GetType Then
                _dadosAtuais = TryCast(Activator.CreateInstance(lista.GetType), IList)
            End If

            _dadosFiltrados.Clear()
            _dadosAtuais.Clear()
            _campos = New List(Of clsASColuna)
            _colunaAjustavel = colunaAjustavel
            _listaInfoColunas = listaInfoColunas

            CarregaRegistrosFiltrados()

            ' Drawing is suspended while columns and sizes change and is restored in Finally, even
            ' if a step throws.
            trgDados.Draw = False
            Try
                AjustaColunas()
                trgDados.Header = titulo
                ExibeOcultaFrameNavegacao(False)
                AtualizaTotal()
                CarregaCboCampos(campoFiltroDefault)
                CalculaRegistrosPorPagina()
            Finally
                trgDados.Draw = True
            End Try

            ' Resizes without reloading, since AtualizaDados runs right after.
            UserControl_Resize(False)
            AtualizaDados()
        End If
    End Sub

    ''' <summary>
    ''' Empties the grid. _dados becomes a new empty instance of its type, so the caller's list
    ''' keeps its items; the filter is then cleared and paging is reset.
    ''' </summary>
    Public Sub Limpa()
        If _dados IsNot Nothing Then
            _dados = TryCast(Activator.CreateInstance(_dados.GetType), IList)
        End If

        If _dadosFiltrados IsNot Nothing Then
            _dadosFiltrados.Clear()
        End If

        ofbLimpaFiltro_Click()
        AtualizaDados()
        AtualizaTotal()
    End Sub

    ''' <summary>
    ''' Moves the current cell. Each coordinate is applied only when it does not exceed the grid's
    ''' column or row count.
    ''' </summary>
    Public Sub PosicionaCampoGrid(Optional linha As Integer = 0, Optional coluna As Int16 = 0)
        If trgDados.Columns >= coluna Then
            trgDados.ColumnIndex = coluna
        End If

        If trgDados.Rows >= linha Then
            trgDados.RowIndex = linha
        End If
    End Sub

    ''' <summary>
    ''' Selects item only when it is on the current page; items on other pages are not located.
    ''' </summary>
    Public Sub PosicionaItem(item As Object)
        Dim index As Integer = _dadosAtuais.IndexOf(item)
        If index >= 0 AndAlso index < trgDados.Rows Then
            trgDados.RowIndex = index + 1
        End If
    End Sub

    Public Overrides Sub Refresh()
        MyBase.Refresh()
        trgDados.Refresh()
    End Sub

    ''' <summary>
    ''' Expands the filter if needed and focuses the value box; does nothing when ExibeFiltro is
    ''' off.
    ''' </summary>
    Public Sub VoltaCampoFiltro()
        If _exibeFiltro Then
            If Not _exibindoFiltro Then
                ExibeOcultaFiltro(True)
            End If
            supVoltaCampo(mskFiltro)
        End If
    End Sub

    Public Sub VoltaCampoGrid(Optional linha As Integer = 0, Optional coluna As Int16 = 0)
        PosicionaCampoGrid(linha, coluna)

        supVoltaCampo(trgDados)
    End Sub

    ''' <summary>
    ''' Converts a 1-based grid column to its property name, or returns an empty string outside 1 to
    ''' the column count.
    ''' </summary>
    Public Function RetornaNomeColuna(indiceColuna As Integer) As String
        If indiceColuna > 0 AndAlso indiceColuna <= QtdeColunas Then
            Return _campos(indiceColuna - 1).Nome
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Returns the object at a 1-based row on the current page, or Nothing when the row is out of
    ''' range.
    ''' </summary>
    Public Function RetornaRegistroLinha(linha As Integer) As Object
        If linha > 0 AndAlso linha <= _dadosAtuais.Count Then
            Return _dadosAtuais(linha - 1)
        Else
            Return Nothing
        End If
    End Function
#End Region

#Region "Privados"

    ''' <summary>
    ''' Rebuilds the columns, then clamps an internal SUGrid field read by reflection. It then sizes
    ''' the adjustable column and shows the total frame only when a Totalizar column exists.
    ''' </summary>
    Private Sub AjustaColunas()
        Dim PInfo As FieldInfo

        AjustaColunasLista()

        ' Reads the non-public SUGrid field m_dragColumn. If it holds an index above the new
        ' column count it is set to 0, and if the field does not exist this step is skipped.
        PInfo = GetType(SUGrid).GetField("m_dragColumn", BindingFlags.Instance Or BindingFlags.NonPublic)
        If PInfo IsNot Nothing AndAlso CInt(PInfo.GetValue(trgDados)) > QtdeColunas Then
            PInfo.SetValue(trgDados, CShort(0))
        End If

        AtualizaTamanhoColunaAjustavel()

        fraTotalItens.Visible = Not String.IsNullOrEmpty(_campoTotal)

    End Sub

    ''' <summary>
    ''' Builds _campos and the grid columns from the public instance properties of TipoItensLista
    ''' that carry clsASColunaAttribute, in Ordem order. Properties without the attribute are not
    ''' shown.
    ''' </summary>
    Private Sub AjustaColunasLista()
        Dim lvlColunas As IOrderedEnumerable(Of PropertyInfo)
        Dim lvlCol As clsASColuna
        Dim lvlIndiceCol As Short
        Dim propertyAttribute As clsASColunaAttribute
        Dim lvlAlinhamento As enuAlinhamentoGridPaginada
        Dim lvlTipoPropriedade As Type
        Dim lvlQtdeColunas As Integer

        lvlColunas = (From x As PropertyInfo In TipoItensLista.GetProperties(BindingFlags.Public Or BindingFlags.Instance)
                                   Where System.Attribute.IsDefined(x, GetType(clsASColunaAttribute))
                                  Order By DirectCast(System.Attribute.GetCustomAttribute(x, GetType(clsASColunaAttribute)), clsASColunaAttribute).Ordem)

        _campos.Clear()
        lvlQtdeColunas = lvlColunas.Count
        ' Columns is set before the loop so the per-column setters below address existing columns,
        ' and it is set again at the end to match _campos.
        trgDados.Columns = lvlQtdeColunas

        For Each propriedade As PropertyInfo In lvlColunas
            propertyAttribute = DirectCast(System.Attribute.GetCustomAttribute(propriedade, GetType(clsASColunaAttribute)), clsASColunaAttribute)
            lvlCol = New clsASColuna(propertyAttribute)

            lvlCol.Nome = propriedade.Name
            ' A Tamanho of 0 takes the width from the title, so a Titulo of "Valor" gives 6
            ' characters.
            If propertyAttribute.Tamanho > 0 Then
                lvlCol.Tamanho = propertyAttribute.Tamanho
            Else
                lvlCol.Tamanho = propertyAttribute.Titulo.Length + 1
            End If

            ' A non-zero Alinhamento on the attribute wins. Otherwise numeric types align right,
            ' dates are centred, and everything else aligns left.
            If propertyAttribute.Alinhamento Then
                lvlAlinhamento = propertyAttribute.Alinhamento
            Else
                lvlTipoPropriedade = propriedade.PropertyType
                If lvlTipoPropriedade Is GetType(Short) OrElse
                lvlTipoPropriedade Is GetType(Integer) OrElse
                lvlTipoPropriedade Is GetType(Long) OrElse
                lvlTipoPropriedade Is GetType(Decimal) OrElse
                lvlTipoPropriedade Is GetType(Double) Then
                    lvlAlinhamento = enuAlinhamentoGridPaginada.Direita
                ElseIf lvlTipoPropriedade Is GetType(Date) OrElse
                      lvlTipoPropriedade Is GetType(DateTime) Then
                    lvlAlinhamento = enuAlinhamentoGridPaginada.Centro
                Else
                    lvlAlinhamento = enuAlinhamentoGridPaginada.Esquerda
                End If
            End If
            lvlCol.Alinhamento = lvlAlinhamento

            ' Decimal properties without a mask get a mask with thousands separators and two
            ' decimals.
            If String.IsNullOrEmpty(lvlCol.Mascara) AndAlso
              propriedade.PropertyType Is GetType(Decimal) Then
                lvlCol.Mascara = "##,###,##0.00"
            End If

            ' 1-based index of the column being added, matching the grid's numbering.
            lvlIndiceCol = _campos.Count + 1
            _campos.Add(lvlCol)

            lvlTipoPropriedade = propriedade.PropertyType
            If lvlTipoPropriedade Is GetType(Short) OrElse
                lvlTipoPropriedade Is GetType(Integer) OrElse
                lvlTipoPropriedade Is GetType(Long) OrElse
                lvlTipoPropriedade Is GetType(Decimal) OrElse
                lvlTipoPropriedade Is GetType(Double) Then
                trgDados.ColumnDataType(lvlIndiceCol) = SUGridColumnDataType.Numeric
            ElseIf lvlTipoPropriedade Is GetType(Date) OrElse
                  lvlTipoPropriedade Is GetType(DateTime) Then
                trgDados.ColumnDataType(lvlIndiceCol) = SUGridColumnDataType.DateTime
            Else
                trgDados.ColumnDataType(lvlIndiceCol) = SUGridColumnDataType.Alphanumeric
            End If

            trgDados.ColumnName(lvlIndiceCol) = lvlCol.Titulo

            trgDados.ColumnVisible(lvlIndiceCol) = lvlCol.Visivel

            ' The adjustable column's width is set later by AtualizaTamanhoColunaAjustavel.
            If lvlCol.Nome <> _colunaAjustavel Then
                trgDados.ColumnWidth(lvlIndiceCol) = lvlCol.Tamanho
            End If
            trgDados.ColumnEditable(lvlIndiceCol) = lvlCol.Editavel
            trgDados.ColumnMask(lvlIndiceCol) = lvlCol.Mascara
            ' Image columns become centred picture columns, which overrides the data type set just
            ' above.
            If lvlCol.Imagem Then
                trgDados.ColumnDataType(lvlIndiceCol) = SUGridColumnDataType.Picture
                trgDados.ColumnHeaderAlign(lvlIndiceCol) = SUGridAlignment.Center
                trgDados.ColumnAlign(lvlIndiceCol) = SUGridAlignment.Center
            Else
                trgDados.ColumnHeaderAlign(lvlIndiceCol) = RetornaAlinhamentoGrid(lvlAlinhamento)
                trgDados.ColumnAlign(lvlIndiceCol) = trgDados.ColumnHeaderAlign(lvlIndiceCol)
            End If

            ' If several properties have Totalizar, the last one in Ordem order is summed. A
            ' trailing colon in DescricaoTotalizador is removed before one is added, so "Total"
            ' and "Total:" both show "Total:".
            If propertyAttribute.Totalizar Then
                _campoTotal = propriedade.Name
                If Not String.IsNullOrEmpty(propertyAttribute.DescricaoTotalizador) Then
                    Dim descricao As String = propertyAttribute.DescricaoTotalizador.Trim
                    If descricao.EndsWith(":") Then
                        descricao = descricao.Substring(0, descricao.Length - 1)
                    End If
                    lblTotal.Caption = String.Format("{0}:", descricao)
                End If
            End If

            trgDados.ColumnToolTipType(lvlIndiceCol) = SUGridToolTipType.Text
            trgDados.ColumnCellAttrs(lvlIndiceCol) = True
            trgDados.ColumnButton(lvlIndiceCol) = lvlCol.BotaoConsulta

            ' A column with a value list shows text in place of stored values. Each key's ToString
            ' goes into VListData and its text into VListText at the same 1-based position.
            If _listaInfoColunas IsNot Nothing Then
                Dim infoColuna As clsASInfoColuna = _listaInfoColunas.Find(Function(x) x.NomeColuna.Equals(propriedade.Name))

                If infoColuna IsNot Nothing AndAlso infoColuna.Valores.Count > 0 Then
                    trgDados.Column(lvlIndiceCol).VListStyle = SUGridListStyle.InternalList
                    trgDados.Column(lvlIndiceCol).VListTranslate = True
                    For i = 0 To infoColuna.Valores.Keys.Count - 1
                        Dim valorID As Object = infoColuna.Valores.Keys(i)
                        trgDados.Column(lvlIndiceCol).VListData(i + 1) = valorID.ToString
                        trgDados.Column(lvlIndiceCol).VListText(i + 1) = infoColuna.Valores(valorID)
                    Next
                End If
            End If

        Next

        ' Without an adjustable column, the grid stretches its last column to fill the width.
        trgDados.ExtendLastColumn = String.IsNullOrEmpty(_colunaAjustavel)

        trgDados.Columns = _campos.Count
    End Sub

    ''' <summary>
    ''' Uses reflection to find the grid's non-public picGrid picture box and hooks
    ''' trgDados_MouseMove to it. Nothing is hooked when the property or its value is missing, and
    ''' InicializaComponentes calls this only once.
    ''' </summary>
    Private Sub AtribuiMouseMoveGrid()
        Dim PInfo As Reflection.PropertyInfo
        Dim picGrid As SUPictureBox

        PInfo = GetType(SUGrid).GetProperty("picGrid", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If PInfo IsNot Nothing Then
            picGrid = CType(PInfo.GetValue(trgDados), SUPictureBox)
            If picGrid IsNot Nothing Then
                AddHandler picGrid.MouseMove, AddressOf trgDados_MouseMove
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the page count, goes to page 1 (or -1 when there are no records at all) and
    ''' reloads the visible rows.
    ''' </summary>
    Private Sub AtualizaDados()

        AtualizaNumeroPaginas()

        ' When a filter leaves nothing but _dados still has items, the page stays 1 and the grid
        ' shows no rows.
        If QtdeRegistrosFiltrados > 0 OrElse QtdeRegistros > 0 Then
            _pagina = 1
        Else
            _pagina = -1
        End If

        PreencheDadosAtuais()

    End Sub

    ''' <summary>
    ''' Pages are the filtered count divided by rows per page, rounded up. For example, 25 records
    ''' at 11 per page give 2.27, so 3 pages, 22 records give exactly 2, and 0 records give 0. Rows
    ''' per page of 0 is treated as 1.
    ''' </summary>
    Private Sub AtualizaNumeroPaginas()
        Dim result As Double

        result = QtdeRegistrosFiltrados / If(_registrosPorPagina = 0, 1, _registrosPorPagina)

        _numeroPaginas = If((Int(result) = result), CLng(result), CLng(Int(result)) + 1)

        lblNumeroPaginas.Caption = _numeroPaginas.ToString

    End Sub

    ''' <summary>
    ''' Shows the page number (0 when _pagina is -1) and enables each control only where it can act.
    ''' The back buttons work above page 1, the forward buttons before the last page, and the page
    ''' box only with more than one page.
    ''' </summary>
    Private Sub AtualizaPagina()
        If _pagina <> -1 Then
            mskPagina.Text = _pagina.ToString
        Else
            mskPagina.Text = "0"
        End If
        ofbPrimeiro.Enabled = _pagina > 1
        ofbAnterior.Enabled = _pagina > 1
        mskPagina.Enabled = _numeroPaginas > 1
        ofbProximo.Enabled = _numeroPaginas > 0 And _pagina < _numeroPaginas
        ofbUltimo.Enabled = _numeroPaginas > 0 And _pagina < _numeroPaginas
    End Sub

    ''' <summary>
    ''' Gives the adjustable column all the width the other visible columns do not use.
    ''' RetornaLarguraColuna converts the other widths from characters to twips, and a vertical
    ''' scrollbar's width is reserved when navigation is off and the filtered rows exceed one page.
    ''' </summary>
    Private Sub AtualizaTamanhoColunaAjustavel()

        Dim lvlLarguraColunas As Single
        Dim lvlLarguraDisponivel As Single
        Dim lvlIncrementoColunaAjustavel As Single
        Dim lvlTamanhoColuna As Short
        Dim lvlColuna As Short

        lvlLarguraColunas = 0

        If Not String.IsNullOrEmpty(_colunaAjustavel) AndAlso
           ExisteColuna(_colunaAjustavel) Then

            For lvlColuna = 1 To trgDados.Columns
                If lvlColuna > QtdeColunas Then
                    Exit For
                End If

                If trgDados.ColumnVisible(lvlColuna) AndAlso
                  StrComp(RetornaNomeColuna(lvlColuna), _colunaAjustavel, vbTextCompare) <> CompareResult.Equal Then
                    lvlLarguraColunas = lvlLarguraColunas + RetornaLarguraColuna(trgDados.ColumnWidth(lvlColuna))
                End If
            Next

            If Not ExibeNavegacao AndAlso
              _dadosFiltrados.Count > _registrosPorPagina Then
                lvlLarguraColunas += (Windows.Forms.SystemInformation.VerticalScrollBarWidth * CONST_TWIPS_POR_PIXEL)
            End If
            lvlLarguraDisponivel = Width - lvlLarguraColunas

            If lvlLarguraDisponivel > 0 Then
                lvlIncrementoColunaAjustavel = 0
                ' Finds the largest character count that fits. With TextWidth("a") of 90 the sizes
                ' are 150, 240 and so on, so 1000 twips of space stops at 11 characters (1050) and
                ' steps back to 10 (960). Nothing changes when no space is left.
                While lvlIncrementoColunaAjustavel < lvlLarguraDisponivel
                    lvlTamanhoColuna = lvlTamanhoColuna + 1
                    lvlIncrementoColunaAjustavel = RetornaLarguraColuna(lvlTamanhoColuna)
                End While

                If lvlIncrementoColunaAjustavel > lvlLarguraDisponivel Then
                    lvlTamanhoColuna -= 1
                End If

                trgDados.ColumnWidth(RetornaIndiceColuna(_colunaAjustavel)) = lvlTamanhoColuna
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the filtered count, as in "1 Registro" or "3 Registros", and sums _campoTotal over the
    ''' filtered rows. AtualizaValorTotal is raised in both branches, with 0 when there is no total
    ''' column, and a handler may change the total before it is formatted.
    ''' </summary>
    Private Sub AtualizaTotal()
        Dim lvlTotalRegistros As Decimal

        lvlTotalRegistros = 0
        lblTotalRegistros.Caption = QtdeRegistrosFiltrados & " Registro" & If(QtdeRegistrosFiltrados = 1, Nothing, "s")

        If Not String.IsNullOrEmpty(_campoTotal) Then
            ' Each value goes through RetornaValorCampo and then CDec, so the summed property must
            ' hold something convertible to Decimal.
            lvlTotalRegistros = DadosListaFiltradosIEnumerable.Sum(Function(x) CDec(RetornaValorCampo(x, _campoTotal)))
            RaiseEvent AtualizaValorTotal(lvlTotalRegistros)
            lblValorTotal.Caption = VB6Methods.Format6(lvlTotalRegistros, "###,###,##0.00", 0, 0)
        Else
            RaiseEvent AtualizaValorTotal(lvlTotalRegistros)
        End If
    End Sub

    ''' <summary>
    ''' Counts the rows that fit: the grid height, minus one header height for visible column
    ''' headers and another for a caption, divided by the row height with integer division. For
    ''' example, 3000 - 240 = 2760 and 2760 \ 315 = 8 rows. When the columns together are wider than
    ''' the grid, one row fewer is used.
    ''' </summary>
    Private Sub CalculaRegistrosPorPagina()
        Dim lvlTotalLinhas As Single
        Dim lvlPaginar As Boolean
        Dim lvlWidth As Single
        Dim lvlColumn As Integer

        lvlTotalLinhas = Nothing

        If trgDados.HeaderVisible Then
            lvlTotalLinhas = _tamanhoCabecalho
        End If

        If trgDados.Header <> String.Empty Then
            lvlTotalLinhas += _tamanhoCabecalho
        End If

        lvlTotalLinhas = trgDados.Height - lvlTotalLinhas

        _registrosPorPagina = CInt(CLng(lvlTotalLinhas) \ CLng(_tamanhoLinha))

        lvlPaginar = False
        lvlWidth = Nothing
        For lvlColumn = 1 To trgDados.Columns
            lvlWidth += trgDados.ColumnRectWidth(lvlColumn)
            If lvlWidth > trgDados.Width Then
                lvlPaginar = True
                Exit For
            End If
        Next
        If lvlPaginar Then
            _registrosPorPagina -= 1
        End If

    End Sub

    ''' <summary>
    ''' Fills the filter column list with visible, named, non-picture columns and stores each
    ''' 1-based grid column in ItemData. It selects campoFiltroDefault when found, otherwise the
    ''' first entry or nothing, and always clears the filter text.
    ''' </summary>
    Private Sub CarregaCboCampos(campoFiltroDefault As String)
        Dim lvlCol As Int16
        Dim lvlNovoIndice As Integer
        Dim lvlNovoIndicePadrao As Integer

        lvlNovoIndicePadrao = -1

        cboCampos.Clear()
        For lvlCol = 1 To trgDados.Columns
            If trgDados.ColumnDataType(lvlCol) <> SUGridColumnDataType.Picture AndAlso
               trgDados.ColumnVisible(lvlCol) AndAlso
               Not String.IsNullOrEmpty(trgDados.ColumnName(lvlCol)) Then
                cboCampos.AddItem(trgDados.ColumnName(lvlCol), -1)
                lvlNovoIndice = cboCampos.NewIndex
                cboCampos.ItemData(lvlNovoIndice) = lvlCol
                If lvlCol <= QtdeColunas Then
                    If RetornaNomeColuna(lvlCol) = campoFiltroDefault Then
                        lvlNovoIndicePadrao = lvlNovoIndice
                    End If
                End If
            End If
        Next

        If lvlNovoIndicePadrao = -1 And cboCampos.ListCount > 0 Then
            lvlNovoIndicePadrao = 0
        End If
        cboCampos.ListIndex = lvlNovoIndicePadrao
        If lvlNovoIndicePadrao = -1 Then
            picTipoCampo.Picture = Nothing
            picTipoCampo.ToolTipText = Nothing
        End If
        mskFiltro.Text = String.Empty

    End Sub

    ''' <summary>
    ''' Text columns offer =, &lt;&gt; and the three contains forms, with abc* preselected. Other
    ''' columns offer = through &lt;=, with = preselected.
    ''' </summary>
    Private Sub CarregaCboOperador(colunaAlfanumerica As Boolean)
        Dim lvlNovoIndice As Integer

        cboOperador.Clear()

        cboOperador.AddItem("=", -1)
        cboOperador.ItemData(cboOperador.NewIndex) = enuContainerComparisonOperator.Equal
        lvlNovoIndice = cboOperador.NewIndex
        cboOperador.AddItem("<>", -1)
        cboOperador.ItemData(cboOperador.NewIndex) = enuContainerComparisonOperator.NotEqual

        If Not colunaAlfanumerica Then
            cboOperador.AddItem(">", -1)
            cboOperador.ItemData(cboOperador.NewIndex) = enuContainerComparisonOperator.GreaterThan
            cboOperador.AddItem("<", -1)
            cboOperador.ItemData(cboOperador.NewIndex) = enuContainerComparisonOperator.LessThan
            cboOperador.AddItem(">=", -1)
            cboOperador.ItemData(cboOperador.NewIndex) = enuContainerComparisonOperator.GreaterEqualThan
            cboOperador.AddItem("<=", -1)
            cboOperador.ItemData(cboOperador.NewIndex) = enuContainerComparisonOperator.LessEqualThan
        Else
            cboOperador.AddItem("*abc", -1)
            cboOperador.ItemData(cboOperador.NewIndex) = enuContainerComparisonOperator.ContainsRight
            cboOperador.AddItem("abc*", -1)
            cboOperador.ItemData(cboOperador.NewIndex) = enuContainerComparisonOperator.ContainsLeft
            lvlNovoIndice = cboOperador.NewIndex
            cboOperador.AddItem("*abc*", -1)
            cboOperador.ItemData(cboOperador.NewIndex) = enuContainerComparisonOperator.Contains
        End If
        cboOperador.ListIndex = lvlNovoIndice

    End Sub

    ''' <summary>
    ''' Resets the filtered list to every item of _dados in order; _dadosFiltrados must already
    ''' exist.
    ''' </summary>
    Private Sub CarregaRegistrosFiltrados()
        _dadosFiltrados.Clear()
        For Each dado In _dados
            _dadosFiltrados.Add(dado)
        Next
    End Sub

    ''' <summary>
    ''' Sets the filter box's mask type and pattern, plus the icon and tooltip beside it.
    ''' </summary>
    Private Sub ConfiguraFiltro(dataType As SUMaskDataType, mask As String, tipo As enuTipoFiltro, tooltipText As String)

        mskFiltro.DataType = dataType
        mskFiltro.Mask = mask
        Select Case tipo
            Case enuTipoFiltro.Caracteres
                picTipoCampo.Picture = My.Resources.imgFiltroCaracteres
            Case enuTipoFiltro.Numeros
                picTipoCampo.Picture = My.Resources.imgFiltroNumeros
            Case enuTipoFiltro.Data
                picTipoCampo.Picture = My.Resources.imgFiltroData
        End Select
        picTipoCampo.ToolTipText = tooltipText

    End Sub

    ''' <summary>
    ''' Shows the sort menu under the clicked column, converting the column's left edge from twips
    ''' to pixels and pulling the menu left so it stays inside the grid. For example, 3000 twips is
    ''' 200 px; with a 300 px grid and a 150 px menu, 350 would overflow, so the menu starts 150 px
    ''' from the grid's left.
    ''' </summary>
    Private Sub ExibeMenu(coluna As Short)

        Dim lvlLeft As Integer
        Dim lvlPosicaoColuna As Integer

        lvlPosicaoColuna = CInt(Int(trgDados.ColumnRectLeft(coluna) / CONST_TWIPS_POR_PIXEL))

        If lvlPosicaoColuna + cmsPrincipal.Size.Width > trgDados.Size.Width Then
            lvlLeft = trgDados.Location.X + trgDados.Size.Width - cmsPrincipal.Size.Width
        Else
            lvlLeft = trgDados.Location.X + lvlPosicaoColuna
        End If

        cmsPrincipal.Show(trgDados, New Point(lvlLeft, trgDados.Location.Y))

    End Sub

    ''' <summary>
    ''' Swaps the full filter frame and the collapsed strip, but only when ExibeFiltro is on. The
    ''' expanded state is remembered either way, and the layout is recomputed.
    ''' </summary>
    Private Sub ExibeOcultaFiltro(exibir As Boolean)
        _exibindoFiltro = exibir
        If _exibeFiltro Then
            fraExibeFiltro.Visible = Not exibir
            fraFiltro.Visible = exibir
        End If
        UserControl_Resize()
    End Sub

    ''' <summary>
    ''' Shows or hides one filter frame and keeps the top area visible only while either frame is.
    ''' It then reapplies the remembered expanded state to both frames.
    ''' </summary>
    Private Sub ExibeOcultaFrameFiltro(frame As VB6FrameNoBorder, exibir As Boolean)
        frame.Visible = exibir

        fraTop.Visible = fraFiltro.Visible OrElse fraExibeFiltro.Visible

        UserControl_Resize()

        ExibeOcultaFiltro(_exibindoFiltro)
    End Sub

    ''' <summary>
    ''' The bottom area is shown when either page navigation or a total is needed.
    ''' </summary>
    Private Sub ExibeOcultaFrameNavegacao(Optional atualizarDados As Boolean = True)
        fraNavegacao.Visible = ExibeNavegacao Or Not String.IsNullOrEmpty(_campoTotal)
        fraBottom.Visible = fraNavegacao.Visible
        UserControl_Resize(atualizarDados)
    End Sub

    ''' <summary>
    ''' The record count label moves to the right of the buttons when they are shown and takes their
    ''' place when they are hidden.
    ''' </summary>
    Private Sub ExibeOcultaNavegacao(exibir As Boolean)
        fraBotoes.Visible = exibir
        If exibir Then
            lblTotalRegistros.Left = fraBotoes.Left + fraBotoes.Width
        Else
            lblTotalRegistros.Left = fraBotoes.Left
        End If
        ExibeOcultaFrameNavegacao()
    End Sub

    ''' <summary>
    ''' Applies the filter panel's choice. It runs when a column and operator are chosen, or when a
    ''' filter is active (filtered and full counts differ) so that clearing can restore all rows,
    ''' and does nothing without data. An empty value only filters string columns, and removerFiltro
    ''' ignores the panel and reloads every row.
    ''' </summary>
    Private Sub FiltraGrid(Optional removerFiltro As Boolean = False)
        Dim lvlNomeColuna As String
        Dim lvlOperador As enuContainerComparisonOperator

        If (cboCampos.ListIndex <> -1 AndAlso cboOperador.ListIndex <> -1) OrElse
          (QtdeRegistrosFiltrados <> QtdeRegistros) Then
            If QtdeRegistros <> 0 Then
                If (String.IsNullOrEmpty(mskFiltro.Text) And cboCampos.ListIndex > -1) AndAlso
              cboCampos.ItemData(cboCampos.ListIndex) < _campos.Count AndAlso
              RetornaTipoPropriedade(_campos(cboCampos.ItemData(cboCampos.ListIndex) - 1).Nome) IsNot GetType(String) Then
                    Exit Sub
                End If

                lvlNomeColuna = String.Empty
                lvlOperador = enuContainerComparisonOperator.Equal

                If Not removerFiltro AndAlso cboCampos.ListIndex > -1 And cboOperador.ListIndex > -1 Then
                    lvlNomeColuna = _campos(cboCampos.ItemData(cboCampos.ListIndex) - 1).Nome
                    lvlOperador = cboOperador.ItemData(cboOperador.ListIndex)
                End If

                FiltraDados(lvlNomeColuna, lvlOperador, mskFiltro.Text, removerFiltro)
            End If
        End If
    End Sub

    ''' <summary>
    ''' One-time setup: paging starts at -1 with 11 rows per page, the mouse-move hook is attached,
    ''' and header and row heights are measured from the font. For example, a TextHeight of 195
    ''' gives a header of 240 and a single-line row of 285.
    ''' </summary>
    Private Sub InicializaComponentes()
        If Not _inicializouComponentes Then
            _pagina = -1
            _registrosPorPagina = 11
            AtribuiMouseMoveGrid()
            AtualizaPagina()
            lblNumeroPaginas.Caption = "0"
            _tamanhoCabecalho = TextHeight("M") + 45
            _tamanhoLinha = trgDados.LinesPerRow * TextHeight("M") + 90
            fraExibeFiltro.Height = fraFiltro.Height - _tamanhoLinha
            _inicializouComponentes = True
        End If

    End Sub

    Private Sub OcultaMenu()
        cmsPrincipal.Close()
    End Sub

    ''' <summary>
    ''' Sorts the filtered rows by the column last right-clicked in the header and returns to page
    ''' 1. _dados keeps its order, so a later filter or reload drops the sort.
    ''' </summary>
    Private Sub OrdenaDados(crescente As Boolean)
        OcultaMenu()
        If Not String.IsNullOrEmpty(_campoOrdenacao) Then
            If crescente Then
                _dadosFiltrados = (From x In DadosListaFiltradosIEnumerable
                                   Order By RetornaValorCampo(x, _campoOrdenacao)).ToList
            Else
                _dadosFiltrados = (From x In DadosListaFiltradosIEnumerable
                                   Order By RetornaValorCampo(x, _campoOrdenacao) Descending).ToList
            End If
            _pagina = 1
            PreencheDadosAtuais()
        End If
    End Sub

    ''' <summary>
    ''' Builds the header line from the visible non-picture columns, joined by semicolons.
    ''' </summary>
    Private Sub PreencheCabecalhoColunas(ByRef texto As String)
        Dim col As Integer
        Dim column As SUGridColumn
        Dim result As StringBuilder

        result = New StringBuilder

        For col = 1 To trgDados.Columns
            column = trgDados.Column(col)
            If ColunaValida(column) Then
                If col > 1 Then
                    result.Append(";")
                End If
                result.Append(column.Header)
            End If
        Next

        texto = result.ToString

    End Sub

    ''' <summary>
    ''' Loads _dadosAtuais from _dadosFiltrados and redraws; with navigation on only the rows of
    ''' _pagina are taken, otherwise every filtered row. Button states are updated first, and
    ''' SelecionaRegistro is raised at the end for the row now current.
    ''' </summary>
    Private Sub PreencheDadosAtuais()
        Dim linhaDe As Long
        Dim linhaAte As Long
        Dim linha As Long
        Dim registro As Object

        AtualizaPagina()

        If _dadosAtuais IsNot Nothing Then
            If QtdeRegistrosFiltrados <> 0 And _pagina > 0 Then
                ' 1-based row range of the page: page 3 at 11 rows gives 33 - 11 + 1 = 23 to 33,
                ' cut to 25 when only 25 filtered rows exist.
                linhaDe = (_pagina * _registrosPorPagina) - _registrosPorPagina + 1
                linhaAte = linhaDe + _registrosPorPagina - 1
                If linhaAte > QtdeRegistrosFiltrados Then
                    linhaAte = QtdeRegistrosFiltrados
                End If
            Else
                linhaDe = 0
                linhaAte = 0
            End If

            ' The list is cleared and refilled in place so the instance keeps its type.
            _dadosAtuais.Clear()
            'Adiciona registros filtrados de acordo com paginação à lista
            If ExibeNavegacao And linhaDe > 0 And linhaAte > 0 Then
                For linha = linhaDe - 1 To linhaAte - 1
                    _dadosAtuais.Add(_dadosFiltrados(CInt(linha)))
                Next
            Else
                For Each registro In _dadosFiltrados
                    _dadosAtuais.Add(registro)
                Next
            End If

            trgDados.Rows = QtdeRegistrosAtuais
            trgDados.Refresh()
            ' In an editable grid, the current cell's edit text is reset to the value of the
            ' object now in that position.
            If trgDados.Editable AndAlso QtdeRegistrosAtuais > 0 AndAlso trgDados.RowIndex > 0 AndAlso trgDados.ColumnIndex > 0 Then
                Dim item As Object = _dadosAtuais(trgDados.RowIndex - 1)
                trgDados.Text = Convert.ToString(RetornaValorCampo(item, _campos(trgDados.ColumnIndex - 1).Nome))
            End If

            trgDados_RowChange()
        End If

    End Sub

    ''' <summary>
    ''' Appends one semicolon-separated line for registro, starting a new line when texto already
    ''' has content.
    ''' </summary>
    Private Sub PreencheRegistro(ByRef texto As String, registro As Object)
        Dim col As Integer
        Dim column As SUGridColumn
        Dim result As StringBuilder

        result = New StringBuilder(texto)

        If Not String.IsNullOrEmpty(texto) Then
            result.AppendLine()
        End If

        For col = 1 To trgDados.Columns
            column = trgDados.Column(col)
            If ColunaValida(column) Then
                If col > 1 Then
                    result.Append(";")
                End If
                result.Append(Convert.ToString(RetornaValorCampo(registro, RetornaNomeColuna(col))))
            End If
        Next

        texto = result.ToString

    End Sub

    ''' <summary>
    ''' Runs only when there is data: recalculates rows per page and, when asked, reloads from page
    ''' 1.
    ''' </summary>
    Private Sub RecalculaLinhasGrid(Optional atualizarDados As Boolean = True)

        If QtdeRegistros > 0 Then
            CalculaRegistrosPorPagina()
            If atualizarDados Then
                AtualizaDados()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes every occurrence of caracter from valor in place.
    ''' </summary>
    Private Sub ReplaceCaracterEspecial(ByRef valor As String, caracter As String)
        valor = valor.Replace(caracter, String.Empty)
    End Sub

    ''' <summary>
    ''' Direita maps to right, Centro to centre, and any other value to left.
    ''' </summary>
    Private Function RetornaAlinhamentoGrid(alinhamento As enuAlinhamentoGridPaginada) As SUGridAlignment
        Select Case alinhamento
            Case enuAlinhamentoGridPaginada.Direita
                Return SUGridAlignment.Right
            Case enuAlinhamentoGridPaginada.Centro
                Return SUGridAlignment.Center
            Case Else
                Return SUGridAlignment.Left
        End Select
    End Function

    ''' <summary>
    ''' Converts valor to the property's declared type, or its nullable form, before setting it.
    ''' Properties of any other type, such as enums, are left unchanged.
    ''' </summary>
    Private Sub SetaValorItem(nomeCampo As String, item As Object, valor As Object)

        Dim lvlPropriedade As PropertyInfo

        lvlPropriedade = item.GetType.GetProperty(nomeCampo)

        Select Case lvlPropriedade.PropertyType
            Case GetType(String)
                lvlPropriedade.SetValue(item, CStr(valor))
            Case GetType(Date), GetType(Date?)
                lvlPropriedade.SetValue(item, CDate(valor))
            Case GetType(Boolean), GetType(Boolean?)
                lvlPropriedade.SetValue(item, CBool(valor))
            Case GetType(Decimal), GetType(Decimal?)
                lvlPropriedade.SetValue(item, CDec(valor))
            Case GetType(Double), GetType(Double?)
                lvlPropriedade.SetValue(item, CDbl(valor))
            Case GetType(Short), GetType(Short?)
                lvlPropriedade.SetValue(item, CShort(valor))
            Case GetType(Integer), GetType(Integer?)
                lvlPropriedade.SetValue(item, CInt(valor))
            Case GetType(Long), GetType(Long?)
                lvlPropriedade.SetValue(item, CLng(valor))
        End Select

    End Sub

#Region "Functions"
    ''' <summary>
    ''' Returns the filter category for a property type. String and every class type count as text
    ''' first. Value types map to integer, decimal, date or logical, and any other value type,
    ''' including nullable ones, falls to Array.
    ''' </summary>
    Private Function BuscaTipoDado(type As Type) As enuContainerDataType
        If UsaValorString(type) Then
            Return enuContainerDataType.String
        Else
            Select Case type
                Case GetType(Short), GetType(Integer), GetType(Long)
                    Return enuContainerDataType.Integer
                Case GetType(Double), GetType(Decimal)
                    Return enuContainerDataType.Decimal
                Case GetType(Date), GetType(DateTime)
                    Return enuContainerDataType.Date
                Case GetType(Boolean)
                    Return enuContainerDataType.Logical
                Case GetType(String), GetType(Char)
                    Return enuContainerDataType.String
                Case Else
                    Return enuContainerDataType.Array
            End Select
        End If
    End Function

    ''' <summary>
    ''' Decides which columns are copied to the clipboard: only visible ones that are not pictures.
    ''' </summary>
    Private Function ColunaValida(coluna As SUGridColumn) As Boolean
        Return coluna.Visible AndAlso coluna.DataType <> SUGridColumnDataType.Picture
    End Function

    ''' <summary>
    ''' Compares one property value with the filter text. Contains-style operators always compare as
    ''' text. Other operators use the column's category and convert both sides with CLng, CDec,
    ''' CDate or CBool.
    ''' </summary>
    Private Function ConteudoFiltroPassouComparacao(valor As Object, dataType As enuContainerDataType, operador As enuContainerComparisonOperator, valorFiltro As Object) As Boolean
        Dim resultado As Boolean
        Dim areaTrabalho As enuContainerDataType

        resultado = False
        Select Case operador
            Case enuContainerComparisonOperator.Contains, enuContainerComparisonOperator.ContainsLeft,
          enuContainerComparisonOperator.ContainsList, enuContainerComparisonOperator.ContainsRight,
          enuContainerComparisonOperator.NotContainsList
                areaTrabalho = enuContainerDataType.String
            Case Else
                areaTrabalho = dataType
        End Select

        ' String and class-typed values are compared through their ToString.
        If UsaValorString(valor.GetType) Then
            valor = valor.ToString
        End If

        Select Case areaTrabalho
            Case enuContainerDataType.String
                ' Text comparisons ignore case, punctuation and leading zeros, which
                ' RemoveCaracteresEspeciais strips out.
                Dim lvlCmpValor As String = RemoveCaracteresEspeciais(valor)
                Dim lvlCmpValorFiltro As String = RemoveCaracteresEspeciais(valorFiltro)

                Select Case operador
                    Case enuContainerComparisonOperator.Equal
                        resultado = (StrComp(lvlCmpValor, lvlCmpValorFiltro, CompareMethod.Text) = CompareResult.Equal)
                    Case enuContainerComparisonOperator.NotEqual
                        resultado = (StrComp(lvlCmpValor, lvlCmpValorFiltro, CompareMethod.Text) <> CompareResult.Equal)
                    Case enuContainerComparisonOperator.GreaterThan
                        resultado = (StrComp(lvlCmpValor, lvlCmpValorFiltro, CompareMethod.Text) = CompareResult.GreaterThan)
                    Case enuContainerComparisonOperator.LessThan
                        resultado = (StrComp(lvlCmpValor, lvlCmpValorFiltro, CompareMethod.Text) = CompareResult.LessThan)
                    Case enuContainerComparisonOperator.GreaterEqualThan
                        resultado = (StrComp(lvlCmpValor, lvlCmpValorFiltro, CompareMethod.Text) = CompareResult.GreaterThan OrElse
                                 StrComp(lvlCmpValor, lvlCmpValorFiltro, CompareMethod.Text) = CompareResult.Equal)
                    Case enuContainerComparisonOperator.LessEqualThan
                        resultado = (StrComp(lvlCmpValor, lvlCmpValorFiltro, CompareMethod.Text) = CompareResult.LessThan OrElse
                                 StrComp(lvlCmpValor, lvlCmpValorFiltro, CompareMethod.Text) = CompareResult.Equal)
                    Case enuContainerComparisonOperator.ContainsLeft
                        ' Starts-with test: for value "ABCDEF" and filter "abc", "ABC" is compared
                        ' with "abc", which is equal in text mode, so the row passes.
                        resultado = (StrComp(Strings.Left(lvlCmpValor, Len(lvlCmpValorFiltro)), lvlCmpValorFiltro, CompareMethod.Text) = CompareResult.Equal)
                    Case enuContainerComparisonOperator.Contains
                        resultado = (InStr(1, lvlCmpValor, lvlCmpValorFiltro, CompareMethod.Text) > 0)
                    Case enuContainerComparisonOperator.ContainsRight
                        resultado = (StrComp(Strings.Right(lvlCmpValor, Len(lvlCmpValorFiltro)), lvlCmpValorFiltro, CompareMethod.Text) = CompareResult.Equal)
                    Case enuContainerComparisonOperator.ContainsList
                        resultado = (InStr(1, "," & lvlCmpValorFiltro & ",", "," & lvlCmpValor & ",", CompareMethod.Text) > 0)
                    Case enuContainerComparisonOperator.NotContainsList
                        resultado = (InStr(1, "," & lvlCmpValorFiltro & ",", "," & lvlCmpValor & ",", CompareMethod.Text) = 0)
                End Select

            Case enuContainerDataType.Integer
                Dim lvlCmpValor As Long = CLng(valor)
                Dim lvlCmpValorFiltro As Long = CLng(valorFiltro)

                Select Case operador
                    Case enuContainerComparisonOperator.Equal
                        resultado = (lvlCmpValor = lvlCmpValorFiltro)
                    Case enuContainerComparisonOperator.NotEqual
                        resultado = (lvlCmpValor <> lvlCmpValorFiltro)
                    Case enuContainerComparisonOperator.GreaterThan
                        resultado = (lvlCmpValor > lvlCmpValorFiltro)
                    Case enuContainerComparisonOperator.LessThan
                        resultado = (lvlCmpValor < lvlCmpValorFiltro)
                    Case enuContainerComparisonOperator.GreaterEqualThan
                        resultado = (lvlCmpValor >= lvlCmpValorFiltro)
                    Case enuContainerComparisonOperator.LessEqualThan
                        resultado = (lvlCmpValor <= lvlCmpValorFiltro)
                End Select

            Case enuContainerDataType.Decimal
                Dim lvlCmpValor As Decimal = CDec(valor)
                Dim lvlCmpValorFiltro As Decimal = CDec(valorFiltro)

                Select Case operador
                    Case enuContainerComparisonOperator.Equal
                        resultado = (lvlCmpValor = lvlCmpValorFiltro)
                    Case enuContainerComparisonOperator.NotEqual
                        resultado = (lvlCmpValor <> lvlCmpValorFiltro)
                    Case enuContainerComparisonOperator.GreaterThan
                        resultado = (lvlCmpValor > lvlCmpValorFiltro)
                    Case enuContainerComparisonOperator.LessThan
                        resultado = (lvlCmpValor < lvlCmpValorFiltro)
                    Case enuContainerComparisonOperator.GreaterEqualThan
                        resultado = (lvlCmpValor >= lvlCmpValorFiltro)
                    Case enuContainerComparisonOperator.LessEqualThan
                        resultado = (lvlCmpValor <= lvlCmpValorFiltro)
                End Select

            Case enuContainerDataType.Date
                Dim lvlCmpValor As Date = CDate(valor)
                Dim lvlCmpValorFiltro As Date = CDate(valorFiltro)

                Select Case operador
                    Case enuContainerComparisonOperator.Equal
                        resultado = (lvlCmpValor = lvlCmpValorFiltro)
                    Case enuContainerComparisonOperator.NotEqual
                        resultado = (lvlCmpValor <> lvlCmpValorFiltro)
                    Case enuContainerComparisonOperator.GreaterThan
                        resultado = (lvlCmpValor > lvlCmpValorFiltro)
                    Case enuContainerComparisonOperator.LessThan
                        resultado = (lvlCmpValor < lvlCmpValorFiltro)
                    Case enuContainerComparisonOperator.GreaterEqualThan
                        resultado = (lvlCmpValor >= lvlCmpValorFiltro)
                    Case enuContainerComparisonOperator.LessEqualThan
                        resultado = (lvlCmpValor <= lvlCmpValorFiltro)
                End Select

            ' The Logical, Object and Numeric categories compare as Boolean after applying CBool
            ' to both sides.
            Case enuContainerDataType.Logical, enuContainerDataType.Object,
             enuContainerDataType.Numeric
                Dim lvlCmpValor As Boolean = CBool(valor)
                Dim lvlCmpValorFiltro As Boolean = CBool(valorFiltro)

                Select Case operador
                    Case enuContainerComparisonOperator.Equal
                        resultado = (lvlCmpValor = lvlCmpValorFiltro)
                    Case enuContainerComparisonOperator.NotEqual
                        resultado = (lvlCmpValor <> lvlCmpValorFiltro)
                    Case enuContainerComparisonOperator.GreaterThan
                        resultado = (lvlCmpValor > lvlCmpValorFiltro)
                    Case enuContainerComparisonOperator.LessThan
                        resultado = (lvlCmpValor < lvlCmpValorFiltro)
                    Case enuContainerComparisonOperator.GreaterEqualThan
                        resultado = (lvlCmpValor >= lvlCmpValorFiltro)
                    Case enuContainerComparisonOperator.LessEqualThan
                        resultado = (lvlCmpValor <= lvlCmpValorFiltro)
                End Select

        End Select

        Return resultado

    End Function

    ''' <summary>
    ''' Matches the property name case-sensitively and returns False before any columns are built.
    ''' </summary>
    Private Function ExisteColuna(nomeColuna As String) As Boolean
        Return _campos IsNot Nothing AndAlso _campos.Exists(Function(x) x.Nome.Equals(nomeColuna))
    End Function

    ''' <summary>
    ''' LINQ predicate used by the public FiltraDados: reads property campo from item and compares
    ''' it according to its type's category.
    ''' </summary>
    Private Function FiltraDados(item As Object, campo As String, operador As enuContainerComparisonOperator, valorFiltro As Object) As Boolean

        Dim propertyInfo As PropertyInfo
        Dim conteudoCampo As Object
        Dim passou As Boolean

        propertyInfo = item.GetType.GetProperty(campo)
        conteudoCampo = propertyInfo.GetValue(item)

        passou = ConteudoFiltroPassouComparacao(conteudoCampo, BuscaTipoDado(propertyInfo.PropertyType), operador, valorFiltro)

        Return passou

    End Function

    ''' <summary>
    ''' Strips . : / \ ? - * , ; and then leading zeros, so formatted numbers and dates compare by
    ''' their digits. For example, "012.345-6" becomes "0123456" and then "123456"; null or empty
    ''' input gives an empty string.
    ''' </summary>
    Private Function RemoveCaracteresEspeciais(valor As String) As String
        Dim result As String

        If String.IsNullOrEmpty(valor) Then
            result = String.Empty
        Else
            result = valor

            ReplaceCaracterEspecial(result, ".")
            ReplaceCaracterEspecial(result, ":")
            ReplaceCaracterEspecial(result, "/")
            ReplaceCaracterEspecial(result, "\")
            ReplaceCaracterEspecial(result, "?")
            ReplaceCaracterEspecial(result, "-")
            ReplaceCaracterEspecial(result, "*")
            ReplaceCaracterEspecial(result, ",")
            ReplaceCaracterEspecial(result, ";")

            While Strings.Left(result, 1) = "0"
                result = Mid(result, 2)
            End While
        End If

        Return result

    End Function

    ''' <summary>
    ''' Returns the 1-based grid column of a property name; an unknown name gives 0 because
    ''' FindIndex returns -1.
    ''' </summary>
    Private Function RetornaIndiceColuna(nomeColuna As String) As Int16
        Return _campos.FindIndex(Function(x) x.Nome.Equals(nomeColuna)) + 1
    End Function

    ''' <summary>
    ''' Twip width of a column of columnWidth characters: TextWidth("a") per character plus 60, so
    ''' 10 characters at 90 give 960.
    ''' </summary>
    Private Function RetornaLarguraColuna(columnWidth As Short) As Single
        Return (TextWidth("a") * columnWidth) + 60
    End Function

    ''' <summary>
    ''' Declared type of a property on TipoItensLista, which is the first item's runtime type when
    ''' the list is not empty.
    ''' </summary>
    Private Function RetornaTipoPropriedade(nome As String) As Type
        Return TipoItensLista.GetProperty(nome).PropertyType
    End Function

    ''' <summary>
    ''' Reads a property for display and comparison. String and class values come back as their
    ''' ToString, and a Date equal to Date.MinValue comes back as an empty string so unset dates
    ''' show blank. Other values are returned unchanged.
    ''' </summary>
    Private Function RetornaValorCampo(item As Object, nomeCampo As String) As Object
        Dim lvlPropriedade As PropertyInfo
        Dim lvlValor As Object

        lvlPropriedade = item.GetType.GetProperty(nomeCampo)
        lvlValor = lvlPropriedade.GetValue(item)

        If UsaValorString(lvlPropriedade.PropertyType) AndAlso
          lvlValor IsNot Nothing Then
            Return lvlValor.ToString
        Else
            If (lvlPropriedade.PropertyType Is GetType(Date)) AndAlso
              CDate(lvlValor) = Date.MinValue Then
                Return ""
            Else
                Return lvlValor
            End If
        End If
    End Function

    ''' <summary>
    ''' Gives the integer key for image lookups: Nothing gives -1, Boolean and enum values convert
    ''' directly, and anything else is parsed from its text.
    ''' </summary>
    Private Function RetornaValorCampoInteiro(item As Object, nomeCampo As String) As Integer
        Dim vlRetorno As Object
        vlRetorno = RetornaValorCampo(item, nomeCampo)

        If vlRetorno Is Nothing Then
            Return -1
        Else
            If vlRetorno.GetType Is GetType(Boolean) OrElse
            vlRetorno.GetType.BaseType Is GetType(System.Enum) Then
                Return CInt(vlRetorno)
            Else
                Return CInt(vlRetorno.ToString)
            End If
        End If
    End Function

    ''' <summary>
    ''' Collects the distinct display values of a column across all of _dados, as text for the
    ''' filter box's suggestions.
    ''' </summary>
    Private Function RetornaValoresColunaAutoCompletar(nomeColuna As String) As AutoCompleteStringCollection
        Dim listaDistinct As IEnumerable(Of Object)
        Dim result As AutoCompleteStringCollection
        result = New AutoCompleteStringCollection
        listaDistinct = (From x In TryCast(_dados, IEnumerable(Of Object))
                         Select RetornaValorCampo(x, nomeColuna)
                     ).Distinct

        For Each item As Object In listaDistinct
            result.Add(Convert.ToString(item))
        Next

        Return result
    End Function

    ''' <summary>
    ''' True for String and every reference type; values of these types are handled as text
    ''' throughout.
    ''' </summary>
    Private Function UsaValorString(type As Type) As Boolean
        Return type Is GetType(String) OrElse type.IsClass
    End Function

#End Region


#End Region

#Region "Overrides"
    ''' <summary>
    ''' With navigation shown, wheel down moves to the next page and wheel up to the previous one,
    ''' within the same limits as the buttons.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        If ExibeNavegacao Then
            If e.Delta < 0 Then
                ofbProximo_Click()
            Else
                ofbAnterior_Click()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws a solid gray border around the whole control after the base paint.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        ControlPaint.DrawBorder(e.Graphics, New Rectangle(0, 0, Size.Width, Size.Height), System.Drawing.Color.Gray, ButtonBorderStyle.Solid)
    End Sub

    ''' <summary>
    ''' Runs the one-time setup when the control initialises, before any InicializaGrid call.
    ''' </summary>
    Protected Overrides Sub UserControl_Initialize_VB6()
        InicializaComponentes()
    End Sub
#End Region

End Class
