' Drives a screen that filters events held by an EventosController, lets the user check them,
' validate them and send them to the TCE, and shows the history of sent lots and the result of a
' TCE query. The grids are virtual: each Fetch handler reads from controladorEventos.Eventos,
' lotesAguardandoProcessamento, lotesProcessados or loteSelecionado at Row - 1, so those lists
' must be filled before a grid's Rows count is set. Form_Load must run first, since it fills the
' filters, configures the grid picture columns, and loads the totals and lot history. After any
' change to the checked events, ControlarEstadoBotoes recomputes which buttons are enabled. Most
' actions end by calling AtualizarGrid and CarregarHistoricoEnvios, which redraw from the
' controller's reloaded state.
Imports System.Globalization
Imports GP.Comum
Imports GP.DAO
Imports GP.Dominio
Imports Newtonsoft.Json
Imports SULibrary
Imports SUControls


Public Class clrEnvioFENRETEC : Inherits SUControlador

#Region " Atributos "

    ''' <summary>
    ''' Guards CheckTodos_Click. MarcarDesmarcarEvento sets it to False before syncing
    ''' CheckTodos.Checked, so a single toggle does not turn into a bulk check or uncheck.
    ''' gridEventos_ClickOnPoint restores it to True in its Finally block.
    ''' </summary>
    Private clickDeveSerExecutado As Boolean
    ''' <summary>
    ''' Single controller that owns the events list, the lots list and every counter. All grid rows,
    ''' labels and button states on this screen are derived from it.
    ''' </summary>
    Private ReadOnly controladorEventos As EventosController = New EventosController()
    ''' <summary>
    ''' Lots whose situation is AguardandoProcessamento, newest first. CarregarHistoricoEnvios
    ''' rebuilds it, and gridAguardandoProcessamento reads it at Row - 1.
    ''' </summary>
    Private lotesAguardandoProcessamento As List(Of Lote) = New List(Of Lote)()
    ''' <summary>
    ''' Lots processed with error or with success, newest first. gridProcessados reads it at Row -
    ''' 1.
    ''' </summary>
    Private lotesProcessados As List(Of Lote) = New List(Of Lote)()
    ''' <summary>
    ''' Lot whose events are listed in gridEventosLote. While it is Nothing, that grid's Fetch
    ''' handler returns without a value. InformarLoteSelecionado compares it by reference.
    ''' </summary>
    Private loteSelecionado As Lote
    ''' <summary>
    ''' Zero-based positions in controladorEventos.Eventos whose description matched the search box,
    ''' kept in list order. The matching grid rows are these positions plus one.
    ''' </summary>
    Private indicesEventosLocalizados As List(Of Integer) = New List(Of Integer)
    ''' <summary>
    ''' Culture whose CompareInfo performs the search in edtLocalizar_Change, ignoring case and
    ''' diacritics.
    ''' </summary>
    Private ReadOnly culturaPtBr As Object = New CultureInfo("pt-BR")
    Private indiceTipoEventoTodos As Integer

    Public WithEvents gridEventos As SUControls.ISUGrid

    Public WithEvents gridAguardandoProcessamento As SUControls.ISUGrid
    Public WithEvents gridProcessados As SUControls.ISUGrid
    Public WithEvents gridEventosLote As SUControls.ISUGrid

    Public WithEvents cboEvento As SUControls.ISUComboBox
    Public WithEvents CboSituacao As SUControls.ISUComboBox
    Public WithEvents cboUG As SUControls.ISUComboBox
    Public WithEvents mskDtDe As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents CheckTodos As SUControls.SUCheckBox
    Public WithEvents lblQuantidadeEventos As New SUControls.SULabel()
    Public WithEvents lblProcessadosComSucesso As New SUControls.SULabel()
    Public WithEvents lblEventosProntosParaEnvio As New SUControls.SULabel()
    Public WithEvents lvlEventosComErro As New SUControls.SULabel()
    Public WithEvents lblEventosComCriticas As New SUControls.SULabel()
    Public WithEvents lblEventosPendentes As New SUControls.SULabel()

    Public WithEvents suTabEventos As SUControls.ISUSSTab
    ''' <summary>
    ''' Row height used by AjustarColunaDescricaoGrid. Multiplied by the event count, it decides
    ''' which scrollbar allowance is subtracted.
    ''' </summary>
    Public GridLineHeight As Single
    Public WithEvents edtLocalizar As SUControls.ISUMask
    Public WithEvents lblLocalizarResultado As SUControls.SULabel
    Public WithEvents lblEventosSelecionados As SUControls.SULabel

    Public WithEvents mskDtInicioConsulta As SUControls.ISUMask
    Public WithEvents mskHoraInicioConsulta As SUControls.ISUMask
    Public WithEvents mskDtFimConsulta As SUControls.ISUMask
    Public WithEvents mskHoraFimConsulta As SUControls.ISUMask
    Public WithEvents mskConsultaTce As SUControls.ISUMask
    Public WithEvents cboUGConsulta As SUControls.ISUComboBox

    Public WithEvents lblAlertaEnvioCargos As SUControls.SULabel
    Public WithEvents cmdPlanilhaFolha As SUControls.ISUCommandButton

#End Region

#Region " Inicialização "

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Order matters here. The combos are filled before anything reads them, and the picture
    ''' columns are set up before the first grid refresh. CarregarHistoricoEnvios fills the lot
    ''' lists before their grids fetch rows. The Finally block restores the cursor even if a step
    ''' throws.
    ''' </summary>
    Public Sub Form_Load()
        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            ajustaPropriedadesPadrao(Form)
            MaximizaForm(Form)
            ' Starts as True so the first CheckTodos click applies to all events.
            clickDeveSerExecutado = True

            ' LimparConsulta runs while the UG query combo is still empty, so it sets ListIndex to
            ' -1. CarregarUnidadesGestoras then selects the combo's first code.
            LimparConsulta()
            CarregarFiltros()
            ' Sets up the picture columns. In gridEventos, column 1 shows checkboxes, column 2 the
            ' situation and columns 10 and 11 a file icon. The lot grids get file icons in the
            ' columns their ClickOnPoint handlers open, and gridProcessados column 1 shows the lot
            ' situation.
            GerarCampoGridComCheckBox()
            GerarCampoImagem(gridEventos, 2)
            GerarCampoArquivo(gridEventos, 10)
            GerarCampoArquivo(gridEventos, 11)
            GerarCampoArquivo(gridAguardandoProcessamento, 1)
            GerarCampoImagem(gridProcessados, 1)
            GerarCampoArquivo(gridProcessados, 2)
            GerarCampoArquivo(gridProcessados, 3)
            AtualizarTotalizador()
            AtualizarGrid()
            CarregarHistoricoEnvios()

            ' These four actions are still dispatched by sbbButtonBar_OutrosEventos, but their
            ' buttons are hidden from the user at load.
            sbbButtonBar.Buttons("Marcar como processado com sucesso").Visible = False
            sbbButtonBar.Buttons("Marcar como processado com erro").Visible = False
            sbbButtonBar.Buttons("Marcar como pronto para envio").Visible = False
            sbbButtonBar.Buttons("Excluir").Visible = False

        Finally
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Enviar is enabled only when all of these hold: at least one checked event is not processed
    ''' with success, no checked event is processed with success, no checked event has a future date
    ''' while its type forbids early sending, and the cargo alert is off. Example: checking one
    ''' pending event plus one AtualizacaoDoCargoOuFuncao event gives 2 selected, so alerta is True,
    ''' Enviar is disabled and lblAlertaEnvioCargos appears.
    ''' </summary>
    Private Sub ControlarEstadoBotoes()

        ' Criticar needs only one checked event that is not yet processed with success.
        Dim adaptacoesHabilitado As Boolean = controladorEventos.Eventos.Where(Function(evt) evt.Checked AndAlso evt.SituacaoUId <> Situacao.ProcessadoComSucesso).Any()
        Dim eventoComCriticas = controladorEventos.Eventos.Exists(New Predicate(Of Evento)(
            Function(evt) evt.Checked AndAlso Evento.ObterAtributoDoEvento(Of TipoEventoAttribute)(evt).PermitirEnviarAntesDaDataDoEvento = False _
                AndAlso evt.Data.Date > Now.Date))
        ' A cargo or function update must be sent alone. The alert fires when one is checked and
        ' more than one event is selected in total.
        Dim alerta = controladorEventos.Eventos.Exists(New Predicate(Of Evento)(
            Function(evt) evt.Checked AndAlso Evento.ObterAtributoDoEvento(Of TipoEventoAttribute)(evt).TipoEvento = TipoEvento.AtualizacaoDoCargoOuFuncao)) _
            AndAlso controladorEventos.TotalEventosSelecionados > 1
        ' The payroll spreadsheet button appears when any checked event is of type
        ' FolhaDePagamento.
        Dim botaoExibirPlanilha As Boolean = controladorEventos.Eventos.Exists(New Predicate(Of Evento)(
            Function(evt) evt.Checked AndAlso Evento.ObterAtributoDoEvento(Of TipoEventoAttribute)(evt).TipoEvento = TipoEvento.FolhaDePagamento))
        Dim enviarHabilitadoBotaoEnviar As Boolean = adaptacoesHabilitado AndAlso (Not eventoComCriticas) _
            AndAlso Not controladorEventos.Eventos.Exists(Function(evt) evt.Checked AndAlso evt.SituacaoUId = Situacao.ProcessadoComSucesso) AndAlso Not alerta

        Me.cmdPlanilhaFolha.Visible = botaoExibirPlanilha

        Me.sbbButtonBar.Buttons("Enviar").Enabled = enviarHabilitadoBotaoEnviar
        Me.sbbButtonBar.Buttons("Criticar").Enabled = adaptacoesHabilitado
        Me.lblAlertaEnvioCargos.Visible = alerta

    End Sub

    ''' <summary>
    ''' Reloads lots from the controller and splits them between the two history grids. Each list is
    ''' reassigned before its grid's Rows is set, because the Fetch handlers index these lists at
    ''' Row - 1. A row count larger than the list would go out of range.
    ''' </summary>
    Private Sub CarregarHistoricoEnvios()

        lotesAguardandoProcessamento.Clear()
        lotesProcessados.Clear()

        controladorEventos.CarregarLotes()

        gridAguardandoProcessamento.Clear()
        lotesAguardandoProcessamento = controladorEventos.Lotes.Where(Function(lt) lt.SituacaoUId = Situacao.AguardandoProcessamento).OrderByDescending(Function(lt) lt.Data).ToList()
        gridAguardandoProcessamento.Rows = lotesAguardandoProcessamento.Count
        gridAguardandoProcessamento.Refresh(0)
        If lotesAguardandoProcessamento.Count > 0 Then
            gridAguardandoProcessamento.RowIndex = 1
        End If

        gridProcessados.Clear()
        ' Lots in any other situation appear in neither grid.
        lotesProcessados = controladorEventos.Lotes.Where(Function(lt) (lt.SituacaoUId = Situacao.ProcessadoComErro OrElse lt.SituacaoUId = Situacao.ProcessadoComSucesso)).OrderByDescending(Function(lt) lt.Data).ToList()
        gridProcessados.Rows = lotesProcessados.Count
        gridProcessados.RowIndex = If(gridProcessados.Rows > 0, 1, 0)
        gridProcessados.Refresh(0)

        ' Atualizar fetches returns from the TCE, so it is enabled only while some lot still
        ' awaits processing.
        sbbButtonBar.Buttons("Atualizar").Enabled = lotesAguardandoProcessamento.Any()

    End Sub

    ''' <summary>
    ''' The date filter starts at today in dd/mm/yyyy form. SbbButtonBar_Limpa restores the same
    ''' default.
    ''' </summary>
    Private Sub CarregarFiltros()
        CarregarSituacao()
        CarregarTiposEventos()
        CarregarUnidadesGestoras()
        mskDtDe.Text = VBLibrary.VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
    End Sub

    ''' <summary>
    ''' cboUG gets a leading Todas entry, and Filtrar passes its text to the controller unchanged.
    ''' cboUGConsulta gets codes only, because ConsultarTce converts its text to an integer.
    ''' </summary>
    Private Sub CarregarUnidadesGestoras()

        Dim unidadesGestoras As List(Of UnidadeGestora) = New UnidadeGestoraDao(glbDatabaseEmpresaODBC).Carregar()

        cboUG.AddItem("Todas", -1)

        For Each itemUnidadeGestora In unidadesGestoras
            cboUG.AddItem(itemUnidadeGestora.Codigo, -1)
            cboUGConsulta.AddItem(itemUnidadeGestora.Codigo, -1)
        Next

        ' The query combo is selected only when at least one code exists, so it stays unselected
        ' when the table is empty.
        cboUG.ListIndex = 0
        If unidadesGestoras.Count > 0 Then
            cboUGConsulta.ListIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Fills CboSituacao with each situation's description in enum order and stores the enum value
    ''' in ItemData, where Filtrar reads it back. index counts only the items actually added, so the
    ''' combo positions stay contiguous after a skipped value.
    ''' </summary>
    Private Sub CarregarSituacao()

        Dim index As Integer = 0
        For Each valorSituacao As Object In [Enum].GetValues(GetType(Situacao))
            ' // Criando uma exceção;
            If CInt(valorSituacao) = 4 Then
                Continue For
            End If
            CboSituacao.AddItem(CType(valorSituacao, Situacao).GetDescription(), index)
            CboSituacao.ItemData(index) = CType(valorSituacao, Situacao)
            index = index + 1
        Next

        CboSituacao.ListIndex = 0

    End Sub

    ''' <summary>
    ''' Ctrl+F moves focus to the search box. F3 jumps to the next match, the same as the search box
    ''' button.
    ''' </summary>
    Friend Sub FormKeyDown(ByRef keyCode As Short, ByRef shift As Short)
        If keyCode = vbKeyF AndAlso My.Computer.Keyboard.CtrlKeyDown Then
            supVoltaCampo(edtLocalizar)
        ElseIf keyCode = vbKeyF3 Then
            LocalizarProximo()
        End If
    End Sub

    ''' <summary>
    ''' Validates a query date or time field when it loses focus, but only if the framework's field
    ''' check passes and the field is filled. On failure it shows a message and returns focus to the
    ''' same field. Times are split on the colon; an hour part above 24 or a minute part above 59 is
    ''' rejected.
    ''' </summary>
    Friend Sub Consulta_Leave(ByVal sender As Object)

        If supValidaCampo(sender) AndAlso supCampoPreenchido(sender) Then

            Dim consulta As ISUMask = DirectCast(sender, ISUMask)

            If consulta.DataType = SUMaskDataType.suTypeDateTime Then

                If Not CDate(consulta.Text).IsValid() Then
                    supMsgBox("Data inválida.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
                    supVoltaCampo(sender)
                End If

            ElseIf consulta.DataType = SUMaskDataType.suTypeTime Then
                If (Integer.Parse(consulta.FormattedText.Split(":")(0)) > 24 OrElse Integer.Parse(consulta.FormattedText.Split(":")(1)) > 59) Then
                    supMsgBox("Hora inválida.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
                    supVoltaCampo(sender)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' True only for Home, End, the arrow keys, Page Up and Page Down. The query result box uses it
    ''' to drop every other key, so its text cannot be edited.
    ''' </summary>
    Private Function AceitarTecla(ByVal keyAscii As Short) As Boolean

        Return keyAscii = vbKeyHome Or keyAscii = vbKeyEnd Or keyAscii = vbKeyDown Or keyAscii = vbKeyLeft Or keyAscii = vbKeyRight Or _
            keyAscii = vbKeyUp Or keyAscii = vbKeyPageUp Or keyAscii = vbKeyPageDown

    End Function

    ''' <summary>
    ''' Ctrl+C and Ctrl+A are handled before the key check. C and A are not navigation keys, so the
    ''' key is then cleared to 0. The copy or select-all still happens, but no character reaches the
    ''' box.
    ''' </summary>
    Public Sub ConsultaTce_KeyPress(ByRef keyAscii As Short)

        If My.Computer.Keyboard.CtrlKeyDown Then
            ControlarPressionamentoControl(keyAscii)
        End If

        If Not AceitarTecla(keyAscii) Then
            keyAscii = 0
        End If
    End Sub

    ''' <summary>
    ''' Applies the same rule on KeyDown, so a key is cleared in both events unless it is a
    ''' navigation key.
    ''' </summary>
    Public Sub ConsultaTce_KeyDown(ByRef keyCode As Short, ByRef shift As Short)

        If My.Computer.Keyboard.CtrlKeyDown Then
            ControlarPressionamentoControl(keyCode)
        End If

        If Not AceitarTecla(keyCode) Then
            keyCode = 0
        End If
    End Sub

    ''' <summary>
    ''' Only C and A have actions. Any other Ctrl combination is ignored here and then dropped by
    ''' AceitarTecla.
    ''' </summary>
    Private Sub ControlarPressionamentoControl(ByVal key As Short)

        If key = vbKeyC Then
            CopiarParaAreaDeTransferencia()

        ElseIf key = vbKeyA Then
            SelecionarTudo()
        End If
    End Sub

    ''' <summary>
    ''' Copies only the selected text of the query box, reached through the TextBox inside SUMask.
    ''' </summary>
    Private Sub CopiarParaAreaDeTransferencia()

        Dim texto As String = DirectCast(Me.mskConsultaTce, SUControls.SUMask).TextBox.SelectedText

        Clipboard.SetText(texto)
    End Sub

    Private Sub SelecionarTudo()
        DirectCast(Me.mskConsultaTce, SUControls.SUMask).TextBox.SelectAll()
    End Sub


    ''' <summary>
    ''' Builds start and end moments from the date masks and their HH:mm time masks, with seconds
    ''' set to zero. It then asks the controller for the TCE data of the chosen UG. Example: the
    ''' LimparConsulta defaults, today at 00:00 through today at 23:59, request that whole day.
    ''' </summary>
    Friend Sub ConsultarTce()

        Using jp As clsJanelaProgresso = New clsJanelaProgresso()

            jp.Show(Form, "Consulta de informações no TCE", "Consultando informações no TCE. Aguarde...", False, frmWaitProgressType.tProgInfinita, String.Empty, String.Empty, 0, 0, frmWaitProgressImage.piSC, False)

            Try
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                Dim horaHmInicio As List(Of String) = mskHoraInicioConsulta.FormattedText.Split(":").ToList()
                Dim dataInicio As DateTime = CDate(Me.mskDtInicioConsulta.Text)
                Dim inicio As DateTime = New DateTime(dataInicio.Year, dataInicio.Month, dataInicio.Day, CInt(horaHmInicio(0)), CInt(horaHmInicio(1)), 0)
                Dim horaHmFim As List(Of String) = mskHoraFimConsulta.FormattedText.Split(":").ToList()
                Dim dataFim As DateTime = CDate(Me.mskDtFimConsulta.Text)
                Dim fim As DateTime = New DateTime(dataFim.Year, dataFim.Month, dataFim.Day, CInt(horaHmFim(0)), CInt(horaHmFim(1)), 0)
                Dim ug As Integer = CInt(Me.cboUGConsulta.Text)
                Dim json As String = controladorEventos.ConsultarTce(inicio, fim, ug)

                ' A JSON reply is reparsed and reindented for reading. If parsing throws, the raw
                ' text is shown instead. A null or blank reply clears the box.
                If Not String.IsNullOrWhiteSpace(json) Then

                    Dim objeto As Object

                    Try
                        objeto = JsonConvert.DeserializeObject(json)
                        Me.mskConsultaTce.Text = JsonConvert.SerializeObject(objeto, Formatting.Indented)

                    Catch
                        Me.mskConsultaTce.Text = json
                    End Try

                Else
                    mskConsultaTce.Clear()
                End If

            Catch ex As Exception

                ' Resets the cursor before the message box, so the hourglass does not stay up
                ' while the user reads it. Finally resets it again and closes the progress window
                ' in every case.
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                supMsgBox($"Ocorreu um erro ao consultar as informações no TCE.{vbCrLf}Erro: {ex.Message}", MsgBoxStyle.OkOnly, "")

            Finally
                jp.Close()
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Every edit recomputes the matches from scratch and moves the grid to the first one. Matching
    ''' is a pt-BR substring search that ignores case and diacritics, and blank descriptions never
    ''' match. Example: matches at list positions 3 and 7 put the grid on row 4 and show 1 / 2. A
    ''' blank box resets the whole search through LimparPesquisa.
    ''' </summary>
    Public Sub edtLocalizar_Change()

        If String.IsNullOrWhiteSpace(edtLocalizar.Text) Then

            LimparPesquisa()

        ElseIf controladorEventos.Eventos.Any() Then

            ' IndexOf returns the event's zero-based position in the same list; the grid row is
            ' that position plus one.
            indicesEventosLocalizados =
                (From e In controladorEventos.Eventos
                 Where Not String.IsNullOrWhiteSpace(Trim(e.Descricao)) _
                 AndAlso culturaPtBr.CompareInfo.IndexOf(e.Descricao, edtLocalizar.Text,
                            CompareOptions.IgnoreNonSpace Or CompareOptions.IgnoreCase) >= 0
                 Select controladorEventos.Eventos.IndexOf(e)).ToList()

            If indicesEventosLocalizados.Count > 0 Then
                gridEventos.RowIndex = indicesEventosLocalizados(0) + 1
                lblLocalizarResultado.Text = $"1 / {indicesEventosLocalizados.Count}"
            Else
                lblLocalizarResultado.Text = "0 / 0"
            End If
        End If

    End Sub

    Public Sub edtLocalizar_ButtonClick()
        LocalizarProximo()
    End Sub

    ''' <summary>
    ''' Moves to the first match whose row lies after the current grid row, and wraps to the first
    ''' match when none does. Example: with matches {3, 7} and the grid on row 4, it goes to row 8
    ''' and shows 2 / 2. Pressing again finds nothing after row 8, so FirstOrDefault yields 0 and
    ''' the search wraps to row 4, showing 1 / 2.
    ''' </summary>
    Private Sub LocalizarProximo()

        If Not controladorEventos.Eventos.Any() OrElse Not indicesEventosLocalizados.Any() Then
            Return
        End If

        Dim indiceSelecionado As Integer = 0
        ' FirstOrDefault yields 0 when no later match exists. Position 0 is also the first list
        ' item, and both cases land on the first match.
        Dim indice As Integer = (From x In indicesEventosLocalizados Where x + 1 > gridEventos.RowIndex).FirstOrDefault()

        If indice = 0 Then
            indice = indicesEventosLocalizados(0)
        End If

        indiceSelecionado = indice + 1

        lblLocalizarResultado.Text = $"{indicesEventosLocalizados.IndexOf(indice) + 1} / {indicesEventosLocalizados.Count}"

        gridEventos.RowIndex = indiceSelecionado
    End Sub

    Private Sub CarregarTiposEventos()

        Dim tiposEventos As List(Of TipoEventoItemDescricao) = [Enum].GetValues(GetType(TipoEvento)).OfType(Of TipoEvento).OrderBy(Function(o) o.GetDescription()).Select(Function(v) New TipoEventoItemDescricao With {.TipoEvento = v, .Descricao = v.GetDescription()}).ToList()

        Dim index As Integer = 0

        For Each itemTipoEvento As TipoEventoItemDescricao In tiposEventos

            If itemTipoEvento.TipoEvento = TipoEvento.NaoImplementado Then
                Continue For
            End If

            Dim descricao As String = itemTipoEvento.Descricao

            Me.cboEvento.AddItem(descricao, index)
            Me.cboEvento.ItemData(index) = itemTipoEvento.TipoEvento

            If itemTipoEvento.TipoEvento = TipoEvento.Todos Then
                indiceTipoEventoTodos = index
            End If

            index = index + 1
        Next

        Me.cboEvento.ListIndex = indiceTipoEventoTodos
    End Sub

    ''' <summary>
    ''' Reloads events from the controller using the selected type, situation, UG text and start
    ''' date. It then selects the first row, unchecks CheckTodos, and refreshes the totals and the
    ''' Cancelar button. The search is cleared first because its stored positions refer to the old
    ''' list.
    ''' </summary>
    Public Sub Filtrar()

        Try

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            LimparPesquisa()
            InstanciaProgressoCria("Aguarde...", 1, False, "Carregando eventos com base no filtro informado", "", "", "", False)

            Dim tipoEventoFiltro As TipoEvento = CType(Me.cboEvento.ItemData(Me.cboEvento.ListIndex), TipoEvento)
            Dim situacaoFiltro As Situacao = CType(Me.CboSituacao.ItemData(Me.CboSituacao.ListIndex), Situacao)
            ' When the date mask is blank, data keeps the default DateTime value and is passed on
            ' as it is.
            Dim data As DateTime
            If Not String.IsNullOrWhiteSpace(Me.mskDtDe.Text) Then
                data = CType(Me.mskDtDe.FormattedText, DateTime).Date
            End If
            controladorEventos.CarregarEventos(tipoEventoFiltro, data, situacaoFiltro, Me.cboUG.Text)

            ' True forces row 1, because the previous row position belonged to the old list.
            AtualizarGrid(True)
            CheckTodos.Checked = False
            AtualizarTotalizador()
            HabilitarDesabilitarCancelamentoEventoAutomatico()

        Finally
            InstanciaProgressoDestroi()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Copies each counter from the controller into its label. Call it after any load or
    ''' validation, because the labels do not follow the list by themselves.
    ''' </summary>
    Private Sub AtualizarTotalizador()
        lblQuantidadeEventos.Text = $"Quantidade de Eventos: {controladorEventos.TotalEventos}"
        lblEventosPendentes.Text = $"Eventos Pendentes: {controladorEventos.TotalEventosPendentes}"
        lblEventosProntosParaEnvio.Text = $"Eventos Prontos para Envio: {controladorEventos.TotalEventosProntosParaEnvio}"
        lblEventosComCriticas.Text = $"Eventos com Críticas: {controladorEventos.TotalEventosComCriticas}"
        lvlEventosComErro.Text = $"Eventos Processados com Erro: {controladorEventos.TotalEventosProcessadosComErro}"
        lblProcessadosComSucesso.Text = $"Eventos Processados com Sucesso: {controladorEventos.TotalEventosProcessadosComSucesso}"
        AtualizarQuantidadeEventosSelecionados()
    End Sub

    Private Sub AtualizarQuantidadeEventosSelecionados()
        lblEventosSelecionados.Text = $"Selecionados: {controladorEventos.TotalEventosSelecionados}"
    End Sub

    ''' <summary>
    ''' Widens the description column to fill the grid's free width, on desktop only. It returns
    ''' False without changes when the grid has no width or the columns already exceed it. Example:
    ''' width 10000 and other columns 6000 with a short list give (10000 - 6000 - 100) / 90 = 43.3,
    ''' stored as 43. When the event count times GridLineHeight exceeds the width, 355 is subtracted
    ''' instead of 100.
    ''' </summary>
    Public Function AjustarColunaDescricaoGrid(grid As SUGrid, descricaoColumnIndex As Integer) As Boolean

        ' // Devido aos grids estarem posicionados "fora" da tela, está gerando problemas.
        ' // Pois bem, criei uma exceção para ajustar a coluna se for aplicação desktop.

        If Not supAmbienteDesktop() Then
            ' // CUIDADO: NÃO ALTERAR ESTE RETURN PARA Exit Function.
            ' // PRECISAMOS RETORNAR FALSE PARA INSTRUIR O USUÁRIO A CHAMAR A FUNÇÃO REFEFRENTE AO AMBIENTE WEB.
            Return False
        End If

        If grid.Width = 0 Then
            ' // Não ajustar se o grid estiver invisivel.
            Return False
        End If

        Dim columnWidthDescricao As Integer = 0
        Dim columnWidthRestante As Integer = 0

        ' Columns are 1-based. The loop sums VirtualWidth for every column except the description
        ' column, which is kept separately for the overflow check.
        For cont As Integer = 1 To grid.Columns
            If cont = descricaoColumnIndex Then
                columnWidthDescricao = CInt(grid.Column(CShort(cont)).VirtualWidth)
            Else
                columnWidthRestante += CInt(grid.Column(CShort(cont)).VirtualWidth)
            End If
        Next
        If grid.Width < columnWidthRestante + columnWidthDescricao Then
            Return False
        End If

        Dim scrollbarWidth = 100
        If controladorEventos.Eventos.Count * GridLineHeight > grid.Width Then
            scrollbarWidth = 355
        End If

        ' Math.Abs keeps the width positive when the allowance is larger than the free space.
        Dim virtualWidthDescricao As Single = Math.Abs(grid.Width - columnWidthRestante - scrollbarWidth) / 90

        grid.Column(CShort(descricaoColumnIndex)).Width = CInt(virtualWidthDescricao)
        grid.Refresh(0)

        Return True
    End Function

    Public Sub SbbButtonBar_Limpa()
        Try

            controladorEventos.Eventos.Clear()
            CheckTodos.Checked = False
            CboSituacao.ListIndex = 0
            cboEvento.ListIndex = indiceTipoEventoTodos
            cboUG.ListIndex = 0
            LimparConsulta()
            LimparPesquisa()
            mskDtDe.Text = VBLibrary.VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)

            supVoltaCampo(cboEvento)

            suTabEventos.Tab = 0
            AtualizarGrid()
            ControlarEstadoBotoes()
            HabilitarDesabilitarCancelamentoEventoAutomatico()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The default query range is the whole current day, from 00:00 to 23:59. The UG is the first
    ''' code, or none while the combo is empty.
    ''' </summary>
    Private Sub LimparConsulta()
        mskDtInicioConsulta.Text = DateTime.Now.ToString("dd/MM/yyyy")
        mskHoraInicioConsulta.Text = "00:00"
        mskDtFimConsulta.Text = DateTime.Now.ToString("dd/MM/yyyy")
        mskHoraFimConsulta.Text = "23:59"
        If cboUGConsulta.ListCount > 0 Then
            cboUGConsulta.ListIndex = 0
        Else
            cboUGConsulta.ListIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Clears the search text, the stored match positions and the counter label together, so
    ''' LocalizarProximo finds no matches until the next search.
    ''' </summary>
    Private Sub LimparPesquisa()
        edtLocalizar.Clear()
        indicesEventosLocalizados.Clear()
        lblLocalizarResultado.Text = "0 / 0"
    End Sub

    ''' <summary>
    ''' Resizes gridEventos to the event count and keeps the current row. It selects row 1 instead
    ''' when setarRowIndexPara1 is True, or when no row is selected but rows exist. It then refits
    ''' column 7, which gridEventos_Fetch fills with the description, and recomputes the button
    ''' states.
    ''' </summary>
    Private Sub AtualizarGrid(Optional setarRowIndexPara1 As Boolean = False)
        Dim rowAtual As Integer = gridEventos.RowIndex
        Dim totalLinhasGrid = gridEventos.Rows
        gridEventos.Rows = controladorEventos.Eventos.Count
        If setarRowIndexPara1 Then
            rowAtual = 1
        ElseIf rowAtual = 0 And gridEventos.Rows > 0 Then
            rowAtual = 1
        End If
        gridEventos.RowIndex = rowAtual

        AjustarColunaDescricaoGrid(gridEventos, 7)

        ControlarEstadoBotoes()
        HabilitarDesabilitarCancelamentoEventoAutomatico()
    End Sub

    ''' <summary>
    ''' Dispatches button bar clicks by caption. Captions must match exactly the ones used in
    ''' Form_Load and in the state methods; an unmatched caption is ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        If parEvento = "Enviar" Then
            Enviar()

        ElseIf parEvento = "Criticar" Then
            Criticar()

        ElseIf parEvento = "Atualizar" Then
            ObterRetornos()

        ElseIf parEvento = "Cancelar" Then
            CancelarEventoAutomatico()

        ElseIf parEvento = "Marcar como processado com sucesso" Then
            MarcarComoProcessadoComSucesso()

        ElseIf parEvento = "Marcar como processado com erro" Then
            MarcarComoProcessadoComErro()

        ElseIf parEvento = "Marcar como pronto para envio" Then
            MarcarComoProntoParaEnvio()

        ElseIf parEvento = "Excluir" Then
            Excluir()
        End If

    End Sub

    Private Sub MarcarComoProcessadoComSucesso()
    End Sub

    Private Sub MarcarComoProcessadoComErro()

    End Sub

    Private Sub MarcarComoProntoParaEnvio()

    End Sub

    Private Sub Excluir()

    End Sub

    ''' <summary>
    ''' Acts on the event in the current gridEventos row; the Cancelar button appears only for
    ''' qualifying events. The question defaults to No. After
    ''' EventosController.CancelarEventoAutomatico returns, Filtrar reloads the list with the
    ''' current filters so the changes show.
    ''' </summary>
    Private Sub CancelarEventoAutomatico()
        Dim eventoAtual As Evento = controladorEventos.Eventos(gridEventos.RowIndex - 1)
        If (supFMsgBox($"Confirma o cancelamento do evento automático {eventoAtual.TipoEventoUId.GetDescription()}?" + vbNewLine + vbNewLine +
                "Este procedimento irá gerar um cancelamento para o TCE e um novo evento do mesmo tipo." + vbNewLine + vbNewLine +
                "Deseja Continuar?", vbYesNo + vbQuestion + vbDefaultButton2, 0) = vbNo) Then
            Exit Sub
        End If
        EventosController.CancelarEventoAutomatico(eventoAtual)
        supMsgBox("Cancelamento gerado com sucesso.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "")
        Filtrar()
    End Sub

#End Region

#Region " Grid "

    ''' <summary>
    ''' Colours gridEventos cells. Every cell of an event that has a cancellation gets dark red
    ''' text. Otherwise, column 8 (the date) turns yellow with black text when the event's type
    ''' forbids early sending and its date is after today; this is the same case that disables
    ''' Enviar. An empty list, or a row past its end, keeps the default colours.
    ''' </summary>
    Friend Sub gridEventos_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal NotUsed As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)

        If controladorEventos.Eventos.Count = 0 OrElse Row > controladorEventos.Eventos.Count Then
            Return
        End If

        Dim eventoAtual As Evento = controladorEventos.Eventos(Row - 1)

        If eventoAtual.ExisteCancelamento Then
            FgColor = VBLibrary.VB6Support.ToOleColor6(Color.DarkRed)

        ElseIf (Col = 8) AndAlso
            (Not Evento.ObterAtributoDaClasseDoEvento(Of TipoEventoAttribute)(eventoAtual.GetType()).PermitirEnviarAntesDaDataDoEvento) Then

            If eventoAtual.Data.Date > Now.Date Then
                BgColor = VBLibrary.VB6Support.ToOleColor6(Color.Yellow)
                FgColor = VBLibrary.VB6Support.ToOleColor6(Color.Black)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Supplies each gridEventos cell from the event at Row - 1. Column 1 gives True or False for
    ''' the checkbox pictures, and column 2 gives the situation's integer for the situation picture.
    ''' Columns 10 and 11 give 1 to show a file icon, or an empty string. There is no send file for
    ''' EventoNaoImplementado, and no return file when JsonRetorno is N in either case.
    ''' </summary>
    Public Sub gridEventos_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles gridEventos.Fetch

        If controladorEventos.Eventos.Count = 0 OrElse Row > controladorEventos.Eventos.Count Then
            Return
        End If

        Dim eventoAtual As Evento = controladorEventos.Eventos(Row - 1)

        Select Case Col

            Case 1
                Value = eventoAtual.Checked.ToString()

            Case 2
                Value = CType(eventoAtual.SituacaoUId, Integer).ToString()

            Case 3
                Value = ObterDescricaoSituacaoEvento(eventoAtual)

            Case 4
                Value = eventoAtual.TipoEventoUId.GetDescription()

            Case 5
                Value = eventoAtual.UnidadeGestora

            Case 6
                ' An event that carries a UIdCancelar is a cancellation, so it shows that word
                ' instead of its operation name.
                Value = If(eventoAtual.UIdCancelar <> System.Guid.Empty, "Cancelamento", eventoAtual.NomeOperacao)

            Case 7
                Value = eventoAtual.Descricao

            Case 8
                Value = eventoAtual.Data.ToString("dd/MM/yyyy HH:mm:ss")

            Case 9
                Value = If(eventoAtual.DataLimite = Nothing OrElse eventoAtual.DataLimite = Nothing, String.Empty, eventoAtual.DataLimite.ToString("dd/MM/yyyy"))

            Case 10
                Value = CStr(If(eventoAtual.GetType() = GetType(EventoNaoImplementado), "", 1))

            Case 11
                Value = CStr(If(String.Equals(eventoAtual.JsonRetorno, "N", StringComparison.InvariantCultureIgnoreCase), "", 1))

        End Select

    End Sub

    ''' <summary>
    ''' For a cancelled event, the text follows the situation of its cancellation rather than its
    ''' own. Both ProntoParaEnvio variants read as awaiting the cancellation's sending. Any unlisted
    ''' cancellation situation falls back to the event's own description.
    ''' </summary>
    Private Function ObterDescricaoSituacaoEvento(ByVal eventoAtual As Evento) As String

        Dim resultado As String

        If Not eventoAtual.ExisteCancelamento() Then
            resultado = eventoAtual.SituacaoUId.GetDescription()
        Else
            Select Case eventoAtual.SituacaoEventoCancelamento()
                Case Situacao.ProntoParaEnvio,
                    Situacao.ProntoParaEnvioSemCriticas
                    resultado = "Aguardando envio de cancelamento"
                Case Situacao.ProcessadoComSucesso
                    resultado = "Cancelado"
                Case Situacao.ProcessadoComErro
                    resultado = "Cancelamento processado com erro"
                Case Situacao.ComCriticas
                    resultado = "Cancelamento com críticas"
                Case Situacao.AguardandoProcessamento
                    resultado = "Aguardando processamento de cancelamento"
                Case Else
                    resultado = eventoAtual.SituacaoUId.GetDescription()
            End Select
        End If

        Return resultado
    End Function

    ''' <summary>
    ''' Column 1 always returns 1, so every row shows the file icon set by GerarCampoArquivo. The
    ''' other columns come from the lot at Row - 1, which relies on Rows equalling the list count.
    ''' </summary>
    Private Sub gridAguardandoProcessamento_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles gridAguardandoProcessamento.Fetch

        Dim indice As Integer = Row - 1

        Dim loteAtual As Lote = lotesAguardandoProcessamento(Row - 1)

        Select Case Col
            Case 1
                Value = CStr(1)

            Case 2
                Value = loteAtual.Data.ToString("dd/MM/yyyy HH:mm:ss")

            Case 3
                Value = loteAtual.UnidadeGestora

            Case 4
                Value = loteAtual.TipoEventoUId.GetDescription()

            Case 5
                Value = loteAtual.NomeUsuario

        End Select

    End Sub

    ''' <summary>
    ''' Column 1 returns the lot situation's integer for the situation pictures. Columns 2 and 3
    ''' always return 1, showing the sent and returned file icons that gridProcessados_ClickOnPoint
    ''' opens.
    ''' </summary>
    Private Sub gridProcessados_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles gridProcessados.Fetch

        Dim indice As Integer = Row - 1

        Dim loteAtual As Lote = lotesProcessados(Row - 1)

        Select Case Col

            Case 1
                Value = CType(loteAtual.SituacaoUId, Integer).ToString()

            Case 2, 3
                Value = CStr(1)

            Case 4
                Value = loteAtual.Data.ToString("dd/MM/yyyy HH:mm:ss")

            Case 5
                Value = loteAtual.UnidadeGestora

            Case 6
                Value = loteAtual.TipoEventoUId.GetDescription()

            Case 7
                Value = loteAtual.SituacaoUId.GetDescription()

            Case 8
                Value = loteAtual.NomeUsuario

        End Select
    End Sub

    ''' <summary>
    ''' Lists the events of loteSelecionado. InformarLoteSelecionado sets Rows to that lot's event
    ''' count, so Row - 1 stays in range.
    ''' </summary>
    Public Sub gridEventosLote_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles gridEventosLote.Fetch

        If loteSelecionado Is Nothing Then
            Return
        End If

        Dim indice As Integer = Row - 1

        Dim eventoAtual As Evento = loteSelecionado.Eventos(Row - 1)

        Select Case Col

            Case 1
                Value = eventoAtual.Data.ToString("dd/MM/yyyy HH:mm:ss")

            Case 2
                Value = eventoAtual.NomeOperacao

            Case 3
                Value = eventoAtual.Descricao

        End Select

    End Sub

    ''' <summary>
    ''' Header clicks (row 0) are ignored. The lot is loaded and selected before RowIndex is set, so
    ''' loteSelecionado is already the clicked lot when a column 1 click opens its sent JSON.
    ''' </summary>
    Private Sub gridAguardandoProcessamento_ClickOnPoint(Row As Integer, Col As Short, Button As Short, ByRef Cancel As Boolean) Handles gridAguardandoProcessamento.ClickOnPoint

        If Row = 0 Then
            Return
        End If

        ListarEventoDoLote(gridAguardandoProcessamento, lotesAguardandoProcessamento, Row)
        gridAguardandoProcessamento.RowIndex = Row

        If (Col = 1) Then
            FenreTecForms.frmArquivoJson.Show($"Arquivo enviado - Lote: {loteSelecionado.TipoEventoUId.GetDescription()} - {loteSelecionado.Data:dd/MM/yyyy HH:mm:ss}", loteSelecionado.ObterJSon(True))
        End If
    End Sub

    ''' <summary>
    ''' Same flow for processed lots. Column 2 opens the JSON that was sent and column 3 the one
    ''' returned, chosen by the flag passed to ObterJSon.
    ''' </summary>
    Private Sub gridProcessados_ClickOnPoint(Row As Integer, Col As Short, Button As Short, ByRef Cancel As Boolean) Handles gridProcessados.ClickOnPoint

        If Row = 0 Then
            Return
        End If

        ListarEventoDoLote(gridProcessados, lotesProcessados, Row)
        gridProcessados.RowIndex = Row

        If (Col = 2) Then
            FenreTecForms.frmArquivoJson.Show($"Arquivo enviado - Lote: {loteSelecionado.TipoEventoUId.GetDescription()} / Envio: {loteSelecionado.Data:dd/MM/yyyy HH:mm:ss}", loteSelecionado.ObterJSon(True))

        ElseIf (Col = 3) Then
            FenreTecForms.frmArquivoJson.Show($"Arquivo retornado - Lote: {loteSelecionado.TipoEventoUId.GetDescription()} / Envio: {loteSelecionado.Data:dd/MM/yyyy HH:mm:ss}", loteSelecionado.ObterJSon(False))
        End If
    End Sub

    ''' <summary>
    ''' Row 0 makes ListarEventoDoLote use the grid's current RowIndex, so moving rows by keyboard
    ''' also refreshes the lot detail grid.
    ''' </summary>
    Private Sub gridAguardandoProcessamento_RowChange() Handles gridAguardandoProcessamento.RowChange
        ListarEventoDoLote(gridAguardandoProcessamento, lotesAguardandoProcessamento, 0)
    End Sub

    Private Sub gridProcessados_RowChange() Handles gridProcessados.RowChange
        ListarEventoDoLote(gridProcessados, lotesProcessados, 0)
    End Sub

    ''' <summary>
    ''' Shows Cancelar only for the event in the current row, and only when all of these hold: its
    ''' type is automatic, it was already sent and processed with success, its operation is not E,
    ''' it is not itself a cancellation, and EventoDao finds no cancellation for it. AndAlso stops
    ''' at the first false condition, so the EventoDao lookup runs only when all the others hold. An
    ''' empty list or an out-of-range row hides the button.
    ''' </summary>
    Private Sub HabilitarDesabilitarCancelamentoEventoAutomatico()

        If gridEventos.RowIndex = 0 OrElse controladorEventos.Eventos.Count() = 0 OrElse gridEventos.RowIndex > controladorEventos.Eventos.Count Then
            sbbButtonBar.Buttons.Item("Cancelar").Visible = False
            Return
        End If

        Dim eventoAtual As Evento = controladorEventos.Eventos(gridEventos.RowIndex - 1)

        If eventoAtual Is Nothing Then
            sbbButtonBar.Buttons.Item("Cancelar").Visible = False
            Return
        End If

        Dim eventoAutomatico As Boolean = Evento.ObterAtributoDoEvento(Of TipoEventoAttribute)(eventoAtual).EventoAutomatico
        Dim merenda As Boolean = eventoAutomatico AndAlso eventoAtual.JaEnviado AndAlso
            eventoAtual.SituacaoUId = Situacao.ProcessadoComSucesso AndAlso eventoAtual.Operacao <> "E" AndAlso
            eventoAtual.UIdCancelar = System.Guid.Empty AndAlso Not EventoDao.ExisteCancelamento(eventoAtual)

        sbbButtonBar.Buttons.Item("Cancelar").Visible = merenda
    End Sub

    Private Sub gridEventos_RowChange() Handles gridEventos.RowChange
        HabilitarDesabilitarCancelamentoEventoAutomatico()
    End Sub

    ''' <summary>
    ''' Finds the lot for a grid row, falling back to the grid's RowIndex when row is 0, and does
    ''' nothing when neither gives a row. The controller loads that lot's events before the detail
    ''' grid is resized for them.
    ''' </summary>
    Private Sub ListarEventoDoLote(grid As ISUGrid, listaLotes As List(Of Lote), row As Integer)

        If row = 0 Then
            row = grid.RowIndex
        End If

        If row = 0 Then
            Return
        End If

        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            Dim indice As Integer = row - 1
            Dim loteAtual As Lote = listaLotes(indice)
            controladorEventos.CarregarEventosDoLote(loteAtual)
            InformarLoteSelecionado(loteAtual)
        Finally
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Resets the detail grid only when a different lot object is chosen. Choosing the same object
    ''' again leaves its row count and position as they are.
    ''' </summary>
    Private Sub InformarLoteSelecionado(loteInformado As Lote)
        If loteInformado IsNot loteSelecionado Then
            loteSelecionado = loteInformado
            gridEventosLote.Clear()
            gridEventosLote.Rows = loteSelecionado.Eventos.Count
            gridEventosLote.RowIndex = If(gridEventosLote.Rows > 0, 1, 0)
        End If
    End Sub

    ''' <summary>
    ''' Makes a column a picture column with one file picture paired with data value 1, and 0 as the
    ''' default index. The Fetch handlers return 1 where a file is available.
    ''' </summary>
    Private Sub GerarCampoArquivo(grid As ISUGrid, coluna As Integer)
        grid.VListColumn = CShort(coluna)
        grid.VListStyle = 16
        grid.VListDefault = 0
        grid.VListPicture(1) = My.Resources.arquivo
        grid.VListData(0) = 0
        grid.VListData(1) = 1
    End Sub

    ''' <summary>
    ''' Pairs data values 1 through 6 with one picture each. A Fetch value equal to a situation's
    ''' integer from 1 to 6 shows the matching picture.
    ''' </summary>
    Private Sub GerarCampoImagem(grid As ISUGrid, idxColuna As Integer)
        grid.VListColumn = CShort(idxColuna)
        grid.VListStyle = 16
        grid.VListDefault = 1
        grid.VListPicture(1) = My.Resources._1_pronto
        grid.VListPicture(2) = My.Resources._2_pronto_sem_criticas
        grid.VListPicture(3) = My.Resources._3_criticas
        grid.VListPicture(4) = My.Resources._4_aguardando
        grid.VListPicture(5) = My.Resources._5_erro
        grid.VListPicture(6) = My.Resources._6_processado
        grid.VListData(1) = 1
        grid.VListData(2) = 2
        grid.VListData(3) = 3
        grid.VListData(4) = 4
        grid.VListData(5) = 5
        grid.VListData(6) = 6
    End Sub

    ''' <summary>
    ''' Column 1 of gridEventos maps the strings True and False to the checked and unchecked
    ''' pictures; gridEventos_Fetch produces them with Boolean.ToString. Editing is off, so checking
    ''' goes through gridEventos_ClickOnPoint and MarcarDesmarcarEvento.
    ''' </summary>
    Private Sub GerarCampoGridComCheckBox()
        gridEventos.VListColumn = 1
        gridEventos.VListStyle = 16
        gridEventos.VListDefault = 1
        gridEventos.VListData(1) = Boolean.FalseString
        gridEventos.VListData(2) = Boolean.TrueString
        gridEventos.VListPicture(1) = My.Resources.checkbox_0
        gridEventos.VListPicture(2) = My.Resources.checkbox_1
        gridEventos.Column(1).DataType = SUGridColumnDataType.CP_DTYPE_STRING
        gridEventos.Column(1).Editable = False
    End Sub

    ''' <summary>
    ''' Toggles one event, by default the one in the current row. Events that are processed with
    ''' success, awaiting processing, or not implemented cannot be checked. It then syncs
    ''' CheckTodos, redraws the grid, and recomputes the buttons and the selected count.
    ''' </summary>
    Public Sub MarcarDesmarcarEvento(Optional evento As Evento = Nothing)

        If evento Is Nothing AndAlso gridEventos.RowIndex <= 0 Then
            Exit Sub
        End If

        If evento Is Nothing Then
            evento = controladorEventos.Eventos(gridEventos.RowIndex - 1)
        End If

        If evento.SituacaoUId = Situacao.ProcessadoComSucesso OrElse evento.SituacaoUId = Situacao.AguardandoProcessamento OrElse evento.GetType() = GetType(EventoNaoImplementado) Then
            Exit Sub
        End If

        controladorEventos.SelecionarEvento(evento, Not evento.Checked)

        ' Set to False before CheckTodos.Checked changes, so CheckTodos_Click does not apply the
        ' new state to every event.
        clickDeveSerExecutado = False

        CheckTodos.Checked = TodosCheckSelecionados()

        gridEventos.Refresh(0)
        ControlarEstadoBotoes()
        AtualizarQuantidadeEventosSelecionados()

    End Sub

    ''' <summary>
    ''' Column 1 toggles the checkbox. Column 2 opens the critiques of a ComCriticas event that has
    ''' any. Columns 10 and 11 open the send and return JSON under the same conditions that make
    ''' gridEventos_Fetch show their icons. Errors go to supTrataErro, and Finally sets
    ''' clickDeveSerExecutado back to True.
    ''' </summary>
    Public Sub gridEventos_ClickOnPoint(Row As Integer, Col As Short, Button As Short, ByRef Cancel As Boolean)

        Try

            If Row = 0 Then
                Return
            End If

            Dim eventoAtual As Evento = controladorEventos.Eventos(Row - 1)

            If (Col = 1) Then
                MarcarDesmarcarEvento(eventoAtual)

            ElseIf Col = 2 Then

                If (eventoAtual.SituacaoUId <> Situacao.ComCriticas OrElse Not eventoAtual.PossuiCriticas()) Then
                    Exit Sub
                End If
                gridEventos.RowIndex = Row
                FenreTecForms.frmArquivoJson.Show($"Críticas - {eventoAtual.TipoEventoUId.GetDescription()}: {eventoAtual.Descricao}", eventoAtual.ObterCriticas(True))

            Else

                If Col = 10 Then

                    If (eventoAtual.GetType() = GetType(EventoNaoImplementado)) Then
                        Exit Sub
                    End If

                    FenreTecForms.frmArquivoJson.Show($"Arquivo envio - {eventoAtual.TipoEventoUId.GetDescription()}: {eventoAtual.Descricao}", eventoAtual.JsonEnvio)

                ElseIf Col = 11 Then

                    If (String.Equals(eventoAtual.JsonRetorno, "N", StringComparison.InvariantCultureIgnoreCase) OrElse
                        eventoAtual.GetType() = GetType(EventoNaoImplementado)) Then
                        Exit Sub
                    End If

                    FenreTecForms.frmArquivoJson.Show($"Arquivo retorno - {eventoAtual.TipoEventoUId.GetDescription()}: {eventoAtual.Descricao}", eventoAtual.JsonRetorno)

                End If
            End If

        Catch
            supTrataErro(Err, Nothing)
        Finally
            clickDeveSerExecutado = True
        End Try
    End Sub

    ''' <summary>
    ''' Sets every event that is neither processed with success nor awaiting processing to the box's
    ''' state. It then redraws through AtualizarGrid, which also recomputes the buttons. It does
    ''' nothing while clickDeveSerExecutado is False.
    ''' </summary>
    Public Sub CheckTodos_Click()

        If clickDeveSerExecutado Then
            controladorEventos.Eventos.Where(Function(evt) (evt.SituacaoUId <> Situacao.ProcessadoComSucesso) And (evt.SituacaoUId <> Situacao.AguardandoProcessamento)).ToList().ForEach(
                    Sub(evt)
                        evt.Checked = CheckTodos.Checked
                    End Sub)
            AtualizarGrid()
            AtualizarQuantidadeEventosSelecionados()
        End If

    End Sub

    ''' <summary>
    ''' True when no event is unchecked, which includes an empty list. An unchecked event that the
    ''' user cannot check also makes it False.
    ''' </summary>
    Private Function TodosCheckSelecionados() As Boolean
        Return controladorEventos.Eventos().Where(Function(f) Not f.Checked).Count <= 0
    End Function

    ''' <summary>
    ''' Asks for confirmation, then lets the controller send the checked events while a progress bar
    ''' window updates. The returned text holds send critiques; it stays empty when an exception is
    ''' thrown, since the message box covers that case. Critiques are shown only after the cursor is
    ''' restored and the progress window is closed.
    ''' </summary>
    Private Sub Enviar()

        If (supFMsgBox("Confirma o envio das informações selecionadas?", vbYesNo + vbQuestion + vbDefaultButton2, 0) = MsgBoxResult.No) Then
            Exit Sub
        End If

        Dim jsonErros As String = String.Empty

        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            Using jp As clsJanelaProgresso = New clsJanelaProgresso()
                jp.Show(Me.Form, "Envio de informações para o TCE", "Preparando para enviar informações ao TCE", False, frmWaitProgressType.tProgBarra, String.Empty, String.Empty, 0, 0, frmWaitProgressImage.piSC, False)

                jsonErros = controladorEventos.EnviarEventos(jp)

                ' Checked events are changed only when no critiques came back.
                If (String.IsNullOrEmpty(jsonErros)) Then
                    controladorEventos.Eventos.Where(Function(e) e.Checked).ToList().ForEach(
                        Sub(evt)
                            ' // Desmarca todos os eventos que foram enviados com sucesso.
                            evt.Checked = evt.SituacaoUId <> Situacao.AguardandoProcessamento
                        End Sub)
                End If

                ' Both the event grid and the lot history are redrawn, because both come from the
                ' controller and may have changed during the send.
                AtualizarGrid()
                CarregarHistoricoEnvios()
            End Using

        Catch ex As Exception
            supSMsgBox($"{ex.Message}", vbCritical)

        Finally
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try

        If Not String.IsNullOrWhiteSpace(jsonErros) Then
            FenreTecForms.frmArquivoJson.Show("Críticas de envio", jsonErros)
        End If

    End Sub

    ''' <summary>
    ''' Fetches TCE returns through the controller, then redraws the events and the lot history.
    ''' Finally restores the cursor and removes the progress window even when the call throws.
    ''' </summary>
    Private Sub ObterRetornos()

        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            InstanciaProgressoCria("Aguarde...", 1, False, $"Obtendo informações do TCE", "", "", "", False)

            controladorEventos.ObterRetornos()
            AtualizarGrid()
            CarregarHistoricoEnvios()

        Finally
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            InstanciaProgressoDestroi()
        End Try
    End Sub

    ''' <summary>
    ''' Validates through the controller with a percentage progress window, then redraws gridEventos
    ''' and the counters so new situations and critique icons appear.
    ''' </summary>
    Private Sub Criticar()

        Using jp As clsJanelaProgresso = New clsJanelaProgresso()
            jp.Show(Me.Form, "Validação de informações para o TCE", "Validando informações, aguarde...", True, frmWaitProgressType.tProgPercentual, String.Empty, String.Empty, 0, 0, frmWaitProgressImage.piPadrao, False)
            controladorEventos.ValidarEventos(jp)
            gridEventos.Refresh(0)
            AtualizarTotalizador()
        End Using

    End Sub

    ''' <summary>
    ''' The modal calendar leaves its choice in glbdtCalendario, which is copied into the filter
    ''' date once the calendar closes.
    ''' </summary>
    Public Sub mskDtDe_ButtonClick()
        Try
            GPForms.frmCalendario.Show(vbModal, Nothing)
            mskDtDe.Text = CStr(glbdtCalendario)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the first checked event in list order to the spreadsheet generator, or Nothing when
    ''' no event is checked.
    ''' </summary>
    Public Sub cmdPlanilhaFolha_Click()
        FolhaDePagamentoDao.GeraPlanilha(controladorEventos.Eventos.Where(Function(evt) evt.Checked).FirstOrDefault())
    End Sub

#End Region

#Region "Classes internas"

    ''' <summary>
    ''' Pairs an event type with its description, so the list is sorted by description once and each
    ''' text is not computed again while cboEvento is filled.
    ''' </summary>
    Private Class TipoEventoItemDescricao

        Public Property TipoEvento As TipoEvento
        Public Property Descricao As String

    End Class

#End Region

End Class
