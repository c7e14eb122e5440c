' Runs the delete, vacation-interruption, eSocial S2230 queueing, payroll-reopen warning and
' audit-log steps of the absence-movement controller. ExcluirLinha takes a snapshot of the
' non-deleted records and removes the row through ExcluirRegistroHistoricoAfastamento. It then
' passes later rows back through the TCE trigger built in FactoryTriggerTCE_Initialize, so that
' trigger must exist first, and it recursively removes any linked vacation absence. The
' interruption routines write the concession and acquisition-period tables through the DAOs and
' then queue an S2230 record. The reopen checks compare historicoAfastamentosOriginais with
' historicoAfastamentos against the month of glbDtRef.
Imports GP.DAO
Imports GP.Dominio
Imports GP.Comum
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.Utils.TipoGeracaoAfastTemporario
Imports GARMETIX.eSocial.Layouts
Imports LayoutsESocial
Imports VBLibrary.VB6Methods

Partial Public Class clrMovimentoAfastamento

    Inherits SULibrary.SUControlador

#Region "Objetos Tela"

#End Region

#Region "Campos"

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Picks the TCE trigger implementation from the company's state acronym and stores it in
    ''' locFactoryTriggerTCE. ExcluirLinha calls Ler on this object later, so this must run before
    ''' that.
    ''' </summary>
    Private Sub FactoryTriggerTCE_Initialize()

        Try
            ' Only "MG" gets the specialised trigger, which receives an "init" event straight
            ' away. Every other state gets a plain TriggerTCE and no init event.
            If RetornaSiglaUFEmpresa() = "MG" Then
                locFactoryTriggerTCE = New clsTriggerTCEMGAfastamento

                ' The event container holds a single inserted row: column 21 and the event name
                ' "init".
                Dim loccontainer = New SULibrary.clsContainer
                loccontainer.Insert()
                loccontainer("coluna").AsInteger = 21
                loccontainer("Evento").AsString = "init"

                locFactoryTriggerTCE.Evento(loccontainer)
            Else
                locFactoryTriggerTCE = New TriggerTCE()
            End If
        Catch
            ' Any failure goes to the shared error handler, which leaves locFactoryTriggerTCE as
            ' it was before the failing step.
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Queues an S2230 inclusion marked as an original operation. Errors go to supTrataErro and are
    ''' not passed on to the caller.
    ''' </summary>
    Private Sub ESocialEnviarFilaIncluirS2230(ByVal matricula As Integer, ByVal contrato As Integer, ByVal dataInicio As String, ByVal motivoAfastamento As Integer, tpLancamento As Integer)

        Dim S2230 As New clseSocialLayoutS2230

        Try

            S2230.Incluir(matricula, contrato, dataInicio, motivoAfastamento, tpLancamento, enuOperAfast.Original)

        Catch
            supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Chooses one of three S2230 operations. A return takes precedence over deleting a return, and
    ''' retification is the fallback when both flags are False. Each call passes the literal 1 as
    ''' its last argument.
    ''' </summary>
    Private Sub ESocialEnviarFilaAlterarS2230(ByVal matricula As Integer, ByVal contrato As Integer, ByVal dataInicio As String, ByVal motivoAfastamento As Integer, retornoAfast As Boolean, excluiRetorno As Boolean)

        Dim S2230 As New clseSocialLayoutS2230

        Try

            If retornoAfast Then
                S2230.Retornar(matricula, contrato, dataInicio, motivoAfastamento, 1)
            ElseIf excluiRetorno Then
                S2230.ExcluiRetorno(matricula, contrato, dataInicio, motivoAfastamento, 1)
            Else
                S2230.Retificar(matricula, contrato, dataInicio, motivoAfastamento, 1)
            End If

        Catch
            supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Takes the parameters as (..., motivoAfastamento, tpLancamento) but passes them to Excluir as
    ''' (dataInicio, tpLancamento, motivoAfastamento). Keep this order if either signature changes.
    ''' </summary>
    Private Sub ESocialEnviarFilaExcluirS2230(ByVal matricula As Integer, ByVal contrato As Integer, ByVal dataInicio As String, ByVal motivoAfastamento As Integer, ByVal tpLancamento As Integer)

        Dim S2230 As New clseSocialLayoutS2230

        Try

            S2230.Excluir(matricula, contrato, dataInicio, tpLancamento, motivoAfastamento)

        Catch
            supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Warns that the payroll must be reopened when an edit touches a month before the reference
    ''' month. It runs only when eSocial events are enabled and the initial S2200 load has been
    ''' sent. Each original record starts at situation 3, meaning it was removed or changed in a way
    ''' that matters. It drops to 0 when a current record with matching dates shows no relevant
    ''' change.
    ''' </summary>
    Private Sub ESocialVerificarSeDeveReabrirFolha()

        If funHabilitaeSocial("Eventos") = True AndAlso eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2200, 0) Then

            Dim excluirRegistro As Boolean

            For Each historicoAfastamentoOriginal In historicoAfastamentosOriginais

                ' An original record that finds no current record with the same start date keeps
                ' 3. Case 3 below then tests its own dates.
                Dim situacaoRegistro As Integer = 3

                For Each historicoAfastamento In historicoAfastamentos

                    If historicoAfastamentoOriginal.DtInicioAfastamento = historicoAfastamento.DtInicioAfastamento And
                       historicoAfastamentoOriginal.DtFimAfastamento = historicoAfastamento.DtFimAfastamento Then

                        ' VB evaluates And before Or, so this reads as (reason changed And
                        ' original in SEFIP) Or (current in SEFIP And SEFIP flag changed). Exit
                        ' For leaves the situation at 3.
                        If historicoAfastamentoOriginal.DtInicioAfastamento.IsValid() AndAlso
                           historicoAfastamentoOriginal.DtInicioAfastamento.AnoMes() < CDate(glbDtRef).AnoMes() AndAlso
                           (historicoAfastamentoOriginal.CdMotivoAfastamento <> historicoAfastamento.CdMotivoAfastamento And historicoAfastamentoOriginal.InParticipaSefip Or
                            historicoAfastamento.InParticipaSefip And historicoAfastamentoOriginal.InParticipaSefip <> historicoAfastamento.InParticipaSefip) Then
                            Exit For
                        End If

                        ' Same dates, but here the end date is checked. The second alternative is
                        ' just "current record participates in SEFIP", without the flag-change
                        ' test used for the start date.
                        If historicoAfastamentoOriginal.DtFimAfastamento.IsValid() AndAlso
                           historicoAfastamentoOriginal.DtFimAfastamento.AnoMes() < CDate(glbDtRef).AnoMes() AndAlso
                           (historicoAfastamentoOriginal.CdMotivoAfastamento <> historicoAfastamento.CdMotivoAfastamento And historicoAfastamentoOriginal.InParticipaSefip Or
                            historicoAfastamento.InParticipaSefip) Then
                            Exit For
                        End If

                        situacaoRegistro = 0
                        Exit For

                    ElseIf historicoAfastamentoOriginal.DtInicioAfastamento = historicoAfastamento.DtInicioAfastamento Then

                        ' Same start but a different end date. The original end and the current
                        ' end are each checked against the reference month. When neither is in a
                        ' past month, the situation stays 3.
                        If historicoAfastamentoOriginal.DtFimAfastamento <> historicoAfastamento.DtFimAfastamento Then

                            If historicoAfastamentoOriginal.DtFimAfastamento.IsValid() AndAlso
                               historicoAfastamentoOriginal.DtFimAfastamento.AnoMes() < CDate(glbDtRef).AnoMes() Then

                                If historicoAfastamentoOriginal.CdMotivoAfastamento <> historicoAfastamento.CdMotivoAfastamento And historicoAfastamentoOriginal.InParticipaSefip Or
                                   historicoAfastamento.InParticipaSefip Then
                                    situacaoRegistro = 3
                                    Exit For
                                ElseIf Not historicoAfastamento.InParticipaSefip Then
                                    situacaoRegistro = 0
                                End If

                            End If

                            If historicoAfastamento.DtFimAfastamento.IsValid() AndAlso
                               historicoAfastamento.DtFimAfastamento.AnoMes() < CDate(glbDtRef).AnoMes() Then

                                If historicoAfastamentoOriginal.CdMotivoAfastamento <> historicoAfastamento.CdMotivoAfastamento And historicoAfastamentoOriginal.InParticipaSefip Or
                                   historicoAfastamento.InParticipaSefip Then
                                    situacaoRegistro = 3
                                    Exit For
                                ElseIf Not historicoAfastamento.InParticipaSefip Then
                                    situacaoRegistro = 0
                                End If

                            End If

                        End If

                        ' The first record with a matching start date decides the outcome, and
                        ' later current records are not examined.
                        Exit For

                    End If

                Next

                ' For situation 3, a start or end before the reference month sets the flag. Exit
                ' For here leaves the outer loop, so the first such record is enough.
                Select Case situacaoRegistro

                    Case 3
                        If historicoAfastamentoOriginal.DtInicioAfastamento.IsValid() AndAlso
                           historicoAfastamentoOriginal.DtInicioAfastamento.AnoMes() < CDate(glbDtRef).AnoMes() Then
                            excluirRegistro = True
                            Exit For
                        ElseIf historicoAfastamentoOriginal.DtFimAfastamento.IsValid() AndAlso
                               historicoAfastamentoOriginal.DtFimAfastamento.AnoMes() < CDate(glbDtRef).AnoMes() Then
                            excluirRegistro = True
                            Exit For
                        End If

                End Select

            Next

            ' Only one warning is shown: once the change warning appears, the deleted-record check
            ' below is skipped.
            If excluirRegistro Then supSMsgBox("eSocial - É necessário reabrir a Folha de Pagamento da competência na qual ocorreu a alteração do movimento.", vbExclamation) : Exit Sub


            ' Looks for any record marked Deleted that participates in SEFIP and has a start or
            ' end month before the reference month.
            Dim verificarRegistroExcluido As Boolean = historicoAfastamentos.Exists(Function(ha) ha.EstadoDaEntidade = DominioBase.EstadoEntidade.Deletado AndAlso ha.InParticipaSefip AndAlso
                                                                                     (ha.DtInicioAfastamento.IsValid() AndAlso ha.DtInicioAfastamento.AnoMes() < CDate(glbDtRef).AnoMes() OrElse
                                                                                      ha.DtFimAfastamento.IsValid() AndAlso ha.DtFimAfastamento.AnoMes() < CDate(glbDtRef).AnoMes()))

            If verificarRegistroExcluido Then supSMsgBox("eSocial - É necessário reabrir a Folha de Pagamento da competência na qual ocorreu a inclusão do movimento.", vbExclamation)

        End If

    End Sub

    ''' <summary>
    ''' Warning used when the whole movement is deleted: any SEFIP record in historicoAfastamentos
    ''' whose start or end month is before the reference month triggers it. It has the same eSocial
    ''' preconditions as the change check.
    ''' </summary>
    Private Sub ESocialVerificarSeDeveReabrirFolhaExclusao()

        If funHabilitaeSocial("Eventos") = True AndAlso eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2200, 0) Then

            Dim excluirRegistro As Boolean = False

            For Each historicoAfastamento In historicoAfastamentos

                If historicoAfastamento.InParticipaSefip Then

                    If historicoAfastamento.DtInicioAfastamento.IsValid() AndAlso historicoAfastamento.DtInicioAfastamento.AnoMes() < CDate(glbDtRef).AnoMes() Then excluirRegistro = True : Exit For

                    If historicoAfastamento.DtFimAfastamento.IsValid() AndAlso historicoAfastamento.DtFimAfastamento.AnoMes() < CDate(glbDtRef).AnoMes() Then excluirRegistro = True : Exit For

                End If

            Next

            If excluirRegistro Then supSMsgBox("eSocial - É necessário reabrir a Folha de Pagamento da competência na qual ocorreu a exclusão do movimento.", vbExclamation)

        End If

    End Sub

    ''' <summary>
    ''' A record already loaded from the database (its UId is among the originals) is only marked as
    ''' deleted, so the deletion can be persisted later. A record added in this session is removed
    ''' from the list outright. The selection and grid row count are then reset from the remaining
    ''' non-deleted records.
    ''' </summary>
    Private Sub ExcluirRegistroHistoricoAfastamento(ByVal afastamento As HistoricoMovimentoAfastamentoViewModel)

        If historicoAfastamentosOriginais.Exists(Function(p) p.UId = afastamento.UId) Then
            afastamento.SetarParaExcluido()
        Else
            historicoAfastamentos.Remove(afastamento)
        End If

        Dim histAfastamentosNaoExcluidos = historicoAfastamentos.NotDeletedObjects

        historicoAfastamentoSelecionado = histAfastamentosNaoExcluidos.LastOrDefault()

        trgMovimento.Rows = histAfastamentosNaoExcluidos.Count

    End Sub

    ''' <summary>
    ''' Deletes one grid row together with its side effects. The snapshot and position are taken
    ''' before deletion, so later indexes refer to the old positions.
    ''' </summary>
    Private Sub ExcluirLinha(ByVal historicoAfastamento As HistoricoMovimentoAfastamentoViewModel)

        Dim locHistoricoAfastamento As HistoricoMovimentoAfastamentoViewModel

        Dim histAfastamentosNaoExcluidos = historicoAfastamentos.NotDeletedObjects()

        Dim posAfastExcluido = histAfastamentosNaoExcluidos.IndexOf(historicoAfastamento)

        ' Position 0 has no previous record, and IndexOf returns -1 when the record is absent;
        ' both skip the maternity unlock.
        If posAfastExcluido > 0 Then

            Dim afastamentoAnterior = histAfastamentosNaoExcluidos(posAfastExcluido - 1)

            'Se o anterior é uma lic.maternidade e o registro excluido uma prorrogação, desbloqueia o anterior
            If (afastamentoAnterior.CdMotivoAfastamento = codigoMotivoAfastamentoLicencaMaternidade) AndAlso (motivosAfastamentosProrrogamLicencaMaternidade.Exists(Function(am) am.CdAfastamento = historicoAfastamento.CdMotivoAfastamento)) Then
                afastamentoAnterior.Bloqueado = False
                afastamentoAnterior.InAfastamentoMaternidade = False
                trgMovimento.Refresh(0)
            End If

        End If

        ' The payroll-opening check runs only for a record with a reason code, when the employee
        ' had records loaded from the database, and when it participates in SEFIP.
        If (DirectCast(historicoAfastamento, HistoricoAfastamentoModel).CdMotivoAfastamento > 0 AndAlso historicoAfastamentosOriginais.Count > 0) Then
            If DirectCast(historicoAfastamento, HistoricoAfastamentoModel).InParticipaSefip Then
                VerificarSeEhNecessarioAbrirFolha(DirectCast(historicoAfastamento, HistoricoAfastamentoModel).DtInicioAfastamento)
            End If
        End If

        'Se a interrupção de férias foi aplicada, desface-la
        If historicoAfastamento.InterrupcaoDeFeriasAplicada Then
            ' Answering No aborts before anything is removed from the list. Any maternity unlock
            ' done above has already been applied.
            Dim resultadoConfirmacao = MsgBox6("A interrupção de Férias será desfeita, confirma alteração?",
                         MsgBoxStyle.Question + MsgBoxStyle.YesNo,
                         "Questionamento")

            If resultadoConfirmacao = MsgBoxResult.No Then
                Exit Sub
            End If

            locHistoricoAfastamento = ObterAfastamentoDeFerias(historicoAfastamento)
        End If

        'Exclui da lista
        ExcluirRegistroHistoricoAfastamento(historicoAfastamento)

        Dim histAfastamentosAposExclusao = historicoAfastamentos.NotDeletedObjects()

        ' Everything below runs only when the grid's current row index is above zero, including
        ' the recursive removal of the linked vacation absence.
        If trgMovimento.RowIndex > 0 Then

            If posAfastExcluido <> histAfastamentosNaoExcluidos.Count - 1 Then

                ' Uses the pre-deletion snapshot. For example, with 4 rows and index 1 deleted,
                ' counter runs 2 to 3, and the rows at old positions 2 and 3 are sent to the TCE
                ' trigger with those indexes.
                For counter = posAfastExcluido + 1 To histAfastamentosNaoExcluidos.Count - 1

                    Dim locAfastamento = histAfastamentosNaoExcluidos(counter)

                    locFactoryTriggerTCE.Ler(MontarContainerDtPrevisaoRetornoTce(locAfastamento, counter))

                Next

            End If

            Dim totalHistoricoAfastamentos = histAfastamentosAposExclusao.Count

            'Tira o foco da linha excluida
            If totalHistoricoAfastamentos = 0 Then
                trgMovimento.Enabled = True
                trgMovimento.Editable = True
                ' An emptied grid is re-enabled and given a fresh blank row, so the user always
                ' has a line to edit.
                IncluirNovaLinha()
            Else
                trgMovimento.Rows = totalHistoricoAfastamentos
                historicoAfastamentoSelecionado = histAfastamentosAposExclusao.LastOrDefault()
            End If

            'Se necessário, exlui o afastamento da ferias
            If Not locHistoricoAfastamento Is Nothing Then
                ' Recursion removes the vacation absence linked to the interruption. It reruns the
                ' same checks on that record, but not the confirmation, which applies only to
                ' records with an applied interruption.
                ExcluirLinha(locHistoricoAfastamento)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Reverses GravarInterrupcaoDeFerias. When the concession period is found, the unpaid balance
    ''' is reset to 0, the interruption mark is cleared and the unpaid-concession row is deleted.
    ''' The S2230 exclusion is queued whether or not the period exists.
    ''' </summary>
    Private Sub ExcluirInterrupcaoDeFerias(historicoAfastamento As HistoricoMovimentoAfastamentoViewModel)

        Dim afastamentoFerias = ObterAfastamentoDeFerias(historicoAfastamento)

        ' Without a separate vacation absence and without an automatic return, the record itself
        ' supplies the concession dates.
        If afastamentoFerias Is Nothing AndAlso Not historicoAfastamento.PossuiRetornoAutomaticoDeInterrupcaoDeFerias Then
            afastamentoFerias = historicoAfastamento
        End If

        Dim periodoConcessao = periodoConcessaoDao.Obter(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, afastamentoFerias.DtInicioConcessaoFerias, afastamentoFerias.DtFimConcessaoFerias)

        If periodoConcessao IsNot Nothing Then

            periodoAquisicaoDao.AtualizarDiasSaldoSemRemuneracao(SelecaoFuncionario.Matricula,
                                                                 SelecaoFuncionario.Contrato, periodoConcessao.NrPeriodo, 0)

            periodoConcessaoDao.LimparInterrupcao(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, periodoConcessao.NrPeriodo)

            periodoConcessaoSemRemunDao.Excluir(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, periodoConcessao.NrPeriodo)

        End If

        ' Uses the vacation absence's concession start date, with reason 15 and launch type 3
        ' passed as literals.
        ESocialEnviarFilaExcluirS2230(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato,
                                      afastamentoFerias.DtInicioConcessaoFerias, 15, 3)

    End Sub

    ''' <summary>
    ''' Records a vacation interruption against the concession period that matches the vacation
    ''' absence's concession dates, then queues an S2230 inclusion.
    ''' </summary>
    Private Sub GravarInterrupcaoDeFerias(historicoAfastamento As HistoricoMovimentoAfastamentoViewModel)

        Dim afastamentoFerias = ObterAfastamentoDeFerias(historicoAfastamento)

        If afastamentoFerias Is Nothing AndAlso Not historicoAfastamento.PossuiRetornoAutomaticoDeInterrupcaoDeFerias Then
            afastamentoFerias = historicoAfastamento
        End If

        Dim periodoConcessao = periodoConcessaoDao.Obter(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, afastamentoFerias.DtInicioConcessaoFerias, afastamentoFerias.DtFimConcessaoFerias)

        If periodoConcessao IsNot Nothing Then

            ' Caps the unpaid days written to the acquisition period at 30. For example, 45
            ' becomes 30 and 20 stays 20. NrDias below still stores the uncapped total.
            Dim totalDiasAfastamentoFerias = If(afastamentoFerias.TotalDiasAfastamento > 30, 30, afastamentoFerias.TotalDiasAfastamento)

            periodoAquisicaoDao.AtualizarDiasSaldoSemRemuneracao(SelecaoFuncionario.Matricula,
                                                                  SelecaoFuncionario.Contrato, periodoConcessao.NrPeriodo,
                                                                  totalDiasAfastamentoFerias)

            periodoConcessaoDao.InformarInterrupcaoDeFerias(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato,
                                                             periodoConcessao.NrPeriodo, historicoAfastamento.DtInicioAfastamento, "Interrupção de Férias")

            ' Only an automatic return keeps an unpaid-concession row, looked up by the concession
            ' start date. It is inserted when missing and updated otherwise, so repeated saves do
            ' not duplicate it.
            If historicoAfastamento.PossuiRetornoAutomaticoDeInterrupcaoDeFerias Then

                Dim periodoConcessaoSemRemuneracao = periodoConcessaoSemRemunDao.Obter(SelecaoFuncionario.Matricula,
                                                                                        SelecaoFuncionario.Contrato,
                                                                                        periodoConcessao.DtInicioConcessao)

                Dim inclusao = False

                If periodoConcessaoSemRemuneracao Is Nothing Then
                    periodoConcessaoSemRemuneracao = New PeriodoConcessaoSemRemunModel
                    inclusao = True
                End If

                With periodoConcessaoSemRemuneracao
                    .CdMatricula = SelecaoFuncionario.Matricula
                    .SqContrato = SelecaoFuncionario.Contrato
                    .DtInicioPeriodo = periodoConcessao.DtInicioPeriodo
                    .NrPeriodo = periodoConcessao.NrPeriodo
                    .DtInicioConcessao = periodoConcessao.DtInicioConcessao

                    .DtInicio = afastamentoFerias.DtInicioAfastamento
                    .DtFim = afastamentoFerias.DtFimAfastamento
                    .NrDias = afastamentoFerias.TotalDiasAfastamento
                    .CdAfastamento = afastamentoFerias.CdMotivoAfastamento
                    ' The interrupting record's reason is stored as the origin, while
                    ' CdAfastamento holds the vacation absence's reason.
                    .CdAfastamentoOrigemInterr = historicoAfastamento.CdMotivoAfastamento
                End With

                If inclusao Then
                    periodoConcessaoSemRemunDao.Incluir(periodoConcessaoSemRemuneracao, "PERIODOCONCESSAOSEMREMUN")
                Else
                    periodoConcessaoSemRemunDao.Alterar(periodoConcessaoSemRemuneracao, "PERIODOCONCESSAOSEMREMUN")
                End If

            End If

        End If

        ' Unlike the exclusion, this uses the current record's concession start date and reason,
        ' with launch type 3.
        ESocialEnviarFilaIncluirS2230(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato,
                                      historicoAfastamento.DtInicioConcessaoFerias, historicoAfastamento.CdMotivoAfastamento, 3)
    End Sub

    ''' <summary>
    ''' Builds a single semicolon-separated audit line, prefixed by the log type's description, and
    ''' records it under the button bar's menu.
    ''' </summary>
    Private Sub GravarLogAtualizacao(ByVal tipoLog As Enums.TipoLog, ByVal historicoAfastamento As HistoricoMovimentoAfastamentoViewModel)

        Dim msgLogAtualizacao = tipoLog.GetDescription() & " MOVIMENTO AFASTAMENTO - Matrícula:" &
                SelecaoFuncionario.Matricula

        msgLogAtualizacao &= " ;Contrato:" & CType(SelecaoFuncionario.Contrato, String)

        msgLogAtualizacao &= " ;Ausência:" & historicoAfastamento.CdMotivoAfastamento & " - " & historicoAfastamento.DescricaoMotivoAfastamento
        msgLogAtualizacao &= " ;Data Início:" & historicoAfastamento.DtInicioAfastamento.DiaMesEAno()
        msgLogAtualizacao &= " ;Data Fim:" & historicoAfastamento.DtFimAfastamento.DiaMesEAno()
        msgLogAtualizacao &= " ;Nro. Dias:" & historicoAfastamento.TotalDiasAfastamento
        msgLogAtualizacao &= " ;Tp.Beneficio:" & historicoAfastamento.CdEspecieBeneficioINSS
        msgLogAtualizacao &= " ;Nro. Beneficio:" & historicoAfastamento.NrBeneficioINSS
        msgLogAtualizacao &= " ;Observações:" & historicoAfastamento.DsObservacoes

        supLogAtualizacao(sbbButtonBar.Menu, msgLogAtualizacao)
    End Sub

    ''' <summary>
    ''' Grava log detalhado das alterações para um registro alterado
    ''' </summary>
    Private Sub GravarLogDetalhadoAlteracoes(tipoLog As Enums.TipoLog, registroAtual As HistoricoMovimentoAfastamentoViewModel, registroOriginal As HistoricoMovimentoAfastamentoViewModel)

        Dim resultadoAlteracoes As List(Of DiffResult)

        ' Each difference between the current and original record, compared as
        ' HistoricoAfastamentoModel, becomes one log entry.
        resultadoAlteracoes = DiffModule.Diff(Of HistoricoAfastamentoModel)(registroAtual, registroOriginal)

        Dim ordem = 1

        For Each resultadoAlteracao In resultadoAlteracoes

            ' The order field numbers the entries 1, 2, 3 within this call. The key is "matricula
            ' contrato" joined by a space.
            GravaLogCadastroAtualizacao(9,
                                        tipoLog.GetDescription(),
                                        ordem,
                                           $"{SelecaoFuncionario.Matricula} {SelecaoFuncionario.Contrato}",
                                           resultadoAlteracao.Property.Name,
                                           resultadoAlteracao.FormatedOriginalValue,
                                           resultadoAlteracao.FormatedCurrentValue)

            ordem += 1

        Next

    End Sub

    ''' <summary>
    ''' When enabled in the desktop environment, the print frame is moved to top 1050, left 0.
    ''' Visibility follows the flag in every case.
    ''' </summary>
    Private Sub HabilitarDesabilitarImpressao(habilitar As Boolean)
        If habilitar AndAlso supAmbienteDesktop() Then
            frmImprime.Top = 1050
            frmImprime.Left = 0
        End If

        frmImprime.Visible = habilitar
    End Sub

    ''' <summary>
    ''' Locks the employee selection fields (name, registration, contract and lookup button) so the
    ''' selected employee cannot change.
    ''' </summary>
    Private Sub DesabilitarCampos()

        txtNmFuncionario.Enabled = False
        txtCdMatricula.Enabled = False
        mskSqContrato.Enabled = False
        CmdBotaoConsultaEspecifica.Enabled = False

    End Sub

#End Region

End Class
