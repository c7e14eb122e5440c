' Validates the leave grid before it is saved, returning False at the first problem after showing
' a message and usually moving the trgMovimento cursor to the offending row and column.
' ValidarGravacao first handles the currently selected leave row, where O3/P3 leave types can be
' turned into an INSS benefit, possibly after asking the user. It then makes two passes over the
' filled leave records, runs a trigger check between them, and finally tests newly added records
' for overlap with the original ones. Its ByRef parameters carry back whether a benefit was
' generated and whether excluirFichaFinanceira applies, along with cdCID and dtRetornoAfastamento.
' VerificarIntervalosGrid is called inside it to compare the selected row with the other grid
' rows, and VerificarNumeroOcorrenciasAfstamentoMotivo separately checks how often a leave reason
' has been used; all of them read historicoAfastamentoSelecionado and historicoAfastamentos.
Imports System.ComponentModel
Imports System.Linq
Imports GP.DAO
Imports GP.Dominio
Imports GP.Utils
Imports GP.Utils.Extensions
Imports GP.Dominio.Calculo
Imports GP.Dominio.LeitorDeModelo.Excecoes
Imports SULibrary

Partial Public Class clrMovimentoAfastamento
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Returns True only when every check passes. gravarGerouBeneficio and excluirFichaFinanceira
    ''' are only ever set here, mostly to True, so the caller's initial values stand for any path
    ''' that does not assign them.
    ''' </summary>
    Private Function ValidarGravacao(ByRef gravarGerouBeneficio As Boolean, ByRef excluirFichaFinanceira As Boolean,
                                     ByRef cdCID As String, ByRef dtRetornoAfastamento As Date) As Boolean

        ' These three values stay at zero unless a row is selected, in which case
        ' InicializarVariaveisAfastamentoO3P3 fills them before they are compared.
        Dim qtdFaltasO3P3 As Integer = 0
        Dim inicioIntervaloO3P3 As Integer = 0
        Dim fimIntervaloO3P3 As Integer = 0

        ' A grid with a single row whose first column evaluates to zero means no movement was
        ' typed at all, so saving stops before any record is examined.
        If trgMovimento.Rows = 1 And Val(trgMovimento.ColumnText(1)) = 0 Then
            supSMsgBox("Falta informar o Movimento!", 48)
            supVoltaCampo(trgMovimento)
            Return False
        End If

        Dim index As Integer

        If historicoAfastamentoSelecionado IsNot Nothing Then
            ' The interval type string decides below whether the O3/P3 benefit logic applies;
            ' other values skip straight to the deletion and vacation checks.
            Dim tipoIntervaloAfastamento = modMOVIMENT.BuscarAfastamentoIntervalosO3P3(historicoAfastamentoSelecionado.CdMotivoAfastamento)

            ' cdCID and dtRetornoAfastamento are ByRef parameters of this method, so any value
            ' they receive here also reaches the caller, and both are reused in the
            ' VerificarAfastamentoO3P3 calls below.
            InicializarVariaveisAfastamentoO3P3(inicioIntervaloO3P3, fimIntervaloO3P3, qtdFaltasO3P3, cdCID, dtRetornoAfastamento)

            'HD 49780
            If historicoAfastamentoSelecionado.DtFimAfastamento.IsValid() Then
                'HD-48662
                If tipoIntervaloAfastamento = "O3" Or tipoIntervaloAfastamento = "P3" Then
                    qtdFaltasO3P3 = VerificarAfastamentoO3P3(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato,
                                                             historicoAfastamentoSelecionado.CdMotivoAfastamento,
                                                             historicoAfastamentoSelecionado.DtInicioAfastamento, dtRetornoAfastamento,
                                                             cdCID, False)

                    ' The count must fall after the start of the interval and no later than its
                    ' end; for example, with a start of 15 and an end of 30, a count of 20 enters
                    ' this branch, while a count of 35 falls to the ElseIf below.
                    If qtdFaltasO3P3 > inicioIntervaloO3P3 AndAlso qtdFaltasO3P3 <= fimIntervaloO3P3 Then
                        ' When exibirMensagem is off, the user decides whether to make this a
                        ' benefit. When it is on, nothing is asked: the count is recomputed with
                        ' the last argument True, and condicaoMensagem decides instead.
                        If Not exibirMensagem Then
                            If supFMsgBox("Este Afastamento excede o limite do primeiro intervalo de 15 dias. Deseja tornar como Benefício para o INSS?", vbQuestion + vbYesNo + vbDefaultButton2, 0) = vbYes Then
                                CarregaAfastamentoO3P3Grid(fimIntervaloO3P3, cdCID)
                                gravarGerouBeneficio = True
                                historicoAfastamentoSelecionado.InGerouBeneficio = True
                                ' The grid row is refreshed so that the changed InGerouBeneficio
                                ' shows immediately.
                                trgMovimento.Refresh(trgMovimento.RowIndex)
                            End If
                        Else
                            ' If the expired-leave option is ticked, no benefit is generated on
                            ' this path.
                            If Not chkAfastVencidos.Checked Then
                                qtdFaltasO3P3 = VerificarAfastamentoO3P3(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato,
                                                                         historicoAfastamentoSelecionado.CdMotivoAfastamento,
                                                                         historicoAfastamentoSelecionado.DtInicioAfastamento, dtRetornoAfastamento,
                                                                         cdCID, True)
                                If condicaoMensagem Then
                                    gravarGerouBeneficio = True
                                    historicoAfastamentoSelecionado.InGerouBeneficio = True
                                    trgMovimento.Refresh(trgMovimento.RowIndex)
                                Else
                                    gravarGerouBeneficio = False
                                End If
                            Else
                                gravarGerouBeneficio = False
                            End If
                        End If

                    ElseIf qtdFaltasO3P3 > fimIntervaloO3P3 And VerificarAfastamentoO3P3(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato,
                                                                                         historicoAfastamentoSelecionado.CdMotivoAfastamento,
                                                                                         historicoAfastamentoSelecionado.DtInicioAfastamento,
                                                                                         dtRetornoAfastamento, cdCID, True) > inicioIntervaloO3P3 Then

                        gravarGerouBeneficio = True
                        historicoAfastamentoSelecionado.InGerouBeneficio = "-1"
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                    ElseIf condicaoMensagem Then
                        gravarGerouBeneficio = True
                    End If

                End If
            End If

            ' For a leave without a valid end date, O3/P3 types always prompt for the benefit
            ' unless an earlier branch has already set it, and AjustarGerouBeneficio runs only on
            ' a Yes answer.
            If Not historicoAfastamentoSelecionado.DtFimAfastamento.IsValid() Then
                If Not gravarGerouBeneficio Then
                    If tipoIntervaloAfastamento = "O3" Or tipoIntervaloAfastamento = "P3" Then
                        If supFMsgBox("Este Afastamento excede o limite do primeiro intervalo de 15 dias. Deseja tornar como Benefício para o INSS?", vbQuestion + vbYesNo + vbDefaultButton2, 0) = vbYes Then
                            CarregaAfastamentoO3P3Grid(fimIntervaloO3P3, cdCID)
                            gravarGerouBeneficio = True
                            historicoAfastamentoSelecionado.InGerouBeneficio = True
                            trgMovimento.Refresh(trgMovimento.RowIndex)
                            AjustarGerouBeneficio()
                        End If
                    End If
                End If
            End If

            ' A selected row with neither a start nor an end date is removed from the history
            ' while the delete button is disabled, so it never reaches the filtered list built
            ' below.
            If Not historicoAfastamentoSelecionado.DtFimAfastamento.IsValid() AndAlso
               (Not historicoAfastamentoSelecionado.DtInicioAfastamento.IsValid() _
               And Not sbbButtonBar.Buttons("Exclui").Enabled) Then
                ExcluirRegistroHistoricoAfastamento(historicoAfastamentoSelecionado)
            End If

            'CDTA
            If historicoAfastamentoSelecionado.AfastamentoParaInterrupcaoFerias AndAlso
               historicoAfastamentoSelecionado.PossuiRetornoAutomaticoDeInterrupcaoDeFerias AndAlso
               historicoAfastamentoSelecionado.DtFimAfastamento < progrFeriasFuncionario.DataFimConcessao Then
                ' For a vacation-interruption leave with automatic return, the end must not come
                ' before the vacation grant's end; the loop below applies a stricter rule that
                ' also rejects an equal date.
                supSMsgBox("A data de Fim deve ser maior que a data de fim da Programação das Férias.", 48)
                supVoltaCampo(trgMovimento)
                Return False
            End If
        End If

        ' A trailing row with reason 0 is the empty row of the grid and is removed before
        ' filtering. Last() needs the collection to hold at least one item.
        If historicoAfastamentos.Last().CdMotivoAfastamento = 0 Then _
            ExcluirRegistroHistoricoAfastamento(historicoAfastamentos.Last())

        ' Kept records are inserted ones, changed ones, and unchanged ones that have a valid start
        ' date; deleted objects are excluded. The list keeps its original order, and the loops
        ' below use the position of a record in it as the grid row index, starting at 1.
        Dim historicoAfastamentosPreenchidos = _
            historicoAfastamentos.NotDeletedObjects().Where(Function(ha) ha.EstadoDaEntidade = DominioBase.EstadoEntidade.Inserido Or ha.EstadoDaEntidade = DominioBase.EstadoEntidade.AlteradoBancoDados Or (ha.EstadoDaEntidade = DominioBase.EstadoEntidade.Normal And ha.DtInicioAfastamento.IsValid())).ToList()


        ' First pass: checks on each record's own fields. index moves forward only when a record
        ' passes, so a failure leaves it pointing at that record.
        index = 1
        For Each registro In historicoAfastamentosPreenchidos

            ' With automatic return from a vacation interruption, column 5 (the end date) is
            ' required and must be strictly after DataFimConcessao.
            If registro.PossuiRetornoAutomaticoDeInterrupcaoDeFerias Then
                If Not registro.DtFimAfastamento.IsValid() Then
                    supSMsgBox("Esta coluna tem conteúdo obrigatório.", 48)
                    trgMovimento.RowIndex = index
                    trgMovimento.ColumnIndex = 5
                    supVoltaCampo(trgMovimento)
                    Return False
                ElseIf registro.DtFimAfastamento <= progrFeriasFuncionario.DataFimConcessao Then
                    supSMsgBox("A data de Fim deve ser maior que a data de fim da Programação das Férias.", 48)
                    trgMovimento.RowIndex = index
                    trgMovimento.ColumnIndex = 5
                    supVoltaCampo(trgMovimento)
                    Return False
                End If
            End If

            If registro.CdMotivoAfastamento = 0 Then
                supSMsgBox("Existem registros sem Código de Afastamento. Verifique!", 48)
                trgMovimento.RowIndex = index
                trgMovimento.ColumnIndex = 1
                supVoltaCampo(trgMovimento)
                Return False
            End If

            ' A blank UF is accepted; only a non-blank value is looked up through
            ' unidadeFederacaoDao.
            Dim ufocText As String = registro.UFOC
            If Not String.IsNullOrWhiteSpace(ufocText) AndAlso
               Not unidadeFederacaoDao.Existe(ufocText) Then
                supSMsgBox("UF não cadastrada.", 48)
                trgMovimento.RowIndex = index
                trgMovimento.ColumnIndex = 19
                supVoltaCampo(trgMovimento)
            End If

            ' This applies only when a previous eSocial reason id exists and no process number has
            ' been given. Answering Yes stops the save and opens column 22 for input; answering No
            ' lets the save continue without the number.
            If registro.IdMotAfasteSocialAnt > 0 AndAlso
               String.IsNullOrWhiteSpace(registro.NrProcessoJudBeneficio) AndAlso
               supFMsgBox("O Número do Processo é Obrigatório quando houve alteração no Motivo do Afastamento, Deseja informar?", vbQuestion + vbYesNo, 0) = vbYes Then
                trgMovimento.RowIndex = index
                trgMovimento.ColumnIndex = 22
                supVoltaCampo(trgMovimento)
                Return False
            End If

            index += 1
        Next

        ' A one-row container with the field critica set to grava is passed to the TCE trigger
        ' check; a False result stops the save between the two passes.
        Dim locContainer = New SULibrary.clsContainer
        locContainer.Insert()
        locContainer.Fields("critica").AsString = "grava"

        If Not locFactoryTriggerTCE.Critica(locContainer) Then
            Return False
        End If

        ' The closed-calculation check is read once without side effects, using the flag False.
        ' The call with True further down is made only when a record actually falls in a closed
        ' month.
        Dim calculoFechado = VerificaCalculoFechado(False, 9) <> 0

        index = 1
        ' Second pass: checks against the period, dates, termination, benefit codes, absences,
        ' vacations and the other grid intervals. index restarts at 1 for the same list.
        For Each registro In historicoAfastamentosPreenchidos

            ' For eSocial reason 21 an observation is required. verificarDescricaoObservacao is
            ' set before trgMovimento_ClickExt simulates a click on column 14, so the click
            ' handler can tell it came from this check.
            If (registro.CodMotivoAfastamentoeSocial = 21) _
                AndAlso String.IsNullOrWhiteSpace(registro.DsObservacoes) Then

                supSMsgBox("Esta coluna tem conteúdo obrigatório.", 48)
                trgMovimento.RowIndex = index
                trgMovimento.ColumnIndex = 14
                verificarDescricaoObservacao = True
                trgMovimento_ClickExt(index, 14, 0)

                Return False

            ElseIf motivoAfastamentoDao.EhMovimentoCedencia(registro.CdMotivoAfastamento) Then
                supSMsgBox("Código não permitido, exclusivo para Movimento de Cedência.", 48)
                trgMovimento.RowIndex = index
                trgMovimento.ColumnIndex = 1
                supVoltaCampo(trgMovimento)

                Return False
            End If

            If registro.DtInicioAfastamento.IsValid() Then
                ' Passing the start date as both ends tests whether that single day lies inside
                ' the assessment period.
                If modMOVIMENT.PeriodoApuracao(registro.DtInicioAfastamento, registro.DtInicioAfastamento, periodoApuracaoAfastamentos.DataInicio, periodoApuracaoAfastamentos.DataFim) Then

                    ' Only records that already existed (Normal or AlteradoBancoDados) are
                    ' blocked, and only when the start or end month equals the month of glbDtRef
                    ' while the calculation is closed.
                    If calculoFechado AndAlso (registro.EstadoDaEntidade = DominioBase.EstadoEntidade.Normal OrElse registro.EstadoDaEntidade = DominioBase.EstadoEntidade.AlteradoBancoDados) Then
                        If (registro.DtInicioAfastamento.AnoMes = CDate(glbDtRef).AnoMes OrElse registro.DtFimAfastamento.AnoMes = CDate(glbDtRef).AnoMes) Then
                            VerificaCalculoFechado(True, 9)
                            Return False
                        End If
                    End If
                Else
                    ' Outside the period, a leave that both starts and ends before glbDtRef needs
                    ' the expired-leave option ticked; a leave still running at glbDtRef passes.
                    If (Not chkAfastVencidos.Checked AndAlso registro.DtInicioAfastamento < CDate(glbDtRef)) AndAlso registro.DtFimAfastamento.IsValid() Then
                        If registro.DtFimAfastamento < CDate(glbDtRef) Then
                            supSMsgBox("Datas Vencidas Marcar opção Afastamentos Vencidos!", 48)
                            trgMovimento.RowIndex = index
                            trgMovimento.ColumnIndex = 5
                            supVoltaCampo(trgMovimento)
                            Return False
                        End If
                    End If
                End If
            End If

            If registro.DtFimAfastamento.IsValid() Then
                If registro.DtInicioAfastamento > registro.DtFimAfastamento Then
                    supSMsgBox("Data Início não pode ser maior que a Data Fim.", 48)
                    trgMovimento.RowIndex = index
                    trgMovimento.ColumnIndex = 5
                    supVoltaCampo(trgMovimento)
                    Return False
                End If
            End If

            If funcionarioSelecionado.DtRescisao.IsValid() Then
                If registro.DtFimAfastamento > funcionarioSelecionado.DtRescisao Then
                    supSMsgBox("Data Fim não pode ser maior que data de rescisão.", 48)
                    trgMovimento.RowIndex = index
                    trgMovimento.ColumnIndex = 5
                    supVoltaCampo(trgMovimento)
                    Return False
                End If
            End If

            ' Blocked records, and records with no reason, skip the period, start-date,
            ' grid-interval and INSS benefit checks.
            If (registro.CdMotivoAfastamento > 0) And (Not registro.Bloqueado) Then
                ' excluirFichaFinanceira becomes True as soon as any record's start-to-end range
                ' meets the assessment period, and nothing in this method sets it back to False.
                If modMOVIMENT.PeriodoApuracao(registro.DtInicioAfastamento,
                                               registro.DtFimAfastamento,
                                               periodoApuracaoAfastamentos.DataInicio,
                                               periodoApuracaoAfastamentos.DataFim) Then
                    excluirFichaFinanceira = True
                End If

                If Not registro.DtInicioAfastamento.IsValid() Then
                    supSMsgBox("Informe o Dia de início!", 48)
                    Return False
                End If

                ' VerificarIntervalosGrid always checks the selected row, not registro, so every
                ' pass through this point gives the same answer.
                If Not String.IsNullOrWhiteSpace(VerificarIntervalosGrid()) Then
                    supSMsgBox("Existe conflito entre os Intervalos (Grade)!", 48)
                    Return False
                End If

                If registro.CdEspecieBeneficioINSS > 0 AndAlso tipoEspecieBeneficioInssDao.Obter(registro.CdEspecieBeneficioINSS) Is Nothing Then
                    supSMsgBox("Código Tipo Espécie Benefício INSS(Cod.Benefício) não cadastrado!", 48)
                    trgMovimento.RowIndex = index
                    trgMovimento.ColumnIndex = 11
                    supVoltaCampo(trgMovimento)
                    Return False
                End If

                ' A benefit number without a benefit type is rejected, and a type that is present
                ' must exist through tipoEspecieBeneficioInssDao, which is checked just above.
                If registro.NrBeneficioINSS > 0 AndAlso registro.CdEspecieBeneficioINSS = 0 Then
                    supSMsgBox("O código Tipo Espécie Benefício INSS(Cod.Benefício) deve ser informado também!", 48)
                    trgMovimento.RowIndex = index
                    trgMovimento.ColumnIndex = 11
                    supVoltaCampo(trgMovimento)
                    Return False
                End If
            End If

            If registro.DtInicioAfastamento.IsValid() Then

                ' An existing absence on the start date puts the cursor on column 3.
                If movimentoFrequenciaDao.FuncionarioAfastadoNaData(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, registro.DtInicioAfastamento) Then
                    supSMsgBox("Funcionário com Falta neste período!", 48)
                    trgMovimento.RowIndex = index
                    trgMovimento.ColumnIndex = 3
                    supVoltaCampo(trgMovimento)
                    Return False
                End If

            End If

            ' This test uses the selected row's dates rather than registro's, together with
            ' glbDtRef, so it gives the same answer on every iteration.
            If historicoAfastamentoSelecionado IsNot Nothing AndAlso movimentoFrequenciaDao.FuncionarioAfastadoNoPeriodo(SelecaoFuncionario.Matricula,
                                                                                                                         SelecaoFuncionario.Contrato,
                                                                                                                         historicoAfastamentoSelecionado.DtInicioAfastamento,
                                                                                                                         historicoAfastamentoSelecionado.DtFimAfastamento,
                                                                                                                         glbDtRef) Then
                supSMsgBox("Funcionário com Falta neste período.", 48)
                trgMovimento.RowIndex = index
                trgMovimento.ColumnIndex = 5
                supVoltaCampo(trgMovimento)
                Return False
            End If

            'ED-13776
            If CBool(LeituraProgramacaoFerias(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, registro.DtInicioAfastamento, registro.DtFimAfastamento, empresa.inPermiteFaltaAfastFerias)) Then
                ' If vacation programming is found in the range, the save stops and the cursor
                ' moves to column 1 in every case; the message is shown only when the company does
                ' not have inPermiteFaltaAfastFerias set.
                If Not empresa.inPermiteFaltaAfastFerias Then
                    supSMsgBox("Funcionário de Férias neste período.", 48)
                End If
                trgMovimento.RowIndex = index
                trgMovimento.ColumnIndex = 1
                supVoltaCampo(trgMovimento)
                Return False
            End If

            index += 1
        Next

        ' Only records that did not come from the database are compared with
        ' historicoAfastamentosOriginais.
        Dim afastamentosOcorridos = (From h In historicoAfastamentosPreenchidos
                                     Where Not h.InOrigemBancoDados).ToList()

        For Each afastamentoRegistroOcorrido In afastamentosOcorridos
            Dim dtInicio As Date
            Dim dtFim As Date

            dtInicio = afastamentoRegistroOcorrido.DtInicioAfastamento

            If afastamentoRegistroOcorrido.DtFimAfastamento.IsValid() Then
                dtFim = afastamentoRegistroOcorrido.DtFimAfastamento
            Else
                ' A leave with no end date is treated as a single day for the overlap test.
                dtFim = dtInicio
            End If
            ' Two closed ranges overlap when each one starts no later than the other ends. For
            ' example, a new leave from day 10 to day 20 against an original from day 15 to day 25
            ' gives 25 >= 10 and 20 >= 15, which is a conflict.
            If historicoAfastamentosOriginais.Exists(Function(ha)
                                                         Return ha.DtFimAfastamento >= dtInicio AndAlso
                                                                dtFim >= ha.DtInicioAfastamento
                                                     End Function) Then


                supSMsgBox("Existe conflito entre os Intervalos.", 48)
                ' The grid row is the record's position in the filtered list plus one, matching
                ' the 1-based index used in the loops above.
                trgMovimento.RowIndex = historicoAfastamentosPreenchidos.IndexOf(afastamentoRegistroOcorrido) + 1
                trgMovimento.ColumnIndex = 1
                supVoltaCampo(trgMovimento)

                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Returns a message for the first conflict between the selected row and any other non-deleted
    ''' row whose reason is above zero, or String.Empty when no conflict is found; ValidarGravacao
    ''' only tests whether the result is blank.
    ''' </summary>
    Private Function VerificarIntervalosGrid() As String

        Dim dataInicio As Date = historicoAfastamentoSelecionado.DtInicioAfastamento
        Dim dataFim As Date = historicoAfastamentoSelecionado.DtFimAfastamento

        If Not historicoAfastamentoSelecionado.DtFimAfastamento.IsValid() Then
            ' A selected row without an end date is treated as a single day.
            dataFim = dataInicio
        End If

        'Uso de ToList para que não seja avaliada em cada iteração
        Dim historicoAfastamentoEmana = (From ha In historicoAfastamentos.NotDeletedObjects()
                                         Where ha IsNot historicoAfastamentoSelecionado AndAlso
                                               ha.CdMotivoAfastamento > 0).ToList()

        For Each registro In historicoAfastamentoEmana
            Dim dtInicioHist As Date = registro.DtInicioAfastamento
            Dim dtFimHist As Date = registro.DtFimAfastamento

            If Not registro.DtFimAfastamento.IsValid() Then
                ' Nothing for a Date is its minimum value, so an open-ended record compares as
                ' ending before any real date; the three range tests below then never match it,
                ' and only the equality test can.
                dtFimHist = Nothing
            End If

            ' Touching on a boundary day counts as a duplicate. For example, a selected row from
            ' day 5 to day 10 against another from day 10 to day 15 matches dataFim =
            ' dtInicioHist.
            If dataInicio = dtInicioHist Or dataInicio = dtFimHist Or dataFim = dtInicioHist Or dataFim = dtFimHist Then
                Return "O período deste lançamento já está informado!"
            ElseIf dataFim > dtInicioHist And dataFim <= dtFimHist Then

                If registro.InterrupcaoDeFerias And dtFimHist = Nothing Then
                    Return "Falta informar a data de Retorno do Afastamento!"
                Else
                    Return "O período deste lançamento já está informado!"
                End If

            ElseIf dataFim >= dtInicioHist And dataFim >= dtFimHist And dataInicio < dtFimHist Then

                Return "O período deste lançamento já está informado!"
            ElseIf dataInicio <= dtFimHist And dataInicio <= dtInicioHist And dtInicioHist < dataFim Then

                Return "O período deste lançamento já está informado!"
            End If
        Next

        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns True when the reason must be refused. That happens only with action 2, or with
    ''' action 1 when the user answers No. A reason with no description, no limit settings, a limit
    ''' of zero, a count within the limit, or any other action code returns False.
    ''' </summary>
    Private Function VerificarNumeroOcorrenciasAfstamentoMotivo(ByVal codigoMotivoAfastamento As Integer) As Boolean
        Dim motivoAfastamento = codigoMotivoAfastamento
        If String.IsNullOrWhiteSpace(motivoAfastamentoDao.ObterDescricao(motivoAfastamento)) Then Return False

        ' The count combines the database total with every in-memory row using the same reason.
        ' For example, a limit of 3 with 2 in the database and 2 in the list gives 4, which
        ' exceeds it.
        Dim q = historicoAfastamentosDao.QuantidadeOcorrenciasAfastamentosMotivo(SelecaoFuncionario.Matricula,
                                                                                 SelecaoFuncionario.Contrato,
                                                                                 motivoAfastamento)
        q += (From ha In historicoAfastamentos
              Where ha.CdMotivoAfastamento = motivoAfastamento).Count

        Dim mot = motivoAfastamentoDao.ObterNrOcorrenciasEAcao(motivoAfastamento)

        If mot IsNot Nothing Then
            If mot.NrOcorrencias = 0 Then Return False

            If q > mot.NrOcorrencias Then
                Select Case mot.InAcaoOcorrencias
                    Case 1
                        ' Answering Yes continues with the excess, so the result is False;
                        ' answering No returns True and blocks the reason.
                        Return supFMsgBox("O número de ocorrências para este Motivo de Afastamento excedeu, deseja continuar?", vbQuestion + vbYesNo, 0) = vbNo
                    Case 2
                        supSMsgBox("Motivo de Afastamento não permitido, pois excedeu o número máximo de ocorrências.", 48)
                        Return True
                End Select
            End If
        End If
        Return False
    End Function

End Class
