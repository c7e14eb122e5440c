' Builds and runs a payroll query for one competence month, then walks its rows in entity order to
' fill the module-level GPS accumulators. The query reads employees with selected verba entries,
' or external-entity payments when option 1 is set or no employee row is found. For each new
' matrícula, contract and payment key it calls AcumulaVerbasGPS. Each time the entity code
' changes, the month totals gathered so far become a new glbGuiaGPS element and are reset, while
' the Acumulado totals grow for the whole run. Rows are read in up to two passes, the second
' handling the categories the first one skipped. Optional analytic rows go to GPSAnalitica, and
' shared state such as glbSQL, glbSnapShot, LocControle and glbSelecaoAutonomo.inOpcaoConsiderar
' is set along the way, the last one restored when leaving through Saida.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6.AdditionalCommandLineArguments
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.VB6
Imports GP.Dominio
Imports GP.DAO

Partial Public Module modGPGPS

    ''' <summary>
    ''' PTomador groups rows by the EntidadeExterna a contract is assigned to through
    ''' HistoricoCedencia. PIncluirTomador keeps every employee and fills cdEntidade through a
    ''' subquery written into a temporary table. With neither, cdEntidade is 0 and contracts with a
    ''' HistoricoCedencia record with inCedido 0 covering the month are dropped. PCompetencia13
    ''' widens the date filter to the whole year, PtpCalculo picks the tpCalculo values,
    ''' PInstalacaoGeral removes the filial filter, PAutonomo allows the external-payment query, and
    ''' pSql is appended verbatim to the WHERE clause. The incoming PdtCompetencia is replaced by
    ''' dadosSelecaoFuncionario.dtDe before any use.
    ''' </summary>
    Public Sub CalculaGPSEmpresa(ByVal PTomador As Boolean, _
                                 ByVal PInstalacaoGeral As Boolean, _
                                 ByVal PcdFilial As Short, _
                                 ByVal PdtCompetencia As Object, _
                                 ByVal PCompetencia13 As Boolean, _
                                 ByVal PtpCalculo As Short, _
                                 ByVal PAutonomo As Boolean, _
                                 ByVal Pseleciona As Boolean, _
                                 ByVal PIncluirTomador As Boolean, _
                                 ByVal PlotacaoQuebra As String, _
                                 ByVal PAnalitico As Boolean, _
                                 ByVal PVerifica13Anual As Boolean, _
                                 ByVal PsqHabilitacao As Short, _
                                 ByVal dadosSelecaoFuncionario As Seleciona, _
                                 Optional ByVal PConsideraMembro As Boolean = False, _
                                 Optional ByVal pSql As String = "")

        ' rsInstalacao stays open for the whole method because its vlLimite is read again for
        ' every row in the minimum-value check near the end. rsSelecao is the row source of the
        ' main loop and is opened by one of three queries.
        Dim rsSelecao, rsInstalacao As DAORecordset
        ' Holds "Funcionario" when the selection filters read the real table, or the name of a
        ' work table that must be dropped at Saida. It stays Nothing when no selection is used.
        Dim NomeTabelaSelecao As Object
        ' Name of the table that SELECT ... INTO fills when PIncluirTomador is set.
        Dim PstrTabelaTemporaria As Object
        ' Together with LocMatriculaAnt, LocDtPagamentoAnt and LocSqPagamentoAnt, this holds the
        ' key of the last row handed to AcumulaVerbasGPS, so a following row with the same four
        ' values is skipped instead of being accumulated twice.
        Dim LocSqContratoAnt As Short
        ' Entity code of the group being accumulated. In the non-tomador path, -1 and -2 mean no
        ' group is open, so the next row only adopts its code. The tomador path tests for 0
        ' instead. Any other open value is written to glbGuiaGPS when the code changes or the pass
        ' ends.
        Dim locCodigo As Short
        Dim LocMatriculaAnt As Double
        Dim LocDtPagamentoAnt As String = ""
        ' Result of BuscaDataPagto13GPS for the current row, passed straight on to
        ' AcumulaVerbasGPS.
        Dim LocPagamento13Anual As Object = Nothing
        ' Reused several times: first as the deeper selection level, then as the loop index over
        ' glbSelecaoAutonomo2 and the lotação list, and inside the row loop as the entity code of
        ' the current row.
        Dim LocT As Short
        ' LocX and LocNrinscricao carry the tpInscricao and nrInscricao of the open tomador group.
        ' They are written into its glbGuiaGPS element when that group closes.
        Dim LocX As Short
        Dim LocTamanhoLotacao As Short
        Dim LocNrinscricao As Double
        ' Copy of glbSelecaoAutonomo.inOpcaoConsiderar taken at the start and written back at
        ' Saida. The value decides whether the employee query runs at all.
        Dim LocInstalacaoOpcaoConsiderar As Short
        Dim LocSqPagamentoAnt As Short

        PstrTabelaTemporaria = modSELECAO.GeraNomeTabelaTemporaria("", "")

        ' Despite its name, this string ends up holding the parenthesised IN list of verba codes.
        ' It is reused in the main FichaFinanceira filter and in the PConsideraMembro subquery.
        Dim LocTabelaTemporaria As String = ""


        ' A table left from an earlier run would make SELECT ... INTO fail, so it is dropped
        ' first. The empty If means a failed drop, for example when the table does not exist, is
        ' ignored.
        glbSQL = String.Format("Drop Table {0}", PstrTabelaTemporaria)
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynamic, glbPlataforma) Then
        End If

        ' The accumulators below are not declared in this method, so without this reset they would
        ' carry totals from a previous call. Mes values are cleared again at each entity change;
        ' Acumulado values are cleared only here.
        locCodigo = -1
        LocT = 0
        LocX = 0
        LocNrinscricao = 0
        LocVlINSSPendente_GPS = 0
        LocVlINSSAcumulado_GPS = 0
        LocVlINSSMes_GPS = 0
        LocVlINSSEmpresaAcumulado_GPS = 0
        LocVlINSSEmpresaMes_GPS = 0
        LocVlINSSRATAcumulado_GPS = 0
        LocVlINSSRATMes_GPS = 0
        LocVlINSSDeducaoAcumulado_GPS = 0
        LocVlINSSDeducaoMes_GPS = 0
        LocVlEntidadesPendente_GPS = 0
        LocVlEntidadesAcumulado_GPS = 0
        LocVlEntidadesMes_GPS = 0
        LocVljurosMultaPendente_GPS = 0
        LocVljurosMultaAcumulado_GPS = 0
        LocVljurosMultaMes_GPS = 0
        LocVlTotalPendente_GPS = 0
        LocVlTotalAcumulado_GPS = 0
        LocVlTotalMes_GPS = 0
        ' Destination verba for code 1004 as resolved by BuscaVerbaDestinoGPS. Val turns a
        ' non-numeric result into 0. The value joins the verba list used to pick FichaFinanceira
        ' rows.
        LocCdVerbaSalarioFamilia_4_GPS_Destino_GPS = Val(BuscaVerbaDestinoGPS(1004))
        LocInstalacaoOpcaoConsiderar = glbSelecaoAutonomo.inOpcaoConsiderar

        glbSQL = "SELECT * from InstalacaoGPS "
        ' Without the installation row nothing can be calculated. A failed query leaves at once,
        ' while an empty table reports the problem and goes to Saida for cleanup.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rsInstalacao) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If rsInstalacao.EOF Then
            supSMsgBox("Instalação de GPS/Geral não encontrada.", vbExclamation)
            GoTo Saida
        End If

        'Pega o Código da Afastamento para Saber qual licença maternidade deve ser
        '********************************************************************************************************
        locCdAfastamentoMaternidade_GPS = 0
        ' Finds the absence code whose cdVerbaHorasDia equals the installation verba; the result
        ' stays 0 when no row matches. The query is run without a target recordset, so its row is
        ' read from glbSnapShot, which is closed right after.
        glbSQL = "SELECT cdAfastamento FROM MotivoAfastamentoIntervalo where cdVerbaHorasDia = " & rsInstalacao("cdVerba").Value
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma) Then
            GoTo Saida
        Else
            If glbSnapShot.EOF = False Then
                locCdAfastamentoMaternidade_GPS = glbSnapShot("cdAfastamento").Value
            End If
            glbSnapShot.Close()
        End If
        '********************************************************************************************************

        LocCdVerbaSalarioMaternidadeinst_GPS = rsInstalacao("cdVerba").Value

        LocCdVerbaSalarioMaternidadeMedia_GPS = 1018

        ' Falls back to 0 when the installation field is Null or zero, so the verba list always
        ' receives a numeric entry.
        LocCdVerbaCovid19 = If(Not IsNullOrZero(rsInstalacao("CdVerbaCovid19").Value), rsInstalacao("CdVerbaCovid19").Value, 0)

        ' vlLimite is the minimum compared against LocVlTotalAcumulado_GPS for every row later on,
        ' so a missing value stops the run before any query.
        If IsNullOrZero(rsInstalacao("vlLimite").Value) Then
            supSMsgBox("Limite de recolhimento da GPS na parametrização deve ser informado.", vbExclamation)
            GoTo Saida
        End If

        ' An organogram code of 0 is replaced by the main one. That code is used for the lotação
        ' mask and as the Lotacao.cdOrganograma filter in both queries.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        If Pseleciona = True Then
            ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' The deeper of the totalization and page-break levels decides how much of the lotação
            ' code matters. For example, levels 2 and 3 give 3, and the length of the
            ' Monta_Lotacao mask for level 3 is kept. When both levels are 0, LocTamanhoLotacao
            ' stays 0.
            If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
                LocT = dadosSelecaoFuncionario.nrNivelTotalizacao
            Else
                LocT = dadosSelecaoFuncionario.nrNivelSaltoPagina
            End If


            If LocT > 0 Then
                LocTamanhoLotacao = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, LocT))
            End If
        End If

        ' Starting keys for the duplicate check. "0" is not a date, so the IsDate guard in the
        ' general-installation branch cannot match the first row.
        LocMatriculaAnt = 0
        LocSqContratoAnt = 0
        LocDtPagamentoAnt = "0"
        LocSqPagamentoAnt = 0

        ' From here on the competence is the first date of the selection range, whatever the
        ' caller passed.
        PdtCompetencia = dadosSelecaoFuncionario.dtDe

        ' Option 1 skips the employee query entirely and goes straight to the external-entity
        ' payments at PULAORI.
        If glbSelecaoAutonomo.inOpcaoConsiderar = 1 Then
            GoTo PULAORI
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'verifica se há seleção
        NomeTabelaSelecao = Nothing
        If Pseleciona = True Then

            NomeTabelaSelecao = "Funcionario"

            ' A work copy of Funcionario is needed when the selection ends in a month other than
            ' the month of glbDtRef, or when cession or function filters apply. Otherwise the live
            ' table is enough. The work table name ends with Timer6 formatted to six digits.
            If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                NomeTabelaSelecao = "Work" & Format6(Timer6(), "000000", 0, 0)

                subTabWorkFuncionarioCriacao(NomeTabelaSelecao, dadosSelecaoFuncionario, False, False, False)
            End If
        End If


        ' DISTINCT over these columns collapses the several FichaFinanceira rows of one contract
        ' into one row, since no FichaFinanceira column is selected. dtPagamento and sqPagamento
        ' are constants here so the row loop can read the same column names from either query.
        glbSQL = "SELECT DISTINCT Funcionario.CdMatricula,Pessoa.nmFuncionario as Nome, Funcionario.dtAdmissao,Funcionario.cdAgenteNocivo, Funcionario.SqContrato, Lotacao.cdLotacao, Funcionario.CdCargo, Funcionario.dtRescisao, Funcionario.CdFilial, VinculoEmpregaticio.cdCategoriaTrabalhador, Funcionario.cdCI  "
        glbSQL = glbSQL & " ,' ' as dtPagamento, 0 as sqPagamento"
        ' LocControle 1 marks rows from the employee query and 2 marks rows from the
        ' external-payment query. It decides whether payment amounts are summed directly, which
        ' values the analytic insert writes, and whether AcumulaGPSAutonomoseFuncionarios runs
        ' after the loop.
        LocControle = 1
        ' There are three ways to fill cdEntidade: the joined EntidadeExterna for PTomador, a
        ' correlated subquery for PIncluirTomador, or the constant 0, which puts every employee in
        ' a single group.
        If PTomador Then
            glbSQL = glbSQL & ", EntidadeExterna.CdEntidade, EntidadeExterna.TpInscricao, EntidadeExterna.NrInscricao "
        ElseIf PIncluirTomador Then
            ' TOP 1 picks one HistoricoCedencia record with inCedido 0 covering either the first
            ' or the last day of the competence month. Employees without one get Null, which the
            ' loop turns into entity 0.
            glbSQL = glbSQL & ", (select TOP 1  cdEntidade from HistoricoCedencia"
            glbSQL = glbSQL & " Where Funcionario.CdMatricula = HistoricoCedencia.CdMatricula"
            glbSQL = glbSQL & " AND Funcionario.sqcontrato = HistoricoCedencia.Sqcontrato"
            glbSQL = glbSQL & " AND  ((#" & Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim)"
            ' The last day of the month is found by adding one month and then subtracting one day,
            ' so 01/03 becomes 01/04 and then 31/03.
            glbSQL = glbSQL & " OR    ('" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PdtCompetencia)), "mm/dd/yyyy", 0, 0) & "'"
            glbSQL = glbSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim))"
            glbSQL = glbSQL & " and (HistoricoCedencia.inCedido = 0)"
            glbSQL = glbSQL & ") AS cdEntidade"
            ' INTO must come before FROM, so it is appended here. The query then writes its rows
            ' into the temporary table instead of returning them, and a second query reads them
            ' back.
            glbSQL = glbSQL & String.Format(" INTO {0}", PstrTabelaTemporaria)
        Else
            glbSQL = glbSQL & ", 0 as cdEntidade"
        End If

        ' These are comma joins; every join condition is in the WHERE clause below.
        glbSQL = glbSQL & " FROM Pessoa, Funcionario, lotacao "

        If PTomador Then
            glbSQL = glbSQL & ", EntidadeExterna"
        End If

        glbSQL = glbSQL & ", VinculoEmpregaticio, FichaFinanceira "

        ' The second FichaFinanceira instance, aliased FW, exists only so the pSql text appended
        ' later can refer to it.
        If pSql <> "" Then
            glbSQL = glbSQL & ", FichaFinanceira FW"
        End If

        ' The opening parenthesis groups the Lotacao join with the optional lotação prefix filter,
        ' and both branches below close it.
        glbSQL = glbSQL & " WHERE (Lotacao.CdLocal = Funcionario.CdLocal "
        glbSQL = glbSQL & " AND Funcionario.CdLocal > 0 "

        If PlotacaoQuebra <> "" Then
            ' Prefix match on the lotação code: with PlotacaoQuebra "0102", only codes starting
            ' with those four characters remain. Single quotes are doubled before the value goes
            ' into the string literal.
            glbSQL = glbSQL & " AND Substring(Lotacao.cdLotacao, 1," & Len6(PlotacaoQuebra) & ")= '" & Replace(PlotacaoQuebra, "'", "''") & "')"
        Else
            glbSQL = glbSQL & ")"
        End If
        glbSQL = glbSQL & " AND (Funcionario.CdMatricula = FichaFinanceira.CdMatricula  AND Funcionario.sqcontrato = FichaFinanceira.Sqcontrato)   "


        glbSQL = glbSQL & " AND (Pessoa.CdPessoa = Funcionario.cdPessoa) "
        LocTabelaTemporaria = "("
        LocTabelaTemporaria = LocTabelaTemporaria & CStr(1110) & ", "
        LocTabelaTemporaria = LocTabelaTemporaria & CStr(1111) & ", "
        LocTabelaTemporaria = LocTabelaTemporaria & CStr(1160) & ", "
        LocTabelaTemporaria = LocTabelaTemporaria & CStr(1309) & ", "
        LocTabelaTemporaria = LocTabelaTemporaria & CStr(1302) & ", "
        LocTabelaTemporaria = LocTabelaTemporaria & CStr(1300) & ", "
        LocTabelaTemporaria = LocTabelaTemporaria & CStr(LocCdVerbaSalarioMaternidadeinst_GPS) & ", "
        LocTabelaTemporaria = LocTabelaTemporaria & CStr(LocCdVerbaSalarioMaternidadeMedia_GPS) & ", "
        LocTabelaTemporaria = LocTabelaTemporaria & CStr(LocCdVerbaSalarioFamilia_4_GPS_Destino_GPS) & ", "
        LocTabelaTemporaria = LocTabelaTemporaria & CStr(LocCdVerbaCovid19) & ", "
        LocTabelaTemporaria = LocTabelaTemporaria & CStr(1259) & ", "
        LocTabelaTemporaria = LocTabelaTemporaria & CStr(1357) & ", "
        LocTabelaTemporaria = LocTabelaTemporaria & CStr(1347) & ", "
        LocTabelaTemporaria = LocTabelaTemporaria & CStr(1355) & ", "
        LocTabelaTemporaria = LocTabelaTemporaria & CStr(1354) & ", "
        LocTabelaTemporaria = LocTabelaTemporaria & CStr(1400) & ", "
        LocTabelaTemporaria = LocTabelaTemporaria & CStr(1075)
        LocTabelaTemporaria = LocTabelaTemporaria & ") "

        ' This parenthesis is left open here and closed with "))" by the competence filter further
        ' down.
        glbSQL = glbSQL & " AND ((FichaFinanceira.CdVerba in " & LocTabelaTemporaria & ")"

        ' Keeps only contracts with a HistoricoCedencia record with inCedido 0 for the joined
        ' entity covering the first or last day of the competence month, so each employee lands
        ' under that entity.
        If PTomador Then
            glbSQL = glbSQL & " AND EXISTS (SELECT HistoricoCedencia.CdMatricula FROM HistoricoCedencia "
            glbSQL = glbSQL & " WHERE (FichaFinanceira.cdMatricula = HistoricoCedencia.cdMatricula)  "
            glbSQL = glbSQL & " AND   (FichaFinanceira.SqContrato = HistoricoCedencia.SqContrato) "
            glbSQL = glbSQL & " AND   (EntidadeExterna.CdEntidade = HistoricoCedencia.CdEntidade) "
            glbSQL = glbSQL & " AND  ((#" & Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim)"
            glbSQL = glbSQL & " OR    (#" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PdtCompetencia)), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim))"
            glbSQL = glbSQL & " and (HistoricoCedencia.inCedido = 0)"
            glbSQL = glbSQL & ")"
        Else
            ' Without either tomador option, contracts with such a record are left out. With
            ' PIncluirTomador no filter is added, because those employees appear with the
            ' cdEntidade from the subquery.
            If Not PIncluirTomador Then
                glbSQL = glbSQL & " AND  NOT EXISTS (SELECT HistoricoCedencia.CdMatricula FROM HistoricoCedencia "
                glbSQL = glbSQL & " WHERE (FichaFinanceira.cdMatricula = HistoricoCedencia.cdMatricula)  "
                glbSQL = glbSQL & " AND   (FichaFinanceira.SqContrato = HistoricoCedencia.SqContrato) "


                glbSQL = glbSQL & " AND  ((#" & Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim)"
                glbSQL = glbSQL & " OR    (#" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PdtCompetencia)), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim))"

                glbSQL = glbSQL & " and (HistoricoCedencia.inCedido = 0)"
                glbSQL = glbSQL & ")"
            End If
        End If

        glbSQL = glbSQL & " AND FUNCIONARIO.CDVINCULOEMPREGATICIO = VINCULOEMPREGATICIO.CDVINCULOEMPREGATICIO"

        ' Type 9 also takes type 1, and takes type 2 only when HISTORICO_RESCISAO_COMP holds a row
        ' for the same contract. With PConsideraMembro, type 6 rows are added for contracts that
        ' have no type 9 or 1 entry with a listed verba on the competence date.
        If PtpCalculo = 9 Then
            glbSQL = glbSQL & " AND ((FichaFinanceira.tpCalculo in (9, 1)) OR"
            glbSQL = glbSQL & "     (fichafinanceira.tpcalculo = 2 AND EXISTS(SELECT * FROM HISTORICO_RESCISAO_COMP " &
                             "WHERE CD_MATRICULA = fichafinanceira.cdmatricula AND SQ_CONTRATO = fichafinanceira.sqContrato)) "

            If PConsideraMembro Then
                glbSQL &= "OR ( FICHAFINANCEIRA.TPCALCULO = 6"
                glbSQL &= "     AND NOT EXISTS (SELECT *"
                glbSQL &= "                       FROM   FICHAFINANCEIRA F2"
                glbSQL &= "                      WHERE  F2.CDVERBA IN " & LocTabelaTemporaria
                glbSQL &= "                        AND ( Funcionario.CDMATRICULA = F2.CDMATRICULA AND Funcionario.SQCONTRATO = F2.SQCONTRATO )"
                glbSQL &= "                        AND F2.DTCOMPETENCIA = #" & Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL &= "                        AND F2.TPCALCULO IN ( 9, 1 ) ) )"
            End If

            glbSQL = glbSQL & " )"
        ElseIf PtpCalculo = 10 Then
            ' Type 10 is matched on its own and any other positive type exactly. A value of 0 or
            ' below means types 1, 2, 9 and 10 together.
            glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo = 10) "
        ElseIf PtpCalculo > 0 Then
            glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo = " & PtpCalculo & ") "
        Else
            glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo in(1,2,9,10)) "
        End If

        If PsqHabilitacao > 0 Then
            ' A positive sqHabilitacao restricts the entries to that value; 0 takes all.
            glbSQL = glbSQL & " AND FichaFinanceira.sqHabilitacao =" & PsqHabilitacao
        End If

        glbSQL = glbSQL & " AND (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & ")"

        ' PCompetencia13 is Boolean, so comparing it with 0 tests for False, which needs the exact
        ' competence date; True accepts any competence in the same year. The extra parenthesis
        ' closes the group opened with the verba list.
        If PCompetencia13 = 0 Then
            glbSQL = glbSQL & " AND (FichaFinanceira.dtCompetencia = #" & Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0) & "#))"
        Else
            glbSQL = glbSQL & " AND (year(FichaFinanceira.DtCompetencia) = " & VB.Year(PdtCompetencia) & "))"
        End If

        ' The filial filter applies only to a per-filial installation without a lotação break;
        ' with a break, the lotação prefix selects the rows.
        If Not PInstalacaoGeral Then
            If PlotacaoQuebra = "" Then
                glbSQL = glbSQL & " AND Funcionario.CdFilial = " & PcdFilial
            End If
        End If

        If PTomador Then
            ' glbSelecaoAutonomo2 is read from index 1. Entity codes go into an IN list until a 0
            ' after the first position ends it, while "0" in the first position means any positive
            ' entity. With "5", "7", "0" the loop writes "in (5" then ",7", exits at index 3, and
            ' the check below sees Val 0 with LocT above 1 and adds ")".
            For LocT = 1 To UBound6(glbSelecaoAutonomo2, 1)
                If Val(glbSelecaoAutonomo2(LocT)) = 0 And LocT > 1 Then
                    Exit For
                End If
                If glbSelecaoAutonomo2(LocT) = "0" Then
                    glbSQL = glbSQL & " AND (EntidadeExterna.CdEntidade > 0) "
                    Exit For
                Else
                    If LocT = 1 Then
                        glbSQL = glbSQL & " AND EntidadeExterna.CdEntidade in ("
                    End If
                    If LocT > 1 Then
                        glbSQL = glbSQL & ","
                    End If
                    glbSQL = glbSQL & Val(glbSelecaoAutonomo2(LocT))
                End If
            Next LocT
            ' After the loop, LocT is the index where it stopped. A first element "0" leaves LocT
            ' at 1 with a complete condition already written, so no parenthesis is added.
            If UBound6(glbSelecaoAutonomo2, 1) > 0 Then
                If Val(glbSelecaoAutonomo2(LocT)) > 0 Then
                    glbSQL = glbSQL & ")"
                Else
                    If LocT > 1 Then
                        glbSQL = glbSQL & ")"
                    End If
                End If
            End If
        End If
        'Aqui bota o comando de complemento
        If pSql <> "" Then
            ' pSql is appended as raw SQL text after the fixed filters.
            glbSQL = glbSQL & pSql
        End If

        If Pseleciona = True Then
            ' funSQLSelecao adds the conditions from dadosSelecaoFuncionario, written against the
            ' table name it is given.
            glbSQL = glbSQL & funSQLSelecao(NomeTabelaSelecao, dadosSelecaoFuncionario)
        End If
        glbSQL = glbSQL & " AND (vinculoempregaticio.tpINSS in ('C','T','1','2')) "

        ' For the 13th run without PConsideraMembro, category 13 contracts are kept only when cdCI
        ' is 0; other categories are unaffected.
        If PCompetencia13 = True And PConsideraMembro = False Then
            glbSQL = glbSQL & " AND ((VINCULOEMPREGATICIO.CDCATEGORIATRABALHADOR = 13 AND Funcionario.CDCI = 0)"
            glbSQL = glbSQL & " OR (VINCULOEMPREGATICIO.CDCATEGORIATRABALHADOR <> 13))"
        End If

        ' Ordering by entity (for PTomador) and by filial keeps each group contiguous, because the
        ' loop closes a group whenever the entity code changes. Matrícula and contract come last
        ' so rows of one contract sit together for the duplicate check.
        glbSQL = glbSQL & " ORDER BY "
        If PTomador Then
            glbSQL = glbSQL & " EntidadeExterna.CdEntidade, "
        End If
        If PInstalacaoGeral Then
        Else
            glbSQL = glbSQL & " Funcionario.CdFilial, "
        End If

        glbSQL = glbSQL & " VinculoEmpregaticio.cdCategoriaTrabalhador, Funcionario.cdMatricula, Funcionario.sqContrato"

        If Pseleciona Then
            ' When a work table was created, its name replaces Funcionario in the finished SQL.
            If NomeTabelaSelecao <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(NomeTabelaSelecao, glbSQL)
            End If
        End If

        If PIncluirTomador Then
            ' This first executes the SELECT ... INTO, then reads the rows back ordered by
            ' cdEntidade so the entity grouping in the loop still works.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynamic, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                glbSQL = String.Format("SELECT * FROM {0}", PstrTabelaTemporaria)
                glbSQL = glbSQL & " ORDER BY cdEntidade, cdCategoriaTrabalhador, cdMatricula, sqContrato"


                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rsSelecao) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If
        Else
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rsSelecao) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If

        ' An empty employee result ends a PTomador run with a message. Otherwise the work table is
        ' dropped, the name is reset to "Funcionario" so Saida does not drop it again, and control
        ' falls into the external-payment query. When rows are found, control jumps straight to
        ' the loop, so the external payments are not queried here.
        If rsSelecao.EOF Then
            rsSelecao.Close()
            If PTomador Then
                supSMsgBox("Não há dados para impressão da GPS.", vbExclamation)
                GoTo Saida
            Else
                If NomeTabelaSelecao <> "Funcionario" Then
                    subTabWorkFuncionarioDelecao(NomeTabelaSelecao)
                End If
                NomeTabelaSelecao = "Funcionario"
            End If
        Else
            GoTo PULAEMPRESA
        End If

PULAORI:

        ' Without PAutonomo, an empty employee result or option 1 ends the run here.
        If PAutonomo = False Then GoTo Saida

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' From here the rows come from external-entity payments, and LocControle 2 selects the
        ' payment rules in the loop.
        LocControle = 2
        'Monta SQL para buscar todos os autonomos e empresas
        glbSQL = "SELECT DISTINCT EntidadeExternaPagamento.*, 0 as dtRescisao, 0 as dtAdmissao  "


        ' The payment entity code is aliased as CdMatricula and sqContrato, and cdEntidade,
        ' dtRescisao and dtAdmissao are constants 0. This lets the loop read these rows with the
        ' employee column names and keeps them all in entity 0. NrIdentidade is selected as cdCI.
        glbSQL = glbSQL & " , Lotacao.cdLotacao, EntidadeExterna.naEntidade as Nome, EntidadeExterna.cdCategoriaTrabalhador,EntidadeExterna.cdAgenteNocivo, EntidadeExternaPagamento.cdEntidade as CdMatricula, EntidadeExternaPagamento.cdEntidade as sqContrato, 0 AS cdEntidade "
        glbSQL = glbSQL & " , EntidadeExterna.NrIdentidade as cdCI"
        glbSQL = glbSQL & " FROM EntidadeExterna, EntidadeExternaPagamento, Filial "
        glbSQL = glbSQL & " , Lotacao  "
        glbSQL = glbSQL & " WHERE EntidadeExterna.cdEntidade = EntidadeExternaPagamento.cdEntidade"
        glbSQL = glbSQL & " AND  EntidadeExternaPagamento.cdFilialPagamento = Filial.CdFilial "
        'Lotação
        glbSQL = glbSQL & " AND EntidadeExternaPagamento.cdLocal = lotacao.cdLocal  "
        If PlotacaoQuebra <> "" Then
            ' Uses the same prefix rule as the employee query, but the value is placed in double
            ' quotes after supDuplicaAspas.
            glbSQL = glbSQL & " AND Substring(Lotacao.cdLotacao, 1," & Len6(PlotacaoQuebra) & ")= """ & supDuplicaAspas(PlotacaoQuebra) & """"
        End If

        glbSQL = glbSQL & " AND (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & ")"
        ' Only entities flagged inConsideraSefip = -1, the VB True value, with a category from 13
        ' to 18 are taken.
        glbSQL = glbSQL & " AND EntidadeExterna.inConsideraSefip = -1"
        glbSQL = glbSQL & " AND (EntidadeExterna.CdCategoriaTrabalhador = 13"
        glbSQL = glbSQL & "  OR  EntidadeExterna.CdCategoriaTrabalhador = 14"
        glbSQL = glbSQL & "  OR  EntidadeExterna.CdCategoriaTrabalhador = 15"
        glbSQL = glbSQL & "  OR  EntidadeExterna.CdCategoriaTrabalhador = 16"
        glbSQL = glbSQL & "  OR  EntidadeExterna.CdCategoriaTrabalhador = 17"
        glbSQL = glbSQL & "  OR  EntidadeExterna.CdCategoriaTrabalhador = 18)"

        ' A payment counts only when its employer INSS or its contribution discount is above zero.
        glbSQL = glbSQL & " AND (EntidadeExternaPagamento.VlInssEmpresa > 0 "
        glbSQL = glbSQL & "  OR  EntidadeExternaPagamento.vlDescontoContribuicao > 0) "

        ' The month and year of dtPagamento must match the competence, so any payment date within
        ' that month qualifies.
        glbSQL = glbSQL & " AND (month(dtPagamento) = " & VB.Month(PdtCompetencia)
        glbSQL = glbSQL & " and year(dtPagamento) = " & VB.Year(PdtCompetencia) & ")"


        If Not PInstalacaoGeral Then
            glbSQL = glbSQL & " AND EntidadeExternaPagamento.cdFilialPagamento = " & PcdFilial
        End If

        ' Builds the same entity list as the employee query, but each code is followed by a comma
        ' and the last character is cut afterwards. With "5", "7", "0" the text becomes "in (5,7,"
        ' and then "in (5,7)". With "0" first, "(EntidadeExterna.cdEntidade > 0 " loses its
        ' trailing space and gets ")".
        For LocT = 1 To UBound6(glbSelecaoAutonomo2, 1)
            If Val(glbSelecaoAutonomo2(LocT)) = 0 And LocT > 1 Then
                Exit For
            End If
            If glbSelecaoAutonomo2(LocT) = "0" Then
                glbSQL = glbSQL & " AND (EntidadeExterna.cdEntidade > 0 "
                Exit For
            Else
                If LocT = 1 Then
                    glbSQL = glbSQL & " AND EntidadeExterna.cdEntidade in ("
                End If
                glbSQL = glbSQL & Val(glbSelecaoAutonomo2(LocT)) & ","
            End If
        Next LocT
        If UBound6(glbSelecaoAutonomo2, 1) > 0 Then
            glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 1) & ")"
        End If

        ' Each selected lotação becomes a LIKE prefix with the * wildcard, joined by OR inside one
        ' parenthesis. Codes "01" and "02" give AND (Lotacao.cdLotacao LIKE "01*" OR
        ' Lotacao.cdLotacao LIKE "02*").
        For LocT = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
            If LocT = 1 Then
                glbSQL = glbSQL & " AND ("
            Else
                glbSQL = glbSQL & " OR "
            End If
            glbSQL &= "Lotacao.cdLotacao LIKE """ & supDuplicaAspas(Trim(dadosSelecaoFuncionario.SelecaoLotacao(LocT))) & "*"""
        Next LocT
        If UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1) > 0 Then
            glbSQL = glbSQL & ")"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rsSelecao) Then
            Exit Sub
        End If

PULAEMPRESA:
        ' Every query path arrives here with rsSelecao open; an empty result ends the run through
        ' Saida.
        If rsSelecao.EOF = True Then
            GoTo Saida
        End If
        ' The first pass (False) handles every category outside the Select Case list and skips the
        ' listed ones. The second pass (True) does the reverse, and the flag sets
        ' tpCategoriaTrabalhador 2 in the glbGuiaGPS elements it writes.
        Dim LocConsideraInscricao As Boolean = False
        ' Becomes True when the first pass skips a listed-category row. It makes the next pass
        ' rewind with MoveFirst and is what allows a second pass.
        Dim locFuncionarioNone As Boolean = False
        Do
            ' Each pass starts with no open group, so in the non-tomador path its first row only
            ' adopts its entity code.
            locCodigo = -2

            If locFuncionarioNone = True Then
                rsSelecao.MoveFirst()
            End If
            'Joga o Endereço dos Autonomos no Array
            Do Until rsSelecao.EOF
                ' Category filter for the current pass. Skipped rows go to ContinuaProximo,
                ' bypassing the totals and the minimum-value check.
                Select Case rsSelecao("cdCategoriaTrabalhador").Value
                    Case 5, 11, 13, 14, 15, 16, 17, 18, 22, 23, 24, 25
                        If LocConsideraInscricao = False Then
                            locFuncionarioNone = True
                            GoTo ContinuaProximo
                        End If
                    Case Else
                        If LocConsideraInscricao = True Then GoTo ContinuaProximo
                End Select

                ' Non-tomador path: entity codes come from the constant, the PIncluirTomador
                ' subquery or the external-payment alias.
                If PTomador = False Then
                    ' A Null cdEntidade from the PIncluirTomador subquery is not numeric, so such
                    ' employees are grouped under entity 0.
                    If IsNumeric6(rsSelecao("cdEntidade").Value) Then
                        LocT = rsSelecao("cdEntidade").Value
                    Else
                        LocT = 0
                    End If

                    'Verifica se o Código o Autonomo ou Empresa for diferente e joga o endereço
                    If locCodigo <> LocT Then
                        ' The first row of a pass only adopts its code and clears the month
                        ' totals. A later change writes the finished group as a new last element
                        ' of glbGuiaGPS, with tpInscricao and nrInscricao 0, then adopts the new
                        ' code. For entities 0, 0, 3, the first two rows accumulate under 0, the
                        ' third writes the element for 0 and starts 3, and 3 is written after the
                        ' loop.
                        If locCodigo = -1 Or locCodigo = -2 Then
                            locCodigo = LocT
                            'Limpa Valores do Código da Empresa
                            LocVlINSSEmpresaMes_GPS = 0
                            LocVlINSSRATMes_GPS = 0
                            LocVlEntidadesMes_GPS = 0
                            LocVlINSSMes_GPS = 0
                            LocVlINSSDeducaoMes_GPS = 0
                        Else
                            ' ReDim Preserve grows glbGuiaGPS by one while keeping earlier
                            ' elements, and UBound6 then points at the new one. Month totals pass
                            ' through TruncaDecimal with 2 decimals, while vlEmpresa is stored as
                            ' summed.
                            ReDim Preserve glbGuiaGPS(UBound6(glbGuiaGPS, 1) + 1)
                            glbGuiaGPS(UBound6(glbGuiaGPS, 1)).cdEntidade = locCodigo
                            If LocConsideraInscricao = True Then
                                glbGuiaGPS(UBound6(glbGuiaGPS, 1)).tpCategoriaTrabalhador = 2
                            Else
                                glbGuiaGPS(UBound6(glbGuiaGPS, 1)).tpCategoriaTrabalhador = 1
                            End If
                            glbGuiaGPS(UBound6(glbGuiaGPS, 1)).tpInscricao = 0
                            glbGuiaGPS(UBound6(glbGuiaGPS, 1)).nrInscricao = 0
                            glbGuiaGPS(UBound6(glbGuiaGPS, 1)).vlEmpresa = LocVlINSSEmpresaMes_GPS
                            glbGuiaGPS(UBound6(glbGuiaGPS, 1)).vlRAT = TruncaDecimal(LocVlINSSRATMes_GPS, 2)
                            glbGuiaGPS(UBound6(glbGuiaGPS, 1)).vlEntidade = TruncaDecimal(LocVlEntidadesMes_GPS, 2)
                            glbGuiaGPS(UBound6(glbGuiaGPS, 1)).vlSegurado = TruncaDecimal(LocVlINSSMes_GPS, 2)
                            glbGuiaGPS(UBound6(glbGuiaGPS, 1)).vlDeducao = TruncaDecimal(LocVlINSSDeducaoMes_GPS, 2)

                            locCodigo = LocT
                            'Limpa Valores do Código da Empresa
                            LocVlINSSEmpresaMes_GPS = 0
                            LocVlINSSRATMes_GPS = 0
                            LocVlEntidadesMes_GPS = 0
                            LocVlINSSMes_GPS = 0
                            LocVlINSSDeducaoMes_GPS = 0
                        End If
                    End If
                    ' General installation: every filial counts together.
                    If PInstalacaoGeral = True Then
                        ' Option 1 means these are payment rows. Each row is added in full to both
                        ' month and accumulated totals, with no duplicate check and no
                        ' AcumulaVerbasGPS call.
                        If glbSelecaoAutonomo.inOpcaoConsiderar = 1 Then
                            LocVlINSSAcumulado_GPS = LocVlINSSAcumulado_GPS + rsSelecao("vlDescontoContribuicao").Value
                            LocVlINSSEmpresaAcumulado_GPS = LocVlINSSEmpresaAcumulado_GPS + rsSelecao("VlInssEmpresa").Value
                            LocVlINSSMes_GPS = LocVlINSSMes_GPS + rsSelecao("vlDescontoContribuicao").Value
                            LocVlINSSEmpresaMes_GPS = LocVlINSSEmpresaMes_GPS + rsSelecao("VlInssEmpresa").Value
                            LocVlEntidadesAcumulado_GPS = LocVlEntidadesAcumulado_GPS + rsSelecao("vlOutrasEntidades").Value
                            LocVlEntidadesMes_GPS = LocVlEntidadesMes_GPS + rsSelecao("vlOutrasEntidades").Value
                        Else
                            ' Skips a row whose matrícula, contract, payment date and payment
                            ' sequence match the previous one. Employee rows carry the blank
                            ' dtPagamento, which IsDate rejects, so here only payment rows can be
                            ' skipped.
                            If rsSelecao("cdMatricula").Value = LocMatriculaAnt And rsSelecao("Sqcontrato").Value = LocSqContratoAnt And _
                               (IsDate(LocDtPagamentoAnt) AndAlso LocDtPagamentoAnt = rsSelecao("DtPagamento").Value) And LocSqPagamentoAnt = rsSelecao("sqPagamento").Value Then
                                GoTo Proximo
                            End If
                            ' Only payment rows add their amounts here, with VlInssEmpresa passed
                            ' through TruncaDecimal. Employee rows add nothing in this block and
                            ' go on to AcumulaVerbasGPS.
                            If LocControle = 2 Then
                                LocVlINSSAcumulado_GPS = LocVlINSSAcumulado_GPS + rsSelecao("vlDescontoContribuicao").Value
                                LocVlINSSEmpresaAcumulado_GPS = LocVlINSSEmpresaAcumulado_GPS + TruncaDecimal(rsSelecao("VlInssEmpresa").Value, 2)
                                LocVlINSSMes_GPS = LocVlINSSMes_GPS + rsSelecao("vlDescontoContribuicao").Value
                                LocVlINSSEmpresaMes_GPS = LocVlINSSEmpresaMes_GPS + TruncaDecimal(rsSelecao("VlInssEmpresa").Value, 2)
                                LocVlEntidadesAcumulado_GPS = LocVlEntidadesAcumulado_GPS + rsSelecao("vlOutrasEntidades").Value
                                LocVlEntidadesMes_GPS = LocVlEntidadesMes_GPS + rsSelecao("vlOutrasEntidades").Value
                            End If
                            ' The key is stored before AcumulaVerbasGPS runs, so the next
                            ' identical row is recognised.
                            LocMatriculaAnt = rsSelecao("cdMatricula").Value
                            LocSqContratoAnt = rsSelecao("Sqcontrato").Value
                            LocDtPagamentoAnt = rsSelecao("DtPagamento").Value
                            LocSqPagamentoAnt = rsSelecao("sqPagamento").Value
                            ' BuscaDataPagto13GPS looks up the 13th payment information for the
                            ' contract. AcumulaVerbasGPS, called next with the row's data and the
                            ' run options, is the only step in this path that receives employee
                            ' rows for accumulation.
                            LocPagamento13Anual = BuscaDataPagto13GPS(rsSelecao("cdMatricula").Value, rsSelecao("Sqcontrato").Value, PdtCompetencia, PVerifica13Anual)
                            ' CHAMA AS VERBAS
                            AcumulaVerbasGPS(rsSelecao("cdMatricula").Value, rsSelecao("Sqcontrato").Value, PtpCalculo, rsSelecao("dtRescisao").Value, PdtCompetencia, PCompetencia13, LocPagamento13Anual, PVerifica13Anual, PsqHabilitacao, CShort(PConsideraMembro), rsSelecao("cdCategoriaTrabalhador").Value, rsSelecao("cdCI").Value, dadosSelecaoFuncionario)
                            ' The analytic row inlines every value into the INSERT text, with text
                            ' in double quotes and dates between # markers in mm/dd/yyyy.
                            ' tpCategoriaTrabalhador follows the same category list as the pass
                            ' filter: 2 for listed categories, 1 otherwise.
                            If PAnalitico = True Then
                                glbSQL = "INSERT INTO GPSAnalitica ("
                                glbSQL = glbSQL & "cdFilial" & ", "
                                glbSQL = glbSQL & "cdLotacao" & ", "
                                glbSQL = glbSQL & "cdMatricula" & ", "
                                glbSQL = glbSQL & "sqContrato" & ", "
                                glbSQL = glbSQL & "nmFuncionario" & ", "
                                glbSQL = glbSQL & "dtAdmissao,"
                                glbSQL = glbSQL & "cdAgenteNocivo,"
                                glbSQL = glbSQL & "cdCategoriaTrabalhador" & ", "
                                glbSQL = glbSQL & "tpCategoriaTrabalhador" & ", "
                                glbSQL = glbSQL & "cdEntidade" & ", "
                                glbSQL = glbSQL & "vlBase" & ", "
                                glbSQL = glbSQL & "vlBase13" & ", "
                                glbSQL = glbSQL & "vlSegurado) "
                                glbSQL = glbSQL & " VALUES ("
                                glbSQL = glbSQL & PcdFilial & ", "
                                glbSQL = glbSQL & """" & rsSelecao("cdLotacao").Value & """" & ", "
                                glbSQL = glbSQL & rsSelecao("cdMatricula").Value & ", "
                                glbSQL = glbSQL & rsSelecao("Sqcontrato").Value & ", "
                                glbSQL = glbSQL & """" & supDuplicaAspas(rsSelecao("nome").Value) & ""","
                                glbSQL = glbSQL & "#" & Format6(rsSelecao("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#" & ", "
                                glbSQL = glbSQL & rsSelecao("cdAgenteNocivo").Value & ","
                                glbSQL = glbSQL & rsSelecao("cdCategoriaTrabalhador").Value & ", "
                                Select Case rsSelecao("cdCategoriaTrabalhador").Value
                                    Case 5, 11, 13, 14, 15, 16, 17, 18, 22, 23, 24, 25
                                        glbSQL = glbSQL & "2, "
                                    Case Else
                                        glbSQL = glbSQL & "1, "
                                End Select
                                glbSQL = glbSQL & If(IsNumeric6(rsSelecao("cdEntidade").Value), rsSelecao("cdEntidade").Value, 0) & ", "
                                ' Employee rows write the module-level LocBaseFolha_GPS,
                                ' LocBase13_GPS and LocSegurado_GPS as they stand after
                                ' AcumulaVerbasGPS. Payment rows write vlBrutoINSS, 0 for the 13th
                                ' base and the contribution discount.
                                ' supConverteNumeroFormatoAmericano turns each number into text
                                ' for the SQL.
                                If LocControle = 1 Then
                                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(LocBaseFolha_GPS)) & ", "
                                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(LocBase13_GPS)) & ", "
                                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(LocSegurado_GPS)) & ") "
                                Else
                                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(rsSelecao("vlBrutoINSS").Value) & ", "
                                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(0) & ", "
                                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(rsSelecao("vlDescontoContribuicao").Value) & ") "

                                End If
                                ' A failed insert ends the method at once.
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynamic, glbPlataforma) Then
                                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                    Exit Sub
                                End If
                            End If
                        End If
                    Else
                        ' Per-filial installation: the same steps as above, but option 1 rows have
                        ' VlInssEmpresa passed through TruncaDecimal. Payment rows read with
                        ' option 0 add no amounts here, and the analytic row always writes the
                        ' module-level bases.
                        If glbSelecaoAutonomo.inOpcaoConsiderar = 1 Then
                            LocVlINSSAcumulado_GPS = LocVlINSSAcumulado_GPS + rsSelecao("vlDescontoContribuicao").Value
                            LocVlINSSEmpresaAcumulado_GPS = LocVlINSSEmpresaAcumulado_GPS + TruncaDecimal(rsSelecao("VlInssEmpresa").Value, 2)
                            LocVlINSSMes_GPS = LocVlINSSMes_GPS + rsSelecao("vlDescontoContribuicao").Value
                            LocVlINSSEmpresaMes_GPS = LocVlINSSEmpresaMes_GPS + TruncaDecimal(rsSelecao("VlInssEmpresa").Value, 2)
                            LocVlEntidadesAcumulado_GPS = LocVlEntidadesAcumulado_GPS + rsSelecao("vlOutrasEntidades").Value
                            LocVlEntidadesMes_GPS = LocVlEntidadesMes_GPS + rsSelecao("vlOutrasEntidades").Value
                        Else
                            ' The payment date is compared directly here, so employee rows are
                            ' skipped when matrícula and contract repeat, since their dtPagamento
                            ' is always the blank constant and sqPagamento 0. For rows (10, 1),
                            ' (10, 1), (11, 1), the second is skipped and the third processed.
                            If rsSelecao("cdMatricula").Value = LocMatriculaAnt And rsSelecao("Sqcontrato").Value = LocSqContratoAnt And _
                               LocDtPagamentoAnt = rsSelecao("DtPagamento").Value And LocSqPagamentoAnt = rsSelecao("sqPagamento").Value Then
                                GoTo Proximo
                            End If
                            LocMatriculaAnt = rsSelecao("cdMatricula").Value
                            LocSqContratoAnt = rsSelecao("Sqcontrato").Value
                            LocDtPagamentoAnt = rsSelecao("DtPagamento").Value
                            LocSqPagamentoAnt = rsSelecao("sqPagamento").Value
                            LocPagamento13Anual = BuscaDataPagto13GPS(rsSelecao("cdMatricula").Value, rsSelecao("Sqcontrato").Value, PdtCompetencia, PVerifica13Anual)
                            ' CHAMA AS VERBAS
                            AcumulaVerbasGPS(rsSelecao("cdMatricula").Value, rsSelecao("Sqcontrato").Value, PtpCalculo, rsSelecao("dtRescisao").Value, PdtCompetencia, PCompetencia13, LocPagamento13Anual, PVerifica13Anual, PsqHabilitacao, CShort(PConsideraMembro), rsSelecao("cdCategoriaTrabalhador").Value, rsSelecao("cdCI").Value, dadosSelecaoFuncionario)
                            If PAnalitico = True Then
                                glbSQL = "INSERT INTO GPSAnalitica ("
                                glbSQL = glbSQL & "cdFilial" & ", "
                                glbSQL = glbSQL & "cdLotacao" & ", "
                                glbSQL = glbSQL & "cdMatricula" & ", "
                                glbSQL = glbSQL & "sqContrato" & ", "
                                glbSQL = glbSQL & "nmFuncionario" & ", "
                                glbSQL = glbSQL & "dtAdmissao,"
                                glbSQL = glbSQL & "cdAgenteNocivo,"
                                glbSQL = glbSQL & "cdCategoriaTrabalhador" & ", "
                                glbSQL = glbSQL & "tpCategoriaTrabalhador" & ", "
                                glbSQL = glbSQL & "cdEntidade" & ", "
                                glbSQL = glbSQL & "vlBase" & ", "
                                glbSQL = glbSQL & "vlBase13" & ", "
                                glbSQL = glbSQL & "vlSegurado) "
                                glbSQL = glbSQL & " VALUES ("
                                glbSQL = glbSQL & PcdFilial & ", "
                                glbSQL = glbSQL & """" & rsSelecao("cdLotacao").Value & """" & ", "
                                glbSQL = glbSQL & rsSelecao("cdMatricula").Value & ", "
                                glbSQL = glbSQL & rsSelecao("Sqcontrato").Value & ", "
                                glbSQL = glbSQL & """" & supDuplicaAspas(rsSelecao("nome").Value & "") & """" & ", "
                                glbSQL = glbSQL & "#" & Format6(rsSelecao("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#" & ", "
                                glbSQL = glbSQL & rsSelecao("cdAgenteNocivo").Value & ", "
                                glbSQL = glbSQL & rsSelecao("cdCategoriaTrabalhador").Value & ", "
                                Select Case rsSelecao("cdCategoriaTrabalhador").Value
                                    Case 5, 11, 13, 14, 15, 16, 17, 18, 22, 23, 24, 25
                                        glbSQL = glbSQL & "2, "
                                    Case Else
                                        glbSQL = glbSQL & "1, "
                                End Select
                                glbSQL = glbSQL & If(IsNumeric6(rsSelecao("cdEntidade").Value), rsSelecao("cdEntidade").Value, 0) & ", "
                                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(LocBaseFolha_GPS)) & ", "
                                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(LocBase13_GPS)) & ", "
                                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(LocSegurado_GPS)) & ") "
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynamic, glbPlataforma) Then
                                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                Else
                    ' Tomador path: every row comes from the employee query joined with
                    ' EntidadeExterna, so cdEntidade is the entity the contract is assigned to.
                    If IsNumeric6(rsSelecao("cdEntidade").Value) Then
                        LocT = rsSelecao("cdEntidade").Value
                    Else
                        LocT = 0
                    End If

                    'Verifica se o Código o Autonomo ou Empresa for diferente e joga o endereço
                    If locCodigo <> LocT Then
                        ' When locCodigo is 0, the row's code is adopted together with its
                        ' tpInscricao and nrInscricao. Otherwise the previous group is written
                        ' with its inscription and truncated month totals, then the new entity's
                        ' inscription is taken and the month totals are cleared.
                        If locCodigo = 0 Then
                            locCodigo = LocT
                            LocX = rsSelecao("tpInscricao").Value
                            LocNrinscricao = rsSelecao("nrInscricao").Value
                        Else
                            ReDim Preserve glbGuiaGPS(UBound6(glbGuiaGPS, 1) + 1)
                            glbGuiaGPS(UBound6(glbGuiaGPS, 1)).cdEntidade = locCodigo
                            If LocConsideraInscricao = True Then
                                glbGuiaGPS(UBound6(glbGuiaGPS, 1)).tpCategoriaTrabalhador = 2
                            Else
                                glbGuiaGPS(UBound6(glbGuiaGPS, 1)).tpCategoriaTrabalhador = 1
                            End If

                            glbGuiaGPS(UBound6(glbGuiaGPS, 1)).tpInscricao = LocX
                            glbGuiaGPS(UBound6(glbGuiaGPS, 1)).nrInscricao = LocNrinscricao
                            glbGuiaGPS(UBound6(glbGuiaGPS, 1)).vlEmpresa = TruncaDecimal(LocVlINSSEmpresaMes_GPS, 2)
                            glbGuiaGPS(UBound6(glbGuiaGPS, 1)).vlRAT = TruncaDecimal(LocVlINSSRATMes_GPS, 2)
                            glbGuiaGPS(UBound6(glbGuiaGPS, 1)).vlEntidade = TruncaDecimal(LocVlEntidadesMes_GPS, 2)
                            glbGuiaGPS(UBound6(glbGuiaGPS, 1)).vlSegurado = TruncaDecimal(LocVlINSSMes_GPS, 2)
                            glbGuiaGPS(UBound6(glbGuiaGPS, 1)).vlDeducao = TruncaDecimal(LocVlINSSDeducaoMes_GPS, 2)

                            locCodigo = LocT
                            LocX = rsSelecao("tpInscricao").Value
                            LocNrinscricao = rsSelecao("nrInscricao").Value
                            'Limpa Valores do Código da Empresa
                            LocVlINSSEmpresaMes_GPS = 0
                            LocVlINSSRATMes_GPS = 0
                            LocVlEntidadesMes_GPS = 0
                            LocVlINSSMes_GPS = 0
                            LocVlINSSDeducaoMes_GPS = 0
                        End If
                    End If

                    ' General installation: duplicate check, AcumulaVerbasGPS and the optional
                    ' analytic row, then GoTo Segue skips the per-filial block below.
                    If PInstalacaoGeral = True Then
                        If rsSelecao("cdMatricula").Value = LocMatriculaAnt And rsSelecao("Sqcontrato").Value = LocSqContratoAnt And _
                           LocDtPagamentoAnt = rsSelecao("DtPagamento").Value And LocSqPagamentoAnt = rsSelecao("sqPagamento").Value Then
                            GoTo Proximo
                        End If
                        LocMatriculaAnt = rsSelecao("cdMatricula").Value
                        LocSqContratoAnt = rsSelecao("Sqcontrato").Value
                        LocDtPagamentoAnt = rsSelecao("DtPagamento").Value
                        LocSqPagamentoAnt = rsSelecao("sqPagamento").Value
                        LocPagamento13Anual = BuscaDataPagto13GPS(rsSelecao("cdMatricula").Value, rsSelecao("Sqcontrato").Value, PdtCompetencia, PVerifica13Anual)
                        ' CHAMA AS VERBAS
                        AcumulaVerbasGPS(rsSelecao("cdMatricula").Value, rsSelecao("Sqcontrato").Value, PtpCalculo, rsSelecao("dtRescisao").Value, PdtCompetencia, PCompetencia13, LocPagamento13Anual, PVerifica13Anual, PsqHabilitacao, CShort(PConsideraMembro), rsSelecao("cdCategoriaTrabalhador").Value, rsSelecao("cdCI").Value, dadosSelecaoFuncionario)
                        If PAnalitico = True Then
                            glbSQL = "INSERT INTO GPSAnalitica ("
                            glbSQL = glbSQL & "cdFilial" & ", "
                            glbSQL = glbSQL & "cdLotacao" & ", "
                            glbSQL = glbSQL & "cdMatricula" & ", "
                            glbSQL = glbSQL & "sqContrato" & ", "
                            glbSQL = glbSQL & "nmFuncionario" & ", "
                            glbSQL = glbSQL & "dtAdmissao,"
                            glbSQL = glbSQL & "cdAgenteNocivo,"
                            glbSQL = glbSQL & "cdCategoriaTrabalhador" & ", "
                            glbSQL = glbSQL & "tpCategoriaTrabalhador" & ", "
                            glbSQL = glbSQL & "cdEntidade" & ", "
                            glbSQL = glbSQL & "vlBase" & ", "
                            glbSQL = glbSQL & "vlBase13" & ", "
                            glbSQL = glbSQL & "vlSegurado) "
                            glbSQL = glbSQL & " VALUES ("
                            glbSQL = glbSQL & PcdFilial & ", "
                            glbSQL = glbSQL & """" & rsSelecao("cdLotacao").Value & """" & ", "
                            glbSQL = glbSQL & rsSelecao("cdMatricula").Value & ", "
                            glbSQL = glbSQL & rsSelecao("Sqcontrato").Value & ", "
                            glbSQL = glbSQL & """" & supDuplicaAspas(rsSelecao("nome").Value) & ""","
                            glbSQL = glbSQL & "#" & Format6(rsSelecao("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#" & ", "
                            glbSQL = glbSQL & rsSelecao("cdAgenteNocivo").Value & ", "
                            glbSQL = glbSQL & rsSelecao("cdCategoriaTrabalhador").Value & ", "
                            Select Case rsSelecao("cdCategoriaTrabalhador").Value
                                Case 5, 11, 13, 14, 15, 16, 17, 18, 22, 23, 24, 25
                                    glbSQL = glbSQL & "2, "
                                Case Else
                                    glbSQL = glbSQL & "1, "
                            End Select
                            glbSQL = glbSQL & If(IsNumeric6(rsSelecao("cdEntidade").Value), rsSelecao("cdEntidade").Value, 0) & ", "
                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(LocBaseFolha_GPS)) & ", "
                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(LocBase13_GPS)) & ", "
                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(LocSegurado_GPS)) & ") "

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynamic, glbPlataforma) Then
                                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                Exit Sub
                            End If
                        End If
                        GoTo Segue
                    End If
                    ' Per-filial tomador rows go through the same steps as the general block
                    ' above.
                    If rsSelecao("cdMatricula").Value = LocMatriculaAnt And rsSelecao("Sqcontrato").Value = LocSqContratoAnt And _
                       LocDtPagamentoAnt = rsSelecao("DtPagamento").Value And LocSqPagamentoAnt = rsSelecao("sqPagamento").Value Then

                        GoTo Proximo
                    End If
                    LocMatriculaAnt = rsSelecao("cdMatricula").Value
                    LocSqContratoAnt = rsSelecao("Sqcontrato").Value
                    LocDtPagamentoAnt = rsSelecao("DtPagamento").Value
                    LocSqPagamentoAnt = rsSelecao("sqPagamento").Value
                    LocPagamento13Anual = BuscaDataPagto13GPS(rsSelecao("cdMatricula").Value, rsSelecao("Sqcontrato").Value, PdtCompetencia, PVerifica13Anual)
                    ' CHAMA AS VERBAS
                    AcumulaVerbasGPS(rsSelecao("cdMatricula").Value, rsSelecao("Sqcontrato").Value, PtpCalculo, rsSelecao("dtRescisao").Value, PdtCompetencia, PCompetencia13, LocPagamento13Anual, PVerifica13Anual, PsqHabilitacao, CShort(PConsideraMembro), rsSelecao("cdCategoriaTrabalhador").Value, rsSelecao("cdCI").Value, dadosSelecaoFuncionario)
                    If PAnalitico = True Then
                        glbSQL = "INSERT INTO GPSAnalitica ("
                        glbSQL = glbSQL & "cdFilial" & ", "
                        glbSQL = glbSQL & "cdLotacao" & ", "
                        glbSQL = glbSQL & "cdMatricula" & ", "
                        glbSQL = glbSQL & "sqContrato" & ", "
                        glbSQL = glbSQL & "nmFuncionario" & ", "
                        glbSQL = glbSQL & "dtAdmissao,"
                        glbSQL = glbSQL & "cdAgenteNocivo,"
                        glbSQL = glbSQL & "cdCategoriaTrabalhador" & ", "
                        glbSQL = glbSQL & "tpCategoriaTrabalhador" & ", "
                        glbSQL = glbSQL & "cdEntidade" & ", "
                        glbSQL = glbSQL & "vlBase" & ", "
                        glbSQL = glbSQL & "vlBase13" & ", "
                        glbSQL = glbSQL & "vlSegurado) "
                        glbSQL = glbSQL & " VALUES ("
                        glbSQL = glbSQL & PcdFilial & ", "
                        glbSQL = glbSQL & """" & rsSelecao("cdLotacao").Value & """" & ", "
                        glbSQL = glbSQL & rsSelecao("cdMatricula").Value & ", "
                        glbSQL = glbSQL & rsSelecao("Sqcontrato").Value & ", "
                        glbSQL = glbSQL & """" & supDuplicaAspas(rsSelecao("nome").Value) & ""","
                        glbSQL = glbSQL & "#" & Format6(rsSelecao("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#" & ", "
                        glbSQL = glbSQL & rsSelecao("cdAgenteNocivo").Value & ", "
                        glbSQL = glbSQL & rsSelecao("cdCategoriaTrabalhador").Value & ", "
                        Select Case rsSelecao("cdCategoriaTrabalhador").Value
                            Case 5, 11, 13, 14, 15, 16, 17, 18, 22, 23, 24, 25
                                glbSQL = glbSQL & "2, "
                            Case Else
                                glbSQL = glbSQL & "1, "
                        End Select
                        glbSQL = glbSQL & If(IsNumeric6(rsSelecao("cdEntidade").Value), rsSelecao("cdEntidade").Value, 0) & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(LocBaseFolha_GPS)) & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(LocBase13_GPS)) & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(LocSegurado_GPS)) & ") "


                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynamic, glbPlataforma) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                    End If
                End If
' Every processed or duplicate row ends here, so the totals and the minimum check are refreshed
' after each row. Rows skipped by the category filter do not reach this point.
Segue:
Proximo:
                ' The month total is the sum of the month parts minus the deduction, without
                ' truncation. INSS 100, company 200, RAT 30, entities 58, interest 0 and deduction
                ' 20 give 368.
                LocVlTotalMes_GPS = LocVlINSSMes_GPS + LocVlINSSEmpresaMes_GPS + LocVlINSSRATMes_GPS + LocVlEntidadesMes_GPS + LocVljurosMultaMes_GPS - LocVlINSSDeducaoMes_GPS
                ' The accumulated total passes each part through TruncaDecimal with 2 decimals
                ' before adding, and this is the value checked against vlLimite.
                LocVlTotalAcumulado_GPS = TruncaDecimal(LocVlINSSAcumulado_GPS, 2) + _
                                          TruncaDecimal(LocVlINSSEmpresaAcumulado_GPS, 2) + _
                                          TruncaDecimal(LocVlINSSRATAcumulado_GPS, 2) + _
                                          TruncaDecimal(LocVlEntidadesAcumulado_GPS, 2) + _
                                          TruncaDecimal(LocVljurosMultaAcumulado_GPS, 2) - _
                                          TruncaDecimal(LocVlINSSDeducaoAcumulado_GPS, 2)

                ' "01/" plus the competence month and year is compared as a date with glbDtRef, so
                ' the check runs only when glbDtRef is the first day of the competence month and
                ' no totalization level is set. Calculation type 6 is never checked.
                If (CDate6("01/" & Format6(PdtCompetencia, "mm/yyyy", 0, 0)) = CDate6(Format6(glbDtRef, "dd/mm/yyyy", 0, 0)) And
                    dadosSelecaoFuncionario.nrNivelTotalizacao = 0) Then
                    If PtpCalculo <> 6 Then
                        If LocVlTotalAcumulado_GPS < 0 Then
                            ' A negative total is compared by its absolute value. A non-zero total
                            ' whose size does not exceed vlLimite shows the message: with vlLimite
                            ' 10, totals -7.5 and 7.5 warn, 0 does not, and 12 does not.
                            If ((LocVlTotalAcumulado_GPS * -1) > rsInstalacao("vlLimite").Value) Then
                            Else
                                If LocVlTotalAcumulado_GPS <> 0 Then
                                    supFMsgBox("A GPS não atingiu o valor mínimo de recolhimento (Parametrização GPS).", vbInformation + vbOKOnly, 0)
                                End If
                            End If
                        Else
                            If (LocVlTotalAcumulado_GPS > rsInstalacao("vlLimite").Value) Then
                            Else
                                If LocVlTotalAcumulado_GPS <> 0 Then
                                    supFMsgBox("A GPS não atingiu o valor mínimo de recolhimento (Parametrização GPS).", vbInformation + vbOKOnly, 0)
                                End If
                            End If
                        End If
                    End If

                End If
' Rows skipped for their category jump here directly and only advance the recordset.
ContinuaProximo:
                rsSelecao.MoveNext()
            Loop

            ' When locCodigo equals -1, rows were skipped for their category and a totalization
            ' level is set, the AcumulaGPSAutonomoseFuncionarios call below is bypassed.
            If locCodigo = -1 And locFuncionarioNone = True And dadosSelecaoFuncionario.nrNivelTotalizacao > 0 Then
                GoTo AutonomoNulo
            End If

            'Manda Acumular Autonomos e Empresas
            If locCodigo = -1 Then
                ' When AcumulaGPSAutonomoseFuncionarios returns True, the flag is set and the
                ' closing write is skipped. At VerificaAutonomos the flag is then already True,
                ' which ends the loop.
                If AcumulaGPSAutonomoseFuncionarios(PdtCompetencia, PInstalacaoGeral, PcdFilial, PAnalitico, PlotacaoQuebra, dadosSelecaoFuncionario) = True Then
                    LocConsideraInscricao = True
                    GoTo VerificaAutonomos
                End If
            End If


AutonomoNulo:
            ' Writes the group still open at the end of the pass; -1 or -2 means this pass never
            ' adopted an entity code. Inscription data is copied only for PTomador.
            If locCodigo <> -1 And locCodigo <> -2 Then
                ReDim Preserve glbGuiaGPS(UBound6(glbGuiaGPS, 1) + 1)
                glbGuiaGPS(UBound6(glbGuiaGPS, 1)).cdEntidade = locCodigo
                If LocConsideraInscricao = True Then
                    glbGuiaGPS(UBound6(glbGuiaGPS, 1)).tpCategoriaTrabalhador = 2
                Else
                    glbGuiaGPS(UBound6(glbGuiaGPS, 1)).tpCategoriaTrabalhador = 1
                End If
                If PTomador = True Then
                    glbGuiaGPS(UBound6(glbGuiaGPS, 1)).tpInscricao = LocX
                    glbGuiaGPS(UBound6(glbGuiaGPS, 1)).nrInscricao = LocNrinscricao
                End If
                glbGuiaGPS(UBound6(glbGuiaGPS, 1)).vlEmpresa = TruncaDecimal(LocVlINSSEmpresaMes_GPS, 2)
                glbGuiaGPS(UBound6(glbGuiaGPS, 1)).vlRAT = TruncaDecimal(LocVlINSSRATMes_GPS, 2)
                glbGuiaGPS(UBound6(glbGuiaGPS, 1)).vlEntidade = TruncaDecimal(LocVlEntidadesMes_GPS, 2)
                glbGuiaGPS(UBound6(glbGuiaGPS, 1)).vlSegurado = TruncaDecimal(LocVlINSSMes_GPS, 2)
                glbGuiaGPS(UBound6(glbGuiaGPS, 1)).vlDeducao = TruncaDecimal(LocVlINSSDeducaoMes_GPS, 2)
            End If

VerificaAutonomos:
            ' The loop ends after one pass when nothing was skipped. When the first pass skipped
            ' listed-category rows, the flag is set and the loop runs again from MoveFirst, then
            ' ends after that second pass. For categories 1 and 13 in one result, pass one writes
            ' the group for category 1 and pass two the group for 13 with tpCategoriaTrabalhador
            ' 2.
            If locFuncionarioNone = True Then
                If LocConsideraInscricao = True Then
                    Exit Do
                End If
                LocConsideraInscricao = True
            Else
                Exit Do
            End If

        Loop

        ' After an employee run (LocControle 1) with PAutonomo, AcumulaGPSAutonomoseFuncionarios
        ' adds the external payments in three cases. The first is option 0, not tomador, general
        ' installation and no totalization level. The second is any other run for a filial above
        ' 0. The third is filial 0 with option 0, not tomador, general installation and a
        ' totalization level. Payment runs never call it here.
        If glbSelecaoAutonomo.inOpcaoConsiderar = 0 And PTomador = False And PInstalacaoGeral = True And dadosSelecaoFuncionario.nrNivelTotalizacao = 0 Then
            If PAutonomo And (dadosSelecaoFuncionario.nrNivelTotalizacao = 0 Or dadosSelecaoFuncionario.inAnalitico) And LocControle = 1 Then
                'Manda Acumular Autonomos e Empresas
                AcumulaGPSAutonomoseFuncionarios(PdtCompetencia, PInstalacaoGeral, PcdFilial, PAnalitico, PlotacaoQuebra, dadosSelecaoFuncionario)
            End If
        ElseIf PcdFilial > 0 And PAutonomo = True And LocControle = 1 Then
            'Manda Acumular Autonomos e Empresas
            AcumulaGPSAutonomoseFuncionarios(PdtCompetencia, PInstalacaoGeral, PcdFilial, PAnalitico, PlotacaoQuebra, dadosSelecaoFuncionario)
        ElseIf PcdFilial = 0 And PAutonomo = True And glbSelecaoAutonomo.inOpcaoConsiderar = 0 And
            PTomador = False And PInstalacaoGeral = True And dadosSelecaoFuncionario.nrNivelTotalizacao > 0 And LocControle = 1 Then
            'Manda Acumular Autonomos e Empresas
            AcumulaGPSAutonomoseFuncionarios(PdtCompetencia, PInstalacaoGeral, PcdFilial, PAnalitico, PlotacaoQuebra, dadosSelecaoFuncionario)
        End If


        ' LocControle is not declared in this method, so it is left at 1, the employee mode, after
        ' a normal run.
        LocControle = 1


Saida:
        ' Restores the caller's option value. Cleanup then runs under On Error Resume Next, so
        ' closing a recordset that is already closed, as rsSelecao is after an empty PTomador
        ' result, raises nothing.
        glbSelecaoAutonomo.inOpcaoConsiderar = LocInstalacaoOpcaoConsiderar

        On Error Resume Next
        rsSelecao.Close()
        rsInstalacao.Close()

        ' The work table is dropped only when one was created; wherever it had already been
        ' dropped, the name was reset to "Funcionario".
        If Pseleciona Then
            If NomeTabelaSelecao <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(NomeTabelaSelecao)
            End If
        End If
    End Sub
End Module
