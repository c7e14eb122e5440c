' Generates and reports the suspension of time-of-service benefit bands under Lei 173/2020.
' SuspenderBeneficioTempoServicoLei173_20 is the entry point. It reads the parametrization and the
' band history rows that qualify for the competence, then builds one reversal record per person
' and contract, with its bands as children. Inside a single transaction it writes those records,
' deletes the band history, and recomputes it through CarregarSncFuncionario and
' AtualizarHistoricoFaixaTempo, which share the global recordset sncFuncionario.
' ImprimeProrrogacaoATSLei173_20 later reads those reversal rows back into a printed report
' grouped by employee.
Imports GP.Dominio
Imports GP.DAO
Imports SULibrary
Imports VBLibrary.VB6Methods


Public Class ProrrogacaoTempoServico
    Private Class DataAfastamento
        Public Property DtInicio As Date
        Public Property DtFim As Date
    End Class

    ''' <summary>
    ''' The DAOs are built when the object is created and all use the same company ODBC connection.
    ''' A connection chosen after construction is therefore not seen.
    ''' </summary>
    Private ReadOnly historicoFaixaTempoDAO As New HistoricoFaixaTempoDAO(glbDatabaseEmpresaODBC)

    Private ReadOnly historicosAfastamentoIntervalosDAO As New HistoricoAfastamentoIntervaloDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly movimentoFrequenciaDAO As New MovimentoFrequenciaDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly funcionarioDAO As New FuncionarioDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly empresaDAO As New EmpresaDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly filialDAO As New FilialDAO(glbDatabaseEmpresaODBC)

    ''' <summary>
    ''' When False, no progress window is shown in AtualizarHistoricoFaixaTempo, and the flag is
    ''' passed on to Calendario_A0_GeraEscala. This lets batch callers run without UI.
    ''' </summary>
    Private ReadOnly _exibirMensagem As Boolean

    Public Sub New(Optional exibirMensagem As Boolean = True)
        _exibirMensagem = exibirMensagem
    End Sub

    ''' <summary>
    ''' Prints one header line per matricula/contract, followed by one line per band whose reversal
    ''' period contains DataDe. DataAte is used only in the report heading and does not filter the
    ''' query. Returns False when no rows match or an error occurs, and True otherwise, even if the
    ''' report could not be initialised.
    ''' </summary>
    Public Function ImprimeProrrogacaoATSLei173_20(DataDe As Date, DataAte As Date, tipoMovimento As Integer) As Boolean
        Dim tRecordSet As New clsContainer

        Try
            Dim supSQLx As String = String.Format("SELECT HTSR.DT_DE, HTSR.DT_ATE,  HTSR.CD_MATRICULA, HTSR.SQ_CONTRATO, P.NMFUNCIONARIO, HTSRF.CD_FAIXA, FT.dsFaixa, HFT.dtInicioPeriodo , HFT.dtFimPeriodo
                        From HISTORICO_TEMPO_SERVICO_REVERSAO HTSR
                        INNER Join HISTORICO_TEMPO_SERVICO_REV_FAIXA HTSRF ON (HTSR.PKID = HTSRF.FK_HISTORICO_TEMPO_SERVICO_REVERSAO)
                        INNER Join FaixaTempo FT ON (FT.cdFaixa = HTSRF.CD_FAIXA)
                        INNER JOIN HistoricoFaixaTempo HFT ON (HFT.cdFaixa = HTSRF.CD_FAIXA AND HFT.cdMatricula = HTSR.CD_MATRICULA AND HFT.sqContrato = HTSR.SQ_CONTRATO )
                        INNER Join FUNCIONARIO F ON (HTSR.CD_MATRICULA = F.CDMATRICULA And HTSR.SQ_CONTRATO = F.SQCONTRATO)
                        INNER Join PESSOA P ON (HTSR.CD_PESSOA = P.CDPESSOA)
                        WHERE CD_TIPO_MOVIMENTO = {0}
                        And '{1}'
                        between  DT_DE and DT_ATE 
                        AND HFT.inSituacao = 'A' AND HFT.dtFimPeriodo >= DT_DE                        
                        GROUP  BY HTSR.DT_DE , HTSR.DT_ATE , P.NMFUNCIONARIO, HTSR.CD_MATRICULA , HTSR.SQ_CONTRATO , HTSRF.CD_FAIXA ,FT.dsFaixa , HFT.dtInicioPeriodo , HFT.dtFimPeriodo 
                        ORDER BY HTSR.DT_DE, HTSR.DT_ATE, P.NMFUNCIONARIO, HTSR.CD_MATRICULA, HTSR.SQ_CONTRATO, HTSRF.CD_FAIXA  ", tipoMovimento, DataDe.ToString("yyyy-MM-dd"))

            ' An empty result is reported as False before any report is opened, so callers can
            ' tell that there was nothing to print.
            tRecordSet.LoadFromSQL(supSQLx, glbDatabaseEmpresaODBC, 0, False)

            If tRecordSet.EOF Then
                Return False
            End If

            If Not supInicializaRelatorio(179,
                                          "<@" & glbNomeEmpresa & "@><@Relação de funcionários com prorrogação de ATS - Lei 173/2020@><@" & Format6(DataDe, "dd/mm/yyyy", 0, 0) & " - " & Format6(DataAte, "dd/mm/yyyy", 0, 0) & "@><@Emissão em ordem alfabética.@>",
                                          Nothing) Then
                ' A failed initialisation returns True without printing. In that case no report is
                ' open, so there is nothing to finalise.
                Return True
            End If

            ' These hold the previous row's key for a control break. Starting them at 0/0 makes
            ' the first row print its header, unless that row is itself 0/0.
            Dim cdMatricula As Double = 0
            Dim sqContrato As Short = 0
            Dim Texto As String

            While Not (tRecordSet.EOF)

                If glbRelatorioCancelado Then Exit While

                ' Control break: a new matricula/contract pair gets a blank line plus a header.
                ' For example, rows (10,1,band 2), (10,1,band 3), (11,1,band 2) print the header
                ' for 10-1 once with two band lines, then a blank line and the header for 11-1.
                ' This works because the ORDER BY keeps each employee's rows together.
                If Not (cdMatricula = tRecordSet.Fields("cd_matricula").AsDouble And sqContrato = tRecordSet.Fields("sq_contrato").AsInteger) Then
                    Texto = ""
                    supImprimeLinha(Texto, "")
                    Texto = Format6(Format6(tRecordSet.Fields("cd_matricula").AsDouble, "#######0", 0, 0), "@@@@@@@@", 0, 0) & "-" & tRecordSet.Fields("sq_contrato").AsInteger & Space(2) & tRecordSet.Fields("nmfuncionario").AsString
                    supImprimeLinha(Texto, "")
                End If

                Texto = Space(5) & "Faixa: " & Format6(Format6(tRecordSet.Fields("cd_Faixa").AsInteger, "###0", 0, 0), "@@@@", 0, 0) & " - " & tRecordSet.Fields("dsFaixa").AsString & " - Período: " & tRecordSet.Fields("dtInicioPeriodo").AsString & "-" & tRecordSet.Fields("dtFimPeriodo").AsString

                supImprimeLinha(Texto, "")

                ' The key is saved after printing so that the next row is compared against this
                ' one.
                cdMatricula = tRecordSet.Fields("cd_matricula").AsDouble
                sqContrato = tRecordSet.Fields("sq_contrato").AsShort

                tRecordSet.MoveNext()
            End While

            supFinalizaRelatorio(Nothing)

            ImprimeProrrogacaoATSLei173_20 = True
        Catch ex As Exception
            ' The report is closed before the error is handled, so a partially filled report does
            ' not stay open.
            supFinalizaRelatorio(Nothing)
            supTrataErro(Err, Nothing)
            ImprimeProrrogacaoATSLei173_20 = False
        End Try
    End Function

    ''' <summary>
    ''' With matricula and contrato both 0, this runs for everyone. With both positive, it re-runs
    ''' for one employee. atualizarSuspensao first wipes earlier suspensions and carries their
    ''' employees into the result. Returns the employees whose band history was touched.
    ''' </summary>
    Public Function SuspenderBeneficioTempoServicoLei173_20(competencia As Date, Optional matricula As Integer = 0, Optional contrato As Integer = 0, Optional atualizarSuspensao As Boolean = False) As List(Of FuncionarioModel)
        Try
            Dim parametrizacaoLeiComp173Dao As New ParametrizacaoLeiComp17320DAO(glbDatabaseEmpresaODBC)

            Dim parametrizacaoLeiComp173 = parametrizacaoLeiComp173Dao.Obter()

            If (parametrizacaoLeiComp173 Is Nothing) Then
                ' The message appears only on a bulk run. Single-employee calls fail silently with
                ' an empty list.
                If matricula = 0 And contrato = 0 Then
                    supSMsgBox("Lei 173/2020 não está parametrizada.", 64)
                End If

                Return New List(Of FuncionarioModel)
            End If

            If (matricula > 0 And contrato > 0) Then
                ' A single-employee rerun needs the execution date that
                ' SuspensaoBeneficioTempoServicoExecutado records. The employee's previous
                ' reversal rows are deleted first, so the records regenerated below do not
                ' duplicate them.
                If (parametrizacaoLeiComp173.Dt_Exec_Suspensao_Benef_Tempo_Servico = Nothing) Then Return New List(Of FuncionarioModel)

                Dim historicoTempoServicoReversaoDAO As New HistoricoTempoServicoReversaoDAO(glbDatabaseEmpresaODBC)
                historicoTempoServicoReversaoDAO.ExcluirHistoricoTempoServicoReversaoLei173_2020PorMatricula(matricula, contrato)
            End If

            Dim numeroInscricao As Decimal
            Dim historicosTempoServicoReversaoAtualizar As New List(Of HistoricoTempoServicoReversaoModel)

            If atualizarSuspensao Then
                ' The employees must be captured before AtualizarSuspensaoFuncionarios deletes
                ' their reversal rows. Otherwise they would be lost from the list of employees
                ' whose history is recomputed.
                historicosTempoServicoReversaoAtualizar = ObterFuncionariosAtualizarSuspensao()
                AtualizarSuspensaoFuncionarios()
            End If

            Dim historicosTempoServicoReversao As New List(Of HistoricoTempoServicoReversaoModel)
            Dim historicosFaixaTempo As List(Of HistoricoFaixaTempoModel) = historicoFaixaTempoDAO.ObterHistoricoFaixaTempoLei173_2020(competencia, matricula, contrato).ToList()

            Dim funcionarios As New List(Of FuncionarioModel)

            If (historicosTempoServicoReversaoAtualizar.Count > 0) Then
                For Each item In historicosTempoServicoReversaoAtualizar
                    funcionarios.Add(New FuncionarioModel With {.CdMatricula = item.CD_MATRICULA, .SqContrato = item.SQ_CONTRATO})
                Next
            End If

            ' With no qualifying bands, the run is still marked as executed. The employees taken
            ' from earlier suspensions are returned without their history being recomputed.
            If Not (historicosFaixaTempo.Any()) Then
                parametrizacaoLeiComp173Dao.SuspensaoBeneficioTempoServicoExecutado(parametrizacaoLeiComp173)
                Return funcionarios
            End If

            Dim empresa = empresaDAO.ObterFilial()
            Dim filial As FilialModel = filialDAO.ObterNrInscricao(empresa.CdFilial)
            ' The inscription number is calculated once and stamped on every reversal record built
            ' below.
            numeroInscricao = MontarNumeroInscricaoFilial(filial, empresa)

            Calendario_A0_GeraEscala(glbDtRef, 0, 0, "0", False, _exibirMensagem)

            Dim funcionariosAlterados As New List(Of FuncionarioModel)

            ' Each band row contributes its employee to funcionarios (deduplicated) and a reversal
            ' record that AdicionarHistoricosTempoServicoReversao merges by person, matricula,
            ' contract and dates. funcionariosAlterados gets one entry per band row, so an
            ' employee with several bands is added more than once.
            For Each faixa In historicosFaixaTempo
                AdicionarNaListaDeFuncionarios(funcionarios, faixa)

                ' Only the columns listed are requested, and GerarHistoricoTempoServicoReversao
                ' reads CdPessoa and CdVinculoEmpregaticio from them.
                Dim funcionario = funcionarioDAO.Obter(faixa.cdMatricula, faixa.sqContrato, {"cdMatricula", "SqContrato", "CdPessoa", "CdVinculoEmpregaticio", "dtAltFxaTpo"})
                funcionariosAlterados.Add(funcionario)
                Dim historicoTempoServicoReversao = GerarHistoricoTempoServicoReversao(funcionario, parametrizacaoLeiComp173.Dt_Inicio_Suspensao, parametrizacaoLeiComp173.Dt_Fim_Suspensao, faixa, numeroInscricao)
                AdicionarHistoricosTempoServicoReversao(historicosTempoServicoReversao, historicoTempoServicoReversao)
            Next

            Dim tratarTransacao As Boolean = False

            Try
                ' A transaction is started here only when the caller has none open, and only that
                ' case commits or rolls back. This leaves an outer transaction under its owner's
                ' control.
                If Not (glbInTransacao) Then
                    supBeginTrans()
                    tratarTransacao = True
                End If

                ' The order matters. The reversal rows are written first, then the band history is
                ' deleted. Next, dtAltFxaTpo is cleared for all affected employees, and the
                ' history is rebuilt from the remaining data. Finally, dtAltFxaTpo is set only on
                ' the employees that had a qualifying band.
                GravarHistoricoTempoServicoReversao(historicosTempoServicoReversao)

                historicoFaixaTempoDAO.ExcluirHistoricoFaixaTempoLei173_2020(competencia, matricula, contrato, If(atualizarSuspensao, New Date(2020, 5, 27), Nothing))

                funcionarioDAO.SetarNuloDataAlteracaoFaixaTempo(funcionarios)

                AtualizarHistoricoFaixaTempo(funcionarios)

                funcionarioDAO.SetarDataAlteracaoFaixaTempo(funcionariosAlterados)

                parametrizacaoLeiComp173Dao.SuspensaoBeneficioTempoServicoExecutado(parametrizacaoLeiComp173)

                If tratarTransacao Then
                    supCommitTrans()
                End If

                Return funcionarios
            Catch ex As Exception
                If tratarTransacao Then
                    supRollback()
                End If

                ' The error is rethrown after the rollback so that the caller sees the original
                ' exception. The outer Catch only rethrows it again.
                Throw
            End Try
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Runs in its own transaction, which is committed before the main transaction starts. The band
    ''' children are deleted before their parents, which they reference through
    ''' FK_HISTORICO_TEMPO_SERVICO_REVERSAO. The parents are deleted with 4, the value that
    ''' GerarHistoricoTempoServicoReversao puts in CD_TIPO_MOVIMENTO.
    ''' </summary>
    Private Sub AtualizarSuspensaoFuncionarios()
        supBeginTrans()

        Dim historicoTempoServicoReversaoDAO = New HistoricoTempoServicoReversaoDAO(glbDatabaseEmpresaODBC)
        Dim historicoTempoServicoReversaoFaixaDAO As New HistoricoTempoServicoReversaoFaixaDAO(glbDatabaseEmpresaODBC)

        historicoTempoServicoReversaoFaixaDAO.ExcluirSuspensoesLei173_20()
        historicoTempoServicoReversaoDAO.Excluir(4)

        supCommitTrans()
    End Sub

    Private Function ObterFuncionariosAtualizarSuspensao() As List(Of HistoricoTempoServicoReversaoModel)
        Dim historicoTempoServicoReversaoDAO = New HistoricoTempoServicoReversaoDAO(glbDatabaseEmpresaODBC)
        Return historicoTempoServicoReversaoDAO.ObterFuncionariosAtualizarSuspensao()
    End Function

    ''' <summary>
    ''' Adds the matricula/contract pair only if it is not already listed, so each employee appears
    ''' once however many bands they have.
    ''' </summary>
    Private Sub AdicionarNaListaDeFuncionarios(ByRef funcionariosHistoricoFaixaTempo As List(Of FuncionarioModel), ByVal historicoFaixaTempo As HistoricoFaixaTempoModel)
        Dim funcionario As FuncionarioModel = funcionariosHistoricoFaixaTempo.Where(Function(x) x.CdMatricula = historicoFaixaTempo.cdMatricula And x.SqContrato = historicoFaixaTempo.sqContrato).FirstOrDefault()

        If funcionario Is Nothing Then funcionariosHistoricoFaixaTempo.Add(New FuncionarioModel With {.CdMatricula = historicoFaixaTempo.cdMatricula, .SqContrato = historicoFaixaTempo.sqContrato})
    End Sub

    ''' <summary>
    ''' Loads the affected employees into the global sncFuncionario, opens the installation settings
    ''' into snpInstalacaoGeral, and calls the apuracao once per employee row. No employee is passed
    ''' to AtualizaHistoricoFaixaTempo; the loop only moves the sncFuncionario cursor between calls.
    ''' </summary>
    Private Sub AtualizarHistoricoFaixaTempo(funcionariosHistoricoFaixaTempo As List(Of FuncionarioModel))
        Try
            CarregarSncFuncionario(funcionariosHistoricoFaixaTempo)

            If supCreateRecordset("SELECT * FROM Empresa, InstalacaoGeral, InstalacaoFolha, Instalacao13Salario, InstalacaoRescisao ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpInstalacaoGeral) = 0 Then
                Throw New Exception(glbMensagemErroODBC)
            End If

            ' The calculation date is set to the reference date before any recomputation runs.
            glcDataCalculo = glbDtRef

            Dim historicoTSApuracao As New clsHistoricoTSApuracao

            With historicoTSApuracao
                While Not sncFuncionario.EOF
                    If _exibirMensagem Then
                        InstanciaProgressoCria("Aguarde...", 1, False, "Suspendendo Benefício por Tempo de Serviço conforme Lei Complementar 173/20.", "", "", "", False)
                    End If

                    .AtualizaHistoricoFaixaTempo(0, "", "", "", True, 0)
                    sncFuncionario.MoveNext()
                End While
            End With
        Finally
            ' Both global recordsets are closed and the progress window destroyed even on failure,
            ' so the next caller does not get stale cursors.
            If (snpInstalacaoGeral IsNot Nothing) Then snpInstalacaoGeral.Close()
            If (sncFuncionario IsNot Nothing) Then sncFuncionario.Close()

            InstanciaProgressoDestroi()
        End Try
    End Sub

    ''' <summary>
    ''' Writes the pairs to a work table and opens sncFuncionario with the FUNCIONARIO rows that
    ''' match one of them. EXISTS returns each employee row once, even if a pair were repeated. The
    ''' work table is dropped after the recordset has been requested, whether or not the query
    ''' succeeded.
    ''' </summary>
    Private Sub CarregarSncFuncionario(funcionariosHistoricoFaixaTempo As List(Of FuncionarioModel))
        Dim SupSQLtemp As String = String.Empty

        Try
            SupSQLtemp = CriarTabelaTemporariaMatriculas(funcionariosHistoricoFaixaTempo)

            If supCreateRecordset($"
SELECT FUN.* FROM FUNCIONARIO FUN
WHERE Exists(SELECT 1 FROM {SupSQLtemp} MAT
             WHERE MAT.cdMatricula = FUN.cdMatricula
               AND MAT.sqContrato = FUN.sqContrato)
", 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, sncFuncionario) = 0 Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Finally
            If Not String.IsNullOrEmpty(SupSQLtemp) AndAlso Not supExecutaSQL($"DROP TABLE {SupSQLtemp}", 512, glbDatabaseEmpresaODBC) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Creates a two-column work table, with a name suffixed from Timer6 under a six-digit mask,
    ''' and inserts one row per employee. Any failed statement throws at once. An empty list
    ''' produces an empty table, so the later loop does nothing.
    ''' </summary>
    Private Function CriarTabelaTemporariaMatriculas(funcionariosHistoricoFaixaTempo As List(Of FuncionarioModel)) As String
        Dim nomeTabela As String = "WorkMatr" + Format6(Timer6(), "000000", 0, 0)

        If supCreateRecordset($"
CREATE TABLE {nomeTabela} (
    cdMatricula INT,
    sqContrato INT)
", 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = 0 Then
            Throw New Exception(glbMensagemErroODBC)
        End If

        For Each funcionario In funcionariosHistoricoFaixaTempo
            If Not supExecutaSQL($"INSERT INTO {nomeTabela} VALUES ({funcionario.CdMatricula}, {funcionario.SqContrato})", 512, glbDatabaseEmpresaODBC) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Next

        Return nomeTabela
    End Function

    ''' <summary>
    ''' Builds one reversal record covering the parametrized suspension period. It has exactly one
    ''' child band, taken from the history row, and fixed type, company, inscription-type and
    ''' situation codes. Person and employment link come from the loaded employee.
    ''' </summary>
    Private Function GerarHistoricoTempoServicoReversao(funcionario As FuncionarioModel, dataDe As DateTime, dataAte As DateTime, historicoFaixaTempo As HistoricoFaixaTempoModel, numeroIsncricao As Decimal) As HistoricoTempoServicoReversaoModel
        Dim historicoTempoServicoReversao As New HistoricoTempoServicoReversaoModel() With {
            .CD_PESSOA = funcionario.CdPessoa,
            .DT_DE = dataDe,
            .DT_ATE = dataAte,
            .CD_MATRICULA = historicoFaixaTempo.cdMatricula,
            .SQ_CONTRATO = historicoFaixaTempo.sqContrato,
            .CD_TIPO_MOVIMENTO = 4,
            .CD_TIPO_EMPRESA = 3,
            .CD_VINCULO_EMPREGATICIO = funcionario.CdVinculoEmpregaticio,
            .CD_AGENTE_NOCIVO = 0,
            .NM_CARGO = "",
            .NM_EMPRESA = glbNomeEmpresa,
            .NR_INSCRICAO = numeroIsncricao,
            .TP_INSCRICAO = 1,
            .DS_SITUACAO = "U"c,
            .IN_SITUACAO = 0
        }
        historicoTempoServicoReversao.HistoricoTempoServicoReversaoFaixa.Add(New HistoricoTempoServicoReversaoFaixaModel() With {.CD_FAIXA = historicoFaixaTempo.cdFaixa, .IN_SITUACAO = 0})

        Return historicoTempoServicoReversao
    End Function

    ''' <summary>
    ''' After each parent insert, its PKID is read back by person, matricula, contract, DT_DE and
    ''' DT_ATE, and assigned to each child before the child is inserted.
    ''' AdicionarHistoricosTempoServicoReversao keeps those five fields unique within one run, which
    ''' is what makes the lookup find the row just inserted.
    ''' </summary>
    Private Shared Sub GravarHistoricoTempoServicoReversao(historicosTempoServicoReversao As List(Of HistoricoTempoServicoReversaoModel))
        Dim historicoTempoServicoReversaoDAO As New HistoricoTempoServicoReversaoDAO(glbDatabaseEmpresaODBC)
        Dim historicoTempoServicoReversaoFaixaDAO As New HistoricoTempoServicoReversaoFaixaDAO(glbDatabaseEmpresaODBC)

        For Each historicoTempoServicoReversao In historicosTempoServicoReversao
            historicoTempoServicoReversaoDAO.Incluir(historicoTempoServicoReversao, "HISTORICO_TEMPO_SERVICO_REVERSAO")

            For Each historicoTempoServicoReversaoFaixa In historicoTempoServicoReversao.HistoricoTempoServicoReversaoFaixa
                ' The lookup repeats for every child band of the same parent and returns the same
                ' PKID each time.
                Dim historicoTempoServicoReversaoIncluso = historicoTempoServicoReversaoDAO.ObterValorCampos(historicoTempoServicoReversao, "HISTORICO_TEMPO_SERVICO_REVERSAO", {"PKID"}, {"CD_PESSOA", "CD_MATRICULA", "SQ_CONTRATO", "DT_DE", "DT_ATE"})
                historicoTempoServicoReversaoFaixa.FK_HISTORICO_TEMPO_SERVICO_REVERSAO = CInt(historicoTempoServicoReversaoIncluso.PKID)
                historicoTempoServicoReversaoFaixaDAO.Incluir(historicoTempoServicoReversaoFaixa, "HISTORICO_TEMPO_SERVICO_REV_FAIXA")
            Next
        Next
    End Sub

    ''' <summary>
    ''' Merges a freshly generated record into the list. If a record with the same person,
    ''' matricula, contract and dates exists, only its band is copied over, and only when that band
    ''' code is not present yet. All records in one run share the parametrized dates, so employee
    ''' 10/1 with bands 2, 3 and 2 ends up as one record with bands [2,3].
    ''' </summary>
    Private Sub AdicionarHistoricosTempoServicoReversao(ByRef historicosTempoServicoReversao As List(Of HistoricoTempoServicoReversaoModel), historicoTempoServicoReversao As HistoricoTempoServicoReversaoModel)
        Dim historicoTempoServicoReversaoEncontrado As HistoricoTempoServicoReversaoModel = historicosTempoServicoReversao.Where(Function(x) x.CD_PESSOA = historicoTempoServicoReversao.CD_PESSOA And x.CD_MATRICULA = historicoTempoServicoReversao.CD_MATRICULA And x.SQ_CONTRATO = historicoTempoServicoReversao.SQ_CONTRATO And x.DT_DE = historicoTempoServicoReversao.DT_DE And x.DT_ATE = historicoTempoServicoReversao.DT_ATE).FirstOrDefault()

        If historicoTempoServicoReversaoEncontrado IsNot Nothing Then
            ' Freshly generated records carry a single band, so the first one is the only one to
            ' merge.
            Dim historicoTempoServicoReversaoFaixa As HistoricoTempoServicoReversaoFaixaModel = historicoTempoServicoReversao.HistoricoTempoServicoReversaoFaixa.FirstOrDefault()
            Dim historicoTempoServicoReversaoFaixaEncontrada As Boolean = historicoTempoServicoReversaoEncontrado.HistoricoTempoServicoReversaoFaixa.Exists(Function(x) x.CD_FAIXA = historicoTempoServicoReversaoFaixa.CD_FAIXA)

            If Not historicoTempoServicoReversaoFaixaEncontrada Then _
                historicoTempoServicoReversaoEncontrado.HistoricoTempoServicoReversaoFaixa.Add(New HistoricoTempoServicoReversaoFaixaModel() With {.CD_FAIXA = historicoTempoServicoReversaoFaixa.CD_FAIXA, .IN_SITUACAO = historicoTempoServicoReversaoFaixa.IN_SITUACAO})
        Else
            historicosTempoServicoReversao.Add(historicoTempoServicoReversao)
        End If
    End Sub

    ''' <summary>
    ''' Concatenates the company's eight-digit CNPJ base with the branch number padded to six
    ''' digits, then parses the result as a number. For example, base "12345678" and branch 1 give
    ''' "12345678000001", which becomes 12345678000001.
    ''' </summary>
    Private Function MontarNumeroInscricaoFilial(filial As FilialModel, empresa As EmpresaModel) As Decimal
        Return Decimal.Parse(ObterBaseCNPJEmpresa(empresa) & Format6(filial.NrInscricao.ToString, "000000", 0, 0))
    End Function

    Private Function ObterBaseCNPJEmpresa(empresa As EmpresaModel) As String
        ' The base is taken only when the inscription type is 1 and a number is present. It is the
        ' first eight characters of the number's text form.
        If empresa.TpInscricao = 1 AndAlso empresa.NrInscricao <> 0 Then
            Return Mid(empresa.NrInscricao.ToString, 1, 8)
        End If
    End Function
End Class
