' Creates and fills work tables in the work database with one header row and summed detail rows
' per employment contract for a competence month. The two `CriaTabela` functions drop and recreate
' a table and return True only when the create succeeds; each must run before the function that
' fills that table. `mGeraFLPGO_Header` loops over the companies present in a source work table
' and runs one `INSERT ... SELECT` per company against that company's physical database.
' `mGeraFLPGO_Detalhe_Monta` sums financial-record rows per rubric nature. The competence date in
' `glfdtCompetencia` and the connections held in the `glb` globals are shared by all of these
' steps.
Imports VBLibrary
Imports System
Imports GP.Dominio
Imports SULibrary
Imports GP.DAO
Imports GP.Comum
Imports SUControls

Partial Friend Class clsSicom2020
    Implements ISicomGera

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Holds the output folder. Once it is set through `Diretorio`, it always ends with a
    ''' backslash.
    ''' </summary>
    Private glfDiretorio As String = ""
    Private glfcdMunicipio As Integer
    ''' <summary>
    ''' Competence date as a string. `mGeraFLPGO_Header` parses it with `DateAdd6` and reformats it,
    ''' so it must hold a valid date before that function runs.
    ''' </summary>
    Private glfdtCompetencia As String = ""
    Private glfCancelaGeracao As Boolean
    Private glfCritica As ISicomCriticas
    Private glfLayout As Short
    Private glfIdentificador As String = ""
    Private Const mensagemLayoutDados As String = "Não possui dados a serem Gerados."
    Private glfBaixaLogica As clsBaixaLogicaMG
    Private glfIdDataCompetencia As Integer
    Private glfCdEmpresa As Integer
    Private glfCdEmpresaAgrupador As Integer
    Private glfIdResponsavel As Integer
    Private glfIdBaixaLogica As Integer
    Private glfIdOrgao As Integer
    Private glfIdEhCargaInicial As Boolean
    Private glfCompetenciaAtual As Date

    Public Property EhCargaInicial() As Boolean
        Get
            Return glfIdEhCargaInicial
        End Get
        Set(value As Boolean)
            glfIdEhCargaInicial = value
        End Set
    End Property

    ''' <summary>
    ''' The setter appends a trailing backslash so callers can add a file name directly. For
    ''' example, "C:\Sicom" is stored as "C:\Sicom\", and an empty string is stored as "\", because
    ''' `Right("", 1)` is not "\".
    ''' </summary>
    Public Property Diretorio() As String
        Get
            Return glfDiretorio
        End Get
        Set(value As String)
            If Right(value, 1) <> "\" Then value = value & "\"
            glfDiretorio = value
        End Set
    End Property

    Public Property BaixaLogica() As clsBaixaLogicaMG
        Get
            Return glfBaixaLogica
        End Get
        Set(value As clsBaixaLogicaMG)
            glfBaixaLogica = value
        End Set
    End Property

    Public Property IdResponsavel() As Integer
        Get
            Return glfIdResponsavel
        End Get
        Set(value As Integer)
            glfIdResponsavel = value
        End Set
    End Property

    Public Property IdDataCompetencia() As Integer
        Get
            Return glfIdDataCompetencia
        End Get
        Set(value As Integer)
            glfIdDataCompetencia = value
        End Set
    End Property

    Public Property CdEmpresa() As Integer
        Get
            Return glfCdEmpresa
        End Get
        Set(value As Integer)
            glfCdEmpresa = value
        End Set
    End Property

    Public Property IdOrgao() As Integer
        Get
            Return glfIdOrgao
        End Get
        Set(value As Integer)
            glfIdOrgao = value
        End Set
    End Property

    ''' <summary>
    ''' Drops and recreates the header work table. The column names here must match the `INSERT`
    ''' column list in `mGeraFLPGO_Header`, or that insert fails.
    ''' </summary>
    Private Function mGeraFLPGO_CriaTabela_Header(parTabela As String) As Boolean
        Dim lAuxSQL As String
        Dim lRetorno As Boolean

        lAuxSQL = "Drop Table " & parTabela
        lRetorno = False

        ' The result of the drop is ignored, so a table that does not exist yet does not stop the
        ' create that follows.
        Call modSUSQL.supExecutaSQL(lAuxSQL, 128, glbDataBaseWorkODBC)

        ' Only the success of this create decides the return value. A False from it leaves the
        ' header function with no target table.
        If modSUSQL.supExecutaSQL("Create Table " & parTabela & " (" &
                                  " cdEmpresa integer," &
                                  " cdMatricula integer," &
                                  " sqContrato smallint," &
                                  " dtInclusao datetime," &
                                  " tipoRegistro SmallInt, " &
                                  " regime varchar(1)," &
                                  " indTipoPagamento varchar(1)," &
                                  " dscTipoPagExtra varchar(150)," &
                                  " indSituacaoServidorPensionista varchar(1)," &
                                  " dscSituacao varchar(150)," &
                                  " datConcessaoAposentadoriaPensao datetime," &
                                  " dscCargo varchar(120)," &
                                  " codCargo integer," &
                                  " sglCargo varchar(3)," &
                                  " dscSiglaCargo varchar(150)," &
                                  " dscAPO varchar(3)," &
                                  " reqCargo smallint," &
                                  " dscReqCargo varchar(150)," &
                                  " indCessao varchar(3)," &
                                  " dscLotacao varchar(250)," &
                                  " indSalaAula varchar(1)," &
                                  " IN_PENSAO_NAT_PREVIDENCIARIA integer," &
                                  " vlrCargaHorariaSemanal integer," &
                                  " datEfetExercicio datetime," &
                                  " datComissionado datetime," &
                                  " datExclusao datetime," &
                                  " datComissionadoExclusao datetime," &
                                  " vlrRemuneracaoBruta float," &
                                  " vlrDescontos float," &
                                  " vlrRemuneracaoLiquida float," &
                                  " natSaldoLiquido VarChar(1)," &
                                  " nrCPFInstituidor VarChar(11)," &
                                  " datObitoInstituidor datetime," &
                                  " tipoDependencia smallint," &
                                  " dscDependencia VarChar(150)" &
                                  ",codCargoInativo integer" &
                                  ",sglCargoInativo varchar(3)" &
                                  ",dscSiglaCargoInativo varchar(150)" &
                                  ",dscAPOInativo varchar(3)" &
                                  ",reqCargoInativo smallint" &
                                  ",dscReqCargoInativo varchar(150)" &
                                  ",dscCargoInativo varchar(150)" &
                                  " )",
                                  0, glbDataBaseWorkODBC) Then

            lRetorno = True
        End If

        Return lRetorno
    End Function

    ''' <summary>
    ''' Builds the detail work table that `mGeraFLPGO_Detalhe_Monta` fills. Its eight columns must
    ''' line up with that function's `INSERT` column list.
    ''' </summary>
    Private Function mGeraFLPGO_CriaTabela_Detalhe(parTabela As String) As Boolean
        Dim lRetorno As Boolean

        lRetorno = False

        ' The drop goes through the shared helper, so its outcome has no effect on the result.
        ' Only the create below counts.
        Call mGera_Deleta_Tabela_GPWork(parTabela)

        If modSUSQL.supExecutaSQL("Create Table " & parTabela & " (" &
                                  " cdEmpresa integer," &
                                  " cdMatricula integer," &
                                  " sqContrato smallint," &
                                  " tipoRegistro smallint, " &
                                  " indTipoPagamento varchar(1)," &
                                  " codRubrica integer," &
                                  " descTipoRubrica varchar(150)," &
                                  " vlrDetalhado Float" &
                                  " )", 0, glbDataBaseWorkODBC) Then
            lRetorno = True
        End If

        Return lRetorno
    End Function


    ''' <summary>
    ''' Drops a table in the work database with the same option value used by the header create. It
    ''' returns nothing, so callers cannot tell whether the table existed.
    ''' </summary>
    Private Sub mGera_Deleta_Tabela_GPWork(parTabela As String)
        Dim lAuxSQL As String

        lAuxSQL = "Drop Table " & parTabela

        Call modSUSQL.supExecutaSQL(lAuxSQL, 128, glbDataBaseWorkODBC)
    End Sub

    ''' <summary>
    ''' Fills `parTabelaHeader` from the rows of `parTabela`, which are joined to each company's
    ''' payroll tables. It returns True only if every per-company insert and the final update
    ''' succeed. A failed insert ends the function with False, and rows already inserted for earlier
    ''' companies are kept.
    ''' </summary>
    Private Function mGeraFLPGO_Header(parTabela As String, parTabelaHeader As String) As Boolean
        Dim lRetorno As Boolean
        Dim lAuxSQL As String
        Dim lCompetencia As String
        Dim lCompetenciaFinal As String
        Dim lRecordset As DAORecordset
        Dim lDatabaseSUODBC As String
        ' Reads the DATABASE parameter from the main connection string. That database name
        ' qualifies the `GRAUDEPENDENCIA_TCE` join further down.
        lDatabaseSUODBC = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")
        lAuxSQL = "Select cdEmpresa,nmFisicoDB From ROLEMPRESAS"

        ' The competence date becomes an `MM-DD-YYYY` literal, which is matched exactly against
        ' `FFH.dtCompetencia`.
        lCompetencia = VB6Methods.Format6(glfdtCompetencia, "MM-DD-YYYY", 0, 0)
        ' Computes the last day of the competence month by adding one month and subtracting one
        ' day. For example, a competence of 1 February 2020 gives 1 March 2020 minus one day,
        ' which is "02-29-2020".
        lCompetenciaFinal = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glfdtCompetencia)), "MM-DD-YYYY", 0, 0)

        lRetorno = False

        ' Restricts the company list to companies that have rows in `parTabela`. Companies with
        ' nothing to report get no query.
        lAuxSQL = lAuxSQL & " Where cdEmpresa IN (Select Distinct cdEmpresa From " & NomeDatabaseGPWork & ".DBO." & parTabela & ")"

        ' If this lookup fails, nothing is inserted and the function returns False.
        If modSUSQL.supConsultaSQL(lAuxSQL, 0, glbDataBaseODBC, lRecordset) Then
            ' Each iteration builds SQL for one company. The tables are qualified with that
            ' company's physical database name, `nmFisicoDB`.
            While Not lRecordset.EOF
                lAuxSQL = "             INSERT INTO " & NomeDatabaseGPWork & ".DBO." & parTabelaHeader
                lAuxSQL = lAuxSQL & "    (cdEmpresa,  cdMatricula, sqContrato, dtInclusao, tipoRegistro,  regime, indTipoPagamento, dscTipoPagExtra,"
                lAuxSQL = lAuxSQL & "     indSituacaoServidorPensionista , dscSituacao, datConcessaoAposentadoriaPensao, dscCargo, codCargo,"
                lAuxSQL = lAuxSQL & "     sglCargo, dscSiglaCargo, dscAPO, reqCargo, dscReqCargo, indCessao, dscLotacao, indSalaAula, In_pensao_nat_previdenciaria, dscDependencia, vlrCargaHorariaSemanal,"
                lAuxSQL = lAuxSQL & "     datEfetExercicio, datComissionado, datExclusao, datComissionadoExclusao, vlrRemuneracaoBruta, vlrDescontos,"
                lAuxSQL = lAuxSQL & "     vlrRemuneracaoLiquida, natSaldoLiquido, nrCPFInstituidor, datObitoInstituidor, tipoDependencia,dscCargoInativo, codCargoInativo,sglCargoInativo,dscSiglaCargoInativo,dscAPOInativo,reqCargoInativo,dscReqCargoInativo)"
                ' `regime`, `indTipoPagamento`, `dscTipoPagExtra`, `dscSituacao` and
                ' `natSaldoLiquido` are written as fixed literals, and the three amount columns as
                ' zero.
                lAuxSQL = lAuxSQL & " SELECT P.cdEmpresa, P.cdMatricula, P.sqContrato, p.dtInclusao, FFH.tpRegistro as tipoRegistro, 'C' as regime,"
                lAuxSQL = lAuxSQL & "        'X' as indTipoPagamento,"
                lAuxSQL = lAuxSQL & "        'Folha Extra' as dscTipoPagExtra,"
                ' Maps functional situation 3 to 'P' and 2 to 'I'. Every other value, including
                ' NULL, becomes 'A'.
                lAuxSQL = lAuxSQL & "        CASE WHEN F.inSituacaoFuncional = 3 " &
                                                  " THEN 'P' "
                lAuxSQL = lAuxSQL & "             WHEN F.inSituacaoFuncional = 2 " &
                                                  " THEN 'I' "
                lAuxSQL = lAuxSQL & "             Else 'A' "
                lAuxSQL = lAuxSQL & "        END AS indSituacaoServidorPensionista,"
                lAuxSQL = lAuxSQL & "        'X' as dscSituacao,"
                ' For situation 3, the admission date is used. Otherwise, the retirement date is
                ' used only when the person is retired and that date falls on or before the last
                ' day of the competence month; in every other case the value is NULL.
                lAuxSQL = lAuxSQL & "        CASE WHEN F.inSituacaoFuncional = 3 THEN F.dtAdmissao"
                lAuxSQL = lAuxSQL & "        ELSE CASE WHEN F.InAposentado = 'S'"
                lAuxSQL = lAuxSQL & "             AND F.DtAposentadoria <= '" & lCompetenciaFinal & "' THEN F.DtAposentadoria"
                lAuxSQL = lAuxSQL & "             ELSE NULL END"
                lAuxSQL = lAuxSQL & "        END AS datConcessaoAposentadoriaPensao,"
                lAuxSQL = lAuxSQL & "        P.dscCargo,"
                ' Builds the cargo code from the CBO group padded to four digits plus the CBO code
                ' padded to two digits. For example, group 2231 and code 5 give "223105".
                lAuxSQL = lAuxSQL & "        (Right('0000' + Cast(C.cdGrupoCboCargo AS VARCHAR(4)), 4)) + (Right('00' + Cast(C.cdCboCargo AS VARCHAR(2)), 2)) as codCargo,"
                ' The sigla from the contract-situation mapping wins unless it is NULL or 0. In
                ' those cases the cargo mapping supplies it. The description and political-agent
                ' columns below follow the same pattern, with an empty string or NULL as the
                ' fallback trigger.
                lAuxSQL = lAuxSQL & "        case when DORVOLIX.CD_SIGLA_TCMG is null then TCC.CD_SIGLA_TCMG when DORVOLIX.CD_SIGLA_TCMG = 0 then TCC.CD_SIGLA_TCMG  else DORVOLIX.CD_SIGLA_TCMG end as  sglCargo,"
                lAuxSQL = lAuxSQL & "        case when DORVOLIX.DS_SIGLA_TCMG is null then TCC.DS_SIGLA_TCMG when DORVOLIX.DS_SIGLA_TCMG = '' then TCC.DS_SIGLA_TCMG else DORVOLIX.DS_SIGLA_TCMG end as  dscSiglaCargo,"
                lAuxSQL = lAuxSQL & "        case when DORVOLIX.TIPO_CARGO_AGENTE_POLITICO is null then TCC.TIPO_CARGO_AGENTE_POLITICO else DORVOLIX.TIPO_CARGO_AGENTE_POLITICO end as  dscAPO,"
                lAuxSQL = lAuxSQL & "        TCC.TP_REQ_TCMG as reqCargo,"
                lAuxSQL = lAuxSQL & "        TCC.DS_JUSTIFICATIVA_TCMG as dscReqCargo,"
                lAuxSQL = lAuxSQL & "        '' as indCessao,"
                lAuxSQL = lAuxSQL & "        P.dscLotacao,"
                ' `indSalaAula` is filled only when the cargo requirement type is 3. In that case
                ' a classroom flag of 1 gives 2 and anything else gives 1; other requirement types
                ' give NULL.
                lAuxSQL = lAuxSQL & "        CASE WHEN TCC.TP_REQ_TCMG <> 3 THEN NULL"
                lAuxSQL = lAuxSQL & "           ELSE"
                lAuxSQL = lAuxSQL & "              CASE WHEN TCFC.IN_SALA_DE_AULA = 1"
                lAuxSQL = lAuxSQL & "                   THEN 2"
                lAuxSQL = lAuxSQL & "                   ELSE 1"
                lAuxSQL = lAuxSQL & "              END"
                lAuxSQL = lAuxSQL & "        END as indSalaAula,"
                lAuxSQL = lAuxSQL & "        TCFC.In_pensao_nat_previdenciaria,"
                lAuxSQL = lAuxSQL & "        grauDepGP.dsGrauDependencia as dscDependencia,"
                ' Dedication code 30001 forces 99 weekly hours. Otherwise the weekly hours are
                ' daily hours times 30 divided by 5, so 8 hours a day gives 48. The first non-null
                ' source wins, in this order: the schedule history for the competence date, then a
                ' schedule row from the same month and year, then any row of that schedule.
                lAuxSQL = lAuxSQL & "        CASE WHEN P.DEDICEXCL = 30001 THEN 99 ELSE"
                lAuxSQL = lAuxSQL & "        COALESCE((SELECT ((nrhorasdia * 30)/5) as horassemanais from " & lRecordset("nmFisicoDB").Value & ".dbo.ESCALA_Historico EH" &
                                                      " Where  EH.cdEscala = F.cdEscalaTrabalho AND EH.nrMes = MONTH(FFH.dtCompetencia) AND EH.nrAno = YEAR(FFH.dtCompetencia) and EH.dtEscala = FFH.dtCompetencia),"
                lAuxSQL = lAuxSQL & "                 (SELECT ((nrhorasdia * 30)/5) FROM " & lRecordset("nmFisicoDB").Value & ".dbo.ESCALA E WHERE E.cdEscala = F.cdEscalaTrabalho AND MONTH(dtEscala) = MONTH(FFH.dtCompetencia) AND YEAR(dtEscala) = YEAR(FFH.dtCompetencia)),"
                lAuxSQL = lAuxSQL & "                 (SELECT TOP(1) ((nrhorasdia * 30)/5) FROM " & lRecordset("nmFisicoDB").Value & ".dbo.ESCALA E WHERE E.cdEscala = F.cdEscalaTrabalho)) "
                lAuxSQL = lAuxSQL & "        END as vlrCargaHorariaSemanal,"
                lAuxSQL = lAuxSQL & "        P.datEfetExercicio,"
                ' Header rows with `tpRegistro` 0 take the admission date. All other rows take the
                ' start date of the matching `MovimentoFuncao` row.
                lAuxSQL = lAuxSQL & "        CASE WHEN FFH.tpRegistro = 0 THEN F.DtAdmissao ELSE M.DtInicio END as datComissionado,"
                lAuxSQL = lAuxSQL & "        P.datExclusão as datExclusao,"
                lAuxSQL = lAuxSQL & "        F.dtRescisao as datComissionadoExclusao,"
                lAuxSQL = lAuxSQL & "        0 as vlrRemuneracaoBruta,"
                lAuxSQL = lAuxSQL & "        0 as vlrDescontos,"
                lAuxSQL = lAuxSQL & "        0 as vlrRemuneracaoLiquida,"
                lAuxSQL = lAuxSQL & "        'X' as natSaldoLiquido,"
                ' `STR` right-aligns the CPF number in 11 characters. A number with fewer digits
                ' is padded with leading spaces, not zeros.
                lAuxSQL = lAuxSQL & "        STR(p1.nrCpf, 11, 0) as nrCPFInstituidor, "
                lAuxSQL = lAuxSQL & "        p1.dtObito as datObitoInstituidor, "
                ' The dependency type comes from the TCE mapping table joined below. It stays NULL
                ' when the contract has no matching dependent record.
                lAuxSQL = lAuxSQL & "        grauDependencia.cdGrauDependenciaTCE as tipoDependencia "
                lAuxSQL = lAuxSQL & "	     ,CargoInativo.dsCargo as dscCargoInativo "
                lAuxSQL = lAuxSQL & "       ,(Right('0000' + Cast(CargoInativo.cdGrupoCboCargo AS VARCHAR(4)), 4)) + (Right('00' + Cast(CargoInativo.cdCboCargo AS VARCHAR(2)), 2)) AS codCargoInativo "
                lAuxSQL = lAuxSQL & "	     ,CASE "
                lAuxSQL = lAuxSQL & "		    WHEN DORVOLIX.CD_SIGLA_TCMG Is NULL"
                lAuxSQL = lAuxSQL & "		  	  THEN TCCInativo.CD_SIGLA_TCMG"
                lAuxSQL = lAuxSQL & "		    WHEN DORVOLIX.CD_SIGLA_TCMG = 0"
                lAuxSQL = lAuxSQL & "			   THEN TCCInativo.CD_SIGLA_TCMG"
                lAuxSQL = lAuxSQL & "		    Else TCCInativo.CD_SIGLA_TCMG"
                lAuxSQL = lAuxSQL & "		    End As sglCargoInativo"
                lAuxSQL = lAuxSQL & "	    ,CASE "
                lAuxSQL = lAuxSQL & "		    WHEN DORVOLIX.DS_SIGLA_TCMG Is NULL"
                lAuxSQL = lAuxSQL & "		 	  THEN TCCInativo.DS_SIGLA_TCMG"
                lAuxSQL = lAuxSQL & "		    WHEN DORVOLIX.DS_SIGLA_TCMG = ''"
                lAuxSQL = lAuxSQL & "			  THEN TCCInativo.DS_SIGLA_TCMG"
                lAuxSQL = lAuxSQL & "		    Else DORVOLIX.DS_SIGLA_TCMG"
                lAuxSQL = lAuxSQL & "		    End As dscSiglaCargoInativo"
                ' The inactive political-agent type takes the contract-situation mapping first and
                ' falls back to the origin cargo's mapping only when that value is NULL.
                lAuxSQL = lAuxSQL & "	    ,CASE "
                lAuxSQL = lAuxSQL & "		   WHEN DORVOLIX.TIPO_CARGO_AGENTE_POLITICO Is NULL"
                lAuxSQL = lAuxSQL & "		      THEN TCCInativo.TIPO_CARGO_AGENTE_POLITICO"
                lAuxSQL = lAuxSQL & "		   ELSE DORVOLIX.TIPO_CARGO_AGENTE_POLITICO"
                lAuxSQL = lAuxSQL & "		 End As dscAPOInativo"
                lAuxSQL = lAuxSQL & "	,TCCInativo.TP_REQ_TCMG AS reqCargoInativo"
                lAuxSQL = lAuxSQL & "	,TCCInativo.DS_JUSTIFICATIVA_TCMG AS dscReqCargoInativo"
                ' `P` is the work table of contracts to report. The filter on the current company
                ' at the end of the query keeps each pass to that company's contracts.
                lAuxSQL = lAuxSQL & "    FROM " & NomeDatabaseGPWork & ".DBO." & parTabela & " P "
                lAuxSQL = lAuxSQL & "      INNER JOIN " & lRecordset("nmFisicoDB").Value & ".dbo.FichaFinanceiraHeader FFH ON FFH.cdMatricula = P.cdMatricula "
                lAuxSQL = lAuxSQL & "        AND FFH.sqContrato = P.sqContrato "
                lAuxSQL = lAuxSQL & "        AND FFH.dtCompetencia = '" & lCompetencia & "'"
                ' Keeps only the highest `tpRegistro` among the financial headers of the same
                ' contract and competence date, so each contract joins one header type.
                lAuxSQL = lAuxSQL & "        AND FFH.tpRegistro = ( "
                lAuxSQL = lAuxSQL & " 	                           SELECT MAX(tpRegistro) "
                lAuxSQL = lAuxSQL & "                               FROM " & lRecordset("nmFisicoDB").Value & ".dbo.FichaFinanceiraHeader FFH2 "
                lAuxSQL = lAuxSQL & "	                            WHERE FFH.cdMatricula = FFH2.cdMatricula "
                lAuxSQL = lAuxSQL & "		                          AND FFH.sqContrato = FFH2.sqContrato "
                lAuxSQL = lAuxSQL & "		                          AND FFH.dtCompetencia = FFH2.dtCompetencia"
                lAuxSQL = lAuxSQL & "                             )"
                ' These inner joins drop contracts that have no matching cargo or employee row in
                ' the company database.
                lAuxSQL = lAuxSQL & "      INNER JOIN " & lRecordset("nmFisicoDB").Value & ".dbo.CARGO C ON C.CdCargo = FFH.cdCargo "
                lAuxSQL = lAuxSQL & "      INNER JOIN " & lRecordset("nmFisicoDB").Value & ".dbo.FUNCIONARIO F on F.cdMatricula = P.cdMatricula And F.Sqcontrato = P.Sqcontrato "
                lAuxSQL = lAuxSQL & "        LEFT JOIN " & lRecordset("nmFisicoDB").Value & ".dbo.TCMG_SITUACAOCONTRATO DORVOLIX On DORVOLIX.CD_SITUACAO = F.cdSituacaoContrato"
                ' The instituidor is the person behind the titular matricula and contract recorded
                ' on the employee. The dependent join then links that person to the employee's own
                ' person record.
                lAuxSQL = lAuxSQL & "        LEFT JOIN " & lRecordset("nmFisicoDB").Value & ".dbo.pessoa p1 On  p1.cdpessoa = (Select cdpessoa from " & lRecordset("nmFisicoDB").Value & ".dbo.funcionario f2 where f2.cdmatricula = f.cdmatriculatitular And f2.sqcontrato = f.sqContratoTitular) "
                lAuxSQL = lAuxSQL & "        LEFT JOIN " & lRecordset("nmFisicoDB").Value & ".dbo.dependente d On d.cdPessoa  =  p1.cdpessoa and d.cdPessoaDependente = f.cdPessoa"
                lAuxSQL = lAuxSQL & "        LEFT JOIN GrauDependencia grauDepGP On grauDepGP.cdGraudependencia  = d.cdGrauDependencia"

                ' The dependency grade is translated through the TCE table held in the main
                ' database, not in the company database.
                lAuxSQL = lAuxSQL & "        LEFT JOIN " & lDatabaseSUODBC & ".dbo.GRAUDEPENDENCIA_TCE grauDependencia On grauDependencia.cdGrauDependenciaGP = d.cdGrauDependencia"

                lAuxSQL = lAuxSQL & "        LEFT JOIN " & lRecordset("nmFisicoDB").Value & ".dbo.ESCALA E On E.CdEscala = F.CdEscalaTrabalho"
                lAuxSQL = lAuxSQL & "        LEFT JOIN " & lRecordset("nmFisicoDB").Value & ".dbo.TCMG_Cargo_GP TCC On TCC.CD_CARGO_GP = FFH.cdCargo"
                ' The origin cargo and its TCMG mapping feed the `...Inativo` columns. Both are
                ' left joins, so these columns are NULL when the employee has no origin cargo.
                lAuxSQL = lAuxSQL & "        LEFT JOIN " & lRecordset("nmFisicoDB").Value & ".dbo.Cargo CargoInativo ON CargoInativo.ID = F.ID_CARGO_Origem "
                lAuxSQL = lAuxSQL & "        LEFT JOIN " & lRecordset("nmFisicoDB").Value & ".dbo.TCMG_Cargo_GP TCCInativo ON TCCInativo.CD_CARGO_GP = CargoInativo.cdCargo "
                ' Matches function movements that overlap the competence month: the month's first
                ' day falls inside the movement, or its last day does, or the movement lies
                ' entirely within the month. An open end date counts as 31/12/2999. When several
                ' movements match, the header is repeated once for each.
                lAuxSQL = lAuxSQL & "        LEFT JOIN " & lRecordset("nmFisicoDB").Value & ".dbo.MovimentoFuncao M On M.cdMatricula = FFH.cdMatricula And M.sqContrato = FFH.sqContrato And ((FFH.dtCompetencia BETWEEN M.DtInicio And COALESCE(M.DtFim, '12/31/2999')) OR ('" & lCompetenciaFinal & "' BETWEEN M.DtInicio AND COALESCE(M.DtFim, '12/31/2999')) OR (    M.DtInicio BETWEEN FFH.dtCompetencia AND '" & lCompetenciaFinal & "' and M.DtFim BETWEEN FFH.dtCompetencia AND '" & lCompetenciaFinal & "')  )"
                lAuxSQL = lAuxSQL & "        LEFT JOIN " & lRecordset("nmFisicoDB").Value & ".dbo.TCMG_FUNCIONARIO TCFC ON (TCFC.CD_MATRICULA = FFH.cdMatricula And TCFC.SQ_CONTRATO = FFH.sqContrato)"
                lAuxSQL = lAuxSQL & "     Where P.cdEmpresa = " & lRecordset("CdEmpresa").Value

                ' Option 512 is passed for every insert. The first failure exits with the default
                ' False result.
                If Not supExecutaSQL(lAuxSQL, 512, glbDatabaseEmpresaODBC) Then
                    Exit Function
                End If

                lRecordset.MoveNext()
            End While
            lRecordset.Close()

            ' After all companies are inserted, clears `indSalaAula` to a blank for situations
            ' 'I', 'P' and 'R', overriding the classroom indicator computed above for those rows.
            lAuxSQL = " UPDATE " & NomeDatabaseGPWork & ".DBO." & parTabelaHeader
            lAuxSQL = lAuxSQL & " Set indSalaAula = ' '"
            lAuxSQL = lAuxSQL & " Where indSituacaoServidorPensionista in ('I','P','R')"

            ' The final result depends only on this update, since every earlier failure has
            ' already exited.
            If supExecutaSQL(lAuxSQL, 512, glbDatabaseEmpresaODBC) Then
                lRetorno = True
            End If
        End If

        Return lRetorno
    End Function

    ''' <summary>
    ''' Inserts one detail row per contract, payment type and rubric nature into `parTabelaDetalhe`,
    ''' summing values from `parTabelaFichaFinanceira`. `parcdEmpresa` is stamped on every row as
    ''' `cdEmpresa`. `parNomeFisicoDB` names the company database that holds the verba tables.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Monta(parTabelaFichaFinanceira As String, parTabelaDetalhe As String, parcdEmpresa As Short, parNomeFisicoDB As String) As Boolean
        Dim lAuxSQL As String
        Dim lDatabaseSUODBC As String = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")
        ' Both database names come from the DATABASE parameter of their connection strings. That
        ' lets one statement sent over the work connection reach tables in the main, work and
        ' company databases.
        Dim lDatabaseGPWKBox As String = supRetornaParametro(glbDataBaseWorkODBC.Connect, "DATABASE", "")
        Dim lRetorno As Boolean = False

        lAuxSQL = "Insert into " & lDatabaseGPWKBox & ".dbo." & parTabelaDetalhe
        lAuxSQL = lAuxSQL & " ("
        lAuxSQL = lAuxSQL & " cdEmpresa,"
        lAuxSQL = lAuxSQL & " cdMatricula,"
        lAuxSQL = lAuxSQL & " sqContrato,"
        lAuxSQL = lAuxSQL & " tipoRegistro,"
        lAuxSQL = lAuxSQL & " indTipoPagamento,"
        lAuxSQL = lAuxSQL & " codRubrica,"
        lAuxSQL = lAuxSQL & " descTipoRubrica,"
        lAuxSQL = lAuxSQL & " vlrDetalhado"
        lAuxSQL = lAuxSQL & " )"
        lAuxSQL = lAuxSQL & " Select"
        lAuxSQL = lAuxSQL & " Query.cdEmpresa,"
        lAuxSQL = lAuxSQL & " Query.cdMatricula,"
        lAuxSQL = lAuxSQL & " Query.sqContrato,"
        ' Natures of type 'R' become record type 11. Every other type, including NULL, becomes 12.
        lAuxSQL = lAuxSQL & " Case When TNR.TP_NATUREZA_RUBRICA = 'R' Then 11 Else 12 End as tipoRegistro,"
        lAuxSQL = lAuxSQL & " Query.indTipoPagamento,"
        lAuxSQL = lAuxSQL & " TV.CD_NATUREZA_RUBRICA,"
        lAuxSQL = lAuxSQL & " TNR.NM_CAMPO,"
        lAuxSQL = lAuxSQL & " SUM(Query.Valor) As Valor"
        lAuxSQL = lAuxSQL & " From"
        lAuxSQL = lAuxSQL & " ("
        lAuxSQL = lAuxSQL & " SELECT " & CStr(parcdEmpresa) & " AS cdEmpresa,"
        lAuxSQL = lAuxSQL & " QueryFF.*, V1.TpCategoria,"
        ' Nets the retification entries against the month's value by verba category. For category
        ' 'D', with vlMes 100, C 30 and D 10, 110 > 30 gives 100 - 30 + 10 = 80. For other
        ' categories the same figures give 100 + 30 - 10 = 120.
        lAuxSQL = lAuxSQL & "       Case V1.TpCategoria"
        lAuxSQL = lAuxSQL & "          WHEN 'D' THEN"
        lAuxSQL = lAuxSQL & "             Case WHEN(vlMes + vlRetificadoD) > vlRetificadoC"
        lAuxSQL = lAuxSQL & "             THEN"
        lAuxSQL = lAuxSQL & "                vlMes - vlRetificadoC + vlRetificadoD"
        ' When the test above fails in category 'D', for example vlMes 10, C 50 and D 5 (15 is not
        ' greater than 50), the value becomes 50 - 10 - 5 = 35.
        lAuxSQL = lAuxSQL & "             Else"
        lAuxSQL = lAuxSQL & "                vlRetificadoC - vlMes - vlRetificadoD"
        lAuxSQL = lAuxSQL & "             End"
        lAuxSQL = lAuxSQL & "          Else"
        lAuxSQL = lAuxSQL & "          Case WHEN(vlMes + vlRetificadoC) > vlRetificadoD"
        lAuxSQL = lAuxSQL & "          THEN"
        lAuxSQL = lAuxSQL & "             vlMes + vlRetificadoC - vlRetificadoD"
        lAuxSQL = lAuxSQL & "          Else"
        lAuxSQL = lAuxSQL & "             vlRetificadoD - vlMes + vlRetificadoC"
        lAuxSQL = lAuxSQL & "          End"
        lAuxSQL = lAuxSQL & "       END As Valor"
        lAuxSQL = lAuxSQL & " From"
        lAuxSQL = lAuxSQL & " ("
        lAuxSQL = lAuxSQL & " SELECT"
        lAuxSQL = lAuxSQL & " FF.cdMatricula, FF.sqContrato,"
        lAuxSQL = lAuxSQL & " FF.dtCompetencia, FF.tpCalculo, FF.sqHabilitacao, FF.cdVerba,"
        ' Splits `vlMensal` by retification flag: 'B' is the month's own value, and 'C' and 'D'
        ' are the retification sums. Rows with any other flag add zero to all three.
        lAuxSQL = lAuxSQL & " SUM(case inRetificacao when 'B' then vlMensal else 0 end) vlMes,"
        lAuxSQL = lAuxSQL & " SUM(case inRetificacao when 'C' then vlMensal else 0 end) vlRetificadoC,"
        lAuxSQL = lAuxSQL & " SUM(case inRetificacao when 'D' then vlMensal else 0 end) vlRetificadoD,"
        ' `tpCalculo` 5, 6 or 7 gives payment type 'D', 9 gives 'M', and anything else gives 'E'.
        ' This type is then carried into the grouping and the detail row.
        lAuxSQL = lAuxSQL & "            CASE"
        lAuxSQL = lAuxSQL & "                WHEN FF.tpCalculo IN(5, 6, 7)"
        lAuxSQL = lAuxSQL & "                THEN 'D'"
        lAuxSQL = lAuxSQL & "                ELSE CASE"
        lAuxSQL = lAuxSQL & "                         WHEN FF.tpCalculo = 9"
        lAuxSQL = lAuxSQL & "                         THEN 'M'"
        lAuxSQL = lAuxSQL & "                         Else 'E'"
        lAuxSQL = lAuxSQL & "                     End"
        lAuxSQL = lAuxSQL & "            END As indTipoPagamento"
        lAuxSQL = lAuxSQL & " From " & lDatabaseGPWKBox & ".dbo." & parTabelaFichaFinanceira & " FF"
        ' This inner join drops financial rows whose verba is missing from the company's `Verba`
        ' table before any sums are taken.
        lAuxSQL = lAuxSQL & " Inner Join " & parNomeFisicoDB & ".dbo.Verba V ON (V.CdVerba = FF.cdVerba)"
        ' The inner grouping sums per contract, competence date, calculation type, habilitation
        ' sequence and verba.
        lAuxSQL = lAuxSQL & " Group by FF.cdMatricula, FF.sqContrato, FF.dtCompetencia, FF.tpCalculo, FF.sqHabilitacao, FF.cdVerba"
        lAuxSQL = lAuxSQL & " ) as QueryFF"
        lAuxSQL = lAuxSQL & " INNER JOIN " & parNomeFisicoDB & ".dbo.VERBA V1 ON(V1.CdVerba = QueryFF.CdVerba)"
        lAuxSQL = lAuxSQL & " ) as Query"
        ' Verbas without a TCMG mapping, or whose nature is missing from the nature table in the
        ' main database, drop out here and are not reported.
        lAuxSQL = lAuxSQL & " INNER JOIN " & parNomeFisicoDB & ".dbo.TCMG_VERBA TV ON(TV.CD_VERBA = Query.cdVerba)"
        lAuxSQL = lAuxSQL & " INNER JOIN " & lDatabaseSUODBC & ".dbo.TCMG_NATUREZA_RUBRICA TNR ON(TNR.CD_NATUREZA_RUBRICA = TV.CD_NATUREZA_RUBRICA)"
        ' The outer grouping adds up the netted values of every verba that maps to the same nature
        ' for a contract and payment type.
        lAuxSQL = lAuxSQL & " Group By"
        lAuxSQL = lAuxSQL & " Query.cdEmpresa,"
        lAuxSQL = lAuxSQL & " Query.indTipoPagamento,"
        lAuxSQL = lAuxSQL & " Query.cdMatricula,"
        lAuxSQL = lAuxSQL & " Query.sqContrato,"
        lAuxSQL = lAuxSQL & " TNR.TP_NATUREZA_RUBRICA,"
        lAuxSQL = lAuxSQL & " TV.CD_NATUREZA_RUBRICA,"
        lAuxSQL = lAuxSQL & " TNR.NM_CAMPO"

        ' Returns True only when the insert succeeds. An insert that selects no rows still goes
        ' through this same check.
        If modSUSQL.supExecutaSQL(lAuxSQL, 0, glbDataBaseWorkODBC) Then
            lRetorno = True
        End If

        Return lRetorno
    End Function
End Class
