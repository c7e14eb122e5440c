' Validates each cell edit in the leave-movement grid and, when the edit is accepted, writes it
' into the history row behind that grid row. A Select Case on the column runs the checks for each
' column. These checks use the data-access objects, the selected employee, the reference date
' glbDtRef and the vacation schedule held in progrFeriasFuncionario. A rejected edit sets Cancel
' and leaves through Exit Sub, which also skips the final row refresh. Changes to a leave that
' interrupts vacation are also applied to its linked automatic-return row (afastamentoFerias), so
' the two rows stay consistent.
Option Explicit On

Imports System.Text.RegularExpressions
Imports GARMETIX.GP.Utils
Imports GP.Dominio
Imports GP.Dominio.Enums
Imports GP.DAO
Imports VBLibrary
Imports SULibrary

Partial Public Class clrMovimentoAfastamento
    Inherits SUControlador

    ''' <summary>
    ''' Grid validation handler. Row is the 1-based grid row, Col is the edited column and value is
    ''' the typed text. Setting Cancel to True rejects the edit. Some branches exit without setting
    ''' Cancel, and then the edit is accepted without any further check.
    ''' </summary>
    Public Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef value As String, ByRef Cancel As Boolean) _
        Handles trgMovimento.CellValidate
        Try
            ' The selected row is resolved first because nearly every branch below reads or writes
            ' historicoAfastamentoSelecionado, as do the helper methods called from them.
            historicoAfastamentoSelecionado = historicoAfastamentos.GetObjectByGridRowIndex(Row)
            Dim auxValue As Integer

            ' If the general field validation fails, the handler leaves without setting Cancel and
            ' without touching the row.
            If Not supValidaCampo(trgMovimento) Then Exit Sub

            ' Edits to a locked row are accepted as typed, but none of the checks below run and
            ' nothing is written to the row.
            If historicoAfastamentoSelecionado.Bloqueado Then Exit Sub
            ' Lets pending UI messages run before the database lookups below.
            VB6Methods.DoEvents6()
            If Row > historicoAfastamentos.Count Then Exit Sub

            ' Looked up once here and reused by the start-date, day-count and end-date branches
            ' when they shift the linked return row.
            Dim afastamentoFerias As HistoricoMovimentoAfastamentoViewModel = ObterAfastamentoDeFerias(historicoAfastamentoSelecionado)

            ' Holds the row's previous motive code during the temporary swap in the motive branch.
            Dim nCodMotivoAfastamento As Integer
            Select Case Col
                ' Columns 25 and 26 share one branch: 25 fills the flag and 26 fills the date. A
                ' value that cannot be converted throws, and the Catch at the bottom handles it.
                Case 25, 26
                    If Col = 25 Then
                        historicoAfastamentoSelecionado.InAfastPreliminar = CShort(value)
                    Else
                        historicoAfastamentoSelecionado.DtAfastPreliminar = CDate(value)
                    End If
                ' Motive column. The typed code is checked against eSocial mapping, cedência use,
                ' the employee's sex, the maternity sequence and the occurrence limits. The row's
                ' code and description change only after every check passes.
                Case 1
                    ' Val reads the leading number, so blank or non-numeric text gives 0, which
                    ' the early exit below treats as no change.
                    Dim codigoMotivo As Integer = Val(value)
                    Dim TipoAfastamentoeSocial = ObterCodigoMotivoAfastamentoeSocial(value)
                    ' eSocial code 14 is refused when the company's legal-nature code appears in
                    ' lstNaturezaJuridicaAdmPublica.
                    If TipoAfastamentoeSocial = 14 Then
                        Dim naturezaJuridica = New EmpresaDAO(glbDatabaseEmpresaODBC).ObterCodigoNaturezaJuridica()
                        If lstNaturezaJuridicaAdmPublica.Contains(naturezaJuridica) Then
                            supSMsgBox("Afastamento não é válido para eSocial.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    ' Column 11 is locked first and only reopened further down for O3/P3 motives.
                    ' So even when the motive is unchanged, the column stays locked.
                    trgMovimento.Column(11).Editable = False

                    ' Re-entering the same code, or typing zero, ends here so that the row's
                    ' dependent fields are not reset.
                    If codigoMotivo = 0 OrElse historicoAfastamentoSelecionado.CdMotivoAfastamento = codigoMotivo Then Exit Sub

                    ' Columns 16 and 21 are locked here and reopened below only for the eSocial
                    ' codes that use them.
                    trgMovimento.Column(16).Editable = False
                    trgMovimento.Column(21).Editable = False

                    historicoAfastamentoSelecionado.CodMotivoAfastamentoeSocial = ObterCodigoMotivoAfastamentoeSocial(codigoMotivo)

                    ' A motive with no eSocial mapping is accepted only if it does not take part
                    ' in SEFIP.
                    If historicoAfastamentoSelecionado.CodMotivoAfastamentoeSocial = 0 AndAlso motivoAfastamentoDao.ParticipaSefip(codigoMotivo) Then
                        supSMsgBox("O Motivo do Afastamento para o eSocial é Obrigatório.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    'ajusta para o layout de 2.2
                    AdicionarOuRemoverColunasParaAfastamento22(CInt(value))
                    ' For O3/P3 motives, the benefit column 11 becomes editable and the
                    ' generated-benefit flag is reset, so the user decides it again.
                    Select Case motivoAfastamentoIntervaloDao.ObterAfastamentoIntervalosO3P3(codigoMotivo)
                        Case "O3", "P3"
                            trgMovimento.Column(11).Editable = True
                            historicoAfastamentoSelecionado.InGerouBeneficio = False
                    End Select

                    ' eSocial codes 1 to 4 open column 16 and clear the item code. Code 25 opens
                    ' column 21 and clears the transit-accident type. Any other code clears both
                    ' fields, so values left over from the previous motive do not remain.
                    Select Case historicoAfastamentoSelecionado.CodMotivoAfastamentoeSocial
                        Case 1, 2, 3, 4
                            trgMovimento.Column(16).Editable = True
                            historicoAfastamentoSelecionado.ESocialCampoItemCdItem = String.Empty
                        Case 25
                            trgMovimento.Column(21).Editable = True
                            historicoAfastamentoSelecionado.TpAcidTransito = 0
                        Case Else
                            historicoAfastamentoSelecionado.TpAcidTransito = 0
                            historicoAfastamentoSelecionado.ESocialCampoItemCdItem = String.Empty
                    End Select

                    ' Motives reserved for cedência movements are rejected in this grid.
                    If motivoAfastamentoDao.EhMovimentoCedencia(codigoMotivo) Then
                        supSMsgBox("Código não permitido, exclusivo para Movimento de Cedência.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    'Verificação do sexo para o Afastamento informado 
                    Dim sexoMotivoAfastamento As MotivoAfastamentoSexo = motivoAfastamentoDao.Sexo(codigoMotivo)

                    ' The sex rule is applied only when neither the motive nor the employee is
                    ' marked Ambos. A mismatch is rejected with a message naming the sex the
                    ' motive allows.
                    If sexoMotivoAfastamento <> MotivoAfastamentoSexo.Ambos AndAlso funcionarioSelecionado.Sexo <> MotivoAfastamentoSexo.Ambos AndAlso sexoMotivoAfastamento <> funcionarioSelecionado.Sexo Then
                        If sexoMotivoAfastamento = MotivoAfastamentoSexo.Feminino Then
                            supSMsgBox("Motivo afastamento permitido somente para pessoas do sexo feminino.", 48)
                            Cancel = True
                            Exit Sub
                        ElseIf sexoMotivoAfastamento = MotivoAfastamentoSexo.Masculino Then
                            supSMsgBox("Motivo afastamento permitido somente para pessoas do sexo masculino.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    Dim afastamentoAnterior As HistoricoMovimentoAfastamentoViewModel
                    ' On the first row there is no previous row, so afastamentoAnterior stays
                    ' Nothing. The maternity checks below depend on that.
                    If Row > 1 Then
                        afastamentoAnterior = historicoAfastamentos.GetObjectByGridRowIndex(Row - 1)
                    End If

                    ' An extension motive needs a previous row. With no previous row the edit is
                    ' rejected. When the previous row is maternity leave, that row is flagged as
                    ' maternity. When it is some other leave, the user is only warned and the edit
                    ' continues.
                    If motivosAfastamentosProrrogamLicencaMaternidade.Exists(Function(ma) ma.CdAfastamento = codigoMotivo) Then
                        If afastamentoAnterior IsNot Nothing Then
                            If afastamentoAnterior.CdMotivoAfastamento = codigoMotivoAfastamentoLicencaMaternidade Then
                                afastamentoAnterior.InAfastamentoMaternidade = True
                                trgMovimento.Refresh(0)
                            Else
                                supSMsgBox("O Motivo do afastamento anterior deve ser de Licença Maternidade.", 48)
                            End If
                        Else
                            supSMsgBox("O Motivo do afastamento anterior deve ser de Licença Maternidade, pois este informado é de Prorrogação.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' If the previous row is maternity leave and this row's current code is not an
                    ' extension, the previous row is unlocked and its grid row redrawn.
                    If afastamentoAnterior IsNot Nothing Then
                        If afastamentoAnterior.CdMotivoAfastamento = codigoMotivoAfastamentoLicencaMaternidade Then
                            If Not motivosAfastamentosProrrogamLicencaMaternidade.Exists(Function(ma) ma.CdAfastamento = historicoAfastamentoSelecionado.CdMotivoAfastamento) Then
                                afastamentoAnterior.Bloqueado = False
                                trgMovimento.Refresh(0)
                            End If
                        End If
                    End If

                    ' The candidate code is put on the row temporarily, marked as not coming from
                    ' the database, so that the occurrence check sees the row as it would be. Both
                    ' values are restored on every path before going on.
                    nCodMotivoAfastamento = historicoAfastamentoSelecionado.CdMotivoAfastamento
                    Dim tempInOrigemBancoDados As Boolean = historicoAfastamentoSelecionado.InOrigemBancoDados
                    historicoAfastamentoSelecionado.CdMotivoAfastamento = codigoMotivo
                    historicoAfastamentoSelecionado.InOrigemBancoDados = False

                    ' A True result means the motive's occurrence limit would be exceeded, so the
                    ' original values are put back and the edit is rejected.
                    If Me.VerificarNumeroOcorrenciasAfstamentoMotivo(codigoMotivo) Then
                        historicoAfastamentoSelecionado.CdMotivoAfastamento = nCodMotivoAfastamento
                        historicoAfastamentoSelecionado.InOrigemBancoDados = tempInOrigemBancoDados
                        Cancel = True
                        Exit Sub
                    End If

                    historicoAfastamentoSelecionado.CdMotivoAfastamento = nCodMotivoAfastamento
                    historicoAfastamentoSelecionado.InOrigemBancoDados = tempInOrigemBancoDados

                    ' An empty description means the motive does not exist. Only a found
                    ' description lets the code, description and SEFIP flag be written to the row.
                    Dim DsMotivoAfastamento As String = motivoAfastamentoDao.ObterDescricao(codigoMotivo)
                    If Not String.IsNullOrWhiteSpace(DsMotivoAfastamento) Then
                        historicoAfastamentoSelecionado.CdMotivoAfastamento = codigoMotivo
                        historicoAfastamentoSelecionado.DescricaoMotivoAfastamento = DsMotivoAfastamento
                        historicoAfastamentoSelecionado.InParticipaSefip = motivoAfastamentoDao.ParticipaSefip(codigoMotivo)
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                    Else
                        supSMsgBox("Afastamento não Cadastrado!", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    Dim idMotivoAfastamentoESocial = motivoAfastamentoDao.ObterIdMotivoAfastamentoESocial(codigoMotivo)
                    ' The row's current eSocial motive id and the new motive's id are both passed,
                    ' so the S-2230 retification logic can compare them.
                    Me.ESocialRetificacao2230(historicoAfastamentoSelecionado.IdMotivoAfastamentoeSocial, idMotivoAfastamentoESocial)

                    ' Changing the motive drops any automatic vacation-interruption return set up
                    ' earlier.
                    historicoAfastamentoSelecionado.PossuiRetornoAutomaticoDeInterrupcaoDeFerias = False

                ' Date.Parse throws on text that is not a date, and the Catch block then reports
                ' the error without setting Cancel.
                Case 3  'Data de Início do Afastamento
                    Dim dataNova As Date = Date.Parse(value)

                    ' The start must fall on or after admission. When a termination date exists,
                    ' the start must fall strictly before it.
                    If dataNova < funcionarioSelecionado.DtAdmissao Then
                        supSMsgBox($"Data Início menor que a data de admissão ({funcionarioSelecionado.DtAdmissao:dd/MM/yyyy}).", 48)
                        Cancel = True
                        Exit Sub
                    ElseIf funcionarioSelecionado.DtRescisao.IsValid() AndAlso dataNova >= funcionarioSelecionado.DtRescisao Then
                        supSMsgBox($"Data Início não pode ser maior que data de rescisão ({funcionarioSelecionado.DtRescisao:dd/MM/yyyy}).", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Two live rows may not share a start date. The row being edited is excluded
                    ' so that it does not match itself.
                    Dim afastamentoDuplicado = historicoAfastamentos.NotDeletedObjects().FirstOrDefault(Function(ha) ha IsNot historicoAfastamentoSelecionado AndAlso ha.DtInicioAfastamento = dataNova)

                    If afastamentoDuplicado IsNot Nothing Then
                        supMsgBox($"Data Início coincide com outro afastamento:{vbNewLine}{Space(4)}Cód:{afastamentoDuplicado.CdMotivoAfastamento} de {afastamentoDuplicado.Periodo}.", MsgBoxStyle.Exclamation, "")
                        Cancel = True
                        Exit Sub
                    End If

                    Dim codAfastamentoESocial As Short = ObterCodigoMotivoAfastamentoeSocial(Trim(CStr(historicoAfastamentoSelecionado.CdMotivoAfastamento)))
                    ' For eSocial codes 15 and 18, a future start is limited to less than two or
                    ' four months after today. Both sides are formatted as yyyyMMdd, so comparing
                    ' the strings orders them like the dates.
                    If codAfastamentoESocial = 15 Or codAfastamentoESocial = 18 Then
                        If CDate(Trim(value)).ToString("yyyyMMdd") > Date.Now.ToString("yyyyMMdd") Then
                            Select Case codAfastamentoESocial
                                Case 15
                                    If CDate(Trim(value)).ToString("yyyyMMdd") >= Date.Now.AddMonths(2).ToString("yyyyMMdd") Then
                                        supSMsgBox($"Data não pode ser superior ou igual a data {Date.Now.AddMonths(2):dd/MM/yyyy}", 48)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                Case 18
                                    If CDate(Trim(value)).ToString("yyyyMMdd") >= Date.Now.AddMonths(4).ToString("yyyyMMdd") Then
                                        supSMsgBox($"Data não pode ser superior ou igual a data {Date.Now.AddMonths(4):dd/MM/yyyy}", 48)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                Case Else
                                    Cancel = True
                                    Exit Sub
                            End Select
                        End If
                        historicoAfastamentoSelecionado.DtInicioAfastamento = value
                    End If

                    'Verifica se é dia Trabalhado
                    Dim CdEscalaTrabalho As Integer = 0
                    ' A scale movement for the date is looked up first. When none exists or its
                    ' scale code is 0, the employee's registered work scale is used for the day
                    ' check.
                    Dim dadosMovimentoEscala = movimentoEscalaDao.Obter(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, dataNova)
                    If dadosMovimentoEscala Is Nothing OrElse dadosMovimentoEscala.CdEscala = 0 Then
                        CdEscalaTrabalho = funcionarioDao.Obter(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, "cdEscalaTrabalho").CdEscalaTrabalho
                    End If

                    Dim liSitucao As String = modMOVIMENT.SituacaoDiaEscala(CdEscalaTrabalho, dataNova)
                    ' A start on a day marked R or C only produces a warning and does not reject
                    ' the edit.
                    If liSitucao = "R" Or liSitucao = "C" Then
                        supSMsgBox("Dia início do Afastamento não é um dia trabalhado!", 48)
                    End If

                    ' An absence already recorded on the new start date rejects it.
                    If movimentoFrequenciaDao.FuncionarioAfastadoNaData(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, dataNova) Then
                        supSMsgBox("Funcionário com Falta neste período!", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Loaded here because the vacation checks below read progrFeriasFuncionario.
                    CarregarProgramacaoFeriasFuncionario(dataNova, historicoAfastamentoSelecionado.DtFimAfastamento)

                    ' The concurrent-leave flag is recomputed on every start-date change and set
                    ' again only by the vacation branches below.
                    historicoAfastamentoSelecionado.InAfastConcomitante = False
                    ' New rows that are not yet tied to a vacation interruption check whether the
                    ' period overlaps scheduled vacation. When the row does not yet have a valid
                    ' end date, the overlap window is just the start date.
                    If Not historicoAfastamentoSelecionado.InterrupcaoDeFerias Then
                        If Not historicoAfastamentoSelecionado.InterrupcaoDeFeriasAplicada Then
                            Dim dataFimCalculo As Date = historicoAfastamentoSelecionado.DtFimAfastamento
                            'Se não informar a data fim do cálculo então atribui a data da consistência como data fim. Isto visa buscar férias dentro deste intervalo
                            If Not dataFimCalculo.IsValid Then dataFimCalculo = dataNova

                            If modGPLIB.LeituraProgramacaoFerias(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, dataNova, dataFimCalculo, empresa.inPermiteFaltaAfastFerias) Then
                                ' Vacation in a month before the reference month is allowed only
                                ' when the company permits absences during vacation, and then only
                                ' after confirmation, which marks the row as an interruption.
                                If AnoMes(dataNova) < AnoMes(glbDtRef) Then
                                    'férias ano anterior ao cálculo atual
                                    If empresa.inPermiteFaltaAfastFerias Then
                                        If supFMsgBox("Funcionário de Férias neste período. Confirma o Lançamento?", 36, 0) = 6 Then
                                            historicoAfastamentoSelecionado.InterrupcaoDeFerias = True
                                        Else
                                            Cancel = True
                                            Exit Sub
                                        End If
                                    Else
                                        supSMsgBox("Funcionário de Férias neste período.", 48)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                End If

                                'férias do ano de cálculo em processamento
                                If Not empresa.inPermiteFaltaAfastFerias Then
                                    If Not progrFeriasFuncionario.PagarComoAdiantamento Then
                                        If Not historicoAfastamentoSelecionado.InterrupcaoDeFerias Then
                                            If supFMsgBox("Funcionário de Férias neste período. Confirma a interrupção das férias?", 36, 0) = 6 Then
                                                ' An interruption is refused when a second
                                                ' programmed vacation period of the same acquisition
                                                ' period falls in the same month and the
                                                ' interruption lies in the first one.
                                                If periodoConcessaoDao.PossuiDoisPeriodosDeFeriasEInterrupcaoEstaNoPrimeiroPeriodo(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, dataNova) Then
                                                    supSMsgBox("Existe outro período de programação de Férias dentro do mesmo mês para o mesmo Período aquisitivo, interrupção não permitida.", 48)
                                                    historicoAfastamentoSelecionado.InterrupcaoDeFerias = False
                                                    Cancel = True
                                                    Exit Sub
                                                End If

                                                ' Choosing automatic return needs an interruption
                                                ' motive configured in the vacation settings,
                                                ' because the return row is built from that setup.
                                                If supFMsgBox("Programação e Cálculo Automático no Retorno do Afastamento?", 36, 0) = 6 Then
                                                    If progrFeriasFuncionario.MotivoAfastamentoInterrupcaoFerias = 0 Then
                                                        supSMsgBox("O código de Afastamento de Interrupção não está informado na Parametrização das Férias.", 48)
                                                        Cancel = True
                                                        Exit Sub
                                                    End If
                                                    historicoAfastamentoSelecionado.PossuiRetornoAutomaticoDeInterrupcaoDeFerias = True
                                                End If

                                                ' The concession window is copied onto the row so
                                                ' that later edits to the start and end dates can be
                                                ' checked against it.
                                                historicoAfastamentoSelecionado.DtInicioConcessaoFerias = progrFeriasFuncionario.DataInicioConcessao
                                                historicoAfastamentoSelecionado.DtFimConcessaoFerias = progrFeriasFuncionario.DataFimConcessao
                                                historicoAfastamentoSelecionado.InterrupcaoDeFerias = True
                                            Else
                                                Cancel = True
                                                Exit Sub
                                            End If
                                        End If
                                    Else
                                        'Deve permitir pois é Pagamento de Férias Adiantadamento
                                        historicoAfastamentoSelecionado.InAfastConcomitante = True
                                    End If
                                Else
                                    'Deve permitir Subsídio de Férias
                                    historicoAfastamentoSelecionado.InAfastConcomitante = True
                                End If
                            End If
                        End If
                    Else 'Banco de Dados 
                        ' A row that already interrupts vacation may not have its start moved when
                        ' the new date falls in a month before the reference month.
                        If AnoMes(dataNova) < AnoMes(glbDtRef) AndAlso historicoAfastamentoSelecionado.DtInicioAfastamento <> dataNova Then
                            supSMsgBox("O Movimento não pode ser alterado, há cálculos de Folha de Pagamento calculadas com a Nova Data Informada.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' When the new start falls inside the current assessment period, a closed
                    ' calculation for that period rejects the edit.
                    If PeriodoApuracao(dataNova, dataNova, periodoApuracaoAfastamentos.DataInicio, periodoApuracaoAfastamentos.DataFim) Then
                        If VerificaCalculoFechado(-1, 9) Then
                            Cancel = True
                            Exit Sub
                        End If
                    ElseIf Not chkAfastVencidos.Checked AndAlso dataNova < glbDtRef AndAlso historicoAfastamentoSelecionado.DtFimAfastamento.IsValid Then
                        If historicoAfastamentoSelecionado.DtFimAfastamento >= glbDtRef Then
                            supSMsgBox("Datas Vencidas Marcar opção Afastamentos Vencidos!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' For an interruption with automatic return, moving the start also moves both
                    ' this row's end and the linked return row. Payroll months before the
                    ' reference month stay fixed.
                    If afastamentoFerias IsNot Nothing AndAlso historicoAfastamentoSelecionado.AfastamentoParaInterrupcaoFerias AndAlso historicoAfastamentoSelecionado.PossuiRetornoAutomaticoDeInterrupcaoDeFerias Then
                        If AnoMes(dataNova) < AnoMes(glbDtRef) AndAlso AnoMes(dataNova) <> AnoMes(historicoAfastamentoSelecionado.DtInicioAfastamento) Then
                            supSMsgBox("O Movimento não pode ser alterado, há cálculos de Folha de Pagamento calculadas com a Nova Data Informada.", 48)
                            Cancel = True
                            Exit Sub
                        ElseIf historicoAfastamentoSelecionado.DtInicioAfastamento <> dataNova Then
                            If supFMsgBox("A data de retorno do Afastamento será alterada, confirma alteração?", 36, 0) = 7 Then
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        'Verifica se data está entre o período de Concessão 
                        If historicoAfastamentoSelecionado.EstadoDaEntidade <> DominioBase.EstadoEntidade.Novo AndAlso Not ValidarDataConcessaoFerias(historicoAfastamentoSelecionado.DtInicioAfastamentoOriginal, value) Then
                            supSMsgBox("A Data deve ser entre o Período de Concessão das Férias, alteração não permitida.", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        ' A start outside the concession window can only be accepted by undoing
                        ' the interruption. Confirming deletes this row and leaves without
                        ' cancelling. Declining rejects the edit.
                        If Not (dataNova >= progrFeriasFuncionario.DataInicioConcessao And dataNova <= progrFeriasFuncionario.DataFimConcessao) Then
                            If supFMsgBox("A interrupção de Férias será desfeita, confirma alteração?", 36, 0) = 6 Then
                                ExcluirLinha(historicoAfastamentoSelecionado)
                                Exit Sub
                            End If

                            Cancel = True
                            Exit Sub
                        End If

                        ' The day count is kept and the end is moved with the start. For example,
                        ' 10 days from day 12 ends on day 21.
                        If historicoAfastamentoSelecionado.TotalDiasAfastamento > 0 Then
                            historicoAfastamentoSelecionado.DtFimAfastamento = dataNova.AddDays(historicoAfastamentoSelecionado.TotalDiasAfastamento - 1)

                            ' The return row starts on the next working day after the new end. Its
                            ' length covers the days from the new start to the concession end,
                            ' inclusive: with the concession ending on day 30 and a new start on
                            ' day 12, that is 19 days.
                            Dim dtInicioNovoAfastamento As String = funDiaUtil(CDate(historicoAfastamentoSelecionado.DtFimAfastamento.AddDays(1)), SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato)
                            afastamentoFerias.DtInicioAfastamento = dtInicioNovoAfastamento
                            afastamentoFerias.TotalDiasAfastamento = (progrFeriasFuncionario.DataFimConcessao - dataNova).TotalDays + 1
                            afastamentoFerias.DtFimAfastamento = afastamentoFerias.DtInicioAfastamento.AddDays(afastamentoFerias.TotalDiasAfastamento - 1)

                            ' Grid rows are 1-based, so the row's index among non-deleted objects
                            ' is shifted by one.
                            trgMovimento.Refresh(historicoAfastamentos.NotDeletedObjects().IndexOf(afastamentoFerias) + 1)
                        End If
                    End If

                    historicoAfastamentoSelecionado.DtInicioAfastamento = dataNova
                ' Day-count column. The end date is worked out from the start date plus the count,
                ' and the new end is checked against vacation, gaps in the grid, closed periods
                ' and termination.
                Case 4  'Número De Dias De Afastamento
                    If (Not historicoAfastamentoSelecionado.DtInicioAfastamento.IsValid()) Then
                        supSMsgBox("Informe Data Início.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Val takes the leading number, so an empty cell gives 0.
                    auxValue = Val(value)
                    ' The check below reads DtFimAfastamento after this call.
                    Me.CalcularDataFimAfastamento(auxValue)

                    'Quando inclui período de afastamento interrompe as férias este período ao Incluir o OCORRENCIA.
                    If auxValue > 0 AndAlso historicoAfastamentoSelecionado.AfastamentoParaInterrupcaoFerias AndAlso historicoAfastamentoSelecionado.DtFimAfastamento <= historicoAfastamentoSelecionado.DtFimConcessaoFerias Then
                        supSMsgBox("A data de Fim deve ser maior que a data de fim da Programação das Férias.", 48)
                        exibirMensagem2 = True
                        Cancel = True
                        Exit Sub
                    End If

                    'Alteração de Afastamento por Férias
                    If afastamentoFerias IsNot Nothing AndAlso historicoAfastamentoSelecionado.AfastamentoParaInterrupcaoFerias AndAlso Not historicoAfastamentoSelecionado.ExcluirInterrupcaoFerias AndAlso
                    historicoAfastamentoSelecionado.PossuiRetornoAutomaticoDeInterrupcaoDeFerias Then
                        ' The row's total is only overwritten at the end of this branch, so here
                        ' it still holds the old count to compare against.
                        If historicoAfastamentoSelecionado.TotalDiasAfastamento <> auxValue Then
                            If auxValue = 0 Then
                                supSMsgBox("Esta coluna tem conteúdo obrigatório.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                            If supFMsgBox("A data de retorno do Afastamento será alterada, confirma alteração?", 36, 0) = 7 Then
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        If historicoAfastamentoSelecionado.EstadoDaEntidade <> DominioBase.EstadoEntidade.Novo AndAlso Not ValidarDataConcessaoFerias(historicoAfastamentoSelecionado.DtInicioAfastamentoOriginal, historicoAfastamentoSelecionado.DtInicioAfastamento) Then
                            supSMsgBox("A Data deve ser entre o Período de Concessão das Férias, alteração não permitida.", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        Dim dtInicioNovoAfastamento As Date = Nothing

                        ' A positive count puts the return row on the next working day after the
                        ' new end. A zero count clears the return row's start.
                        If auxValue > 0 Then
                            dtInicioNovoAfastamento = funDiaUtil(CDate(historicoAfastamentoSelecionado.DtFimAfastamento.AddDays(1)), SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato)
                            afastamentoFerias.DtInicioAfastamento = dtInicioNovoAfastamento
                        Else
                            afastamentoFerias.DtInicioAfastamento = Nothing
                        End If

                        'Se data retorno maior ou igual inicio concessão e menor ou igual que data fim concessão
                        If auxValue > 0 AndAlso historicoAfastamentoSelecionado.DtInicioAfastamento >= progrFeriasFuncionario.DataInicioConcessao AndAlso historicoAfastamentoSelecionado.DtInicioAfastamento <= progrFeriasFuncionario.DataFimConcessao Then
                            afastamentoFerias.TotalDiasAfastamento = (progrFeriasFuncionario.DataFimConcessao - historicoAfastamentoSelecionado.DtInicioAfastamento).TotalDays + 1
                            afastamentoFerias.DtFimAfastamento = dtInicioNovoAfastamento.AddDays(afastamentoFerias.TotalDiasAfastamento - 1)
                        End If

                        trgMovimento.Refresh(historicoAfastamentos.NotDeletedObjects().IndexOf(afastamentoFerias) + 1)
                    End If

                    'verifica se existe intervalos nao previstos com o novo dtFinal informado
                    Dim txtMsg As String = Me.VerificarIntervalosGrid()

                    If Not String.IsNullOrWhiteSpace(txtMsg) Then
                        supSMsgBox(txtMsg, 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The start-to-end span is checked against the assessment period. A closed
                    ' calculation in it rejects the edit.
                    If PeriodoApuracao(historicoAfastamentoSelecionado.DtInicioAfastamento, historicoAfastamentoSelecionado.DtFimAfastamento, periodoApuracaoAfastamentos.DataInicio, periodoApuracaoAfastamentos.DataFim) Then
                        If VerificaCalculoFechado(-1, 9) Then
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    If funcionarioSelecionado.DtRescisao.IsValid() Then
                        ' Start plus the typed number of days may not pass the termination date.
                        ' On failure the cell text is cleared as well as the edit being rejected.
                        If ((historicoAfastamentoSelecionado.DtInicioAfastamento.AddDays(CInt(auxValue))) > funcionarioSelecionado.DtRescisao) Then
                            supSMsgBox("Número de dias ultrapassa a data de rescisão!", 48)
                            trgMovimento.ColumnText(4) = String.Empty
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    historicoAfastamentoSelecionado.TotalDiasAfastamento = auxValue
                ' End-date column. An empty cell means an open leave, which ends the handler
                ' early. A date is checked for order, vacation, closed periods, absences and
                ' termination before it is stored, and the day count is then recalculated.
                Case 5   'Data Fim do Afastamento
                    exibirMensagem2 = False

                    Dim dataFinal As Date
                    ' TryParse leaves dataFinal at the default Date when the text does not parse.
                    ' The IsValid tests below then route it to the open-leave path.
                    Date.TryParse(value, dataFinal)
                    If dataFinal.IsValid AndAlso historicoAfastamentoSelecionado.DtInicioAfastamento > dataFinal Then
                        supSMsgBox("Data Início não pode ser maior que a Data Fim!", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' A row with no start takes the end date as its start, so the day count later
                    ' comes to one day.
                    If Not historicoAfastamentoSelecionado.DtInicioAfastamento.IsValid() Then
                        historicoAfastamentoSelecionado.DtInicioAfastamento = dataFinal
                    End If

                    ' An interruption with automatic return must have an end date, because the
                    ' return row is built from it.
                    If (Not dataFinal.IsValid AndAlso historicoAfastamentoSelecionado.AfastamentoParaInterrupcaoFerias AndAlso historicoAfastamentoSelecionado.PossuiRetornoAutomaticoDeInterrupcaoDeFerias) Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", 48)
                        Cancel = True
                        Exit Sub
                    ElseIf Not dataFinal.IsValid Then
                        ' Only one live row with a motive may be open-ended at a time, not
                        ' counting the row being edited.
                        If historicoAfastamentos.NotDeletedObjects().Exists(Function(ha) ha.CdMotivoAfastamento > 0 AndAlso ha IsNot historicoAfastamentoSelecionado AndAlso Not ha.DtFimAfastamento.IsValid) Then
                            supSMsgBox("Já existe Afastamento sem Retorno.", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Clearing the end makes the row open-ended before the absence and benefit
                        ' checks, and the handler then exits early.
                        historicoAfastamentoSelecionado.DtFimAfastamento = Nothing

                        'Verifica se há falta no período
                        If movimentoFrequenciaDao.FuncionarioAfastadoNoPeriodo(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, historicoAfastamentoSelecionado.DtInicioAfastamento, dataFinal, glbDtRef) Then
                            supSMsgBox("Funcionário com Falta neste período.", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        If historicoAfastamentoSelecionado.CdMotivoAfastamento > 0 Then
                            Dim motivoAfastamentoIO3P3 As String = motivoAfastamentoIntervaloDao.ObterAfastamentoIntervalosO3P3(historicoAfastamentoSelecionado.CdMotivoAfastamento)

                            ' For O3/P3 motives, an open-ended leave offers to become an INSS
                            ' benefit. Accepting sets exibirMensagem and the benefit flag, then
                            ' lets AjustarGerouBeneficio update the related rows.
                            If Not historicoAfastamentoSelecionado.DtFimAfastamento.IsValid AndAlso ((motivoAfastamentoIO3P3 = "O3") Or (motivoAfastamentoIO3P3 = "P3")) Then
                                If supFMsgBox("Este Afastamento excede o limite do primeiro intervalo de 15 dias. Deseja tornar como Benefício para o INSS?", vbQuestion + vbYesNo + vbDefaultButton2, 0) = vbYes Then
                                    exibirMensagem = True
                                    historicoAfastamentoSelecionado.InGerouBeneficio = True
                                    trgMovimento.Refresh(trgMovimento.RowIndex)
                                    Me.AjustarGerouBeneficio()
                                End If
                            End If
                        End If

                        Exit Sub
                    End If

                    If Not dataFinal.IsValid Then
                        supSMsgBox("Data Inválida.", 48)
                        exibirMensagem2 = True
                        Cancel = True
                        Exit Sub
                    End If

                    If Not VerificarDataValida(CStr(dataFinal), True) Then
                        Cancel = True
                        Exit Sub
                    End If

                    ' The span is capped at 9998 days between start and end. A 9999-day difference
                    ' fails, which is why the message quotes start plus 9999.
                    If (dataFinal - historicoAfastamentoSelecionado.DtInicioAfastamento).TotalDays > 9998 Then
                        supSMsgBox($"Data Fim inválida. Deve ser menor que {DiaMesEAno(historicoAfastamentoSelecionado.DtInicioAfastamento.AddDays(9999))}.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Rows not yet tied to a vacation interruption are checked for overlap with
                    ' scheduled vacation over the full start-to-end span.
                    If Not historicoAfastamentoSelecionado.InterrupcaoDeFerias AndAlso Not historicoAfastamentoSelecionado.AfastamentoParaInterrupcaoFerias _
                            AndAlso modGPLIB.LeituraProgramacaoFerias(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, historicoAfastamentoSelecionado.DtInicioAfastamento, dataFinal, empresa.inPermiteFaltaAfastFerias) Then
                        ' Both sides of this comparison are yyyy/mm/dd text, so comparing the
                        ' strings orders them by date. Confirming marks the row as an
                        ' interruption. Without the company setting, or past the cutoff, the
                        ' overlap is rejected.
                        If empresa.inPermiteFaltaAfastFerias And VB6Methods.Format6(dataFinal, "yyyy/mm/dd", 0, 0) < "2021/11/01" Then
                            'Permite também no Ano de Apuração
                            If Not historicoAfastamentoSelecionado.InterrupcaoDeFerias Then
                                If supFMsgBox("Funcionário de Férias neste período. Confirma o Lançamento?", 36, 0) = 6 Then
                                    historicoAfastamentoSelecionado.InterrupcaoDeFerias = True
                                Else
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Else
                            supSMsgBox("Funcionário de Férias neste período!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    If dataFinal.IsValid AndAlso PeriodoApuracao(historicoAfastamentoSelecionado.DtInicioAfastamento, dataFinal, periodoApuracaoAfastamentos.DataInicio, periodoApuracaoAfastamentos.DataFim) AndAlso VerificaCalculoFechado(-1, 9) Then
                        Cancel = True
                        Exit Sub
                    End If

                    'Verificação do dia trabalhado
                    Dim CdEscalaTrabalho As Integer = 0
                    ' Same scale lookup as for the start date: fall back to the employee's
                    ' registered scale, and only warn for a day marked R or C.
                    Dim dadosMovimentoEscala = movimentoEscalaDao.Obter(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, dataFinal)
                    If dadosMovimentoEscala Is Nothing OrElse dadosMovimentoEscala.CdEscala = 0 Then
                        CdEscalaTrabalho = funcionarioDao.Obter(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, "cdEscalaTrabalho").CdEscalaTrabalho
                    End If

                    Dim liSitucao As String = modMOVIMENT.SituacaoDiaEscala(CdEscalaTrabalho, dataFinal)
                    If liSitucao = "R" Or liSitucao = "C" Then
                        supSMsgBox("Dia Fim do Afastamento não é um dia trabalhado!", 48)
                    End If

                    'Verifica se há falta no período
                    If movimentoFrequenciaDao.FuncionarioAfastadoNoPeriodo(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, historicoAfastamentoSelecionado.DtInicioAfastamento, dataFinal, glbDtRef) Then
                        supSMsgBox("Funcionário com Falta neste período.", 48)
                        Cancel = True
                        Exit Sub
                    End If


                    ' An interruption's end must come after the end of the vacation programming.
                    If historicoAfastamentoSelecionado.InterrupcaoDeFerias AndAlso dataFinal <= progrFeriasFuncionario.DataFimConcessao Then
                        supSMsgBox("A data de Fim deve ser maior que a data de fim da Programação das Férias.", 48)
                        exibirMensagem2 = True
                        Cancel = True
                        Exit Sub
                    End If


                    ' The interruption is applied only once: the flags and observation are set,
                    ' and then either the automatic return row is built or the concession window
                    ' is copied. The exclusion fields are cleared so that an earlier undo cannot
                    ' carry over.
                    If historicoAfastamentoSelecionado.InterrupcaoDeFerias AndAlso Not historicoAfastamentoSelecionado.InterrupcaoDeFeriasAplicada Then
                        Dim dtInicioNovoAfastamento As Date = Nothing
                        ' The return start is the next working day after the new end. It stays
                        ' Nothing when there is no automatic return.
                        If historicoAfastamentoSelecionado.PossuiRetornoAutomaticoDeInterrupcaoDeFerias AndAlso dataFinal.IsValid Then
                            dtInicioNovoAfastamento = CDate(FunDiaUtil(dataFinal.AddDays(1), SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato))
                        End If

                        historicoAfastamentoSelecionado.AfastamentoParaInterrupcaoFerias = True
                        historicoAfastamentoSelecionado.InterrupcaoDeFeriasAplicada = True
                        historicoAfastamentoSelecionado.DsObservacao = "Afastamento para Interrupção de Férias"

                        If historicoAfastamentoSelecionado.PossuiRetornoAutomaticoDeInterrupcaoDeFerias Then
                            CriarOuAjustarAfastamentoRetornoAutomaticoInterrupcaoDeFerias(dtInicioNovoAfastamento)
                        Else
                            historicoAfastamentoSelecionado.DtInicioConcessaoFerias = progrFeriasFuncionario.DataInicioConcessao
                            historicoAfastamentoSelecionado.DtFimConcessaoFerias = progrFeriasFuncionario.DataFimConcessao
                        End If

                        historicoAfastamentoSelecionado.CdMotivoAfastamentoInterrupcaoFerias = 0
                        historicoAfastamentoSelecionado.DtInicioAfastamentoInterrupcaoFerias = Nothing
                        historicoAfastamentoSelecionado.ExcluirInterrupcaoFerias = False
                        historicoAfastamentoSelecionado.DtInicioConcessaoFeriasExcluir = Nothing
                        historicoAfastamentoSelecionado.DtFimConcessaoFeriasExcluir = Nothing
                    End If

                    ' On later end-date edits, the linked return row is shifted to start on the
                    ' next working day after the new end while keeping its own day count.
                    If historicoAfastamentoSelecionado.AfastamentoParaInterrupcaoFerias Then
                        If Not historicoAfastamentoSelecionado.ExcluirInterrupcaoFerias AndAlso afastamentoFerias IsNot Nothing AndAlso historicoAfastamentoSelecionado.PossuiRetornoAutomaticoDeInterrupcaoDeFerias Then
                            If historicoAfastamentoSelecionado.DtFimAfastamento <> dataFinal AndAlso historicoAfastamentoSelecionado.DtFimAfastamento.IsValid AndAlso
                        supFMsgBox("A data de retorno do Afastamento será alterada, confirma alteração?", 36, 0) = 7 Then
                                Cancel = True
                                Exit Sub
                            End If

                            If dataFinal <= progrFeriasFuncionario.DataFimConcessao Then
                                supSMsgBox("A data de Fim deve ser maior que a data de fim da Programação das Férias.", 48)
                                exibirMensagem2 = True
                                Cancel = True
                                Exit Sub
                            End If

                            'Verifica se data está entre o período de Concessão 
                            If historicoAfastamentoSelecionado.EstadoDaEntidade <> DominioBase.EstadoEntidade.Novo AndAlso
                           Not ValidarDataConcessaoFerias(historicoAfastamentoSelecionado.DtInicioAfastamentoOriginal, historicoAfastamentoSelecionado.DtInicioAfastamento) Then
                                supSMsgBox("A Data deve ser entre o Período de Concessão das Férias, férias interrompidas.", 48)
                                Cancel = True
                                Exit Sub
                            End If

                            Dim dtInicioNovoAfastamento As Date = CDate(FunDiaUtil(dataFinal.AddDays(1), SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato))

                            afastamentoFerias.DtInicioAfastamento = dtInicioNovoAfastamento
                            afastamentoFerias.DtFimAfastamento = dtInicioNovoAfastamento.AddDays(afastamentoFerias.TotalDiasAfastamento - 1)

                            trgMovimento.Refresh(historicoAfastamentos.NotDeletedObjects().IndexOf(afastamentoFerias) + 1)
                        ElseIf dataFinal <= progrFeriasFuncionario.DataFimConcessao Then
                            supSMsgBox("A data de Fim deve ser maior que a data de fim da Programação das Férias.", 48)
                            exibirMensagem2 = True
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' The end is stored before the grid gap check because VerificarIntervalosGrid
                    ' looks at the rows as they now stand.
                    historicoAfastamentoSelecionado.DtFimAfastamento = dataFinal

                    'verifica se existe intervalos nao previstos com o novo dtFinal informado
                    Dim txtMsg1 = Me.VerificarIntervalosGrid()

                    If Not String.IsNullOrWhiteSpace(txtMsg1) Then
                        supSMsgBox(txtMsg1, 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The end must fall strictly before termination. exibirMensagem2 is reset
                    ' first and raised again only on failure.
                    If funcionarioSelecionado.DtRescisao.IsValid() Then
                        exibirMensagem2 = False
                        If dataFinal >= funcionarioSelecionado.DtRescisao Then
                            supSMsgBox("Data Fim não pode ser maior ou igual que data de rescisão.", 48)
                            exibirMensagem2 = True
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' An interruption's end may not fall in a month before the reference month.
                    If historicoAfastamentoSelecionado.AfastamentoParaInterrupcaoFerias Then
                        If AnoMes(dataFinal) < AnoMes(glbDtRef) Then
                            supSMsgBox("O Movimento não pode ser alterado, há cálculos de Folha de Pagamento calculadas com a Nova Data Informada.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    If historicoAfastamentoSelecionado.DtInicioAfastamento.IsValid Then
                        ' The day count is inclusive of both ends: a start on day 1 and an end on
                        ' day 15 gives 15 days.
                        historicoAfastamentoSelecionado.TotalDiasAfastamento = (historicoAfastamentoSelecionado.DtFimAfastamento - historicoAfastamentoSelecionado.DtInicioAfastamento).TotalDays + 1
                    End If

                    ' For O3/P3 motives the benefit rules are checked again once a valid end
                    ' exists, unless UtilizarAtoCID is set.
                    If historicoAfastamentoSelecionado.CdMotivoAfastamento > 0 AndAlso Not UtilizarAtoCID Then
                        Dim motivoAfastamentoIO3P3 As String = BuscarAfastamentoIntervalosO3P3(historicoAfastamentoSelecionado.CdMotivoAfastamento)
                        If (motivoAfastamentoIO3P3 = "O3") Or (motivoAfastamentoIO3P3 = "P3") Then
                            If historicoAfastamentoSelecionado.DtFimAfastamento.IsValid Then
                                ValidarGerouBeneficio()
                            End If
                        End If
                    End If

                Case 7  'Motivo de Afastamento (CID)
                    ' The CID is stored trimmed and in upper case. For O3/P3 motives with a valid
                    ' end, the benefit rules are checked again.
                    historicoAfastamentoSelecionado.CdCID = value.Trim.ToUpper

                    If historicoAfastamentoSelecionado.CdMotivoAfastamento > 0 Then
                        Dim motivoAfastamentoIO3P3 = BuscarAfastamentoIntervalosO3P3(historicoAfastamentoSelecionado.CdMotivoAfastamento)
                        If (motivoAfastamentoIO3P3 = "O3") Or (motivoAfastamentoIO3P3 = "P3") Then
                            If historicoAfastamentoSelecionado.DtFimAfastamento.IsValid Then
                                ValidarGerouBeneficio()
                            End If
                        End If
                    End If

                Case 10 'Afastamento Período de Benefício
                    ' Column 11 becomes editable only for O3/P3 motives.
                    Select Case BuscarAfastamentoIntervalosO3P3(historicoAfastamentoSelecionado.CdMotivoAfastamento)
                        Case "O3", "P3"
                            trgMovimento.Column(11).Editable = True
                    End Select
                Case 11
                    historicoAfastamentoSelecionado.InGerouBeneficio = CBool(value)

                Case 12 'Espécie de Benefício do INSS
                    Dim lTipoEspecieBeneficio As Integer = Val(value)
                    ' The code is written before the lookup. A positive code must exist and brings
                    ' in its description. Zero or less clears the description.
                    historicoAfastamentoSelecionado.CdEspecieBeneficioINSS = lTipoEspecieBeneficio
                    If lTipoEspecieBeneficio > 0 Then
                        Dim resultEB = tipoEspecieBeneficioInssDao.Obter(lTipoEspecieBeneficio)
                        If resultEB IsNot Nothing Then
                            historicoAfastamentoSelecionado.CdEspecieBeneficioINSS = lTipoEspecieBeneficio
                            historicoAfastamentoSelecionado.DsEspecieBeneficioINSS = resultEB.DsEspecieBeneficioINSS
                        Else
                            supSMsgBox("Tipo Espécie Benefício INSS(Cod.Benefício) não Cadastrado!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        historicoAfastamentoSelecionado.DsEspecieBeneficioINSS = String.Empty
                    End If
                Case 14  'Número do Benefício do INSS
                    Dim nrBeneficioINSS As Long = Val(value)
                    ' A benefit number can only be entered after a benefit species has been
                    ' chosen.
                    If nrBeneficioINSS > 0 AndAlso historicoAfastamentoSelecionado.CdEspecieBeneficioINSS = 0 Then
                        supSMsgBox("Informe Tipo Espécie Benefício INSS(Cod.Benefício)!", 48)
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                        Cancel = True
                        Exit Sub
                    End If
                    historicoAfastamentoSelecionado.NrBeneficioINSS = nrBeneficioINSS
                Case 16
                    historicoAfastamentoSelecionado.TpAcidTransito = Val(value)
                Case 17 'Nome do Emitente
                    ' A blank emitter name is stored as a single space rather than as an empty
                    ' string.
                    If String.IsNullOrWhiteSpace(value) Then
                        historicoAfastamentoSelecionado.NmEmit = " "
                    Else
                        historicoAfastamentoSelecionado.NmEmit = value
                    End If
                Case 18 'Identificação do Órgão de Classe:
                    historicoAfastamentoSelecionado.IdeOC = Val(value)
                Case 19  'Número de Inscrição no Órgão de Classe:
                    historicoAfastamentoSelecionado.NrOC = value
                Case 20  'Sigla da UF a que é Vinculada a Inscrição no Órgão de Classe:
                    ' A non-blank UF must exist in the table. Otherwise the focus is sent back to
                    ' column 20. A blank UF is stored as a single space.
                    If Not String.IsNullOrWhiteSpace(value) AndAlso Not unidadeFederacaoDao.Existe(value) Then
                        supSMsgBox("UF não cadastrada.", 48)
                        trgMovimento.ColumnIndex = 20
                        supVoltaCampo(trgMovimento)
                        Cancel = True
                        Exit Sub
                    End If

                    If String.IsNullOrWhiteSpace(value) Then
                        historicoAfastamentoSelecionado.UFOC = " "
                    Else
                        historicoAfastamentoSelecionado.UFOC = value
                    End If
                Case 21  'Retificação do Benefício para os Dias de Afastamento de Trata-se de Acidente de Trabalho
                    historicoAfastamentoSelecionado.ESocialCampoItemCdItem = value
                    ' The on-call remuneration field stores the item id that belongs to the typed
                    ' value under the tpProc field.
                    historicoAfastamentoSelecionado.InfOnusRemun = ESocialValida.RetornaCampoItemID(ESocialValida.RetornaCampoID("tpProc"), value)
                Case 23  'Tipo de Processo Judicial de Benefício
                    ' For motive codes 1 and 3, every visible field from UF through process number
                    ' must already be filled before the process type is accepted. The And operator
                    ' here evaluates both sides.
                    If historicoAfastamentoSelecionado.CdMotivoAfastamento = 1 Or historicoAfastamentoSelecionado.CdMotivoAfastamento = 3 Then
                        If String.IsNullOrEmpty(historicoAfastamentoSelecionado.UFOC) And trgMovimento.Column(19).Visible = True Then
                            supMsgBox("U.F. é de preencimento obrigatório!", MsgBoxStyle.Exclamation, "")
                            Cancel = True
                            Exit Sub
                        End If
                        If String.IsNullOrEmpty(historicoAfastamentoSelecionado.InfOnusRemun) And trgMovimento.Column(20).Visible = True Then
                            supMsgBox("Ônus da remuneração é de preencimento obrigatório!", MsgBoxStyle.Exclamation, "")
                            Cancel = True
                            Exit Sub
                        End If
                        If String.IsNullOrEmpty(historicoAfastamentoSelecionado.DataPrevisaoRetorno) And trgMovimento.Column(21).Visible = True Then
                            supMsgBox("Data Prevista Retorno é de preencimento obrigatório!", MsgBoxStyle.Exclamation, "")
                            Cancel = True
                            Exit Sub
                        End If
                        If String.IsNullOrEmpty(historicoAfastamentoSelecionado.TpProcessoJudBeneficio) And trgMovimento.Column(22).Visible = True Then
                            supMsgBox("Tipo de Processo é de preencimento obrigatório!", MsgBoxStyle.Exclamation, "")
                            Cancel = True
                            Exit Sub
                        End If
                        If String.IsNullOrEmpty(historicoAfastamentoSelecionado.NrProcJudBeneficio) And trgMovimento.Column(23).Visible = True Then
                            supMsgBox("Número do Processo é de preencimento obrigatório!", MsgBoxStyle.Exclamation, "")
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    historicoAfastamentoSelecionado.TpProcessoJudBeneficio = Val(value)
                Case 24  'Número do Processo Judicial:

                    ' The same required-field checks as in the process-type column, followed by a
                    ' length rule for each process type: type 1 needs 17 or 21 characters, type 2
                    ' needs 20 and type 3 needs 10.
                    If historicoAfastamentoSelecionado.CdMotivoAfastamento = 1 Or historicoAfastamentoSelecionado.CdMotivoAfastamento = 3 Then
                        If String.IsNullOrEmpty(historicoAfastamentoSelecionado.UFOC) And trgMovimento.Column(19).Visible = True Then
                            supMsgBox("U.F. é de preencimento obrigatório!", MsgBoxStyle.Exclamation, "")
                            Cancel = True
                            Exit Sub
                        End If
                        If String.IsNullOrEmpty(historicoAfastamentoSelecionado.InfOnusRemun) And trgMovimento.Column(20).Visible = True Then
                            supMsgBox("Ônus da remuneração é de preencimento obrigatório!", MsgBoxStyle.Exclamation, "")
                            Cancel = True
                            Exit Sub
                        End If
                        If String.IsNullOrEmpty(historicoAfastamentoSelecionado.DataPrevisaoRetorno) And trgMovimento.Column(21).Visible = True Then
                            supMsgBox("Data Prevista Retorno é de preencimento obrigatório!", MsgBoxStyle.Exclamation, "")
                            Cancel = True
                            Exit Sub
                        End If
                        If String.IsNullOrEmpty(historicoAfastamentoSelecionado.TpProcessoJudBeneficio) And trgMovimento.Column(22).Visible = True Then
                            supMsgBox("Tipo de Processo é de preencimento obrigatório!", MsgBoxStyle.Exclamation, "")
                            Cancel = True
                            Exit Sub
                        End If
                        If String.IsNullOrEmpty(historicoAfastamentoSelecionado.NrProcJudBeneficio) And trgMovimento.Column(23).Visible = True Then
                            supMsgBox("Número do Processo é de preencimento obrigatório!", MsgBoxStyle.Exclamation, "")
                            Cancel = True
                            Exit Sub
                        End If
                        If Not String.IsNullOrEmpty(historicoAfastamentoSelecionado.TpProcessoJudBeneficio) Then
                            Select Case historicoAfastamentoSelecionado.TpProcessoJudBeneficio
                                Case 1
                                    If (Not historicoAfastamentoSelecionado.NrProcJudBeneficio.Length = 17) And Not historicoAfastamentoSelecionado.NrProcJudBeneficio.Length = 21 Then
                                        supMsgBox("O Número do Processo deve ter 17 ou 21 algarismos.", MsgBoxStyle.Exclamation, "")
                                        Cancel = True
                                        Exit Sub
                                    End If
                                Case 2
                                    If Not historicoAfastamentoSelecionado.NrProcJudBeneficio.Length = 20 Then
                                        supMsgBox("O Número do Processo deve ter 20 algarismos.", MsgBoxStyle.Exclamation, "")
                                        Cancel = True
                                        Exit Sub
                                    End If
                                Case 3
                                    If Not historicoAfastamentoSelecionado.NrProcJudBeneficio.Length = 10 Then
                                        supMsgBox("O Número do Processo deve ter 10 algarismos.", MsgBoxStyle.Exclamation, "")
                                        Cancel = True
                                        Exit Sub
                                    End If
                            End Select
                        End If
                    End If

                    If Not String.IsNullOrWhiteSpace(value) Then
                        ' The typed number is validated against the company's eSocial
                        ' registration. A result of "0" means it was not found, and focus returns
                        ' to the field.
                        historicoAfastamentoSelecionado.NrProcJudBeneficio = eSocial_Valida_ProcessoJudicial(modeSocial.glbTpInscricao, modeSocial.glbNrInscricao, value, historicoAfastamentoSelecionado.TpProcessoJudBeneficio)
                        If historicoAfastamentoSelecionado.NrProcJudBeneficio = "0" Then
                            supSMsgBox("Número de Processo Judicial não encontrado.", 48)
                            supVoltaCampo(trgMovimento)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' The raw typed text is kept in NrProcessoJudBeneficio, separate from the
                    ' validated NrProcJudBeneficio set above.
                    historicoAfastamentoSelecionado.NrProcessoJudBeneficio = value

                Case locIdxColunaCNPJMandatoEletivo
                    ' The CNPJ is required only for eSocial code 22. It is stored as digits only,
                    ' with the formatting characters removed.
                    If historicoAfastamentoSelecionado.CodMotivoAfastamentoeSocial = 22 Then
                        If Not GARMETIX.GP.Utils.GPUtils.EhCNPJValido(value) Then
                            supSMsgBox("Informe um CNPJ válido.", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        value = FormatUtils.FormataCNPJ(value, False)
                        historicoAfastamentoSelecionado.CnpjMandElet = Regex.Replace(value, "[^0-9]", "")
                    End If
                Case locIdxColunaCargoRemun
                    ' This applies only for eSocial code 22 with a worker category of 301. The
                    ' value must be 0 or 1, and the empty test runs first so that CDbl never
                    ' receives an empty string.
                    If (historicoAfastamentoSelecionado.CodMotivoAfastamentoeSocial = 22) AndAlso (ObterCodCategoriaTrabalhadoreSocial(glbCdMatricula, glbSqContrato) = 301) Then
                        If value = String.Empty OrElse (CDbl(value) <> 0 And CDbl(value) <> 1) Then
                            supSMsgBox("Informe se o servidor optou pela remuneração do cargo eletivo.", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        historicoAfastamentoSelecionado.IndRemunCargo = value
                    End If
            End Select

            ' Only the accepted paths that reach the end of the Select refresh the edited row.
            ' Early exits leave the redraw to the branch that exited.
            trgMovimento.Refresh(trgMovimento.RowIndex)

        Catch
            ' Conversion and parsing errors from any branch end up here, and the edit is not
            ' cancelled.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
