' Implements a filter-and-grid screen whose work is done by an ESfingeController that holds this
' form. Event handlers pass clicks, focus loss and button-bar events to the controller. Handlers
' wrapped in Try show failures through ExibeException. The controller learns which control plays
' which role only through subAssociaObjetos, which LimpaFormulario runs on every full reset. It
' then links related objects with AssociaObjetosVinculados. A typical flow is: fill the
' management-unit field (mskcdUG) and filters, run Consulta to fill trgAssunto, then use the row
' menus to inspect or act on the selected row and its history in trgHistorico.
Option Strict Off
Imports [AS].Comum
Imports [AS].Comum.VariaveisGlobais
Imports JALTENOR.CP.Dominio.UtilidadesCompat
Imports VBLibrary
Imports [AS].Comum.modTrataErrosCompat
Imports [AS].Comum.modComumCompat
Imports SULibrary.modSULIB
Imports JALTENOR.CP.Dominio
Imports JALTENOR.CP.Aplicacao

Public Class frmESfinge
    Private locPrimeiraVez As Boolean
    ''' <summary>
    ''' Action codes passed to subControlaTela: 1 puts focus on the management-unit field, 2 enables
    ''' the secondary filter grid.
    ''' </summary>
    Const INICIALIZACAO_FORM As Short = 1
    Const UNIDADEGESTORA_LOSTFOCUS As Short = 2
    Const ABA_MOVIMENTACAO As Short = 0

    ''' <summary>
    ''' This field initializer runs before the constructor body, so the controller receives the form
    ''' before InitializeComponents has created the controls; the controls reach it later through
    ''' subAssociaObjetos.
    ''' </summary>
    Private _controller As New ESfingeController(Me)

    ''' <summary>
    ''' Builds the designer controls first, so Me.Size is assigned only after the layout exists.
    ''' </summary>
    Sub New(Optional tamanho As System.Drawing.Size = Nothing)
        Me.InitializeComponents()

        If Not (IsNothing(tamanho)) Then
            Me.Size = tamanho
        End If

    End Sub

    ''' <summary>
    ''' When the controller rejects the situation combo's value on Leave, focus is sent back to the
    ''' combo so the user cannot move on with it.
    ''' </summary>
    Private Sub cboSituacao_Leave() Handles cboSituacaoTransmissao.Leave
        If Not (_controller.LostFocus(ESfingeController.typPainelPrestacaoContasTCE.Situacao)) Then
            supVoltaCampo(cboSituacaoTransmissao)
            Exit Sub
        Else
            Return
        End If
    End Sub

    ''' <summary>
    ''' The lookup button passes the form's Top and Left to the controller with the field key; a
    ''' False result returns focus to the final-date field.
    ''' </summary>
    Private Sub mskdtFinal_ButtonClick() Handles mskdtFinal.ButtonClick
        If Not (_controller.ClickButton(ESfingeController.typPainelPrestacaoContasTCE.dtVencimentoFinal, Me.Top, Me.Left)) Then
            supVoltaCampo(mskdtFinal)
            Exit Sub
        Else
            Return
        End If
    End Sub

    Private Sub mskdtInicial_ButtonClick() Handles mskdtInicial.ButtonClick
        If Not (_controller.ClickButton(ESfingeController.typPainelPrestacaoContasTCE.dtVencimentoInicial, Me.Top, Me.Left)) Then
            supVoltaCampo(mskdtInicial)
            Exit Sub
        Else
            Return
        End If
    End Sub

    ''' <summary>
    ''' Handles the button bar's extra buttons by matching the event name against
    ''' ESfingeController.enuBotoes. Transmission and status refresh receive the current
    ''' management-unit text as typed. A name that matches no case does nothing.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            Select Case parEvento
                Case ESfingeController.enuBotoes.Criticas
                    _controller.ChamarFormularioCriticas()
                Case ESfingeController.enuBotoes.Transmite
                    _controller.Transmite(mskcdUG.Text)
                Case ESfingeController.enuBotoes.Valida

                Case ESfingeController.enuBotoes.AtualizaStatusTransmissao
                    _controller.AtualizaStatusTransmissao(mskcdUG.Text)
                Case ESfingeController.enuBotoes.AplicaOrdenacaoTransmissao

                Case ESfingeController.enuBotoes.EditaFiltros
                    _controller.RefazConsulta()

            End Select

        Catch e As Exception

            ExibeException(Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Grid click handler. Button 2 opens the row context menu; any other button acts on the
    ''' clicked column.
    ''' </summary>
    Private Sub trgAssunto_Clique(ByVal linha As Integer, ByVal coluna As Short, ByVal botao As Short) Handles trgAssunto.Clique

        Try
            ' The grid cursor is moved to the clicked row (column 0) before any controller
            ' property is read, so the Assunto* flags and actions below are evaluated after that
            ' move.
            trgAssunto.PosicionaCampoGrid(linha, 0)

            ' Each menu item's visibility comes from one controller flag. For example, a row with
            ' no return JSON hides mniVisualizarJsonRetorno; the menu then opens at the mouse
            ' position.
            If botao = 2 Then
                VisualizarCriticasToolStripMenuItem.Visible = _controller.AssuntoPossuiCriticas
                CancelarToolStripMenuItem.Visible = _controller.AssuntoPermiteRetransmitir
                mniVisualizarJsonEnvio.Visible = _controller.AssuntoPossuiJsonEnvio
                mniVisualizarJsonRetorno.Visible = _controller.AssuntoPossuiJsonRetorno
                mniVisualizarErros.Visible = _controller.AssuntoPossuiErros
                mniVisualizarRestricoesCONs.Visible = _controller.AssuntoPossuiRestricoesCons
                mniVisualizarValidacoesCampos.Visible = _controller.AssuntoPossuiValidacoesCampos
                mniVisualizarErrosServidor.Visible = _controller.AssuntoPossuiErrosServidor
                mniSalvaJsonEnvio.Visible = _controller.AssuntoAptoParaTransmissao
                mniInformarCodigoRegistro.Visible = _controller.ValidaAtualizacaoManualAssuntoOcorrencia

                cmsEventos.Show(Cursor.Position.X, Cursor.Position.Y)
            Else
                Select Case trgAssunto.RetornaNomeColuna(coluna)
                    ' Clicking the Selecionado cell lets the controller validate and toggle the
                    ' selection. The resulting value is then written back into the same cell so
                    ' the grid matches the controller's row. Clicks on other columns, such as
                    ' Status, do nothing here; Status is handled on double-click.
                    Case "Selecionado"
                        _controller.ValidaSelecionado()
                        trgAssunto.AtualizaRegistro(linha, coluna, _controller.AssuntoSelecionado.Selecionado)
                    Case "JsonEnvio"
                        _controller.ApresentaJsonEnvioAssunto()
                    Case "JsonRetorno"
                        _controller.ApresentaRetornoAssunto()
                End Select
            End If

        Catch e As Exception

            ExibeException(Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors trgAssunto_Clique for the history grid. Its context menu has fewer items, and no row
    ''' selection toggling is done here.
    ''' </summary>
    Private Sub trgHistorico_Clique(ByVal linha As Integer, ByVal coluna As Short, ByVal botao As Short) Handles trgHistorico.Clique

        Try
            trgHistorico.PosicionaCampoGrid(linha, 0)

            If botao = 2 Then
                mniHistoricoVisualizarJsonRetorno.Visible = _controller.HistoricoPossuiJsonRetorno
                mniHistoricoVisualizarErros.Visible = _controller.HistoricoPossuiErros
                mniHistoricoVisualizarRestricoesCons.Visible = _controller.HistoricoPossuiRestricoesCons
                mniHistoricoVisualizarValidacoesCampos.Visible = _controller.HistoricoPossuiValidacoesCampos
                mniHistoricoVisualizarErrosServidor.Visible = _controller.HistoricoPossuiErrosServidor

                cmsHistorico.Show(Cursor.Position.X, Cursor.Position.Y)
            Else
                Select Case trgHistorico.RetornaNomeColuna(coluna)
                    Case "JsonEnvio"
                        _controller.ApresentaJsonEnvioHistorico()
                    Case "JsonRetorno"
                        _controller.ApresentaRetornoHistorico()
                End Select
            End If

        Catch e As Exception

            ExibeException(Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Fires when the grid's current record changes; the controller refreshes whatever depends on
    ''' the selected row.
    ''' </summary>
    Private Sub trgAssuntos_SelecionaRegistro(ByVal parRegistro As Object) Handles trgAssunto.SelecionaRegistro
        Try

            _controller.SelecionaRegistro()

        Catch e As Exception

            ExibeException(Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' The bulk-marking menu items from here on each delegate one marking rule to the controller
    ''' and report any failure the same way.
    ''' </summary>
    Private Sub MarcarTodosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarcarTodosToolStripMenuItem.Click

        Try
            _controller.MarcarTodos()

        Catch ex As Exception

            ExibeException(Nothing)

        End Try
    End Sub
    Private Sub DesmarcarTodosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DesmarcarTodosToolStripMenuItem.Click

        Try
            _controller.DesmarcarTodos()

        Catch ex As Exception

            ExibeException(Nothing)

        End Try
    End Sub
    Private Sub VisualizarCriticasToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisualizarCriticasToolStripMenuItem.Click

        Try
            _controller.ExibirCriticasDoAssunto()

        Catch ex As Exception

            ExibeException(Nothing)

        End Try
    End Sub
    Private Sub MarcarValidadosComSucessoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MarcarValidadosComSucessoToolStripMenuItem.Click

        Try
            _controller.MarcarValidadosOK()

        Catch ex As Exception

            ExibeException(Nothing)

        End Try
    End Sub
    Private Sub MarcarValidadosComErroToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MarcarValidadosComErroToolStripMenuItem.Click

        Try
            _controller.MarcarValidadosCritica()

        Catch ex As Exception

            ExibeException(Nothing)

        End Try
    End Sub
    Private Sub MarcarAguardandoAcaoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MarcarAguardandoAcaoToolStripMenuItem.Click

        Try
            _controller.MarcarTodosAguardandoAcao()

        Catch ex As Exception

            ExibeException(Nothing)

        End Try

    End Sub
    Private Sub mniMarcarProcessandoTransmissao_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniMarcarProcessandoTransmissao.Click

        Try
            _controller.MarcarProcessandoTransmissao()

        Catch ex As Exception

            ExibeException(Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Double-clicking the Status column opens the validation messages for that row; double-clicks
    ''' on other columns are ignored.
    ''' </summary>
    Private Sub trgAssuntos_DuploCliqueExt(ByVal linha As Integer, ByVal coluna As Short) Handles trgAssunto.DuploCliqueExt
        Try
            Select Case trgAssunto.RetornaNomeColuna(coluna)
                Case "Status"
                    _controller.ExibirCriticasDoAssunto()
            End Select
        Catch e As Exception
            ExibeException(Nothing)

        End Try
    End Sub

    Private Sub cmdExpandir_Click() Handles cmdExpandir.Click

        Try
            _controller.ExpandeInfo()

        Catch e As Exception

            ExibeException(Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Cancellation receives the management-unit text so the controller can act within that unit.
    ''' </summary>
    Private Sub CancelarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelarToolStripMenuItem.Click

        Try
            _controller.Cancelar(mskcdUG.Text)

        Catch ex As Exception

            ExibeException(Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Entry point for callers that open the form already filtered: the unit code and FiltroEsfinge
    ''' are handed straight to the controller.
    ''' </summary>
    Friend Sub InicializaFiltrado(ByVal unidadeGestora As Short, ByVal filtro As FiltroEsfinge)
        _controller.InicializaFiltrado(unidadeGestora, filtro)
    End Sub

#Region "Eventos menus Drop-Down"

    ''' <summary>
    ''' Each handler in this region opens one detail view for the current grid row. Whether the item
    ''' was visible was decided when trgAssunto_Clique or trgHistorico_Clique built the menu.
    ''' </summary>
    Private Sub mniVisualizarRestricoesCONs_Click(sender As Object, e As EventArgs) Handles mniVisualizarRestricoesCONs.Click
        Try
            _controller.ApresentaRestricoesConsAssunto()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mniVisualizarErros_Click(sender As Object, e As EventArgs) Handles mniVisualizarErros.Click
        Try
            _controller.ApresentaErrosAssunto()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mniVisualizarJsonRetorno_Click(sender As Object, e As EventArgs) Handles mniVisualizarJsonRetorno.Click
        Try
            _controller.ApresentaJsonRetornoAssunto()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mniVisualizarValidacoesCampos_Click(sender As Object, e As EventArgs) Handles mniVisualizarValidacoesCampos.Click
        Try
            _controller.ApresentaValidacoesCamposAssunto()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mniVisualizarJsonEnvio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniVisualizarJsonEnvio.Click
        Try
            _controller.ApresentaJsonEnvioAssunto()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mniVisualizarErrosServidor_Click(sender As Object, e As EventArgs) Handles mniVisualizarErrosServidor.Click
        Try
            _controller.ApresentaErrosServidorAssunto()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub
    Private Sub mniHistoricoVisualizarJsonEnvio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniHistoricoVisualizarJsonEnvio.Click
        Try
            _controller.ApresentaJsonEnvioHistorico()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mniHistoricoVisualizarJsonRetorno_Click(sender As Object, e As EventArgs) Handles mniHistoricoVisualizarJsonRetorno.Click
        Try
            _controller.ApresentaJsonRetornoHistorico()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mniHistoricoVisualizarErros_Click(sender As Object, e As EventArgs) Handles mniHistoricoVisualizarErros.Click
        Try
            _controller.ApresentaErrosHistorico()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mniHistoricoVisualizarRestricoesCons_Click(sender As Object, e As EventArgs) Handles mniHistoricoVisualizarRestricoesCons.Click
        Try
            _controller.ApresentaRestricoesConsHistorico()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mniHistoricoVisualizarValidacoesCampos_Click(sender As Object, e As EventArgs) Handles mniHistoricoVisualizarValidacoesCampos.Click
        Try
            _controller.ApresentaValidacoesCamposHistorico()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mniHistoricoVisualizarErrosServidor_Click(sender As Object, e As EventArgs) Handles mniHistoricoVisualizarErrosServidor.Click
        Try
            _controller.ApresentaErrosServidorHistorico()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shown only when the controller reports the row as ready for transmission
    ''' (AssuntoAptoParaTransmissao).
    ''' </summary>
    Private Sub mniSalvaJsonEnvio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniSalvaJsonEnvio.Click
        Try
            _controller.SalvaJsonEnvio()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shown only when ValidaAtualizacaoManualAssuntoOcorrencia allows a manual registration code
    ''' for the selected row.
    ''' </summary>
    Private Sub InformacaoManualDoCodigoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mniInformarCodigoRegistro.Click
        Try
            _controller.InformaCodigoRegistroManual()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

#End Region

#Region "Rotinas para Associação do Formulário ao Controller de Lógica de Negócios"
    ''' <summary>
    ''' Registers each control with the controller under its typPainelPrestacaoContasTCE key. The
    ''' controller then works with the dates, situation, subject combo, module options, unit field
    ''' and the three grids.
    ''' </summary>
    Private Sub subAssociaObjetos()

        With _controller
            .AssociaCampo(ESfingeController.typPainelPrestacaoContasTCE.dtVencimentoInicial, Me.mskdtInicial)
            .AssociaCampo(ESfingeController.typPainelPrestacaoContasTCE.dtVencimentoFinal, Me.mskdtFinal)
            .AssociaCampo(ESfingeController.typPainelPrestacaoContasTCE.Situacao, Me.cboSituacaoTransmissao)
            .AssociaCampo(ESfingeController.typPainelPrestacaoContasTCE.Assunto, Me.cboAssunto)

            .AssociaCampo(ESfingeController.typPainelPrestacaoContasTCE.ModuloPlanejamento, Me.optPlanejamento)
            .AssociaCampo(ESfingeController.typPainelPrestacaoContasTCE.ModuloExecucaoOrcamentaria, Me.optExecucaoOrcamentaria)
            .AssociaCampo(ESfingeController.typPainelPrestacaoContasTCE.ModuloRegistrosContabeis, Me.optRegistrosContabeis)
            .AssociaCampo(ESfingeController.typPainelPrestacaoContasTCE.ModuloGestaoFiscal, Me.optGestaoFiscal)

            .AssociaCampo(ESfingeController.typPainelPrestacaoContasTCE.UnidadeGestora, Me.mskcdUG)
            .AssociaCampo(ESfingeController.typPainelPrestacaoContasTCE.GridDados, Me.trgAssunto)
            .AssociaCampo(ESfingeController.typPainelPrestacaoContasTCE.GridHistorico, Me.trgHistorico)
            .AssociaCampo(ESfingeController.typPainelPrestacaoContasTCE.GridFiltros, Me.trgSelecao)

            ' Called after every AssociaCampo, so the linking step sees the complete set of
            ' registered controls.
            .AssociaObjetosVinculados()
        End With

    End Sub

#End Region

#Region "Rotinas Vinculadas ao Evento do Campo - Leave (Saída de Foco) - e Click do Botão de Lookup"

    ''' <summary>
    ''' A date the controller rejects on Leave keeps focus in the field until it is corrected.
    ''' </summary>
    Private Sub mskdtFinal_Leave() Handles mskdtFinal.Leave
        If Not (_controller.LostFocus(ESfingeController.typPainelPrestacaoContasTCE.dtVencimentoFinal)) Then
            supVoltaCampo(mskdtFinal)
            Exit Sub
        Else
            Return
        End If
    End Sub

    Private Sub mskdtInicial_Leave() Handles mskdtInicial.Leave
        If Not (_controller.LostFocus(ESfingeController.typPainelPrestacaoContasTCE.dtVencimentoInicial)) Then
            supVoltaCampo(mskdtInicial)
            Exit Sub
        Else
            Return
        End If
    End Sub

    ''' <summary>
    ''' The query runs only when supNumericoPreenchido accepts the management-unit field; otherwise
    ''' the handler exits with the grids untouched.
    ''' </summary>
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
        Try
            If supNumericoPreenchido(mskcdUG, True) = False Then
                Exit Sub
            End If

            ' Grids and the browser are emptied before Consulta(True), so old rows are not left in
            ' view if the query fails. On success, focus moves to the results grid.
            Me.LimpaGrids()

            _controller.Consulta(True)
            supVoltaCampo(trgAssunto)
        Catch e As Exception

            ExibeException(Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' The unit lookup passes 0,0 as position and ignores the controller's result, so no focus is
    ''' forced back here.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        Me._controller.ClickButton(ESfingeController.typPainelPrestacaoContasTCE.UnidadeGestora, 0, 0)
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            LimpaFormulario()

        Catch e As Exception

            ExibeException(Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Resets the screen. When the controller is in direct-consultation mode, only focus and
    ''' centering are done and the flag is cleared. The loaded results stay in place, and the next
    ''' call then performs the full reset.
    ''' </summary>
    Public Sub LimpaFormulario()

        If _controller.ConsultaDireta Then
            supVoltaCampo(trgAssunto)
            supCentralizaForm(Me)

            _controller.ConsultaDireta = False

            Exit Sub
        End If

        ' Controls are re-registered before any controller call below, because Limpar,
        ' LimparFiltrosSecundarios and HabilitaBotoes work through these associations.
        subAssociaObjetos()

        subControlaTela(INICIALIZACAO_FORM)

        tabFiltros.Tab = 0

        mskCodRegistroInfo.Clear()

        trgSelecao.Clear()

        ' Puts the situation combo back on the entry whose value is 1, and the subject combo back
        ' on "all", before the controller clears its own state.
        Call clsComboBoxService.SelecionaValor(cboSituacaoTransmissao, 1)

        _controller.SelecionaAssuntoTodos()

        LimpaGrids()

        mskCodRegistroInfo.Visible = False

        mskcdUG.Clear()

        _controller.Limpar()

        _controller.LimparFiltrosSecundarios()

        _controller.HabilitaBotoes()

        ' The unit field is re-enabled and focused last, so the user starts a new search from it.
        mskcdUG.Enabled = True

        supVoltaCampo(mskcdUG)
    End Sub

    ''' <summary>
    ''' Empties both grids by binding new empty lists and clears the browser. The grid column
    ''' layouts stay in place; only the data goes.
    ''' </summary>
    Private Sub LimpaGrids()

        trgAssunto.AtualizaDados(New ListaAssuntosConsultados)
        trgHistorico.AtualizaDados(New List(Of EsfingeAssuntoHistoricoViewModel))
        browser.DocumentText = String.Empty

    End Sub

    ''' <summary>
    ''' Codes other than INICIALIZACAO_FORM and UNIDADEGESTORA_LOSTFOCUS fall through with no
    ''' effect.
    ''' </summary>
    Private Sub subControlaTela(ByVal parAcao As Short)
        If parAcao = INICIALIZACAO_FORM Then
            supVoltaCampo(mskcdUG)

        ElseIf parAcao = UNIDADEGESTORA_LOSTFOCUS Then
            trgSelecao.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Only an accepted management unit enables the secondary filter grid (trgSelecao); a rejected
    ''' one returns focus to the field instead.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        If Not (_controller.LostFocus(ESfingeController.typPainelPrestacaoContasTCE.UnidadeGestora)) Then
            supVoltaCampo(mskcdUG)
            Exit Sub
        Else
            subControlaTela(UNIDADEGESTORA_LOSTFOCUS)
        End If
    End Sub

#End Region
    Private Sub mskCodRegistroInfo_ButtonClick() Handles mskCodRegistroInfo.ButtonClick
    End Sub

    ''' <summary>
    ''' Choosing any of the four module options reloads the subject combo. The controller reads
    ''' which option is now checked through the controls registered in subAssociaObjetos.
    ''' </summary>
    Private Sub optPlanejamento_Click() Handles optPlanejamento.Click
        _controller.SubAdicionaRegistrosComboAssunto()
    End Sub

    Private Sub optExecucaoOrcamentaria_Click() Handles optExecucaoOrcamentaria.Click
        _controller.SubAdicionaRegistrosComboAssunto()
    End Sub

    Private Sub optRegistrosContabeis_Click() Handles optRegistrosContabeis.Click
        _controller.SubAdicionaRegistrosComboAssunto()
    End Sub

    Private Sub optGestaoFiscal_Click() Handles optGestaoFiscal.Click
        _controller.SubAdicionaRegistrosComboAssunto()
    End Sub
End Class
