' Builds the SQL work tables that hold the payroll header and detail records for one competence
' month, using INSERT…SELECT statements and a set of configuration properties. Each table is first
' rebuilt by its CriaTabela function, which drops any old copy and recreates the columns.
' mGeraFLPGO_Header then fills the header table one company at a time from a prepared work table,
' reading each company's own physical database. mGeraFLPGO_Detalhe_Monta fills the detail table by
' totalling one company's payroll entries per rubric nature. Each builder returns True only when
' its last SQL statement succeeds, and the header builder reads glfdtCompetencia for its date
' filters.
Imports SULibrary
Imports VBLibrary

Partial Class clsSicom2021
    Implements ISicomGera

    Dim glfDiretorio As String = ""
    Dim glfcdMunicipio As Integer
    ''' <summary>
    ''' Competence month as a date string. mGeraFLPGO_Header formats it as the first-day filter and
    ''' derives the month's last day from it, so it must hold a value DateAdd can parse before that
    ''' call.
    ''' </summary>
    Dim glfdtCompetencia As String = ""
    Dim glfCancelaGeracao As Boolean
    Dim glfCritica As ISicomCriticas
    Dim glfLayout As Int16
    Dim glfIdentificador As String = ""
    Const mensagemLayoutDados As String = "Não possui dados a serem Gerados."
    Private glfBaixaLogica As clsBaixaLogicaMG

    Dim glfIdDataCompetencia As Integer
    Dim glfCdEmpresa As Integer
    Dim glfCdEmpresaAgrupador As Integer
    Dim glfIdResponsavel As Integer
    Dim glfIdBaixaLogica As Int32
    Dim glfIdOrgao As Integer
    Dim glfIdEhCargaInicial As Boolean

    Dim glfCompetenciaAtual As Date
    Dim parDataCompetenciaInicial As String
    Dim parDataCompetenciaFinal As String
    ''' <summary>
    ''' Only records the competence range strings given by the caller. The other settings are
    ''' supplied through the properties below.
    ''' </summary>
    Public Sub New(ByVal parDataCompetenciaInicial As String, ByVal parDataCompetenciaFinal As String)
        Me.parDataCompetenciaInicial = parDataCompetenciaInicial
        Me.parDataCompetenciaFinal = parDataCompetenciaFinal
    End Sub
    Public Property EhCargaInicial As Boolean
        Get
            Return glfIdEhCargaInicial
        End Get
        Set(value As Boolean)
            glfIdEhCargaInicial = value
        End Set
    End Property
    Public Property Diretorio As String
        Get
            Return glfDiretorio
        End Get
        Set(ByVal value As String)
            ' Makes the stored path end in a backslash so a file name can be appended directly.
            ' For example, "C:\Saida" becomes "C:\Saida\" and "C:\Saida\" is kept as is. An empty
            ' value becomes "\".
            If Right(value, 1) <> "\" Then
                value = value + "\"
            End If
            glfDiretorio = value
        End Set
    End Property
    Public Property BaixaLogica As clsBaixaLogicaMG
        Get
            Return glfBaixaLogica
        End Get
        Set(value As clsBaixaLogicaMG)
            glfBaixaLogica = value
        End Set
    End Property
    Public Property IdResponsavel As Integer
        Get
            Return glfIdResponsavel
        End Get
        Set(value As Integer)
            glfIdResponsavel = value
        End Set
    End Property
    Public Property IdDataCompetencia As Integer
        Get
            Return glfIdDataCompetencia
        End Get
        Set(value As Integer)
            glfIdDataCompetencia = value
        End Set
    End Property
    Public Property CdEmpresa As Integer
        Get
            Return glfCdEmpresa
        End Get
        Set(value As Integer)
            glfCdEmpresa = value
        End Set
    End Property
    Public Property IdOrgao As Integer
        Get
            Return glfIdOrgao
        End Get
        Set(value As Integer)
            glfIdOrgao = value
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds the header work table, so rows from any earlier run are lost. The DROP result is
    ''' not checked, so a missing table does not stop the CREATE. The function returns True only
    ''' when the CREATE succeeds. The columns must stay in step with the INSERT column list in
    ''' mGeraFLPGO_Header.
    ''' </summary>
    Private Function mGeraFLPGO_CriaTabela_Header(ByVal parTabela As String) As Boolean
        Dim strSQL As String
        Dim lclRetorno As Boolean
        strSQL = "Drop Table " + parTabela
        lclRetorno = False
        supExecutaSQL(strSQL, 128, glbDataBaseWorkODBC)
        If supExecutaSQL("Create Table " + parTabela + " (" +
                                                          " cdEmpresa integer," +
                                                          " cdMatricula integer," +
                                                          " sqContrato smallint," +
                                                          " dtInclusao datetime," +
                                                          " tipoRegistro SmallInt, " +
                                                          " regime varchar(1)," +
                                                          " indTipoPagamento varchar(1)," +
                                                          " dscTipoPagExtra varchar(150)," +
                                                          " indSituacaoServidorPensionista varchar(1)," +
                                                          " dscSituacao varchar(150)," +
                                                          " datConcessaoAposentadoriaPensao datetime," +
                                                          " dscCargo varchar(120)," +
                                                          " codCargo integer," +
                                                          " sglCargo varchar(3)," +
                                                          " dscSiglaCargo varchar(150)," +
                                                          " dscAPO varchar(3)," +
                                                          " reqCargo smallint," +
                                                          " dscReqCargo varchar(150)," +
                                                          " indCessao varchar(3)," +
                                                          " dscLotacao varchar(250)," +
                                                          " indSalaAula varchar(1)," +
                                                          " IN_PENSAO_NAT_PREVIDENCIARIA integer," +
                                                          " vlrCargaHorariaSemanal integer," +
                                                          " datEfetExercicio datetime," +
                                                          " datComissionado datetime," +
                                                          " datExclusao datetime," +
                                                          " datComissionadoExclusao datetime," +
                                                          " vlrRemuneracaoBruta float," +
                                                          " vlrDescontos float," +
                                                          " vlrRemuneracaoLiquida float," +
                                                          " natSaldoLiquido VarChar(1)," +
                                                          " nrCPFInstituidor VarChar(11)," +
                                                          " datObitoInstituidor datetime," +
                                                          " tipoDependencia smallint," +
                                                          " dscDependencia VarChar(150)" +
                                                          ",codCargoInativo integer" +
                                                          ",sglCargoInativo varchar(3)" +
                                                          ",dscSiglaCargoInativo varchar(150)" +
                                                          ",dscAPOInativo varchar(3)" +
                                                          ",reqCargoInativo smallint" +
                                                          ",dscReqCargoInativo varchar(150)" +
                                                          ",dscCargoInativo varchar(150)" +
                                                          " )", 0,
                                  glbDataBaseWorkODBC) Then
            lclRetorno = True
        End If

        mGeraFLPGO_CriaTabela_Header = lclRetorno
    End Function
    ''' <summary>
    ''' Uses the same drop-and-create pattern for the detail table that mGeraFLPGO_Detalhe_Monta
    ''' fills. It returns True only when the CREATE succeeds.
    ''' </summary>
    Private Function mGeraFLPGO_CriaTabela_Detalhe(ByVal parTabela As String) As Boolean
        Dim lclRetorno As Boolean
        lclRetorno = False
        Call mGera_Deleta_Tabela_GPWork(parTabela)
        If supExecutaSQL("Create Table " + parTabela + " (" +
                         " cdEmpresa integer," +
                         " cdMatricula integer," +
                         " sqContrato smallint," +
                         " tipoRegistro smallint, " +
                         " indTipoPagamento varchar(1)," +
                         " codRubrica integer," +
                         " descTipoRubrica varchar(150)," +
                         " vlrDetalhado Float," +
                         " competenciaInicioValidadeRubrica datetime," +
                         " competenciaFimValidadeRubrica datetime" +
                         " )", 0,
                          glbDataBaseWorkODBC) Then
            lclRetorno = True
        End If

        mGeraFLPGO_CriaTabela_Detalhe = lclRetorno
    End Function

    ''' <summary>
    ''' Drops a work table through the work connection and discards the outcome. It therefore serves
    ''' both for clearing a stale table and for a table that does not exist yet.
    ''' </summary>
    Private Sub mGera_Deleta_Tabela_GPWork(ByVal parTabela As String)
        supExecutaSQL("Drop Table " + parTabela, 128, glbDataBaseWorkODBC)
    End Sub
    ''' <summary>
    ''' Fills parTabelaHeader from the rows already in parTabela, running one INSERT per company,
    ''' and then blanks the classroom flag for some situations. Both tables are addressed in the
    ''' work database named by NomeDatabaseGPWork. The statements run on the company connection,
    ''' which is why every work-table name is fully qualified.
    ''' </summary>
    Private Function mGeraFLPGO_Header(ByVal parTabela As String, ByVal parTabelaHeader As String) As Boolean
        Dim pr_Qry As DAORecordset
        Dim strSQL As String
        Dim strSQL2 As String = ""
        Dim dtInicioPeriodoFFHeader As String = ""
        Dim dtUltimoDiaMesPeriodoFFHeader As String = ""
        Dim lclRetorno As Boolean
        Dim strDatabase As String

        ' Main database name, taken from the DATABASE entry of the main connection string. It is
        ' used below to qualify GRAUDEPENDENCIA_TCE.
        strDatabase = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")

        strSQL = "Select cdEmpresa,nmFisicoDB From ROLEMPRESAS"
        dtInicioPeriodoFFHeader = VB6Methods.Format6(glfdtCompetencia, "MM-DD-YYYY", 0, 0)
        ' Last day of the competence month: add one month, then subtract one day. For example, a
        ' competence of March 1, 2021 gives "03-01-2021" as the start and April 1 minus one day,
        ' "03-31-2021", as the end.
        dtUltimoDiaMesPeriodoFFHeader = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glfdtCompetencia)), "MM-DD-YYYY", 0, 0)

        lclRetorno = False
        ' Only companies that have rows in the prepared work table are visited. With an empty work
        ' table no INSERT runs, and the result depends only on the final UPDATE.
        strSQL = strSQL + " Where cdEmpresa IN (Select Distinct cdEmpresa From " + NomeDatabaseGPWork + ".DBO." + parTabela + ")"

        ' If the company list query fails, the function returns False without touching the header
        ' table.
        If supConsultaSQL(strSQL, 0, glbDataBaseODBC, pr_Qry) Then
            While Not pr_Qry.EOF

                ' Each company gets one INSERT…SELECT. The company's nmFisicoDB from ROLEMPRESAS
                ' is spliced into each company-table reference, so the statement reads that
                ' company's own FUNCIONARIO, CARGO, FichaFinanceiraHeader and related tables.
                strSQL2 = "             INSERT INTO " + NomeDatabaseGPWork + ".DBO." + parTabelaHeader
                strSQL2 = strSQL2 + "    (cdEmpresa,  cdMatricula, sqContrato, dtInclusao, tipoRegistro,  regime, indTipoPagamento, dscTipoPagExtra,"
                strSQL2 = strSQL2 + "     indSituacaoServidorPensionista , dscSituacao, datConcessaoAposentadoriaPensao, dscCargo, codCargo,"
                strSQL2 = strSQL2 + "     sglCargo, dscSiglaCargo, dscAPO, reqCargo, dscReqCargo, indCessao, dscLotacao, indSalaAula, In_pensao_nat_previdenciaria, dscDependencia, vlrCargaHorariaSemanal,"
                strSQL2 = strSQL2 + "     datEfetExercicio, datComissionado, datExclusao, datComissionadoExclusao, vlrRemuneracaoBruta, vlrDescontos,"
                strSQL2 = strSQL2 + "     vlrRemuneracaoLiquida, natSaldoLiquido, nrCPFInstituidor, datObitoInstituidor, tipoDependencia,dscCargoInativo, codCargoInativo,sglCargoInativo,dscSiglaCargoInativo,dscAPOInativo,reqCargoInativo,dscReqCargoInativo)"
                strSQL2 = strSQL2 + " SELECT P.cdEmpresa, P.cdMatricula, P.sqContrato, p.dtInclusao, FFH.tpRegistro as tipoRegistro, 'C' as regime,"
                strSQL2 = strSQL2 + "        'X' as indTipoPagamento,"
                strSQL2 = strSQL2 + "        'Folha Extra' as dscTipoPagExtra,"
                ' Maps the functional situation code to a letter: 3 becomes P, 2 becomes I, 4
                ' becomes O, and any other value, including NULL, becomes A.
                strSQL2 = strSQL2 + "        CASE WHEN F.inSituacaoFuncional = 3  THEN 'P' "
                strSQL2 = strSQL2 + "             WHEN F.inSituacaoFuncional = 2  THEN 'I' "
                strSQL2 = strSQL2 + "             WHEN F.inSituacaoFuncional = 4  THEN 'O' "
                strSQL2 = strSQL2 + "             Else 'A' "
                strSQL2 = strSQL2 + "        END AS indSituacaoServidorPensionista,"
                strSQL2 = strSQL2 + "        'X' as dscSituacao,"
                ' Situation 3 reports the admission date. Otherwise the retirement date is
                ' reported only when the employee is flagged as retired with a retirement date on
                ' or before the month's last day. Every other case gives NULL.
                strSQL2 = strSQL2 + "        CASE WHEN F.inSituacaoFuncional = 3 THEN F.dtAdmissao"
                strSQL2 = strSQL2 + "        ELSE CASE WHEN F.InAposentado = 'S'"
                strSQL2 = strSQL2 + "             AND F.DtAposentadoria <= '" + dtUltimoDiaMesPeriodoFFHeader + "' THEN F.DtAposentadoria"
                strSQL2 = strSQL2 + "             ELSE NULL END"
                strSQL2 = strSQL2 + "        END AS datConcessaoAposentadoriaPensao,"
                strSQL2 = strSQL2 + "        P.dscCargo,"
                ' Cargo code made of the CBO group padded to four digits and the CBO code padded
                ' to two. For example, group 12 and code 5 give "0012" + "05" = "001205".
                strSQL2 = strSQL2 + "        (Right('0000' + Cast(C.cdGrupoCboCargo AS VARCHAR(4)), 4)) + (Right('00' + Cast(C.cdCboCargo AS VARCHAR(2)), 2)) as codCargo,"
                ' The contract-situation sigla wins unless it is NULL or 0, in which case the
                ' cargo's TCMG sigla is used. The description works the same way with an empty
                ' string, and the agent-politician type falls back only on NULL.
                strSQL2 = strSQL2 + "        case when DORVOLIX.CD_SIGLA_TCMG is null then TCC.CD_SIGLA_TCMG when DORVOLIX.CD_SIGLA_TCMG = 0 then TCC.CD_SIGLA_TCMG  else DORVOLIX.CD_SIGLA_TCMG end as  sglCargo,"
                strSQL2 = strSQL2 + "        case when DORVOLIX.DS_SIGLA_TCMG is null then TCC.DS_SIGLA_TCMG when DORVOLIX.DS_SIGLA_TCMG = '' then TCC.DS_SIGLA_TCMG else DORVOLIX.DS_SIGLA_TCMG end as  dscSiglaCargo,"
                strSQL2 = strSQL2 + "        case when DORVOLIX.TIPO_CARGO_AGENTE_POLITICO is null then TCC.TIPO_CARGO_AGENTE_POLITICO else DORVOLIX.TIPO_CARGO_AGENTE_POLITICO end as  dscAPO,"
                strSQL2 = strSQL2 + "        TCC.TP_REQ_TCMG as reqCargo,"
                strSQL2 = strSQL2 + "        TCC.DS_JUSTIFICATIVA_TCMG as dscReqCargo,"
                strSQL2 = strSQL2 + "        '' as indCessao,"
                strSQL2 = strSQL2 + "        P.dscLotacao,"
                ' Set only when the cargo's requirement type is 3: 2 when TCMG_FUNCIONARIO marks
                ' the employee as in the classroom, otherwise 1. Other requirement types give
                ' NULL.
                strSQL2 = strSQL2 + "        CASE WHEN TCC.TP_REQ_TCMG <> 3 THEN NULL"
                strSQL2 = strSQL2 + "           ELSE"
                strSQL2 = strSQL2 + "              CASE WHEN TCFC.IN_SALA_DE_AULA = 1"
                strSQL2 = strSQL2 + "                   THEN 2"
                strSQL2 = strSQL2 + "                   ELSE 1"
                strSQL2 = strSQL2 + "              END"
                strSQL2 = strSQL2 + "        END as indSalaAula,"
                strSQL2 = strSQL2 + "        TCFC.In_pensao_nat_previdenciaria,"
                strSQL2 = strSQL2 + "        grauDepGP.dsGrauDependencia as dscDependencia,"
                ' DEDICEXCL 30001 forces 99 weekly hours. Otherwise hours per day times 30 divided
                ' by 5 is used, taken from the first source that yields a value. The order is: the
                ' scale history for the exact competence, then the scale dated in the same month
                ' and year, then any row of the scale. For example, 8 hours per day gives 240 / 5
                ' = 48.
                strSQL2 = strSQL2 + "        CASE WHEN P.DEDICEXCL = 30001 THEN 99 ELSE"
                strSQL2 = strSQL2 & "        COALESCE((SELECT ((nrhorasdia * 30)/5) as horassemanais from " & pr_Qry("nmFisicoDB").Value & ".dbo.ESCALA_Historico EH Where  EH.cdEscala = F.cdEscalaTrabalho AND EH.nrMes = MONTH(FFH.dtCompetencia) AND EH.nrAno = YEAR(FFH.dtCompetencia) and EH.dtEscala = FFH.dtCompetencia),"
                strSQL2 = strSQL2 & "                 (SELECT ((nrhorasdia * 30)/5) FROM " & pr_Qry("nmFisicoDB").Value & ".dbo.ESCALA E WHERE E.cdEscala = F.cdEscalaTrabalho AND MONTH(dtEscala) = MONTH(FFH.dtCompetencia) AND YEAR(dtEscala) = YEAR(FFH.dtCompetencia)),"
                strSQL2 = strSQL2 & "                 (SELECT TOP(1) ((nrhorasdia * 30)/5) FROM " & pr_Qry("nmFisicoDB").Value & ".dbo.ESCALA E WHERE E.cdEscala = F.cdEscalaTrabalho)) "
                strSQL2 = strSQL2 + "        END as vlrCargaHorariaSemanal,"
                strSQL2 = strSQL2 + "        P.datEfetExercicio,"
                ' Registration type 0 uses the admission date. Other types use the start of the
                ' function movement joined below, which is NULL when no movement matches.
                strSQL2 = strSQL2 + "        CASE WHEN FFH.tpRegistro = 0 THEN F.DtAdmissao ELSE M.DtInicio END as datComissionado,"
                strSQL2 = strSQL2 + "        P.datExclusão as datExclusao,"
                strSQL2 = strSQL2 + "        F.dtRescisao as datComissionadoExclusao,"
                ' The money totals are written as zero and the text placeholders as 'X' here. Only
                ' these columns are filled; nothing in this method computes the totals.
                strSQL2 = strSQL2 + "        0 as vlrRemuneracaoBruta,"
                strSQL2 = strSQL2 + "        0 as vlrDescontos,"
                strSQL2 = strSQL2 + "        0 as vlrRemuneracaoLiquida,"
                strSQL2 = strSQL2 + "        'X' as natSaldoLiquido,"
                ' T-SQL STR turns the founder's numeric CPF into an 11-character right-aligned
                ' string with no decimals.
                strSQL2 = strSQL2 + "        STR(p1.nrCpf, 11, 0) as nrCPFInstituidor, "
                strSQL2 = strSQL2 + "        p1.dtObito as datObitoInstituidor, "
                strSQL2 = strSQL2 + "        grauDependencia.cdGrauDependenciaTCE as tipoDependencia "
                ' The inactive-cargo columns come from the cargo referenced by
                ' FUNCIONARIO.ID_CARGO_Origem and its TCMG cargo mapping. Both are left joins, so
                ' they are NULL when there is no origin cargo.
                strSQL2 = strSQL2 + "	     ,CargoInativo.dsCargo as dscCargoInativo "
                strSQL2 = strSQL2 + "       ,(Right('0000' + Cast(CargoInativo.cdGrupoCboCargo AS VARCHAR(4)), 4)) + (Right('00' + Cast(CargoInativo.cdCboCargo AS VARCHAR(2)), 2)) AS codCargoInativo "
                strSQL2 = strSQL2 + "	     ,CASE "
                strSQL2 = strSQL2 + "		    WHEN DORVOLIX.CD_SIGLA_TCMG Is NULL"
                strSQL2 = strSQL2 + "		  	  THEN TCCInativo.CD_SIGLA_TCMG"
                strSQL2 = strSQL2 + "		    WHEN DORVOLIX.CD_SIGLA_TCMG = 0"
                strSQL2 = strSQL2 + "			   THEN TCCInativo.CD_SIGLA_TCMG"
                strSQL2 = strSQL2 + "		    Else TCCInativo.CD_SIGLA_TCMG"
                strSQL2 = strSQL2 + "		    End As sglCargoInativo"
                strSQL2 = strSQL2 + "	    ,CASE "
                strSQL2 = strSQL2 + "		    WHEN DORVOLIX.DS_SIGLA_TCMG Is NULL"
                strSQL2 = strSQL2 + "		 	  THEN TCCInativo.DS_SIGLA_TCMG"
                strSQL2 = strSQL2 + "		    WHEN DORVOLIX.DS_SIGLA_TCMG = ''"
                strSQL2 = strSQL2 + "			  THEN TCCInativo.DS_SIGLA_TCMG"
                strSQL2 = strSQL2 + "		    Else DORVOLIX.DS_SIGLA_TCMG"
                strSQL2 = strSQL2 + "		    End As dscSiglaCargoInativo"
                strSQL2 = strSQL2 + "	    ,CASE "
                strSQL2 = strSQL2 + "		   WHEN DORVOLIX.TIPO_CARGO_AGENTE_POLITICO Is NULL"
                strSQL2 = strSQL2 + "		      THEN TCCInativo.TIPO_CARGO_AGENTE_POLITICO"
                strSQL2 = strSQL2 + "		   ELSE DORVOLIX.TIPO_CARGO_AGENTE_POLITICO"
                strSQL2 = strSQL2 + "		 End As dscAPOInativo"
                strSQL2 = strSQL2 + "	,TCCInativo.TP_REQ_TCMG AS reqCargoInativo"
                strSQL2 = strSQL2 + "	,TCCInativo.DS_JUSTIFICATIVA_TCMG AS dscReqCargoInativo"


                strSQL2 = strSQL2 + "    FROM " + NomeDatabaseGPWork + ".DBO." + parTabela + " P "
                strSQL2 = strSQL2 & "      INNER JOIN " & pr_Qry("nmFisicoDB").Value & ".dbo.FichaFinanceiraHeader FFH ON FFH.cdMatricula = P.cdMatricula "
                strSQL2 = strSQL2 + "        AND FFH.sqContrato = P.sqContrato "
                ' Only header rows of the first day of the competence month are used, and the date
                ' literal is in MM-DD-YYYY form.
                strSQL2 = strSQL2 + "        AND FFH.dtCompetencia = '" + dtInicioPeriodoFFHeader + "'"
                ' When several registration types exist for the same enrolment, contract and
                ' competence, only the highest one is kept, giving one FFH row per contract.
                strSQL2 = strSQL2 + "        AND FFH.tpRegistro = ( "
                strSQL2 = strSQL2 + " 	                           SELECT MAX(tpRegistro) "
                strSQL2 = strSQL2 & "                               FROM " & pr_Qry("nmFisicoDB").Value & ".dbo.FichaFinanceiraHeader FFH2 "
                strSQL2 = strSQL2 + "	                            WHERE FFH.cdMatricula = FFH2.cdMatricula "
                strSQL2 = strSQL2 + "		                          AND FFH.sqContrato = FFH2.sqContrato "
                strSQL2 = strSQL2 + "		                          AND FFH.dtCompetencia = FFH2.dtCompetencia"
                strSQL2 = strSQL2 + "                             )"
                strSQL2 = strSQL2 & "      INNER JOIN " & pr_Qry("nmFisicoDB").Value & ".dbo.CARGO C ON C.CdCargo = FFH.cdCargo "
                strSQL2 = strSQL2 & "      INNER JOIN " & pr_Qry("nmFisicoDB").Value & ".dbo.FUNCIONARIO F on F.cdMatricula = P.cdMatricula And F.Sqcontrato = P.Sqcontrato "
                strSQL2 = strSQL2 & "        LEFT JOIN " & pr_Qry("nmFisicoDB").Value & ".dbo.TCMG_SITUACAOCONTRATO DORVOLIX On DORVOLIX.CD_SITUACAO = F.cdSituacaoContrato"
                ' The founder is the person behind the titular enrolment and contract recorded on
                ' the employee. The dependency link joined next ties that person to the employee's
                ' own person record.
                strSQL2 = strSQL2 & "        LEFT JOIN " & pr_Qry("nmFisicoDB").Value & ".dbo.pessoa p1 On  p1.cdpessoa = (Select cdpessoa from " & pr_Qry("nmFisicoDB").Value & ".dbo.funcionario f2 where f2.cdmatricula = f.cdmatriculatitular And f2.sqcontrato = f.sqContratoTitular) "
                strSQL2 = strSQL2 & "        LEFT JOIN " & pr_Qry("nmFisicoDB").Value & ".dbo.dependente d On d.cdPessoa  =  p1.cdpessoa and d.cdPessoaDependente = f.cdPessoa"
                ' This table name has no database prefix, so it resolves in the default database
                ' of the company connection that runs the statement.
                strSQL2 = strSQL2 + "        LEFT JOIN GrauDependencia grauDepGP On grauDepGP.cdGraudependencia  = d.cdGrauDependencia"
                strSQL2 = strSQL2 + "        LEFT JOIN " + strDatabase + ".dbo.GRAUDEPENDENCIA_TCE grauDependencia On grauDependencia.cdGrauDependenciaGP = d.cdGrauDependencia"
                strSQL2 = strSQL2 & "        LEFT JOIN " & pr_Qry("nmFisicoDB").Value & ".dbo.ESCALA E On E.CdEscala = F.CdEscalaTrabalho"
                strSQL2 = strSQL2 & "        LEFT JOIN " & pr_Qry("nmFisicoDB").Value & ".dbo.TCMG_Cargo_GP TCC On TCC.CD_CARGO_GP = FFH.cdCargo"
                strSQL2 = strSQL2 & "        LEFT JOIN " & pr_Qry("nmFisicoDB").Value & ".dbo.Cargo CargoInativo ON CargoInativo.ID = F.ID_CARGO_Origem "
                strSQL2 = strSQL2 & "        LEFT JOIN " & pr_Qry("nmFisicoDB").Value & ".dbo.TCMG_Cargo_GP TCCInativo ON TCCInativo.CD_CARGO_GP = CargoInativo.cdCargo "
                ' A function movement matches when the month start falls inside it, when the month
                ' end falls inside it, or when it lies wholly within the month. An open end date
                ' counts as 12/31/2999.
                strSQL2 = strSQL2 & "        LEFT JOIN " & pr_Qry("nmFisicoDB").Value & ".dbo.MovimentoFuncao M On M.cdMatricula = FFH.cdMatricula And M.sqContrato = FFH.sqContrato And ((FFH.dtCompetencia BETWEEN M.DtInicio And COALESCE(M.DtFim, '12/31/2999')) OR ('" & dtUltimoDiaMesPeriodoFFHeader & "' BETWEEN M.DtInicio AND COALESCE(M.DtFim, '12/31/2999')) OR (    M.DtInicio BETWEEN FFH.dtCompetencia AND '" & dtUltimoDiaMesPeriodoFFHeader & "' and M.DtFim BETWEEN FFH.dtCompetencia AND '" & dtUltimoDiaMesPeriodoFFHeader & "')  )"
                strSQL2 = strSQL2 & "        LEFT JOIN " & pr_Qry("nmFisicoDB").Value & ".dbo.TCMG_FUNCIONARIO TCFC ON (TCFC.CD_MATRICULA = FFH.cdMatricula And TCFC.SQ_CONTRATO = FFH.sqContrato)"
                ' Restricts the work rows to the company of the current ROLEMPRESAS row, so each
                ' company's rows are read only from that company's database.
                strSQL2 = strSQL2 & "     Where P.cdEmpresa = " & pr_Qry("CdEmpresa").Value

                ' When a company's INSERT fails, the function stops and returns False. Rows
                ' already inserted for earlier companies stay in the header table.
                If Not supExecutaSQL(strSQL2, 512, glbDatabaseEmpresaODBC) Then
                    GoTo rotSai
                End If

                pr_Qry.MoveNext()
            End While

            pr_Qry.Close()
            ' After all companies are loaded, the classroom flag is blanked for the listed
            ' situation letters across the whole header table. Only the success of this UPDATE
            ' sets the True result.
            strSQL = " UPDATE " + NomeDatabaseGPWork + ".DBO." + parTabelaHeader
            strSQL = strSQL + " Set indSalaAula = ' '"
            strSQL = strSQL + " Where indSituacaoServidorPensionista in ('I','P','R')"
            If supExecutaSQL(strSQL, 512, glbDatabaseEmpresaODBC) Then
                lclRetorno = True
            Else
                GoTo rotSai
            End If

        End If

rotSai:

        mGeraFLPGO_Header = lclRetorno
    End Function
    ''' <summary>
    ''' Inserts one detail row per company, enrolment, contract, payment type and rubric nature. The
    ''' rows come from the payroll entries in parTabelaFichaFinanceira, with verbas resolved in the
    ''' company database parNomeFisicoDB and natures resolved in the main database.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Monta(ByVal parTabelaFichaFinanceira As String, ByVal parTabelaDetalhe As String, ByVal parcdEmpresa As Int16, ByVal parNomeFisicoDB As String) As Boolean
        Dim strSQL As String = ""

        Dim lclRetorno As Boolean
        Dim strDatabase As String
        Dim strWorkDatabase As String

        strDatabase = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")
        ' Work database name, taken from the DATABASE entry of the work connection string. It
        ' qualifies both the source payroll table and the target detail table.
        strWorkDatabase = supRetornaParametro(glbDataBaseWorkODBC.Connect, "DATABASE", "")

        lclRetorno = False

        strSQL = "Insert into " + strWorkDatabase + ".dbo." + parTabelaDetalhe
        strSQL = strSQL + " ("
        strSQL = strSQL + " cdEmpresa,"
        strSQL = strSQL + " cdMatricula,"
        strSQL = strSQL + " sqContrato,"
        strSQL = strSQL + " tipoRegistro,"
        strSQL = strSQL + " indTipoPagamento,"
        strSQL = strSQL + " codRubrica,"
        strSQL = strSQL + " descTipoRubrica,"
        strSQL = strSQL + " vlrDetalhado,"
        strSQL = strSQL + " competenciaInicioValidadeRubrica,"
        strSQL = strSQL + " competenciaFimValidadeRubrica"
        strSQL = strSQL + " )"
        strSQL = strSQL + " Select"
        strSQL = strSQL + " Query.cdEmpresa,"
        strSQL = strSQL + " Query.cdMatricula,"
        strSQL = strSQL + " Query.sqContrato,"
        ' Natures of type 'R' get record type 11, and every other nature type gets 12.
        strSQL = strSQL + " Case When TNR.TP_NATUREZA_RUBRICA = 'R' Then 11 Else 12 End as tipoRegistro,"
        strSQL = strSQL + " Query.indTipoPagamento,"
        strSQL = strSQL + " TV.CD_NATUREZA_RUBRICA,"
        strSQL = strSQL + " TNR.NM_CAMPO,"
        strSQL = strSQL + " SUM(Query.Valor) As Valor,"
        ' A nature with no validity dates is given 1/1/1990 as its start and 1/1/2999 as its end.
        ' Grouping still uses the raw columns, so NULL dates form their own group.
        strSQL = strSQL + " Coalesce(TNR.data_inicio, '1/1/1990') AS data_inicio, "
        strSQL = strSQL + " Coalesce(TNR.data_fim, '1/1/2999') AS data_fim "
        strSQL = strSQL + " From"
        strSQL = strSQL + " ("
        ' The company code is stamped as a constant on every row, so this statement only handles
        ' one company per call.
        strSQL = strSQL & " SELECT " & parcdEmpresa & " AS cdEmpresa,"
        strSQL = strSQL + " QueryFF.*, V1.TpCategoria,"
        ' For category 'D' verbas, the adjusted amount is vlMes - C + D when vlMes + D exceeds C,
        ' else C - vlMes - D. For example, 100, 30 and 10 give 100 - 30 + 10 = 80. Other
        ' categories use vlMes + C - D when vlMes + C exceeds D, else D - vlMes + C. For example,
        ' 100, 0 and 150 give 150 - 100 + 0 = 50.
        strSQL = strSQL + "       Case V1.TpCategoria"
        strSQL = strSQL + "          WHEN 'D' THEN"
        strSQL = strSQL + "             Case WHEN(vlMes + vlRetificadoD) > vlRetificadoC"
        strSQL = strSQL + "             THEN"
        strSQL = strSQL + "                vlMes - vlRetificadoC + vlRetificadoD"
        strSQL = strSQL + "             Else"
        strSQL = strSQL + "                vlRetificadoC - vlMes - vlRetificadoD"
        strSQL = strSQL + "             End"
        strSQL = strSQL + "          Else"
        strSQL = strSQL + "          Case WHEN(vlMes + vlRetificadoC) > vlRetificadoD"
        strSQL = strSQL + "          THEN"
        strSQL = strSQL + "             vlMes + vlRetificadoC - vlRetificadoD"
        strSQL = strSQL + "          Else"
        strSQL = strSQL + "             vlRetificadoD - vlMes + vlRetificadoC"
        strSQL = strSQL + "          End"
        strSQL = strSQL + "       END As Valor"
        strSQL = strSQL + " From"
        strSQL = strSQL + " ("
        strSQL = strSQL + " SELECT"
        strSQL = strSQL + " FF.cdMatricula, FF.sqContrato,"
        strSQL = strSQL + " FF.dtCompetencia, FF.tpCalculo, FF.sqHabilitacao, FF.cdVerba,"
        ' Each retification flag feeds its own total: B feeds the month value, C the credit
        ' adjustment and D the debit adjustment. Rows with any other flag add nothing to these
        ' sums.
        strSQL = strSQL + " SUM(case inRetificacao when 'B' then vlMensal else 0 end) vlMes,"
        strSQL = strSQL + " SUM(case inRetificacao when 'C' then vlMensal else 0 end) vlRetificadoC,"
        strSQL = strSQL + " SUM(case inRetificacao when 'D' then vlMensal else 0 end) vlRetificadoD,"
        ' Calculation types 5, 6 and 7 become payment type D, type 9 becomes M, and every other
        ' type becomes E.
        strSQL = strSQL + "            CASE"
        strSQL = strSQL + "                WHEN FF.tpCalculo IN(5, 6, 7)"
        strSQL = strSQL + "                THEN 'D'"
        strSQL = strSQL + "                ELSE CASE"
        strSQL = strSQL + "                         WHEN FF.tpCalculo = 9"
        strSQL = strSQL + "                         THEN 'M'"
        strSQL = strSQL + "                         Else 'E'"
        strSQL = strSQL + "                     End"
        strSQL = strSQL + "            END As indTipoPagamento"
        strSQL = strSQL + " From " + strWorkDatabase + ".dbo." + parTabelaFichaFinanceira + " FF"
        ' The inner join drops payroll rows whose verba code does not exist in the company's VERBA
        ' table. Verbas without a TCMG_VERBA nature are dropped by the join further out.
        strSQL = strSQL + " Inner Join " + parNomeFisicoDB + ".dbo.Verba V ON (V.CdVerba = FF.cdVerba)"
        strSQL = strSQL + " Group by FF.cdMatricula, FF.sqContrato, FF.dtCompetencia, FF.tpCalculo, FF.sqHabilitacao, FF.cdVerba"
        strSQL = strSQL + " ) as QueryFF"
        strSQL = strSQL + " INNER JOIN " + parNomeFisicoDB + ".dbo.VERBA V1 ON(V1.CdVerba = QueryFF.CdVerba)"
        strSQL = strSQL + " ) as Query"
        strSQL = strSQL + " INNER JOIN " + parNomeFisicoDB + ".dbo.TCMG_VERBA TV ON(TV.CD_VERBA = Query.cdVerba)"
        strSQL = strSQL + " INNER JOIN " + strDatabase + ".dbo.TCMG_NATUREZA_RUBRICA TNR ON(TNR.CD_NATUREZA_RUBRICA = TV.CD_NATUREZA_RUBRICA)"
        ' Competence, calculation type, habilitation and verba are not in this grouping. Amounts
        ' for the same nature and payment type are therefore summed across all of them.
        strSQL = strSQL + " Group By"
        strSQL = strSQL + " Query.cdEmpresa,"
        strSQL = strSQL + " Query.indTipoPagamento,"
        strSQL = strSQL + " Query.cdMatricula,"
        strSQL = strSQL + " Query.sqContrato,"
        strSQL = strSQL + " TNR.TP_NATUREZA_RUBRICA,"
        strSQL = strSQL + " TV.CD_NATUREZA_RUBRICA,"
        strSQL = strSQL + " TNR.NM_CAMPO,"
        strSQL = strSQL + " TNR.DATA_INICIO,"
        strSQL = strSQL + " TNR.DATA_FIM"

        ' Returns True only when the single INSERT succeeds on the work connection. On failure the
        ' detail table keeps whatever it held before.
        If supExecutaSQL(strSQL, 0, glbDataBaseWorkODBC) Then lclRetorno = True

        mGeraFLPGO_Detalhe_Monta = lclRetorno
    End Function

End Class
