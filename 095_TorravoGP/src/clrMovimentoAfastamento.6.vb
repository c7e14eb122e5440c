' Drives the grid of an employee's leave history. The data is loaded once by
' CarregarHistoricoAfastamentos. After that, the grid's key, row-change, delete and insert events
' read and change that list. The shared state is historicoAfastamentos, the selected row in
' historicoAfastamentoSelecionado and trgMovimento.RowIndex, which counts from 1 over the rows
' that are not deleted, so list index i is grid row i + 1. Blocked rows refuse typing and
' deletion, and row changes steer away from them. For a vacation interruption, a blocked return
' row is created or refilled, and later rows move down to make room for it. Those routines read
' progrFeriasFuncionario, which CarregarProgramacaoFeriasFuncionario fills.
Imports VBLibrary
Imports GP.DAO
Imports GP.Dominio
Imports GP.Dominio.Enums
Imports SULibrary

Partial Public Class clrMovimentoAfastamento
    Inherits SUControlador

    ''' <summary>
    ''' Blocked or ceded rows swallow every key by handing zero back through the ByRef KeyAscii, the
    ''' usual VB6 way of cancelling a keystroke. Column 7 receives the key in upper case, and column
    ''' 8 accepts no typing at all.
    ''' </summary>
    Public Sub trgMovimento_KeyPress(ByRef KeyAscii As Short)
        Try

            If historicoAfastamentoSelecionado.Bloqueado OrElse historicoAfastamentoSelecionado.Cedido Then
                KeyAscii = 0
                Exit Sub
            End If

            If trgMovimento.ColumnIndex = 7 Then
                ' Converts the code to a character, upper-cases it and converts it back, so typing
                ' 'a' (97) reaches the grid as 'A' (65).
                KeyAscii = Asc(UCase(VB6VariantMethods.Chr6(KeyAscii)))
            End If

            If trgMovimento.ColumnIndex = 8 Then
                KeyAscii = 0
            End If

        Catch ex As Exception
            ' Errors go to supTrataErro through the VB Err object rather than through ex, like the
            ' other handlers in this class.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMovimento_Leave()
        Try
            ' Validates the current grid field when focus leaves the grid.
            supValidaCampo(trgMovimento)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMovimento_rowChange() Handles trgMovimento.RowChange
        Try

            ' The grid row index is passed straight to GetObjectByGridRowIndex, which keeps the
            ' selection in step with the 1-based grid numbering.
            historicoAfastamentoSelecionado = historicoAfastamentos.GetObjectByGridRowIndex(trgMovimento.RowIndex)

            If historicoAfastamentoSelecionado.Bloqueado Then
                trgMovimento.Editable = False

                ' Row number CountNotDeleted is the last grid row, the blank row kept for typing a
                ' new record.
                If trgMovimento.RowIndex = historicoAfastamentos.CountNotDeleted() Then
                    ' Caso seja o afastamento de preenchimento de um novo registro, 
                    '        ' atribui variável de novo afastamento
                    historicoAfastamentoSelecionado = NovoAfastamento()
                End If
                ' Moves RowIndex to an unblocked row, so the RowIndex read below is the row the
                ' cursor was redirected to.
                SelecionarLinhaDesbloqueada()
            Else
                trgMovimento.Editable = True
            End If

            ' Stores the row that ends up selected after any redirect.
            idxLinhaAnterior = trgMovimento.RowIndex

            trgMovimento.Refresh()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Places the grid cursor on an unblocked row, choosing by distance from the blocked selection
    ''' within the list of rows that are not deleted.
    ''' </summary>
    Private Sub SelecionarLinhaDesbloqueada()
        Dim historicosNaoExcluidos = historicoAfastamentos.NotDeletedObjects()
        Dim idxSelecionado = historicosNaoExcluidos.IndexOf(historicoAfastamentoSelecionado)
        ' TakeWhile stops at the first blocked row or at the selected row, whichever comes first.
        ' The result is therefore the last row of the unblocked run at the top of the list, and it
        ' is Nothing when the first row is blocked.
        Dim ultimaNaoBloqueadaAntesDoItemSelecionado =
                historicosNaoExcluidos.TakeWhile(Function(h) h IsNot historicoAfastamentoSelecionado AndAlso _
                                                    Not h.Bloqueado).LastOrDefault()
        ' This is the first unblocked row whose position is after the selection, found by skipping
        ' rows whose IndexOf is at or before idxSelecionado.
        Dim primeiraNaoBloqueadaDepoisDoItemSelecionado =
                historicosNaoExcluidos.Where(Function(h) Not h.Bloqueado).SkipWhile(Function(h) historicosNaoExcluidos.IndexOf(h) <= idxSelecionado).FirstOrDefault()
        Dim idxPrecedente = If(ultimaNaoBloqueadaAntesDoItemSelecionado IsNot Nothing, historicosNaoExcluidos.IndexOf(ultimaNaoBloqueadaAntesDoItemSelecionado), -1)
        Dim idxAntecedente = If(primeiraNaoBloqueadaDepoisDoItemSelecionado IsNot Nothing, historicosNaoExcluidos.IndexOf(primeiraNaoBloqueadaDepoisDoItemSelecionado), -1)
        ' A missing neighbour gets distance 0. Example: selection at index 2, unblocked rows at 1
        ' and 4, gives distances 1 and 2.
        Dim distanciaPrecedente = If(idxPrecedente > -1, idxSelecionado - idxPrecedente, 0)
        Dim distanciaAntecedente = If(idxAntecedente > -1, idxAntecedente - idxSelecionado, 0)
        
        ' pelo menos até este ponto, a grid já foi preenchida
        ' se o primeiro afastamento não bloqueado antes do item selecionado estiver mais perto do item selecionado
        ' escolhemos sua linha daqui
        ' senão, escolhemos o primeiro não bloqueado depois do item selecionado,
        ' ou se não já estivermos no último item
        If distanciaPrecedente > 0 AndAlso distanciaPrecedente <= distanciaAntecedente Then
            ' In that example 1 <= 2, so the cursor goes to grid row 2 (index 1 + 1). A tie also
            ' favours the earlier row.
            trgMovimento.RowIndex = idxPrecedente + 1
        ElseIf distanciaAntecedente > 0 Then
            trgMovimento.RowIndex = idxAntecedente + 1
        Else
            ' No unblocked neighbour was found, so the cursor falls back to the last grid row,
            ' whose number is the count of rows that are not deleted.
            trgMovimento.RowIndex = historicosNaoExcluidos.Count
        End If
    End Sub

    ''' <summary>
    ''' Grid row deletion is allowed only while the Exclui button is enabled and the selected row is
    ''' neither blocked nor flagged as part of a maternity-leave chain.
    ''' </summary>
    Public Sub trgMovimento_RowDelete(ByVal Row As Integer)
        Try
            If Not sbbButtonBar.Buttons("Exclui").Enabled Then
                Exit Sub
            End If

            ' InAfastamentoMaternidade is set during loading on a maternity-leave row that is
            ' followed by a row whose motive extends that leave.
            If historicoAfastamentoSelecionado.Bloqueado OrElse historicoAfastamentoSelecionado.InAfastamentoMaternidade Then
                Exit Sub
            End If

            ' Se só houver uma linha na grid trata-se de um movimento inválido, e se já 
            ' foi inserido algum registro no HistoricoMovimentoAfastamento, avisa pra 
            ' utilizar a opção "Exclui" 
            If trgMovimento.Rows = 1 AndAlso historicoAfastamentoSelecionado.CdMotivoAfastamento <> 0 AndAlso historicoAfastamentos.Count > 0 Then
                ' 64 is the information-icon style value, from the same MsgBox style family as the
                ' vbExclamation used elsewhere here.
                supSMsgBox("Para excluir este movimento utilize o botão Exclui (ALT+E).", 64)
                Exit Sub
            End If

            ' ExcluirLinha is reached only after every guard above has passed.
            ExcluirLinha(historicoAfastamentoSelecionado)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMovimento_RowInsert(ByVal Row As Integer)
        Try
            ' The Row argument is ignored, and the new line is added by IncluirNovaLinha.
            IncluirNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Verifica se o motivo de afastamento é por acidente ou doença de trabalho.
    ''' </summary>
    ''' <param name="motivoAfastamento">Código do motivo de afastamento</param>
    ''' <returns>Booleano informando se é um motivo de afastamento por acidente ou doença de trabalho.</returns>
    Private Function AfastamentoAcidenteTrabalhoOuDoencaTrabalho(ByVal motivoAfastamento As Integer) As Boolean
        ' Only eSocial code 1 counts here, whereas the loading loop treats codes 1 to 4 as work
        ' accidents.
        Return ObterCodigoMotivoAfastamentoeSocial(motivoAfastamento) = 1
    End Function

    ''' <summary>
    ''' Makes room at the position of afastamento. It copies the fields of each row one place down,
    ''' working from the end, and then blanks the row at that position so the caller can refill the
    ''' same object.
    ''' </summary>
    Private Sub AjustarAfastamentoInterrupcaoFerias(ByVal afastamento As HistoricoMovimentoAfastamentoViewModel)
        Dim noDeletados = historicoAfastamentos.NotDeletedObjects()
        Dim idx = noDeletados.IndexOf(afastamento)
        ' When the target is the last row, or the last row already has a motive, the selection is
        ' replaced by NovoAfastamento() before the shift.
        If idx = noDeletados.Count - 1 OrElse noDeletados(noDeletados.Count - 1).CdMotivoAfastamento > 0 Then
            ' Caso seja o afastamento de preenchimento de um novo registro, 
            '        ' atribui variável de novo afastamento
            historicoAfastamentoSelecionado = NovoAfastamento()
        End If
        ' start at the end of the list and go backwards until reaching the afastamento to be replaced
        For i = historicoAfastamentos.Count - 2 To idx Step -1
            ' Values are read from the full list and written to the list of rows not deleted, one
            ' index further on. The two lists line up only while no row is deleted. Working
            ' backwards moves each value before it is overwritten: with idx 1, row 3 takes row 2
            ' and then row 2 takes row 1.
            noDeletados(i + 1).Bloqueado = historicoAfastamentos(i).Bloqueado
            noDeletados(i + 1).DtInicioAfastamento = historicoAfastamentos(i).DtInicioAfastamento
            noDeletados(i + 1).TotalDiasAfastamento = historicoAfastamentos(i).TotalDiasAfastamento
            noDeletados(i + 1).DtFimAfastamento = historicoAfastamentos(i).DtFimAfastamento
            noDeletados(i + 1).DescricaoMotivoAfastamento = historicoAfastamentos(i).DescricaoMotivoAfastamento
            noDeletados(i + 1).InParticipaSefip = historicoAfastamentos(i).InParticipaSefip
            noDeletados(i + 1).CdMotivoAfastamento = historicoAfastamentos(i).CdMotivoAfastamento
            If i = idx Then
                ' reset the old afastamento to blank
                historicoAfastamentos(i).Bloqueado = False
                ' DateTime.MinValue is the same empty-date marker that CalcularDataFimAfastamento
                ' writes.
                historicoAfastamentos(i).DtInicioAfastamento = DateTime.MinValue
                historicoAfastamentos(i).TotalDiasAfastamento = 0
                historicoAfastamentos(i).DtFimAfastamento = DateTime.MinValue
                historicoAfastamentos(i).DescricaoMotivoAfastamento = String.Empty
                historicoAfastamentos(i).InParticipaSefip = False
                historicoAfastamentos(i).CdMotivoAfastamento = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' For each row that is not deleted and is flagged MarcarComoInGerouBeneficio, fills a row as a
    ''' blocked "VOLTA AO TRABALHO" return that starts the day after the selected row ends.
    ''' </summary>
    Private Sub AjustarGerouBeneficio()
        Dim listaASerAjustada = historicoAfastamentos.NotDeletedObjects() _
            .Where(Function(ha) ha.MarcarComoInGerouBeneficio) _
            .ToList()

        listaASerAjustada.ForEach(Sub(historicoASerAjustado)

                                      ' Keeps the selection from before this pass, so that it can
                                      ' be compared and restored after the row is adjusted.
                                      Dim afastamentoSelecionado As HistoricoMovimentoAfastamentoViewModel = historicoAfastamentoSelecionado

                                      ' avança até o fim do afastamento para trabalhar com a conclusão do benefício;
                                      '                    ' manter o afastamento selecionado intocado, para continuidade do processamento da grid
                                      Do Until DateExtension.IsValid(historicoASerAjustado.DtFimAfastamento) OrElse historicoASerAjustado Is Nothing OrElse Not historicoASerAjustado.AfastadoSemBeneficioPrevidenciario()
                                          ' The candidate becomes the grid row after the current
                                          ' RowIndex, or Nothing once RowIndex is beyond Rows. The
                                          ' loop continues while the candidate has no valid end
                                          ' date and is still on leave without a social-security
                                          ' benefit.
                                          historicoASerAjustado = IIf(trgMovimento.RowIndex <= trgMovimento.Rows, historicoAfastamentos.GetObjectByGridRowIndex(trgMovimento.RowIndex + 1), Nothing)
                                      Loop


                                      If historicoASerAjustado IsNot Nothing Then
                                          ' SingleOrDefault throws if more than one entry equals
                                          ' the selection, and it yields Nothing when there is
                                          ' none.
                                          Dim afastamentoAnterior = historicoAfastamentos _
                                                  .Where(Function(historicoAfastamento) historicoAfastamentoSelecionado.Equals(historicoAfastamento)) _
                                                  .SingleOrDefault()

                                          If afastamentoAnterior IsNot Nothing Then
                                              Dim afastamentoQueSerAjustado = historicoASerAjustado
                                              afastamentoQueSerAjustado.Bloqueado = True
                                              ' The motive code is chosen by the company flag
                                              ' inUtilizaAtoLegal, which is loaded in
                                              ' CarregarInformacoesEmpresa.
                                              afastamentoQueSerAjustado.CdMotivoAfastamento = If(empresa.inUtilizaAtoLegal, 10, 9)
                                              afastamentoQueSerAjustado.DescricaoMotivoAfastamento = "VOLTA AO TRABALHO"
                                              ' The return starts the day after the previous leave
                                              ' ends: a leave ending on day 10 gives a return on
                                              ' day 11.
                                              afastamentoQueSerAjustado.DtInicioAfastamento = afastamentoAnterior.DtFimAfastamento.AddDays(1)
                                              afastamentoQueSerAjustado.InParticipaSefip = afastamentoAnterior.InParticipaSefip
                                              afastamentoQueSerAjustado.DsObservacao = "GERADO AUTOMATICAMENTE PARA CONCLUSAO DO BENEFICIO"

                                              If DateExtension.IsValid(afastamentoAnterior.DtFimAfastamento) Then afastamentoQueSerAjustado.DtFimAfastamento = afastamentoQueSerAjustado.DtFimAfastamento
                                          End If
                                      End If

                                      ' retornamos para o afastamento selecionado, para continuar o processamento natural da grid
                                      Do Until Equals(historicoAfastamentoSelecionado, afastamentoSelecionado)
                                          ' The loop body runs only while the selection differs
                                          ' from the value saved when this row's pass began.
                                          historicoAfastamentoSelecionado = IIf(trgMovimento.RowIndex >= 0, historicoAfastamentos.GetObjectByGridRowIndex(trgMovimento.RowIndex - 1), Nothing)
                                      Loop

                                  End Sub)
    End Sub

    ''' <summary>
    ''' The end date is inclusive, start + days - 1: 15 days from day 1 end on day 15. An invalid
    ''' start date or zero days clears the end date to MinValue.
    ''' </summary>
    Private Sub CalcularDataFimAfastamento(ByVal numeroDiasAfastamento As Integer)
        If Not DateExtension.IsValid(historicoAfastamentoSelecionado.DtInicioAfastamento) OrElse _
            numeroDiasAfastamento = 0 Then
            historicoAfastamentoSelecionado.DtFimAfastamento = DateTime.MinValue
        Else
            historicoAfastamentoSelecionado.DtFimAfastamento = historicoAfastamentoSelecionado.DtInicioAfastamento.AddDays(numeroDiasAfastamento - 1)
        End If
    End Sub

    ''' <summary>
    ''' Runs only when the registration and contract fields and their global counterparts are all
    ''' non-blank. Otherwise nothing changes, and calculoFechado remains reset.
    ''' </summary>
    Private Sub CarregarHistoricoAfastamentos()
        calculoFechado = False

        If Not String.IsNullOrWhiteSpace(txtCdMatricula.Text) AndAlso _
           Not String.IsNullOrWhiteSpace(mskSqContrato.Text) AndAlso _
           Not String.IsNullOrWhiteSpace(SelecaoFuncionario.Matricula) AndAlso _
                Not String.IsNullOrWhiteSpace(glbSqContrato) Then

            CmdBotaoConsultaEspecifica.Enabled = False
            ' Write and delete buttons follow the user's permissions on this form.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

            ESocialValida.CarregaItensComboGrid(trgMovimento, "tpProc", "Tipo de Processo", True)
            ' Column 22 gets its list items from the "tpProc" eSocial items. Entry 4 is then
            ' emptied.
            trgMovimento.VListColumn = 22
            trgMovimento.VListData(4) = ""
            trgMovimento.VListText(4) = ""

            ' Columns 22 to 24 are shown only when the contract regime type is 0.
            trgMovimento.ColumnVisible(22) = funcionarioSelecionado.TpRegimeContrato = 0
            trgMovimento.ColumnVisible(23) = funcionarioSelecionado.TpRegimeContrato = 0
            trgMovimento.ColumnVisible(24) = funcionarioSelecionado.TpRegimeContrato = 0

            If Not ValidarDiaInicioPontoEscalaDeTrabalho(funcionarioSelecionado.CdEscalaTrabalho) Then

                supSMsgBox(String.Format("Escala ({0}) está com Dia Início Ponto Inválido, verifique!", funcionarioSelecionado.CdEscalaTrabalho), vbExclamation)

                ' An invalid escala ends the load after the buttons have been set but before any
                ' history is read.
                Exit Sub

            End If

            periodoApuracaoAfastamentos = New PeriodoApuracaoAfastamentoDTO

            ' The period comes back as "start@end", and each part is parsed with CDate. An empty
            ' result leaves the new DTO's dates at their defaults.
            Dim datas As String = modMOVIMENT.PeriodoApuracaoAfastamentos(funcionarioSelecionado.CdEscalaTrabalho)

            If Not String.IsNullOrWhiteSpace(datas) Then

                Dim arr() As String = datas.Split("@"c)

                periodoApuracaoAfastamentos.DataInicio = CDate(arr(0))
                periodoApuracaoAfastamentos.DataFim = CDate(arr(1))

            End If

            'Busca os afastamentos do funcionário
            historicoAfastamentos = historicoAfastamentosDao.ObterTodos(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, glbDtRef, chkAfastVencidos.Checked)

            ' The column indexes are checked for being greater than 0 before use, so a value of 0
            ' leaves the column untouched.
            If locIdxColunaCargoRemun > 0 Then
                trgMovimento.ColumnVisible(locIdxColunaCargoRemun) = False
            End If

            If locIdxColunaCNPJMandatoEletivo > 0 Then
                trgMovimento.ColumnVisible(locIdxColunaCNPJMandatoEletivo) = False
            End If

            For i = 0 To historicoAfastamentos.Count - 1
                With historicoAfastamentos(i)

                    Dim motivoAfastamentoAnterior As HistoricoMovimentoAfastamentoViewModel = Nothing

                    If i > 0 Then
                        motivoAfastamentoAnterior = historicoAfastamentos(i - 1)
                    End If

                    ' se data fim não inválida, calcula número de dias
                    .DtInicioAfastamentoOriginal = .DtInicioAfastamento
                    If DateExtension.IsValid(.DtFimAfastamento) Then
                        ' Inclusive day count: end + 1 - start, so a leave that starts and ends on
                        ' the same day counts as 1 day.
                        .TotalDiasAfastamento = (.DtFimAfastamento.AddDays(1) - .DtInicioAfastamento).TotalDays
                    End If

                    ' A row is blocked when the bitwise And of the period check and the
                    ' closed-calculation check is nonzero.
                    .Bloqueado = (PeriodoApuracao(.DtInicioAfastamento, .DtFimAfastamento, periodoApuracaoAfastamentos.DataInicio, periodoApuracaoAfastamentos.DataFim) And VerificaCalculoFechado(0, 9)) <> 0

                    If Not .Bloqueado Then
                        ' A row not blocked above is still locked if it is a vacation-interruption
                        ' leave whose start and end months both fall before the reference month.
                        ' It is also locked if it is linked to an interruption through a non-empty
                        ' UIdAfastamentoInterrupcaoFerias.
                        .Bloqueado = (.AfastamentoParaInterrupcaoFerias AndAlso
                                DateExtension.AnoMes(.DtInicioAfastamento) < DateExtension.AnoMes(CDate(glbDtRef)) AndAlso
                                DateExtension.AnoMes(.DtFimAfastamento) < DateExtension.AnoMes(CDate(glbDtRef))) OrElse
                                .UIdAfastamentoInterrupcaoFerias <> System.Guid.Empty
                    End If

                    If motivoAfastamentoAnterior IsNot Nothing Then
                        ' When this row's motive extends maternity leave and the row before is
                        ' maternity leave, the earlier row is flagged. That flag makes
                        ' trgMovimento_RowDelete refuse to delete it.
                        If _
                            motivosAfastamentosProrrogamLicencaMaternidade.Exists(
                                Function(motivoAfastamento) motivoAfastamento.CdAfastamento = .CdMotivoAfastamento) AndAlso
                                motivoAfastamentoAnterior.CdMotivoAfastamento = codigoMotivoAfastamentoLicencaMaternidade Then
                            motivoAfastamentoAnterior.InAfastamentoMaternidade = True
                        End If
                    End If

                    ' Editability belongs to the column, not the row, and is reset on every pass,
                    ' so after the loop columns 16 and 21 reflect the last row loaded.
                    trgMovimento.Column(16).Editable = False
                    trgMovimento.Column(21).Editable = False

                    Dim codigoMotivoAfastamentoeSocial As Integer
                    codigoMotivoAfastamentoeSocial = .CodMotivoAfastamentoeSocial

                    'Acidente ou Doenca de Trabalho
                    If codigoMotivoAfastamentoeSocial >= 1 AndAlso codigoMotivoAfastamentoeSocial <= 4 Then 'Todos entre 1 e 4 são Acidente Trabalho
                        trgMovimento.Column(16).Editable = True
                        .ESocialCampoItemCdItem = String.Empty
                    ElseIf codigoMotivoAfastamentoeSocial = 24 Then
                        trgMovimento.Column(21).Editable = True
                        .TpAcidTransito = 0
                    Else
                        .TpAcidTransito = 0
                        .ESocialCampoItemCdItem = String.Empty
                    End If

                    ' Passes i + 1 so that the container uses the 1-based grid row number.
                    locFactoryTriggerTCE.Ler(MontarContainerDtPrevisaoRetornoTce(historicoAfastamentos(i), i + 1))

                    .SetarParaNaoModificado(False)

                    If ObterCodigoMotivoAfastamentoeSocial(.CdMotivoAfastamento) = 22 Then
                        AdicionarOuRemoverColunasParaAfastamento22(.CdMotivoAfastamento)
                    End If
                End With
            Next

            ' This second load always includes expired leaves, whatever chkAfastVencidos says.
            ' Open-ended rows get a far-future end date, so comparisons against them have a
            ' concrete bound.
            historicoAfastamentosOriginais = historicoAfastamentosDao.ObterTodos(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, glbDtRef, True)
            historicoAfastamentosOriginais.ForEach(Sub(ha)
                                                       If Not DateExtension.IsValid(ha.DtFimAfastamento) Then ha.DtFimAfastamento = New DateTime(2999, 12, 31)
                                                   End Sub)

            IncluirNovaLinha()

            Dim totalLinhas As Integer

            ' Counted after IncluirNovaLinha, so the grid size takes in whatever that call
            ' changed.
            totalLinhas = historicoAfastamentos.Count

            trgMovimento.Rows = totalLinhas

            If totalLinhas > 0 Then supTGPosicionaUltimaLinha(trgMovimento)

            ' Locking the checkbox after the load stops the expired-leave filter from changing
            ' under a list that is already loaded.
            chkAfastVencidos.Enabled = False
        End If
    End Sub

    Private Sub CarregarInformacoesEmpresa()
        ' Only two company flags are requested. inPermiteFaltaAfastFerias is read by
        ' CarregarProgramacaoFeriasFuncionario and inUtilizaAtoLegal by AjustarGerouBeneficio.
        empresa = empresaDao.Obter(glbCdEmpresa, "inPermiteFaltaAfastFerias, inUtilizaAtoLegal")
    End Sub

    Private Sub CarregarOpcoesColuna(ByVal campo As String, ByVal Coluna As Short)

        ' Carrega as opções da coluna com os itens da tabela ESocialCampoItem

        Dim listaItens As List(Of ESocialCampoItemModel) = eSocialCampoItemDao.Obter(campo)

        trgMovimento.VListColumn = Coluna
        ' The count is converted to Short, so a list longer than Short.MaxValue fails with an
        ' overflow.
        trgMovimento.VListCount = CType(listaItens.Count(), Short)

        ' List positions start at 1 and follow the order in which eSocialCampoItemDao returned the
        ' items.
        Dim contadorLinha As Integer = 1

        listaItens.ForEach(Sub(item)

                               trgMovimento.VListData(contadorLinha) = item.CD_ITEM
                               trgMovimento.VListText(contadorLinha) = item.DS_ITEM

                               contadorLinha = contadorLinha + 1

                           End Sub)
    End Sub

    Private Sub CarregarProgramacaoFeriasFuncionario(ByVal dataInicio As Date, ByVal dataFim As Date)
        ' The reference date is the leave end, or the last day of the reference month when the end
        ' is invalid. If it lies after the start, it moves one month forward: start day 5 with end
        ' day 20 gives day 20 of the next month.
        Dim dataRef As Date = dataFim

        If Not DateExtension.IsValid(dataRef) Then
            dataRef = DateExtension.UltimoDiaDoMes(glbDtRef)
        End If
        If dataRef > dataInicio Then
            dataRef = dataRef.AddMonths(1)
        End If

        Dim periodo As PeriodoConcessaoModel = periodoConcessaoDao.ObterInformacoesConcessaoFerias(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, dataInicio, dataRef, _
                                                                           empresa.inPermiteFaltaAfastFerias)

        ' If no concession period is found, progrFeriasFuncionario keeps whatever values it held
        ' before.
        If periodo IsNot Nothing Then
            progrFeriasFuncionario.DataInicioConcessao = periodo.DtInicioConcessao
            progrFeriasFuncionario.DataFimConcessao = periodo.DtFimConcessao
            progrFeriasFuncionario.PagarComoAdiantamento = periodo.InPagarComoAdto
            progrFeriasFuncionario.TipoFerias = periodoAquisicaoDao.ObterTipoFerias(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, progrFeriasFuncionario.DataInicioConcessao)
            progrFeriasFuncionario.MotivoAfastamentoInterrupcaoFerias = instalacaoFeriasDao.ObterCodigoMotivoAfastamento(progrFeriasFuncionario.TipoFerias)
        End If
    End Sub

    Private Sub CarregarTexto()
        Dim cdTexto As Integer

        ' Val yields 0 for blank or non-numeric text, and in that case no lookup is made.
        If Val(mskcdTexto.Text) <> 0 Then
            cdTexto = CInt(Val(mskcdTexto.Text))
            Dim texto = textoDao.Obter(cdTexto)
            If texto Is Nothing Then
                ' An unknown code closes the snapshot, shows a warning and returns focus to the
                ' code field.
                glbSnapShot.Close()
                supSMsgBox("Código Do texto inválido!", vbExclamation)
                supVoltaCampo(mskcdTexto)
                Exit Sub
            End If
            txtdsTexto.Text = texto.DsTexto
            mskcdTexto.Description = texto.NmTexto
        End If
    End Sub

    ''' <summary>
    ''' Creates or refills the blocked leave that returns the employee after a vacation
    ''' interruption. It is linked to the selected row through UIdAfastamentoInterrupcaoFerias and
    ''' draws its dates and motive from progrFeriasFuncionario.
    ''' </summary>
    Private Sub CriarOuAjustarAfastamentoRetornoAutomaticoInterrupcaoDeFerias(ByVal dataInicioAfastamento As Date)
        Dim afastamentoRetorno As HistoricoMovimentoAfastamentoViewModel

        Dim noDeletados = historicoAfastamentos.NotDeletedObjects()
        Dim naoAdicionarNovoMotivoAfastamento As Boolean

        ' A selection on the last row that is not deleted is the blank entry row, so a fresh
        ' return row is taken from NovoAfastamento().
        If noDeletados.IndexOf(historicoAfastamentoSelecionado) = noDeletados.Count - 1 Then
            ' Caso seja o afastamento de preenchimento de um novo registro, 
            'cria nova variável e atribui afastamento
            afastamentoRetorno = NovoAfastamento()
            naoAdicionarNovoMotivoAfastamento = True
        Else
            ' First throws when no return row is linked to the selected row's UId.
            afastamentoRetorno = noDeletados _
                .Where(Function(ha) ha.UIdAfastamentoInterrupcaoFerias = historicoAfastamentoSelecionado.UId) _
                .First()
        End If

        ' AjustarAfastamentoInterrupcaoFerias moves the occupied slot's contents down and blanks
        ' it, so the same object is then refilled below.
        If Not naoAdicionarNovoMotivoAfastamento AndAlso afastamentoRetorno.CdMotivoAfastamento > 0 Then
            ' abre lugar para o afastamento para interrupção de férias
            AjustarAfastamentoInterrupcaoFerias(afastamentoRetorno)
        End If

        afastamentoRetorno.Bloqueado = True
        afastamentoRetorno.UIdAfastamentoInterrupcaoFerias = historicoAfastamentoSelecionado.UId
        afastamentoRetorno.DtInicioAfastamento = dataInicioAfastamento
        afastamentoRetorno.DtInicioConcessaoFerias = progrFeriasFuncionario.DataInicioConcessao
        afastamentoRetorno.DtFimConcessaoFerias = progrFeriasFuncionario.DataFimConcessao
        ' Days are counted from the selected row's start to the concession end, inclusive, not
        ' from dataInicioAfastamento: a start on day 10 and a concession end on day 20 give 11
        ' days.
        afastamentoRetorno.TotalDiasAfastamento = (progrFeriasFuncionario.DataFimConcessao - historicoAfastamentoSelecionado.DtInicioAfastamento).TotalDays + 1

        If DateExtension.IsValid(dataInicioAfastamento) Then
            ' The end date is set only when the start is valid, and it keeps the inclusive rule:
            ' start + days - 1.
            afastamentoRetorno.DtFimAfastamento = dataInicioAfastamento.AddDays(afastamentoRetorno.TotalDiasAfastamento - 1)
        End If

        afastamentoRetorno.DsObservacao = "Afastamento para Interrupção de Férias " & DateExtension.DiaMesEAno(historicoAfastamentoSelecionado.DtInicioAfastamento)

        Dim motivoAfastamento As String = motivoAfastamentoDao.ObterDescricao(progrFeriasFuncionario.MotivoAfastamentoInterrupcaoFerias)

        ' The description and the Sefip flag are copied only when a description exists, but the
        ' motive code below is set in every case.
        If Not String.IsNullOrWhiteSpace(motivoAfastamento) Then
            afastamentoRetorno.DescricaoMotivoAfastamento = motivoAfastamento
            afastamentoRetorno.InParticipaSefip = historicoAfastamentoSelecionado.InParticipaSefip
        End If

        afastamentoRetorno.CdMotivoAfastamento = progrFeriasFuncionario.MotivoAfastamentoInterrupcaoFerias

        ' Resizes the grid to the rows that are not deleted, so a row created or shifted above
        ' becomes visible.
        Me.trgMovimento.Rows = historicoAfastamentos.CountNotDeleted()
        Me.trgMovimento.Refresh()
    End Sub

    ''' <summary>
    ''' Compares the selected row's start date with the container's dtInicioAfastamento. Two invalid
    ''' dates count as equal, an invalid row date against a valid container date counts as
    ''' different, and any other pair is compared directly.
    ''' </summary>
    Private Function DatasIguais() As Boolean
        If Not DateExtension.IsValid(historicoAfastamentoSelecionado.DtInicioAfastamento) AndAlso Not DateExtension.IsValid(containerObservacoes.FieldByName("dtInicioAfastamento").AsDate) Then
            Return True
        ElseIf Not DateExtension.IsValid(historicoAfastamentoSelecionado.DtInicioAfastamento) AndAlso DateExtension.IsValid(containerObservacoes.FieldByName("dtInicioAfastamento").AsDate) Then
            Return False
        Else
            Return containerObservacoes.FieldByName("dtInicioAfastamento").AsDate = historicoAfastamentoSelecionado.DtInicioAfastamento
        End If
    End Function

End Class
