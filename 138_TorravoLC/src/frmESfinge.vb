' Windows form that filters, lists and acts on subject records for a management unit, and keeps
' nearly all of its logic in a controller built with a reference back to the form. Button-bar
' events, grid clicks, context-menu items and field Leave events each forward to one or more
' controller calls inside a Try/Catch that reports failures through ExibeException. The subject
' grid and the history grid share a pattern: the clicked row is made current first, then
' right-click builds a context menu from controller checks on that row and left-click acts on
' named columns. Clearing resets every filter to defaults unless the controller's ConsultaDireta
' flag is set.
Imports [AS].Comum

Public Class frmESfinge


#Region "Atributos"
    ''' <summary>
    ''' Holds the form's state and rules; every handler below goes through it, so it must exist
    ''' before any control event can fire.
    ''' </summary>
    Private _controller As clsESfingeController
#End Region


    ''' <summary>
    ''' An omitted size arrives as an empty Size, so the designer size is kept. The controller is
    ''' built before InitializeComponent so any handler reached while the designer code configures
    ''' controls already finds it assigned.
    ''' </summary>
    Public Sub New(Optional ByVal tamanho As Drawing.Size = Nothing)
        _controller = New clsESfingeController(Me)
        InitializeComponent()

        ' Size(0, 0) reports IsEmpty, so a caller cannot force a zero size; only a non-empty value
        ' overrides the designer size.
        If Not tamanho.IsEmpty Then
            Me.Size = tamanho
        End If

    End Sub


#Region "Barra de Botões"

    ''' <summary>
    ''' The button bar's clear action runs the same full reset that other code can call through the
    ''' public LimpaFormulario.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            LimpaFormulario()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' When ConsultaDireta is True, a clear keeps the loaded data: it only refocuses the subject
    ''' grid, recentres the form and lowers the flag, so the next clear does the full reset below.
    ''' </summary>
    Public Sub LimpaFormulario()
        If _controller.ConsultaDireta Then

            supVoltaCampo(Me.trgAssunto)
            supCentralizaForm(Me)
            _controller.ConsultaDireta = False

            Exit Sub

        End If

        ' Full reset: the record code is emptied and hidden, situation combo goes to value 1, the
        ' controller selects all subjects, and both grids are rebound to new empty lists.
        mskCodRegistroInfo.Clear()
        clsComboBoxService.SelecionaValor(Me.cboSituacaoTransmissao, 1)
        _controller.SelecionaAssuntoTodos()
        trgAssunto.AtualizaDados(New clsEsfingeViewModel.clsListaAssuntosConsultados())
        trgHistorico.AtualizaDados(New clsEsfingeViewModel.clsListaHistoricoAssunto())

        ' Returns to the first tab so the filters are what the user sees after a reset.
        Me.tabPrincipal.Tab = 0

        ' Default period runs from a fixed start date to today, and the situation month is the
        ' current month; for example on the 5th of March of a year the final date and month would
        ' read "05/03/yyyy" and "03/yyyy" in that year.
        mskdtInicio.Text = "01/01/2021"
        mskdtFinal.Text = Today.ToString("dd/MM/yyyy")
        mskMesSituacao.Text = Today.ToString("MM/yyyy")
        mskCodRegistroInfo.Visible = False
        mskQtAssuntos.Clear()
        Me.mskUG.Clear()

        Me.mskUGTCE.Clear()
        Me.mskUsuarioResponsavel.Clear()

        Me.optDispensaTodas.Value = True

        Me.chkDispInexAPartir4000.Checked = False


        Me.ucConsultaProc.LimpaCampos()


        ' Blanks the embedded browser so content shown for a previous record does not linger.
        Me.browser.DocumentText = String.Empty
        ' Controller re-derives which frames, buttons and situation filters are enabled after its
        ' own state is cleared; the UG field is reopened and the process query control stays
        ' disabled.
        _controller.HabilitaFrameContrato()
        _controller.Limpar()
        _controller.HabilitaBotoes()
        _controller.HabilitaFiltrosSituacao()
        Me.mskUG.Enabled = True
        Me.ucConsultaProc.Enabled = False

        ' Focus returns to the UG field because a query refuses to run without it.
        supVoltaCampo(Me.mskUG)
    End Sub

    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta

        Try

            ' A query needs a numeric UG; if the check fails the handler returns without querying.
            If Not supNumericoPreenchido(Me.mskUG, True) Then
                Exit Sub
            End If

            ' After the controller fills the grids, focus moves to the subject grid so the user
            ' can act on the results.
            Me._controller.Consulta(True)

            supVoltaCampo(Me.trgAssunto)

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub


    ''' <summary>
    ''' Custom buttons arrive as a name that is matched against the controller's button enumeration.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(name As String) Handles sbbButtonBar.OutrosEventos
        Try

            Select Case name
                Case clsESfingeController.enuBotoes.Criticas
                    _controller.ChamarFormularioCriticas()
                Case clsESfingeController.enuBotoes.Transmite
                    ' CShort on the UG text throws for empty, non-numeric or out-of-range text
                    ' (beyond -32768..32767); the Catch reports it and nothing is transmitted.
                    _controller.Transmite(CShort(Me.mskUG.Text))
                Case clsESfingeController.enuBotoes.Valida
                    _controller.Gera()
                Case clsESfingeController.enuBotoes.AtualizaStatusTransmissao
                    _controller.AtualizaStatusTransmissao(CShort(Me.mskUG.Text))
                Case clsESfingeController.enuBotoes.AplicaOrdenacaoTransmissao
                    _controller.AplicaOrdenacaoTransmissao()
                Case clsESfingeController.enuBotoes.EditaFiltros
                    ' Editing filters is delegated to the controller, which reruns the query.
                    _controller.RefazConsulta()
            End Select

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub


    ''' <summary>
    ''' The clicked row is positioned first so every controller check below reads the clicked record
    ''' rather than the previously current one.
    ''' </summary>
    Private Sub trgAssunto_Clique(ByVal linha As Integer, ByVal coluna As Short, ByVal botao As Short) Handles trgAssunto.Clique
        Try

            Me.trgAssunto.PosicionaCampoGrid(linha, 0)

            ' Button code 2 opens the context menu; each item is shown only when the controller
            ' says it applies to the current subject.
            If botao = 2 Then
                Me.VisualizarCriticasToolStripMenuItem.Visible = _controller.AssuntoPossuiCriticas()

                ' Retransmit-without-cancelling and inform-registry-code-OK both depend on
                ' AssuntoOkSemCodigo, so they always appear or hide together.
                Me.mniRetransmitir.Visible = _controller.AssuntoPermiteRetransmitir()
                Me.mniRetransmitirSemCancelar.Visible = _controller.AssuntoOkSemCodigo()

                Me.mniVisualizarJsonEnvio.Visible = _controller.AssuntoPossuiJsonEnvio()
                Me.mniVisualizarJsonRetorno.Visible = _controller.AssuntoPossuiJsonRetorno()
                Me.mniVisualizarErros.Visible = _controller.AssuntoPossuiErros()
                Me.mniVisualizarRestricoesCONs.Visible = _controller.AssuntoPossuiRestricoesCons()
                Me.mniVisualizarValidacoesCampos.Visible = _controller.AssuntoPossuiValidacoesCampos()
                Me.mniVisualizarErrosServidor.Visible = _controller.AssuntoPossuiErrosServidor()
                Me.mniSalvaJsonEnvio.Visible = _controller.AssuntoAptoParaTransmissao()
                Me.mniInformarCodigoRegistro.Visible = _controller.PossuiErroAssuntoJaEnviado()
                Me.mniInformarCodigoRegistroOK.Visible = _controller.AssuntoOkSemCodigo()

                Me.mniRemoverCancelamento.Visible = _controller.ErroRemessaInexistenteCancelamento()

                Me.mniNaoEnviarAlteracao.Visible = _controller.PermiteCancelarAlteracao()

                Me.mniVerificarRegistrosEnviados.Visible = _controller.ErroJaEnviadoPossuiProcessandoAnterior()

                ' The menu opens at the screen position of the mouse pointer.
                Me.cmsEventos.Show(Cursor.Position.X, Cursor.Position.Y)

            Else
                ' Left clicks dispatch on the column's name string, so renaming a grid column
                ' silently disables its action.
                Select Case Me.trgAssunto.RetornaNomeColuna(coluna)
                    Case "Selecionado"
                        _controller.ValidaSelecao()
                        ' After the controller validates the selection, the cell is rewritten from
                        ' the controller's value, so a rejected selection shows its real state
                        ' instead of the clicked one.
                        Me.trgAssunto.AtualizaRegistro(linha, coluna, _controller.AssuntoSelecionado.Selecionado)
                    Case "JsonEnvio"
                        _controller.ApresentaJsonEnvioAssunto()
                    Case "JsonRetorno"
                        _controller.ApresentaRetornoAssunto()
                End Select
            End If

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub


    ''' <summary>
    ''' Same scheme as the subject grid, for the history of the current subject; the history
    ''' JSON-send item's visibility is not recomputed here.
    ''' </summary>
    Private Sub trgHistorico_Clique(ByVal linha As Integer, ByVal coluna As Short, ByVal botao As Short) Handles trgHistorico.Clique
        Try

            Me.trgHistorico.PosicionaCampoGrid(linha, 0)

            If botao = 2 Then

                Me.mniHistoricoVisualizarJsonRetorno.Visible = _controller.HistoricoPossuiJsonRetorno()
                Me.mniHistoricoVisualizarErros.Visible = _controller.HistoricoPossuiErros()
                Me.mniHistoricoVisualizarRestricoesCons.Visible = _controller.HistoricoPossuiRestricoesCons()
                Me.mniHistoricoVisualizarValidacoesCampos.Visible = _controller.HistoricoPossuiValidacoesCampos()
                Me.mniHistoricoVisualizarErrosServidor.Visible = _controller.HistoricoPossuiErrosServidor()

                Me.cmsHistorico.Show(Cursor.Position.X, Cursor.Position.Y)

            Else
                ' Clicking the justification, sent-JSON or returned-JSON columns opens the
                ' matching viewer for the current history row.
                Select Case Me.trgHistorico.RetornaNomeColuna(coluna)
                    Case "PossuiJustificativa"
                        _controller.ApresentaJustificativa()
                    Case "JsonEnvio"
                        _controller.ApresentaJsonEnvioHistorico()
                    Case "JsonRetorno"
                        _controller.ApresentaRetornoHistorico()
                End Select
            End If

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' Moving the grid's current record lets the controller refresh what depends on the selected
    ''' subject.
    ''' </summary>
    Private Sub trgAssuntos_SelecionaRegistro(parRegistro As Object) Handles trgAssunto.SelecionaRegistro
        Try

            _controller.SelecionaRegistro()

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub mskCodRegistroInfo_ButtonClick() Handles mskCodRegistroInfo.ButtonClick
        Try
            ' The record code field's button opens the controller's lookup for that field.
            _controller.ConsultaF2CodRegistroInfo()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub


    ''' <summary>
    ''' The mark and unmark menu actions below change the Selecionado flag across grid rows
    ''' according to each controller rule.
    ''' </summary>
    Private Sub MarcarTodosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarcarTodosToolStripMenuItem.Click
        Try

            _controller.MarcarTodos()

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub DesmarcarTodosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DesmarcarTodosToolStripMenuItem.Click
        Try

            _controller.DesmarcarTodos()

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub VisualizarCriticasToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VisualizarCriticasToolStripMenuItem.Click
        Try

            Me._controller.ExibirCriticasDoAssunto()

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub MarcarValidadosComSucessoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarcarValidadosComSucessoToolStripMenuItem.Click
        Try

            _controller.MarcarValidadosOK()

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub MarcarValidadosComErroToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarcarValidadosComErroToolStripMenuItem.Click
        Try

            _controller.MarcarValidadosCritica()

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub MarcarAguardandoAcaoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarcarAguardandoAcaoToolStripMenuItem.Click
        Try

            _controller.MarcarTodosAguardandoAcao()

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub mniMarcarProcessandoTransmissao_Click(sender As Object, e As EventArgs) Handles mniMarcarProcessandoTransmissao.Click
        Try

            _controller.MarcarProcessandoTransmissao()

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking the Status column opens the same critique view as the context-menu item.
    ''' </summary>
    Private Sub trgAssuntos_DuploCliqueExt(ByVal linha As Integer, ByVal coluna As Short) Handles trgAssunto.DuploCliqueExt
        Try
            If Me.trgAssunto.RetornaNomeColuna(coluna) = "Status" Then
                _controller.ExibirCriticasDoAssunto()
            End If
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub mskUG_ButtonClick() Handles mskUG.ButtonClick

        Try

            ' The UG field's button opens the UG lookup.
            _controller.ConsultaF2UG()

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub mskUG_Leave(sender As Object, e As EventArgs) Handles mskUG.Leave
        Try

            ' The controller check runs only when the field passes the form's generic validation.
            If Not supValidaCampo(mskUG) Then
                Exit Sub
            End If

            _controller.ValidaUG()

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub cmdExpandir_Click() Handles cmdExpandir.Click
        Try
            _controller.ExpandeInfo()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub mniRetransmitir_Click(sender As Object, e As EventArgs) Handles mniRetransmitir.Click
        Try

            ' Both retransmit actions convert the UG text the same way as Transmite, so an empty
            ' or invalid UG fails before the controller is called.
            _controller.Retransmite(CShort(Me.mskUG.Text))

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub mniRetransmitirSemCancelar_Click(sender As Object, e As EventArgs) Handles mniRetransmitirSemCancelar.Click
        Try
            _controller.RetransmiteSemCancelar(CShort(Me.mskUG.Text))
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub


#End Region

#Region "Inicialização"

    ''' <summary>
    ''' Entry point for other code in the assembly to open this form already filtered for a UG; the
    ''' controller applies the filter.
    ''' </summary>
    Friend Sub InicializaFiltrado(unidadeGestora As Short, filtro As clsFiltroEsfinge)
        _controller.InicializaFiltrado(unidadeGestora, filtro)
    End Sub

#End Region

#Region "Filtros"

    Private Sub mskUsuarioResponsavel_ButtonClick() Handles mskUsuarioResponsavel.ButtonClick
        Try

            _controller.ConsultaF2Usuario()

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' An empty user field is allowed and skips loading, so the user can leave it blank as a
    ''' filter.
    ''' </summary>
    Private Sub mskUsuarioResponsavel_Leave(sender As Object, e As EventArgs) Handles mskUsuarioResponsavel.Leave
        Try

            If Not supValidaCampo(mskUsuarioResponsavel) Then
                Exit Sub
            End If

            If String.IsNullOrEmpty(mskUsuarioResponsavel.Text) Then
                Exit Sub
            End If

            _controller.CarregaUsuario()

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' Three gates run in order: generic validation, filled, valid date; an empty date is accepted
    ''' silently and only a complete valid date reaches the controller's range check. This handler
    ''' and the final-date one pass the exception to ExibeException.
    ''' </summary>
    Private Sub mskdtInicio_Leave(sender As Object, e As EventArgs) Handles mskdtInicio.Leave
        Try
            If Not supValidaCampo(mskdtInicio) Then
                Return
            End If

            If Not supCampoPreenchido(mskdtInicio) Then
                Return
            End If

            If Not supValidaData(mskdtInicio, mskdtInicio.Value) Then
                Exit Sub
            End If

            _controller.validaDataInicial()
        Catch ex As Exception
            ExibeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same gates as the start date, ending in the controller's check of the final date.
    ''' </summary>
    Private Sub mskdtFinal_Leave(sender As Object, e As EventArgs) Handles mskdtFinal.Leave
        Try
            If Not supValidaCampo(mskdtFinal) Then
                Return
            End If

            If Not supCampoPreenchido(mskdtFinal) Then
                Return
            End If

            If Not supValidaData(mskdtFinal, mskdtFinal.Value) Then
                Exit Sub
            End If

            _controller.validaDataFinal()

        Catch ex As Exception
            ExibeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Subject context-menu viewers each open one kind of result (restrictions, errors, returned
    ''' JSON, field validations) for the current subject.
    ''' </summary>
    Private Sub mniVisualizarRestricoesCONs_Click(sender As Object, e As EventArgs) Handles mniVisualizarRestricoesCONs.Click
        Try
            _controller.ApresentaRestricoesConsAssunto()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub mniVisualizarErros_Click(sender As Object, e As EventArgs) Handles mniVisualizarErros.Click
        Try
            _controller.ApresentaErrosAssunto()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub mniVisualizarJsonRetorno_Click(sender As Object, e As EventArgs) Handles mniVisualizarJsonRetorno.Click
        Try
            _controller.ApresentaJsonRetornoAssunto()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub mniVisualizarValidacoesCampos_Click(sender As Object, e As EventArgs) Handles mniVisualizarValidacoesCampos.Click
        Try
            _controller.ApresentaValidacoesCamposAssunto()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the subject combo rechecks that a UG is filled and refreshes the contract frame and
    ''' situation filters, whose availability depends on the chosen subject.
    ''' </summary>
    Private Sub cboAssunto_Leave(sender As Object, e As EventArgs) Handles cboAssunto.Leave
        Try
            If Not supValidaCampo(Me.cboAssunto) Then
                Exit Sub
            End If
            Me._controller.ValidaUGPreenchida()
            Me._controller.HabilitaFrameContrato()
            Me._controller.HabilitaFiltrosSituacao()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub mniVisualizarJsonEnvio_Click(sender As Object, e As EventArgs) Handles mniVisualizarJsonEnvio.Click
        Try

            _controller.ApresentaJsonEnvioAssunto()

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' The justification button bar's clear only empties the text control and refocuses it; it does
    ''' not touch the grids or controller state.
    ''' </summary>
    Private Sub sbbButtonBarJust_Limpa() Handles sbbButtonBarJust.Limpa
        Try
            Me.ucTextoJustificativa.Limpa()
            supVoltaCampo(Me.ucTextoJustificativa.mskTexto)
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' Saving the justification is entirely handled by the controller.
    ''' </summary>
    Private Sub sbbButtonBarJust_Grava() Handles sbbButtonBarJust.Grava
        Try
            _controller.GravaJustificativa()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub mniVisualizarErrosServidor_Click(sender As Object, e As EventArgs) Handles mniVisualizarErrosServidor.Click
        Try
            _controller.ApresentaErrosServidorAssunto()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' The month filter is checked by the controller only after generic validation passes.
    ''' </summary>
    Private Sub mskMesSituacao_Leave(sender As Object, e As EventArgs) Handles mskMesSituacao.Leave
        Try
            If Not supValidaCampo(Me.mskMesSituacao) Then
                Exit Sub
            End If
            Me._controller.validaMesSituacao()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' Hover feedback: the form cursor becomes a hand only over subject cells that a click would
    ''' act on.
    ''' </summary>
    Private Sub trgAssunto_MouseMoveExt(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single, linha As Integer, coluna As Short) Handles trgAssunto.MouseMoveExt
        Try

            ' Row 0 or below, or a negative column, has no record; LancaSilentAbort is called to
            ' stop processing, and anything it raises lands in the Catch, which also resets the
            ' cursor.
            If linha <= 0 OrElse coluna < 0 Then LancaSilentAbort()

            Dim bvo As clsEsfingeViewModel.clsAssunto = Me.trgAssunto.RetornaRegistroLinha(linha)

            If bvo Is Nothing Then LancaSilentAbort()

            Dim coluna_nome As String = Me.trgAssunto.RetornaNomeColuna(coluna)

            Dim novoCursor As Cursor = Cursors.Default

            Select Case coluna_nome
                Case "JsonEnvio"
                    ' For example, over the JsonEnvio cell of a subject whose controller check
                    ' returns False the cursor stays Default, matching a click there doing nothing
                    ' useful.
                    If _controller.AssuntoPossuiJsonEnvio(bvo) Then novoCursor = Cursors.Hand
                Case "JsonRetorno"
                    If _controller.AssuntoPossuiJsonRetorno(bvo) Then novoCursor = Cursors.Hand
                Case "Status"
                    If _controller.AssuntoPossuiCriticas(bvo) Then novoCursor = Cursors.Hand
            End Select

            ' The cursor is set on the whole form, so it also sticks when the pointer leaves the
            ' grid until the next move event resets it.
            Me.Cursor = novoCursor

        Catch ex As Exception
            ExibeException()
            ' Resetting to Default after an error keeps a hand cursor from persisting over an
            ' invalid position.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same hover logic for the history grid.
    ''' </summary>
    Private Sub trgHistorico_MouseMoveExt(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single, linha As Integer, coluna As Short) Handles trgHistorico.MouseMoveExt
        Try

            If linha <= 0 OrElse coluna < 0 Then LancaSilentAbort()

            Dim bvo As clsEsfingeViewModel.clsAssuntoHistorico = Me.trgHistorico.RetornaRegistroLinha(linha)

            If bvo Is Nothing Then LancaSilentAbort()

            Dim coluna_nome As String = Me.trgHistorico.RetornaNomeColuna(coluna)

            Dim novoCursor As Cursor = Cursors.Default

            Select Case coluna_nome
                Case "PossuiJustificativa"
                    If _controller.HistoricoPossuiJustificativa(bvo) Then novoCursor = Cursors.Hand
                Case "JsonEnvio"
                    ' Every history row counts as having sent JSON, so that column always shows
                    ' the hand, unlike the subject grid, which checks first.
                    novoCursor = Cursors.Hand
                Case "JsonRetorno"
                    If _controller.HistoricoPossuiJsonRetorno(bvo) Then novoCursor = Cursors.Hand
            End Select

            Me.Cursor = novoCursor

        Catch ex As Exception
            ExibeException()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' History context-menu viewers each open one kind of stored content for the current history
    ''' row.
    ''' </summary>
    Private Sub mniHistoricoVisualizarJsonEnvio_Click(sender As Object, e As EventArgs) Handles mniHistoricoVisualizarJsonEnvio.Click
        Try
            _controller.ApresentaJsonEnvioHistorico()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub mniHistoricoVisualizarJsonRetorno_Click(sender As Object, e As EventArgs) Handles mniHistoricoVisualizarJsonRetorno.Click
        Try
            _controller.ApresentaJsonRetornoHistorico()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub mniHistoricoVisualizarErros_Click(sender As Object, e As EventArgs) Handles mniHistoricoVisualizarErros.Click
        Try
            _controller.ApresentaErrosHistorico()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub mniHistoricoVisualizarRestricoesCons_Click(sender As Object, e As EventArgs) Handles mniHistoricoVisualizarRestricoesCons.Click
        Try
            _controller.ApresentaRestricoesConsHistorico()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub mniHistoricoVisualizarValidacoesCampos_Click(sender As Object, e As EventArgs) Handles mniHistoricoVisualizarValidacoesCampos.Click
        Try
            _controller.ApresentaValidacoesCamposHistorico()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub mniHistoricoVisualizarErrosServidor_Click(sender As Object, e As EventArgs) Handles mniHistoricoVisualizarErrosServidor.Click
        Try
            _controller.ApresentaErrosServidorHistorico()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' Offered only when the controller reports the subject ready for transmission.
    ''' </summary>
    Private Sub mniSalvaJsonEnvio_Click(sender As Object, e As EventArgs) Handles mniSalvaJsonEnvio.Click
        Try
            _controller.SalvaJsonEnvio()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' Shown only when the subject has an already-sent error; the dated variant below is tied to
    ''' the same check as retransmit-without-cancelling.
    ''' </summary>
    Private Sub mniInformarCodigoRegistro_Click(sender As Object, e As EventArgs) Handles mniInformarCodigoRegistro.Click
        Try
            _controller.InformaCodigoRegistro()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub mniInformarCodigoRegistroOK_Click(sender As Object, e As EventArgs) Handles mniInformarCodigoRegistroOK.Click
        Try
            _controller.InformaCodigoRegistroSemData()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' Shown only when the controller detects the non-existent-remittance cancellation error.
    ''' </summary>
    Private Sub mniRemoverCancelamento_Click(sender As Object, e As EventArgs) Handles mniRemoverCancelamento.Click
        Try
            _controller.RemoveAlteracaoCancelamento()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' Shown only when the controller allows cancelling the alteration.
    ''' </summary>
    Private Sub mniNaoEnviarAlteracao_Click(sender As Object, e As EventArgs) Handles mniNaoEnviarAlteracao.Click
        Try
            _controller.NaoEnviarAlteracao()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' Shown only when an already-sent error has an earlier record still processing.
    ''' </summary>
    Private Sub mniVerificarRegistrosEnviados_Click(sender As Object, e As EventArgs) Handles mniVerificarRegistrosEnviados.Click
        Try
            _controller.VerificarRegistrosEnviados()
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

#End Region

End Class
