' Runs the absence-movement screen for one selected employee: choosing the employee loads their
' details, Grava saves pending absence-history edits in one transaction, Imprime picks one absence
' for printing, and Limpa resets the form. Grava splits the in-memory list historicoAfastamentos
' into deleted, altered and inserted rows. It writes each group through the DAOs, queues the
' matching S2230 messages and TCE trigger records, and logs each change. It then rebuilds the
' interval tables and period markers before committing. SelecaoFuncionario supplies the matricula
' and contract for every write, and historicoAfastamentoSelecionado, periodoApuracaoAfastamentos
' and containerObservacoes must be populated before Grava runs.
Imports GP.DAO
Imports GP.Dominio
Imports GARMETIX.GP.Utils
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Public Class clrMovimentoAfastamento
    Inherits SUControlador

    ''' <summary>
    ''' Absence chosen on the first Imprime click; it is printed and reset to Nothing on the next
    ''' click.
    ''' </summary>
    Private afastamentoImpressao As HistoricoMovimentoAfastamentoImpressaoViewModel

    ''' <summary>
    ''' Read at the end of Grava: the payroll calculation is deleted only while this is False.
    ''' </summary>
    Private calculoFechado As Boolean

    ''' <summary>
    ''' Holds pending observation data keyed by absence code, matricula, contract and start date;
    ''' Grava zeroes those keys once the record they match has been saved.
    ''' </summary>
    Private containerObservacoes As clsContainer

    ''' <summary>
    ''' Loaded after employee selection; a valid DtRescisao on it triggers the dismissed-employee
    ''' warning.
    ''' </summary>
    Private funcionarioSelecionado As FuncionarioMovimentoAfastamentoViewModel

    ''' <summary>
    ''' Record currently in focus; Grava reads its eSocial motive code to decide whether the CNPJ
    ''' and remuneration checks apply.
    ''' </summary>
    Private historicoAfastamentoSelecionado As HistoricoMovimentoAfastamentoViewModel

    Private locFactoryTriggerTCE As ITriggerTCE

    ''' <summary>
    ''' Calculation window; a deleted record whose original dates fall in it marks the calculation
    ''' for deletion.
    ''' </summary>
    Private periodoApuracaoAfastamentos As PeriodoApuracaoAfastamentoDTO

    ''' <summary>
    ''' Supplies Matricula, Contrato and Codigo for every write in Grava and raises
    ''' AposSelecaoCompleta.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Public WithEvents CmdBotaoConsultaEspecifica As ISUCommandButton
    Public WithEvents frmImprime As ISUFrame
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents txtCdMatricula As ISUMask

#Region "Botões Padrões"

#Region "Grava"

    ''' <summary>
    ''' Saves only rows whose state changed, in the order deletions, alterations, insertions, then
    ''' derived-table rebuilds, all under one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            ' A deleted row counts only if it also exists in historicoAfastamentosOriginais, so a
            ' row added and removed in the same session never reaches the database.
            Dim historicosAfastamentosExcluidos As List(Of HistoricoMovimentoAfastamentoViewModel) = historicoAfastamentos.Where(Function(ha) ha.Excluido AndAlso historicoAfastamentosOriginais.Exists(Function(hao) hao.UId = ha.UId)).ToList()
            Dim historicosAfastamentosAlterados As List(Of HistoricoMovimentoAfastamentoViewModel) = historicoAfastamentos.Where(Function(ha) ha.EstadoDaEntidade = DominioBase.EstadoEntidade.Alterado).ToList()
            ' Inserted rows with CdMotivoAfastamento of zero or less are skipped, so a row with no
            ' motive chosen is never written.
            Dim historicosAfastamentosInseridos As List(Of HistoricoMovimentoAfastamentoViewModel) = historicoAfastamentos.Where(Function(ha) ha.EstadoDaEntidade = DominioBase.EstadoEntidade.Inserido AndAlso ha.CdMotivoAfastamento > 0).ToList()

            ' With nothing to save, the form is just cleared and no transaction is opened.
            If historicosAfastamentosExcluidos.Count = 0 And historicosAfastamentosAlterados.Count = 0 And historicosAfastamentosInseridos.Count = 0 Then
                supLimpaForm(Form)
                Exit Sub
            End If

            Dim tbcEventoGeraBeneficio As String = String.Empty
            ' Passed to ValidarGravacao and later used by AtualizarAfastamentoGerouBeneficio when
            ' ReverifiqueMatriculas ends up True.
            Dim tbcMovimentoDataBeneficio As Date = Nothing

            Dim calculoDeletado As Boolean
            Dim ReverifiqueMatriculas As Boolean

            ' A selected record without a valid start date goes to
            ' ExcluirRegistroHistoricoAfastamento before validation runs.
            If Not DateExtension.IsValid(historicoAfastamentoSelecionado.DtInicioAfastamento) Then
                ExcluirRegistroHistoricoAfastamento(historicoAfastamentoSelecionado)
            End If

            ' A failed validation returns here, before the transaction is opened, so nothing needs
            ' rolling back.
            If Not ValidarGravacao(ReverifiqueMatriculas, calculoDeletado, tbcEventoGeraBeneficio, tbcMovimentoDataBeneficio) Then
                Exit Sub
            End If

            ESocialVerificarSeDeveReabrirFolha()

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            ' Everything from here to supCommitTrans runs in one transaction; the Catch block
            ' rolls it back while glbInTransacao is set.
            supBeginTrans()

            '****************** Exclui Afastamentos Marcados como Excluídos
            For Each haExcluido As HistoricoMovimentoAfastamentoViewModel In historicosAfastamentosExcluidos

                ' The period and legal-act lookups use the original dates, because the edited row
                ' may carry different ones.
                Dim haOriginal As HistoricoMovimentoAfastamentoViewModel = ObterHistoricoAfastamentoOriginal(haExcluido.UId)

                ' If the original interval touches the calculation period, the calculation is
                ' flagged for deletion; a True from VerificaCalculoFechado(-1, 9) instead rolls
                ' back and abandons the whole save.
                If PeriodoApuracao(haOriginal.DtInicioAfastamento, haOriginal.DtFimAfastamento, periodoApuracaoAfastamentos.DataInicio, periodoApuracaoAfastamentos.DataFim) Then
                    calculoDeletado = True
                    If VerificaCalculoFechado(-1, 9) Then
                        supRollback()
                        Exit Sub
                    End If
                End If

                Dim movimentoAtoLegalModel As MovimentoAtoLegalModel = movimentoAtoLegalDao.ObterId(
                    SelecaoFuncionario.Matricula,
                    SelecaoFuncionario.Contrato,
                    haOriginal.DtInicioAfastamento,
                    haOriginal.DtFimAfastamento,
                    5,
                    haOriginal.CdMotivoAfastamento)

                ' A linked legal-act movement (type 5, matched by original dates and motive) needs
                ' confirmation; answering No rolls back everything done so far, including earlier
                ' deletions in this loop.
                If movimentoAtoLegalModel IsNot Nothing Then
                    If supFMsgBox("Houve Alteração de Data no Movimento, Confirma Exclusão deste Movimento de Atos Legais?", vbYesNo + vbQuestion, 0) <> vbYes Then
                        supRollback()
                        Exit Sub
                    End If
                    movimentoAtoLegalDao.Excluir(movimentoAtoLegalModel, "MovimentoAtoLegal")
                End If

                ' Vacation-interruption rows are undone through ExcluirInterrupcaoDeFerias; only
                ' other rows queue an S2230 exclusion.
                If haExcluido.InterrupcaoDeFerias Then
                    ExcluirInterrupcaoDeFerias(haExcluido)
                Else
                    ESocialEnviarFilaExcluirS2230(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, haExcluido.DtInicioAfastamento, haExcluido.CdMotivoAfastamento, 1)
                End If

                ' The start date is sent as a month/day/year literal wrapped in # signs.
                locFactoryTriggerTCE.Excluir(MontarContainerExclusaoTce(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, String.Format("#{0:MM/dd/yyyy}#", haExcluido.DtInicioAfastamento)))
                ' Interval rows for the record are removed before the record itself.
                historicoAfastamentoIntervaloDao.Excluir(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, haExcluido.DtInicioAfastamento, haExcluido.CdMotivoAfastamento)
                historicoAfastamentosDao.Excluir(haExcluido, "HistoricoAfastamento")
                GravarLogAtualizacao(Enums.TipoLog.Exclusao, haOriginal)

                ' The log index is the record's position in the originals list, not in the edited
                ' list.
                modLOG.GravaLogCadastroAtualizacao(9, "EXC", historicoAfastamentosOriginais.IndexOf(haOriginal), String.Concat(SelecaoFuncionario.Matricula, " ", SelecaoFuncionario.Contrato), "", String.Concat("Cd.Afast.:", haOriginal.CdMotivoAfastamento, " Dt.Início:", haOriginal.DtInicioAfastamento.DiaMesEAno()), "")

            Next

            For Each haAlterado As HistoricoMovimentoAfastamentoViewModel In historicosAfastamentosAlterados

                ' The motive-22 test reads historicoAfastamentoSelecionado, while the CNPJ and
                ' IndRemunCargo checks read each altered row.
                If historicoAfastamentoSelecionado.CodMotivoAfastamentoeSocial = 22 Then

                    If haAlterado.CnpjMandElet = Nothing Then
                        supSMsgBox("Informe um CNPJ válido.", vbExclamation)
                        Exit Sub

                    ElseIf Not GPUtils.EhCNPJValido(haAlterado.CnpjMandElet) Then
                        supSMsgBox("Informe um CNPJ válido.", vbExclamation)
                        Exit Sub
                    End If

                    If haAlterado.IndRemunCargo = Nothing Then
                        supSMsgBox("Informe se o servidor optou pela remuneração do cargo eletivo.", vbExclamation)
                        Exit Sub

                    ElseIf ObterCodCategoriaTrabalhadoreSocial(glbCdMatricula, glbSqContrato) = 301 _
                        AndAlso (haAlterado.IndRemunCargo <> 0 _
                        And haAlterado.IndRemunCargo <> 1) Then
                        supSMsgBox("Informe se o servidor optou pela remuneração do cargo eletivo.", vbExclamation)
                        Exit Sub
                    End If
                End If

                Dim haOriginal As HistoricoMovimentoAfastamentoViewModel = ObterHistoricoAfastamentoOriginal(haAlterado.UId)

                ' The save date drops the time of day, and CdCID is stored as an empty or trimmed
                ' string, never Nothing.
                haAlterado.DtGravacao = Now.Date

                If haAlterado.CdCID Is Nothing Then
                    haAlterado.CdCID = String.Empty
                Else
                    haAlterado.CdCID = haAlterado.CdCID.Trim
                End If

                ' Intervals are deleted under the original start date and motive, because the edit
                ' may have changed those keys; RefazHistoricoAfastamentoIntervalo rebuilds them
                ' after the loops.
                historicoAfastamentoIntervaloDao.Excluir(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, haOriginal.DtInicioAfastamento, haOriginal.CdMotivoAfastamento)

                historicoAfastamentosDao.Alterar(haAlterado, "HistoricoAfastamento")

                ' Turning the interruption flag off removes the old interruption; a row still
                ' flagged and marked InterrupcaoDeFeriasAplicada has it rewritten.
                If haOriginal.InterrupcaoDeFerias And Not haAlterado.InterrupcaoDeFerias Then
                    ExcluirInterrupcaoDeFerias(haOriginal)
                End If

                If haAlterado.InterrupcaoDeFerias AndAlso haAlterado.InterrupcaoDeFeriasAplicada Then
                    GravarInterrupcaoDeFerias(haAlterado)
                End If

                ' When the observation container's keys match this row, they are reset to zero and
                ' the date to "00:00:00".
                If _
                    containerObservacoes.FieldByName("cdAfastamento").AsInteger = haAlterado.
                        CdMotivoAfastamento And _
                    containerObservacoes.FieldByName("cdMatricula").AsInteger = SelecaoFuncionario.
                        Matricula And
                    containerObservacoes.FieldByName("sqContrato").AsInteger = SelecaoFuncionario.
                        Contrato And
                    containerObservacoes.FieldByName("dtInicioAfastamento").AsDate = haAlterado.
                        DtInicioAfastamento _
                    Then
                    containerObservacoes.FieldByName("cdAfastamento").AsInteger = 0
                    containerObservacoes.FieldByName("cdMatricula").AsInteger = 0
                    containerObservacoes.FieldByName("sqContrato").AsInteger = 0
                    containerObservacoes.FieldByName("dtInicioAfastamento").AsDate = "00:00:00"
                End If

                ' The TCE position is 1-based among non-deleted rows; for example, the third
                ' visible row sends 3.
                Dim index As Integer = historicoAfastamentos.NotDeletedObjects().IndexOf(haAlterado)
                locFactoryTriggerTCE.Gravar(True, MontarContainerDtPrevisaoRetornoTce(haAlterado, index + 1))

                ' A nonzero IdMotAfasteSocialAnt or an unchanged motive queues an S2230
                ' alteration. Its two flags mean "end date newly set" and "end date removed". Any
                ' other case queues an exclusion under the original keys followed by an inclusion
                ' under the new ones.
                If haAlterado.IdMotAfasteSocialAnt <> 0 Or haAlterado.CdMotivoAfastamento = haOriginal.CdMotivoAfastamento Then
                    ESocialEnviarFilaAlterarS2230(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, haAlterado.DtInicioAfastamento, haAlterado.CdMotivoAfastamento, Not haOriginal.DtFimAfastamento.IsValid() And haAlterado.DtFimAfastamento.IsValid(), haOriginal.DtFimAfastamento.IsValid() And Not haAlterado.DtFimAfastamento.IsValid())
                Else
                    ESocialEnviarFilaExcluirS2230(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, haOriginal.DtInicioAfastamento, haOriginal.CdMotivoAfastamento, 1)
                    ESocialEnviarFilaIncluirS2230(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, haAlterado.DtInicioAfastamento, haAlterado.CdMotivoAfastamento, 1)
                End If
                GravarLogAtualizacao(Enums.TipoLog.Alteracao, haOriginal)
                GravarLogDetalhadoAlteracoes(Enums.TipoLog.Alteracao, haAlterado, haOriginal)

            Next

            '****************** Inclui Novo Afastamento
            For Each haIncluido As HistoricoMovimentoAfastamentoViewModel In historicosAfastamentosInseridos

                ' Same motive-22 checks as for altered rows, applied to each inserted row.
                If historicoAfastamentoSelecionado.CodMotivoAfastamentoeSocial = 22 Then

                    If haIncluido.CnpjMandElet = Nothing Then
                        supSMsgBox("Informe um CNPJ válido.", vbExclamation)
                        Exit Sub

                    ElseIf Not GPUtils.EhCNPJValido(haIncluido.CnpjMandElet) Then
                        supSMsgBox("Informe um CNPJ válido.", vbExclamation)
                        Exit Sub
                    End If

                    If haIncluido.IndRemunCargo = Nothing Then
                        supSMsgBox("Informe se o servidor optou pela remuneração do cargo eletivo.", vbExclamation)
                        Exit Sub

                    ElseIf ObterCodCategoriaTrabalhadoreSocial(glbCdMatricula, glbSqContrato) = 301 _
                        AndAlso (haIncluido.IndRemunCargo <> 0 _
                        And haIncluido.IndRemunCargo <> 1) Then
                        supSMsgBox("Informe se o servidor optou pela remuneração do cargo eletivo.", vbExclamation)
                        Exit Sub
                    End If

                End If

                haIncluido.DtGravacao = Now.Date

                If haIncluido.CdCID Is Nothing Then
                    haIncluido.CdCID = String.Empty
                Else
                    haIncluido.CdCID = haIncluido.CdCID.Trim
                End If

                ' The record is inserted before the observation, TCE and interruption steps that
                ' depend on it.
                historicoAfastamentosDao.Incluir(haIncluido, "HistoricoAfastamento")

                If _
                    containerObservacoes.FieldByName("cdAfastamento").AsInteger = haIncluido.
                        CdMotivoAfastamento And _
                    containerObservacoes.FieldByName("cdMatricula").AsInteger = SelecaoFuncionario.
                        Matricula And
                    containerObservacoes.FieldByName("sqContrato").AsInteger = SelecaoFuncionario.
                        Contrato And
                    containerObservacoes.FieldByName("dtInicioAfastamento").AsDate = haIncluido.
                        DtInicioAfastamento _
                    Then
                    containerObservacoes.FieldByName("cdAfastamento").AsInteger = 0
                    containerObservacoes.FieldByName("cdMatricula").AsInteger = 0
                    containerObservacoes.FieldByName("sqContrato").AsInteger = 0
                    containerObservacoes.FieldByName("dtInicioAfastamento").AsDate = "00:00:00"
                End If

                Dim index As Integer = historicoAfastamentos.NotDeletedObjects().IndexOf(haIncluido)
                locFactoryTriggerTCE.Gravar(True, MontarContainerDtPrevisaoRetornoTce(haIncluido, index + 1))

                ' An applied interruption is written, an unapplied one sends nothing, and an
                ' ordinary absence queues an S2230 inclusion.
                If haIncluido.InterrupcaoDeFerias AndAlso haIncluido.InterrupcaoDeFeriasAplicada Then
                    GravarInterrupcaoDeFerias(haIncluido)
                ElseIf Not haIncluido.InterrupcaoDeFerias Then
                    ESocialEnviarFilaIncluirS2230(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, haIncluido.DtInicioAfastamento, haIncluido.CdMotivoAfastamento, 1)
                End If

                GravarLogAtualizacao(Enums.TipoLog.Inclusao, haIncluido)
                ' The log index is the row's position among non-deleted rows.
                modLOG.GravaLogCadastroAtualizacao(9, "INC", historicoAfastamentos.NotDeletedObjects().IndexOf(haIncluido), String.Concat(SelecaoFuncionario.Matricula, " ", SelecaoFuncionario.Contrato), " ", " ", String.Concat("cdAfastamento = ", haIncluido.CdMotivoAfastamento, " Data Início:", haIncluido.DtInicioAfastamento.DiaMesEAno()))

            Next

            ' Derived tables are rebuilt once, after all rows are written; each call that returns
            ' False throws glbMensagemErroODBC so the Catch block rolls back.
            RefazHistoricoAfastamentoIntervalo_VIGENCIA_DROP()
            If Not RefazHistoricoAfastamentoIntervalo(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, 0) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
            If Not RefazHistoricoAfastamentoIntervaloDesconsideraAnt(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, 0) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
            If Not Atualiza_dtAltFxaTpo_dtAltFer13s(SelecaoFuncionario.Codigo, SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
            If Not MarcaAtualizacaoPeriodosFerias(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, glbDtRef) Then
                Throw New Exception(glbMensagemErroODBC)
            End If

            ' The calculation is deleted only when a deletion overlapped the period and
            ' calculoFechado is False.
            If calculoDeletado AndAlso Not calculoFechado Then
                DeletaCalculoMatricula(SelecaoFuncionario.Codigo, SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, glbDtRef, 9, 1, False, False, False, 0, True, 0)
            End If
            ' FiltroResultadoDeleta runs on every save that reaches this point, whether or not the
            ' calculation was deleted.
            FiltroResultadoDeleta(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, 0)

            If ReverifiqueMatriculas Then
                AtualizarAfastamentoGerouBeneficio(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, historicoAfastamentoSelecionado.CdMotivoAfastamento, historicoAfastamentoSelecionado.DtInicioAfastamento, tbcMovimentoDataBeneficio, tbcEventoGeraBeneficio)
            End If

            ' The form is cleared only after a successful commit.
            supCommitTrans()
            supLimpaForm(Form)

        Catch ex As Exception
            ' Rollback is attempted only while a transaction is open, since errors can occur
            ' before supBeginTrans.
            If glbInTransacao Then
                supRollback()
            End If
            supTrataErro(Err, Nothing)

        Finally
            ' Restores the cursor on every path, including each Exit Sub taken inside the Try.
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

#End Region

#Region "Imprime"

    ''' <summary>
    ''' Works in two clicks: the first picks an absence and shows the print frame, the second prints
    ''' and hides it.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Try
            ' An empty matricula field stops both steps.
            If Not supCampoPreenchido(txtCdMatricula) Then
                Exit Sub
            End If

            ' The second click prints afastamentoImpressao, then hides the frame and clears the
            ' selection.
            If frmImprime.Visible Then
                Imprime()
                HabilitarDesabilitarImpressao(False)
                afastamentoImpressao = Nothing
            Else
                Dim afastamentos As List(Of HistoricoMovimentoAfastamentoImpressaoViewModel) = historicoAfastamentosDao.ObterAfastamentosImpressao(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato)

                ' With no absences a message is shown, with exactly one it is chosen directly, and
                ' with more the user picks from a lookup.
                If afastamentos.Count = 0 Then
                    supSMsgBox("Não há Dados para Serem Impressos!", vbExclamation)
                    Exit Sub
                ElseIf afastamentos.Count = 1 Then
                    afastamentoImpressao = afastamentos.First()
                    HabilitarDesabilitarImpressao(True)
                Else
                    ' These globals configure the supConsultaTabela lookup; glbRetorno "UId" makes
                    ' the selected value the record's Guid.
                    glbNomeDatabase = String.Empty
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Movimento de Afastamentos"
                    glbNomeTabela = "HistoricoAfastamento"
                    glbCampo = "@[DtInicioAfastamento][CdMotivoAfastamento][DsAfastamento]"
                    glbNomeColunas = "[Data Início] [Cód.] [Descrição] "
                    glbRetorno = "UId"

                    ' The matricula is converted with CInt and formatted into the query, which
                    ' lists the newest start dates first.
                    glbSQL = String.Format("
SELECT
    HA.UId,
    HA.DtInicioAfastamento,
    HA.CdMotivoAfastamento,
    MA.dsAfastamento 
FROM HistoricoAfastamento HA
  INNER JOIN MotivoAfastamento MA ON MA.cdAfastamento = HA.CdMotivoAfastamento
WHERE HA.cdMatricula = {0}
  AND HA.sqContrato = {1}
ORDER BY dtInicioAfastamento DESC", CInt(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato)

                    supConsultaTabela("", Nothing)
                    ' Cancelling the lookup leaves glbItemSelect empty and nothing is selected.
                    If glbItemSelect = String.Empty Then
                        Exit Sub
                    End If

                    Dim uidAfastamento As Guid
                    ' If the returned text does not parse, uidAfastamento stays Guid.Empty and is
                    ' passed on as is.
                    System.Guid.TryParse(glbItemSelect, uidAfastamento)

                    afastamentoImpressao = historicoAfastamentosDao.ObterAfastamentoImpressao(uidAfastamento)
                    HabilitarDesabilitarImpressao(True)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "Limpa"

    Public Sub sbbButtonBar_Limpa()
        Try
            ' Errors from LimparForm go to supTrataErro instead of propagating.
            LimparForm()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#End Region

#Region "Seleção do Funcionário"

    ''' <summary>
    ''' Disables the specific-query button and loads the employee's absence data; a valid rescission
    ''' date only warns and does not stop the screen.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try
            CmdBotaoConsultaEspecifica.Enabled = False

            funcionarioSelecionado = funcionarioDao.ObterInformacoesParaMovimentoAfastamento(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato)

            If DateExtension.IsValid(funcionarioSelecionado.DtRescisao) Then
                supSMsgBox("Funcionário demitido!", vbExclamation)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

#End Region

End Class
