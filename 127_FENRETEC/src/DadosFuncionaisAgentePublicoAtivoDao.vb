' Collects employee functional records for one selected management unit (UG), one batch per
' two-month period and optionally one per retroactive month, and returns them as a single list for
' a send file. Open stores the parameter object in a field. ObterDadosFuncionaisAgentePublicoAtivo
' then walks the periods, setting the shared period-date fields and running six SQL searches:
' dismissals, reclassifications, cessions, leaves, link movements, and job or post changes. Each
' search resolves the UG's organogram and work locations from the parameters, builds SQL text with
' database-qualified table names, runs it through Dapper on the "GP" connection, and rewrites the
' registration and CPF fields. Every search result is appended to one accumulating list, which is
' renumbered in idRetorno after each batch.
Imports System.Text
Imports FENRETEC.Contratacao
Imports FENRETEC.GPComum
Imports System.Linq
Imports Dapper
Imports Torravo.AdmDados.Common

''' <summary>
''' The base DAO's Open entry point is overridden below. The generic argument fixes the row type
''' that every Dapper query in this class maps its columns onto.
''' </summary>
Public Class DadosFuncionaisAgentePublicoAtivoDao
    Inherits Torravo.AdmDados.Common.DAO.AbstractDAO(Of DadosFuncionaisAgentePublicoAtivo)

    ''' <summary>
    ''' Start of the period being processed. The loops in ObterDadosFuncionaisAgentePublicoAtivo set
    ''' it before any search runs, because EhFuncionarioCedidoDentroBimestre reads it instead of
    ''' taking the dates as arguments.
    ''' </summary>
    Private Property _DtIniBimestre As Date
    ''' <summary>
    ''' End of the period being processed, paired with _DtIniBimestre. Whichever loop sets the start
    ''' also sets this, and the overlap test in EhFuncionarioCedidoDentroBimestre compares cession
    ''' dates against both fields.
    ''' </summary>
    Private Property _DtFimBimestre As Date
    ''' <summary>
    ''' Each of these six lists holds only the latest result of its own search. It is overwritten on
    ''' every period pass and copied into _lstEnviarArquivo by ProcessarregraNegocioParaEnvio before
    ''' the next pass replaces it.
    ''' </summary>
    Private Property _lstDesligamento As List(Of DadosFuncionaisAgentePublicoAtivo)
    Private Property _lstReenquadrado As List(Of DadosFuncionaisAgentePublicoAtivo)
    Private Property _lstRecebidoCedidoADisposicao As List(Of DadosFuncionaisAgentePublicoAtivo)
    Private Property _lstMotivoAfastamento As List(Of DadosFuncionaisAgentePublicoAtivo)
    Private Property _lstMovimentacaoVinculoAtual As List(Of DadosFuncionaisAgentePublicoAtivo)
    Private Property _lstAlteracaoCargoLotacao As List(Of DadosFuncionaisAgentePublicoAtivo)
    ''' <summary>
    ''' This is the only list created with the instance. Nothing in this class clears it, so rows
    ''' appended by every period pass and every retroactive month stay in it, and it is the very
    ''' list that ObterDadosFuncionaisAgentePublicoAtivo returns.
    ''' </summary>
    Private Property _lstEnviarArquivo As New List(Of DadosFuncionaisAgentePublicoAtivo)

    ''' <summary>
    ''' Set only by Open. Every search method reads LotacoesUG and UGSelecionada from it, so a
    ''' search called before Open fails on a null reference.
    ''' </summary>
    Private Property parametros As ParametrosMetodoOpen

    ''' <summary>
    ''' Params arrives as Object and is assigned to a ParametrosMetodoOpen field. A value of any
    ''' other type fails that conversion, and Nothing leaves the field empty, so the later
    ''' ListaBimestres access throws.
    ''' </summary>
    Public Overrides Function Open(Optional Params As Object = Nothing) As List(Of DadosFuncionaisAgentePublicoAtivo)
        parametros = Params
        Return ObterDadosFuncionaisAgentePublicoAtivo(parametros)
    End Function

    ''' <summary>
    ''' Two phases share the accumulating list: the period list always runs, and the retroactive
    ''' months run only when a retroactive start competence is supplied. Before each phase's
    ''' searches, the period-date fields are set first, because the cession overlap filter depends
    ''' on them.
    ''' </summary>
    Function ObterDadosFuncionaisAgentePublicoAtivo(parametros As ParametrosMetodoOpen) As List(Of DadosFuncionaisAgentePublicoAtivo)
        Dim sbFuncionario As New StringBuilder
        Dim seq As Integer = 0
        ' An empty ListaBimestres skips this loop, so the first numbering pass has nothing to
        ' number unless the list already held rows.
        For Each bimestreAtual As Bimestre In parametros.ListaBimestres
            sbFuncionario.Clear()

            ' These fields must be assigned before BuscarRecebidoCedidoADisposicao runs. On an
            ' initial load that search filters rows in memory through
            ' EhFuncionarioCedidoDentroBimestre, which compares against these two fields.
            _DtIniBimestre = bimestreAtual.DataInicio
            _DtFimBimestre = bimestreAtual.DataFim

            ' The six searches run in this fixed order, and ProcessarregraNegocioParaEnvio appends
            ' them in the same order. Within each period, the rows therefore end up grouped by
            ' category in this sequence, which decides their idRetorno numbers.
            _lstDesligamento = BuscarDesligados(bimestreAtual.DataInicio, bimestreAtual.DataFim, parametros.EhCargaInicial)
            _lstReenquadrado = BuscarReenquadrado(bimestreAtual.DataInicio, bimestreAtual.DataFim, parametros.EhCargaInicial)
            _lstRecebidoCedidoADisposicao = BuscarRecebidoCedidoADisposicao(bimestreAtual.DataInicio, bimestreAtual.DataFim, parametros.EhCargaInicial)
            ' The last three searches also take the period's competence date. They join the
            ' payroll header of that exact month, while the first three join the header of the
            ' month of each event's own date.
            _lstMotivoAfastamento = BuscarPorMotivoAfastamento(bimestreAtual.DataInicio, bimestreAtual.DataFim, bimestreAtual.DataCompetencia, parametros.EhCargaInicial)
            _lstMovimentacaoVinculoAtual = BuscarPorMovimentacaoVinculoAtual(bimestreAtual.DataInicio, bimestreAtual.DataFim, bimestreAtual.DataCompetencia, parametros.EhCargaInicial)
            _lstAlteracaoCargoLotacao = BuscarPorAlteracaoCargoLotacao(bimestreAtual.DataInicio, bimestreAtual.DataFim, bimestreAtual.DataCompetencia, parametros.EhCargaInicial)
            ProcessarregraNegocioParaEnvio()

        Next

        ' Numbers every accumulated row 1, 2, 3 and so on in list order. For example, a first
        ' period yielding 2 dismissals and 1 leave, then a second period yielding 1
        ' reclassification, numbers them 1 to 4 in that order.
        seq = 0
        For Each funcionarios As DadosFuncionaisAgentePublicoAtivo In _lstEnviarArquivo
            seq = seq + 1
            funcionarios.idRetorno = seq
        Next

        ' The retroactive phase runs only when CompetenciaDeRetroativa is recognised as a date and
        ' is not Nothing. Otherwise the list is returned after the first numbering.
        If IsDate(parametros.CompetenciaDeRetroativa) AndAlso parametros.CompetenciaDeRetroativa <> Nothing Then

            ' The cursor starts at the retroactive start competence and moves one month per pass.
            Dim DtCompetenciaRetroativa As Date = parametros.CompetenciaDeRetroativa

            ' Do ... Loop While checks its condition at the bottom, so at least one retroactive
            ' pass runs even when the start is already after CompetenciaAteRetroativa.
            Do

                sbFuncionario.Clear()

                ' The cursor month serves as the period start here. Below, it also serves as the
                ' competence date for the three searches that join a fixed payroll month.
                _DtIniBimestre = DtCompetenciaRetroativa
                _DtFimBimestre = parametros.CompetenciaDeRetroativa

                _lstDesligamento = BuscarDesligados(_DtIniBimestre, _DtFimBimestre, parametros.EhCargaInicial)
                _lstReenquadrado = BuscarReenquadrado(_DtIniBimestre, _DtFimBimestre, parametros.EhCargaInicial)
                _lstRecebidoCedidoADisposicao = BuscarRecebidoCedidoADisposicao(_DtIniBimestre, _DtFimBimestre, parametros.EhCargaInicial)
                ' In place of a separate competence, _DtIniBimestre is passed. Each retroactive
                ' pass therefore joins the payroll header of the cursor month itself.
                _lstMotivoAfastamento = BuscarPorMotivoAfastamento(_DtIniBimestre, _DtFimBimestre, _DtIniBimestre, parametros.EhCargaInicial)
                _lstMovimentacaoVinculoAtual = BuscarPorMovimentacaoVinculoAtual(_DtIniBimestre, _DtFimBimestre, _DtIniBimestre, parametros.EhCargaInicial)
                _lstAlteracaoCargoLotacao = BuscarPorAlteracaoCargoLotacao(_DtIniBimestre, _DtFimBimestre, _DtIniBimestre, parametros.EhCargaInicial)
                ProcessarregraNegocioParaEnvio()

                ' DateAdd with "M" adds one calendar month. For example, starting at 2018-01-01
                ' with CompetenciaAteRetroativa 2018-03-01, the passes use 2018-01-01, 2018-02-01
                ' and 2018-03-01, then stop at 2018-04-01.
                DtCompetenciaRetroativa = DateAdd("M", 1, DtCompetenciaRetroativa)

            Loop While (DtCompetenciaRetroativa <= parametros.CompetenciaAteRetroativa)

            ' Renumbers the whole list, including the rows from the first phase. Rows are only
            ' ever appended, so the earlier rows keep the numbers they already had, and the
            ' retroactive rows continue the sequence.
            seq = 0
            For Each funcionarios As DadosFuncionaisAgentePublicoAtivo In _lstEnviarArquivo
                seq = seq + 1
                funcionarios.idRetorno = seq
            Next

        End If

        Return _lstEnviarArquivo

    End Function

    ''' <summary>
    ''' Plain concatenation into _lstEnviarArquivo with no deduplication. A contract that matches
    ''' several categories in the same period, such as a leave and a link movement, appears once per
    ''' category. Each search method must return a list and not Nothing, or AddRange throws.
    ''' </summary>
    Private Sub ProcessarregraNegocioParaEnvio()
        _lstEnviarArquivo.AddRange(_lstDesligamento)
        _lstEnviarArquivo.AddRange(_lstReenquadrado)
        _lstEnviarArquivo.AddRange(_lstRecebidoCedidoADisposicao)
        _lstEnviarArquivo.AddRange(_lstMotivoAfastamento)
        _lstEnviarArquivo.AddRange(_lstMovimentacaoVinculoAtual)
        _lstEnviarArquivo.AddRange(_lstAlteracaoCargoLotacao)
    End Sub

    ''' <summary>
    ''' Finds contracts whose rescission falls inside the window, plus contracts rescinded before
    ''' 2017 that have a FichaFinanceira row with tpCalculo 2 in the window. Every row is tagged
    ''' with vinculo specification 90, and its situation start is the rescission date.
    ''' </summary>
    Private Function BuscarDesligados(ByVal dataInicio As Date,
                                      ByVal dataFim As Date,
                                      ByVal ehCargaIncial As Boolean) As List(Of DadosFuncionaisAgentePublicoAtivo)

        Dim sbf As New StringBuilder
        Dim lstDesligados As New List(Of DadosFuncionaisAgentePublicoAtivo)

        ' Picks the organogram whose main start date is the latest one on or before the window
        ' end. For example, with entries starting 2015-01-01 (organogram 3) and 2019-06-01
        ' (organogram 5) and a window ending 2018-02-28, organogram 3 is chosen. FirstOrDefault
        ' yields 0 when no entry qualifies.
        Dim orgLotacao As Integer = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal <= dataFim).OrderByDescending(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault

        ' Zero means no organogram had started by the window end. The fallback then takes the
        ' earliest one starting on or after that date, so a window ending 2014-12-31 in the
        ' example above would pick organogram 3.
        If orgLotacao = 0 Then
            orgLotacao = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal >= dataFim).OrderBy(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault

        End If

        ' Flattens the work locations of every LotacoesUG entry for the selected UG and the chosen
        ' organogram that had started by the window end. Group By o reduces them to distinct
        ' codes, which become the comma-separated list of the F.cdLocal IN filter below.
        Dim lstLotacao As List(Of Integer) = (From p In parametros.LotacoesUG
                                              From o In p.Locais
                                              Where p.dtInicioOrganogramaPrincipal <= dataFim AndAlso
                                        p.UG = parametros.UGSelecionada AndAlso
                                        p.cdOrganograma = orgLotacao
                                              Group By o Into g = Group
                                              Select o).ToList

        sbf.Clear()
        sbf.AppendLine(" Select ")
        ' Dapper matches each column alias to the property of the same name, ignoring case, and
        ' ignores columns that have no matching property. Renaming an alias therefore leaves that
        ' property at its default without raising an error.
        sbf.AppendLine("    F.cdMatricula as Matricula,  F.sqContrato, ")
        sbf.AppendLine("    P.NrCpf as CPF, ")
        sbf.AppendLine("    F.dtRescisao as dataInicioVigenciaSituacaoVinculo, ")
        sbf.AppendLine("    TCG.tpQuadro as tipoQuadro, ")
        sbf.AppendLine("    FFH.cdCargo as codigoCargo, ")
        ' When the job has no law date, the SQL Server's current date from GETDATE() is used, so
        ' this value changes from run to run for such jobs.
        sbf.AppendLine("    COALESCE(CARGO.DtLeiCargo, GETDATE()) As dataInicioVigenciaCargo, ")
        sbf.AppendLine("    L.cdLotacao, ")
        sbf.AppendLine("    L.dsLotacao as descricaoLotacao, ")
        sbf.AppendLine("    90 as especificacaoVinculo, ")
        ' Weekly hours are derived as daily hours times six. For example, a scale of 8 hours a day
        ' gives 48. When no ESCALA row matches the left join, the result is NULL.
        sbf.AppendLine("    (E.nrHorasDia * 6) as jornadaTrabalhoSemanal ")
        ' Every table is prefixed with the database name from
        ' clsBO_ParametrosSistema.NomeFisicoDB, so the query reads that database through whatever
        ' server the "GP" connection points to.
        sbf.AppendLine("    From " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Funcionario F ")
        sbf.AppendLine("    INNER Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Pessoa P ON (P.cdPessoa = F.CdPessoa) ")
        ' Joins the payroll header of the month of the rescission. The tpRegistro subquery keeps
        ' only the header with the highest tpRegistro for that contract and competence, so one
        ' contract yields one header row per month.
        sbf.AppendLine("    INNER Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH ON (FFH.cdMatricula = F.cdMatricula  ")
        sbf.AppendLine("                                                                                         And FFH.sqContrato = F.SqContrato ")
        sbf.AppendLine("    							                                                         And (YEAR(FFH.dtCompetencia) = Year(F.dtRescisao) ")
        sbf.AppendLine("                                                                                         And Month(FFH.dtCompetencia) = Month(F.dtRescisao))) ")
        sbf.AppendLine("                                                                                         AND FFH.tpRegistro = (Select MAX(tpRegistro)")
        sbf.AppendLine("                                                                                                                 FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH1")
        sbf.AppendLine("                                                                                                                WHERE FFH1.cdMatricula = FFH.cdMatricula")
        sbf.AppendLine("                                                                                                                  And FFH1.sqContrato = FFH.sqContrato")
        sbf.AppendLine("                                                                                                                  And FFH1.dtCompetencia = FFH.dtCompetencia)")
        ' The scalar subquery on Empresa must return a single cdOrganograma, or SQL Server raises
        ' an error. The lotation description is then read from the company organogram for the
        ' header's work location.
        sbf.AppendLine("    INNER Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.LOTACAO L On (L.cdOrganograma = (Select cdOrganograma From " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Empresa) And L.cdLocal = FFH.cdLocalTrabalho) ")
        sbf.AppendLine("    INNER Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO ON (FFH.cdCargo = CARGO.cdCargo) ")
        sbf.AppendLine("    Left Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXCargos TCG ON (TCG.cdCargo = FFH.cdCargo) ")
        ' Among the scale rows dated 1900-01-01 and those dated at the header's competence, MAX
        ' keeps the later one. A competence-specific row therefore takes precedence over the
        ' 1900-01-01 row, which applies only when no such row exists.
        sbf.AppendLine("    Left Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.ESCALA E On (E.CdEscala = F.CdEscalaTrabalho) ")
        sbf.AppendLine("                                                                       AND (E.dtEscala = (Select MAX(dtEscala) FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.ESCALA")
        sbf.AppendLine("                                                                                           WHERE cdEscala = F.CdEscalaTrabalho")
        sbf.AppendLine("                                                                                             AND ((dtEscala = '01/01/1900')")
        sbf.AppendLine("                                                                                              OR  (dtEscala = FFH.dtCompetencia))))")
        sbf.AppendLine("  WHERE  F.inSituacaoFuncional = 1 ")
        sbf.AppendLine("    AND F.cdLocal in (" & String.Join(", ", lstLotacao) & ")")
        ' A null rescission date is replaced by 2099-12-31, which lies outside any realistic
        ' window, so contracts with no rescission are excluded from this first condition.
        sbf.AppendLine("    AND ((COALESCE(F.dtRescisao,'12/31/2099') BETWEEN  '" & BuscarStringDataSQL(dataInicio) & "' AND '" & BuscarStringDataSQL(dataFim) & "')")
        sbf.AppendLine("     OR  (EXISTS (SELECT cdMatricula ")
        sbf.AppendLine("                    FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceira FF")
        sbf.AppendLine("                   WHERE FF.cdMatricula = F.cdMatricula")
        sbf.AppendLine("                     AND FF.sqContrato = F.sqContrato")
        sbf.AppendLine("                     AND FF.tpCalculo = 2")
        ' This second branch only admits contracts whose rescission year is before 2017. A null
        ' rescission counts as year 2099 and fails the test.
        sbf.AppendLine("                     AND YEAR(COALESCE(F.dtRescisao, '12/31/2099')) < 2017")
        sbf.AppendLine("                     AND FF.dtCompetencia BETWEEN '" & BuscarStringDataSQL(dataInicio) & "' AND '" & BuscarStringDataSQL(dataFim) & "')))")

        ' The connection is created per query and disposed by Using. Dapper opens a closed
        ' connection for the call and closes it again, so no connection is held between searches.
        Using cn As New SqlClient.SqlConnection(ObterStringConexaoParaDapper(GetConnection("GP")))
            lstDesligados = cn.Query(Of DadosFuncionaisAgentePublicoAtivo)(sbf.ToString).ToList
        End Using

        ' This rewrite must run after the query and only once per row. MatriculaSemSqContrato
        ' keeps the bare registration, and Matricula becomes registration plus a two-digit
        ' contract sequence; for example, registration 1234 with contract 1 becomes 123401.
        For Each DadoEnviar As DadosFuncionaisAgentePublicoAtivo In lstDesligados
            DadoEnviar.MatriculaSemSqContrato = DadoEnviar.Matricula
            DadoEnviar.Matricula = DadoEnviar.Matricula & Convert.ToUInt64(DadoEnviar.SqContrato).ToString("00")
            ' The CPF is reformatted as an 11-digit number with leading zeros, so 1234567 becomes
            ' 00001234567. A value Convert cannot read as an unsigned 64-bit number throws and
            ' aborts the whole run.
            DadoEnviar.CPF = Convert.ToUInt64(DadoEnviar.CPF).ToString("00000000000")
        Next

        Return lstDesligados

    End Function

    ''' <summary>
    ''' Finds legal-act movements with type 5 and act 21 whose validity start falls in the window,
    ''' or on or before the window end for an initial load. Each row is tagged with vinculo
    ''' specification 16, and its situation start is the act's validity start date.
    ''' </summary>
    Private Function BuscarReenquadrado(ByVal dataInicio As Date,
                                        ByVal dataFim As Date,
                                        ByVal parEhCargaIncial As Boolean) As List(Of DadosFuncionaisAgentePublicoAtivo)

        Dim sbf As New StringBuilder
        Dim lstReenquadrado As New List(Of DadosFuncionaisAgentePublicoAtivo)

        Dim orgLotacao As Integer = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal <= dataFim).OrderByDescending(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault

        ' An Integer compared with Nothing is compared with 0, so this works the same as the
        ' explicit zero test in BuscarDesligados.
        If orgLotacao = Nothing Then
            orgLotacao = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal >= dataFim).OrderBy(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault
        End If

        Dim lstLotacao As List(Of Integer) = (From p In parametros.LotacoesUG
                                              From o In p.Locais
                                              Where p.dtInicioOrganogramaPrincipal <= dataFim AndAlso
                                        p.UG = parametros.UGSelecionada AndAlso
                                        p.cdOrganograma = orgLotacao
                                              Group By o Into g = Group
                                              Select o).ToList
        sbf.Clear()
        sbf.AppendLine("Select ")
        sbf.AppendLine("    F.cdMatricula As Matricula, ")
        sbf.AppendLine("    F.SqContrato, ")
        sbf.AppendLine("    P.NrCpf  As CPF, ")
        sbf.AppendLine("    MAL.DtInicioValidade As dataInicioVigenciaSituacaoVinculo, ")
        sbf.AppendLine("    TCG.tpQuadro  As tipoQuadro, ")
        sbf.AppendLine("    FFH.cdCargo  As codigoCargo, ")
        sbf.AppendLine("    COALESCE(CARGO.DtLeiCargo, GETDATE()) As dataInicioVigenciaCargo, ")
        sbf.AppendLine("    L.cdLotacao, ")
        sbf.AppendLine("    L.dsLotacao  As descricaoLotacao, ")
        sbf.AppendLine("    16 As especificacaoVinculo, ")
        sbf.AppendLine("    (E.nrHorasDia * 6) As jornadaTrabalhoSemanal ")
        sbf.AppendLine("  FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Funcionario F ")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Pessoa P On (P.cdPessoa = F.CdPessoa) ")
        ' Although MAL is a left join, the payroll header join below compares against YEAR and
        ' MONTH of MAL.DtInicioValidade. A contract with no matching act therefore finds no header
        ' and drops out.
        sbf.AppendLine("  LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGAL MAL On (MAL.CdMatricula = F.cdMatricula ")
        sbf.AppendLine("                                                           	                      And MAL.SqContrato = F.SqContrato ")
        sbf.AppendLine("                                                                                  And MAL.cdTipoMovimentoAto = 5 ")
        sbf.AppendLine(" 	                                                         					  And MAL.cdAtoPessoal = 21) ")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH On FFH.cdMatricula = F.cdMatricula ")
        sbf.AppendLine("                                                                                      And FFH.sqContrato = F.SqContrato ")
        sbf.AppendLine("                                                                                      And YEAR(FFH.dtCompetencia) = YEAR(MAL.DtInicioValidade)")
        sbf.AppendLine("                                                                                      And MONTH(FFH.dtCompetencia) = MONTH(MAL.DtInicioValidade)")
        sbf.AppendLine("                                                                                      And FFH.tpRegistro = (Select MAX(tpRegistro)")
        sbf.AppendLine("                                                                                                              FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH1")
        sbf.AppendLine("                                                                                                             WHERE FFH1.cdMatricula = FFH.cdMatricula")
        sbf.AppendLine("                                                                                                               And FFH1.sqContrato = FFH.sqContrato")
        sbf.AppendLine("                                                                                                               And FFH1.dtCompetencia = FFH.dtCompetencia)")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.LOTACAO L On (L.cdOrganograma = (Select cdOrganograma From " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Empresa)")
        sbf.AppendLine("                                                                      And L.cdLocal = FFH.cdLocalTrabalho)")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO On (FFH.cdCargo = CARGO.cdCargo) ")
        sbf.AppendLine("  LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXCargos TCG On (TCG.cdCargo = FFH.cdCargo) ")
        sbf.AppendLine("  LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.ESCALA E On (E.CdEscala = F.CdEscalaTrabalho) ")
        sbf.AppendLine("                                                                     And (E.dtEscala = (Select MAX(dtEscala) FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.ESCALA")
        sbf.AppendLine("                                                                                         WHERE cdEscala = F.CdEscalaTrabalho")
        sbf.AppendLine("                                                                                           And ((dtEscala = '01/01/1900')")
        sbf.AppendLine("                                                                                            OR  (dtEscala = FFH.dtCompetencia))))")
        sbf.AppendLine(" WHERE F.inSituacaoFuncional = 1 ")
        sbf.AppendLine("   AND F.cdLocal in (" & String.Join(", ", lstLotacao) & ")")
        ' Contracts rescinded before the window start are excluded. A null rescission counts as
        ' 2099-12-31 and always passes.
        sbf.AppendLine("   AND COALESCE(F.dtRescisao,'12/31/2099') >= '" & BuscarStringDataSQL(dataInicio) & "'")
        ' An initial load takes every qualifying act that started by the window end, whatever its
        ' age. A regular load takes only acts whose validity start lies in the window, and a null
        ' start becomes 2999-12-31, which never does.
        If parEhCargaIncial Then
            sbf.AppendLine(" And MAL.DtInicioValidade <= '" & BuscarStringDataSQL(dataFim) & "'")
        Else
            sbf.AppendLine(" AND COALESCE(MAL.DtInicioValidade,'12/31/2999') BETWEEN  '" & BuscarStringDataSQL(dataInicio) & "' And '" & BuscarStringDataSQL(dataFim) & "'")
        End If

        Using cn As New SqlClient.SqlConnection(ObterStringConexaoParaDapper(GetConnection("GP")))
            lstReenquadrado = cn.Query(Of DadosFuncionaisAgentePublicoAtivo)(sbf.ToString).ToList
        End Using

        For Each DadoEnviar As DadosFuncionaisAgentePublicoAtivo In lstReenquadrado
            DadoEnviar.MatriculaSemSqContrato = DadoEnviar.Matricula
            DadoEnviar.Matricula = DadoEnviar.Matricula & Convert.ToUInt64(DadoEnviar.SqContrato).ToString("00")
            DadoEnviar.CPF = Convert.ToUInt64(DadoEnviar.CPF).ToString("00000000000")
        Next

        Return lstReenquadrado

    End Function

    ''' <summary>
    ''' Returns True when the cession period overlaps the current period held in _DtIniBimestre and
    ''' _DtFimBimestre, with DtFim equal to Nothing treated as still open. For example, with a
    ''' period of Jan 1 to Feb 28, a cession from Dec 10 to Jan 15 matches, and one from Nov 1 to
    ''' Dec 31 does not.
    ''' </summary>
    Private Function EhFuncionarioCedidoDentroBimestre(funcionario As DadosFuncionaisAgentePublicoAtivo) As Boolean

        Dim Result As Boolean = False

        ' The period is entirely covered: the cession started on or before the period start and is
        ' open or ends on or after the period end.
        If (funcionario.DtInicio <= _DtIniBimestre And (funcionario.DtFim = Nothing Or funcionario.DtFim >= _DtFimBimestre)) Then
            Result = True
        ElseIf (funcionario.DtInicio >= _DtIniBimestre And funcionario.DtInicio <= _DtFimBimestre And (funcionario.DtFim = Nothing Or funcionario.DtFim >= _DtFimBimestre)) Then
            Result = True
        ElseIf (funcionario.DtInicio <= _DtIniBimestre And funcionario.DtFim >= _DtIniBimestre And funcionario.DtFim <= _DtFimBimestre) Then
            Result = True
        ElseIf (funcionario.DtInicio >= _DtIniBimestre And funcionario.DtInicio <= _DtFimBimestre And funcionario.DtFim >= _DtFimBimestre) Then
            Result = True
        ElseIf (funcionario.DtInicio >= _DtIniBimestre And funcionario.DtInicio <= _DtFimBimestre And funcionario.DtFim >= _DtIniBimestre And funcionario.DtFim <= _DtFimBimestre) Then
            Result = True
        ElseIf (funcionario.DtInicio <= _DtIniBimestre And funcionario.DtFim >= _DtFimBimestre) Then
            Result = True
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Keeps only the cession rows that overlap the current period. It is used for initial loads,
    ''' where the SQL applies no date filter on the cession start and each row carries its DtInicio
    ''' and DtFim for this check.
    ''' </summary>
    Private Function ProcessarDadosCargaInical(dados As List(Of DadosFuncionaisAgentePublicoAtivo)) As List(Of DadosFuncionaisAgentePublicoAtivo)

        Dim dadosAux As New List(Of DadosFuncionaisAgentePublicoAtivo)

        For Each dado As DadosFuncionaisAgentePublicoAtivo In dados

            If (EhFuncionarioCedidoDentroBimestre(dado)) Then
                dadosAux.Add(dado)
            End If

        Next

        Return dadosAux

    End Function

    ''' <summary>
    ''' Finds cession history rows and tags them with specification 18 when inCedido is 0 or 17
    ''' otherwise. Each row also carries the origin or destination entity from the matching EOD row,
    ''' along with the cession's own start and end dates used by the initial-load overlap filter.
    ''' </summary>
    Private Function BuscarRecebidoCedidoADisposicao(ByVal dataInicio As Date,
                                                     ByVal dataFim As Date,
                                                     ByVal parEhCargaIncial As Boolean) As List(Of DadosFuncionaisAgentePublicoAtivo)

        Dim sbf As New StringBuilder
        Dim lstRecebidoCedidoADisposicao As New List(Of DadosFuncionaisAgentePublicoAtivo)

        Dim orgLotacao As Integer = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal <= dataFim).OrderByDescending(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault

        If orgLotacao = Nothing Then
            orgLotacao = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal >= dataFim).OrderBy(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault
        End If

        Dim lstLotacao As List(Of Integer) = (From p In parametros.LotacoesUG
                                              From o In p.Locais
                                              Where p.dtInicioOrganogramaPrincipal <= dataFim AndAlso
                                        p.UG = parametros.UGSelecionada AndAlso
                                        p.cdOrganograma = orgLotacao
                                              Group By o Into g = Group
                                              Select o).ToList

        sbf.Clear()
        sbf.AppendLine(" SELECT ")
        sbf.AppendLine(" 	F.cdMatricula  As Matricula, ")
        sbf.AppendLine(" 	F.SqContrato, ")
        sbf.AppendLine(" 	P.NrCpf  As CPF, ")
        sbf.AppendLine(" 	HC.dtInicio as dataInicioVigenciaSituacaoVinculo, ")
        sbf.AppendLine(" 	TCG.tpQuadro  As tipoQuadro, ")
        sbf.AppendLine("    FFH.cdCargo  as codigoCargo, ")
        sbf.AppendLine("    COALESCE(CARGO.DtLeiCargo, GETDATE()) As dataInicioVigenciaCargo, ")
        sbf.AppendLine(" 	L.cdLotacao, ")
        sbf.AppendLine(" 	L.dsLotacao  As descricaoLotacao, ")
        ' Specification 18 applies when inCedido is 0, and 17 for any other value, including NULL,
        ' because a CASE WHEN comparison with NULL is not true.
        sbf.AppendLine(" 	Case When HC.inCedido = 0 Then 18 Else 17 End As especificacaoVinculo, ")
        sbf.AppendLine("    (E.nrHorasDia * 6) As jornadaTrabalhoSemanal, ")
        sbf.AppendLine("    EOD.CodigoEnte as codigoEnteDestinoOrigem, ")
        sbf.AppendLine("    EOD.TipoUnidadeGestora as tipoUnidadeDestinoOrigem,")
        ' DtInicio and DtFim are returned only for the in-memory overlap test in
        ' ProcessarDadosCargaInical. Dropping these aliases would leave both properties at their
        ' defaults and change which rows pass.
        sbf.AppendLine("    HC.DtInicio as DtInicio,")
        sbf.AppendLine("    HC.DtFim as DtFim")
        sbf.AppendLine("   FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Funcionario F ")
        sbf.AppendLine("  INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Pessoa P On P.cdPessoa = F.CdPessoa ")
        sbf.AppendLine("  INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.HISTORICOCEDENCIA HC On HC.CdMatricula = F.cdMatricula ")
        sbf.AppendLine("    						                                                      AND HC.SqContrato = F.SqContrato ")
        sbf.AppendLine("  INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH On (FFH.cdMatricula = F.cdMatricula ")
        sbf.AppendLine(" 	   					  			                                                    AND FFH.sqContrato = F.SqContrato ")
        sbf.AppendLine(" 									                                                    AND (YEAR(FFH.dtCompetencia) = YEAR(HC.dtInicio) ")
        sbf.AppendLine("                                                                                        AND MONTH(FFH.dtCompetencia) = MONTH(HC.dtInicio))) ")
        sbf.AppendLine("                                                                                        AND FFH.tpRegistro = (Select MAX(tpRegistro)")
        sbf.AppendLine("                                                                                                                FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH1")
        sbf.AppendLine("                                                                                                               WHERE FFH1.cdMatricula = FFH.cdMatricula")
        sbf.AppendLine("                                                                                                                 AND FFH1.sqContrato = FFH.sqContrato")
        sbf.AppendLine("                                                                                                                 AND FFH1.dtCompetencia = FFH.dtCompetencia)")
        sbf.AppendLine("  INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.LOTACAO L On (L.cdOrganograma = (Select cdOrganograma From " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Empresa) And L.cdLocal = FFH.cdLocalTrabalho) ")
        sbf.AppendLine("  INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO On (FFH.cdCargo = CARGO.cdCargo) ")
        sbf.AppendLine("   LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXCargos TCG On (TCG.cdCargo = FFH.cdCargo) ")
        sbf.AppendLine("   LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.ESCALA E On (E.CdEscala = F.CdEscalaTrabalho) ")
        sbf.AppendLine("                                                                     AND (E.dtEscala = (Select MAX(dtEscala) FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.ESCALA")
        sbf.AppendLine("                                                                                         WHERE cdEscala = F.CdEscalaTrabalho")
        sbf.AppendLine("                                                                                           AND ((dtEscala = '01/01/1900')")
        sbf.AppendLine("                                                                                            OR  (dtEscala = FFH.dtCompetencia))))")
        ' The entity row is matched by contract and by DtInicioAfastamento equal to the cession
        ' start. When there is no match, codigoEnteDestinoOrigem and tipoUnidadeDestinoOrigem stay
        ' NULL instead of dropping the row.
        sbf.AppendLine("  LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIX_ENTIDADE_ORIGEM_DESTINO EOD on EOD.CdMatricula = FFH.cdMatricula ")
        sbf.AppendLine("                                                                                                AND EOD.sqContrato = FFH.SqContrato ")
        sbf.AppendLine("                                                                                                AND EOD.DtInicioAfastamento = HC.dtInicio ")
        sbf.AppendLine("  WHERE F.inSituacaoFuncional = 1 ")
        sbf.AppendLine("   AND F.cdLocal in (" & String.Join(", ", lstLotacao) & ")")
        sbf.AppendLine("    And COALESCE(F.dtRescisao,'12/31/2099') >= '" & BuscarStringDataSQL(dataInicio) & "'")
        ' Only a regular load restricts the cession start to the window in SQL. An initial load
        ' fetches every cession of the matching contracts and filters by overlap afterwards.
        If Not (parEhCargaIncial) Then
            sbf.AppendLine("  AND HC.dtInicio BETWEEN '" & BuscarStringDataSQL(dataInicio) & "' AND '" & BuscarStringDataSQL(dataFim) & "'")
        End If

        Using cn As New SqlClient.SqlConnection(ObterStringConexaoParaDapper(GetConnection("GP")))
            lstRecebidoCedidoADisposicao = cn.Query(Of DadosFuncionaisAgentePublicoAtivo)(sbf.ToString).ToList
        End Using

        ' The overlap filter must run before the registration rewrite below. The rewrite does not
        ' affect the dates, but the filter reads the period fields that the caller set for this
        ' pass.
        If parEhCargaIncial Then
            lstRecebidoCedidoADisposicao = ProcessarDadosCargaInical(lstRecebidoCedidoADisposicao)
        End If

        For Each DadoEnviar As DadosFuncionaisAgentePublicoAtivo In lstRecebidoCedidoADisposicao
            DadoEnviar.MatriculaSemSqContrato = DadoEnviar.Matricula
            DadoEnviar.Matricula = DadoEnviar.Matricula & Convert.ToUInt64(DadoEnviar.SqContrato).ToString("00")
            DadoEnviar.CPF = Convert.ToUInt64(DadoEnviar.CPF).ToString("00000000000")
        Next

        Return lstRecebidoCedidoADisposicao

    End Function

    ''' <summary>
    ''' Finds leave history rows whose leave motive maps to a positive CD_AFASTAMENTO_TCE code,
    ''' which becomes the vinculo specification. The situation start is the leave start date, and
    ''' the payroll header comes from the fixed competence month passed in.
    ''' </summary>
    Private Function BuscarPorMotivoAfastamento(ByVal dataInicio As Date,
                                                ByVal dataFimMes As Date,
                                                ByVal dataCompetencia As Date,
                                                ByVal parEhCargaIncial As Boolean) As List(Of DadosFuncionaisAgentePublicoAtivo)

        Dim sbf As New StringBuilder
        Dim lstMotivoAfastamento As New List(Of DadosFuncionaisAgentePublicoAtivo)

        ' Here the organogram and location lookup uses dataFimMes as the cut-off date, just as the
        ' other searches use their window end.
        Dim orgLotacao As Integer = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal <= dataFimMes).OrderByDescending(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault

        If orgLotacao = Nothing Then
            orgLotacao = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal >= dataFimMes).OrderBy(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault
        End If

        Dim lstLotacao As List(Of Integer) = (From p In parametros.LotacoesUG
                                              From o In p.Locais
                                              Where p.dtInicioOrganogramaPrincipal <= dataFimMes AndAlso
                                        p.UG = parametros.UGSelecionada AndAlso
                                        p.cdOrganograma = orgLotacao
                                              Group By o Into g = Group
                                              Select o).ToList

        sbf.Clear()
        sbf.AppendLine(" SELECT ")
        sbf.AppendLine("     F.cdMatricula As Matricula, ")
        sbf.AppendLine("     F.SqContrato,  ")
        sbf.AppendLine("     P.NrCpf As CPF, ")
        sbf.AppendLine("     HA.DtInicioAfastamento as dataInicioVigenciaSituacaoVinculo, ")
        sbf.AppendLine("     TCG.tpQuadro As tipoQuadro, ")
        sbf.AppendLine("     FFH.cdCargo as codigoCargo, ")
        sbf.AppendLine("     COALESCE(CARGO.DtLeiCargo, GETDATE()) As dataInicioVigenciaCargo, ")
        sbf.AppendLine("     L.cdLotacao, ")
        sbf.AppendLine("     L.dsLotacao As descricaoLotacao, ")
        sbf.AppendLine("     TA.CD_AFASTAMENTO_TCE As especificacaoVinculo, ")
        sbf.AppendLine("     (E.nrHorasDia * 6) As jornadaTrabalhoSemanal ")
        sbf.AppendLine(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Funcionario F ")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Pessoa P ON (P.cdPessoa = F.CdPessoa) ")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH ON (FFH.cdMatricula = F.cdMatricula  ")
        sbf.AppendLine("		  				                                                               AND FFH.sqContrato = F.SqContrato ")
        ' The header is the one for the given competence month, not the month of the leave. A
        ' contract with no header in that month produces no row, however long its leave.
        sbf.AppendLine("							                                                           AND FFH.dtCompetencia = '" & BuscarStringDataSQL(dataCompetencia) & "')")
        sbf.AppendLine("                                                                                       AND FFH.tpRegistro = (SELECT MAX(tpRegistro)")
        sbf.AppendLine("                                                                                                               FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH1")
        sbf.AppendLine("                                                                                                              WHERE FFH1.cdMatricula = FFH.cdMatricula")
        sbf.AppendLine("                                                                                                                And FFH1.sqContrato = FFH.sqContrato")
        sbf.AppendLine("                                                                                                                And FFH1.dtCompetencia = FFH.dtCompetencia)")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.LOTACAO L ON (L.cdOrganograma = (Select cdOrganograma From " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Empresa) AND L.cdLocal = FFH.cdLocalTrabalho) ")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO On (FFH.cdCargo = CARGO.cdCargo) ")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.HISTORICOAFASTAMENTO HA ON HA.CdMatricula = F.cdMatricula  ")
        sbf.AppendLine(" 				                                                                    AND HA.SqContrato = F.SqContrato ")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIX_AFASTAMENTO TA ON TA.CD_AFASTAMENTO = HA.CdMotivoAfastamento ")
        ' Leave motives whose mapped code is 0 or negative, or that have no mapping row at all,
        ' are excluded by this inner join condition.
        sbf.AppendLine("                                                                                AND TA.CD_AFASTAMENTO_TCE > 0 ")
        sbf.AppendLine(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXCargos TCG ON (TCG.cdCargo = FFH.cdCargo) ")
        sbf.AppendLine(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.ESCALA E On (E.CdEscala = F.CdEscalaTrabalho) ")
        sbf.AppendLine("                                                                     AND (E.dtEscala = (SELECT MAX(dtEscala) FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.ESCALA")
        sbf.AppendLine("                                                                                         WHERE cdEscala = F.CdEscalaTrabalho")
        sbf.AppendLine("                                                                                           AND ((dtEscala = '01/01/1900')")
        sbf.AppendLine("                                                                                            OR  (dtEscala = FFH.dtCompetencia))))")
        sbf.AppendLine(" WHERE F.inSituacaoFuncional = 1 ")
        sbf.AppendLine("   AND F.cdLocal in (" & String.Join(", ", lstLotacao) & ")")
        sbf.AppendLine("   AND COALESCE(F.dtRescisao,'12/31/2099') >= '" & BuscarStringDataSQL(dataInicio) & "'")
        ' An initial load takes any leave overlapping the window: it started by the window end and
        ' is open or ended on or after the window start, with an open end read as 2999-12-31. A
        ' regular load takes only leaves that start inside the window.
        If (parEhCargaIncial) Then
            sbf.AppendLine("  AND HA.DtInicioAfastamento <= '" & BuscarStringDataSQL(dataFimMes) & "'")
            sbf.AppendLine("  AND COALESCE(HA.DtFimAfastamento,'12/31/2999') >= '" & BuscarStringDataSQL(dataInicio) & "'")
        Else
            sbf.AppendLine("  AND HA.DtInicioAfastamento BETWEEN '" & BuscarStringDataSQL(dataInicio) & "' AND '" & BuscarStringDataSQL(dataFimMes) & "'")
        End If

        Using cn As New SqlClient.SqlConnection(ObterStringConexaoParaDapper(GetConnection("GP")))
            lstMotivoAfastamento = cn.Query(Of DadosFuncionaisAgentePublicoAtivo)(sbf.ToString).ToList
        End Using

        For Each DadoEnviar As DadosFuncionaisAgentePublicoAtivo In lstMotivoAfastamento
            DadoEnviar.MatriculaSemSqContrato = DadoEnviar.Matricula
            DadoEnviar.Matricula = DadoEnviar.Matricula & Convert.ToUInt64(DadoEnviar.SqContrato).ToString("00")
            DadoEnviar.CPF = Convert.ToUInt64(DadoEnviar.CPF).ToString("00000000000")
        Next

        Return lstMotivoAfastamento

    End Function

    ''' <summary>
    ''' Builds, without running it, the admission part of the link-movement query. It selects
    ''' contracts whose payroll header in dataCompetencia has a vinculo mapped to codes 1, 4 or 7 to
    ''' 15, flags them tpmovto 1, and uses the admission date as the situation start. Callers append
    ''' further AND conditions to the returned builder.
    ''' </summary>
    Private Function ObterSQLMovimentacaoVinculoAtualPorCompetencia(dataInicio As Date, dataCompetencia As Date) As StringBuilder

        Dim sbf As New StringBuilder

        ' Unlike the other searches, the organogram here is resolved against dataInicio, the
        ' window start, not the window end.
        Dim orgLotacao As Integer = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal <= dataInicio).OrderByDescending(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault

        If orgLotacao = Nothing Then
            orgLotacao = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal >= dataInicio).OrderBy(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault
        End If

        Dim lstLotacao As List(Of Integer) = (From p In parametros.LotacoesUG
                                              From o In p.Locais
                                              Where p.dtInicioOrganogramaPrincipal <= dataInicio AndAlso
                                        p.UG = parametros.UGSelecionada AndAlso
                                        p.cdOrganograma = orgLotacao
                                              Group By o Into g = Group
                                              Select o).ToList

        sbf.AppendLine(" SELECT ")
        sbf.AppendLine("     F.cdMatricula As Matricula, ")
        sbf.AppendLine("     F.SqContrato, ")
        sbf.AppendLine("     P.NrCpf As CPF, ")
        sbf.AppendLine("     F.DtAdmissao As dataInicioVigenciaSituacaoVinculo, ")
        sbf.AppendLine("     TCG.tpQuadro As tipoQuadro, ")
        sbf.AppendLine("     FFH.cdCargo As codigoCargo, ")
        sbf.AppendLine("     COALESCE(CARGO.DtLeiCargo, GETDATE()) As dataInicioVigenciaCargo, ")
        sbf.AppendLine(" L.cdLotacao, ")
        sbf.AppendLine(" L.dsLotacao As descricaoLotacao, ")
        sbf.AppendLine(" TV.CD_VINCULO_TCE  As especificacaoVinculo, ")
        sbf.AppendLine(" (E.nrHorasDia * 6) As jornadaTrabalhoSemanal, ")
        ' The constant tpmovto tells ProcessarDadosPorMovimentacaoVinculoAtual which UNION branch
        ' a row came from. Only tpmovto 1 rows are checked for a vinculo change.
        sbf.AppendLine("  1 as tpmovto ")
        sbf.AppendLine(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Funcionario F ")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Pessoa P On (P.cdPessoa = F.CdPessoa) ")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH On (FFH.cdMatricula = F.cdMatricula  ")
        sbf.AppendLine(" 						                                                               And FFH.sqContrato = F.SqContrato  ")
        ' The literal ends with a space before the closing quote. SQL Server still converts the
        ' padded string to the competence date.
        sbf.AppendLine(" 							                                                           And FFH.dtCompetencia = '" & BuscarStringDataSQL(dataCompetencia) & " ') ")
        sbf.AppendLine("                                                                                       AND FFH.tpRegistro = (SELECT MAX(tpRegistro)")
        sbf.AppendLine("                                                                                                               FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH1")
        sbf.AppendLine("                                                                                                              WHERE FFH1.cdMatricula = FFH.cdMatricula")
        sbf.AppendLine("                                                                                                                And FFH1.sqContrato = FFH.sqContrato")
        sbf.AppendLine("                                                                                                                And FFH1.dtCompetencia = FFH.dtCompetencia)")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.LOTACAO L On (L.cdOrganograma = (Select cdOrganograma From " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Empresa) And L.cdLocal = FFH.cdLocalTrabalho) ")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO On (FFH.cdCargo = CARGO.cdCargo) ")
        sbf.AppendLine(" LEFT JOIN  " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXCargos TCG On (TCG.cdCargo = FFH.cdCargo) ")
        sbf.AppendLine(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.ESCALA E On (E.CdEscala = F.CdEscalaTrabalho) ")
        sbf.AppendLine("                                                                    AND (E.dtEscala = (SELECT MAX(dtEscala) FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.ESCALA")
        sbf.AppendLine("                                                                                        WHERE cdEscala = F.CdEscalaTrabalho")
        sbf.AppendLine("                                                                                          AND ((dtEscala = '01/01/1900')")
        sbf.AppendLine("                                                                                           OR  (dtEscala = FFH.dtCompetencia))))")
        sbf.AppendLine(" INNER JOIN  " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIX_VINCULO_EMPREGATICIO TV ON (TV.CD_VINCULO_EMPREGATICIO = FFH.cdVinculoEmpregaticio ")
        sbf.AppendLine("                                                                                           AND TV.CD_VINCULO_TCE IN (1,4,7,8,9,10,11,12,13,14,15))")
        sbf.AppendLine(" WHERE F.inSituacaoFuncional = 1 ")
        sbf.AppendLine("   AND F.cdLocal in (" & String.Join(", ", lstLotacao) & ")")
        ' The returned text ends inside the WHERE clause, which is why callers can add admission
        ' filters or a contract restriction with plain AND lines.
        sbf.AppendLine("   AND COALESCE(F.dtRescisao,'12/31/2099') >= '" & BuscarStringDataSQL(dataInicio) & " '")

        Return sbf

    End Function

    ''' <summary>
    ''' On initial loads, rechecks each admission row (tpmovto 1) against the payroll headers of the
    ''' previous and current months. When their vinculo codes differ, the row is replaced by a fresh
    ''' query for that contract at the window start's competence. Rows of other kinds, and admission
    ''' rows with no change, are kept as they came.
    ''' </summary>
    Private Function ProcessarDadosPorMovimentacaoVinculoAtual(dataInicio As Date,
                                                               dtCompetencia As Date,
                                                               lstAgentesPublicosAtivos As List(Of DadosFuncionaisAgentePublicoAtivo)) As List(Of DadosFuncionaisAgentePublicoAtivo)

        Dim FFHDAO As FichaFinanceiraHeaderDAO = Torravo.AdmDados.Common.AdmDadosController.GetDAO(Of FichaFinanceiraHeader)
        Dim lstDados As New List(Of DadosFuncionaisAgentePublicoAtivo)
        Dim podeIncluir As Boolean
        ' For a competence of 2020-03-01, the previous month is 2020-02-01 and the current one
        ' 2020-03-01. Only the current month is forced to day 1, so a competence not on day 1 also
        ' leaves the previous date off day 1.
        Dim dtCompetenciaAnterior As Date = dtCompetencia.AddMonths(-1)
        Dim dtCompetenciaAtual As New Date(dtCompetencia.Year, dtCompetencia.Month, 1)

        Dim lstFFHMovimentacao As New List(Of FichaFinanceiraHeader)
        ' The previous month's headers are added first, so within each contract's filtered subset
        ' First comes from the earlier month and Last from the later one when both exist.
        lstFFHMovimentacao.AddRange(FFHDAO.ObterFFHPorCompetencia(dtCompetenciaAnterior))
        lstFFHMovimentacao.AddRange(FFHDAO.ObterFFHPorCompetencia(dtCompetenciaAtual))

        Dim Matricula As Integer

        For Each da In lstAgentesPublicosAtivos

            podeIncluir = False

            If da.Tpmovto = 1 Then
                ' This comparison relies on Matricula still holding the bare registration.
                ' BuscarPorMovimentacaoVinculoAtual appends the contract suffix only after this
                ' method returns, and with the suffix the numbers would no longer match the
                ' payroll headers.
                Matricula = da.Matricula

                Dim lstSubCollection = lstFFHMovimentacao.Where(Function(p) p.CdMatricula = Matricula And p.SqContrato = da.SqContrato)
                ' At least two headers are needed to compare vinculos. With one or none,
                ' podeIncluir stays False and the original row is kept unchanged.
                If lstSubCollection.Count >= 2 Then
                    podeIncluir = (lstSubCollection.First.CdVinculoEmpregaticio <> lstSubCollection.Last.CdVinculoEmpregaticio)
                    If (podeIncluir = True) Then
                        ' Both arguments are dataInicio, so the replacement row's header and
                        ' vinculo come from the window start's competence. No admission-date
                        ' filter is appended here, only the contract restriction.
                        Dim sbf As StringBuilder = ObterSQLMovimentacaoVinculoAtualPorCompetencia(dataInicio, dataInicio)
                        sbf.AppendLine("AND F.CdMatricula = " & Matricula)
                        sbf.AppendLine("AND F.sqContrato = " & da.SqContrato)

                        Using cn As New SqlClient.SqlConnection(ObterStringConexaoParaDapper(GetConnection("GP")))
                            ' The re-query can return zero rows, for example when that month's
                            ' vinculo is not in the mapped code list. The contract then disappears
                            ' from the result, because the original row is not added back when
                            ' podeIncluir is True.
                            lstDados.AddRange(cn.Query(Of DadosFuncionaisAgentePublicoAtivo)(sbf.ToString).ToList)
                        End Using
                    End If
                End If
            End If

            If podeIncluir = False Then
                lstDados.Add(da)
            End If
        Next

        Return lstDados
    End Function

    ''' <summary>
    ''' Gathers three kinds of link start into one UNION query: admissions (tpmovto 1), returns from
    ''' cession (tpmovto 2), and returns from leave (tpmovto 3). Each return is dated the day after
    ''' the previous situation ended. On initial loads the rows then go through
    ''' ProcessarDadosPorMovimentacaoVinculoAtual.
    ''' </summary>
    Private Function BuscarPorMovimentacaoVinculoAtual(ByVal dataInicio As Date,
                                                       ByVal dataFimMes As Date,
                                                       ByVal dataCompetencia As Date,
                                                       ByVal parEhCargaIncial As Boolean) As List(Of DadosFuncionaisAgentePublicoAtivo)

        Dim sbf As New StringBuilder
        Dim lstMovimentacaoVinculoAtual As New List(Of DadosFuncionaisAgentePublicoAtivo)
        Dim lstDadosExclusivoMovimentcaoVinculoAtual As New List(Of DadosFuncionaisAgentePublicoAtivo)

        ' Both ends of the window move back one day because returns are detected by their end
        ' date. For a window of Jan 1 to Feb 28, ends from Dec 31 to Feb 27 qualify, giving starts
        ' from Jan 1 to Feb 28, and an end on Feb 28 falls to the next period.
        Dim dtComparativoInicial As Date = dataInicio.AddDays(-1)
        Dim dtComparativoFinal As Date = dataFimMes.AddDays(-1)

        Dim orgLotacao As Integer = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal <= dataFimMes).OrderByDescending(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault

        If orgLotacao = Nothing Then
            orgLotacao = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal >= dataFimMes).OrderBy(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault
        End If

        Dim lstLotacao As List(Of Integer) = (From p In parametros.LotacoesUG
                                              From o In p.Locais
                                              Where p.dtInicioOrganogramaPrincipal <= dataFimMes AndAlso
                                        p.UG = parametros.UGSelecionada AndAlso
                                        p.cdOrganograma = orgLotacao
                                              Group By o Into g = Group
                                              Select o).ToList

        sbf.Clear()

        sbf = ObterSQLMovimentacaoVinculoAtualPorCompetencia(dataInicio, dataCompetencia)
        ' An initial load takes every admission up to the window end. A regular load takes only
        ' admissions inside the window.
        If parEhCargaIncial Then
            sbf.AppendLine("      AND F.dtAdmissao <= '" & BuscarStringDataSQL(dataFimMes) & " '")
        Else
            sbf.AppendLine("      AND F.dtAdmissao BETWEEN '" & BuscarStringDataSQL(dataInicio) & " ' AND '" & BuscarStringDataSQL(dataFimMes) & " '")
        End If

        ' UNION removes only identical rows. The tpmovto column differs between branches, so the
        ' same contract can still appear once per branch.
        sbf.AppendLine(" UNION ")

        sbf.AppendLine(" SELECT ")
        sbf.AppendLine(" 	F.cdMatricula  As Matricula, ")
        sbf.AppendLine(" 	F.SqContrato, ")
        sbf.AppendLine(" 	P.NrCpf  As CPF, ")
        ' The return from cession starts the day after the cession ended, for example an end of
        ' 2020-01-14 gives 2020-01-15.
        sbf.AppendLine(" 	DATEADD(day, 1, HC.dtFim) as dataInicioVigenciaSituacaoVinculo, ")
        sbf.AppendLine(" 	TCG.tpQuadro  As tipoQuadro, ")
        sbf.AppendLine("    FFH.cdCargo  as codigoCargo, ")
        sbf.AppendLine("    COALESCE(CARGO.DtLeiCargo, GETDATE()) As dataInicioVigenciaCargo, ")
        sbf.AppendLine(" 	L.cdLotacao, ")
        sbf.AppendLine(" 	L.dsLotacao  As descricaoLotacao, ")
        sbf.AppendLine("    TV.CD_VINCULO_TCE  As especificacaoVinculo, ")
        sbf.AppendLine("    (E.nrHorasDia * 6) As jornadaTrabalhoSemanal, ")
        sbf.AppendLine("     2 as tpmovto ")
        sbf.AppendLine("   FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Funcionario F ")
        sbf.AppendLine("  INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Pessoa P On (P.cdPessoa = F.CdPessoa) ")
        ' The WHERE tests on HC.inCedido and HC.dtFim reject the NULLs of unmatched rows, so in
        ' effect only contracts with a cession history reach this branch.
        sbf.AppendLine("   LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.HISTORICOCEDENCIA HC On (HC.CdMatricula = F.cdMatricula ")
        sbf.AppendLine("        					                                                       AND HC.SqContrato = F.SqContrato) ")
        sbf.AppendLine("  INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH On (FFH.cdMatricula = F.cdMatricula ")
        sbf.AppendLine(" 	   					  			                                                    AND FFH.sqContrato = F.SqContrato ")
        ' The header here is for the month in which the cession ended, not the competence month
        ' used by the other two branches.
        sbf.AppendLine(" 									                                                    AND (YEAR(FFH.dtCompetencia) = YEAR(HC.dtFim) ")
        sbf.AppendLine("                                                                                        AND MONTH(FFH.dtCompetencia) = MONTH(HC.dtFim))) ")
        sbf.AppendLine("                                                                                        AND FFH.tpRegistro = (SELECT MAX(tpRegistro)")
        sbf.AppendLine("                                                                                                                FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH1")
        sbf.AppendLine("                                                                                                               WHERE FFH1.cdMatricula = FFH.cdMatricula")
        sbf.AppendLine("                                                                                                                 And FFH1.sqContrato = FFH.sqContrato")
        sbf.AppendLine("                                                                                                                 And FFH1.dtCompetencia = FFH.dtCompetencia)")
        sbf.AppendLine("  INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.LOTACAO L On (L.cdOrganograma = (Select cdOrganograma FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Empresa) And L.cdLocal = FFH.cdLocalTrabalho) ")
        sbf.AppendLine("  INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO On (FFH.cdCargo = CARGO.cdCargo) ")
        sbf.AppendLine("  INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIX_VINCULO_EMPREGATICIO TV On (TV.CD_VINCULO_EMPREGATICIO = FFH.cdVinculoEmpregaticio) ")
        sbf.AppendLine("   LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXCargos TCG On (TCG.cdCargo = FFH.cdCargo) ")
        sbf.AppendLine("   LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.ESCALA E On (E.CdEscala = F.CdEscalaTrabalho) ")
        sbf.AppendLine("                                                                      AND (E.dtEscala = (SELECT MAX(dtEscala) FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.ESCALA")
        sbf.AppendLine("                                                                                          WHERE cdEscala = F.CdEscalaTrabalho")
        sbf.AppendLine("                                                                                            AND ((dtEscala = '01/01/1900')")
        sbf.AppendLine("                                                                                             OR  (dtEscala = FFH.dtCompetencia))))")
        sbf.AppendLine("  WHERE F.inSituacaoFuncional = 1 ")
        sbf.AppendLine("   AND F.cdLocal in (" & String.Join(", ", lstLotacao) & ")")
        sbf.AppendLine("    AND COALESCE(F.dtRescisao,'12/31/2099') >= '" & BuscarStringDataSQL(dataInicio) & "'")
        sbf.AppendLine("    AND HC.inCedido = 0 ")
        sbf.AppendLine("  AND HC.dtFim BETWEEN '" & BuscarStringDataSQL(dtComparativoInicial) & "' And '" & BuscarStringDataSQL(dtComparativoFinal) & "'")

        sbf.AppendLine(" UNION ")

        sbf.AppendLine(" SELECT ")
        sbf.AppendLine("     F.cdMatricula As Matricula, ")
        sbf.AppendLine("     F.SqContrato,  ")
        sbf.AppendLine("     P.NrCpf As CPF, ")
        ' The return from leave is dated the day after the leave ended, using the same one-day
        ' shift as the cession branch.
        sbf.AppendLine("     DATEADD(day, 1, HA.DtFimAfastamento) as dataInicioVigenciaSituacaoVinculo, ")
        sbf.AppendLine("     TCG.tpQuadro As tipoQuadro, ")
        sbf.AppendLine("     FFH.cdCargo as codigoCargo, ")
        sbf.AppendLine("     COALESCE(CARGO.DtLeiCargo, GETDATE()) As dataInicioVigenciaCargo, ")
        sbf.AppendLine("     L.cdLotacao, ")
        sbf.AppendLine("     L.dsLotacao As descricaoLotacao, ")
        sbf.AppendLine("     TV.CD_VINCULO_TCE  As especificacaoVinculo, ")
        sbf.AppendLine("     (E.nrHorasDia * 6) As jornadaTrabalhoSemanal, ")
        sbf.AppendLine("     3 as tpmovto ")
        sbf.AppendLine("  FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Funcionario F ")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Pessoa P ON (P.cdPessoa = F.CdPessoa) ")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH ON (FFH.cdMatricula = F.cdMatricula  ")
        sbf.AppendLine("		  				                                                              AND FFH.sqContrato = F.SqContrato ")
        sbf.AppendLine("							                                                          AND FFH.dtCompetencia = '" & BuscarStringDataSQL(dataCompetencia) & "') ")
        sbf.AppendLine("                                                                                      AND FFH.tpRegistro = (SELECT MAX(tpRegistro)")
        sbf.AppendLine("                                                                                                              FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH1")
        sbf.AppendLine("                                                                                                             WHERE FFH1.cdMatricula = FFH.cdMatricula")
        sbf.AppendLine("                                                                                                               AND FFH1.sqContrato = FFH.sqContrato")
        sbf.AppendLine("                                                                                                               AND FFH1.dtCompetencia = FFH.dtCompetencia)")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.LOTACAO L ON (L.cdOrganograma = (Select cdOrganograma FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Empresa) AND L.cdLocal = FFH.cdLocalTrabalho) ")
        sbf.AppendLine(" INNER Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO On (FFH.cdCargo = CARGO.cdCargo) ")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIX_VINCULO_EMPREGATICIO TV On (TV.CD_VINCULO_EMPREGATICIO = FFH.cdVinculoEmpregaticio) ")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.HISTORICOAFASTAMENTO HA ON HA.CdMatricula = F.cdMatricula  ")
        sbf.AppendLine(" 		     		                                                                AND HA.SqContrato = F.SqContrato ")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIX_AFASTAMENTO TA ON TA.CD_AFASTAMENTO = HA.CdMotivoAfastamento ")
        sbf.AppendLine("                                                                                AND TA.CD_AFASTAMENTO_TCE > 0 ")
        sbf.AppendLine("  LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXCargos TCG ON (TCG.cdCargo = FFH.cdCargo) ")
        sbf.AppendLine("  LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.ESCALA E ON (E.CdEscala = F.CdEscalaTrabalho) ")
        sbf.AppendLine("                                                                    AND (E.dtEscala = (SELECT MAX(dtEscala) FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.ESCALA")
        sbf.AppendLine("                                                                                        WHERE cdEscala = F.CdEscalaTrabalho")
        sbf.AppendLine("                                                                                          AND ((dtEscala = '01/01/1900')")
        sbf.AppendLine("                                                                                           OR  (dtEscala = FFH.dtCompetencia))))")
        ' Finds a leave that starts the day right after this one ends. Together with the IS NULL
        ' test below, this keeps only the last leave of a back-to-back chain, so a leave followed
        ' immediately by another is not reported as a return.
        sbf.AppendLine("  LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.HISTORICOAFASTAMENTO HA1 ON HA1.cdMatricula = HA.cdMatricula")
        sbf.AppendLine("                                                                                     AND HA1.sqContrato = HA.sqContrato")
        sbf.AppendLine("  									                                                 AND HA1.DtInicioAfastamento = DATEADD(DAY, 1, HA.DtFimAfastamento)")
        sbf.AppendLine(" WHERE F.inSituacaoFuncional = 1 ")
        sbf.AppendLine("   AND F.cdLocal in (" & String.Join(", ", lstLotacao) & ")")
        sbf.AppendLine("   AND COALESCE(F.dtRescisao,'12/31/2099') >= '" & BuscarStringDataSQL(dataInicio) & "'")
        ' An open leave counts as ending 2999-12-31 and never falls in the shifted window, so only
        ' leaves that have actually ended are reported.
        sbf.AppendLine("   AND COALESCE(HA.DtFimAfastamento, '12/31/2999') BETWEEN '" & BuscarStringDataSQL(dtComparativoInicial) & "' AND '" & BuscarStringDataSQL(dtComparativoFinal) & "'")
        sbf.AppendLine("   AND HA1.cdMatricula IS NULL")

        Using cn As New SqlClient.SqlConnection(ObterStringConexaoParaDapper(GetConnection("GP")))
            lstDadosExclusivoMovimentcaoVinculoAtual = cn.Query(Of DadosFuncionaisAgentePublicoAtivo)(sbf.ToString).ToList
        End Using

        ' Only initial loads check admissions for a vinculo change between consecutive months.
        ' Regular loads keep the query rows exactly as returned.
        If parEhCargaIncial Then
            lstMovimentacaoVinculoAtual.AddRange(ProcessarDadosPorMovimentacaoVinculoAtual(dataInicio, dataCompetencia, lstDadosExclusivoMovimentcaoVinculoAtual))
        Else
            lstMovimentacaoVinculoAtual.AddRange(lstDadosExclusivoMovimentcaoVinculoAtual)
        End If

        For Each DadoEnviar As DadosFuncionaisAgentePublicoAtivo In lstMovimentacaoVinculoAtual
            DadoEnviar.MatriculaSemSqContrato = DadoEnviar.Matricula
            DadoEnviar.Matricula = DadoEnviar.Matricula & Convert.ToUInt64(DadoEnviar.SqContrato).ToString("00")
            DadoEnviar.CPF = Convert.ToUInt64(DadoEnviar.CPF).ToString("00000000000")
        Next

        Return lstMovimentacaoVinculoAtual

    End Function

    ''' <summary>
    ''' Finds contracts whose job or work location in the competence month differs from the one in
    ''' the header two months earlier. The situation start is the first competence in the window in
    ''' which the contract already had the current job and location with the same tpRegistro.
    ''' </summary>
    Private Function BuscarPorAlteracaoCargoLotacao(ByVal dataInicio As Date,
                                                    ByVal dataFimMes As Date,
                                                    ByVal dataCompetencia As Date,
                                                    ByVal parEhCargaIncial As Boolean) As List(Of DadosFuncionaisAgentePublicoAtivo)

        Dim sbf As New StringBuilder
        Dim lstAlteracaoCargoLotacao As New List(Of DadosFuncionaisAgentePublicoAtivo)

        ' The comparison month is two months before the competence. For example, a competence of
        ' 2020-04-01 compares against 2020-02-01.
        Dim dtcomparativoFimAgrupadorBimestre As Date = dataCompetencia.AddMonths(-2)

        Dim orgLotacao As Integer = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal <= dataFimMes).OrderByDescending(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault

        If orgLotacao = Nothing Then
            orgLotacao = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal >= dataFimMes).OrderBy(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault
        End If

        Dim lstLotacao As List(Of Integer) = (From p In parametros.LotacoesUG
                                              From o In p.Locais
                                              Where p.dtInicioOrganogramaPrincipal <= dataFimMes AndAlso
                                        p.UG = parametros.UGSelecionada AndAlso
                                        p.cdOrganograma = orgLotacao
                                              Group By o Into g = Group
                                              Select o).ToList

        sbf.Clear()
        sbf.AppendLine(" SELECT F.cdMatricula As Matricula, ")
        sbf.AppendLine("        F.SqContrato, ")
        sbf.AppendLine("        P.NrCpf As CPF, ")
        ' MIN over the FFH1 rows gives the earliest window month with the current job and
        ' location. For example, in a window of Mar to Apr with the new job held in both months,
        ' the start is 2020-03-01.
        sbf.AppendLine("        MIN(FFH1.dtCompetencia) AS dataInicioVigenciaSituacaoVinculo, ")
        sbf.AppendLine("        TCG.tpQuadro As tipoQuadro, ")
        sbf.AppendLine("        FFH.cdCargo As codigoCargo, ")
        ' Unlike the other searches there is no COALESCE here, so a job without a law date yields
        ' NULL for this value.
        sbf.AppendLine("        C.DtLeiCargo As dataInicioVigenciaCargo, ")
        sbf.AppendLine("        L.cdLotacao, ")
        sbf.AppendLine("        L.dsLotacao As descricaoLotacao, ")
        sbf.AppendLine("        TV.CD_VINCULO_TCE As especificacaoVinculo, ")
        sbf.AppendLine("        (E.nrHorasDia * 6) As jornadaTrabalhoSemanal ")
        sbf.AppendLine("  FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Funcionario F ")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Pessoa P ON (P.cdPessoa = F.CdPessoa) ")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH ON FFH.cdMatricula = F.cdMatricula ")
        sbf.AppendLine("                                                                                      AND FFH.sqContrato = F.SqContrato ")
        sbf.AppendLine("							                                                          AND FFH.dtCompetencia = '" & BuscarStringDataSQL(dataCompetencia) & "'")
        sbf.AppendLine("                                                                                      AND FFH.tpRegistro = (SELECT MAX(tpRegistro)")
        sbf.AppendLine("                                                                                                              FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH1")
        sbf.AppendLine("                                                                                                             WHERE FFH1.cdMatricula = FFH.cdMatricula")
        sbf.AppendLine("                                                                                                               AND FFH1.sqContrato = FFH.sqContrato")
        sbf.AppendLine("                                                                                                               AND FFH1.dtCompetencia = FFH.dtCompetencia)")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH1 ON FFH1.cdMatricula = FFH.cdMatricula")
        sbf.AppendLine("                                                                                       AND FFH1.sqContrato = FFH.SqContrato ")
        sbf.AppendLine("                                                                                       AND FFH1.tpRegistro = FFH.tpRegistro")
        sbf.AppendLine("                                                                                       AND FFH1.cdCargo = FFH.cdCargo")
        sbf.AppendLine("                                                                                       AND FFH1.cdLocalTrabalho = FFH.cdLocalTrabalho")
        sbf.AppendLine("							                                                           AND FFH1.dtCompetencia BETWEEN '" & BuscarStringDataSQL(dataInicio) & "' AND '" & BuscarStringDataSQL(dataFimMes) & "'")
        ' FFH2 is a left join, but the WHERE comparison on its job and location is not true for
        ' NULL values. A contract with no header two months earlier therefore produces no row.
        sbf.AppendLine(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH2 ON FFH2.cdMatricula = F.cdMatricula ")
        sbf.AppendLine("						                                                              AND FFH2.sqContrato = F.SqContrato ")
        sbf.AppendLine("					                                                            	  AND FFH2.dtCompetencia = '" & BuscarStringDataSQL(dtcomparativoFimAgrupadorBimestre) & "'")
        sbf.AppendLine("                                                                                      AND FFH2.tpRegistro = (SELECT MAX(tpRegistro)")
        sbf.AppendLine("                                                                                                               FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH1")
        sbf.AppendLine("                                                                                                              WHERE FFH1.cdMatricula = FFH2.cdMatricula")
        sbf.AppendLine("                                                                                                                AND FFH1.sqContrato = FFH2.sqContrato")
        sbf.AppendLine("                                                                                                                AND FFH1.dtCompetencia = FFH2.dtCompetencia)")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.LOTACAO L On (L.cdOrganograma = (Select cdOrganograma FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Empresa) And L.cdLocal = FFH.cdLocalTrabalho) ")
        sbf.AppendLine(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO C On (C.CdCargo = FFH.cdCargo) ")
        sbf.AppendLine("  LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXCargos TCG On (TCG.cdCargo = FFH.cdCargo) ")
        sbf.AppendLine("  LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.ESCALA E On (E.CdEscala = F.CdEscalaTrabalho) ")
        sbf.AppendLine("                                                                     And (E.dtEscala = (Select MAX(dtEscala) FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.ESCALA")
        sbf.AppendLine("                                                                                         WHERE cdEscala = F.CdEscalaTrabalho")
        sbf.AppendLine("                                                                                           And ((dtEscala = '01/01/1900')")
        sbf.AppendLine("                                                                                            OR  (dtEscala = FFH.dtCompetencia))))")
        sbf.AppendLine("  LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIX_VINCULO_EMPREGATICIO TV On (TV.CD_VINCULO_EMPREGATICIO = FFH.cdVinculoEmpregaticio) ")
        sbf.AppendLine("  LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.HISTORICOCARGO HC ON HC.cdMatricula = FFH.cdMatricula ")
        sbf.AppendLine("                                                                              AND HC.sqContrato = FFH.sqContrato ")
        sbf.AppendLine("                                                                              AND HC.dtHistorico = (SELECT MIN(dtHistorico) ")
        sbf.AppendLine("                                                                                                      FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.HISTORICOCARGO ")
        sbf.AppendLine("                                                                                                     WHERE cdMatricula = HC.cdMatricula ")
        sbf.AppendLine("                                                                                                       AND sqContrato = HC.sqContrato ")
        sbf.AppendLine("                                                                                                       AND dtHistorico BETWEEN '" & BuscarStringDataSQL(dataInicio) & "' AND '" & BuscarStringDataSQL(dataFimMes) & "')")
        sbf.AppendLine("  LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.HISTORICOLOTACAO HL ON HL.cdMatricula = FFH.cdMatricula ")
        sbf.AppendLine("                                                                                AND HL.sqContrato = FFH.sqContrato ")
        sbf.AppendLine("                                                                                AND HL.dtTransferencia = (SELECT MIN(dtTransferencia) ")
        sbf.AppendLine("                                                                                                            FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.HISTORICOLOTACAO ")
        sbf.AppendLine("                                                                                                           WHERE cdMatricula = HL.cdMatricula ")
        sbf.AppendLine("                                                                                                             AND sqContrato = HL.sqContrato")
        sbf.AppendLine("                                                                                                             AND dtTransferencia BETWEEN '" & BuscarStringDataSQL(dataInicio) & "' AND '" & BuscarStringDataSQL(dataFimMes) & "')")

        sbf.AppendLine(" WHERE F.inSituacaoFuncional = 1 ")
        sbf.AppendLine("   AND F.cdLocal in (" & String.Join(", ", lstLotacao) & ")")
        sbf.AppendLine("   And COALESCE(F.dtRescisao,'12/31/2099') >= '" & BuscarStringDataSQL(dataInicio) & "'")
        ' A change in either the job or the work location is enough. A contract that changed
        ' neither is excluded even when it has history rows in the window.
        sbf.AppendLine("   AND ((FFH.cdCargo <> FFH2.cdCargo) Or (FFH.cdLocalTrabalho <> FFH2.cdLocalTrabalho))")
        ' The grouping collapses the several FFH1 months into one row per contract and current job
        ' and location, so MIN can pick the first month. Every selected non-aggregated column must
        ' appear in this list, or SQL Server rejects the query.
        sbf.AppendLine(" GROUP BY F.cdMatricula,")
        sbf.AppendLine("        F.SqContrato,")
        sbf.AppendLine("        P.NrCpf,")
        sbf.AppendLine("        TCG.tpQuadro,")
        sbf.AppendLine("        FFH.cdCargo,")
        sbf.AppendLine("        C.DtLeiCargo,")
        sbf.AppendLine("        L.cdLotacao,")
        sbf.AppendLine("        L.dsLotacao,")
        sbf.AppendLine("        TV.CD_VINCULO_TCE,")
        sbf.AppendLine("        E.nrHorasDia")

        Using cn As New SqlClient.SqlConnection(ObterStringConexaoParaDapper(GetConnection("GP")))
            lstAlteracaoCargoLotacao = cn.Query(Of DadosFuncionaisAgentePublicoAtivo)(sbf.ToString).ToList
        End Using

        ' Applies the same registration and contract suffix and 11-digit CPF formatting as the
        ' other searches, so rows from every category share one key format in the send list.
        For Each DadoEnviar As DadosFuncionaisAgentePublicoAtivo In lstAlteracaoCargoLotacao
            DadoEnviar.MatriculaSemSqContrato = DadoEnviar.Matricula
            DadoEnviar.Matricula = DadoEnviar.Matricula & Convert.ToUInt64(DadoEnviar.SqContrato).ToString("00")
            DadoEnviar.CPF = Convert.ToUInt64(DadoEnviar.CPF).ToString("00000000000")
        Next

        Return lstAlteracaoCargoLotacao

    End Function

End Class
