' Builds and runs SQL for payroll, personnel and position reports across a group of companies,
' each keeping its data in a separate physical database. Inicializa must run first: it records the
' current company, sets the grouping code to "TCE" and clears two caches, the company list and the
' code-to-database-name map, which reload on first use. The company list holds every company
' grouped under the current one, followed by the current company itself, so it is never empty.
' Most builders rewind that shared list, resolve each database name through BuscarNmFisicoEmpresa
' and emit one SELECT per company with tables written as name.dbo.Table. They join the parts with
' UNION and append a positional ORDER BY. A few methods run their queries directly and return a
' value, and CalcularResumoFolha also reports blocking critiques through the Critica object.
Imports GP.Dominio
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports System.Text
Imports VBLibrary

''' <summary>
''' Holds the per-instance state shared by every method: the current company code, the grouping
''' code, two lazily loaded containers and the critique sink. The company container is a single
''' cursor object, so a method that loops over it leaves it at EOF. For that reason each loop here
''' rewinds it first, and running one such loop inside another would move the outer loop's cursor.
''' </summary>
Public Class clsEmpresaAgrupada


    ''' <summary>
    ''' Value of CD_AGRUPAMENTO used by every AGRUPAMENTO_EMPRESA lookup except
    ''' CodigoEmpresaAgrupadora. It only receives its real value inside Inicializa, and that happens
    ''' before the grouping check there. Grouping queries issued before Inicializa run with the
    ''' initial value.
    ''' </summary>
    Dim TIPO_FUCNIONALIDADE_EMP_AGRUPADA As String = ""

    ''' <summary>
    ''' Cache behind the empresas property: one CD_EMPRESA row per grouped company, with the current
    ''' company as the last row. Inicializa and Finaliza set it to Nothing, so the next access
    ''' rebuilds it for the current empresaAtual.
    ''' </summary>
    Dim containerEmpresas As clsContainer
    ''' <summary>
    ''' Cache behind NomeFisicoEmpresa: the CdEmpresa and nmFisicoDB rows of GPview_eSocial_Empresa,
    ''' loaded without a filter. It can therefore resolve any company code, including codes outside
    ''' the current group.
    ''' </summary>
    Dim containerNmFisicoEmpresas As clsContainer
    ''' <summary>
    ''' Code of the company this instance works for, set only by Inicializa. It is the agrupadora in
    ''' the grouping lookups and the last row of the company list. In BuscarSQLotacaoAgentePublico
    ''' it is also the database from which some initial-load and registration tables are read for
    ''' every company.
    ''' </summary>
    Dim empresaAtual As Integer
    ''' <summary>
    ''' Created empty by Inicializa only when the current company is an agrupadora; otherwise it is
    ''' Nothing. This class never adds rows to it. ExisteAtoLegalEmpAgrupadora reads
    ''' DtAnoDocumentoLegal, nrDocumentoLegal, CdTipoDocumentoLegal and CdEmpresa from it, so
    ''' whatever fills it must provide those four fields.
    ''' </summary>
    Public EmpresaAgrupadoraAtoLegal As clsContainer
    ''' <summary>
    ''' Critique collector exposed through Critica. CalcularResumoFolha calls AddCriticaImpeditiva
    ''' on it whenever a total comes out negative. It must be assigned before that call, or the
    ''' member access fails with a null reference.
    ''' </summary>
    Dim glfCritica As clsCriticasSP

#Region ".: Properties :."

    ''' <summary>
    ''' Plain get and set over glfCritica. The class never creates the critique object itself, so
    ''' callers supply it.
    ''' </summary>
    Public Property Critica() As clsCriticasSP
        Get
            Return glfCritica
        End Get
        Set(ByVal value As clsCriticasSP)
            glfCritica = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the cached company list, building it with BuscarContainerEmpresas on first access.
    ''' Every caller receives the same container object, so its cursor position is shared across all
    ''' methods of the instance.
    ''' </summary>
    Public ReadOnly Property empresas() As clsContainer
        Get
            If containerEmpresas Is Nothing Then
                containerEmpresas = BuscarContainerEmpresas()
            End If
            Return containerEmpresas
        End Get
    End Property

    ''' <summary>
    ''' Loads the company-to-database-name map on first access. BuscarNmFisicoEmpresa is its only
    ''' reader and moves its cursor on every lookup.
    ''' </summary>
    Private ReadOnly Property NomeFisicoEmpresa() As clsContainer
        Get
            If containerNmFisicoEmpresas Is Nothing Then
                containerNmFisicoEmpresas = BuscarContainerNomeFisico()
            End If
            Return containerNmFisicoEmpresas
        End Get
    End Property
#End Region


    ''' <summary>
    ''' Turns the company list into DTOs, pairing each code with its physical database name. Entries
    ''' follow list order: grouped companies first, the current company last. With no grouping the
    ''' result holds only the current company.
    ''' </summary>
    Public Function ObterListaEmpresasAgrupadas() As List(Of TceSpEmpresaAgrupadaDTO)
        Dim lstEmpresas As New List(Of TceSpEmpresaAgrupadaDTO)
        Dim cdEmpresa As Integer
        ' The rewind is required because another method may have left the shared cursor at EOF.
        ' Without it this loop would skip every company and return an empty list.
        empresas.MoveFirst()
        While Not empresas.EOF
            cdEmpresa = empresas.Fields("CD_EMPRESA").AsInteger
            ' BuscarNmFisicoEmpresa moves the name-map cursor, not the company cursor, so calling
            ' it inside this loop does not disturb the iteration.
            lstEmpresas.Add(New TceSpEmpresaAgrupadaDTO With {.Codigo = cdEmpresa, .NomeFisicoDb = BuscarNmFisicoEmpresa(cdEmpresa)})
            empresas.MoveNext()
        End While

        Return lstEmpresas
    End Function

    ''' <summary>
    ''' Classifies one contract for the month starting at parDtInicio. One query in the company's
    ''' own database returns the death date, the retirement and rescission data, the qualifying
    ''' leave and cession covering the month, and the mapped dismissal code. The If chain below then
    ''' picks the first situation that matches, in a fixed priority order. The query joins
    ''' FichaFinanceiraHeader on dtCompetencia = parDtInicio, so parDtInicio must equal a competence
    ''' date stored in that table.
    ''' </summary>
    Public Function BuscaSituacaoFuncionario(parcdEmpresa As Integer,
                                             parCdMatricula As Integer,
                                             parSqContrato As Short,
                                             parDtInicio As Date) As enuSituacao
        ' Resolved once and used as the database prefix in every table reference below, so all
        ' subqueries read the same company's data.
        Dim nmFisico As String = BuscarNmFisicoEmpresa(parcdEmpresa)
        Dim rst As New clsContainer
        Dim cdSituacao As Integer = 0
        Dim TemAfastamento As Boolean = False
        ' Quoted SQL literal of parDtInicio. It is the competence compared with the header, and
        ' the lower bound of the inCedido overlap test.
        Dim dataCorrente As String = String.Format("'{0:yyy-MM-dd}'", parDtInicio)
        ' Last day of the month that starts at parDtInicio. For 2024-02-01, AddMonths(1) gives
        ' 2024-03-01 and AddDays(-1) gives 2024-02-29. Leaves and cessions are tested against this
        ' day, and a cession ending exactly on it is classified separately later.
        Dim dtAfastamento As Date = parDtInicio.AddMonths(1).AddDays(-1)
        ' Quoted literal of the month-end date. Every leave subquery, and the DtCedFim subquery,
        ' requires its period to contain this point.
        Dim dtCorrente As String = String.Format("'{0:yyy-MM-dd}'", dtAfastamento)

        ' glbSQL is not declared in this method or in the class fields. It is a shared variable
        ' defined outside the class, so this text replaces whatever an earlier call left in it.
        glbSQL = " SELECT F.inSituacaoFuncional, "
        glbSQL += "        F.DtAdmissao, "
        glbSQL += "        F.DtRescisao, "
        glbSQL += "        F.DtAposentadoria DtApos, "
        glbSQL += "        TSAR.CdTCE cdDeslig, "
        glbSQL += "        P.DtObito, "
        ' DtAfastIni is the start of the most recent leave whose motive maps, through
        ' TCSPTipoSituacaoAUDESP with TP_SITUACAO 1, and whose period contains the month-end date.
        ' COALESCE treats an open leave as running until 2999-12-31. TOP 1 with the DESC order
        ' picks the latest start when several leaves overlap.
        glbSQL += "        (SELECT TOP 1 "
        glbSQL += "                HA.DtInicioAfastamento "
        glbSQL += "           FROM " & nmFisico & ".dbo.HistoricoAfastamento HA "
        glbSQL += "          INNER JOIN " & nmFisico & ".dbo.TCSPTipoSituacaoAUDESP TSAA ON TSAA.CdGP = HA.CdMotivoAfastamento "
        glbSQL += "                                                                     AND TSAA.TP_SITUACAO = 1 "
        glbSQL += "          WHERE HA.CdMatricula = F.cdMatricula "
        glbSQL += "            AND HA.SqContrato = F.SqContrato "
        glbSQL += "            AND " & dtCorrente & " BETWEEN HA.DtInicioAfastamento AND COALESCE(HA.DtFimAfastamento,'12/31/2999') "
        glbSQL += "          ORDER BY HA.DtInicioAfastamento DESC) DtAfastIni, "
        ' DtAfastFin is the end of that same leave, replaced by the month-end date while the leave
        ' is still open. It is therefore non-null whenever a qualifying leave exists, which is why
        ' the code below uses it as the presence test.
        glbSQL += "        (SELECT TOP 1 "
        glbSQL += "                COALESCE(HA.DtFimAfastamento, " & dtCorrente & ") "
        glbSQL += "           FROM " & nmFisico & ".dbo.HistoricoAfastamento HA "
        glbSQL += "          INNER JOIN " & nmFisico & ".dbo.TCSPTipoSituacaoAUDESP TSAA ON TSAA.CdGP = HA.CdMotivoAfastamento "
        glbSQL += "                                                                     AND TSAA.TP_SITUACAO = 1 "
        glbSQL += "          WHERE HA.CdMatricula = F.cdMatricula "
        glbSQL += "            AND HA.SqContrato = F.SqContrato "
        glbSQL += "            AND " & dtCorrente & " BETWEEN HA.DtInicioAfastamento AND COALESCE(HA.DtFimAfastamento,'12/31/2999') "
        glbSQL += "          ORDER BY HA.DtInicioAfastamento DESC) DtAfastFin, "
        ' TipoAfas is the CdTCE of the same leave motive. It is compared later with the
        ' work-accident member of enuTipoSituacaoAUDESP.
        glbSQL += "        (SELECT TOP 1 "
        glbSQL += "                TSAA.CdTCE "
        glbSQL += "           FROM " & nmFisico & ".dbo.HistoricoAfastamento HA "
        glbSQL += "          INNER JOIN " & nmFisico & ".dbo.TCSPTipoSituacaoAUDESP TSAA ON TSAA.CdGP = HA.CdMotivoAfastamento "
        glbSQL += "                                                                     AND TSAA.TP_SITUACAO = 1 "
        glbSQL += "          WHERE HA.CdMatricula = F.cdMatricula "
        glbSQL += "            AND HA.SqContrato = F.SqContrato "
        glbSQL += "            AND " & dtCorrente & " BETWEEN HA.DtInicioAfastamento AND COALESCE(HA.DtFimAfastamento,'12/31/2999') "
        glbSQL += "          ORDER BY HA.DtInicioAfastamento DESC) TipoAfas, "
        ' DtCedFim is the end date of the latest cession that contains the month end. It is NULL
        ' both when there is no such cession and when the cession has no end date, so only
        ' cessions with a recorded end reach the cession branch.
        glbSQL += "        (SELECT TOP 1 "
        glbSQL += "                HC.dtFim "
        glbSQL += "           FROM " & nmFisico & ".dbo.HistoricoCedencia HC "
        glbSQL += "          WHERE HC.cdMatricula = F.cdMatricula "
        glbSQL += "            AND HC.SqContrato = F.SqContrato"
        glbSQL += "            AND " & dtCorrente & " BETWEEN HC.dtInicio AND COALESCE(HC.dtFim,'12/31/2999')"
        glbSQL += "          ORDER BY HC.dtInicio DESC) DtCedFim,"
        ' inCedido uses a looser overlap test than DtCedFim. It accepts any cession started by the
        ' month end and not finished before the month start, so it can come from a different
        ' cession than the one behind DtCedFim.
        glbSQL += "        (SELECT TOP 1"
        glbSQL += "                HC.inCedido"
        glbSQL += "           FROM " & nmFisico & ".dbo.HistoricoCedencia HC"
        glbSQL += "          WHERE HC.cdMatricula = F.cdMatricula"
        glbSQL += "            AND HC.SqContrato = F.SqContrato"
        glbSQL += "            AND (HC.dtInicio <= " & dtCorrente & " AND COALESCE(HC.dtFim,'12/31/2999') >= " & dataCorrente & ")"
        glbSQL += "          ORDER BY HC.dtInicio DESC) inCedido "
        ' The inner join to FichaFinanceiraHeader requires dtCompetencia = dataCorrente and
        ' tpregistro 0. A contract without that header row returns no row at all.
        glbSQL += "   FROM " & nmFisico & ".dbo.Funcionario F "
        glbSQL += "  INNER JOIN " & nmFisico & ".dbo.Pessoa P ON P.cdPessoa = F.cdPessoa"
        glbSQL += "  INNER JOIN " & nmFisico & ".dbo.FichaFinanceiraHeader FFH ON FFH.cdMatricula = F.cdMatricula"
        glbSQL += "                                                           AND FFH.sqContrato = F.SqContrato"
        ' LEFT JOIN, so a dismissal motive with no TP_SITUACAO 2 mapping still returns the
        ' contract, with cdDeslig NULL.
        glbSQL += "   LEFT JOIN " & nmFisico & ".dbo.TCSPTipoSituacaoAUDESP TSAR ON TSAR.CdGP = F.CdDesligamento"
        glbSQL += "                                                             AND TSAR.TP_SITUACAO = 2"
        ' Matricula and contract come from numeric parameters, so they enter the text as numbers
        ' without quotes.
        glbSQL += String.Format("  WHERE F.cdMatricula = {0}", parCdMatricula)
        glbSQL += String.Format("    AND F.SqContrato = {0}", parSqContrato)
        glbSQL += "    AND FFH.dtCompetencia = " & dataCorrente
        glbSQL += "    AND FFH.tpregistro = 0"

        ' Runs on glbDatabaseEmpresaODBC. Every table name already carries the company's database
        ' prefix, so the connection's default database does not decide where the data comes from.
        rst.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False)

        ' A leave counts only when DtAfastFin is present and one of two tests passes: the motive
        ' is the work-accident type, or the day-difference test on DtAfastIni against the month
        ' end succeeds. A leave that fails both is ignored, and the contract falls through to the
        ' cession or working branch.
        If rst.FieldByName("DtAfastFin").AsString <> "" Then
            TemAfastamento = IIf(rst.FieldByName("TipoAfas").AsInteger = enuTipoSituacaoAUDESP.AfastamentoAcidenteDeTrabalho _
               Or ((rst.FieldByName("DtAfastIni").AsDate - dtAfastamento).Days > 14), True, False)
        End If

        ' Priority order: death (8), then retirement (2), then rescission, then qualifying leave,
        ' then cession, with 1 as the fallback. A contract with both a death date and a rescission
        ' is reported only as 8.
        If rst.FieldByName("DtObito").AsString <> "" Then
            cdSituacao = 8
        ElseIf rst.FieldByName("DtApos").AsString <> "" And rst.FieldByName("inSituacaoFuncional").AsInteger = enuSituacaoFuncional.Aposentado Then
            cdSituacao = 2
        ElseIf rst.FieldByName("DtRescisao").AsString <> "" And String.Format("{0:YYYYMM}", parDtInicio) >= String.Format("{0:YYYYMM}", rst.FieldByName("DtRescisao").AsString) Then
            If rst.FieldByName("DtApos").AsString <> "" And rst.FieldByName("inSituacaoFuncional").AsInteger = enuSituacaoFuncional.Rescindido Then
                cdSituacao = 5
            Else
                cdSituacao = rst.FieldByName("cdDeslig").AsInteger
            End If
        ElseIf TemAfastamento Then
            cdSituacao = IIf(rst.FieldByName("TipoAfas").AsInteger = enuTipoSituacaoAUDESP.AfastamentoAcidenteDeTrabalho, _
                    enuSituacao.AfastamentoSemVencimentosRGPS_AcidenteTrabalho, _
                    enuSituacao.AfastamentoSemVencimentosRGPS_EmpregadoCedido)
        ElseIf rst.FieldByName("DtCedFim").AsString <> "" Then
            If rst.FieldByName("DtCedFim").AsDate = dtAfastamento Then
                cdSituacao = 9 'Cedido
            Else
                cdSituacao = IIf(rst.FieldByName("inCedido").AsInteger = 0, 4, 3) ' 3 - Redistribuido Cedido , 4 - Redistribuído Cessão
            End If
        Else
            ' Default when no earlier branch matched.
            cdSituacao = 1 'Trabalhando'
        End If

        ' The Integer is returned through the enuSituacao return type, so codes such as 8 or 9
        ' come back as enum values with those numbers.
        Return cdSituacao
    End Function

    ''' <summary>
    ''' Builds one statement with payment data per contract for the month, for every company in the
    ''' group. The template is formatted twice. The first String.Format fills month, year, dates and
    ''' organograma, and turns each doubled {{0}} and {{1}} into {0} and {1}. The loop then fills
    ''' those with the company code and the database prefix. A literal brace added to the template
    ''' would need four braces to survive both passes.
    ''' </summary>
    Public Function BuscarSQLPagamentoFolhaAgentePublico(parExercicio As Short, parMes As Short, parCdOrganograma As Short, parNivel As Short, parTamanhoMascara As String) As String
        Dim sSQL As String
        Dim sSQLEmp As String = ""
        Dim cdEmpresa As Integer
        Dim nmFisico As String

        ' First day of the reference month. New Date throws ArgumentOutOfRangeException when
        ' parMes is outside 1 to 12, before any SQL is built.
        Dim dtCorrente As Date = New Date(parExercicio, parMes, 1)
        ' Quoted ISO literal of that first day, reused for every competence comparison in the
        ' template.
        Dim dtCorrenteString As String = String.Format("'{0:yyyy-MM-dd}'", dtCorrente)
        Dim dtFimMesString As String = String.Format("'{0:yyyy-MM-dd}'", dtCorrente.AddMonths(1).AddDays(-1))

        ' Argument mapping: {0}/{1} are the month and year of the net-value subquery. {2}/{3} are
        ' the payment month and year, and {4}/{5} the concession month and year, of the vacation
        ' subquery. {6} to {13} are the first-day literal, {14} the organograma and {15}/{16} the
        ' month and year of the closing filter. That filter keeps a contract only when its SUM for
        ' verba 1013 is not NULL, meaning at least one row matched. Contracts admitted on or after
        ' the first day are excluded.
        sSQL = String.Format(" SELECT {{0}} AS cdEmpresa,
        F.inSituacaoFuncional,
        F.CdMatricula,
        F.SqContrato,
        F.InPagamentoLiquido,
        P.NrCPF,
        CAR.cdCargo,
        CAR.tpCargo,
        FFH2.nrBancoCC,
        FFH2.nrAgenciaCC,
        FFH2.nrContaCC,
        FFH2.dgContaCC,
        (SELECT SUM(FF.VlMensal) 
           FROM {{1}}FICHAFINANCEIRA FF
          WHERE FF.cdMatricula = F.cdMatricula
            AND FF.SqContrato = F.SqContrato
            AND MONTH(FF.dtcompetencia) = {0}
            AND YEAR(FF.dtcompetencia) = {1}
            AND FF.tpCalculo IN (1, 5, 6, 9)
            AND FF.sqHabilitacao > 0
            AND FF.cdVerba NOT IN (1999, 2901)
            AND FF.cdVerba = 1013) VlrLiquido,
        (SELECT SUM(FF1.vlMensal)
           FROM {{1}}FichaFinanceira FF1
          INNER JOIN {{1}}PeriodoConcessao PC ON PC.CdMatricula = FF1.cdMatricula
                                                             AND PC.SqContrato = FF1.sqContrato
                                                             AND PC.SqHabilitacaoFicha = FF1.sqHabilitacao
          WHERE FF1.cdMatricula = F.cdMatricula
            AND FF1.sqcontrato = F.sqContrato
            AND MONTH(FF1.dtPagamento) = {2}
            AND YEAR(FF1.dtPagamento) = {3}
            AND FF1.cdVerba = 1013
            AND FF1.cdVerba NOT IN (1999, 2901)
            AND FF1.tpCalculo = 3
            AND MONTH(PC.DtInicioConcessao) = {4}
            AND YEAR(PC.DtInicioConcessao) = {5}
            AND PC.inTipoConcessao = 'N'
            AND ((inFeriasProporcional = 0
            AND   inMediaproporcional = 0
            AND   inPagarComoAdto = 0
            AND   InPagtoFolha = 'N'
            AND   FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA = 0)
             OR ((inFeriasProporcional = -1
             OR   inMediaproporcional = -1)
            AND   inPagarComoAdto = 0
            AND   InPagtoFolha = 'N'
            AND   FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA = 0))) AS vlMensalFerias, 
          (
              SELECT TOP 1 cdVerbaDestino AS vl1381
              FROM {{1}}FICHAFINANCEIRA FF
                  INNER JOIN {{1}}VINCULOEMPREGATICIOVERBA VEV ON (VEV.cdVerbaOrigem = 1381)
              WHERE FF.dtCompetencia = {6}
                    AND tpCalculo = 9
                    AND FF.cdMatricula = F.cdMatricula
                    AND FF.sqContrato = F.SqContrato
                AND FF.cdVerba = VEV.cdVerbaDestino
                AND FF.cdVerba NOT IN (1999, 2901)
          ) AS cdVerbaDestino1381,
          (
              SELECT TOP 1 vlMensal AS vl1381
              FROM {{1}}FICHAFINANCEIRA FF
                  INNER JOIN {{1}}VINCULOEMPREGATICIOVERBA VEV ON (VEV.cdVerbaOrigem = 1381)
              WHERE FF.dtCompetencia = {7}
                    AND tpCalculo = 9
                    AND FF.cdMatricula = F.cdMatricula
                    AND FF.sqContrato = F.SqContrato
                    AND FF.cdVerba NOT IN (1999, 2901)
                    AND FF.cdVerba = VEV.cdVerbaDestino
          ) AS vl1381,

        (SELECT coalesce(sum(vlmensal),0) as valor
         FROM   {{1}}FICHAFINANCEIRA FF
              WHERE  FF.dtCompetencia = {8}
              AND tpCalculo = 9
              AND FF.cdMatricula = F.cdMatricula
              AND FF.sqContrato = F.SqContrato
              and ff.cdverba IN (SELECT cdVerbaDestino
              From {{1}}VINCULOEMPREGATICIOVERBA
              WHERE  cdVerbaOrigem IN (1091, 1339)) ) AS vlVerbaLiqFerias_Desconto,

        (SELECT coalesce(sum(vlmensal),0) as valor
              FROM  {{1}}FICHAFINANCEIRA FF
              WHERE  FF.dtCompetencia = {9}
              AND tpCalculo = 9
              AND FF.cdMatricula = F.cdMatricula
              AND FF.sqContrato = F.SqContrato
              and ff.cdverba = (SELECT TOP 1 cdVerbaDestino
              From {{1}}VINCULOEMPREGATICIOVERBA
              WHERE  cdVerbaOrigem = 1151) )   AS vlVerbaLiqDecimo_Desconto

   FROM {{1}}Funcionario F
  INNER JOIN {{1}}Pessoa P ON F.CdPessoa = P.CdPessoa
  INNER JOIN {{1}}FichaFinanceiraHeader FFH ON FFH.cdMatricula = F.cdMatricula
                                                           AND FFH.sqContrato = F.sqContrato
                                                           AND FFH.dtCompetencia = {10}
                                                           AND FFH.tpRegistro =
                                                                   (SELECT MAX(tpRegistro)
                                                                      FROM {{1}}FichaFinanceiraHeader FFH
                                                                     WHERE FFH.cdMatricula = F.cdMatricula
                                                                       AND FFH.sqContrato = F.sqContrato
                                                                       AND FFH.dtCompetencia = {11})
  INNER JOIN {{1}}Lotacao L ON L.CdLocal = FFH.cdLocalTrabalho
  INNER JOIN {{1}}Cargo CAR ON CAR.CdCargo = FFH.CdCargo
  INNER JOIN {{1}}FichaFinanceiraHeader FFH2 ON FFH2.cdMatricula = FFH.cdMatricula
                                                            AND FFH2.sqContrato = FFH.sqContrato
                                                            AND FFH2.dtCompetencia = FFH.dtCompetencia
                                                            AND FFH2.tpRegistro = 0
  WHERE COALESCE(F.dtRescisao, '12/31/2999') >= {12}
    AND F.dtAdmissao < {13}
    AND L.cdOrganograma = {14}
    AND (SELECT SUM(FF.VlMensal) 
           FROM {{1}}FichaFinanceira FF
          WHERE FF.cdMatricula = F.cdMatricula
            AND FF.SqContrato = F.SqContrato
            AND MONTH(FF.dtcompetencia) = {15}
            AND YEAR(FF.dtcompetencia) = {16}
            AND FF.tpCalculo IN (1, 3, 6, 9)
            AND FF.sqHabilitacao > 0
            AND FF.cdVerba NOT IN (1999, 2901)
            AND FF.cdVerba = 1013) IS NOT NULL", _
                          parMes, parExercicio, _
                          parMes, parExercicio, _
                          parMes, parExercicio, _
                          dtCorrenteString, dtCorrenteString, dtCorrenteString, dtCorrenteString, _
                          dtCorrenteString, dtCorrenteString, dtCorrenteString, dtCorrenteString, _
                          parCdOrganograma, _
                          parMes, parExercicio)

        ' Second formatting pass, once per company. For company 12 whose nmFisicoDB is ABC, {0}
        ' becomes 12 in the cdEmpresa column and {1} becomes ABC.dbo., so FichaFinanceira is read
        ' as ABC.dbo.FICHAFINANCEIRA.
        empresas.MoveFirst()
        While Not empresas.EOF
            cdEmpresa = empresas.Fields("CD_EMPRESA").AsInteger
            ' The prefix is built with the trailing .dbo. already attached, because the template
            ' writes {1} directly before each table name.
            nmFisico = String.Format("{0}.dbo.", BuscarNmFisicoEmpresa(cdEmpresa))
            sSQLEmp += String.Format(sSQL, cdEmpresa, nmFisico)
            empresas.MoveNext()
            ' The separator is added only when another company follows, so the text never ends
            ' with a dangling UNION. UNION removes identical rows, but the cdEmpresa column keeps
            ' rows of different companies distinct.
            If Not empresas.EOF Then
                sSQLEmp += " UNION "
            End If
        End While
        ' Positional ORDER BY applies to the whole UNION: 2, 3 and 4 are inSituacaoFuncional,
        ' CdMatricula and SqContrato.
        sSQLEmp = String.Format("{0} ORDER BY 2, 3, 4", sSQLEmp)

        Return sSQLEmp
    End Function

    ''' <summary>
    ''' Returns one contract's value for a month: the sum of the chosen verbas for the given
    ''' calculation types and habilitation, minus reversed entries, reduced to two decimals.
    ''' partpCalculo and parVerbas are placed verbatim inside IN (...), so they must be
    ''' comma-separated number lists such as 1,5 and 1013. The result is 0 when the query fails or
    ''' returns no row.
    ''' </summary>
    Public Function BuscaValorFolha(parcdEmpresa As Integer,
                                    parCdMatricula As Integer,
                                    parSqContrato As Short,
                                    parExercicio As Short,
                                    parMes As Short,
                                    partpCalculo As String,
                                    parVerbas As String,
                                    parsqHabilitacao As Short) As Double
        Dim nmFisico As String
        Dim sSQL As String
        ' The outer SELECT over the derived table subtracts the deductions in SQL, so only the
        ' final Valor column is read back.
        sSQL = " SELECT (Valor - VlDeducoes) as Valor from ( "
        nmFisico = BuscarNmFisicoEmpresa(parcdEmpresa)
        Dim rst As New clsContainer
        ' Date text built as day 01 of the given month and year, then passed through Format6.
        ' Below it is written month-first between # delimiters. For parMes 3 and parExercicio 2024
        ' the source text is 01/3/2024.
        Dim DtPagamento As String = VB6Methods.Format6("01/" & parMes & "/" & parExercicio, "dd/mm/yyyy", 0, 0)
        Dim Valor As Double = 0
        ''Coluna Valor Bruto:
        sSQL += "  SELECT COALESCE(SUM(FF.VlMensal), 0) Valor , "
        sSQL += "            ("
        ' When the verba list is exactly the text 1013, the deduction column is the constant 0.
        ' Any other list, including one that contains 1013 among other codes, gets the deduction
        ' subquery.
        If parVerbas = "1013" Then
            sSQL += "         0"
        Else
            ' Deductions are proventos and category V entries flagged inRetificacao D, plus
            ' discount entries flagged C. The subquery filters only by contract, month and
            ' calculation types, so it sums such entries of every verba and every habilitation
            ' above zero, not just parVerbas and parsqHabilitacao.
            sSQL += "            SELECT"
            sSQL += "              COALESCE(Sum (FF2.VlMensal),0) AS vlDeducoes "
            sSQL += "              FROM   " & nmFisico & ".dbo.FICHAFINANCEIRA FF2"
            sSQL += "                     INNER JOIN " & nmFisico & ".dbo.Verba VB"
            sSQL += "                             ON ( FF2.cdVerba = vb.cdverba )"
            sSQL += "              WHERE  FF2.dtCompetencia = #" & VB6Methods.Format6(DtPagamento, "mm/dd/yyyy", 0, 0) & "#"
            sSQL += "                     AND tpCalculo IN (" & partpCalculo & ") "
            sSQL += "              AND FF2.sqHabilitacao > 0"
            sSQL += "                     AND FF2.cdMatricula = " & parCdMatricula
            sSQL += "                     AND FF2.sqContrato = " & parSqContrato
            sSQL += "                  and ((vb.TpCategoria in ('P', 'V')  AND FF2.inRetificacao = 'D') "
            sSQL += "                        or (vb.TpCategoria = 'D'  AND FF2.inRetificacao = 'C' ))  "
        End If
        sSQL += "                 )  as VlDeducoes  "
        ' Main sum: entries of parVerbas for the contract, month and calculation types, at exactly
        ' parsqHabilitacao.
        sSQL += "  FROM " & nmFisico & ".dbo.FichaFinanceira FF"
        sSQL += "      INNER JOIN " & nmFisico & ".dbo.VERBA V "
        sSQL += "              ON (FF.CdVerba = V.CdVerba) "
        sSQL += " WHERE FF.cdMatricula = " & parCdMatricula
        sSQL += "   AND FF.sqContrato = " & parSqContrato
        sSQL += "   AND FF.tpCalculo IN (" & partpCalculo & ")"
        ' Together with the sqHabilitacao > 0 test below, a parsqHabilitacao of zero or less
        ' matches no entry. The aggregate still returns one row, so Valor is then 0 minus the
        ' deductions.
        sSQL += "   AND FF.SqHabilitacao = " & parsqHabilitacao
        sSQL += "   AND FF.dtCompetencia = #" & VB6Methods.Format6(DtPagamento, "mm/dd/yyyy", 0, 0) & "#"
        sSQL += "   AND FF.sqHabilitacao > 0 "
        sSQL += "   AND FF.cdVerba IN (" & parVerbas & ")"
        sSQL += " ) as teste"
        ' LoadFromSQL's Boolean result guards the read; when it is False, Valor stays 0.
        If rst.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False) Then
            If Not rst.EOF Then
                ' Only the first row is read, and this query shape returns a single row.
                ' TruncaDecimal reduces the value to two decimal places.
                Valor = TruncaDecimal(rst.FieldByName("Valor").AsCurrency, 2)
            End If
            rst = Nothing
        End If
        Return Valor

    End Function


    ''' <summary>
    ''' Builds the supplementary payroll statement for every company in the group. Per company it
    ''' emits the rescission-complement block (tpCalculo 10), the vacation-complement block
    ''' (tpCalculo 2), or both joined by UNION when partpCalculoComplementar is 0. Both blocks list
    ''' the same columns in the same order, as UNION requires. Both drop habilitations already
    ''' recorded as sent in TCE_BAIXA_LOGICA_SUPLEMENTAR. A parnrSequenciaFolhaComplementar above
    ''' zero narrows the result to one habilitation sequence.
    ''' </summary>
    Public Function BuscarSQLFolhaSuplementarAgentePublico(parExercicio As Short, parMes As Short, parCdOrganograma As Short, parNivel As Short, parTamanhoMascara As String, Optional partpCalculoComplementar As Short = 0, Optional parnrSequenciaFolhaComplementar As Short = 0) As String
        Dim sSQL As String = ""
        Dim cdEmpresa As Integer
        Dim nmFisico As String = ""

        ' First day of the month as text. Every competence test in both blocks compares against it
        ' in month-first form.
        Dim DtPagamento = VB6Methods.Format6("01/" & parMes & "/" & parExercicio, "dd/mm/yyyy", 0, 0)

        empresas.MoveFirst()
        While Not empresas.EOF
            cdEmpresa = empresas.Fields("CD_EMPRESA").AsInteger
            nmFisico = BuscarNmFisicoEmpresa(cdEmpresa)

            ' Rescission-complement block, emitted for ComplementarRescisao or for 0, which means
            ' both blocks.
            If partpCalculoComplementar = enuTipoCalculo.ComplementarRescisao Or partpCalculoComplementar = 0 Then
                sSQL += " SELECT FF.sqHabilitacao, "
                sSQL += "        F.inSituacaoFuncional,"
                sSQL += "        FF.CdMatricula,"
                sSQL += "        FF.SqContrato,"
                sSQL += "        FF.cdVerba,"
                sSQL += "        FF.tpCalculo,"
                sSQL += "        FF.dtPagamento,"
                sSQL += "        F.OBS_Aposentadoria,"
                sSQL += "        FFH2.nrBancoCC,"
                sSQL += "        FFH2.nrAgenciaCC,"
                sSQL += "        FFH2.nrContaCC,"
                sSQL += "        FFH2.dgContaCC,"
                sSQL += "        F.inPagamentoLiquido,"
                sSQL += "        P.dtNascimento,"
                sSQL += "        TCA.NR_PROCESSO_TETO,"
                sSQL += "        TCA.IN_AUTORIZA_ACIMA_TETO,"
                ' Constant 0 here only to keep the column list aligned with the vacation block,
                ' where Vl1245 is a real lookup.
                sSQL += "        0 AS Vl1245,"
                ' Signed sum: a provento or category V entry flagged D counts negative, and so
                ' does a discount flagged C; everything else counts as stored. Example: a provento
                ' row of 100 flagged D contributes -100, while the same row flagged C contributes
                ' 100.
                sSQL += "        SUM("
                sSQL += "             FF.VlMensal * "
                sSQL += "             CASE WHEN "
                sSQL += "                    ((V.TpCategoria = 'D' AND FF.inRetificacao = 'C') OR (V.TpCategoria IN ('P', 'V') AND FF.inRetificacao = 'D'))  THEN "
                sSQL += "                    -1"
                sSQL += "                  ELSE"
                sSQL += "                     1"
                sSQL += "             END) VlMensal,"
                sSQL += "        FF.VlIntegral,"
                sSQL += "        TVV.CODIGO_TCE,"
                sSQL += "        P.NrCPF,"
                sSQL += "        p.nmPessoa,"
                sSQL += "        V.TpCategoria,"
                sSQL += "        LotAudesp.cdfuncaogoverno funcaoGoverno,"
                sSQL += "        FFH.cdCargo,"
                sSQL += "        CAR.TpCargo,"
                sSQL += "        TQP.Codigo AS QualificacaoPensionista,"
                sSQL += "        TCV.CODIGO_TCE,"
                ' Company code written as a constant column, so rows from different databases can
                ' be told apart after UNION.
                sSQL += "        " & cdEmpresa & "as cdEmpresa,"
                ' CargoPolitico is 1 when the cargo appears in TCSPAgentesPoliticosCargos and 2
                ' otherwise. The scalar subquery may match at most one row per cargo.
                sSQL += "        CASE"
                sSQL += "           WHEN (SELECT TAP.cdCargo"
                sSQL += "                   FROM " & nmFisico & ".dbo.TCSPAgentesPoliticosCargos TAP"
                sSQL += "                  WHERE CAR.cdCargo = TAP.cdCargo) IS NULL"
                sSQL += "             THEN 2"
                sSQL += "           ELSE 1"
                sSQL += "        END As CargoPolitico,"
                ' RegimeJuridico maps tpRegimeContrato 'C' to 1 and 'E' to 2. Any other value, or
                ' no vínculo row, gives NULL.
                sSQL += "        CASE (SELECT tpRegimeContrato"
                sSQL += "                FROM " & nmFisico & ".dbo.VinculoEmpregaticio"
                sSQL += "               WHERE CdVinculoEmpregaticio = F.CdVinculoEmpregaticio)"
                sSQL += "           WHEN 'C'"
                sSQL += "             THEN 1"
                sSQL += "           WHEN 'E'"
                sSQL += "             THEN 2"
                sSQL += "        END As RegimeJuridico, "
                sSQL += "        FF.vlComplemento, "
                sSQL += "        FF.vlAuxiliar, "
                sSQL += "        COALESCE(TVV.verbaComplementar,0)  as VerbaComplementar "
                sSQL += "   FROM " & nmFisico & ".dbo.Funcionario F"
                sSQL += "  INNER JOIN " & nmFisico & ".dbo.Pessoa P ON F.CdPessoa = P.CdPessoa"
                sSQL += "  INNER JOIN " & nmFisico & ".dbo.FICHAFINANCEIRA FF ON F.cdMatricula = FF.cdMatricula"
                sSQL += "                                                    AND F.SqContrato = FF.SqContrato"
                ' The inner joins to HABILITACAOCALCULO and DATAPAGAMENTO keep only entries whose
                ' habilitation exists and has a payment-date record. They also let the WHERE
                ' clause test inTransitaFolhaComp on the habilitation.
                sSQL += "  INNER JOIN " & nmFisico & ".dbo.HABILITACAOCALCULO HC ON HC.dtCompetencia = FF.dtCompetencia"
                sSQL += "                                                       AND HC.tpCalculo = FF.tpCalculo"
                sSQL += "                                                       AND HC.sqHabilitacao = FF.sqHabilitacao"
                sSQL += "  INNER JOIN " & nmFisico & ".dbo.DATAPAGAMENTO DP ON DP.dtCompetencia = HC.dtCompetencia"
                sSQL += "                                                  AND DP.tpCalculo = HC.tpCalculo"
                sSQL += "                                                  AND DP.sqHabilitacao = HC.sqHabilitacao"
                sSQL += "  INNER JOIN " & nmFisico & ".dbo.VERBA V ON FF.CdVerba = V.CdVerba"
                ' FFH is the header with the highest tpRegistro for the month and supplies cargo
                ' and workplace. FFH2 is the tpRegistro 0 header and supplies the bank account
                ' fields. Both header rows must exist for the contract to appear.
                sSQL += "  INNER JOIN " & nmFisico & ".dbo.FichaFinanceiraHeader FFH ON FFH.cdMatricula = F.cdMatricula"
                sSQL += "                                                           AND FFH.sqContrato = F.sqContrato"
                sSQL += "                                                           AND FFH.dtCompetencia = #" & VB6Methods.Format6(DtPagamento, "mm/dd/yyyy", 0, 0) & "#"
                sSQL += "                                                           AND FFH.tpRegistro = (SELECT MAX(tpRegistro) "
                sSQL += "                                                                                   FROM " & nmFisico & ".dbo.FichaFinanceiraHeader FFH "
                sSQL += "                                                                                  WHERE FFH.cdMatricula = F.cdMatricula"
                sSQL += "                                                                                    AND FFH.sqContrato = F.sqContrato"
                sSQL += "                                                                                    AND FFH.dtCompetencia = #" & VB6Methods.Format6(DtPagamento, "mm/dd/yyyy", 0, 0) & "#)"
                sSQL += "  INNER JOIN " & nmFisico & ".dbo.LOTACAO L ON FFH.CdLocalTrabalho = L.cdLocal"
                sSQL += "  INNER JOIN " & nmFisico & ".dbo.CARGO CAR ON FFH.CdCargo = CAR.CdCargo"
                sSQL += "  INNER JOIN " & nmFisico & ".dbo.FichaFinanceiraHeader FFH2 ON FFH2.cdMatricula = FFH.cdMatricula"
                sSQL += "                                                            AND FFH2.sqContrato = FFH.sqContrato"
                sSQL += "                                                            AND FFH2.dtCompetencia = FFH.dtCompetencia"
                sSQL += "                                                            AND FFH2.tpRegistro = 0"
                sSQL += "   LEFT JOIN " & nmFisico & ".dbo.TCSP_VERBAS_VINCULO TVV ON TVV.ID_VERBA = V.CdVerba"
                sSQL += "   LEFT JOIN " & nmFisico & ".dbo.TCSPManutencaoCadastralAudesp TCA ON FF.CdMatricula = TCA.CdMatricula"
                sSQL += "                                                                   AND FF.SqContrato = TCA.SqContrato"
                ' Government-function lookup by prefix: the first parTamanhoMascara characters of
                ' the lotação code, at level parNivel. With a mask length of 4 and cdLotacao
                ' 01020304, the key is 0102. The length text is placed in the SQL as given.
                sSQL += "   LEFT JOIN " & nmFisico & ".dbo.TCSPLotacaoFuncaoGovernoAUDESP LotAudesp ON LotAudesp.cdLotacao = Substring(L.cdLotacao, 1, " & parTamanhoMascara & ") "
                sSQL += "                                                                          AND LotAudesp.nrnivel = " & parNivel
                sSQL += "                                                                          AND LotAudesp.cdOrganograma = " & parCdOrganograma
                sSQL += "   LEFT JOIN " & nmFisico & ".dbo.TCSP_QUALIF_PENSIONISTA_FUNC TQPF ON F.cdMatricula = TQPF.CD_MATRICULA"
                sSQL += "                                                                   AND F.SqContrato = TQPF.SQ_CONTRATO"
                sSQL += "   LEFT JOIN " & nmFisico & ".dbo.TCSP_QUALIFICACAO_PENSIONISTA TQP ON(TQP.ID = TQPF.ID_TCSP_QUALIF_PENS_FUNC)"
                sSQL += "   LEFT JOIN " & nmFisico & ".dbo.TCSP_VERBAS_VINCULO TCV ON V.cdVerba = TCV.ID_VERBA"
                ' Active-in-month window: rescission on or after the first day, with no rescission
                ' counting as 2999-12-31, and admission before the first day of the next month.
                sSQL += "  WHERE COALESCE(F.dtRescisao, '12/31/2999') >= #" & VB6Methods.Format6(DtPagamento, "MM/DD/YYYY", 0, 0) & "# "
                sSQL += "    AND F.dtAdmissao < #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, DtPagamento), "MM/DD/YYYY", 0, 0) & "# "
                sSQL += "    AND L.cdOrganograma = " & parCdOrganograma
                sSQL += "    AND FF.tpCalculo = 10 "
                sSQL += "    AND FF.sqHabilitacao > 0"
                sSQL += "    AND V.TpCategoria <> 'F'"
                sSQL += "    AND V.CdVerba NOT IN (1999, 2901)"
                sSQL += "    AND HC.dtCompetencia = #" & VB6Methods.Format6(DtPagamento, "MM/DD/YYYY", 0, 0) & "# "
                sSQL += "    AND FF.dtCompetencia = #" & VB6Methods.Format6(DtPagamento, "MM/DD/YYYY", 0, 0) & "# "
                sSQL += "    AND HC.tpCalculo = 10 "
                ' Only habilitations with inTransitaFolhaComp = 0 are reported.
                sSQL += "    AND HC.inTransitaFolhaComp = 0"
                ' Excludes habilitations already sent. A sq_habilitacao recorded for this
                ' competence, layout 10 and the same calculation type with IN_ENVIADO = -1 is left
                ' out, so running the report again lists only pending habilitations.
                sSQL += "     and hc.sqhabilitacao not in ("
                sSQL += "              SELECT TBLS.sq_habilitacao"
                sSQL += "              FROM " & nmFisico & ".dbo.TCE_BAIXA_LOGICA TBL"
                sSQL += "              INNER JOIN " & nmFisico & ".dbo.TCE_BAIXA_LOGICA_SUPLEMENTAR TBLS ON (TBLS.FK_BAIXA_LOGICA = TBL.ID)"
                sSQL += "              WHERE tbl.dt_competencia =  #" & VB6Methods.Format6(DtPagamento, "MM/DD/YYYY", 0, 0) & "# "
                sSQL += "              AND fk_tipo_layout = 10"
                sSQL += "              AND tp_Calculo = HC.TPCALCULO"
                sSQL += "              and TBLS.IN_ENVIADO = -1"
                sSQL += "     )"
                ' Optional restriction to a single habilitation sequence; 0 keeps all sequences.
                If parnrSequenciaFolhaComplementar > 0 Then
                    sSQL += "     and hc.sqhabilitacao = " & parnrSequenciaFolhaComplementar
                End If

                ' The GROUP BY repeats every non-aggregated output column plus FF.VlMensal. SUM
                ' therefore merges only entries that agree on all of them, including the stored
                ' value.
                sSQL += " GROUP BY"
                sSQL += "     FF.sqHabilitacao, "
                sSQL += "     F.cdMatricula,"
                sSQL += "     F.SqContrato,"
                sSQL += "     FF.dtCompetencia,"
                sSQL += "     F.inSituacaoFuncional,"
                sSQL += "     FF.CdMatricula,"
                sSQL += "     FF.SqContrato,"
                sSQL += "     FF.cdVerba,"
                sSQL += "     FF.tpCalculo,"
                sSQL += "     FF.dtPagamento,"
                sSQL += "     F.OBS_Aposentadoria,"
                sSQL += "     FFH2.nrBancoCC,"
                sSQL += "     FFH2.nrAgenciaCC,"
                sSQL += "     FFH2.nrContaCC,"
                sSQL += "     FFH2.dgContaCC,"
                sSQL += "     F.inPagamentoLiquido,"
                sSQL += "     P.dtNascimento,"
                sSQL += "     TCA.NR_PROCESSO_TETO,"
                sSQL += "     TCA.IN_AUTORIZA_ACIMA_TETO,"
                sSQL += "     FF.VlIntegral,"
                sSQL += "     TVV.CODIGO_TCE,"
                sSQL += "     P.NrCPF,"
                sSQL += "     p.nmPessoa,"
                sSQL += "     V.TpCategoria,"
                sSQL += "     LotAudesp.cdfuncaogoverno,"
                sSQL += "     FFH.cdCargo,"
                sSQL += "     CAR.TpCargo,"
                sSQL += "     TQP.Codigo,"
                sSQL += "     TCV.CODIGO_TCE,"
                sSQL += "     FF.VlMensal,"
                sSQL += "     FF.VlIntegral,"
                sSQL += "     TVV.CODIGO_TCE,"
                sSQL += "     P.NrCPF,"
                sSQL += "     p.nmPessoa,"
                sSQL += "     V.TpCategoria,"
                sSQL += "     LotAudesp.cdfuncaogoverno,"
                sSQL += "     FFH.cdCargo,"
                sSQL += "     CAR.TpCargo,"
                sSQL += "     TQP.Codigo,"
                sSQL += "     TCV.CODIGO_TCE,"
                sSQL += "     CAR.cdCargo,"
                sSQL += "     F.CdVinculoEmpregaticio,"
                sSQL += "     FF.vlComplemento,"
                sSQL += "     FF.vlAuxiliar,TVV.verbaComplementar"

            End If

            ' The separator between blocks is needed only when both blocks are emitted for the
            ' same company.
            If partpCalculoComplementar = 0 Then
                sSQL += "  UNION "
            End If

            ' Vacation-complement block, emitted for FeriasComplementar or for 0. Unlike the first
            ' block, it has no admission or rescission window and no habilitation-table joins.
            If partpCalculoComplementar = enuTipoCalculo.FeriasComplementar Or partpCalculoComplementar = 0 Then
                sSQL += " SELECT FF.sqHabilitacao, "
                sSQL += "        F.inSituacaoFuncional,"
                sSQL += "        FF.CdMatricula,"
                sSQL += "        FF.SqContrato,"
                sSQL += "        FF.cdVerba,"
                sSQL += "        FF.tpCalculo,"
                sSQL += "        FF.dtPagamento,"
                sSQL += "        F.OBS_Aposentadoria,"
                sSQL += "        FFH2.nrBancoCC,"
                sSQL += "        FFH2.nrAgenciaCC,"
                sSQL += "        FFH2.nrContaCC,"
                sSQL += "        FFH2.dgContaCC,"
                sSQL += "        F.inPagamentoLiquido,"
                sSQL += "        P.dtNascimento,"
                sSQL += "        TCA.NR_PROCESSO_TETO,"
                sSQL += "        TCA.IN_AUTORIZA_ACIMA_TETO,"
                ' Vl1245 is the tpCalculo 2 value of verba 1245 for the same contract and
                ' competence, or 0 when absent. Verba 1245 itself is excluded from the rows below,
                ' so it only appears as this column. The inner subquery may return at most one
                ' row.
                sSQL += "        (SELECT COALESCE((SELECT vlMensal"
                sSQL += "                            FROM " & nmFisico & ".dbo.FICHAFINANCEIRA FFR"
                sSQL += "                           WHERE FFR.cdMatricula = F.cdMatricula"
                sSQL += "                             AND FFR.sqContrato = F.SqContrato"
                sSQL += "                             AND FFR.dtCompetencia = FF.dtCompetencia"
                sSQL += "                             AND FFR.tpCalculo = 2"
                sSQL += "                             AND FFR.cdVerba = 1245), 0)) AS Vl1245,"
                sSQL += "        SUM("
                sSQL += "             FF.VlMensal * "
                sSQL += "             CASE WHEN "
                sSQL += "                    ((V.TpCategoria = 'D' AND FF.inRetificacao = 'C') OR (V.TpCategoria IN ('P', 'V') AND FF.inRetificacao = 'D'))  THEN "
                sSQL += "                    -1"
                sSQL += "                  ELSE"
                sSQL += "                     1"
                sSQL += "             END) VlMensal,"
                sSQL += "        FF.VlIntegral,"
                sSQL += "        TVV.CODIGO_TCE,"
                sSQL += "        P.NrCPF,"
                sSQL += "        p.nmPessoa,"
                sSQL += "        V.TpCategoria,"
                sSQL += "        LotAudesp.cdfuncaogoverno funcaoGoverno,"
                sSQL += "        FFH.cdCargo,"
                sSQL += "        CAR.TpCargo,"
                sSQL += "        TQP.Codigo AS QualificacaoPensionista,"
                sSQL += "        TCV.CODIGO_TCE,"
                sSQL += "        " & cdEmpresa & "as cdEmpresa,"
                sSQL += "        CASE"
                sSQL += "           WHEN (SELECT TAP.cdCargo"
                sSQL += "                   FROM " & nmFisico & ".dbo.TCSPAgentesPoliticosCargos TAP"
                sSQL += "                  WHERE CAR.cdCargo = TAP.cdCargo) IS NULL"
                sSQL += "             THEN 2"
                sSQL += "           ELSE 1"
                sSQL += "        END As CargoPolitico,"
                sSQL += "        CASE (SELECT tpRegimeContrato"
                sSQL += "                FROM " & nmFisico & ".dbo.VinculoEmpregaticio"
                sSQL += "               WHERE CdVinculoEmpregaticio = F.CdVinculoEmpregaticio)"
                sSQL += "          WHEN 'C'"
                sSQL += "            THEN 1"
                sSQL += "          WHEN 'E'"
                sSQL += "            THEN 2"
                sSQL += "        END As RegimeJuridico,"
                sSQL += "        FF.vlComplemento,"
                sSQL += "        FF.vlAuxiliar,COALESCE(TVV.VerbaComplementar,0)  as VerbaComplementar "
                sSQL += "       FROM " & nmFisico & ".dbo.Funcionario F"
                sSQL += "      INNER JOIN " & nmFisico & ".dbo.Pessoa P ON F.CdPessoa = P.CdPessoa"
                sSQL += "      INNER JOIN " & nmFisico & ".dbo.FICHAFINANCEIRA FF ON F.cdMatricula = FF.cdMatricula"
                sSQL += "                                                        AND F.SqContrato = FF.SqContrato"
                sSQL += "      INNER JOIN " & nmFisico & ".dbo.VERBA V ON FF.CdVerba = V.CdVerba"
                sSQL += "      INNER JOIN " & nmFisico & ".dbo.FichaFinanceiraHeader FFH ON FFH.cdMatricula = F.cdMatricula"
                sSQL += "                                                               AND FFH.sqContrato = F.sqContrato"
                sSQL += "                                                               AND FFH.dtCompetencia = #" & VB6Methods.Format6(DtPagamento, "mm/dd/yyyy", 0, 0) & "#"
                sSQL += "                                                               AND FFH.tpRegistro = (SELECT MAX(tpRegistro) "
                sSQL += "                                                                                       FROM " & nmFisico & ".dbo.FichaFinanceiraHeader FFH "
                sSQL += "                                                                                      WHERE FFH.cdMatricula = F.cdMatricula"
                sSQL += "                                                                                        AND FFH.sqContrato = F.sqContrato"
                sSQL += "                                                                                        AND FFH.dtCompetencia = #" & VB6Methods.Format6(DtPagamento, "mm/dd/yyyy", 0, 0) & "#)"
                sSQL += "    INNER JOIN " & nmFisico & ".dbo.LOTACAO L ON L.cdLocal = FFH.CdLocalTrabalho"
                sSQL += "    INNER JOIN " & nmFisico & ".dbo.CARGO CAR ON FFH.CdCargo = CAR.CdCargo"
                sSQL += "    INNER JOIN " & nmFisico & ".dbo.FichaFinanceiraHeader FFH2 ON FFH2.cdMatricula = FFH.cdMatricula"
                sSQL += "                                                              AND FFH2.sqContrato = FFH.sqContrato"
                sSQL += "                                                              AND FFH2.dtCompetencia = FFH.dtCompetencia"
                sSQL += "                                                              AND FFH2.tpRegistro = 0"
                sSQL += "    LEFT JOIN " & nmFisico & ".dbo.TCSP_VERBAS_VINCULO TVV ON TVV.ID_VERBA = V.CdVerba"
                sSQL += "    LEFT JOIN " & nmFisico & ".dbo.TCSPManutencaoCadastralAudesp TCA ON FF.CdMatricula = TCA.CdMatricula"
                sSQL += "                                                                    AND FF.SqContrato = TCA.SqContrato"
                sSQL += "    LEFT JOIN " & nmFisico & ".dbo.TCSPLotacaoFuncaoGovernoAUDESP LotAudesp ON (LotAudesp.cdLotacao = Substring(L.cdLotacao, 1, " & parTamanhoMascara & ") "
                sSQL += "                                                                           AND LotAudesp.nrnivel = " & parNivel
                sSQL += "                                                                           AND LotAudesp.cdOrganograma = " & parCdOrganograma & ")"
                sSQL += "    LEFT JOIN " & nmFisico & ".dbo.TCSP_QUALIF_PENSIONISTA_FUNC TQPF ON F.cdMatricula = TQPF.CD_MATRICULA"
                sSQL += "                                                                    AND F.SqContrato = TQPF.SQ_CONTRATO"
                sSQL += "    LEFT JOIN " & nmFisico & ".dbo.TCSP_QUALIFICACAO_PENSIONISTA TQP ON TQP.ID = TQPF.ID_TCSP_QUALIF_PENS_FUNC"
                sSQL += "    LEFT JOIN " & nmFisico & ".dbo.TCSP_VERBAS_VINCULO TCV ON V.cdVerba = TCV.ID_VERBA"
                sSQL += "   WHERE "
                sSQL += "     L.cdOrganograma = " & parCdOrganograma
                sSQL += "     AND FF.tpCalculo = 2"
                ' The habilitation filter is completed by the branch below. It tests equality with
                ' the requested sequence only for FeriasComplementar with a sequence above 0. In
                ' every other case, including mode 0 with a sequence, any habilitation above 0 is
                ' kept.
                sSQL += "     AND FF.sqHabilitacao  "
                If partpCalculoComplementar = enuTipoCalculo.FeriasComplementar And parnrSequenciaFolhaComplementar > 0 Then
                    sSQL += "  =   " & parnrSequenciaFolhaComplementar
                Else
                    sSQL += " > 0  "
                End If
                sSQL += "     AND V.TpCategoria <> 'F'"
                sSQL += "     AND V.cdVerba <> 1245"
                sSQL += "     AND V.CdVerba NOT IN (1999, 2901)"
                sSQL += "     AND FF.dtCompetencia = #" & VB6Methods.Format6(DtPagamento, "mm/dd/yyyy", 0, 0) & "#"
                ' Same exclusion of already-sent habilitations as in the first block, keyed on the
                ' entry's own calculation type.
                sSQL += "     and FF.sqhabilitacao not in ("
                sSQL += "              SELECT TBLS.sq_habilitacao"
                sSQL += "              FROM " & nmFisico & ".dbo.TCE_BAIXA_LOGICA TBL"
                sSQL += "              INNER JOIN " & nmFisico & ".dbo.TCE_BAIXA_LOGICA_SUPLEMENTAR TBLS ON (TBLS.FK_BAIXA_LOGICA = TBL.ID)"
                sSQL += "              WHERE tbl.dt_competencia =  #" & VB6Methods.Format6(DtPagamento, "MM/DD/YYYY", 0, 0) & "# "
                sSQL += "              AND fk_tipo_layout = 10"
                sSQL += "              AND tp_Calculo = FF.TPCALCULO "
                sSQL += "              and TBLS.IN_ENVIADO = -1"
                sSQL += "     )"
                sSQL += " GROUP BY"
                sSQL += "     FF.sqHabilitacao, "
                sSQL += "     F.cdMatricula,"
                sSQL += "     F.SqContrato,"
                sSQL += "     FF.dtCompetencia,"
                sSQL += "     F.inSituacaoFuncional,"
                sSQL += "     FF.CdMatricula,"
                sSQL += "     FF.SqContrato,"
                sSQL += "     FF.cdVerba,"
                sSQL += "     FF.tpCalculo,"
                sSQL += "     FF.dtPagamento,"
                sSQL += "     F.OBS_Aposentadoria,"
                sSQL += "     FFH2.nrBancoCC,"
                sSQL += "     FFH2.nrAgenciaCC,"
                sSQL += "     FFH2.nrContaCC,"
                sSQL += "     FFH2.dgContaCC,"
                sSQL += "     F.inPagamentoLiquido,"
                sSQL += "     P.dtNascimento,"
                sSQL += "     TCA.NR_PROCESSO_TETO,"
                sSQL += "     TCA.IN_AUTORIZA_ACIMA_TETO,"
                sSQL += "     FF.VlIntegral,"
                sSQL += "     TVV.CODIGO_TCE,"
                sSQL += "     P.NrCPF,"
                sSQL += "     p.nmPessoa,"
                sSQL += "     V.TpCategoria,"
                sSQL += "     LotAudesp.cdfuncaogoverno,"
                sSQL += "     FFH.cdCargo,"
                sSQL += "     CAR.TpCargo,"
                sSQL += "     TQP.Codigo,"
                sSQL += "     TCV.CODIGO_TCE,"
                sSQL += "     FF.VlMensal,"
                sSQL += "     FF.VlIntegral,"
                sSQL += "     TVV.CODIGO_TCE,"
                sSQL += "     P.NrCPF,"
                sSQL += "     p.nmPessoa,"
                sSQL += "     V.TpCategoria,"
                sSQL += "     LotAudesp.cdfuncaogoverno,"
                sSQL += "     FFH.cdCargo,"
                sSQL += "     CAR.TpCargo,"
                sSQL += "     TQP.Codigo,"
                sSQL += "     TCV.CODIGO_TCE,"
                sSQL += "     CAR.cdCargo,"
                sSQL += "     F.CdVinculoEmpregaticio,"
                sSQL += "     FF.vlComplemento,"
                sSQL += "     FF.vlAuxiliar,TVV.VerbaComplementar"

            End If
            ' Companies are separated by UNION only when another company follows.
            empresas.MoveNext()
            If Not empresas.EOF Then
                sSQL += " UNION "
            End If


        End While
        ' Positional order: 7 dtPagamento, 2 inSituacaoFuncional, then CPF, 3 matricula, 4
        ' contract, 1 habilitation and 5 verba.
        sSQL += " ORDER BY 7, 2, P.NrCPF, 3, 4, 1, 5"

        Return sSQL
    End Function


    ''' <summary>
    ''' Builds the monthly payroll statement for every company in the group: one grouped row per
    ''' contract, habilitation, verba and calculation type. Side columns carry vacation and
    ''' thirteenth-salary values, verba 1245 and verba 1381 destinations. Like
    ''' BuscarSQLPagamentoFolhaAgentePublico it is formatted twice; the loop fills {0} with the
    ''' company code and {1} with the database prefix. Destination verbas come from
    ''' VINCULOEMPREGATICIOVERBA, where TOP 1 with ORDER BY cdVinculoEmpregaticio DESC prefers the
    ''' contract's own vínculo row over the generic 0 row when the vínculo code is positive.
    ''' </summary>
    Public Function BuscarSQLFolhaAgentePublico(parExercicio As Short, parMes As Short, parCdOrganograma As Short, parNivel As Short, parTamanhoMascara As String) As String
        ' The calculation-type filter in the template is computed per entry. The first slot is 9
        ' when a positive tpCalculo 9 entry of verba 1136 exists that month, else 5. The second
        ' slot is 9 when the same holds for verba 1138, else 6. The third slot is 1 when a
        ' positive tpCalculo 1 entry of verba 1013 exists and verba 1245 has no positive tpCalculo
        ' 1 value, else 9. Example: a contract with normal pay and no 1245 gets IN (5, 6, 1).
        Dim sSQL As String
        Dim cdEmpresa As Integer
        Dim nmFisico As String = ""

        ' For February 2024 the first and last days are 2024-02-01 and 2024-02-29. The last day
        ' bounds the vacation payment window and the admission test.
        Dim dtCorrente As Date = New Date(parExercicio, parMes, 1)
        ' The first-day literal also feeds both verba 1245 columns. Vl1245Decimo reads tpCalculo 5
        ' or 6. vl1245 returns 0 when the month has tpCalculo 9 entries but no tpCalculo 1
        ' entries; otherwise it returns the tpCalculo 1 value of 1245. The two UNION branches
        ' cannot both match, and UNION collapses repeated values.
        Dim dtCorrenteString As String = String.Format("'{0:yyyy-MM-dd}'", dtCorrente)
        Dim dtFimMesString As String = String.Format("'{0:yyyy-MM-dd}'", dtCorrente.AddMonths(1).AddDays(-1))

        ' Placeholders: {0}/{1} are the first and last day for vacation payments and {2}/{3} the
        ' concession month and year. {4} to {14} are the first day, {15} the mask length, {16} the
        ' level and {17} the organograma. {18}/{19} are the first day for the entry competence and
        ' the rescission test, {20} the last day for admission, {21} the organograma and {22} the
        ' first day for the verba 1245 check. Unlike the payment statement, admission up to the
        ' month's last day is accepted.
        sSQL = String.Format("SELECT FF.sqHabilitacao, 
        F.inSituacaoFuncional,
        FF.CdMatricula,
        FF.SqContrato,
        FF.cdVerba,
        F.OBS_Aposentadoria,
        P.dtNascimento,
        TCA.NR_PROCESSO_TETO,
        TCA.IN_AUTORIZA_ACIMA_TETO,

        (SELECT TOP 1 cdVerbaDestino
           FROM {{1}}VINCULOEMPREGATICIOVERBA
          WHERE cdVerbaOrigem = 1091
            And (cdVinculoEmpregaticio = F.cdVinculoEmpregaticio Or cdVinculoEmpregaticio = 0) 
          order by cdVinculoEmpregaticio desc) AS cdVerbaLiqFerias,

        COALESCE((SELECT TOP 1 CASE WHEN FF.cdVerba = cdVerbaDestino THEN 'S' ELSE 'N' END 
                  FROM {{1}}VINCULOEMPREGATICIOVERBA 
                  WHERE cdVerbaOrigem In (1091, 1339) 
                    And (cdVinculoEmpregaticio = F.cdVinculoEmpregaticio Or cdVinculoEmpregaticio = 0) 
                    And cdVerbaDestino = FF.cdVerba 
                  order by cdVinculoEmpregaticio desc), 'N') AS MesmaVerbaDestinoLiqFerias, 

        COALESCE((SELECT SUM(FF1.vlMensal)
        FROM {{1}}FichaFinanceira FF1
                   INNER JOIN {{1}}PeriodoConcessao PC ON PC.CdMatricula = FF1.cdMatricula
                                                                      AND PC.SqContrato = FF1.sqContrato
                                                                      AND PC.SqHabilitacaoFicha = FF1.sqHabilitacao
                   WHERE FF1.cdMatricula = F.cdMatricula
                     AND FF1.sqcontrato = F.sqContrato
                     AND FF1.dtPagamento between {0} AND {1}
                     AND FF1.cdVerba = 1013
                     AND FF1.cdVerba NOT IN (1999, 2901)
                     AND FF1.tpCalculo = 3
                     AND MONTH(PC.DtInicioConcessao) = {2}
                     AND YEAR(PC.DtInicioConcessao) = {3}
                     AND PC.inTipoConcessao = 'N'
                     AND ((inFeriasProporcional = 0
                     AND   inMediaproporcional = 0
                     AND   inPagarComoAdto = 0
                     AND   InPagtoFolha = 'N'
                     AND   FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA = 0)
                      OR ((inFeriasProporcional = -1
                      OR   inMediaproporcional = -1)
                     AND   inPagarComoAdto = 0
                     AND   InPagtoFolha = 'N'
                     AND   FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA = 0))),0) AS vlMensalFerias,

        (SELECT coalesce(sum(vlmensal),0) as valor
         FROM   {{1}}FICHAFINANCEIRA FF
              WHERE  FF.dtCompetencia = {4}
              AND tpCalculo = 9
              AND FF.cdMatricula = F.cdMatricula
              AND FF.sqContrato = F.SqContrato
              and ff.cdverba IN (SELECT cdVerbaDestino
              From {{1}}VINCULOEMPREGATICIOVERBA
              WHERE  cdVerbaOrigem IN (1091, 1339)
                AND (cdVinculoEmpregaticio = F.cdVinculoEmpregaticio or cdVinculoEmpregaticio = 0)
              ) )     AS vlVerbaLiqFerias_Desconto,

        (SELECT TOP 1 cdVerbaDestino
              FROM {{1}}VINCULOEMPREGATICIOVERBA
              WHERE cdVerbaOrigem = 1151
                AND (cdVinculoEmpregaticio = F.cdVinculoEmpregaticio or cdVinculoEmpregaticio = 0)
              order by cdVinculoEmpregaticio desc) AS cdVerbaLiqDecimo,

        (SELECT coalesce(sum(vlmensal),0) as valor
              FROM  {{1}}FICHAFINANCEIRA FF
              WHERE  FF.dtCompetencia = {5}
              AND tpCalculo = 9
              AND FF.cdMatricula = F.cdMatricula
              AND FF.sqContrato = F.SqContrato
              and ff.cdverba = (SELECT TOP 1 cdVerbaDestino
              From {{1}}VINCULOEMPREGATICIOVERBA
              WHERE  cdVerbaOrigem = 1151 
                AND (cdVinculoEmpregaticio = F.cdVinculoEmpregaticio or cdVinculoEmpregaticio = 0)
              order by cdVinculoEmpregaticio desc) )   AS vlVerbaLiqDecimo_Desconto,

        Coalesce((SELECT vlmensal
              FROM  {{1}}FICHAFINANCEIRA FF
              WHERE  FF.dtCompetencia = {6}
              AND tpCalculo in(5,6)
              AND FF.cdMatricula = F.cdMatricula
              AND FF.sqContrato = F.SqContrato
              and ff.cdverba = 1245),0)  AS Vl1245Decimo,


        (SELECT 1
              FROM {{1}}FICHAFINANCEIRA FF
              WHERE FF.dtCompetencia = {7}
              AND tpCalculo = 1
              AND FF.cdMatricula = F.cdMatricula
              AND FF.sqContrato = F.SqContrato
              and ff.cdverba = 1134) AS Tem1134,
        (SELECT 1
              FROM {{1}}FICHAFINANCEIRA FF
              WHERE  FF.dtCompetencia = {8}
              AND tpCalculo = 1
              AND FF.cdMatricula = F.cdMatricula
              AND FF.sqContrato = F.SqContrato
              and ff.cdverba = 1136) AS Tem1136,

        (SELECT 0 AS vl1245
           FROM {{1}}FICHAFINANCEIRA FF
          WHERE FF.dtCompetencia = {9}
            AND FF.tpCalculo = 9
            AND FF.cdMatricula = F.cdMatricula
            AND FF.sqContrato = F.SqContrato
            AND NOT EXISTS (SELECT FFS.cdMatricula
                              FROM {{1}}FICHAFINANCEIRA FFS
                             WHERE FFS.cdMatricula = F.cdMatricula
                               AND FFS.sqContrato = F.SqContrato
                               AND FFS.dtCompetencia = FF.dtCompetencia
                               AND FFS.tpCalculo = 1)
          UNION
         SELECT COALESCE((SELECT vlMensal
                            FROM {{1}}FICHAFINANCEIRA FFR
                           WHERE FFR.cdMatricula = F.cdMatricula
                             AND FFR.sqContrato = F.SqContrato
                             AND FFR.dtCompetencia = FF.dtCompetencia
                             AND FFR.tpCalculo = 1
                             AND FFR.cdVerba = 1245), 0) AS Vl1245

           FROM {{1}}FICHAFINANCEIRA FF
          WHERE FF.dtCompetencia = {10}
            AND FF.cdMatricula = F.cdMatricula
            AND FF.sqContrato = F.SqContrato
            AND FF.tpCalculo = 1
            AND FF.sqHabilitacao > 0
            AND FF.cdVerba NOT IN (1999, 2901)
            AND FF.cdVerba <> 1245) AS vl1245,
          (
              SELECT TOP 1 cdVerbaDestino AS vl1381
              FROM {{1}}FICHAFINANCEIRA FF
                  INNER JOIN {{1}}VINCULOEMPREGATICIOVERBA VEV ON (VEV.cdVerbaOrigem = 1381)
              WHERE FF.dtCompetencia = {11}
                    AND tpCalculo = 9
                    AND FF.cdMatricula = F.cdMatricula
                    AND FF.sqContrato = F.SqContrato
                    AND (VEV.cdVinculoEmpregaticio = F.cdVinculoEmpregaticio or VEV.cdVinculoEmpregaticio = 0)
                    AND FF.cdVerba = VEV.cdVerbaDestino
                    AND FF.cdVerba NOT IN (1999, 2901)
              order by cdVinculoEmpregaticio desc
          ) AS cdVerbaDestino1381,
          (
              SELECT TOP 1 vlMensal AS vl1381
              FROM {{1}}FICHAFINANCEIRA FF
                  INNER JOIN {{1}}VINCULOEMPREGATICIOVERBA VEV ON (VEV.cdVerbaOrigem = 1381)
              WHERE FF.dtCompetencia = {12}
                    AND tpCalculo = 9
                    AND FF.cdMatricula = F.cdMatricula
                    AND FF.sqContrato = F.SqContrato
                    AND FF.cdVerba NOT IN (1999, 2901)
                    AND FF.cdVerba = VEV.cdVerbaDestino
                    AND (VEV.cdVinculoEmpregaticio = F.cdVinculoEmpregaticio or VEV.cdVinculoEmpregaticio = 0)
              order by cdVinculoEmpregaticio desc
          ) AS vl1381,
          SUM(
             FF.VlMensal * 
             CASE WHEN 
                    ((V.TpCategoria = 'D' AND FF.inRetificacao = 'C') OR (V.TpCategoria IN ('P', 'V') AND FF.inRetificacao = 'D'))  THEN 
                    -1
                  ELSE
                     1
             END) VlMensal,
        TVV.CODIGO_TCE,
        P.NrCPF,
        p.nmPessoa,
        V.TpCategoria,
        LotAudesp.cdfuncaogoverno funcaoGoverno,
        FFH.cdCargo,
        CAR.TpCargo,
        TQP.Codigo AS QualificacaoPensionista,
        FF.tpCalculo, 
        TCV.CODIGO_TCE,
        {{0}} as cdEmpresa,
 
        CASE WHEN (SELECT DISTINCT TAP.cdCargo
                     FROM {{1}}TCSPAgentesPoliticosCargos TAP
                    WHERE FFH.cdCargo = TAP.cdCargo) IS NULL
           THEN 2
           ELSE 1
        END As CargoPolitico,
        CASE (SELECT tpRegimeContrato
                FROM {{1}}VinculoEmpregaticio
               WHERE CdVinculoEmpregaticio = F.CdVinculoEmpregaticio)
           WHEN 'C'
             THEN 1
           WHEN 'E'
             THEN 2
        END As RegimeJuridico, 
        FF.vlComplemento, 
        FF.vlAuxiliar,  
        COALESCE(TVV.VerbaComplementar,0) as VerbaComplementar,  
        FF.QtMensal

   FROM {{1}}Funcionario F
  INNER JOIN {{1}}Pessoa P ON F.CdPessoa = P.CdPessoa
  INNER JOIN {{1}}FICHAFINANCEIRA FF ON F.cdMatricula = FF.cdMatricula
                                                    AND F.SqContrato = FF.SqContrato
  INNER JOIN {{1}}VERBA V ON FF.CdVerba = V.CdVerba
  INNER JOIN {{1}}FichaFinanceiraHeader FFH ON FFH.cdMatricula = F.cdMatricula
                                                           AND FFH.sqContrato = F.sqContrato
                                                           AND FFH.dtCompetencia = {13}
                                                           AND FFH.tpRegistro = (SELECT MAX(tpRegistro) 
                                                                                   FROM {{1}}FichaFinanceiraHeader FFH
                                                                                  WHERE FFH.cdMatricula = F.cdMatricula
                                                                                    AND FFH.sqContrato = F.sqContrato
                                                                                    AND FFH.dtCompetencia = {14})
  INNER JOIN {{1}}CARGO CAR ON CAR.CdCargo = FFH.CdCargo
  INNER JOIN {{1}}LOTACAO L ON L.CdLocal = FFH.cdLocalTrabalho
   LEFT JOIN {{1}}TCSP_VERBAS_VINCULO TVV ON TVV.ID_VERBA = V.CdVerba
   LEFT JOIN {{1}}TCSPLotacaoFuncaoGovernoAUDESP LotAudesp ON LotAudesp.cdLotacao = Substring(L.cdLotacao, 1,  {15}) 
                                                                          AND LotAudesp.nrnivel = {16}
                                                                          AND LotAudesp.cdOrganograma = {17}
   LEFT JOIN {{1}}TCSP_QUALIF_PENSIONISTA_FUNC TQPF ON F.cdMatricula = TQPF.CD_MATRICULA
                                                                   AND F.SqContrato = TQPF.SQ_CONTRATO
   LEFT JOIN {{1}}TCSP_QUALIFICACAO_PENSIONISTA TQP ON TQP.ID = TQPF.ID_TCSP_QUALIF_PENS_FUNC
   LEFT JOIN {{1}}TCSP_VERBAS_VINCULO TCV ON V.cdVerba = TCV.ID_VERBA
   LEFT JOIN {{1}}TCSPManutencaoCadastralAudesp TCA ON FF.CdMatricula = TCA.CdMatricula
                                                                   AND FF.SqContrato = TCA.SqContrato

  WHERE FF.dtCompetencia = {18}
    AND FF.sqHabilitacao > 0
    AND COALESCE(F.dtRescisao, '12/31/2999') >= {19}
    AND F.dtAdmissao <= {20}
    AND L.cdOrganograma = {21}
    AND FF.tpCalculo In (
                        Coalesce((Select TOP 1 9 from {{1}}FichaFinanceira FFD
                         Where FFD.cdMatricula = FF.cdMatricula
                           And FFD.sqContrato = FF.sqContrato
                           And FFD.dtCompetencia = FF.dtCompetencia
                           And FFD.tpCalculo = 9
                           And FFD.sqHabilitacao > 0
                           And FFD.cdVerba = 1136
                           And FFD.vlMensal > 0),5),

                        Coalesce((Select TOP 1 9 from {{1}}FichaFinanceira FFD
                         Where FFD.cdMatricula = FF.cdMatricula
                           And FFD.sqContrato = FF.sqContrato
                           And FFD.dtCompetencia = FF.dtCompetencia
                           And FFD.tpCalculo = 9
                           And FFD.sqHabilitacao > 0
                           And FFD.cdVerba = 1138
                           And FFD.vlMensal > 0),6),

                        Coalesce((Select TOP 1 Case When FFR.vlMensal > 0 Then NULL Else 1 End from {{1}}FichaFinanceira FFD 
                                  LEFT JOIN {{1}}FichaFinanceira FFR On FFR.cdMatricula = F.cdMatricula
                                                           And FFR.sqContrato = F.sqContrato
                                                           And FFR.dtCompetencia = {22}
                                                           And FFR.tpCalculo = 1
                                                           And FFR.sqHabilitacao > 0
                                                           And FFR.cdVerba = 1245

                         Where FFD.cdMatricula = FF.cdMatricula
                           And FFD.sqContrato = FF.sqContrato
                           And FFD.dtCompetencia = FF.dtCompetencia
                           And FFD.tpCalculo = 1
                           And FFD.sqHabilitacao > 0
                           And FFD.cdVerba = 1013
                           And FFD.vlMensal > 0),9)
)

    And V.TpCategoria <> 'F'
    AND V.CdVerba NOT IN (1999, 2901, 1245)

 AND V.CdVerba NOT IN (
        SELECT TOP 1 cdVerbaDestino
        From {{1}}VINCULOEMPREGATICIOVERBA
        Where cdverbaOrigem = 1151
          AND (cdVinculoEmpregaticio = F.cdVinculoEmpregaticio or cdVinculoEmpregaticio = 0)
        order by cdVinculoEmpregaticio desc)
  GROUP BY 
        FF.sqHabilitacao, 
        F.cdMatricula, 
        F.SqContrato,
        F.inSituacaoFuncional,
        F.CdVinculoEmpregaticio,
        FF.CdMatricula,
        FF.SqContrato,
        FF.cdVerba,
        F.OBS_Aposentadoria,
        P.dtNascimento,
        TCA.NR_PROCESSO_TETO,
        TCA.IN_AUTORIZA_ACIMA_TETO,
        FF.tpCalculo,
        TVV.CODIGO_TCE,
        P.NrCPF,
        p.nmPessoa,
        V.TpCategoria,
        LotAudesp.cdfuncaogoverno,
        FFH.cdCargo,
        CAR.TpCargo,
        TQP.Codigo,
        TCV.CODIGO_TCE,
        FF.vlComplemento, 
        FF.vlAuxiliar,TVV.VerbaComplementar, FF.QtMensal",
                          dtCorrenteString, dtFimMesString, parMes, parExercicio,
                          dtCorrenteString, dtCorrenteString, dtCorrenteString,
                          dtCorrenteString, dtCorrenteString, dtCorrenteString,
                          dtCorrenteString, dtCorrenteString, dtCorrenteString,
                          dtCorrenteString, dtCorrenteString, parTamanhoMascara, parNivel, parCdOrganograma,
                          dtCorrenteString, dtCorrenteString, dtFimMesString,
                          parCdOrganograma, dtCorrenteString)

        ' Rewinds the shared company cursor before the loop. The capacity on the next line is read
        ' from empresas.Count and is only an initial size hint for the builder.
        empresas.MoveFirst()
        Dim sbSQL As New System.Text.StringBuilder(16096 * empresas.Count)
        While Not empresas.EOF
            cdEmpresa = empresas.Fields("CD_EMPRESA").AsInteger
            nmFisico = String.Format("{0}.dbo.", BuscarNmFisicoEmpresa(cdEmpresa))
            ' AppendFormat performs the second pass: {0} becomes the company code and {1} a prefix
            ' such as ABC.dbo.
            sbSQL.AppendFormat(sSQL, cdEmpresa, nmFisico)
            empresas.MoveNext()
            If Not empresas.EOF Then
                ' Separator between companies, surrounded by line breaks so each company's SELECT
                ' starts on its own line.
                sbSQL.AppendLine(String.Concat(Environment.NewLine, " UNION ", Environment.NewLine))
            End If
        End While
        ' Sort order: 2 inSituacaoFuncional, then CPF, 3 matricula, 4 contract, 1 habilitation and
        ' 5 verba.
        sbSQL.AppendLine(" ORDER BY 2, P.NrCPF, 3, 4, 1, 5")

        Return sbSQL.ToString()
    End Function
    ''' <summary>
    ''' Loads every company's physical database name from GPview_eSocial_Empresa. It uses
    ''' glbDataBaseODBC, the same connection as the AGRUPAMENTO_EMPRESA lookups, rather than the
    ''' per-company data connection.
    ''' </summary>
    Private Function BuscarContainerNomeFisico() As clsContainer
        Dim container As New clsContainer
        Dim sSQL As String
        sSQL = "  SELECT nmFisicoDB,CdEmpresa FROM GPview_eSocial_Empresa "
        container.LoadFromSQL(sSQL, glbDataBaseODBC, 0, False)

        Return container
    End Function
    ''' <summary>
    ''' Builds the company list: one CD_EMPRESA row for each company grouped under empresaAtual with
    ''' the current grouping code, then empresaAtual itself. The current company is appended
    ''' unconditionally. An ungrouped company therefore yields a one-row list, and every per-company
    ''' loop runs at least once.
    ''' </summary>
    Private Function BuscarContainerEmpresas() As clsContainer
        Dim containerAgrupamento As New clsContainer
        Dim containerAgrupamentoEmpresas As New clsContainer
        ' This local glbSQL hides the shared variable of the same name. Building the list lazily
        ' from inside another method therefore does not overwrite that method's query text.
        Dim glbSQL As String
        glbSQL = " SELECT * FROM  AGRUPAMENTO_EMPRESA"
        glbSQL = glbSQL & " WHERE CD_EMPRESA_AGRUPADORA = " & empresaAtual
        glbSQL = glbSQL & "   AND CD_AGRUPAMENTO = '" & TIPO_FUCNIONALIDADE_EMP_AGRUPADA & "'"
        containerAgrupamento.LoadFromSQL(glbSQL, glbDataBaseODBC, 0, False)
        While Not containerAgrupamento.EOF
            ' Each source row becomes a new row in the result container whose only field is
            ' CD_EMPRESA, copied from CD_EMPRESA_AGRUPADA.
            containerAgrupamentoEmpresas.Insert()
            containerAgrupamentoEmpresas.Fields("CD_EMPRESA").AsInteger = containerAgrupamento.Fields("CD_EMPRESA_AGRUPADA").AsInteger
            containerAgrupamento.MoveNext()
        End While
        ' The current company is added after the grouped ones, which is why it is always the last
        ' row of the list.
        containerAgrupamentoEmpresas.Insert()
        containerAgrupamentoEmpresas.Fields("CD_EMPRESA").AsInteger = empresaAtual
        Return containerAgrupamentoEmpresas
    End Function
    ''' <summary>
    ''' True when the current company is registered as an agrupadora under the current grouping
    ''' code. The query runs again on every call; nothing is cached.
    ''' </summary>
    Function EhEmpresaAgrupadora() As Boolean
        Dim glbSQL As String
        Dim container As New clsContainer
        glbSQL = " SELECT ID FROM  AGRUPAMENTO_EMPRESA"
        glbSQL = glbSQL & " WHERE CD_EMPRESA_AGRUPADORA = " & empresaAtual
        glbSQL = glbSQL & "   AND  CD_AGRUPAMENTO = '" & TIPO_FUCNIONALIDADE_EMP_AGRUPADA & "'"
        container.LoadFromSQL(glbSQL, glbDataBaseODBC, 0, False)
        Return container.Count > 0
    End Function

    ''' <summary>
    ''' Returns the agrupadora of the current company from the first matching row, or 0 when the
    ''' company is not grouped. Unlike the other lookups it does not filter by CD_AGRUPAMENTO, so
    ''' groupings of any type count.
    ''' </summary>
    Public Function CodigoEmpresaAgrupadora() As Integer
        Dim container As New clsContainer
        Dim sSelect As String = String.Format("
SELECT 
    CD_EMPRESA_AGRUPADORA 
FROM AGRUPAMENTO_EMPRESA
WHERE CD_EMPRESA_AGRUPADA = {0}", empresaAtual)
        container.LoadFromSQL(sSelect, glbDataBaseODBC, 0, False)
        If container.Count > 0 Then
            Return container.Fields("CD_EMPRESA_AGRUPADORA").AsInteger
        End If
        Return 0
    End Function

    ''' <summary>
    ''' True when the given company code is registered as grouped under some agrupadora with the
    ''' current grouping code.
    ''' </summary>
    Public Function EhCdEmpresaAgrupada(parcdEmpresa As Short) As Boolean
        Dim glbSQL As String
        Dim container As New clsContainer
        glbSQL = " SELECT ID FROM  AGRUPAMENTO_EMPRESA"
        glbSQL = glbSQL & " WHERE CD_EMPRESA_AGRUPADA = " & parcdEmpresa
        glbSQL = glbSQL & "   AND  CD_AGRUPAMENTO = '" & TIPO_FUCNIONALIDADE_EMP_AGRUPADA & "'"
        container.LoadFromSQL(glbSQL, glbDataBaseODBC, 0, False)
        Return container.Count > 0
    End Function

    ''' <summary>
    ''' A company counts as single when the current company is not an agrupadora and parcdEmpresa is
    ''' not grouped. VB's And evaluates both sides, so both queries run on every call.
    ''' </summary>
    Public Function EhEmpresaUnica(parcdEmpresa As Short) As Boolean
        Return Not EhEmpresaAgrupadora() And Not EhCdEmpresaAgrupada(parcdEmpresa)
    End Function

    ''' <summary>
    ''' Same test as EhCdEmpresaAgrupada, applied to empresaAtual.
    ''' </summary>
    Public Function EhEmpresaAgrupada() As Boolean
        Dim glbSQL As String
        Dim container As New clsContainer
        glbSQL = " SELECT ID FROM  AGRUPAMENTO_EMPRESA"
        glbSQL = glbSQL & " WHERE CD_EMPRESA_AGRUPADA = " & empresaAtual
        glbSQL = glbSQL & "   AND  CD_AGRUPAMENTO = '" & TIPO_FUCNIONALIDADE_EMP_AGRUPADA & "'"
        container.LoadFromSQL(glbSQL, glbDataBaseODBC, 0, False)
        Return container.Count > 0
    End Function

    ''' <summary>
    ''' Positions the shared name map on the row whose CdEmpresa matches and returns its nmFisicoDB.
    ''' Callers place the result before .dbo. as a database prefix, so it must name a database
    ''' reachable from the data connection.
    ''' </summary>
    Public Function BuscarNmFisicoEmpresa(parcdEmpresa As Integer) As String
        NomeFisicoEmpresa.Locate("CdEmpresa", parcdEmpresa)
        Return NomeFisicoEmpresa.Fields("nmFisicoDB").AsString
    End Function
    ''' <summary>
    ''' Must run before any other method. It sets the company, drops both caches so they reload for
    ''' the new company, and sets the grouping code. EhEmpresaAgrupadora reads empresaAtual and the
    ''' grouping code, so both are set before it runs. The ato-legal container is created only when
    ''' the current company is an agrupadora.
    ''' </summary>
    Public Sub Inicializa(parEmrepsaAtual As Integer)

        empresaAtual = parEmrepsaAtual

        containerEmpresas = Nothing

        containerNmFisicoEmpresas = Nothing

        ' Grouping code used by every grouping lookup except CodigoEmpresaAgrupadora.
        TIPO_FUCNIONALIDADE_EMP_AGRUPADA = "TCE"
        If EhEmpresaAgrupadora() Then
            EmpresaAgrupadoraAtoLegal = New clsContainer
        Else
            EmpresaAgrupadoraAtoLegal = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Builds, for one contract of one company, a lotação history joined with events in the period.
    ''' Derived table W unions five event kinds: cessions (Tipo 2), leaves overlapping no closed
    ''' cession (3), death (4), rescission (5), and rescission without retirement or death (6). Each
    ''' W row is joined to the contract's tpregistro 0 header at parDtIni and to its cargo,
    ''' workplace and lotação in ParOrganograma. Every event branch requires inSituacaoFuncional 1.
    ''' </summary>
    Function BuscarSQLHistoricoLotacaoPublico(parcdEmpresa As Integer,
                                              parCdMatricula As String,
                                              parSqContrato As String,
                                              pardtCargaIni As String,
                                              parDtIni As String,
                                              PardtFim As String,
                                              ParOrganograma As Short,
                                              parNivel As Short,
                                              parTamanhoMascara As String) As String
        Dim sSQL As String
        Dim nmFisico As String = BuscarNmFisicoEmpresa(parcdEmpresa)


        ' The company code is a constant column. Date parameters are strings converted with
        ' Format6 and written month-first between # delimiters throughout.
        sSQL = " SELECT " & parcdEmpresa & " cdEmpresa, "
        sSQL += "        P.NrCPF , "
        sSQL += "        F.cdMatricula, "
        sSQL += "        F.sqContrato, "
        sSQL += "        F.DtAdmissao, "
        sSQL += "        F.DtRescisao, "
        sSQL += "        F.DtAposentadoria DtApos, "
        sSQL += "        F.cdTipoAposentadoria, "
        sSQL += "        LotAudesp.cdfuncaogoverno funcaoGoverno,"
        sSQL += "        Cargo.TpCargo,"
        sSQL += "        FFH.dtCompetencia, "
        sSQL += "        FFH.cdCargo, "
        sSQL += "        ImpTce.CodigoTce as cdCargoImpTce, "
        sSQL += "        FFH.cdLocalTrabalho, "
        ' dtCompetAlt is the latest earlier competence, with the same tpRegistro, whose cargo or
        ' workplace differed from the current header. It gives the last change point before the
        ' header at parDtIni, and is NULL when nothing changed.
        sSQL += "        (SELECT TOP 1 "
        sSQL += "                dtCompetencia "
        sSQL += "           FROM " & nmFisico & ".dbo.FichaFinanceiraHeader FFH1 "
        sSQL += "          WHERE FFH1.cdMatricula = FFH.cdMatricula "
        sSQL += "            AND FFH1.sqContrato = FFH.sqContrato "
        sSQL += "            AND FFH1.tpRegistro = FFH.tpRegistro "
        sSQL += "            AND (FFH1.cdCargo <> FFH.cdCargo "
        sSQL += "             OR  FFH1.cdLocalTrabalho <> FFH.cdLocalTrabalho) "
        sSQL += "            AND FFH1.dtCompetencia < FFH.dtCompetencia "
        sSQL += "          ORDER BY FFH1.dtCompetencia DESC) dtCompetAlt, "
        sSQL += "        W.DataIni, "
        sSQL += "        W.DataFim, "
        sSQL += "        W.Tipo, "
        sSQL += "        W.CdTCE, "
        sSQL += "        W.inCedido, "
        sSQL += "        W.cdEntidadeTCE, "
        sSQL += "        W.cdMunicipioTCE, "
        sSQL += "        COALESCE(TCSPTipoAposent.cdTCE, 0) cdTipoAposentTCSP"
        ' Start of W. Every branch returns the same nine columns, filling unused ones with null,
        ' so the UNION lines up.
        sSQL += "   FROM (SELECT F.cdMatricula,  "
        sSQL += "                F.sqContrato,  "
        sSQL += "                HC.dtInicio DataIni, "
        sSQL += "                HC.dtFim DataFim, "
        sSQL += "                2 Tipo, "
        sSQL += "                null CdTCE, "
        sSQL += "                HC.inCedido, "
        sSQL += "                TCHC.cdEntidade cdEntidadeTCE, "
        sSQL += "                TCHC.cdMunicipio cdMunicipioTCE "
        sSQL += "           FROM " & nmFisico & ".dbo.Funcionario F   "
        sSQL += "          INNER JOIN " & nmFisico & ".dbo.Pessoa P ON P.cdPessoa = F.cdPessoa "
        sSQL += "          INNER JOIN " & nmFisico & ".dbo.HistoricoCedencia HC ON HC.CdMatricula = F.cdMatricula "
        sSQL += "                                                              AND HC.SqContrato = F.SqContrato "
        ' The TCSPHistoricoCedenciaAUDESP detail is matched on contract and start date. The LEFT
        ' JOIN keeps cessions without a detail row, with null entity and municipality.
        sSQL += "           LEFT JOIN " & nmFisico & ".dbo.TCSPHistoricoCedenciaAUDESP TCHC ON (TCHC.cdMatricula = HC.cdMatricula "
        sSQL += "                                                                               AND TCHC.sqContrato = HC.sqContrato "
        sSQL += "                                                                               AND TCHC.dtInicio = HC.dtInicio) "
        sSQL += "          WHERE F.cdMatricula = " & parCdMatricula
        sSQL += "            AND F.SqContrato = " & parSqContrato
        sSQL += "            AND F.inSituacaoFuncional = 1 "
        ' Cession window: the cession starts by PardtFim and ends no earlier than the day before
        ' parDtIni. For a parDtIni of 1 March 2024 the lower bound is 29 February 2024, so a
        ' cession ending on the previous month's last day is still reported.
        sSQL += "            AND (HC.dtInicio <= #" & VB6Methods.Format6(PardtFim, "MM/DD/YYYY", 0, 0) & "# AND COALESCE(HC.dtFim,'12/31/2999') >= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, parDtIni), "MM/DD/YYYY", 0, 0) & "#) "
        sSQL += "          UNION "
        sSQL += "         SELECT F.cdMatricula,  "
        sSQL += "                F.sqContrato,  "
        sSQL += "                HA.DtInicioAfastamento DataIni, "
        sSQL += "                HA.DtFimAfastamento DataFim, "
        sSQL += "                3 Tipo, "
        sSQL += "                TSA.CdTCE, "
        sSQL += "                null inCedido, "
        sSQL += "                null cdEntidadeTCE, "
        sSQL += "                null cdMunicipioTCE "
        sSQL += "           FROM " & nmFisico & ".dbo.Funcionario F "
        ' Leaves are limited to motives mapped with TP_SITUACAO 1.
        sSQL += "          INNER JOIN " & nmFisico & ".dbo.HistoricoAfastamento HA ON (HA.CdMatricula = F.cdMatricula "
        sSQL += "                                                                      AND HA.SqContrato = F.SqContrato) "
        sSQL += "          INNER JOIN " & nmFisico & ".dbo.TCSPTipoSituacaoAUDESP TSA ON (TSA.CdGP = HA.CdMotivoAfastamento "
        sSQL += "                                                                         AND TSA.TP_SITUACAO = 1) "
        sSQL += "          WHERE F.cdMatricula = " & parCdMatricula
        sSQL += "            AND F.SqContrato = " & parSqContrato
        sSQL += "            AND F.inSituacaoFuncional = 1 "
        ' With a carga date, the lower bound is the day before parDtIni, as for cessions. Without
        ' one it is parDtIni itself, so a leave ending the day before parDtIni is reported only
        ' when pardtCargaIni is given.
        If pardtCargaIni <> "" Then
            sSQL += "          AND (((HA.DtInicioAfastamento <= #" & VB6Methods.Format6(PardtFim, "MM/DD/YYYY", 0, 0) & "# AND COALESCE(HA.DtFimAfastamento,'12/31/2999') >= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, parDtIni), "MM/DD/YYYY", 0, 0) & "#) "
            sSQL += "          AND (#" & VB6Methods.Format6(pardtCargaIni, "MM/DD/YYYY", 0, 0) & "# BETWEEN HA.DtInicioAfastamento AND COALESCE(HA.DtFimAfastamento,'12/31/2999')))"
            sSQL += "           OR (HA.DtInicioAfastamento <= #" & VB6Methods.Format6(PardtFim, "MM/DD/YYYY", 0, 0) & "# AND COALESCE(HA.DtFimAfastamento,'12/31/2999') >= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, parDtIni), "MM/DD/YYYY", 0, 0) & "#)) "
        Else
            sSQL += "          AND (HA.DtInicioAfastamento <= #" & VB6Methods.Format6(PardtFim, "MM/DD/YYYY", 0, 0) & "# AND COALESCE(HA.DtFimAfastamento,'12/31/2999') >= #" & VB6Methods.Format6(parDtIni, "MM/DD/YYYY", 0, 0) & "#) "
        End If
        ' Drops any leave that overlaps a cession. The comparison uses HC.dtFim directly, so a
        ' cession with no end date never satisfies it and does not exclude the leave.
        sSQL += "            AND (SELECT COUNT(*) "
        sSQL += "                   FROM " & nmFisico & ".dbo.HistoricoCedencia HC "
        sSQL += "                  WHERE HC.CdMatricula = HA.CdMatricula "
        sSQL += "                    AND HC.SqContrato = HA.SqContrato "
        sSQL += "                    AND HC.dtInicio <= COALESCE(HA.DtFimAfastamento, '12/31/2999')"
        sSQL += "                    AND HC.dtFim >= HA.DtInicioAfastamento) = 0 "
        sSQL += "          UNION "
        ' Death branch: the death date is both start and end, and the code comes from the
        ' dismissal motive mapped with TP_SITUACAO 2. A death without a mapped dismissal motive is
        ' not listed.
        sSQL += "         SELECT F.cdMatricula, "
        sSQL += "                F.sqContrato,  "
        sSQL += "                P.DtObito DataIni, "
        sSQL += "                P.DtObito DataFim, "
        sSQL += "                4 Tipo, "
        sSQL += "                TSA.CdTCE, "
        sSQL += "                null inCedido, "
        sSQL += "                null cdEntidadeTCE, "
        sSQL += "                null cdMunicipioTCE "
        sSQL += "           FROM " & nmFisico & ".dbo.Funcionario F   "
        sSQL += "          INNER JOIN " & nmFisico & ".dbo.Pessoa P ON P.cdPessoa = F.cdPessoa "
        sSQL += "          INNER JOIN " & nmFisico & ".dbo.TCSPTipoSituacaoAUDESP TSA ON (TSA.CdGP = F.CdDesligamento "
        sSQL += "                                                                         AND TSA.TP_SITUACAO = 2) "
        sSQL += "          WHERE F.cdMatricula = " & parCdMatricula
        sSQL += "            AND F.SqContrato = " & parSqContrato
        sSQL += "            AND F.inSituacaoFuncional = 1 "
        sSQL += "            AND P.DtObito BETWEEN #" & VB6Methods.Format6(parDtIni, "MM/DD/YYYY", 0, 0) & "# AND #" & VB6Methods.Format6(PardtFim, "MM/DD/YYYY", 0, 0) & "# "
        sSQL += "          UNION "
        ' Rescission branch: a single-day event on a rescission date inside the period, coded from
        ' the mapped dismissal motive.
        sSQL += "         SELECT F.cdMatricula, "
        sSQL += "                F.sqContrato,  "
        sSQL += "                F.dtRescisao DataIni, "
        sSQL += "                F.dtRescisao DataFim, "
        sSQL += "                5 Tipo, "
        sSQL += "                TSA.CdTCE, "
        sSQL += "                null inCedido, "
        sSQL += "                null cdEntidadeTCE, "
        sSQL += "                null cdMunicipioTCE "
        sSQL += "           FROM " & nmFisico & ".dbo.Funcionario F "
        sSQL += "          INNER JOIN " & nmFisico & ".dbo.TCSPTipoSituacaoAUDESP TSA ON (TSA.CdGP = F.CdDesligamento "
        sSQL += "                                                                         AND TSA.TP_SITUACAO = 2) "
        sSQL += "          WHERE F.cdMatricula = " & parCdMatricula
        sSQL += "            AND F.SqContrato = " & parSqContrato
        sSQL += "            AND F.inSituacaoFuncional = 1 "
        sSQL += "            AND F.dtRescisao BETWEEN #" & VB6Methods.Format6(parDtIni, "MM/DD/YYYY", 0, 0) & "# AND #" & VB6Methods.Format6(PardtFim, "MM/DD/YYYY", 0, 0) & "# "
        sSQL += "          UNION "
        ' Same as Tipo 5, but only for contracts with no retirement date and no death date. Such a
        ' rescission is returned twice, once for each Tipo.
        sSQL += "         SELECT F.cdMatricula, "
        sSQL += "                F.sqContrato, "
        sSQL += "                F.dtRescisao DataIni, "
        sSQL += "                F.dtRescisao DataFim, "
        sSQL += "                6 Tipo, "
        sSQL += "                TSA.CdTCE, "
        sSQL += "                null inCedido, "
        sSQL += "                null cdEntidadeTCE, "
        sSQL += "                null cdMunicipioTCE "
        sSQL += "           FROM " & nmFisico & ".dbo.Funcionario F "
        sSQL += "          INNER JOIN " & nmFisico & ".dbo.Pessoa P ON P.cdPessoa = F.cdPessoa "
        sSQL += "          INNER JOIN " & nmFisico & ".dbo.TCSPTipoSituacaoAUDESP TSA ON (TSA.CdGP = F.CdDesligamento "
        sSQL += "                                                                         AND TSA.TP_SITUACAO = 2) "
        sSQL += "          WHERE F.cdMatricula = " & parCdMatricula
        sSQL += "            AND F.SqContrato = " & parSqContrato
        sSQL += "            AND F.DtAposentadoria is null"
        sSQL += "            AND P.DtObito is null"
        sSQL += "            AND F.inSituacaoFuncional = 1 "
        sSQL += "            AND F.dtRescisao BETWEEN #" & VB6Methods.Format6(parDtIni, "MM/DD/YYYY", 0, 0) & "# AND #" & VB6Methods.Format6(PardtFim, "MM/DD/YYYY", 0, 0) & "#) W "
        ' The outer query joins the contract, the person and the header again. The header has no
        ' date in its ON clause; the competence is restricted in the WHERE below.
        sSQL += "  INNER JOIN " & nmFisico & ".dbo.Funcionario F ON (F.cdMatricula = W.cdMatricula "
        sSQL += "                                                    AND F.SqContrato = W.SqContrato) "
        sSQL += "  INNER JOIN " & nmFisico & ".dbo.Pessoa P ON P.cdPessoa = F.cdPessoa "
        sSQL += "  INNER JOIN " & nmFisico & ".dbo.FichaFinanceiraHeader FFH ON (FFH.cdMatricula = W.cdMatricula "
        sSQL += "                                                                AND FFH.sqContrato = W.SqContrato) "
        sSQL += "  INNER JOIN " & nmFisico & ".dbo.Cargo ON (FFH.cdCargo = Cargo.cdCargo) "
        sSQL += "  INNER JOIN " & nmFisico & ".dbo.Local ON (FFH.cdLocalTrabalho = Local.cdLocal) "
        ' Only cargos flagged inConsideraTCE = 1 and workplaces in the given organograma reach the
        ' result. An event for a contract whose header cargo is not flagged is dropped.
        sSQL += "  INNER JOIN " & nmFisico & ".dbo.TCSPCargoGP ON (Cargo.CdCargo = TCSPCargoGP.CdCargo AND TCSPCargoGP.inConsideraTCE = 1) "
        sSQL += "  INNER JOIN " & nmFisico & ".dbo.Lotacao on (Lotacao.cdLocal = FFH.cdLocalTrabalho "
        sSQL += "                         AND Lotacao.cdOrganograma = " & ParOrganograma & ") "
        ' Same prefix-based government-function lookup as in the payroll statements, using the
        ' first parTamanhoMascara characters of the lotação code.
        sSQL += "   LEFT JOIN " & nmFisico & ".dbo.TCSPLotacaoFuncaoGovernoAUDESP LotAudesp ON (LotAudesp.cdLotacao = Substring(Lotacao.cdLotacao, 1, " & parTamanhoMascara & ") "
        sSQL += "                                                                               AND LotAudesp.nrnivel = " & parNivel
        sSQL += "                                                                               AND LotAudesp.cdOrganograma = " & ParOrganograma & ")"
        sSQL += "   LEFT JOIN " & nmFisico & ".dbo.TCSPManutencaoCadastralAudesp TCSPManutCad ON (W.cdMatricula = TCSPManutCad.cdMatricula "
        sSQL += "                                                                                 AND W.SqContrato = TCSPManutCad.SqContrato) "
        sSQL += "   LEFT JOIN " & nmFisico & ".dbo.TCSPTipoAposentadoriaAUDESP TCSPTipoAposent ON ( F.cdTipoAposentadoria = TCSPTipoAposent.cdGP )"
        ' This table has no database prefix, so it is read from the connection's default database
        ' and filtered by company code instead.
        sSQL += String.Format("   LEFT JOIN TCSPImportacaoCsvCargosFuncoes ImpTce ON (ImpTce.EmpresaGp = {0} AND ImpTce.CodigoGp = FFH.cdCargo)", parcdEmpresa)
        sSQL += "  WHERE F.cdMatricula = " & parCdMatricula
        sSQL += "    AND F.SqContrato = " & parSqContrato
        sSQL += "    AND Lotacao.cdOrganograma = " & ParOrganograma
        ' Workplaces with a deactivation date are excluded.
        sSQL += "    AND Local.dtDesativacaoLocal is null"

        sSQL += "    AND COALESCE(F.dtRescisao, '12/31/2999') >= #" & VB6Methods.Format6(parDtIni, "MM/DD/YYYY", 0, 0) & "# "
        sSQL += "    AND F.dtAdmissao <= #" & VB6Methods.Format6(PardtFim, "MM/DD/YYYY", 0, 0) & "# "
        ' Keeps only the tpregistro 0 header at parDtIni, which gives one header per W row.
        sSQL += "    AND FFH.dtCompetencia = #" & VB6Methods.Format6(parDtIni, "MM/DD/YYYY", 0, 0) & "# "
        sSQL += "    AND FFH.tpregistro = 0 "
        ' Rows are grouped by person and contract, then ordered by event type.
        sSQL += "  ORDER BY P.NrCpf, F.cdMatricula, F.SqContrato, W.Tipo "

        Return sSQL
    End Function


    ''' <summary>
    ''' Lists leave intervals of one contract that start on or after parDtIni. It has no database
    ''' prefix, so it runs against the connection's default database rather than a chosen company.
    ''' Derived table b gives each reason's highest interval sequence. Reasons with a single
    ''' interval keep interval 1; reasons with several keep only intervals whose nrDiasDe exceeds
    ''' 15. Example: for a reason whose intervals have nrDiasDe 0, 16 and 31, the last two are
    ''' returned.
    ''' </summary>
    Public Function BuscarSQLHistoricoAfastamentoIntervalo(parDtIni As String, parCdMatricula As String, parSqContrato As String) As String
        Dim sSQL As String = ""

        sSQL += " SELECT a.sqIntervalo"
        sSQL += " ,b.sqIntervaloMax"
        sSQL += " ,a.cdMatricula"
        sSQL += " ,a.sqContrato"
        sSQL += " ,dtInicioAfastamento"
        sSQL += " ,a.cdAfastamento"
        sSQL += " ,nrDiasDe"
        sSQL += " ,nrDiasAte"
        sSQL += " ,dtInicioIntervalo"
        sSQL += " ,dtFimIntervalo"
        sSQL += " FROM HISTORICOAFASTAMENTOINTERVALO a"
        sSQL += " INNER JOIN ("
        sSQL += " SELECT Max(sqIntervalo) sqIntervaloMax,MotivoAfastamentoIntervalo.cdAfastamento"
        sSQL += " From MotivoAfastamentoIntervalo"
        sSQL += " group by MotivoAfastamentoIntervalo.cdAfastamento"
        ' The filters sit in the ON clause of an inner join, where they act the same as a WHERE
        ' clause.
        sSQL += ") b ON  b.cdAfastamento= a.cdAfastamento"
        sSQL += " AND a.dtInicioIntervalo >= #" & VB6Methods.Format6(parDtIni, "MM/DD/YYYY", 0, 0) & "#"
        sSQL += " AND a.cdMatricula = " & parCdMatricula
        sSQL += " AND a.sqContrato = " & parSqContrato
        sSQL += " and ((B.sqIntervaloMax = 1 and a.sqIntervalo = 1)"
        sSQL += " or (B.sqIntervaloMax > 1 and nrDiasDe > 15))"

        Return sSQL
    End Function


    ''' <summary>
    ''' Builds the agent lotação statement for every company, two SELECTs per company with identical
    ''' column layouts. tpReg 1 takes cargo and workplace from the month's tpregistro 0 header.
    ''' tpReg 2 takes them from function movements that overlap the period and differ from the
    ''' contract's own cargo or workplace. Both require inSituacaoFuncional 1, an active workplace
    ''' in ParOrganograma and a TCE-flagged cargo. Both carry the encerramento date from
    ''' TCSPImportacaoCsvLotacaoEncerrar.
    ''' </summary>
    Function BuscarSQLotacaoAgentePublico(parDtIni As String, PardtFim As String, ParOrganograma As Short, parNivel As Short, parTamanhoMascara As String) As String

        Dim sSQL As String = ""
        Dim cdEmpresa As Integer
        Dim nmFisico As String
        Dim nmFisicoEmpresaAtual As String
        ' Previous month's competence date, used to find the header workplace before reactivation.
        ' CDate parses parDtIni with the current culture, so the string must be a valid date in
        ' that culture.
        Dim parDtIniAuxiliar As Date = CDate(parDtIni).AddMonths(-1)

        empresas.MoveFirst()

        While Not empresas.EOF
            cdEmpresa = empresas.Fields("CD_EMPRESA").AsInteger
            nmFisico = BuscarNmFisicoEmpresa(cdEmpresa)
            ' Resolved on every pass, always for the current company. CIniLotAgePub in block 1 and
            ' TCSPManutCad in block 2 are read from the current company's database, whichever
            ' company the rows belong to.
            nmFisicoEmpresaAtual = BuscarNmFisicoEmpresa(empresaAtual)


            sSQL += " SELECT " & cdEmpresa & " cdEmpresa,"
            sSQL += "        1 tpReg,"
            sSQL += "        P.NrCPF,"
            sSQL += "        P.NmPessoa,"
            sSQL += "        P.nrPis,"
            sSQL += "        P.DtNascimento,"
            sSQL += "        P.NmMae,"
            sSQL += "        F.cdMatricula, "
            sSQL += "        F.sqContrato, "
            sSQL += "        LE.CompetenciaEncerramento, "
            ' DtIni is the day after CompetenciaEncerramento when that date is later than
            ' admission; otherwise it is the admission date. Example: admission 2020-05-10 and
            ' encerramento 2023-12-31 give 2024-01-01. With no encerramento row it stays
            ' 2020-05-10.
            sSQL += "        Case WHEN Not LE.CompetenciaEncerramento Is NULL And LE.CompetenciaEncerramento > F.DtAdmissao "
            sSQL += "             THEN DATEADD(DAY, 1, LE.CompetenciaEncerramento) "
            sSQL += "             Else F.dtadmissao "
            sSQL += "        End As DtIni, "
            sSQL += "        F.dtadmissao DtIni2, "
            sSQL += "        F.DtRescisao DtFim, "
            sSQL += "        F.DtReintegracao, "
            ' DtApos is returned only when retirement falls on or before PardtFim. A later
            ' retirement date, or none, gives NULL.
            sSQL += "        CASE"
            sSQL += "           WHEN COALESCE(F.DtAposentadoria, '12/31/2999') <= #" & VB6Methods.Format6(PardtFim, "MM/DD/YYYY", 0, 0) & "# THEN F.DtAposentadoria"
            sSQL += "           ELSE NULL"
            sSQL += "        END DtApos,"
            sSQL += "        F.cdTipoAposentadoria, "
            sSQL += "        Cargo.TpCargo, "
            sSQL += "        FFH.cdCargo, "
            sSQL += "        ImpTce.CodigoTce as cdCargoImpTce, "
            sSQL += "        FFH.cdLocalTrabalho cdLocal, "
            sSQL += "        Local.Dslocal, "
            ' TrocouLotacaoNaReativacao is 'S' when four conditions hold: the encerramento is
            ' later than admission, it falls in the month just before parDtIni, the previous
            ' month's header workplace is positive, and that workplace differs from the current
            ' one. DATEADD(month, DATEDIFF(month, 0, d), 0) truncates d to its month's first day.
            ' So an encerramento of 2024-01-31 with parDtIni 2024-02-01 gives a difference of 1.
            sSQL += "         Case WHEN Not LE.competenciaencerramento Is NULL "
            sSQL += "                      And LE.competenciaencerramento > F.dtadmissao "
            sSQL += "                      And LE.competenciaencerramento > F.dtadmissao "
            sSQL += String.Format("                     And DATEDIFF(month, DATEADD(month, DATEDIFF(month, 0, LE.competenciaencerramento), 0), '{0}')  = 1 ", CDate(parDtIni).ToString("yyyy-MM-dd"))
            ' These header lookups have no database prefix, so they read FICHAFINANCEIRAHEADER
            ' from the connection's default database. They match the current header's tpregistro.
            sSQL += "                      And (SELECT TOP 1 FFHAnt.cdLocalTrabalho "
            sSQL += "        " & vbTab & vbTab & vbTab & "   " & vbTab & "      From FICHAFINANCEIRAHEADER FFHAnt "
            sSQL += String.Format("       " & vbTab & vbTab & vbTab & vbTab & "      Where FFHAnt.dtCompetencia = '{0}' ", parDtIniAuxiliar.ToString("yyyy-MM-dd"))
            sSQL += "        " & vbTab & vbTab & vbTab & vbTab & "        And FFHAnt.cdMatricula = F.cdMatricula "
            sSQL += "                             And FFHAnt.sqContrato = F.SqContrato "
            sSQL += "        " & vbTab & vbTab & vbTab & vbTab & vbTab & "    And FFHAnt.tpregistro = FFH.tpregistro "
            sSQL += "        " & vbTab & vbTab & vbTab & vbTab & "      ORDER BY FFHAnt.dtCompetencia DESC) > 0 "
            sSQL += "        " & vbTab & vbTab & vbTab & "     And (SELECT TOP 1 FFHAnt.cdLocalTrabalho "
            sSQL += "        " & vbTab & vbTab & vbTab & "   " & vbTab & "      From FICHAFINANCEIRAHEADER FFHAnt "
            sSQL += String.Format("       " & vbTab & vbTab & vbTab & vbTab & "      Where FFHAnt.dtCompetencia = '{0}' ", parDtIniAuxiliar.ToString("yyyy-MM-dd"))
            sSQL += "                             And FFHAnt.cdMatricula = F.cdMatricula "
            sSQL += "        " & vbTab & vbTab & vbTab & vbTab & "        And FFHAnt.sqContrato = F.SqContrato "
            sSQL += "                             And FFHAnt.tpregistro = FFH.tpregistro "
            sSQL += "        " & vbTab & vbTab & vbTab & vbTab & "      ORDER BY FFHAnt.dtCompetencia DESC) <> FFH.cdlocaltrabalho "
            sSQL += "        " & vbTab & vbTab & vbTab & "THEN 'S' "
            sSQL += "        " & vbTab & vbTab & vbTab & "Else 'N' "
            sSQL += "        End As TrocouLotacaoNaReativacao, "
            ' inSituacaoRemuneracao is the registered value when parDtIni lies inside its validity
            ' window, with open ends defaulting to 1900-01-01 and 2998-12-01. It is 0 outside the
            ' window or when there is no registration.
            sSQL += "        CASE"
            sSQL += "           WHEN #" & VB6Methods.Format6(parDtIni, "MM/DD/YYYY", 0, 0) & "# BETWEEN "
            sSQL += "                COALESCE(TCSPManutCad.dtInicioValidadeOutraRemuneracao, '01/01/1900') AND "
            sSQL += "                COALESCE(TCSPManutCad.dtFinalValidadeOutraRemuneracao, '12/01/2998') "
            sSQL += "             THEN COALESCE(TCSPManutCad.inSituacaoRemuneracao, 0) "
            sSQL += "           ELSE 0"
            sSQL += "        END inSituacaoRemuneracao,"
            ' The forma de provimento defaults to 1 when the flagged cargo's TCE value is null.
            sSQL += "        COALESCE(TCSPCargoGP.CdFormaProvimentoCargoTCE, 1) CdFormaProvimentoCargoTCE, "
            sSQL += "        LotAudesp.cdfuncaogoverno funcaoGoverno, "
            ' The initial-load columns come from CIniLotAgePub and are null when no load predates
            ' parDtIni.
            sSQL += "        CIniLotAgePub.DtInicial DtCargIni, "
            sSQL += "        CIniLotAgePub.cdCargo cdCargoIni, "
            sSQL += "        CIniLotAgePub.cdLocal cdLocalIni, "
            sSQL += "        FFH.cdCargo cdCargoFFH, "
            sSQL += "        FFH.cdLocalTrabalho cdLocalFFH, "
            ' Same change-point lookup as elsewhere, but never earlier than the initial-load date.
            ' With no load the >= test compares against NULL and matches no row, so dtCompetAlt is
            ' NULL.
            sSQL += "        (SELECT TOP 1 dtCompetencia "
            sSQL += "           FROM " & nmFisico & ".dbo.FichaFinanceiraHeader FFH1 "
            sSQL += "          WHERE FFH1.cdMatricula = FFH.cdMatricula "
            sSQL += "            AND FFH1.sqContrato = FFH.sqContrato "
            sSQL += "            AND FFH1.tpRegistro = FFH.tpRegistro "
            sSQL += "            AND (FFH1.cdCargo <> FFH.cdCargo "
            sSQL += "             OR  FFH1.cdLocalTrabalho <> FFH.cdLocalTrabalho) "
            sSQL += "            AND FFH1.dtCompetencia < FFH.dtCompetencia "
            sSQL += "            AND FFH1.dtCompetencia >= CIniLotAgePub.DtInicial "
            sSQL += "          ORDER BY FFH1.dtCompetencia DESC) dtCompetAlt, "
            ' dtIniOutRem and dtFimOutRem return the registration's validity start and end only
            ' when the initial-load date is on or before them; parDtIni is used when there is no
            ' load. The defaults keep the comparison defined when values are missing.
            sSQL += "       CASE"
            sSQL += "         WHEN COALESCE (CIniLotAgePub.DtInicial, #" & VB6Methods.Format6(parDtIni, "MM/DD/YYYY", 0, 0) & "#) <= COALESCE (TCSPManutCad.dtInicioValidadeOutraRemuneracao, '01/01/1900') " & _
                                " THEN TCSPManutCad.dtInicioValidadeOutraRemuneracao"
            sSQL += "         ELSE NULL"
            sSQL += "       END dtIniOutRem,"
            sSQL += "       CASE"
            sSQL += "         WHEN COALESCE (CIniLotAgePub.DtInicial, #" & VB6Methods.Format6(parDtIni, "MM/DD/YYYY", 0, 0) & "#) <= COALESCE (TCSPManutCad.dtFinalValidadeOutraRemuneracao, '01/01/1900') " & _
                                " THEN TCSPManutCad.dtFinalValidadeOutraRemuneracao"
            sSQL += "         ELSE NULL"
            sSQL += "       END dtFimOutRem"
            sSQL += "   FROM " & nmFisico & ".dbo.Funcionario F "
            sSQL += "  INNER JOIN " & nmFisico & ".dbo.Pessoa P ON P.cdPessoa = F.cdPessoa "
            sSQL += "  INNER JOIN " & nmFisico & ".dbo.FichaFinanceiraHeader FFH ON FFH.cdMatricula = F.cdMatricula"
            sSQL += "                                                           AND FFH.sqContrato = F.SqContrato"
            ' The header is fixed at parDtIni with tpregistro 0, so contracts without that header
            ' contribute no tpReg 1 row.
            sSQL += "                                                           AND FFH.dtCompetencia = #" & VB6Methods.Format6(parDtIni, "MM/DD/YYYY", 0, 0) & "# "
            sSQL += "                                                           AND FFH.tpregistro = 0"
            sSQL += "  INNER JOIN " & nmFisico & ".dbo.Cargo ON Cargo.cdCargo = FFH.cdCargo "
            sSQL += "  INNER JOIN " & nmFisico & ".dbo.Local ON Local.cdLocal = FFH.cdLocalTrabalho "
            sSQL += "  INNER JOIN " & nmFisico & ".dbo.TCSPCargoGP ON Cargo.cdCargo = TCSPCargoGP.cdCargo AND TCSPCargoGP.inConsideraTCE = 1 "
            sSQL += "  INNER JOIN " & nmFisico & ".dbo.Lotacao ON Lotacao.cdLocal = FFH.cdLocalTrabalho "
            sSQL += "                                         AND Lotacao.cdOrganograma = " & ParOrganograma
            sSQL += "   LEFT JOIN " & nmFisico & ".dbo.TCSPLotacaoFuncaoGovernoAUDESP LotAudesp ON LotAudesp.cdLotacao = Substring(Lotacao.cdLotacao, 1, " _
                  & parTamanhoMascara & ") "
            sSQL += "                                                                          AND LotAudesp.nrnivel = " & parNivel
            sSQL += "                                                                          AND LotAudesp.cdOrganograma = " & ParOrganograma
            sSQL += "   LEFT JOIN " & nmFisico & ".dbo.TCSPManutencaoCadastralAudesp TCSPManutCad ON TCSPManutCad.cdMatricula = F.cdMatricula "
            sSQL += "                                                                            AND TCSPManutCad.SqContrato = F.SqContrato "
            ' Read from the current company's database, matched only by matricula and contract,
            ' and limited to loads dated before parDtIni.
            sSQL += "   LEFT JOIN " & nmFisicoEmpresaAtual & ".dbo.TCSPCargaInicialLotAgentePublico CIniLotAgePub ON CIniLotAgePub.cdMatricula = F.cdMatricula"
            sSQL += "                                                                                AND CIniLotAgePub.SqContrato = F.SqContrato"
            sSQL += "                                                                                AND CIniLotAgePub.dtInicial < #" & VB6Methods.Format6(parDtIni, "MM/DD/YYYY", 0, 0) & "# "
            ' Unprefixed tables are read from the connection's default database. Imported cargo
            ' codes are filtered by company code; the encerramento table is matched only by
            ' matricula and contract.
            sSQL += String.Format("   LEFT JOIN TCSPImportacaoCsvCargosFuncoes ImpTce ON (ImpTce.EmpresaGp = {0} AND ImpTce.CodigoGp = FFH.cdCargo)", cdEmpresa)
            sSQL += " LEFT JOIN TCSPImportacaoCsvLotacaoEncerrar LE ON LE.Matricula = F.cdMatricula AND LE.Contrato = F.SqContrato"
            sSQL += "  WHERE Lotacao.cdOrganograma = " & ParOrganograma
            sSQL += "    AND Local.dtDesativacaoLocal is null"
            sSQL += "    AND COALESCE(F.dtRescisao, '12/31/2999') >= #" & VB6Methods.Format6(parDtIni, "MM/DD/YYYY", 0, 0) & "# "
            sSQL += "    AND F.dtAdmissao <= #" & VB6Methods.Format6(PardtFim, "MM/DD/YYYY", 0, 0) & "# "
            sSQL += "    AND F.inSituacaoFuncional = 1"
            sSQL += "    AND (FFH.dtCompetencia > CIniLotAgePub.DtInicial OR CIniLotAgePub.DtInicial IS NULL) "
            ' Block 2 starts. Its column list mirrors block 1 in count and order, with nulls where
            ' header-based values do not apply.
            sSQL += "  UNION"
            sSQL += " SELECT " & cdEmpresa & " cdEmpresa,"
            sSQL += "        2 tpReg,"
            sSQL += "        P.NrCPF, "
            sSQL += "        P.NmPessoa, "
            sSQL += "        P.nrPis, "
            sSQL += "        P.DtNascimento, "
            sSQL += "        P.NmMae, "
            sSQL += "        F.cdMatricula, "
            sSQL += "        F.sqContrato, "
            sSQL += "        LE.CompetenciaEncerramento, "
            ' Here DtIni is the movement's start, or the day after encerramento when that is
            ' later. DtFim is the movement's end.
            sSQL += "        Case WHEN Not LE.CompetenciaEncerramento Is NULL And LE.CompetenciaEncerramento > MF.dtinicio"
            sSQL += "             THEN DATEADD(DAY, 1, LE.CompetenciaEncerramento)"
            sSQL += "             Else MF.dtinicio"
            sSQL += "        End As DtIni, "
            sSQL += "        MF.dtinicio DtIni2, "
            sSQL += "        MF.Dtfim DtFim, "
            sSQL += "        F.DtReintegracao, "
            sSQL += "        null DtApos, "
            sSQL += "        null cdTipoAposentadoria, "
            sSQL += "        Cargo.TpCargo, "
            sSQL += "        MF.cdFuncao, "
            sSQL += "        ImpTce.CodigoTce as cdCargoImpTce, "
            sSQL += "        MF.cdLocal, "
            sSQL += "        LOCAL.Dslocal, "
            sSQL += "        Case WHEN Not LE.competenciaencerramento Is NULL "
            sSQL += "                      And LE.competenciaencerramento > F.dtadmissao "
            sSQL += String.Format("                     And DATEDIFF(month, DATEADD(month, DATEDIFF(month, 0, LE.competenciaencerramento), 0), '{0}')  = 1 ", CDate(parDtIni).ToString("yyyy-MM-dd"))
            sSQL += "                      And (SELECT TOP 1 FFHAnt.cdLocalTrabalho "
            sSQL += "        " & vbTab & vbTab & vbTab & vbTab & "      From FICHAFINANCEIRAHEADER FFHAnt "
            sSQL += String.Format("       " & vbTab & vbTab & vbTab & vbTab & "      Where FFHAnt.dtCompetencia = '{0}' ", parDtIniAuxiliar.ToString("yyyy-MM-dd"))
            sSQL += "                             And FFHAnt.cdMatricula = F.cdMatricula "
            sSQL += "                             And FFHAnt.sqContrato = F.SqContrato "
            ' This previous-month lookup matches tpregistro 1, rather than the header's own
            ' tpregistro as in block 1.
            sSQL += "        " & vbTab & vbTab & vbTab & vbTab & vbTab & "    And FFHAnt.tpregistro = 1 "
            sSQL += "        " & vbTab & vbTab & vbTab & vbTab & "      ORDER BY FFHAnt.dtCompetencia DESC) > 0 "
            sSQL += "        " & vbTab & vbTab & vbTab & "     And (SELECT TOP 1 FFHAnt.cdLocalTrabalho "
            sSQL += "        " & vbTab & vbTab & vbTab & vbTab & "      From FICHAFINANCEIRAHEADER FFHAnt "
            sSQL += String.Format("      " & vbTab & vbTab & vbTab & vbTab & "      Where FFHAnt.dtCompetencia = '{0}' ", parDtIniAuxiliar.ToString("yyyy-MM-dd"))
            sSQL += "                             And FFHAnt.cdMatricula = F.cdMatricula "
            sSQL += "        " & vbTab & vbTab & vbTab & vbTab & vbTab & "     And FFHAnt.sqContrato = F.SqContrato "
            sSQL += "                              And FFHAnt.tpregistro = 1 "
            sSQL += "        " & vbTab & vbTab & vbTab & vbTab & "      ORDER BY FFHAnt.dtCompetencia DESC) <> MF.cdlocal "
            sSQL += "        " & vbTab & vbTab & vbTab & "THEN 'S' "
            sSQL += "        " & vbTab & vbTab & vbTab & "Else 'N' "
            sSQL += "        End As TrocouLotacaoNaReativacao, "
            sSQL += "        CASE"
            sSQL += "           WHEN #" & VB6Methods.Format6(parDtIni, "MM/DD/YYYY", 0, 0) & "# BETWEEN "
            sSQL += "                COALESCE(TCSPManutCad.dtInicioValidadeOutraRemuneracao, '01/01/1900') AND "
            sSQL += "                COALESCE(TCSPManutCad.dtFinalValidadeOutraRemuneracao, '12/01/2998') "
            sSQL += "             THEN COALESCE(TCSPManutCad.inSituacaoRemuneracao, 0) "
            sSQL += "           ELSE 0"
            sSQL += "        END inSituacaoRemuneracao,"
            sSQL += "        COALESCE(TCSPCargoGP.CdFormaProvimentoCargoTCE, 1) CdFormaProvimentoCargoTCE, "
            sSQL += "        LotAudesp.cdfuncaogoverno funcaoGoverno, "
            sSQL += "        null DtCargIni, "
            sSQL += "        null cdCargoIni, "
            sSQL += "        null cdLocalIni, "
            sSQL += "        null cdCargoFFH, "
            sSQL += "        null cdLocalFFH, "
            sSQL += "        null dtCompetAlt, "
            sSQL += "        Null dtIniOutRem, "
            sSQL += "        Null dtFimOutRem "
            sSQL += "   FROM " & nmFisico & ".dbo.Funcionario F "
            sSQL += "  INNER JOIN " & nmFisico & ".dbo.Pessoa P ON P.cdPessoa = F.cdPessoa "
            sSQL += "  INNER JOIN " & nmFisico & ".dbo.MovimentoFuncao MF ON MF.CdMatricula = F.cdMatricula "
            sSQL += "                                                    AND MF.SqContrato = F.SqContrato "
            sSQL += "  INNER JOIN " & nmFisico & ".dbo.Cargo ON Cargo.cdCargo = MF.cdFuncao "
            sSQL += "  INNER JOIN " & nmFisico & ".dbo.Local ON Local.cdLocal = MF.cdLocal "
            sSQL += "  INNER JOIN " & nmFisico & ".dbo.TCSPCargoGP ON Cargo.CdCargo = TCSPCargoGP.cdCargo "
            sSQL += "                                             AND TCSPCargoGP.inConsideraTCE = 1 "
            sSQL += "  INNER JOIN " & nmFisico & ".dbo.Lotacao ON Lotacao.cdLocal = MF.cdLocal "
            sSQL += "                                         AND Lotacao.cdOrganograma = " & ParOrganograma
            sSQL += "   LEFT JOIN " & nmFisico & ".dbo.TCSPLotacaoFuncaoGovernoAUDESP LotAudesp ON LotAudesp.cdLotacao = Substring(Lotacao.cdLotacao, 1, " _
                  & parTamanhoMascara & ") "
            sSQL += "                                                                          AND LotAudesp.nrnivel = " & parNivel
            sSQL += "                                                                          AND LotAudesp.cdOrganograma = " & ParOrganograma
            ' In this block TCSPManutCad is read from the current company's database, while block
            ' 1 reads it from each company's own database.
            sSQL += "   LEFT JOIN " & nmFisicoEmpresaAtual & ".dbo.TCSPManutencaoCadastralAudesp TCSPManutCad ON TCSPManutCad.cdMatricula = F.cdMatricula "
            sSQL += "                                                                            AND TCSPManutCad.SqContrato = F.SqContrato "
            sSQL += String.Format("  LEFT JOIN TCSPImportacaoCsvCargosFuncoes ImpTce ON (ImpTce.EmpresaGp = {0} AND ImpTce.CodigoGp = MF.cdFuncao)", cdEmpresa)
            sSQL += " LEFT JOIN TCSPImportacaoCsvLotacaoEncerrar LE ON LE.Matricula = F.cdMatricula AND LE.Contrato = F.SqContrato"
            sSQL += "  WHERE F.inSituacaoFuncional = 1"
            sSQL += "    AND Lotacao.cdOrganograma = " & ParOrganograma
            sSQL += "    AND Local.dtDesativacaoLocal is null"
            sSQL += "    AND COALESCE(F.dtRescisao, '12/31/2999') >= #" & VB6Methods.Format6(parDtIni, "MM/DD/YYYY", 0, 0) & "# "
            sSQL += "    AND F.dtAdmissao <= #" & VB6Methods.Format6(PardtFim, "MM/DD/YYYY", 0, 0) & "# "
            ' The movement must overlap the period: it starts by PardtFim and ends on or after
            ' parDtIni, with an open movement counting as 2999-12-31.
            sSQL += "    AND MF.DtInicio <= #" & VB6Methods.Format6(PardtFim, "MM/DD/YYYY", 0, 0) & "#"
            sSQL += "    AND COALESCE(MF.Dtfim, '12/31/2999') >= #" & VB6Methods.Format6(parDtIni, "MM/DD/YYYY", 0, 0) & "#"
            ' Only movements that change the function or the workplace, compared with the
            ' contract's registered cargo and local, are listed.
            sSQL += "    AND (MF.cdFuncao <> F.cdCargo"
            sSQL += "     OR  MF.cdLocal <> F.cdLocal)"

            empresas.MoveNext()
            If Not empresas.EOF Then
                sSQL += " UNION "
            End If

        End While
        ' Positions: 3 NrCPF, 1 cdEmpresa, 2 tpReg, 8 cdMatricula, 9 sqContrato. Header rows
        ' therefore come before movement rows for the same person and company.
        sSQL += "  ORDER BY 3, 1, 2, 8, 9"

        Return sSQL
    End Function

    ''' <summary>
    ''' Lists one contract's leaves whose motives are mapped with TP_SITUACAO 1 and that overlap
    ''' both the period parDtIni..PardtFim and the generation window parDtIniGer..parDtFimGer. Open
    ''' leaves count as running to 2999-12-31. With parDiaPrimeiroMes, the leave must also start
    ''' exactly on parDtIni. Results are ordered by start date.
    ''' </summary>
    Function BuscarSQLAfastamentoPeriodo(parcdEmpresa As Integer,
                                         parCdMatricula As String,
                                         parSqContrato As String,
                                         parDtIni As String,
                                         PardtFim As String,
                                         parDtIniGer As String,
                                         parDtFimGer As String,
                                         Optional parDiaPrimeiroMes As Boolean = False) As String

        Dim sSQL As String = ""
        Dim nmFisico As String = BuscarNmFisicoEmpresa(parcdEmpresa)

        sSQL += " SELECT HA.cdMatricula, "
        sSQL += "        HA.sqContrato, "
        sSQL += "        HA.DtInicioAfastamento DtIniAfast, "
        sSQL += "        HA.DtFimAfastamento DtFimAfast, "
        sSQL += "        TSA.CdTCE "
        sSQL += "   FROM " & nmFisico & ".dbo.HistoricoAfastamento HA "
        sSQL += "  INNER JOIN " & nmFisico & ".dbo.TCSPTipoSituacaoAUDESP TSA ON (TSA.CdGP = HA.CdMotivoAfastamento "
        sSQL += "                                                                 AND TSA.TP_SITUACAO = 1) "
        sSQL += "  WHERE HA.CdMatricula = " & parCdMatricula
        sSQL += "    AND HA.SqContrato = " & parSqContrato
        sSQL += "    AND HA.DtInicioAfastamento <= #" & VB6Methods.Format6(PardtFim, "MM/DD/YYYY", 0, 0) & "#"
        sSQL += "    AND COALESCE(HA.DtFimAfastamento, '12/31/2999') >= #" & VB6Methods.Format6(parDtIni, "MM/DD/YYYY", 0, 0) & "#"
        sSQL += "    AND HA.DtInicioAfastamento <= #" & VB6Methods.Format6(parDtFimGer, "MM/DD/YYYY", 0, 0) & "#"
        sSQL += "    AND COALESCE(HA.DtFimAfastamento, '12/31/2999') >= #" & VB6Methods.Format6(parDtIniGer, "MM/DD/YYYY", 0, 0) & "#"
        If parDiaPrimeiroMes Then
            sSQL += "    AND HA.DtInicioAfastamento = #" & VB6Methods.Format6(parDtIni, "MM/DD/YYYY", 0, 0) & "#"
        End If
        sSQL += "  ORDER BY HA.DtInicioAfastamento"

        Return sSQL

    End Function


    ''' <summary>
    ''' Lists one contract's cessions overlapping the generation window, with the lower bound moved
    ''' back one day. For a parDtIniGer of 1 March 2024, a cession ending 29 February 2024 still
    ''' qualifies. Open cessions count as running to 2999-12-31.
    ''' </summary>
    Function BuscarSQLCedenciaPeriodo(parcdEmpresa As Integer, parCdMatricula As String, parSqContrato As String, parDtIniGer As String, parDtFimGer As String) As String
        Dim sSQL As String = ""

        Dim nmFisico As String = BuscarNmFisicoEmpresa(parcdEmpresa)

        sSQL += " SELECT HC.cdMatricula, "
        sSQL += "        HC.sqContrato, "
        sSQL += "        HC.dtInicio DataIni, "
        sSQL += "        HC.dtFim DataFim, "
        sSQL += "        HC.inCedido "
        sSQL += "   FROM " & nmFisico & ".dbo.HistoricoCedencia HC "
        sSQL += "   LEFT JOIN " & nmFisico & ".dbo.TCSPHistoricoCedenciaAUDESP TCHC ON (TCHC.cdMatricula = HC.cdMatricula "
        sSQL += "                                                                       AND TCHC.sqContrato = HC.sqContrato "
        sSQL += "                                                                       AND TCHC.dtInicio = HC.dtInicio) "
        sSQL += "  WHERE HC.CdMatricula = " & parCdMatricula
        sSQL += "    AND HC.SqContrato = " & parSqContrato
        sSQL += "    AND (HC.dtInicio <= #" & VB6Methods.Format6(parDtFimGer, "MM/DD/YYYY", 0, 0) & "# AND COALESCE(HC.dtFim,'12/31/2999') >= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, parDtIniGer), "MM/DD/YYYY", 0, 0) & "#) "
        sSQL += "  ORDER BY HC.dtInicio"

        Return sSQL
    End Function
    ''' <summary>
    ''' Returns one contract's tpRegistro 0 header at parDtCompet, with the cargo type, the imported
    ''' TCE cargo code and dtCompetAlt, the latest earlier competence with a different cargo or
    ''' workplace. sSQL is empty, so the returned text is just the literal.
    ''' </summary>
    Public Function BuscarSQLHistoricoCargoLocalAnterior(parcdEmpresa As Integer, parCdMatricula As String, parSqContrato As String, parDtCompet As String) As String
        Dim sSQL As String = ""
        Dim nmFisico As String = BuscarNmFisicoEmpresa(parcdEmpresa)

        Return sSQL &
          "SELECT FFH.cdMatricula, " &
          "       FFH.sqContrato,  " &
          "       FFH.dtCompetencia, " &
          "       Cargo.TpCargo," &
          "       FFH.cdCargo, " &
          "       ImpTce.CodigoTce as cdcargoimptce, " &
          "        (SELECT TOP 1 dtCompetencia " &
          "           FROM " & nmFisico & ".dbo.FichaFinanceiraHeader FFH1 " &
          "          WHERE FFH1.cdMatricula = FFH.cdMatricula " &
          "            AND FFH1.sqContrato = FFH.sqContrato " &
          "            AND FFH1.tpRegistro = FFH.tpRegistro " &
          "           AND (FFH1.cdCargo <> FFH.cdCargo " &
          "            OR  FFH1.cdLocalTrabalho <> FFH.cdLocalTrabalho) " &
          "            AND FFH1.dtCompetencia < FFH.dtCompetencia " &
          "          ORDER BY FFH1.dtCompetencia DESC) dtCompetAlt " &
          "  FROM " & nmFisico & ".dbo.FichaFinanceiraHeader FFH " &
          " INNER JOIN " & nmFisico & ".dbo.Cargo ON (Cargo.cdCargo = FFH.cdCargo) " &
          String.Format(" LEFT JOIN TCSPImportacaoCsvCargosFuncoes ImpTce ON (ImpTce.EmpresaGp = {0} AND ImpTce.CodigoGp = FFH.cdCargo)", parcdEmpresa) &
          " WHERE FFH.cdMatricula = " & parCdMatricula &
          "   AND FFH.sqContrato = " & parSqContrato &
          "   AND FFH.dtCompetencia = #" & VB6Methods.Format6(parDtCompet, "MM/DD/YYYY", 0, 0) & "# " &
          "   AND FFH.tpRegistro = 0 "

    End Function
    ''' <summary>
    ''' Builds the vacancy history of one cargo of parCdEmpresa: each QUADRO_VAGAS row dated before
    ''' parData. It adds the cargo's own legal-act fields, the act of the vacancy movement, and TCE
    ''' codes for three document types, 0 when unmapped. The MoveFirst call only rewinds the shared
    ''' company cursor; the statement targets parCdEmpresa alone.
    ''' </summary>
    Public Function BuscarSQLHistoricoCargos(ParCargo As Integer, parCdEmpresa As Short, parData As Date) As String
        empresas.MoveFirst()
        Dim nmFisico = BuscarNmFisicoEmpresa(parCdEmpresa)

        Return "SELECT C.cdCargo," &
            "        C.TpCargo," &
            "        DtLeiCargo," &
            "        dtDesativacao," &
            "        QVV.DT_HISTORICO AS DtCompetencia," &
            "        QVV.DT_HISTORICO," &
            "        QVV.DT_HISTORICO AS DtHistorico," &
            "        QVV.DT_HISTORICO AS DtInicioValidade," &
            "        QVV.QT_VAGAS as qtVagasOrcadas," &
            "        COALESCE(MOVV.cdTipoMovimentoAto,0) AS cdTipoMovimentoAto_VAGA," &
            "        COALESCE(MOVV.CdTipoDocumentoLegal,0) AS CdTipoDocumentoLegal_VAGA," &
            "        COALESCE(MOVV.DtAnoDocumentoLegal,0) AS DtAnoDocumentoLegal_VAGA," &
            "        COALESCE(MOVV.nrDocumentoLegal,' ') AS nrDocumentoLegal_VAGA," &
            "        C.CdTipoDocumentoLegal as CdTipoDocumentoLegal_CARGO," &
            "        C.DtAnoDocumentoLegal as DtAnoDocumentoLegal_CARGO," &
            "        C.nrDocumentoLegal as nrDocumentoLegal_CARGO," &
            "        C.sqMovimentoAto as sqMovimentoAto_CARGO ," &
            "        C.cdTipoDocumentoLegalExtincao as cdTipoDocumentoLegalExtincao_CARGO," &
            "        C.DtAnoDocumentoLegalExtincao as DtAnoDocumentoLegalExtincao_CARGO," &
            "        C.nrDocumentoLegalExtincao AS nrDocumentoLegalExtincao_CARGO," &
            "        C.sqMovimentoAtoExtincao AS sqMovimentoAtoExtincao_CARGO," &
            "        COALESCE(TD.cdTCE, 0) AS TipoDeNorma_CARGO," &
            "        COALESCE(TDM.cdTCE, 0) AS TipoDeNorma_VAGA," &
            "        COALESCE(TDE.cdTCE, 0) AS TipoDeNorma_EXT," &
            "        COALESCE(TCSPCargoGP.inQuadroPessoal, 0) AS inQuadroPessoal, " &
            "        D.dtVigencia," &
            "        " & parCdEmpresa & " as CdEmpresa" &
            "  FROM " & nmFisico & ".dbo.CARGO C" &
            " INNER JOIN " & nmFisico & ".dbo.QUADRO_VAGAS QVV ON QVV.IDF_CARGO = C.ID" &
            " INNER JOIN " & nmFisico & ".dbo.TCSPCargoGP ON (TCSPCargoGP.CdCargo = C.CdCargo AND TCSPCargoGP.inConsideraTCE = 1)" &
            "  LEFT JOIN " & nmFisico & ".dbo.MovimentoAtoLegalTabela MOVV ON MOVV.ID = QVV.IDF_MOV_ATO_LEGAL_TAB" &
            "  LEFT JOIN " & nmFisico & ".dbo.TCSPTipoDocumentoAUDESP TD ON TD.CdGP = C.cdTipoDocumentoLegal" &
            "  LEFT JOIN " & nmFisico & ".dbo.TCSPTipoDocumentoAUDESP TDM ON (TDM.CdGP = MOVV.cdTipoDocumentoLegal)" &
            "  LEFT JOIN " & nmFisico & ".dbo.TCSPTipoDocumentoAUDESP TDE ON (TDE.CdGP = C.CdTipoDocumentoLegalExtincao)" &
            "  LEFT JOIN " & nmFisico & ".dbo.DOCUMENTOLEGAL D ON D.CdTipoDocumentoLegal = MOVV.CdTipoDocumentoLegal " &
            "                                                 AND D.DtAnoDocumentoLegal = MOVV.DtAnoDocumentoLegal " &
            "                                                 AND D.nrDocumentoLegal = MOVV.nrDocumentoLegal" &
            String.Format(" WHERE C.cdcargo = {0} AND QVV.DT_HISTORICO < '{1:MM/dd/yyyy}'", ParCargo, parData) &
            " ORDER BY C.cdcargo, DtHistorico"
    End Function

    ''' <summary>
    ''' Builds the cargo list for every company: TCE-flagged cargos of types other than 3 and 4, not
    ''' deactivated before one month prior to parData, and created before parData. The
    ''' responsible-entity columns come from the TCSPCargoResponsavelAUDESP row valid on the first
    ''' day of parMes/parExercicio for parEntidade. A cargo with several valid rows appears once per
    ''' row, apart from exact duplicates removed by UNION.
    ''' </summary>
    Function BuscarSQLCargos(parData As String, parMes As Short, parExercicio As Short, parEntidade As Integer) As String
        Dim sSQL As String = ""
        Dim nomeFisicoBDEmp As String

        empresas.MoveFirst()
        While Not empresas.EOF
            Dim cdEmp As Integer = empresas.Fields("CD_EMPRESA").AsInteger
            nomeFisicoBDEmp = BuscarNmFisicoEmpresa(cdEmp)

            sSQL += "Select Cargo.CdCargo "
            sSQL += " , CargosImpTce.CodigoTce as CdCargoImpTce"
            sSQL += " , convert(VarChar(50), CARGO.nmCargo) As nmCargo"
            sSQL += ", COALESCE(Cargo.AcumCargo,0) as AcumCargo"
            sSQL += ", COALESCE(TCSPCargoGP.CdRegimeJuridicoCargoTCE,0) as CdRegimeJuridicoCargoTCE"
            sSQL += ", COALESCE(TCSPCargoGP.CdEscolaridadeCargoTCE,0) as CdEscolaridadeCargoTCE"
            sSQL += ", COALESCE(Cargo.TpCargo,0) as TpCargo"
            sSQL += ", COALESCE(TCSPCargoGP.CdFormaProvimentoCargoTCE,0) as CdFormaProvimentoCargoTCE"
            sSQL += ", COALESCE(Cargo.NrCargaHoraria,0) as NrCargaHoraria"
            sSQL += ", TCSPAgentesPoliticosCargos.CdAgente"
            sSQL += ", R.DtInicioVigencia"
            sSQL += ", R.dtTerminoVigencia"
            sSQL += ", Cargo.DtLeiCargo"
            sSQL += ", Cargo.CdTipoDocumentoLegal as CdTipoDocumentoLegal_CARGO"
            sSQL += ", Cargo.DtAnoDocumentoLegal as DtAnoDocumentoLegal_CARGO"
            sSQL += ", Cargo.nrDocumentoLegal as nrDocumentoLegal_CARGO"
            sSQL += ", Cargo.sqMovimentoAto as sqMovimentoAto_CARGO"
            sSQL += ", COALESCE(TCSPCargoGP.inQuadroPessoal, 0) inQuadroPessoal"

            sSQL += ", " & cdEmp & " as CdEmpresa"
            sSQL += " From " & nomeFisicoBDEmp & ".dbo.Cargo"

            sSQL += " Inner Join " & nomeFisicoBDEmp & ".dbo.TCSPCargoGP ON (TCSPCargoGP.CdCargo = Cargo.CdCargo AND TCSPCargoGP.inConsideraTCE = 1)"
            sSQL += " Left Join " & nomeFisicoBDEmp & ".dbo.TCSPCargoResponsavelAUDESP R ON (Cargo.CdCargo = R.CdCargo AND R.cdEntidade = " & parEntidade
            ' The validity test date is the first day of parMes/parExercicio. An open termination
            ' counts as 2999-12-31.
            sSQL += " AND #" & VB6Methods.Format6("01/" & parMes & "/" & parExercicio, "mm/dd/yyyy", 0, 0) & "# Between R.dtInicioVigencia and COALESCE(R.dtTerminoVigencia,'12/31/2999'))"

            sSQL += " Left Join " & nomeFisicoBDEmp & ".dbo.TCSPAgentesPoliticosCargos ON (Cargo.CdCargo = TCSPAgentesPoliticosCargos.CdCargo)"
            sSQL += String.Format(" Left Join TCSPImportacaoCsvCargosFuncoes CargosImpTce ON (CargosImpTce.EmpresaGp =  {0} AND Cargo.CdCargo = CargosImpTce.CodigoGp)", cdEmp)
            sSQL += " Where CARGO.TpCargo NOT IN (3,4)"
            ' Deactivation bound: one month before parData. With parData on 1 March, a cargo
            ' deactivated on 15 February is still listed.
            sSQL += "   AND (COALESCE(CARGO.DtDesativacao,'12/31/2999') >= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, parData), "mm/dd/yyyy", 0, 0) & "#)"

            'Esta condição filtra os cargos de acordo com a data da lei de criação dos mesmos
            sSQL += "  AND (COALESCE("
            ' The creation date is DtLeiCargo when set; otherwise it is the validity start of the
            ' cargo's own legal-act movement on table 1. When neither exists, COALESCE gives
            ' 1900-01-01 and the cargo passes the test.
            sSQL += "   CASE WHEN Cargo.DtLeiCargo is not null"
            sSQL += "        THEN Cargo.DtLeiCargo"
            sSQL += "      Else"
            sSQL += " ("
            sSQL += " SELECT TOP 1 dtInicioValidade"
            sSQL += " FROM " & nomeFisicoBDEmp & ".dbo.MovimentoAtoLegalTabela M"
            sSQL += " Where M.cdTabela = 1"
            sSQL += "       AND M.cdChave = Cargo.cdCargo"
            sSQL += "       AND M.CdTipoDocumentoLegal = Cargo.CdTipoDocumentoLegal"
            sSQL += "       AND M.DtAnoDocumentoLegal = Cargo.DtAnoDocumentoLegal"
            sSQL += "       AND M.nrDocumentoLegal = Cargo.nrDocumentoLegal"
            sSQL += "       AND M.SqMovimento = Cargo.sqMovimentoAto"
            sSQL += " ) END , '01/01/1900') < #" & VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) & "#)"
            empresas.MoveNext()
            If Not empresas.EOF Then
                sSQL += " UNION "
            End If
        End While

        ' Final sort across all companies by cargo code.
        sSQL += " Order By Cargo.cdCargo"

        Return sSQL

    End Function
    ''' <summary>
    ''' Lists, per company, the verbas with a positive CODIGO_TCE in TCSP_VERBAS_VINCULO, excluding
    ''' 1999 and 2901. Each row carries the calculation indicator, 0 when null, and the company
    ''' code. DISTINCT removes repeats caused by several vínculo rows for one verba. The statement
    ''' has no ORDER BY.
    ''' </summary>
    Public Function BuscarSQLVerbasRemuneratorias() As String
        Dim sSQL As String = ""
        Dim cdEmpresa As Integer
        Dim nmFisico As String = ""
        empresas.MoveFirst()
        While Not empresas.EOF
            cdEmpresa = empresas.Fields("CD_EMPRESA").AsInteger
            nmFisico = BuscarNmFisicoEmpresa(cdEmpresa)

            sSQL += "Select distinct Verba.CdVerba"
            sSQL += " , convert(VarChar(50), Verba.dsVerba) As dsVerba"
            sSQL += ", COALESCE(TCSP_VERBAS_VINCULO.INDICADOR_CALCULO ,0) as IN_CALCULO"
            sSQL += ", " & cdEmpresa & " as CdEmpresa"
            sSQL += " From " & nmFisico & ".dbo.Verba"
            sSQL += " Inner Join " & nmFisico & ".dbo.TCSP_VERBAS_VINCULO on (TCSP_VERBAS_VINCULO.ID_VERBA = Verba.cdVerba)"
            sSQL += " Where TCSP_VERBAS_VINCULO.CODIGO_TCE > 0 AND Verba.CdVerba NOT IN (1999, 2901)"
            empresas.MoveNext()
            If Not empresas.EOF Then
                sSQL += " UNION "
            End If
        End While

        Return sSQL
    End Function


    ''' <summary>
    ''' Lists, per company, TCE-flagged cargos of type 0 or 3 whose deactivation date is strictly
    ''' after parData; cargos with no deactivation date are always included. The columns match
    ''' BuscarSQLCargos without the agent and responsible-entity columns.
    ''' </summary>
    Public Function BuscarSQLFuncoes(parData As String) As String
        Dim sSQL As String = ""
        Dim cdEmpresa As Integer
        Dim nmFisico As String = ""
        empresas.MoveFirst()
        While Not empresas.EOF
            cdEmpresa = empresas.Fields("CD_EMPRESA").AsInteger
            nmFisico = BuscarNmFisicoEmpresa(cdEmpresa)

            sSQL += "Select Cargo.CdCargo"
            sSQL += " , CargosImpTce.CodigoTce as CdCargoImpTce"
            sSQL += " , convert(VarChar(50), CARGO.nmCargo) As nmCargo"
            sSQL += ", COALESCE(Cargo.AcumCargo,0) as AcumCargo"
            sSQL += ", COALESCE(TCSPCargoGP.CdRegimeJuridicoCargoTCE,0) as CdRegimeJuridicoCargoTCE"
            sSQL += ", COALESCE(TCSPCargoGP.CdEscolaridadeCargoTCE,0) as CdEscolaridadeCargoTCE"
            sSQL += ", COALESCE(Cargo.TpCargo,0) as TpCargo"
            sSQL += ", COALESCE(TCSPCargoGP.CdFormaProvimentoCargoTCE,0) as CdFormaProvimentoCargoTCE"
            sSQL += ", COALESCE(Cargo.NrCargaHoraria,0) as NrCargaHoraria"
            sSQL += ", Cargo.DtLeiCargo"
            sSQL += ", Cargo.CdTipoDocumentoLegal as CdTipoDocumentoLegal_CARGO"
            sSQL += ", Cargo.DtAnoDocumentoLegal as DtAnoDocumentoLegal_CARGO"
            sSQL += ", Cargo.nrDocumentoLegal as nrDocumentoLegal_CARGO"
            sSQL += ", Cargo.sqMovimentoAto as sqMovimentoAto_CARGO"
            sSQL += ", COALESCE(TCSPCargoGP.inQuadroPessoal, 0) inQuadroPessoal"
            sSQL = sSQL & ", " & cdEmpresa & " as CdEmpresa"
            sSQL = sSQL & " From " & nmFisico & ".dbo.CARGO"
            sSQL = sSQL & " Inner Join " & nmFisico & ".dbo.TCSPCargoGP on (TCSPCargoGP.CdCargo = Cargo.CdCargo AND TCSPCargoGP.inConsideraTCE = 1)"
            sSQL += String.Format(" Left Join TCSPImportacaoCsvCargosFuncoes CargosImpTce ON (CargosImpTce.EmpresaGp =  {0} AND Cargo.CdCargo = CargosImpTce.CodigoGp)", cdEmpresa)
            sSQL = sSQL & " Where CARGO.TpCargo IN (0,3)"
            sSQL = sSQL & " AND (COALESCE(CARGO.DtDesativacao,'12/31/2999') > " & "#" & VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) & "#)"
            empresas.MoveNext()
            If Not empresas.EOF Then
                sSQL = sSQL & " UNION "
            End If
        End While

        Return sSQL
    End Function

    ''' <summary>
    ''' Builds the staffing table per company for cargos that are TCE-flagged, in the personnel
    ''' quadro, have a QUADRO_VAGAS row, are of types other than 3 and 4, and are deactivated after
    ''' the month end. Each cargo gets three counts: budgeted vacancies, vacancies allocated through
    ''' active contracts' headers, and vacancies taken through function movements.
    ''' parTabelaQuadroDeVagas is placed in the text as a table name in the NomeDatabaseGPWork
    ''' database.
    ''' </summary>
    Public Function BuscarSQLQuadroPessoal(parDataInicioMes As String, parDataFimMes As String, parTabelaQuadroDeVagas As String) As String

        Dim nmFisico As String = ""

        Dim sSQL As String = ""
        Dim cdEmpresa As Integer
        empresas.MoveFirst()
        While Not empresas.EOF
            cdEmpresa = empresas.Fields("CD_EMPRESA").AsInteger
            nmFisico = BuscarNmFisicoEmpresa(cdEmpresa)
            sSQL += "SELECT C.cdCargo, C.TpCargo, " & cdEmpresa & " as CdEmpresa, ImpTce.CodigoTce, "
            sSQL += "        COALESCE("
            ' Budgeted vacancies: the latest qtVagasOrcadas for this cargo and company with a
            ' competence up to the month end, or 0 when there is none.
            sSQL += "        (Select TOP 1 W.qtVagasOrcadas FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaQuadroDeVagas & " W"
            sSQL += "              Where W.CdCargo = C.CdCargo"
            sSQL += "              AND w.cdEmpresa = " & cdEmpresa
            sSQL += "              And W.DtCompetencia <= #" & VB6Methods.Format6(parDataFimMes, "mm/dd/yyyy", 0, 0) & "#"
            sSQL += "              Order By W.dtCompetencia DESC"
            sSQL += "        ), 0) AS qtVagasOrcadas,"
            sSQL += "      COALESCE("
            ' Allocated count: contracts active at the month end whose tpRegistro 0 header at the
            ' month start carries this cargo. A grouped COUNT returns no row when nothing matches,
            ' and COALESCE turns that into 0.
            sSQL += "      (SELECT COUNT(FFH.cdcargo)"
            sSQL += "      FROM " & nmFisico & ".dbo.Funcionario f"
            sSQL += "      Inner Join " & nmFisico & ".dbo.FichaFinanceiraHeader FFH ON (FFH.cdMatricula = F.cdMatricula And FFH.sqContrato = F.sqContrato And FFH.dtCompetencia = #" & VB6Methods.Format6(parDataInicioMes, "mm/dd/yyyy", 0, 0) & "# And tpRegistro = 0)"
            sSQL += "      WHERE COALESCE(f.dtRescisao, '12/31/2999') >= #" & VB6Methods.Format6(parDataFimMes, "mm/dd/yyyy", 0, 0) & "#"
            sSQL += "           AND f.dtAdmissao <= #" & VB6Methods.Format6(parDataFimMes, "mm/dd/yyyy", 0, 0) & "#"
            sSQL += "      And FFH.cdcargo = C.cdCargo"
            sSQL += "      GROUP BY FFH.cdcargo"
            sSQL += "      ), 0) AS qtVagasAlocadas,"
            sSQL += "      COALESCE("
            ' Movement count: movements to this cargo whose situation has inSubstitui 0, differing
            ' from the contract's own cargo or workplace, active at the month start or end. They
            ' must end no earlier than the month end, on contracts active at the month end.
            ' BETWEEN needs a non-null dtfim, so movements without an end date are not counted.
            sSQL += "      (SELECT COUNT(M.cdFuncao)"
            sSQL += "      FROM " & nmFisico & ".dbo.Funcionario f"
            sSQL += "           INNER JOIN " & nmFisico & ".dbo.movimentofuncao m ON(f.cdmatricula = m.cdmatricula AND f.sqcontrato = m.sqcontrato)"
            sSQL += "           INNER JOIN " & nmFisico & ".dbo.situacaocontrato S ON(m.cdsituacaoContrato = s.cdsituacaoContrato AND S.inSubstitui = 0)"
            sSQL += "      WHERE(#" & VB6Methods.Format6(parDataInicioMes, "mm/dd/yyyy", 0, 0) & "# BETWEEN m.Dtinicio AND m.dtfim"
            sSQL += "            OR #" & VB6Methods.Format6(parDataFimMes, "mm/dd/yyyy", 0, 0) & "# BETWEEN m.Dtinicio AND m.dtfim)"
            sSQL += "           AND (m.cdlocal <> f.cdlocal OR m.cdfuncao <> f.cdcargo)"
            sSQL += "           AND COALESCE(m.dtfim, '12/31/2999') >= #" & VB6Methods.Format6(parDataFimMes, "mm/dd/yyyy", 0, 0) & "#"
            sSQL += "           AND COALESCE(f.dtRescisao, '12/31/2999') >= #" & VB6Methods.Format6(parDataFimMes, "mm/dd/yyyy", 0, 0) & "#"
            sSQL += "           AND f.dtAdmissao <= #" & VB6Methods.Format6(parDataFimMes, "mm/dd/yyyy", 0, 0) & "#"
            sSQL += "         And M.cdFuncao = C.cdCargo"
            sSQL += "      GROUP BY M.cdFuncao"
            sSQL += "      ), 0) as qtVagasMovimento"
            sSQL = sSQL & "  FROM " & nmFisico & ".dbo.CARGO C"
            sSQL = sSQL & " INNER Join " & nmFisico & ".dbo.TCSPCargoGP ON (C.CdCargo = TCSPCargoGP.CdCargo)"
            sSQL += String.Format(" LEFT Join TCSPImportacaoCsvCargosFuncoes ImpTce ON (ImpTce.EmpresaGp = {0} AND ImpTce.CodigoGp = C.cdCargo)", cdEmpresa)
            sSQL = sSQL & " WHERE C.TpCargo NOT IN (3, 4) "
            sSQL = sSQL & "   AND EXISTS (select id from " & nmFisico & ".dbo.QUADRO_VAGAS QV WHERE QV.IDF_CARGO = C.ID)"
            sSQL = sSQL & "   AND TCSPCargoGP.inConsideraTCE = 1"
            sSQL = sSQL & "   AND TCSPCargoGP.inQuadroPessoal = 1"
            sSQL = sSQL & "   AND COALESCE(C.DtDesativacao , '12/31/2999') > #" & VB6Methods.Format6(parDataFimMes, "mm/dd/yyyy", 0, 0) & "#"

            empresas.MoveNext()
            If Not empresas.EOF Then
                sSQL = sSQL & " UNION "
            End If
        End While
        ' Final sort across companies by cargo code.
        sSQL = sSQL & " Order By C.cdCargo"

        Return sSQL
    End Function
    ''' <summary>
    ''' Lists, per company, contracts with inSituacaoFuncional 2 or 3 that are active in the month
    ''' of parMes/parExercicio. Each row carries person data, admission and retirement dates, and
    ''' the name of the origin cargo looked up by ID_CARGO_ORIGEM.
    ''' </summary>
    Public Function BuscarSQLAposentado(parExercicio As Short, parMes As Short) As String
        Dim sSQL As String = ""
        Dim cdEmpresa As Integer
        Dim nmFisico As String = ""
        Dim DtPagamento = VB6Methods.Format6("01/" & parMes & "/" & parExercicio, "dd/mm/yyyy", 0, 0)
        empresas.MoveFirst()
        While Not empresas.EOF
            cdEmpresa = empresas.Fields("CD_EMPRESA").AsInteger
            nmFisico = BuscarNmFisicoEmpresa(cdEmpresa)
            sSQL += "Select inSituacaoFuncional, Pessoa.cdPessoa, cdmatricula, sqcontrato "
            sSQL += ",Pessoa.nmPessoa"
            sSQL += " ,Pessoa.nrCpf"
            sSQL += " ,Pessoa.nmMae"
            sSQL += " ,Pessoa.DtNascimento"
            sSQL += " ,ID_CARGO_ORIGEM"
            sSQL += " ,Funcionario.cdmatricula"
            sSQL += " ,Funcionario.sqcontrato"
            sSQL += " ,Funcionario.dtAposentadoria"
            sSQL += " ,Funcionario.dtadmissao"
            sSQL += " ,(select nmcargo from " & nmFisico & ".dbo.Cargo where id =  ID_CARGO_ORIGEM) as nmcargo "
            sSQL = sSQL & "," & cdEmpresa & " as CdEmpresa"
            sSQL = sSQL & " From " & nmFisico & ".dbo.Pessoa"
            sSQL = sSQL & " Inner Join " & nmFisico & ".dbo.Funcionario ON (Pessoa.cdPessoa = Funcionario.cdPessoa)"
            sSQL = sSQL & " Inner Join " & nmFisico & ".dbo.Cargo ON (Funcionario.cdCargo = Cargo.CdCargo)"
            ' These date conditions sit in the ON clause of the inner join to Cargo, which filters
            ' the same way a WHERE clause would.
            sSQL = sSQL & " AND COALESCE(Funcionario.dtRescisao, '12/31/2999') >= #" & VB6Methods.Format6(DtPagamento, "MM/DD/YYYY", 0, 0) & "# "
            ' The admission bound is the month's last day: the first day plus one month minus one
            ' day, for example 29 February 2024 for February 2024.
            sSQL = sSQL & " AND Funcionario.dtAdmissao <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, DtPagamento)), "mm/dd/yyyy", 0, 0) & "#"
            sSQL += " AND Funcionario.inSituacaoFuncional in (2,3)"
            empresas.MoveNext()
            If Not empresas.EOF Then
                sSQL = sSQL & " UNION "
            End If
        End While
        ' Sort by situation, then CPF, across all companies.
        sSQL = sSQL & " ORDER BY inSituacaoFuncional, Pessoa.nrCpf"
        Return sSQL
    End Function

    ''' <summary>
    ''' Computes payroll summary totals for the competence across all grouped companies: FGTS, plus
    ''' general and own-regime contributions, each split between political and other agents. For
    ''' each company, verbas configured as tpVerba 5, 6 or 7 in TCSPVerbasAudesp become IN lists.
    ''' One query sums their month entries, and the rows are signed and accumulated. The negativity
    ''' checks run on totals combined over all companies. When a recordset fails or a company has no
    ''' configured verbas, the function exits early and returns Nothing.
    ''' </summary>
    Function CalcularResumoFolha(pardtCompetencia As Date) As clsContainer
        Dim cdEmpresa As Integer
        Dim nmFisico As String = ""
        Dim filtrotpVerba_5 As String = ""
        Dim filtrotpVerba_6 As String = ""
        Dim filtrotpVerba_7 As String = ""
        Dim rstTpVerba, RstFolha As DAORecordset
        Dim ContainerResumoFolha As New clsContainer
        ContainerResumoFolha.AddField("VlFGTS", enuContainerDataType.dtCurrency)
        ContainerResumoFolha.AddField("VlContribPrevGeralAgPolitico", enuContainerDataType.dtCurrency)
        ContainerResumoFolha.AddField("VlContribPrevProprioAgPolitico", enuContainerDataType.dtCurrency)
        ContainerResumoFolha.AddField("VlContribPrevGeralAgNaoPolitico", enuContainerDataType.dtCurrency)
        ContainerResumoFolha.AddField("VlContribPrevProprioAgNaoPolitico", enuContainerDataType.dtCurrency)
        ' One-character holders for the sign and the verba category of the row being processed.
        Dim inOperacao As New VB6FixedString(1)
        Dim tpCategoria As New VB6FixedString(1)
        Dim TemCriticaImpeditivaAUDESPAgrupada As Boolean = False
        Dim VlFGTS As Double = 0
        Dim VlContribPrevGeralAgPolitico As Double = 0
        Dim VlContribPrevProprioAgPolitico As Double = 0
        Dim VlContribPrevGeralAgNaoPolitico As Double = 0
        Dim VlContribPrevProprioAgNaoPolitico As Double = 0
        empresas.MoveFirst()
        While Not empresas.EOF
            cdEmpresa = empresas.Fields("CD_EMPRESA").AsInteger
            nmFisico = BuscarNmFisicoEmpresa(cdEmpresa)
            ' Each list starts with 0, so it is never empty inside IN (...). With type 5 verbas 10
            ' and 20 the text becomes 0,10,20; with none it is just 0.
            filtrotpVerba_5 = "0,"
            filtrotpVerba_6 = "0,"
            filtrotpVerba_7 = "0,"
            ' Writes the shared glbSQL variable, replacing any text another method left there. The
            ' configuration is read from each company's own database.
            glbSQL = " SELECT * FROM " & nmFisico & ".dbo.TCSPVerbasAudesp WHERE tpVerba in (5, 6, 7)"
            If Not supCreateRecordset(glbSQL, enuAmbiente.Empresa, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rstTpVerba) Then
                Exit Function
            End If
            ' A company with no configured verbas ends the whole summary, including totals already
            ' gathered for earlier companies.
            If rstTpVerba.EOF Then
                Exit Function
            End If
            Do While Not rstTpVerba.EOF
                Select Case rstTpVerba("tpVerba").Value
                    Case 5
                        filtrotpVerba_5 = filtrotpVerba_5 & rstTpVerba("cdVerba").Value & ","
                    Case 6
                        filtrotpVerba_6 = filtrotpVerba_6 & rstTpVerba("cdVerba").Value & ","
                    Case 7
                        filtrotpVerba_7 = filtrotpVerba_7 & rstTpVerba("cdVerba").Value & ","
                End Select
                rstTpVerba.MoveNext()
            Loop
            ' Drops the trailing comma left by the loop above.
            filtrotpVerba_5 = Mid(filtrotpVerba_5, 1, VB6Methods.Len6(filtrotpVerba_5) - 1)
            filtrotpVerba_6 = Mid(filtrotpVerba_6, 1, VB6Methods.Len6(filtrotpVerba_6) - 1)
            filtrotpVerba_7 = Mid(filtrotpVerba_7, 1, VB6Methods.Len6(filtrotpVerba_7) - 1)

            ' Three SELECTs, one per tpVerba, tagged 5, 6 and 7 so the accumulation can route
            ' rows. Each sums month entries by verba, retification flag, category and
            ' political-agent code. The agent comes from the cargo on the header with the highest
            ' tpRegistro for the competence.
            glbSQL = " SELECT 5 as tpVerba, "
            glbSQL = glbSQL & "       FF.cdVerba,"
            glbSQL = glbSQL & "       SUM(FF.VlMensal) VlMensal,"
            glbSQL = glbSQL & "       FF.inRetificacao,"
            glbSQL = glbSQL & "       V.tpCategoria, "
            glbSQL = glbSQL & "       C.CdAgente "
            glbSQL = glbSQL & "  FROM " & nmFisico & ".dbo.FichaFinanceira FF"
            glbSQL = glbSQL & " INNER JOIN " & nmFisico & ".dbo.Verba V ON (V.cdVerba = FF.cdVerba) "
            glbSQL = glbSQL & " INNER JOIN " & nmFisico & ".dbo.Funcionario F ON (FF.cdmatricula = F.cdmatricula and FF.sqcontrato = F.sqContrato) "
            glbSQL = glbSQL & " INNER JOIN " & nmFisico & ".dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = FF.cdMatricula"
            glbSQL = glbSQL & "                                                             AND FFH.sqContrato = FF.sqContrato"
            glbSQL = glbSQL & "                                                             AND FFH.dtCompetencia = FF.dtCompetencia"
            glbSQL = glbSQL & "                                                             AND FFH.tpRegistro = (SELECT MAX(tpRegistro)"
            glbSQL = glbSQL & "                                                                                     FROM " & nmFisico & ".dbo.FichaFinanceiraHeader FFH1"
            glbSQL = glbSQL & "                                                                                    WHERE FFH1.cdMatricula = FFH.cdMatricula"
            glbSQL = glbSQL & "                                                                                      AND FFH1.sqContrato = FFH.sqContrato"
            glbSQL = glbSQL & "                                                                                      AND FFH1.dtCompetencia = FFH.dtCompetencia)"
            glbSQL = glbSQL & "  LEFT JOIN " & nmFisico & ".dbo.TCSPAgentesPoliticosCargos C ON (C.CdCargo = FFH.cdCargo) "
            glbSQL = glbSQL & "  LEFT JOIN " & nmFisico & ".dbo.FICHAFINANCEIRA FFI ON FFI.cdMatricula = FF.cdMatricula"
            glbSQL = glbSQL & "                                                       AND FFI.sqContrato = FF.sqContrato"
            glbSQL = glbSQL & "                                                       AND FFI.dtCompetencia = FF.dtCompetencia"
            glbSQL = glbSQL & "                                                       AND FFI.sqHabilitacao > 0"
            glbSQL = glbSQL & "                                                       AND FFI.cdVerba = FF.cdVerba"
            ' FFI looks for the same verba in calculation types 1, 5 or 6. The WHERE keeps an
            ' entry when FFI found a row of the entry's own type, or when FFI found nothing.
            ' FFI.tpCalculo is never 9, so a tpCalculo 9 entry survives only when its verba has no
            ' type 1, 5 or 6 entry that month.
            glbSQL = glbSQL & "                                                       AND FFI.tpCalculo IN (1, 5, 6)"
            glbSQL = glbSQL & " WHERE FF.dtCompetencia = #" & VB6Methods.Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and   FF.tpCalculo  IN (1, 5, 6, 9)"
            glbSQL = glbSQL & " and   (((FFI.tpCalculo <> 9) AND (FF.tpCalculo = FFI.tpCalculo)) OR (FFI.cdVerba is null))"
            glbSQL = glbSQL & " and   FF.sqHabilitacao > 0 "
            glbSQL = glbSQL & " and   FF.cdVerba in (" & filtrotpVerba_5 & ")"
            glbSQL = glbSQL & " and   V.cdVerba = FF.cdVerba "
            glbSQL = glbSQL & " and   V.cdVerba NOT IN (1999, 2901) "
            glbSQL = glbSQL & " GROUP BY FF.cdVerba, FF.inRetificacao, V.tpCategoria, C.CdAgente "
            glbSQL = glbSQL & " UNION "
            glbSQL = glbSQL & "SELECT 6 as tpVerba, "
            glbSQL = glbSQL & "       FF.cdVerba,"
            glbSQL = glbSQL & "       SUM(FF.VlMensal) VlMensal,"
            glbSQL = glbSQL & "       FF.inRetificacao,"
            glbSQL = glbSQL & "       V.tpCategoria, "
            glbSQL = glbSQL & "       C.CdAgente "
            glbSQL = glbSQL & "  FROM " & nmFisico & ".dbo.FichaFinanceira FF"
            glbSQL = glbSQL & " INNER JOIN " & nmFisico & ".dbo.Verba V ON (V.cdVerba = FF.cdVerba) "
            glbSQL = glbSQL & " INNER JOIN " & nmFisico & ".dbo.Funcionario F ON (FF.cdMatricula = F.cdMatricula and FF.sqContrato = F.sqContrato) "
            glbSQL = glbSQL & " INNER JOIN " & nmFisico & ".dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = FF.cdMatricula"
            glbSQL = glbSQL & "                                                             AND FFH.sqContrato = FF.sqContrato"
            glbSQL = glbSQL & "                                                             AND FFH.dtCompetencia = FF.dtCompetencia"
            glbSQL = glbSQL & "                                                             AND FFH.tpRegistro = (SELECT MAX(tpRegistro)"
            glbSQL = glbSQL & "                                                                                     FROM " & nmFisico & ".dbo.FichaFinanceiraHeader FFH1"
            glbSQL = glbSQL & "                                                                                    WHERE FFH1.cdMatricula = FFH.cdMatricula"
            glbSQL = glbSQL & "                                                                                      AND FFH1.sqContrato = FFH.sqContrato"
            glbSQL = glbSQL & "                                                                                      AND FFH1.dtCompetencia = FFH.dtCompetencia)"
            glbSQL = glbSQL & "  LEFT JOIN " & nmFisico & ".dbo.TCSPAgentesPoliticosCargos C ON (C.CdCargo = FFH.cdCargo) "
            glbSQL = glbSQL & "  LEFT JOIN " & nmFisico & ".dbo.FICHAFINANCEIRA FFI ON FFI.cdMatricula = FF.cdMatricula"
            glbSQL = glbSQL & "                                                       AND FFI.sqContrato = FF.sqContrato"
            glbSQL = glbSQL & "                                                       AND FFI.dtCompetencia = FF.dtCompetencia"
            glbSQL = glbSQL & "                                                       AND FFI.sqHabilitacao > 0"
            glbSQL = glbSQL & "                                                       AND FFI.cdVerba = FF.cdVerba"
            glbSQL = glbSQL & "                                                       AND FFI.tpCalculo IN (1, 5, 6)"
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & " FF.dtCompetencia = #" & VB6Methods.Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and   FF.tpCalculo IN (1, 5, 6, 9)"
            glbSQL = glbSQL & " and   (((FFI.tpCalculo <> 9) AND (FF.tpCalculo = FFI.tpCalculo)) OR (FFI.cdVerba is null))"
            glbSQL = glbSQL & " and   FF.sqHabilitacao > 0 "
            glbSQL = glbSQL & " and   FF.cdVerba in (" & filtrotpVerba_6 & ")"
            glbSQL = glbSQL & " and   V.cdVerba = FF.cdVerba"
            glbSQL = glbSQL & " and   V.cdVerba NOT IN (1999, 2901) "
            glbSQL = glbSQL & " GROUP BY FF.cdVerba, FF.inRetificacao, V.tpCategoria, C.CdAgente "
            glbSQL = glbSQL & " UNION "
            glbSQL = glbSQL & "SELECT 7 as tpVerba, "
            glbSQL = glbSQL & "       FF.cdVerba,"
            glbSQL = glbSQL & "       SUM(FF.VlMensal) VlMensal,"
            glbSQL = glbSQL & "       FF.inRetificacao,"
            glbSQL = glbSQL & "       V.tpCategoria, "
            glbSQL = glbSQL & "       C.CdAgente "
            glbSQL = glbSQL & "  FROM " & nmFisico & ".dbo.FichaFinanceira FF"
            glbSQL = glbSQL & " INNER JOIN " & nmFisico & ".dbo.Verba V ON (V.cdVerba = FF.cdVerba) "
            glbSQL = glbSQL & " INNER JOIN " & nmFisico & ".dbo.Funcionario F ON (FF.cdmatricula = F.cdmatricula and FF.sqcontrato = F.sqContrato) "
            glbSQL = glbSQL & " INNER JOIN " & nmFisico & ".dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = FF.cdMatricula"
            glbSQL = glbSQL & "                                                             AND FFH.sqContrato = FF.sqContrato"
            glbSQL = glbSQL & "                                                             AND FFH.dtCompetencia = FF.dtCompetencia"
            glbSQL = glbSQL & "                                                             AND FFH.tpRegistro = (SELECT MAX(tpRegistro)"
            glbSQL = glbSQL & "                                                                                     FROM " & nmFisico & ".dbo.FichaFinanceiraHeader FFH1"
            glbSQL = glbSQL & "                                                                                    WHERE FFH1.cdMatricula = FFH.cdMatricula"
            glbSQL = glbSQL & "                                                                                      AND FFH1.sqContrato = FFH.sqContrato"
            glbSQL = glbSQL & "                                                                                      AND FFH1.dtCompetencia = FFH.dtCompetencia)"
            glbSQL = glbSQL & "  LEFT JOIN " & nmFisico & ".dbo.TCSPAgentesPoliticosCargos C ON (C.CdCargo = FFH.cdCargo) "
            glbSQL = glbSQL & "  LEFT JOIN " & nmFisico & ".dbo.FICHAFINANCEIRA FFI ON FFI.cdMatricula = FF.cdMatricula"
            glbSQL = glbSQL & "                                                       AND FFI.sqContrato = FF.sqContrato"
            glbSQL = glbSQL & "                                                       AND FFI.dtCompetencia = FF.dtCompetencia"
            glbSQL = glbSQL & "                                                       AND FFI.sqHabilitacao > 0"
            glbSQL = glbSQL & "                                                       AND FFI.cdVerba = FF.cdVerba"
            glbSQL = glbSQL & "                                                       AND FFI.tpCalculo IN (1, 5, 6)"
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & " FF.dtCompetencia = #" & VB6Methods.Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and   FF.tpCalculo  IN (1, 5, 6, 9)"
            glbSQL = glbSQL & " and   (((FFI.tpCalculo <> 9) AND (FF.tpCalculo = FFI.tpCalculo)) OR (FFI.cdVerba is null))"
            glbSQL = glbSQL & " and   FF.sqHabilitacao > 0 "
            glbSQL = glbSQL & " and   FF.cdVerba in (" & filtrotpVerba_7 & ")"
            glbSQL = glbSQL & " and   V.cdVerba = FF.cdVerba"
            glbSQL = glbSQL & " and   V.cdVerba NOT IN (1999, 2901) "
            glbSQL = glbSQL & " GROUP BY FF.cdVerba, FF.inRetificacao, V.tpCategoria, C.CdAgente "
            ' Sorted by tpVerba. The accumulation below does not rely on this order, because it
            ' scans every row for each configuration row.
            glbSQL = glbSQL & " ORDER BY tpVerba "
            If Not supCreateRecordset(glbSQL, enuAmbiente.Empresa, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, RstFolha) Then
                Exit Function
            End If
            If Not RstFolha.EOF Then
                ' For each configuration row, every summary row is scanned and only rows with the
                ' same verba and tpVerba are applied. A verba configured under two tpVerba values
                ' therefore contributes once to each.
                rstTpVerba.MoveFirst()
                Do While Not rstTpVerba.EOF
                    ' Rewinds the summary rows for each configuration row. The RecordCount guard
                    ' avoids repositioning an empty set.
                    If RstFolha.RecordCount > 0 Then
                        RstFolha.MoveFirst()
                    End If
                    Do While Not RstFolha.EOF
                        If rstTpVerba("cdVerba").Value = RstFolha("cdVerba").Value And rstTpVerba("tpVerba").Value = RstFolha("tpVerba").Value Then
                            ' Sign rule: start from '+' and take '-' when the configuration's
                            ' inOperacao is '-'. Then, unless the row is flagged B, invert the
                            ' sign for proventos or category V flagged D and for discounts flagged
                            ' C. Example: a provento configured '-' with inRetificacao D ends as
                            ' '+'.
                            inOperacao.Value = "+"
                            If Not modRotinas.IsNull(rstTpVerba("inOperacao").Value) Then
                                If rstTpVerba("inOperacao").Value = "-" Then
                                    inOperacao.Value = "-"
                                End If
                            End If

                            ' Rows flagged B keep the configured sign whatever their category.
                            If RstFolha("inRetificacao").Value <> "B" Then
                                tpCategoria.Value = RstFolha("TpCategoria").Value
                                If tpCategoria.Value = "P" Then
                                    If RstFolha("inRetificacao").Value = "D" Then
                                        If inOperacao.Value = "-" Then
                                            inOperacao.Value = "+"
                                        Else
                                            inOperacao.Value = "-"
                                        End If
                                    End If
                                ElseIf tpCategoria.Value = "D" Then
                                    If RstFolha("inRetificacao").Value = "C" Then
                                        If inOperacao.Value = "+" Then
                                            inOperacao.Value = "-"
                                        Else
                                            inOperacao.Value = "+"
                                        End If
                                    End If
                                ElseIf tpCategoria.Value = "V" Then
                                    If RstFolha("inRetificacao").Value = "D" Then
                                        If inOperacao.Value = "-" Then
                                            inOperacao.Value = "+"
                                        Else
                                            inOperacao.Value = "-"
                                        End If
                                    End If
                                End If
                            End If
                            ' Routing: tpVerba 5 feeds FGTS. Types 6 and 7 feed the general and
                            ' own-regime totals: the political bucket when cdAgente is set and
                            ' non-zero, otherwise the non-political one.
                            Select Case RstFolha("tpVerba").Value
                                Case 5
                                    VlFGTS = CalcularValorVerbaResumo(VlFGTS, RstFolha("vlMensal").Value, inOperacao.Value)

                                Case 6
                                    If IsNullOrZero(RstFolha("cdAgente").Value) Then
                                        VlContribPrevGeralAgNaoPolitico = CalcularValorVerbaResumo(VlContribPrevGeralAgNaoPolitico, RstFolha("vlMensal").Value, inOperacao.Value)
                                    Else
                                        VlContribPrevGeralAgPolitico = CalcularValorVerbaResumo(VlContribPrevGeralAgPolitico, RstFolha("vlMensal").Value, inOperacao.Value)
                                    End If

                                Case 7
                                    If IsNullOrZero(RstFolha("cdAgente").Value) Then
                                        VlContribPrevProprioAgNaoPolitico = CalcularValorVerbaResumo(VlContribPrevProprioAgNaoPolitico, RstFolha("vlMensal").Value, inOperacao.Value)
                                    Else
                                        VlContribPrevProprioAgPolitico = CalcularValorVerbaResumo(VlContribPrevProprioAgPolitico, RstFolha("vlMensal").Value, inOperacao.Value)
                                    End If
                            End Select
                        End If
                        RstFolha.MoveNext()
                    Loop
                    rstTpVerba.MoveNext()
                Loop

            End If
            ' Totals keep accumulating across companies; the checks below run on the combined
            ' values.
            empresas.MoveNext()
        End While
        ' Each negative total adds a blocking critique under RESUMO_FOLHA and sets the flag. A
        ' single negative total therefore leaves the returned container with no row.
        If VlFGTS < 0 Then
            TemCriticaImpeditivaAUDESPAgrupada = True
            Critica.AddCriticaImpeditiva(Critica.RESUMO_FOLHA, "O valor total das Verbas FGTS é igual a -5.698. AUDESP não aceita valor negativo.")
        End If

        If VlContribPrevGeralAgPolitico < 0 Then
            TemCriticaImpeditivaAUDESPAgrupada = True
            Critica.AddCriticaImpeditiva(Critica.RESUMO_FOLHA, "O valor total das Verbas Contribuição Previdenciária Geral é igual a -9.988. AUDESP não aceita valor negativo.")
        End If

        If VlContribPrevProprioAgPolitico < 0 Then
            TemCriticaImpeditivaAUDESPAgrupada = True
            Critica.AddCriticaImpeditiva(Critica.RESUMO_FOLHA, "O valor total das Verbas Contribuição Previdenciária Regime Próprio é igual a -9.988. AUDESP não aceita valor negativo.")
        End If

        If VlContribPrevGeralAgNaoPolitico < 0 Then
            TemCriticaImpeditivaAUDESPAgrupada = True
            Critica.AddCriticaImpeditiva(Critica.RESUMO_FOLHA, "O valor total das Verbas Contribuição Previdenciária Geral é igual a -9.988. AUDESP não aceita valor negativo.")
        End If

        If VlContribPrevProprioAgNaoPolitico < 0 Then
            TemCriticaImpeditivaAUDESPAgrupada = True
            Critica.AddCriticaImpeditiva(Critica.RESUMO_FOLHA, "O valor total das Verbas Contribuição Previdenciária Regime Próprio é igual a -9.988. AUDESP não aceita valor negativo.")
        End If

        ' A row is inserted only when there are no blocking critiques. Each value is formatted by
        ' Format6 and converted by supConverteNumeroFormatoAmericano before being stored as text.
        If Not TemCriticaImpeditivaAUDESPAgrupada Then
            ContainerResumoFolha.Insert()
            ContainerResumoFolha.Fields("VlFGTS").AsString = supConverteNumeroFormatoAmericano(VB6Methods.Format6(VlFGTS, "0.00,", 0, 0))
            ContainerResumoFolha.Fields("VlContribPrevGeralAgPolitico").AsString = supConverteNumeroFormatoAmericano(VB6Methods.Format6(VlContribPrevGeralAgPolitico, "0.00,", 0, 0))
            ContainerResumoFolha.Fields("VlContribPrevProprioAgPolitico").AsString = supConverteNumeroFormatoAmericano(VB6Methods.Format6(VlContribPrevProprioAgPolitico, "0.00,", 0, 0))
            ContainerResumoFolha.Fields("VlContribPrevGeralAgNaoPolitico").AsString = supConverteNumeroFormatoAmericano(VB6Methods.Format6(VlContribPrevGeralAgNaoPolitico, "0.00,", 0, 0))
            ContainerResumoFolha.Fields("VlContribPrevProprioAgNaoPolitico").AsString = supConverteNumeroFormatoAmericano(VB6Methods.Format6(VlContribPrevProprioAgNaoPolitico, "0.00,", 0, 0))
        End If
        ' The return value is set before the recordsets are closed. Only the last company's
        ' recordsets are still referenced here, and each is closed only when it is at EOF.
        CalcularResumoFolha = ContainerResumoFolha
        If RstFolha.EOF Then
            RstFolha.Close()
        End If
        If rstTpVerba.EOF Then
            rstTpVerba.Close()
        End If

    End Function

    ''' <summary>
    ''' Applies one entry to a running total: '-' subtracts and any other sign adds. Example: a
    ''' total of 100 and an entry of 30 give 70 with '-' and 130 with '+'.
    ''' </summary>
    Private Function CalcularValorVerbaResumo(parValVerba As Double, parValOperacao As Double, parTpOperacao As String) As Double


        If parTpOperacao = "-" Then
            CalcularValorVerbaResumo = parValVerba - parValOperacao
        Else
            CalcularValorVerbaResumo = parValVerba + parValOperacao
        End If


    End Function

    ''' <summary>
    ''' Lists, per company, people with an active contract (inSituacaoFuncional 1) that has a
    ''' tpRegistro 0 header at parData with a TCE-flagged cargo. The contract must not be rescinded
    ''' before parDataResc and must be admitted before the month after parData. Education data come
    ''' from derived table K: person-level events (matricula and contract 0) of the company's
    ''' instruction event, mapped to a TCE code or -1. A person with several such events or
    ''' contracts appears in several rows.
    ''' </summary>
    Public Function BuscarSQLAgentesPublicos(parData As Date, parDataResc As Date) As String
        Dim sSQL As String = ""
        Dim cdEmpresa As Integer
        Dim nmFisico As String = ""
        ' One month after parData; admission must be strictly earlier. With parData 2024-02-01 the
        ' bound is 2024-03-01, so admissions up to 2024-02-29 qualify.
        Dim dataCompetencial = parData.AddMonths(1)
        empresas.MoveFirst()
        While Not empresas.EOF
            cdEmpresa = empresas.Fields("CD_EMPRESA").AsInteger
            nmFisico = BuscarNmFisicoEmpresa(cdEmpresa)

            sSQL += "Select Pessoa.cdPessoa"
            sSQL += ",Pessoa.nmPessoa"
            sSQL += " ,Pessoa.nrCpf"
            sSQL += " ,Pessoa.nrPis"
            sSQL += " ,Pessoa.DtNascimento"
            sSQL += " ,Pessoa.NmMae"
            sSQL += " ,Pessoa.TpSexo"
            sSQL += " ,Pessoa.cdnacionalidade"
            sSQL += " ,Nacionalidade.InNacionalidadeBrasileira"
            sSQL += " ,k.cdOcorrencia"
            sSQL += " ,k.dsOcorrencia"
            sSQL += " ,k.dtEventoOcorrencia"
            sSQL += " ,coalesce ( k.dsNivel , '' ) dsNivel"
            sSQL += " ,coalesce ( TIPOESCOLARIDADETCE.cdTCE , - 1 ) cdTCE"
            sSQL += " ,Funcionario.cdMatricula"
            sSQL += " ,Funcionario.sqContrato"
            sSQL += " ,Funcionario.dtRescisao"
            sSQL = sSQL & "," & cdEmpresa & " as CdEmpresa"
            sSQL = sSQL & " From " & nmFisico & ".dbo.Pessoa"
            sSQL = sSQL & " Left Join " & nmFisico & ".dbo.Nacionalidade on (Pessoa.cdNacionalidade = Nacionalidade.cdNacionalidade)"
            sSQL += " Left Join (Select "
            sSQL += "          EventoFuncional.cdPessoa"
            sSQL += "         ,EventoFuncional.dtEventoOcorrencia"
            sSQL += "         ,EventoFuncional.cdNivel"
            sSQL += "         ,EventoOcorrencia.dsOcorrencia"
            sSQL += "         ,EventoOcorrencia.cdEvento"
            sSQL += "         ,EventoOcorrencia.cdOcorrencia"
            sSQL += "         ,EVENTOOCORRENCIANIVEL.dsNivel"
            sSQL = sSQL & "         From " & nmFisico & ".dbo.EventoFuncional"
            sSQL = sSQL & "         Inner Join " & nmFisico & ".dbo.EventoOcorrencia ON (EventoFuncional.cdEvento = EventoOcorrencia.cdEvento"
            sSQL = sSQL & "                             and EventoFuncional.cdOcorrencia = EventoOcorrencia.cdOcorrencia)"
            ' Restricts events to the instruction event configured on the Empresa table.
            sSQL = sSQL & "         Inner Join " & nmFisico & ".dbo.Empresa ON (EventoOcorrencia.cdEvento = Empresa.CdEventoInstrucao)"
            sSQL = sSQL & "         Left Join " & nmFisico & ".dbo.EventoOcorrenciaNivel ON (EventoFuncional.cdEvento = EventoOcorrenciaNivel.cdEvento"
            sSQL = sSQL & "                               And EventoFuncional.cdOcorrencia = EventoOcorrenciaNivel.cdOcorrencia"
            sSQL = sSQL & "                               And EventoFuncional.cdNivel = EventoOcorrenciaNivel.cdNivel)"
            sSQL = sSQL & "         Where EventoFuncional.cdMatricula = 0"
            sSQL = sSQL & "           and EventoFuncional.sqContrato = 0) AS K"
            sSQL += " ON (Pessoa.cdPessoa = k.cdPessoa)"
            sSQL = sSQL & " Left Join " & nmFisico & ".dbo.TCSPTipoEscolaridadeAUDESP TIPOESCOLARIDADETCE ON (k.cdocorrencia = TIPOESCOLARIDADETCE.cdGP)"
            sSQL = sSQL & " Inner Join " & nmFisico & ".dbo.Funcionario ON (Pessoa.cdPessoa = Funcionario.cdPessoa)"
            sSQL = sSQL & " Inner Join " & nmFisico & ".dbo.FichaFinanceiraHeader FFH ON (FFH.cdMatricula = Funcionario.cdMatricula And FFH.sqContrato = Funcionario.sqContrato And FFH.dtCompetencia = #" & VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) & "# And tpRegistro = 0)"
            sSQL = sSQL & " Inner Join " & nmFisico & ".dbo.TCSPCargoGP ON (FFH.cdCargo = TCSPCargoGP.CdCargo AND TCSPCargoGP.inConsideraTCE = 1)"
            sSQL = sSQL & " Where COALESCE(Funcionario.dtRescisao, '12/31/2999') >= #" & VB6Methods.Format6(parDataResc, "MM/DD/YYYY", 0, 0) & "# "
            sSQL = sSQL & " AND Funcionario.dtAdmissao < " & dataCompetencial.ToSqlComAspas()
            sSQL += " AND Funcionario.inSituacaoFuncional = 1"
            empresas.MoveNext()
            If Not empresas.EOF Then
                sSQL = sSQL & " UNION "
            End If
        End While
        ' Sort by CPF across companies.
        sSQL += " ORDER BY Pessoa.nrCpf"

        Return sSQL
    End Function
    ''' <summary>
    ''' Scans EmpresaAgrupadoraAtoLegal for a row matching year, number, type and company, and stops
    ''' at the first match. Inicializa must have run for an agrupadora; otherwise the field is
    ''' Nothing and MoveFirst throws. The number is compared as text, so leading zeros and spacing
    ''' must match exactly.
    ''' </summary>
    Function ExisteAtoLegalEmpAgrupadora(parcdEmpresaAgrupadora As Short, parAnoDocumentoLegal As Short, parNumeroDocumentoLegal As String, parTipoDocumentoLegal As Short) As Boolean
        Dim bExiste As Boolean = False
        EmpresaAgrupadoraAtoLegal.MoveFirst()

        While Not EmpresaAgrupadoraAtoLegal.EOF
            If EmpresaAgrupadoraAtoLegal.Fields("DtAnoDocumentoLegal").AsInteger = parAnoDocumentoLegal And
                EmpresaAgrupadoraAtoLegal.Fields("nrDocumentoLegal").AsString = parNumeroDocumentoLegal And
                EmpresaAgrupadoraAtoLegal.Fields("CdTipoDocumentoLegal").AsInteger = parTipoDocumentoLegal And
                EmpresaAgrupadoraAtoLegal.Fields("CdEmpresa").AsInteger = parcdEmpresaAgrupadora Then

                bExiste = True
                Exit While
            End If
            EmpresaAgrupadoraAtoLegal.MoveNext()
        End While
        Return bExiste
    End Function

    ''' <summary>
    ''' Lists, per company, legal documents up to parExercicio from three sources. The first is acts
    ''' referenced by movements on table 1. The second is acts of general movements that have a
    ''' TCSPDocumentoLegalGP row with cdAtoGeral above 0. The third is acts registered as general
    ''' acts considered for accounts. Each row carries the TCE document type and the imported TCE
    ''' number, and UNION removes documents found by more than one source.
    ''' </summary>
    Public Function BuscarSQLAtoNormativo(parExercicio As Short) As String
        Dim sSQL As String = ""
        empresas.MoveFirst()
        While Not empresas.EOF
            Dim cdEmpresa As Integer = empresas.Fields("CD_EMPRESA").AsInteger

            Dim nmFisico = BuscarNmFisicoEmpresa(cdEmpresa)

            sSQL += "Select D.nrDocumentoLegal, D.DtAnoDocumentoLegal, D.CdTipoDocumentoLegal, convert(varchar(255),D.DsDocumentoLegal) AS DsDocumentoLegal, D.DtPublicacao, D.DtVigencia, COALESCE(TT.CdTCE,0) AS CdTCE, " & cdEmpresa & " as CdEmpresa, ImpTce.NumeroTce"
            sSQL += " From " & nmFisico & ".dbo.MovimentoAtoLegalTabela M"
            sSQL += " Inner Join " & nmFisico & ".dbo.DOCUMENTOLEGAL D"
            sSQL += " ON (D.nrDocumentoLegal = M.nrDocumentoLegal"
            sSQL += " And D.DtAnoDocumentoLegal = M.DtAnoDocumentoLegal"
            sSQL += " And D.CdTipoDocumentoLegal = M.CdTipoDocumentoLegal"
            sSQL += " And D.DtAnoDocumentoLegal <= " & parExercicio & ")"
            sSQL += " Inner Join " & nmFisico & ".dbo.TCSPTipoDocumentoAUDESP TT ON (TT.CdGP = D.CdTipoDocumentoLegal)"
            sSQL += String.Format(" Left Join TCSPImportacaoCsvDocumentosLegais ImpTce ON (ImpTce.EmpresaGp = {0} AND ImpTce.NumeroGp = D.nrDocumentoLegal AND ImpTce.AnoGp = D.DtAnoDocumentoLegal)", cdEmpresa)
            sSQL += " Where M.cdTabela = 1 "

            sSQL += " Union"
            sSQL += " Select D.nrDocumentoLegal, D.DtAnoDocumentoLegal, D.CdTipoDocumentoLegal, convert(varchar(255),D.DsDocumentoLegal) AS DsDocumentoLegal, D.DtPublicacao, D.DtVigencia, COALESCE(TT.CdTCE,0) AS CdTCE, " & cdEmpresa & " as CdEmpresa, ImpTce.NumeroTce"
            sSQL += " From " & nmFisico & ".dbo.MOVIMENTOATOLEGAL M"
            sSQL += " Inner Join " & nmFisico & ".dbo.DOCUMENTOLEGAL D"
            sSQL += " ON (D.nrDocumentoLegal = M.nrDocumentoLegal"
            sSQL += " And D.DtAnoDocumentoLegal = M.DtAnoDocumentoLegal"
            sSQL += " And D.CdTipoDocumentoLegal = M.CdTipoDocumentoLegal"
            sSQL += " And D.DtAnoDocumentoLegal <= " & parExercicio & ")"
            sSQL += " Inner Join " & nmFisico & ".dbo.TCSPTipoDocumentoAUDESP TT ON (TT.CdGP = D.CdTipoDocumentoLegal)"
            sSQL += String.Format(" Left Join TCSPImportacaoCsvDocumentosLegais ImpTce ON (ImpTce.EmpresaGp = {0} AND ImpTce.NumeroGp = D.nrDocumentoLegal AND ImpTce.AnoGp = D.DtAnoDocumentoLegal)", cdEmpresa)
            sSQL += " Left Join " & nmFisico & ".dbo.TCSPDocumentoLegalGP AG"
            sSQL += " ON ( AG.nrDocumentoLegal = M.nrDocumentoLegal"
            sSQL += "      And AG.DtAnoDocumentoLegal = M.DtAnoDocumentoLegal"
            sSQL += "      And AG.CdTipoDocumentoLegal = M.CdTipoDocumentoLegal)"
            ' Filtering on AG.cdAtoGeral in the WHERE discards rows where the LEFT JOIN found
            ' nothing, so this branch keeps only movements that have a general-act row.
            sSQL += "      Where AG.cdAtoGeral > 0 "
            sSQL += " Union"
            sSQL += " Select D.nrDocumentoLegal, D.DtAnoDocumentoLegal, D.CdTipoDocumentoLegal, convert(varchar(255),D.DsDocumentoLegal) AS DsDocumentoLegal, D.DtPublicacao, D.DtVigencia, COALESCE(TT.CdTCE,0) AS CdTCE, " & cdEmpresa & " as CdEmpresa, ImpTce.NumeroTce"
            sSQL += " From " & nmFisico & ".dbo.DOCUMENTOLEGAL D"
            sSQL += " Inner Join " & nmFisico & ".dbo.TCSPDocumentoLegalGP M"
            sSQL += " ON (D.nrDocumentoLegal = M.nrDocumentoLegal"
            sSQL += " and D.DtAnoDocumentoLegal = M.DtAnoDocumentoLegal"
            sSQL += " and D.CdTipoDocumentoLegal = M.CdTipoDocumentoLegal"
            sSQL += " And D.DtAnoDocumentoLegal <= " & parExercicio & ")"
            sSQL += " Inner Join " & nmFisico & ".dbo.TCSPAtosGeraisAUDESP T ON (T.cdAtoGeral = M.cdAtoGeral AND T.inConsideraPrestacaoContas = 1)"
            sSQL += " Inner Join " & nmFisico & ".dbo.TCSPTipoDocumentoAUDESP TT ON (TT.CdGP = D.CdTipoDocumentoLegal)"
            sSQL += String.Format(" Left Join TCSPImportacaoCsvDocumentosLegais ImpTce ON (ImpTce.EmpresaGp = {0} AND ImpTce.NumeroGp = D.nrDocumentoLegal AND ImpTce.AnoGp = D.DtAnoDocumentoLegal)", cdEmpresa)

            empresas.MoveNext()
            If Not empresas.EOF Then
                sSQL = sSQL & " UNION "
            End If
        End While
        ' Sort by year, number and type across companies.
        sSQL += " order by D.DtAnoDocumentoLegal, D.nrDocumentoLegal, D.CdTipoDocumentoLegal"

        Return sSQL
    End Function

    ''' <summary>
    ''' Selects every Cargo column plus the company code from each company database. The UNION
    ''' requires the Cargo tables of all grouped databases to have the same columns in the same
    ''' order.
    ''' </summary>
    Function BuscarSQLQuadroDeVagasCargo() As String
        Dim sSQL As String = ""
        Dim cdEmpresa As Integer
        Dim nmFisico As String = ""
        empresas.MoveFirst()
        While Not empresas.EOF
            cdEmpresa = empresas.Fields("CD_EMPRESA").AsInteger
            nmFisico = BuscarNmFisicoEmpresa(cdEmpresa)
            sSQL += "SELECT *, " & cdEmpresa & " as CdEmpresa FROM " & nmFisico & ".dbo.Cargo "

            empresas.MoveNext()

            If Not empresas.EOF Then
                sSQL = sSQL & " UNION "
            End If
        End While
        sSQL += " ORDER BY CdEmpresa,"
        sSQL += "          CdCargo;"

        Return sSQL

    End Function


    ''' <summary>
    ''' Tells whether vacancy control applies to one cargo. With pValidaTPCargoTemporario set, a
    ''' type 3 cargo returns True at once. Otherwise PCondicao picks the quadro check by cargo, by
    ''' lotação or by level, and the answer is True when that query returns a row. A failed
    ''' recordset creation returns False.
    ''' </summary>
    Function RetornaControleQuadroVagasEmpresa(pCdEmpresa As Short, pCargo As Short, PCondicao As Short, pValidaTPCargoTemporario As Boolean) As Boolean

        Dim rst As DAORecordset
        Dim sSql As String = ""
        Dim nmFisico = BuscarNmFisicoEmpresa(pCdEmpresa)

        RetornaControleQuadroVagasEmpresa = False

        If pValidaTPCargoTemporario Then
            sSql = " SELECT * FROM " & nmFisico & ".dbo.CARGO C " _
                 & " WHERE C.TPCARGO = 3 AND C.CdCargo =  " & pCargo

            If Not supCreateRecordset(sSql, enuAmbiente.Empresa, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rst) Then
                Exit Function
            End If
            If Not rst.EOF Then
                RetornaControleQuadroVagasEmpresa = True
                rst.Close()
                Exit Function
            End If
        End If

        Select Case PCondicao
            Case ConstanteControleDemonstrativoCargoQuadroVagas.CARGO
                ' Each case only checks whether QUADRO_VAGAS rows exist for the cargo code. The
                ' last two cases also join the lotação or level detail.
                sSql = " SELECT * FROM " & nmFisico & ".dbo.QUADRO_VAGAS QV " _
                     & "    INNER JOIN " & nmFisico & ".dbo.CARGO C " _
                     & "        ON QV.IDF_CARGO = C.ID " _
                     & "  WHERE C.CdCargo =  " & pCargo
            Case ConstanteControleDemonstrativoCargoQuadroVagas.LOTACAO
                sSql = "SELECT * FROM " & nmFisico & ".dbo.QUADRO_VAGAS_LOTACAO QVL " _
                     & " INNER JOIN " & nmFisico & ".dbo.QUADRO_VAGAS QV " _
                     & "    ON QV.ID = QVL.IDF_QUADRO_VAGAS " _
                     & " INNER JOIN " & nmFisico & ".dbo.CARGO C " _
                     & "    ON QV.IDF_CARGO = C.ID " _
                     & " WHERE C.CdCargo = " & pCargo

            Case ConstanteControleDemonstrativoCargoQuadroVagas.NIVEL
                sSql = "SELECT * FROM " & nmFisico & ".dbo.QUADRO_VAGAS_NIVEL QVN " _
                     & " INNER JOIN " & nmFisico & ".dbo.QUADRO_VAGAS QV " _
                     & "    ON QV.ID = QVN.IDF_QUADRO_VAGAS " _
                     & " INNER JOIN " & nmFisico & ".dbo.CARGO C " _
                     & "    ON QV.IDF_CARGO = C.ID " _
                     & " WHERE C.cdCargo = " & pCargo
        End Select

        ' The block runs when supCreateRecordset reports success. If PCondicao matched no case,
        ' sSql keeps its earlier value.
        If (Not supCreateRecordset(sSql, enuAmbiente.Empresa, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rst)) = 0 Then
            If Not rst.EOF Then
                RetornaControleQuadroVagasEmpresa = True
            End If
            rst.Close()
        End If
    End Function


    ''' <summary>
    ''' Drops both caches so the next access reloads them. empresaAtual, the grouping code and the
    ''' ato-legal container are left unchanged.
    ''' </summary>
    Public Sub Finaliza()
        containerEmpresas = Nothing
        containerNmFisicoEmpresas = Nothing
    End Sub


    ''' <summary>
    ''' Loads the layout 10 suplementar baixa rows for the competence from every company, and
    ''' returns the IN_ENVIADO of the last row read, as text. With no rows it returns its initial
    ''' value, the text of False.
    ''' </summary>
    Public Function FolhaSuplementarAgentePublico_TodosEnviados(parExercicio As Short, parMes As Short, parCdOrganograma As Short, parNivel As Short, parTamanhoMascara As String, Optional parnrSequenciaFolhaComplementar As Short = 0) As String
        Dim sSQL As String = ""
        Dim cdEmpresa As Integer
        Dim nmFisico As String = ""


        Dim DtPagamento = VB6Methods.Format6("01/" & parMes & "/" & parExercicio, "dd/mm/yyyy", 0, 0)

        empresas.MoveFirst()
        While Not empresas.EOF
            cdEmpresa = empresas.Fields("CD_EMPRESA").AsInteger
            nmFisico = BuscarNmFisicoEmpresa(cdEmpresa)

            sSQL += " SELECT TBLS.*"
            sSQL = sSQL & "              FROM " & nmFisico & ".dbo.TCE_BAIXA_LOGICA TBL"
            sSQL = sSQL & "              INNER JOIN " & nmFisico & ".dbo.TCE_BAIXA_LOGICA_SUPLEMENTAR TBLS ON (TBLS.FK_BAIXA_LOGICA = TBL.ID)"
            sSQL = sSQL & "              WHERE tbl.dt_competencia =  #" & VB6Methods.Format6(DtPagamento, "MM/DD/YYYY", 0, 0) & "# "
            sSQL = sSQL & "              AND fk_tipo_layout = 10"

            empresas.MoveNext()
            If Not empresas.EOF Then
                sSQL += " UNION "
            End If
        End While

        ' The String is initialised from a Boolean, so it starts as False in text form.
        Dim resultadoTodosEnviados As String = False

        Dim result As New clsContainer()
        result.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False)

        While Not result.EOF
            ' Each row overwrites the previous value, so the result reflects only the last row
            ' returned.
            resultadoTodosEnviados = result.Fields("IN_ENVIADO").AsBoolean
            result.MoveNext()
        End While
        result = Nothing

        Return resultadoTodosEnviados
    End Function

End Class
