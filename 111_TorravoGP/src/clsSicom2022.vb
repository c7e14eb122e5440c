' Fills SQL Server work tables with per-contract header rows for a chosen competence month,
' pulling payroll, position and dependency data from each company's own database. The class keeps
' generation settings (directory, competence, company, organ, responsible, logical write-off
' object, initial-load flag) that callers set through properties or the constructor.
' mGeraFLPGO_CriaTabela_Header must first drop and recreate the header table. mGeraFLPGO_Header
' then reads that table's companies from ROLEMPRESAS and runs one INSERT...SELECT per company
' against the source work table, followed by a single UPDATE over the whole header table. Both
' methods create and fill tables in the database named by modComum.NomeDatabaseGPWork.
Imports SULibrary.modSUSQL
Imports GP.Comum
Imports SULibrary.modSULIB
Imports VBLibrary
Imports System.Data.Common
Partial Class clsSicom2022
    Implements ISicomGera
    
    ''' <summary>
    ''' Kept with a trailing backslash by the Diretorio setter, so callers can append file names
    ''' directly.
    ''' </summary>
    Private glfDiretorio As String = ""
    Private glfcdMunicipio As Integer
    ''' <summary>
    ''' Competence date as text; mGeraFLPGO_Header parses it with Format6 and DateAdd6 to build the
    ''' month's date literals.
    ''' </summary>
    Private glfdtCompetencia As String = ""
    Private glfCancelaGeracao As Boolean
    Private glfCritica As ISicomCriticas
    Private glfLayout As Short
    Private glfIdentificador As String = ""

    Private Const mensagemLayoutDados = "Não possui dados a serem Gerados."
    Private glfBaixaLogica As clsBaixaLogicaMG
    Private glfIdDataCompetencia As Integer
    Private glfCdEmpresa As Integer
    Private glfCdEmpresaAgrupador As Integer
    Private glfIdResponsavel As Integer
    Private glfIdBaixaLogica As Integer
    Private glfIdOrgao As Integer
    ''' <summary>
    ''' Backing field for EhCargaInicial.
    ''' </summary>
    Dim glfIdEhCargaInicial As Boolean
    Dim glfCompetenciaAtual As Date
    ''' <summary>
    ''' Competence range bounds as passed to the constructor, stored as text without parsing.
    ''' </summary>
    Dim parDataCompetenciaInicial As String
    Dim parDataCompetenciaFinal As String

    ''' <summary>
    ''' Stores the competence range strings exactly as given; no format or order check happens here.
    ''' </summary>
    Sub New(parDataCompetenciaInicial As String, parDataCompetenciaFinal As String)
        Me.parDataCompetenciaInicial = parDataCompetenciaInicial
        Me.parDataCompetenciaFinal = parDataCompetenciaFinal
    End Sub
    Public Property EhCargaInicial() As Boolean
        Get
            Return glfIdEhCargaInicial
        End Get
        Set(ByVal Value As Boolean)
            glfIdEhCargaInicial = Value
        End Set
    End Property


    Property Diretorio() As String
        Get
            Diretorio = glfDiretorio
        End Get
        Set(ByVal Value As String)
            ' Appends a backslash only when missing, e.g. "C:\Saida" becomes "C:\Saida\" while
            ' "C:\Saida\" is kept as is.
            If Right(Value, 1) <> "\" Then Value = Value & "\"
            glfDiretorio = Value
        End Set
    End Property


    Public Property BaixaLogica() As clsBaixaLogicaMG
        Get
            Return glfBaixaLogica
        End Get
        Set(ByVal Value As clsBaixaLogicaMG)
            glfBaixaLogica = Value
        End Set
    End Property

    Public Property IdResponsavel() As Integer
        Get
            IdResponsavel = glfIdResponsavel
        End Get
        Set(ByVal Value As Integer)
            glfIdResponsavel = Value
        End Set
    End Property
    Public Property IdDataCompetencia() As Integer
        Get
            IdDataCompetencia = glfIdDataCompetencia
        End Get
        Set(ByVal Value As Integer)
            glfIdDataCompetencia = Value
        End Set
    End Property
    Public Property CdEmpresa() As Integer
        Get
            CdEmpresa = glfCdEmpresa
        End Get
        Set(ByVal Value As Integer)
            glfCdEmpresa = Value
        End Set
    End Property
    Public Property IdOrgao() As Integer
        Get
            IdOrgao = glfIdOrgao
        End Get
        Set(ByVal Value As Integer)
            glfIdOrgao = Value
        End Set
    End Property 'IdOrgao

    ''' <summary>
    ''' Recreates the header work table from scratch and returns True only when the CREATE succeeds,
    ''' so callers can stop before inserting into a table that does not exist.
    ''' </summary>
    Private Function mGeraFLPGO_CriaTabela_Header(parTabela As String) As Boolean
        Dim TabelaDeletar As String
        Dim GravaCodigo As Boolean = False
        TabelaDeletar = "Drop Table " & parTabela
        ' The DROP's outcome is ignored, so a table that does not exist yet does not prevent the
        ' CREATE that follows.
        supExecutaSQL(TabelaDeletar, 128, glbDataBaseWorkODBC)
        ' Column names and widths must stay in step with the INSERT column list in
        ' mGeraFLPGO_Header; datAfastPreliminar is varchar(8) because that method writes it as
        ' ddmmyyyy text or a single space.
        If supExecutaSQL("Create Table " & parTabela & " (" _
                                & " cdEmpresa integer," _
                                & " cdMatricula integer," _
                                & " sqContrato smallint," _
                                & " dtInclusao datetime," _
                                & " tipoRegistro SmallInt, " _
                                & " regime varchar(1)," _
                                & " indTipoPagamento varchar(1)," _
                                & " dscTipoPagExtra varchar(150)," _
                                & " indSituacaoServidorPensionista varchar(2)," _
                                & " datConcessaoAposentadoriaPensao datetime," _
                                & " dscCargo varchar(120)," _
                                & " codCargo integer," _
                                & " sglCargo varchar(3)," _
                                & " dscAPO varchar(3)," _
                                & " reqCargo smallint," _
                                & " dscReqCargo varchar(150)," _
                                & " indCessao varchar(3)," _
                                & " dscLotacao varchar(250)," _
                                & " indSalaAula varchar(1)," _
                                & " IN_PENSAO_NAT_PREVIDENCIARIA integer," _
                                & " vlrCargaHorariaSemanal integer," _
                                & " datEfetExercicio datetime," _
                                & " datComissionado datetime," _
                                & " datExclusao datetime," _
                                & " datComissionadoExclusao datetime," _
                                & " vlrRemuneracaoBruta float," _
                                & " vlrDescontos float," _
                                & " vlrRemuneracaoLiquida float," _
                                & " natSaldoLiquido VarChar(1)," _
                                & " nrCPFInstituidor VarChar(11)," _
                                & " datObitoInstituidor datetime," _
                                & " tipoDependencia smallint," _
                                & " dscDependencia VarChar(150)" _
                                & ",codCargoInativo integer" _
                                & ",sglCargoInativo varchar(3)" _
                                & ",dscAPOInativo varchar(3)" _
                                & ",reqCargoInativo smallint" _
                                & ",dscReqCargoInativo varchar(150)" _
                                & ",dscCargoInativo varchar(150)" _
                                & ",optouAfastPreliminar integer" _
                                & ",datAfastPreliminar varchar(8)" _
                                & " )", 0, glbDataBaseWorkODBC) Then


            GravaCodigo = True
        End If

        mGeraFLPGO_CriaTabela_Header = GravaCodigo

    End Function

    ''' <summary>
    ''' Same drop-then-create pattern as the header table, for rubric-level rows with a validity
    ''' range per rubric; returns True only if the CREATE succeeds.
    ''' </summary>
    Private Function mGeraFLPGO_CriaTabela_Detalhe(parTabela As String) As Boolean
        Dim GravaCodigo As Boolean = False

        ' Clears any previous run's table first; a missing table is not treated as an error here.
        Call mGera_Deleta_Tabela_GPWork(parTabela)

        If supExecutaSQL("Create Table " & parTabela & " (" _
                                & " cdEmpresa integer," _
                                & " cdMatricula integer," _
                                & " sqContrato smallint," _
                                & " tipoRegistro smallint, " _
                                & " indTipoPagamento varchar(1)," _
                                & " codRubrica integer," _
                                & " descTipoRubrica varchar(150)," _
                                & " vlrDetalhado Float," _
                                & " competenciaInicioValidadeRubrica datetime," _
                                & " competenciaFimValidadeRubrica datetime" _
                                & " )", 0, glbDataBaseWorkODBC) Then


            GravaCodigo = True
        End If

        mGeraFLPGO_CriaTabela_Detalhe = GravaCodigo
    End Function

    ''' <summary>
    ''' Shared DROP helper whose result is discarded, so callers can use it whether or not the table
    ''' exists.
    ''' </summary>
    Private Sub mGera_Deleta_Tabela_GPWork(parTabela As String)

        Dim TabelaDeletar As String

        TabelaDeletar = "Drop Table " & parTabela
        supExecutaSQL(TabelaDeletar, 128, glbDataBaseWorkODBC)

    End Sub

    ''' <summary>
    ''' Copies every contract of the source work table into the header table, one INSERT...SELECT
    ''' per company. It returns True only after all inserts and the final UPDATE succeed; any failed
    ''' statement ends the method with False.
    ''' </summary>
    Private Function mGeraFLPGO_Header(parTabela As String, parTabelaHeader As String) As Boolean
        Dim rBD As DAORecordset
        Dim SQLInsert As String = ""
        Dim SQL As String = ""
        Dim DataCompetencia As String = ""
        Dim DataCompetenciaMais30Dias As String = ""
        ' The DATABASE value from the main connection string names the database that holds
        ' GRAUDEPENDENCIA_TCE in the join below.
        Dim NomeBDPessoal As String = SULibrary.modSUSQL.supRetornaParametro(SULibrary.modSUSQL.glbDataBaseODBC.Connect, "DATABASE", "")

        SQL = "Select cdEmpresa,nmFisicoDB From ROLEMPRESAS"
        ' Month-day-year text is used for every date literal embedded in the SQL below.
        DataCompetencia = VB6Methods.Format6(glfdtCompetencia, "MM-DD-YYYY", 0, 0)
        ' One month forward, then one day back, gives the day before the same day next month.
        ' Example: a competence of 2022-02-01 yields "02-28-2022". The result is the month's last
        ' day only when the competence falls on the first day of the month.
        DataCompetenciaMais30Dias = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, (VB6VariantMethods.DateAdd6("m", 1, glfdtCompetencia))), "MM-DD-YYYY", 0, 0)

        ' Stays False on every early exit; only the final UPDATE sets it to True.
        mGeraFLPGO_Header = False


        ' Only companies that actually appear in the source work table are visited, so no
        ' statement runs for companies without rows.
        SQL &= " Where cdEmpresa IN (Select Distinct cdEmpresa From " & modComum.NomeDatabaseGPWork & ".DBO." & parTabela & ")"


        ' If the company query fails, nothing is inserted and the method returns False.
        If supConsultaSQL(SQL, 0, glbDataBaseODBC, rBD) Then
            Do While Not rBD.EOF

                ' Each pass builds one statement whose joined tables are all qualified with the
                ' current company's nmFisicoDB database name.
                SQLInsert = "             INSERT INTO " & modComum.NomeDatabaseGPWork & ".DBO." & parTabelaHeader
                SQLInsert &= "    (cdEmpresa,  cdMatricula, sqContrato, dtInclusao, tipoRegistro,  regime, indTipoPagamento, dscTipoPagExtra,"
                SQLInsert &= "     indSituacaoServidorPensionista , datConcessaoAposentadoriaPensao, dscCargo, codCargo,"
                SQLInsert &= "     sglCargo, dscAPO, reqCargo, dscReqCargo, indCessao, dscLotacao, indSalaAula, In_pensao_nat_previdenciaria, dscDependencia, vlrCargaHorariaSemanal,"
                SQLInsert &= "     datEfetExercicio, datComissionado, datExclusao, datComissionadoExclusao, vlrRemuneracaoBruta, vlrDescontos,"
                SQLInsert &= "     vlrRemuneracaoLiquida, natSaldoLiquido, nrCPFInstituidor, datObitoInstituidor, tipoDependencia,dscCargoInativo, codCargoInativo,sglCargoInativo,dscAPOInativo,reqCargoInativo,dscReqCargoInativo,"
                SQLInsert &= "     optouAfastPreliminar, datAfastPreliminar)"

                ' Regime, payment type and its description are fixed literals for every row; the
                ' three monetary columns are inserted as 0.
                SQLInsert &= " SELECT P.cdEmpresa, P.cdMatricula, P.sqContrato, p.dtInclusao, FFH.tpRegistro as tipoRegistro, 'C' as regime,"
                SQLInsert &= "        'X' as indTipoPagamento,"
                SQLInsert &= "        'Folha Extra' as dscTipoPagExtra,"
                ' Left-pads the functional situation to two characters, e.g. 2 becomes "02"; the
                ' closing UPDATE depends on this format.
                SQLInsert &= "        right(replicate('0',2) + convert(VARCHAR,TCFC.IN_SITUACAO_FUNCIONAL),2) as indSituacaoServidorPensionista,"
                ' Situation 3 takes the admission date. Otherwise a retirement date is used only
                ' when InAposentado is 'S' and the retirement falls on or before the month-end
                ' literal; in every other case the column is NULL.
                SQLInsert &= "        CASE WHEN F.inSituacaoFuncional = 3 THEN F.dtAdmissao"
                SQLInsert &= "        ELSE CASE WHEN F.InAposentado = 'S'"
                SQLInsert &= "             AND F.DtAposentadoria <= '" & DataCompetenciaMais30Dias & "' THEN F.DtAposentadoria"
                SQLInsert &= "             ELSE NULL END"
                SQLInsert &= "        END AS datConcessaoAposentadoriaPensao,"
                SQLInsert &= "        P.dscCargo,"
                ' Joins a 4-digit group and a 2-digit code, e.g. group 12 and code 5 give
                ' "001205". Because codCargo is an integer column, this is stored as 1205.
                SQLInsert &= "        (Right('0000' + Cast(C.cdGrupoCboCargo AS VARCHAR(4)), 4)) + (Right('00' + Cast(C.cdCboCargo AS VARCHAR(2)), 2)) as codCargo,"

                ' The DORVOLIX sigla is used when it is present and non-zero. Otherwise the TCV sigla
                ' is used, and 0 when both are missing.
                SQLInsert &= "        CASE WHEN DORVOLIX.CD_SIGLA_TCMG              IS NULL THEN ISNULL(TCV.CD_SIGLA_TCMG,0) WHEN DORVOLIX.CD_SIGLA_TCMG = 0 THEN ISNULL(TCV.CD_SIGLA_TCMG,0) ELSE ISNULL(DORVOLIX.CD_SIGLA_TCMG,0) END AS sglCargo,"
                ' The DORVOLIX value is preferred; the TCV value is used only when DORVOLIX has
                ' none.
                SQLInsert &= "        case when DORVOLIX.TIPO_CARGO_AGENTE_POLITICO is null then TCV.TIPO_CARGO_AGENTE_POLITICO else DORVOLIX.TIPO_CARGO_AGENTE_POLITICO end as  dscAPO,"
                SQLInsert &= "        TCC.TP_REQ_TCMG as reqCargo,"
                SQLInsert &= "        TCC.DS_JUSTIFICATIVA_TCMG as dscReqCargo,"
                SQLInsert &= "        '' as indCessao,"
                SQLInsert &= "        P.dscLotacao,"
                ' Filled only when TP_REQ_TCMG is 3: 2 when IN_SALA_DE_AULA is 1, otherwise 1.
                ' Other requirement types stay NULL.
                SQLInsert &= "        CASE WHEN TCC.TP_REQ_TCMG <> 3 THEN NULL"
                SQLInsert &= "           ELSE"
                SQLInsert &= "              CASE WHEN TCFC.IN_SALA_DE_AULA = 1"
                SQLInsert &= "                   THEN 2"
                SQLInsert &= "                   ELSE 1"
                SQLInsert &= "              END"
                SQLInsert &= "        END as indSalaAula,"
                SQLInsert &= "        TCFC.In_pensao_nat_previdenciaria,"
                SQLInsert &= "        grauDepGP.dsGrauDependencia as dscDependencia,"
                ' DEDICEXCL 30001 forces 99. Otherwise the weekly hours come from nrhorasdia*30/5,
                ' taken from the first source that has a value: the scale history for the exact
                ' competence date, then a scale row in the same month and year, then any row of
                ' that scale. Example: 8 hours a day gives 48.
                SQLInsert &= "        CASE WHEN P.DEDICEXCL = 30001 THEN 99 ELSE"
                SQLInsert &= "        COALESCE((SELECT ((nrhorasdia * 30)/5) as horassemanais from " & rBD("nmFisicoDB").Value & ".dbo.ESCALA_Historico EH Where  EH.cdEscala = F.cdEscalaTrabalho AND EH.nrMes = MONTH(FFH.dtCompetencia) AND EH.nrAno = YEAR(FFH.dtCompetencia) and EH.dtEscala = FFH.dtCompetencia),"
                SQLInsert &= "                 (SELECT ((nrhorasdia * 30)/5) FROM " & rBD("nmFisicoDB").Value & ".dbo.ESCALA E WHERE E.cdEscala = F.cdEscalaTrabalho AND MONTH(dtEscala) = MONTH(FFH.dtCompetencia) AND YEAR(dtEscala) = YEAR(FFH.dtCompetencia)),"
                SQLInsert &= "                 (SELECT TOP(1) ((nrhorasdia * 30)/5) FROM " & rBD("nmFisicoDB").Value & ".dbo.ESCALA E WHERE E.cdEscala = F.cdEscalaTrabalho)) "
                SQLInsert &= "        END as vlrCargaHorariaSemanal,"
                SQLInsert &= "        P.datEfetExercicio,"
                ' Record type 0 uses the admission date; other types take the start of the
                ' function movement matched in the MovimentoFuncao join.
                SQLInsert &= "        CASE WHEN FFH.tpRegistro = 0 THEN F.DtAdmissao ELSE M.DtInicio END as datComissionado,"
                SQLInsert &= "        P.datExclusão as datExclusao,"
                SQLInsert &= "        F.dtRescisao as datComissionadoExclusao,"
                SQLInsert &= "        0 as vlrRemuneracaoBruta,"
                SQLInsert &= "        0 as vlrDescontos,"
                SQLInsert &= "        0 as vlrRemuneracaoLiquida,"
                SQLInsert &= "        'X' as natSaldoLiquido,"
                ' STR right-justifies to 11 characters, so a CPF with fewer digits gets leading
                ' spaces, not zeros.
                SQLInsert &= "        STR(p1.nrCpf, 11, 0) as nrCPFInstituidor, "
                SQLInsert &= "        p1.dtObito as datObitoInstituidor, "
                SQLInsert &= "        grauDependencia.cdGrauDependenciaTCE as tipoDependencia "
                ' The inactive-position columns come from the origin position F.ID_CARGO_Origem,
                ' not from the position on the financial record.
                SQLInsert &= "	     ,CargoInativo.dsCargo as dscCargoInativo "
                SQLInsert &= "       ,(Right('0000' + Cast(CargoInativo.cdGrupoCboCargo AS VARCHAR(4)), 4)) + (Right('00' + Cast(CargoInativo.cdCboCargo AS VARCHAR(2)), 2)) AS codCargoInativo "
                ' Each branch of this CASE resolves to TCVInativo.CD_SIGLA_TCMG.
                SQLInsert &= "	     ,CASE "
                SQLInsert &= "		    WHEN DORVOLIX.CD_SIGLA_TCMG Is NULL"
                SQLInsert &= "		  	  THEN TCVInativo.CD_SIGLA_TCMG"
                SQLInsert &= "		    WHEN DORVOLIX.CD_SIGLA_TCMG = 0"
                SQLInsert &= "			   THEN TCVInativo.CD_SIGLA_TCMG"
                SQLInsert &= "		    Else TCVInativo.CD_SIGLA_TCMG"
                SQLInsert &= "		    End As sglCargoInativo"
                ' Same preference as dscAPO: the DORVOLIX value first, then the TCVInativo value.
                SQLInsert &= "	    ,CASE "
                SQLInsert &= "		   WHEN DORVOLIX.TIPO_CARGO_AGENTE_POLITICO Is NULL"
                SQLInsert &= "		      THEN TCVInativo.TIPO_CARGO_AGENTE_POLITICO"
                SQLInsert &= "		   ELSE DORVOLIX.TIPO_CARGO_AGENTE_POLITICO"
                SQLInsert &= "		 END As dscAPOInativo"
                SQLInsert &= "	,TCCInativo.TP_REQ_TCMG AS reqCargoInativo"
                SQLInsert &= "	,TCCInativo.DS_JUSTIFICATIVA_TCMG AS dscReqCargoInativo,"
                ' The THA join only matches rows with InAfastPreliminar = -1, so contracts without
                ' such a row get NULL here and fall to 2.
                SQLInsert &= "case THA.InAfastPreliminar when -1 then 1 else 2 end as optouAfastPreliminar,"
                SQLInsert &= "Case when THA.DtAfastPreliminar is not null then"
                ' Style 103 gives dd/mm/yyyy; removing the slashes turns 05/03/2022 into
                ' "05032022", which fits the varchar(8) column. Rows without a date get a single
                ' space.
                SQLInsert &= "     REPLACE(CONVERT(VARCHAR(10), THA.DtAfastPreliminar, 103), '/', '')"
                SQLInsert &= "Else ' ' END  as datAfastPreliminar "
                SQLInsert &= "    FROM " & modComum.NomeDatabaseGPWork & ".DBO." & parTabela & " P "
                ' Only the financial header for the exact competence date and the highest
                ' tpRegistro of that contract and month is used. Example: with records of type 0
                ' and 1, type 1 is kept.
                SQLInsert &= "      INNER JOIN " & rBD("nmFisicoDB").Value & ".dbo.FichaFinanceiraHeader FFH ON FFH.cdMatricula = P.cdMatricula "
                SQLInsert &= "        AND FFH.sqContrato = P.sqContrato "
                SQLInsert &= "        AND FFH.dtCompetencia = '" & DataCompetencia & "'"
                SQLInsert &= "        AND FFH.tpRegistro = ( "
                SQLInsert &= " 	                           SELECT MAX(tpRegistro) "
                SQLInsert &= "                               FROM " & rBD("nmFisicoDB").Value & ".dbo.FichaFinanceiraHeader FFH2 "
                SQLInsert &= "	                            WHERE FFH.cdMatricula = FFH2.cdMatricula "
                SQLInsert &= "		                          AND FFH.sqContrato = FFH2.sqContrato "
                SQLInsert &= "		                          AND FFH.dtCompetencia = FFH2.dtCompetencia"
                SQLInsert &= "                             )"
                SQLInsert &= "      INNER JOIN " & rBD("nmFisicoDB").Value & ".dbo.CARGO C ON C.CdCargo = FFH.cdCargo "
                SQLInsert &= "      INNER JOIN " & rBD("nmFisicoDB").Value & ".dbo.FUNCIONARIO F on F.cdMatricula = P.cdMatricula And F.Sqcontrato = P.Sqcontrato "
                ' Being an INNER JOIN, this drops contracts that have no TCMG_FUNCIONARIO row,
                ' even though that table is joined again as TCFC.
                SQLInsert &= "      INNER JOIN " & rBD("nmFisicoDB").Value & ".dbo.TCMG_FUNCIONARIO t on f.cdMatricula=t.CD_MATRICULA And f.SqContrato=t.SQ_CONTRATO "
                SQLInsert &= "        LEFT JOIN " & rBD("nmFisicoDB").Value & ".dbo.TCMG_SITUACAOCONTRATO DORVOLIX On DORVOLIX.CD_SITUACAO = F.cdSituacaoContrato"
                ' The instituidor is the person of the titular contract
                ' (cdMatriculaTitular/sqContratoTitular); d links that person to the current
                ' employee as a dependent.
                SQLInsert &= "        LEFT JOIN " & rBD("nmFisicoDB").Value & ".dbo.pessoa p1 On  p1.cdpessoa = (Select cdpessoa from " & rBD("nmFisicoDB").Value & ".dbo.funcionario f2 where f2.cdmatricula = f.cdmatriculatitular And f2.sqcontrato = f.sqContratoTitular) "
                SQLInsert &= "        LEFT JOIN " & rBD("nmFisicoDB").Value & ".dbo.dependente d On d.cdPessoa  =  p1.cdpessoa and d.cdPessoaDependente = f.cdPessoa"
                ' GrauDependencia has no database prefix, so it resolves in the database of the
                ' connection the statement runs on.
                SQLInsert &= "        LEFT JOIN GrauDependencia grauDepGP On grauDepGP.cdGraudependencia  = d.cdGrauDependencia"
                SQLInsert &= "        LEFT JOIN " & NomeBDPessoal & ".dbo.GRAUDEPENDENCIA_TCE grauDependencia On grauDependencia.cdGrauDependenciaGP = d.cdGrauDependencia"
                SQLInsert &= "        LEFT JOIN " & rBD("nmFisicoDB").Value & ".dbo.ESCALA E On E.CdEscala = F.CdEscalaTrabalho"
                SQLInsert &= "        LEFT JOIN " & rBD("nmFisicoDB").Value & ".dbo.TCMG_Cargo_GP TCC On TCC.CD_CARGO_GP = FFH.cdCargo"
                SQLInsert &= "        LEFT JOIN " & rBD("nmFisicoDB").Value & ".dbo.TCMG_VINCULO TCV On TCV.CD_VINCULO = FFH.cdVinculoEmpregaticio"
                SQLInsert &= "        LEFT JOIN " & rBD("nmFisicoDB").Value & ".dbo.Cargo CargoInativo ON CargoInativo.ID = F.ID_CARGO_Origem "
                SQLInsert &= "        LEFT JOIN " & rBD("nmFisicoDB").Value & ".dbo.TCMG_Cargo_GP TCCInativo ON TCCInativo.CD_CARGO_GP = CargoInativo.cdCargo "
                SQLInsert &= "        LEFT JOIN " & rBD("nmFisicoDB").Value & ".dbo.TCMG_VINCULO TCVInativo On TCVInativo.CD_VINCULO = FFH.cdVinculoEmpregaticio"
                ' A function movement matches when its period covers the competence date, covers
                ' the month-end literal, or lies entirely between the two. An open-ended DtFim
                ' counts as 12/31/2999.
                SQLInsert &= "        LEFT JOIN " & rBD("nmFisicoDB").Value & ".dbo.MovimentoFuncao M On M.cdMatricula = FFH.cdMatricula And M.sqContrato = FFH.sqContrato And ((FFH.dtCompetencia BETWEEN M.DtInicio And COALESCE(M.DtFim, '12/31/2999')) OR ('" & DataCompetenciaMais30Dias & "' BETWEEN M.DtInicio AND COALESCE(M.DtFim, '12/31/2999')) OR (    M.DtInicio BETWEEN FFH.dtCompetencia AND '" & DataCompetenciaMais30Dias & "' and M.DtFim BETWEEN FFH.dtCompetencia AND '" & DataCompetenciaMais30Dias & "')  )"
                SQLInsert &= "        LEFT JOIN " & rBD("nmFisicoDB").Value & ".dbo.TCMG_FUNCIONARIO TCFC ON (TCFC.CD_MATRICULA = FFH.cdMatricula And TCFC.SQ_CONTRATO = FFH.sqContrato)"
                ' Only preliminary-leave history rows (InAfastPreliminar = -1) are joined.
                SQLInsert &= "        Left Join " & rBD("nmFisicoDB").Value & ".DBO.TCMG_HISTORICO_AFASTAMENTO THA ON THA.CDMATRICULA = FFH.cdMatricula And THA.SQCONTRATO = FFH.SqContrato And THA.InAfastPreliminar = -1"
                ' Restricts the source rows to the company of the current pass.
                SQLInsert &= "     Where P.cdEmpresa = " & rBD("CdEmpresa").Value

                ' A failure ends the method with False; rows already inserted for earlier
                ' companies stay in the header table.
                If supExecutaSQL(SQLInsert, &H200, glbDatabaseEmpresaODBC) Then
                Else
                    Exit Function
                End If

                ' Moves to the next company.
                rBD.MoveNext()
            Loop

            ' The recordset is closed only after every company has been processed.
            rBD.Close()

            ' Runs once over the whole header table after all inserts. It blanks indSalaAula
            ' wherever the two-digit situation is not "02", overriding the 1 or 2 set by the
            ' SELECT.
            SQLInsert = " UPDATE " & modComum.NomeDatabaseGPWork & ".DBO." & parTabelaHeader
            SQLInsert = SQLInsert & " Set indSalaAula = ' '"
            ' "D2" formats 2 as "02", matching the padding applied to
            ' indSituacaoServidorPensionista in the insert.
            SQLInsert = SQLInsert & String.Format(" Where indSituacaoServidorPensionista <> '{0}'", 2.ToString("D2"))

            ' Success of this UPDATE is the only path that makes the method return True.
            If supExecutaSQL(SQLInsert, &H200, glbDatabaseEmpresaODBC) Then
                mGeraFLPGO_Header = True
            Else
                Exit Function
            End If

        End If


    End Function

End Class
