' Produces the monthly semicolon-separated CSV files (IDE, PESSOA, VIAP, AFAST, TEREM, FLPGO,
' RESPINF, CONSID) and zips them. It does this for one or more consecutive competence months, for
' the main company and its grouped companies. Gera drives the run: it validates parameters,
' rebuilds a per-month employee work table, then calls each mGera* method in a fixed order and
' stops on cancel or a -99 result. The generators share state through fields: the directory, the
' competence date, the cancel flag, the ISicomCriticas validator and clsBaixaLogicaMG, which
' decides per record whether a line is sent and stores what was processed. FLPGO first stages
' header and detail tables in the work database and then writes its file from them.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Support

''' <summary>
''' Implements ISicomGera through COMPETENCIA, CopiaDadosCompetenciaAnterior and Gera. The public
''' generators can also be called on their own, once Diretorio, COMPETENCIA, BaixaLogica,
''' IdBaixaLogica, cdEmpresa and IdDataCompetencia are set and Inicializa has created the validator.
''' </summary>
Friend Class clsSicom2018
    Implements ISicomGera

    ''' <summary>
    ''' Output folder. The Diretorio setter guarantees a trailing backslash, and each generator
    ''' concatenates "\NAME.CSV" onto this value to get its file path.
    ''' </summary>
    Private glfDiretorio As String = ""
    ''' <summary>
    ''' Municipality code. mGeraIDE stores it from TCMG_ORGAO, and Gera reads it through
    ''' MunicipioTCE when naming the zip, so mGeraIDE has to run before the zip step.
    ''' </summary>
    Private glfcdMunicipio As Integer
    ''' <summary>
    ''' Competence as a date string for the first day of the month. mGeraFLPGO_Header,
    ''' mGeraFLPGO_Detalhe, mGeraAFASTLeitura, mGeraAFAST and CopiaDadosCompetenciaAnterior all
    ''' derive their month bounds from it.
    ''' </summary>
    Private glfdtCompetencia As String = ""
    ''' <summary>
    ''' Cancel request, set through Cancela or Cancelar. The row loops poll it after DoEvents6 lets
    ''' the form's cancel button run, and Gera checks it between steps.
    ''' </summary>
    Private glfCancelaGeracao As Boolean
    ''' <summary>
    ''' Validator that collects findings per file section. Inicializa creates it fresh. Each
    ''' generator passes its recordset to it and skips writing when its own section has findings.
    ''' </summary>
    Private glfCritica As ISicomCriticas
    Private glfLayout As Short
    Private glfIdentificador As String = ""

    Const mensagemLayoutDados As String = "Não possui dados a serem Gerados."
    ''' <summary>
    ''' Record tracker shared by PESSOA, VIAP and AFAST. Each of them calls
    ''' SetDadosCompentenciaAnterior once, asks EnviaDadoParaArquivo for every record, and stores
    ''' every record with InsertBaixaLogicaDados under IdBaixaLogica.
    ''' </summary>
    Private glfBaixaLogica As clsBaixaLogicaMG
    ''' <summary>
    ''' Id of the TCMG_COMPETENCIA row for the month being generated. It is passed to
    ''' BaixaLogica.SetDadosCompentenciaAnterior by the PESSOA, VIAP and AFAST generators.
    ''' </summary>
    Private glfIdDataCompetencia As Integer
    Private glfCdEmpresa As Integer
    Private glfCdEmpresaAgrupador As Integer
    Private glfIdResponsavel As Integer
    Private glfIdBaixaLogica As Integer
    Private glfIdOrgao As Integer
    Private glfIdEhCargaInicial As Boolean
    ''' <summary>
    ''' Month currently being generated, set at the top of every competence pass.
    ''' EhCompetenciaMaiorIgual2018 is its only reader in this class.
    ''' </summary>
    Private glfCompetenciaAtual As DateTime

    ''' <summary>
    ''' Gera sets this from Sicom.EhCargaIncial for each month. When it is True, the
    ''' PodeGerarArquivo check on BaixaLogica is skipped.
    ''' </summary>
    Public Property EhCargaInicial() As Boolean
        Get
            Return glfIdEhCargaInicial
        End Get
        Set(ByVal value As Boolean)
            glfIdEhCargaInicial = value
        End Set
    End Property

    Public Property Diretorio() As String
        Get
            Return glfDiretorio
        End Get
        Set(ByVal value As String)
            ' Appends a backslash only when it is missing, so "C:\Saida" and "C:\Saida\" both end
            ' up stored as "C:\Saida\".
            If Microsoft.VisualBasic.Right(value, 1) <> "\" Then
                value = value & "\"
            End If
            glfDiretorio = value
        End Set
    End Property

    ''' <summary>
    ''' Gera assigns its own clsBaixaLogicaMG instance to this property before each generator that
    ''' uses it.
    ''' </summary>
    Public Property BaixaLogica() As clsBaixaLogicaMG
        Set(ByVal value As clsBaixaLogicaMG)
            glfBaixaLogica = value
        End Set
        Get
            Return glfBaixaLogica
        End Get
    End Property

    ''' <summary>
    ''' Id of the TCMG_RESPONSAVEL row that mGeraRespinf filters on, so it must be set before that
    ''' call.
    ''' </summary>
    Public Property IdResponsavel() As Integer
        Set(ByVal value As Integer)
            glfIdResponsavel = value
        End Set
        Get
            Return glfIdResponsavel
        End Get
    End Property

    Public Property IdDataCompetencia() As Integer
        Set(ByVal value As Integer)
            glfIdDataCompetencia = value
        End Set
        Get
            Return glfIdDataCompetencia
        End Get
    End Property

    ''' <summary>
    ''' Company code passed to every BaixaLogica call. Gera sets it to the main company, so records
    ''' from grouped companies are also tracked under that code.
    ''' </summary>
    Public Property cdEmpresa() As Integer
        Set(ByVal value As Integer)
            glfCdEmpresa = value
        End Set
        Get
            Return glfCdEmpresa
        End Get
    End Property

    Public Property IdOrgao() As Integer
        Set(ByVal value As Integer)
            glfIdOrgao = value
        End Set
        Get
            Return glfIdOrgao
        End Get
    End Property

    ''' <summary>
    ''' Recreates the FLPGO header staging table in the work database. The drop runs first with its
    ''' result ignored, so a missing table is not an error; only the CREATE decides the return
    ''' value. Column names must stay in step with the INSERT column list in mGeraFLPGO_Header and
    ''' with the H.* fields that mGeraFLPGO reads.
    ''' </summary>
    Private Function mGeraFLPGO_CriaTabela_Header(ByVal parTabela As String) As Boolean

        Dim vtComando As String
        Dim parRetorno As Boolean = False

        vtComando = "Drop Table " & parTabela
        Call supExecutaSQL(vtComando, 128, glbDataBaseWorkODBC)

        If supExecutaSQL("Create Table " & parTabela & " (" & _
                        " cdEmpresa integer," & _
                        " cdMatricula integer," & _
                        " sqContrato smallint," & _
                        " tipoRegistro SmallInt, " & _
                        " regime varchar(1)," & _
                        " indTipoPagamento varchar(1)," & _
                        " dscTipoPagExtra varchar(150)," & _
                        " indSituacaoServidorPensionista varchar(1)," & _
                        " dscSituacao varchar(150)," & _
                        " datConcessaoAposentadoriaPensao datetime," & _
                        " dscCargo varchar(120)," & _
                        " codCargo integer," & _
                        " sglCargo varchar(3)," & _
                        " dscSiglaCargo varchar(150)," & _
                        " dscAPO varchar(3)," & _
                        " reqCargo smallint," & _
                        " dscReqCargo varchar(150)," & _
                        " indCessao varchar(3)," & _
                        " dscLotacao varchar(250)," & _
                        " vlrCargaHorariaSemanal integer," & _
                        " datEfetExercicio datetime," & _
                        " datComissionado datetime," & _
                        " datExclusao datetime," & _
                        " datComissionadoExclusao datetime," & _
                        " vlrRemuneracaoBruta float," & _
                        " vlrDescontos float," & _
                        " vlrRemuneracaoLiquida float," & _
                        " natSaldoLiquido VarChar(1)," & _
                        " dtInclusao datetime)", 0, glbDataBaseWorkODBC) Then

            parRetorno = True

        End If
        mGeraFLPGO_CriaTabela_Header = parRetorno

    End Function
    ''' <summary>
    ''' Recreates the detail staging table, dropping it first through mGera_Deleta_Tabela_GPWork.
    ''' The INSERT in mGeraFLPGO_Detalhe_Monta fills it, and mGeraFLPGO joins it to the header on
    ''' cdEmpresa, cdMatricula and sqContrato.
    ''' </summary>
    Private Function mGeraFLPGO_CriaTabela_Detalhe(ByVal parTabela As String) As Boolean

        Dim parRetorno As Boolean = False

        Call mGera_Deleta_Tabela_GPWork(parTabela)

        If supExecutaSQL("Create Table " & parTabela & " (" & _
                        " cdEmpresa integer," & _
                        " cdMatricula integer," & _
                        " sqContrato smallint," & _
                        " tipoRegistro smallint, " & _
                        " indTipoPagamento varchar(1)," & _
                        " codRubrica integer," & _
                        " descTipoRubrica varchar(150)," & _
                        " vlrDetalhado Float" & _
                        " )", 0, glbDataBaseWorkODBC) Then
            parRetorno = True
        End If

        mGeraFLPGO_CriaTabela_Detalhe = parRetorno

    End Function

    ''' <summary>
    ''' Drops a table through the work connection. As a Sub it reports nothing back, so it serves
    ''' both to clear a name before SELECT INTO or CREATE and to clean up afterwards.
    ''' </summary>
    Private Sub mGera_Deleta_Tabela_GPWork(ByVal parTabela As String)
        Dim lwComando As String

        lwComando = "Drop Table " & parTabela
        Call supExecutaSQL(lwComando, 128, glbDataBaseWorkODBC)

    End Sub
    ''' <summary>
    ''' Fills the header staging table with one row per contract of the employee work table,
    ''' visiting each company that ROLEMPRESAS lists and that appears in the work table. Each
    ''' company's INSERT reads that company's own database, named by nmFisicoDB, so the SQL is
    ''' rebuilt on every pass. The money columns are written as 0 because mGeraFLPGO totals them
    ''' later from the detail table. Returns False as soon as one company's INSERT fails.
    ''' </summary>
    Private Function mGeraFLPGO_Header(ByVal parTabela As String, _
                                       ByVal parTabelaHeader As String) As Boolean

        'Montagem do Header da tabela de Pessoas:
        'O primeiro Where refere às relações realizadas por empresa.
        'O segundo Where visa unir com as tabelas das outras empresas.

        Dim parDataTeste As String
        Dim parUltimoDiaMes As String
        Dim parRetorno As Boolean
        Dim lwComando As String
        Dim lwRs As DAORecordset


        ' FichaFinanceiraHeader is matched on exactly the first day of the month, formatted
        ' month-first for the SQL literal.
        parDataTeste = Format6(glfdtCompetencia, "MM-DD-YYYY", 0, 0)
        ' Last day of the month is the first day plus one month minus one day. For example,
        ' 01/02/2020 becomes 01/03/2020 and then 29/02/2020, written as 02-29-2020.
        parUltimoDiaMes = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glfdtCompetencia)), "MM-DD-YYYY", 0, 0)
        lwComando = "Select cdEmpresa,nmFisicoDB From ROLEMPRESAS"

        parRetorno = False

        lwComando = lwComando & " Where cdEmpresa IN (Select Distinct cdEmpresa From " & NomeDatabaseGPWork & ".DBO." & parTabela & ")"

        ' The company list is read on the main GP connection, while each INSERT runs on the
        ' company connection and names its source databases explicitly.
        If supConsultaSQL(lwComando, 0, glbDataBaseODBC, lwRs) Then

            ' One INSERT per company. Weekly hours take the first non-NULL of three sources, each
            ' computing nrhorasdia*30/5, so 8 hours a day gives 48. The sources are the schedule
            ' history at the competence date, then the schedule dated in the same month and year,
            ' then any row of the schedule. Only the highest tpRegistro header of the month per
            ' contract is used. datComissionado is the admission date when that tpRegistro is 0,
            ' otherwise the start of an overlapping MovimentoFuncao period.
            Do While Not lwRs.EOF

                ' Situation rule: 'P' when inSituacaoFuncional is 3, else 'I' when retired on or
                ' before the month's last day, else 'A'. The concession date follows the same
                ' branches: admission date, retirement date, or NULL. codCargo concatenates a
                ' 4-digit CBO group and a 2-digit code, so group 2521 with code 5 gives 252105.
                ' Sigla, its text and APO come from the contract-situation mapping, falling back
                ' to the cargo mapping when that value is NULL, 0 or empty.
                If Not supExecutaSQL("             INSERT INTO " & NomeDatabaseGPWork & ".DBO." & parTabelaHeader & "    (cdEmpresa,  cdMatricula, sqContrato, tipoRegistro,  regime, indTipoPagamento, dscTipoPagExtra," & _
                    "     indSituacaoServidorPensionista , dscSituacao, datConcessaoAposentadoriaPensao, dscCargo, codCargo," & _
                    "     sglCargo, dscSiglaCargo, dscAPO, reqCargo, dscReqCargo, indCessao, dscLotacao, vlrCargaHorariaSemanal," & _
                    "     datEfetExercicio, datComissionado, datExclusao, datComissionadoExclusao, vlrRemuneracaoBruta, vlrDescontos," & _
                    "     vlrRemuneracaoLiquida, natSaldoLiquido,F.dtinclusao )" & _
                " SELECT P.cdEmpresa, P.cdMatricula, P.sqContrato, FFH.tpRegistro as tipoRegistro, 'C' as regime," & _
                "        'X' as indTipoPagamento," & _
                "        'Folha Extra' as dscTipoPagExtra," & _
                "        CASE WHEN F.inSituacaoFuncional = 3  THEN 'P'" & _
                "             ELSE CASE WHEN F.InAposentado = 'S' AND F.DtAposentadoria <= '" & parUltimoDiaMes & "' THEN 'I'" & _
                "             Else 'A' END" & _
                "        END AS indSituacaoServidorPensionista," & _
                "        'X' as dscSituacao," & _
                "        CASE WHEN F.inSituacaoFuncional = 3 THEN F.dtAdmissao" & _
                "        ELSE CASE WHEN F.InAposentado = 'S'" & _
                "             AND F.DtAposentadoria <= '" & parUltimoDiaMes & "' THEN F.DtAposentadoria" & _
                "             ELSE NULL END" & _
                "        END AS datConcessaoAposentadoriaPensao," & _
                "        P.dscCargo," & _
                "        (Right('0000' + Cast(C.cdGrupoCboCargo AS VARCHAR(4)), 4)) + (Right('00' + Cast(C.cdCboCargo AS VARCHAR(2)), 2)) as codCargo," & _
                "        case when DORVOLIX.CD_SIGLA_TCMG is null then TCC.CD_SIGLA_TCMG when DORVOLIX.CD_SIGLA_TCMG = 0 then TCC.CD_SIGLA_TCMG  else DORVOLIX.CD_SIGLA_TCMG end as  sglCargo," & _
                "        case when DORVOLIX.DS_SIGLA_TCMG is null then TCC.DS_SIGLA_TCMG when DORVOLIX.DS_SIGLA_TCMG = '' then TCC.DS_SIGLA_TCMG else DORVOLIX.DS_SIGLA_TCMG end as  dscSiglaCargo," & _
                "        case when DORVOLIX.TIPO_CARGO_AGENTE_POLITICO is null then TCC.TIPO_CARGO_AGENTE_POLITICO else DORVOLIX.TIPO_CARGO_AGENTE_POLITICO end as  dscAPO," & _
                "        TCC.TP_REQ_TCMG as reqCargo," & _
                "        TCC.DS_JUSTIFICATIVA_TCMG as dscReqCargo," & _
                "        '' as indCessao," & _
                "        P.dscLotacao," & _
                "        COALESCE((SELECT ((nrhorasdia * 30)/5) as horassemanais from " & lwRs!nmFisicoDB.Value & ".dbo.ESCALA_Historico EH Where  EH.cdEscala = F.cdEscalaTrabalho and EH.dtHistorico = FFH.dtCompetencia)," & _
                "                 (SELECT ((nrhorasdia * 30)/5) FROM " & lwRs!nmFisicoDB.Value & ".dbo.ESCALA E WHERE E.cdEscala = F.cdEscalaTrabalho AND MONTH(dtEscala) = MONTH(FFH.dtCompetencia) AND YEAR(dtEscala) = YEAR(FFH.dtCompetencia))," & _
                "                 (SELECT TOP(1) ((nrhorasdia * 30)/5) FROM " & lwRs!nmFisicoDB.Value & ".dbo.ESCALA E WHERE E.cdEscala = F.cdEscalaTrabalho)) as vlrCargaHorariaSemanal," & _
                "        P.datEfetExercicio," & _
                "        CASE WHEN FFH.tpRegistro = 0 THEN F.DtAdmissao ELSE M.DtInicio END as datComissionado," & _
                "        P.datExclusão as datExclusao," & _
                "        F.dtRescisao as datComissionadoExclusao," & _
                "        0 as vlrRemuneracaoBruta," & _
                "        0 as vlrDescontos," & _
                "        0 as vlrRemuneracaoLiquida," & _
                "        'X' as natSaldoLiquido," & _
                "        F.dtInclusao" & _
                "    FROM " & NomeDatabaseGPWork & ".DBO." & parTabela & " P, " & _
                          lwRs!nmFisicoDB.Value & ".dbo.CARGO C," & _
                "        " & lwRs!nmFisicoDB.Value & ".dbo.FUNCIONARIO F" & _
                "        LEFT JOIN " & lwRs!nmFisicoDB.Value & ".dbo.TCMG_SITUACAOCONTRATO DORVOLIX ON DORVOLIX.CD_SITUACAO = F.cdSituacaoContrato" & _
                "        LEFT JOIN " & lwRs!nmFisicoDB.Value & ".dbo.ESCALA E ON E.CdEscala = F.CdEscalaTrabalho," & _
                "        " & lwRs!nmFisicoDB.Value & ".dbo.FichaFinanceiraHeader FFH" & _
                "        LEFT JOIN " & lwRs!nmFisicoDB.Value & ".dbo.TCMG_Cargo_GP TCC ON TCC.CD_CARGO_GP = FFH.cdCargo" & _
                "        LEFT JOIN " & lwRs!nmFisicoDB.Value & ".dbo.MovimentoFuncao M ON M.cdMatricula = FFH.cdMatricula AND M.sqContrato = FFH.sqContrato AND ((FFH.dtCompetencia BETWEEN M.DtInicio AND COALESCE(M.DtFim, '12/31/2999')) OR ('" & parUltimoDiaMes & "' BETWEEN M.DtInicio AND COALESCE(M.DtFim, '12/31/2999')) OR (    M.DtInicio BETWEEN FFH.dtCompetencia AND '" & parUltimoDiaMes & "' and M.DtFim BETWEEN FFH.dtCompetencia AND '" & parUltimoDiaMes & "')  )" & _
                "  Where F.cdMatricula = P.cdMatricula And F.Sqcontrato = P.Sqcontrato" & _
                "    AND FFH.cdMatricula = P.cdMatricula AND FFH.sqContrato = P.sqContrato" & _
                "    AND FFH.dtCompetencia = '" & parDataTeste & "'" & _
                "    AND FFH.tpRegistro = (SELECT MAX (tpRegistro) FROM " & lwRs!nmFisicoDB.Value & ".dbo.FichaFinanceiraHeader FFH2 WHERE FFH.cdMatricula = FFH2.cdMatricula AND FFH.sqContrato = FFH2.sqContrato AND FFH.dtCompetencia = FFH2.dtCompetencia)" & _
                "    AND C.CdCargo = FFH.cdCargo" & _
                "    AND P.cdEmpresa = " & lwRs!cdEmpresa.Value, 512, glbDatabaseEmpresaODBC) Then

                    ' A failed INSERT returns False. Header rows already inserted for earlier
                    ' companies stay in the staging table.
                    Exit Function

                End If

                lwRs.MoveNext()
            Loop

            lwRs.Close()

            parRetorno = True

        End If

        mGeraFLPGO_Header = parRetorno

    End Function
    ''' <summary>
    ''' Aggregates one company's filtered financial rows into the detail staging table, one row per
    ''' contract, payment indicator and rubric nature. The inner joins drop any verba without a
    ''' Verba row, a TCMG_VERBA mapping or a TCMG_NATUREZA_RUBRICA row. Nature type 'R' becomes
    ''' tipoRegistro 11 and anything else becomes 12; mGeraFLPGO sums these as the two sides of the
    ''' net amount.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Monta(ByVal parTabelaFichaFinanceira As String, ByVal parTabelaDetalhe As String, _
                                              ByVal parcdEmpresa As Short, ByVal parNomeFisicoDB As String) As Boolean

        Dim lwComando As String
        Dim parDatabase_GP As String
        Dim parDatabase_Work As String
        Dim parRetorno As Boolean = False

        lwComando = ""

        ' Database names are read from each connection's connect string, so the cross-database SQL
        ' follows whatever databases the two connections point at.
        parDatabase_GP = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")
        parDatabase_Work = supRetornaParametro(glbDataBaseWorkODBC.Connect, "DATABASE", "")

        parRetorno = False

        lwComando = "Insert into " & parDatabase_Work & ".dbo." & parTabelaDetalhe
        lwComando = lwComando & " ("
        lwComando = lwComando & " cdEmpresa,"
        lwComando = lwComando & " cdMatricula,"
        lwComando = lwComando & " sqContrato,"
        lwComando = lwComando & " tipoRegistro,"
        lwComando = lwComando & " indTipoPagamento,"
        lwComando = lwComando & " codRubrica,"
        lwComando = lwComando & " descTipoRubrica,"
        lwComando = lwComando & " vlrDetalhado"
        lwComando = lwComando & " )"

        lwComando = lwComando & " Select"
        lwComando = lwComando & " Query.cdEmpresa,"
        lwComando = lwComando & " Query.cdMatricula,"
        lwComando = lwComando & " Query.sqContrato,"
        ' tipoRegistro is decided by the nature type alone: 'R' gives 11, and any other value,
        ' NULL included, gives 12.
        lwComando = lwComando & " Case When TNR.TP_NATUREZA_RUBRICA = 'R' Then 11 Else 12 End as tipoRegistro,"
        lwComando = lwComando & " Query.indTipoPagamento,"
        lwComando = lwComando & " TV.CD_NATUREZA_RUBRICA,"
        lwComando = lwComando & " TNR.NM_CAMPO,"
        lwComando = lwComando & " SUM(Query.Valor) As Valor"

        lwComando = lwComando & " From"
        lwComando = lwComando & " ("
        lwComando = lwComando & " SELECT " & parcdEmpresa & " AS cdEmpresa,"
        lwComando = lwComando & " QueryFF.*, V1.TpCategoria,"
        ' Net value per verba. Category 'D': vlMes - C + D when vlMes + D exceeds C (100, C 30, D
        ' 0 gives 70), otherwise C - vlMes - D. Other categories: vlMes + C - D when vlMes + C
        ' exceeds D (100, C 20, D 50 gives 70), otherwise D - vlMes + C.
        lwComando = lwComando & "       Case V1.TpCategoria"
        lwComando = lwComando & "          WHEN 'D' THEN"
        lwComando = lwComando & "             Case WHEN(vlMes + vlRetificadoD) > vlRetificadoC"
        lwComando = lwComando & "             THEN"
        lwComando = lwComando & "                vlMes - vlRetificadoC + vlRetificadoD"
        lwComando = lwComando & "             Else"
        lwComando = lwComando & "                vlRetificadoC - vlMes - vlRetificadoD"
        lwComando = lwComando & "             End"
        lwComando = lwComando & "          Else"
        lwComando = lwComando & "          Case WHEN(vlMes + vlRetificadoC) > vlRetificadoD"
        lwComando = lwComando & "          THEN"
        lwComando = lwComando & "             vlMes + vlRetificadoC - vlRetificadoD"
        lwComando = lwComando & "          Else"
        lwComando = lwComando & "             vlRetificadoD - vlMes + vlRetificadoC"
        lwComando = lwComando & "          End"
        lwComando = lwComando & "       END As Valor"
        lwComando = lwComando & " From"
        lwComando = lwComando & " ("
        lwComando = lwComando & " SELECT"
        lwComando = lwComando & " FF.cdMatricula, FF.sqContrato,"
        lwComando = lwComando & " FF.dtCompetencia, FF.tpCalculo, FF.sqHabilitacao, FF.cdVerba,"
        ' vlMensal is split by inRetificacao: 'B' goes into vlMes, and 'C' and 'D' go into the two
        ' correction sums. The split is per contract, competence, tpCalculo, sqHabilitacao and
        ' verba.
        lwComando = lwComando & " SUM(case inRetificacao when 'B' then vlMensal else 0 end) vlMes,"
        lwComando = lwComando & " SUM(case inRetificacao when 'C' then vlMensal else 0 end) vlRetificadoC,"
        lwComando = lwComando & " SUM(case inRetificacao when 'D' then vlMensal else 0 end) vlRetificadoD,"
        ' tpCalculo 5, 6 or 7 gives payment indicator 'D', 9 gives 'M', and any other gives 'E'.
        ' mGeraFLPGO groups header lines by this indicator and writes dscTipoPagExtra only for
        ' 'E'.
        lwComando = lwComando & "            CASE"
        lwComando = lwComando & "                WHEN FF.tpCalculo IN(5, 6, 7)"
        lwComando = lwComando & "                THEN 'D'"
        lwComando = lwComando & "                ELSE CASE"
        lwComando = lwComando & "                         WHEN FF.tpCalculo = 9"
        lwComando = lwComando & "                         THEN 'M'"
        lwComando = lwComando & "                         Else 'E'"
        lwComando = lwComando & "                     End"
        lwComando = lwComando & "            END As indTipoPagamento"
        lwComando = lwComando & " From " & parDatabase_Work & ".dbo." & parTabelaFichaFinanceira & " FF"
        lwComando = lwComando & " Inner Join " & parNomeFisicoDB & ".dbo.Verba V ON (V.CdVerba = FF.cdVerba)"
        lwComando = lwComando & " Group by FF.cdMatricula, FF.sqContrato, FF.dtCompetencia, FF.tpCalculo, FF.sqHabilitacao, FF.cdVerba"
        lwComando = lwComando & " ) as QueryFF"
        lwComando = lwComando & " INNER JOIN " & parNomeFisicoDB & ".dbo.VERBA V1 ON(V1.CdVerba = QueryFF.CdVerba)"
        lwComando = lwComando & " ) as Query"
        lwComando = lwComando & " INNER JOIN " & parNomeFisicoDB & ".dbo.TCMG_VERBA TV ON(TV.CD_VERBA = Query.cdVerba)"
        lwComando = lwComando & " INNER JOIN " & parDatabase_GP & ".dbo.TCMG_NATUREZA_RUBRICA TNR ON(TNR.CD_NATUREZA_RUBRICA = TV.CD_NATUREZA_RUBRICA)"

        ' The outer grouping adds up Valor across competences, tpCalculo values, sqHabilitacao and
        ' verbas that share the same company, contract, indicator and nature code.
        lwComando = lwComando & " Group By"
        lwComando = lwComando & " Query.cdEmpresa,"
        lwComando = lwComando & " Query.indTipoPagamento,"
        lwComando = lwComando & " Query.cdMatricula,"
        lwComando = lwComando & " Query.sqContrato,"
        lwComando = lwComando & " TNR.TP_NATUREZA_RUBRICA,"
        lwComando = lwComando & " TV.CD_NATUREZA_RUBRICA,"
        lwComando = lwComando & " TNR.NM_CAMPO"

        ' Runs on the work connection, where both the temporary financial table and the detail
        ' table were created.
        If supExecutaSQL(lwComando, 0, glbDataBaseWorkODBC) Then
            parRetorno = True
        End If

        mGeraFLPGO_Detalhe_Monta = parRetorno

    End Function
    ''' <summary>
    ''' Builds the detail staging table one company at a time. For each company in the work table it
    ''' copies the relevant FichaFinanceira rows into a temporary table, applies the exception
    ''' rules, then aggregates into the detail table. The temporary table is dropped before each
    ''' company because SELECT INTO needs the target to be absent, and dropped once more after the
    ''' loop. Returns False on the first failing step.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe(ByVal parTabela As String, _
                                        ByVal parTabelaDetalhe As String) As Boolean
        'Monta o detalhe da Ficha Financeira:
        'O primeiro Where refere às relações realizadas por empresa.
        'O segundo Where visa unir com as tabelas das outras empresas.

        Dim lwComando As String
        Dim lwRs As DAORecordset
        Dim lwTabelaFichaFinanceira As String
        Dim lwDatabase_GP As String
        Dim lwDatabase_Work As String
        Dim parRetorno As Boolean = False

        parRetorno = False

        lwComando = "Select cdEmpresa,nmFisicoDB From ROLEMPRESAS"
        ' The temporary name is derived from the work table: PessoaWRK041230 gives
        ' PessoaWRK041230_FichaFinanceira.
        lwTabelaFichaFinanceira = parTabela & "_FichaFinanceira"
        lwDatabase_GP = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")
        lwDatabase_Work = supRetornaParametro(glbDataBaseWorkODBC.Connect, "DATABASE", "")
        parRetorno = False
        lwComando = lwComando & " Where cdEmpresa IN (Select Distinct cdEmpresa From " & lwDatabase_Work & ".dbo." & parTabela & ")"

        If supConsultaSQL(lwComando, 0, glbDataBaseODBC, lwRs) Then


            Do While Not lwRs.EOF

                Call mGera_Deleta_Tabela_GPWork(lwTabelaFichaFinanceira)

                lwComando = "Select FF.* Into " & lwTabelaFichaFinanceira

                lwComando = lwComando & " From " & lwRs!nmFisicoDB.Value & ".dbo.FichaFinanceira FF"
                lwComando = lwComando & " Inner Join " & lwDatabase_Work & ".dbo." & parTabela & " W ON (W.cdMatricula = FF.cdMatricula And W.sqContrato = FF.sqContrato)"
                lwComando = lwComando & " WHERE ("
                ' Keeps tpCalculo 9 rows whose competence is exactly the first of the month, and
                ' rows of any other tpCalculo whose payment date falls inside the month, both ends
                ' included. For March 2018 that means competence 03/01/2018 for tpCalculo 9 and
                ' payment dates 03/01/2018 to 03/31/2018 for the rest.
                lwComando = lwComando & "       (FF.dtCompetencia = #" & Format6(glfdtCompetencia, "mm/dd/yyyy", 0, 0) & "# And tpCalculo = 9)"
                lwComando = lwComando & "      OR (FF.dtPagamento BETWEEN #" & Format6(glfdtCompetencia, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glfdtCompetencia)), "mm/dd/yyyy", 0, 0) & "# AND tpCalculo <> 9)"
                lwComando = lwComando & "       )"
                ' Rows with sqHabilitacao of 0 or below are excluded whatever their type.
                lwComando = lwComando & "   AND FF.sqHabilitacao > 0"

                If Not supExecutaSQL(lwComando, 0, glbDataBaseWorkODBC) Then
                    Exit Function
                End If

                'EXCEÇÕES TCE QUE ADEQUAM A JÁ EXISTENTE
                If Not mGeraFLPGO_Detalhe_Excecoes(lwTabelaFichaFinanceira, lwRs!nmFisicoDB.Value) Then
                    lwRs.Close()
                    Exit Function
                End If

                ' Aggregation has to follow the exceptions, because those rules delete and reduce
                ' rows of the temporary table that this step sums.
                If Not mGeraFLPGO_Detalhe_Monta(lwTabelaFichaFinanceira, parTabelaDetalhe, lwRs!cdEmpresa.Value, lwRs!nmFisicoDB.Value) Then
                    lwRs.Close()
                    Exit Function
                End If

                lwRs.MoveNext()

            Loop

            lwRs.Close()
            Call mGera_Deleta_Tabela_GPWork(lwTabelaFichaFinanceira)

            parRetorno = True

        End If

        mGeraFLPGO_Detalhe = parRetorno

    End Function
    ''' <summary>
    ''' Applies the rule sets to one company's temporary financial table in a fixed order: Rescisao,
    ''' Ferias, Complementar, Adiantamento, then removal of the listed tpCalculo 9 verbas. The order
    ''' matters because Complementar matches tpCalculo 9 and 10 rows on equal vlMensal after Ferias
    ''' may already have reduced or deleted tpCalculo 9 rows. A failing step returns False and
    ''' leaves the table partly adjusted.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes(ByVal parTabelaFichaFinanceira As String, _
                                                 ByVal parNomeFisicoDB As String) As Boolean

        Dim lwComando As String
        Dim lwAlterouRegistro As Boolean = False
        Dim lwRs As DAORecordset
        Dim parRetorno As Boolean
        parRetorno = False

        If Not mGeraFLPGO_Detalhe_Excecoes_Rescisao(parTabelaFichaFinanceira, parNomeFisicoDB) Then
            parRetorno = False
            Exit Function
        End If

        If Not mGeraFLPGO_Detalhe_Excecoes_Ferias(parTabelaFichaFinanceira, parNomeFisicoDB) Then
            mGeraFLPGO_Detalhe_Excecoes = False
            Exit Function
        End If

        If Not mGeraFLPGO_Detalhe_Excecoes_Complementar(parTabelaFichaFinanceira, parNomeFisicoDB) Then
            parRetorno = False
            Exit Function
        End If

        If Not mGeraFLPGO_Detalhe_Excecoes_Adiantamento(parTabelaFichaFinanceira, parNomeFisicoDB) Then
            parRetorno = False
            Exit Function
        End If

        ' After the rule sets, tpCalculo 9 rows of verbas 532, 533, 535, 566 and 578 are removed
        ' entirely, whatever their value.
        lwComando = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
        lwComando = lwComando & " WHERE tpCalculo = 9 "
        'Foi Definido que Gratificação Substituição não deverá ser separada como fixa ou variável
        lwComando = lwComando & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN (532,533,535,566,578)"

        If supExecutaSQL(lwComando, 0, glbDataBaseWorkODBC) Then
            parRetorno = True
        End If

        mGeraFLPGO_Detalhe_Excecoes = parRetorno

    End Function
    ''' <summary>
    ''' Reconciles tpCalculo 9 rows with tpCalculo 3 rows of the same contract and verba, limited to
    ''' verbas listed in the company's TCMG_VERBA. Four statements run in sequence, each only when
    ''' the previous one succeeded. They delete equal pairs, subtract differing tpCalculo 3 amounts,
    ''' subtract verba 555 from verba 527, and finally clamp negatives to zero.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes_Ferias(ByVal parTabelaFichaFinanceira As String, _
                                         ByVal parNomeFisicoDB As String) As Boolean

        Dim lwComando As String
        Dim lwAlterouRegistro As Boolean = False
        Dim parRetorno As Boolean = False

        ' First statement: a tpCalculo 9 row is deleted when a tpCalculo 3 row has the same
        ' contract, verba and vlMensal, for example both 1500.00.
        lwComando = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
        lwComando = lwComando & " WHERE tpCalculo = 9 "
        lwComando = lwComando & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN "
        lwComando = lwComando & "     ("
        lwComando = lwComando & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        lwComando = lwComando & "          Where FF2.tpCalculo = 3 "
        lwComando = lwComando & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lwComando = lwComando & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lwComando = lwComando & "          And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba "
        lwComando = lwComando & "          And FF2.vlMensal = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal "
        lwComando = lwComando & "          And FF2.cdverba in (Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"
        lwComando = lwComando & "     )"

        If supExecutaSQL(lwComando, 0, glbDataBaseWorkODBC) Then

            'Caso o registro da FixaFerias tenha um complemento:
            lwComando = "UPDATE " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
            ' Second statement: remaining tpCalculo 9 rows are reduced by the sum of tpCalculo 3
            ' rows of the same verba with a different value. 1000.00 against tpCalculo 3 rows of
            ' 300.00 and 100.00 becomes 600.00. Equal-value pairs were already deleted above and
            ' never reach this update.
            lwComando = lwComando & " SET " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal ="
            lwComando = lwComando & " ( vlMensal -"
            lwComando = lwComando & " ( Select sum(vlMensal)"
            lwComando = lwComando & "     From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
            lwComando = lwComando & "     Where FF2.tpCalculo = 3"
            lwComando = lwComando & "     And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
            lwComando = lwComando & "     And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
            lwComando = lwComando & "     And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba"
            lwComando = lwComando & "     And FF2.vlMensal <> " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal"
            lwComando = lwComando & "     And FF2.cdverba in ( Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA) "
            lwComando = lwComando & " )"
            lwComando = lwComando & " )"
            lwComando = lwComando & " WHERE tpCalculo = 9"
            lwComando = lwComando & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba"
            lwComando = lwComando & " IN ( Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
            lwComando = lwComando & "       Where FF2.tpCalculo = 3"
            lwComando = lwComando & "         And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
            lwComando = lwComando & "         And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
            lwComando = lwComando & "         And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba"
            lwComando = lwComando & "         And FF2.vlMensal <> " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal"
            lwComando = lwComando & "         And FF2.cdverba in ( Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"
            lwComando = lwComando & " )"

            If supExecutaSQL(lwComando, 0, glbDataBaseWorkODBC) Then

                ' Third statement applies to a tpCalculo 9 row of verba 527, only when a tpCalculo
                ' 3 row of verba 555 exists for that contract. The row is reduced by the sum of
                ' those verba 555 rows: 800.00 against 300.00 becomes 500.00. When that sum is
                ' NULL, the COALESCE sets the value to 0.
                lwComando = "UPDATE " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
                lwComando = lwComando & " SET " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal ="
                lwComando = lwComando & " COALESCE(( vlMensal -"
                lwComando = lwComando & " ( Select sum(vlMensal)"
                lwComando = lwComando & "     From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
                lwComando = lwComando & "     Where FF2.tpCalculo = 3"
                lwComando = lwComando & "     And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
                lwComando = lwComando & "     And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
                lwComando = lwComando & "     And FF2.cdVerba = 555"
                lwComando = lwComando & "     And FF2.cdverba in ( Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA) "
                lwComando = lwComando & " )"
                lwComando = lwComando & " ),0)"

                lwComando = lwComando & " WHERE tpCalculo = 9"
                lwComando = lwComando & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba"
                lwComando = lwComando & " IN ( Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
                lwComando = lwComando & "       Where FF2.tpCalculo = 9"
                lwComando = lwComando & "         And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
                lwComando = lwComando & "         And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
                lwComando = lwComando & "         And FF2.cdVerba = 527"
                lwComando = lwComando & "         And FF2.cdverba in ( Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"
                lwComando = lwComando & " )"
                lwComando = lwComando & " AND Exists "
                lwComando = lwComando & "     (Select cdVerba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF3"
                lwComando = lwComando & "     Where FF3.tpCalculo = 3"
                lwComando = lwComando & "     And FF3.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
                lwComando = lwComando & "     And FF3.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
                lwComando = lwComando & "     And FF3.cdVerba = 555"
                lwComando = lwComando & " )"

                If supExecutaSQL(lwComando, 0, glbDataBaseWorkODBC) Then
                    ' Fourth statement: every negative vlMensal in the whole table becomes 0,
                    ' whatever its tpCalculo. For example, 300.00 minus 500.00 ends as 0.
                    lwComando = "UPDATE " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
                    lwComando = lwComando & " SET " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal = 0"
                    lwComando = lwComando & " WHERE vlMensal < 0"
                    If supExecutaSQL(lwComando, 0, glbDataBaseWorkODBC) Then
                        parRetorno = True
                    End If
                End If

            End If

        End If

        mGeraFLPGO_Detalhe_Excecoes_Ferias = parRetorno

    End Function
    ''' <summary>
    ''' Removes tpCalculo 1 rows in two passes. The second pass runs only when the first succeeded,
    ''' and the result is True only when both succeed.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes_Rescisao(ByVal parTabelaFichaFinanceira As String, _
                                          ByVal parNomeFisicoDB As String) As Boolean

        Dim lwComando As String
        Dim lwAlterouRegistro As Boolean = False
        Dim parRetorno As Boolean = False

        ' First pass: when a contract has a tpCalculo 1, sqHabilitacao 1 row of verba 1245 for a
        ' competence, all tpCalculo 1 rows of that contract and competence are deleted, the verba
        ' 1245 row included.
        lwComando = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
        lwComando = lwComando & " WHERE tpCalculo = 1 "
        lwComando = lwComando & " AND Exists"
        lwComando = lwComando & "     ("
        lwComando = lwComando & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        lwComando = lwComando & "          Where FF2.tpCalculo = 1 "
        lwComando = lwComando & "          And FF2.sqHabilitacao = 1 "
        lwComando = lwComando & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lwComando = lwComando & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lwComando = lwComando & "          And FF2.dtCompetencia = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".dtcompetencia "
        lwComando = lwComando & "          And FF2.cdVerba = 1245"
        lwComando = lwComando & "     )"

        If supExecutaSQL(lwComando, 0, glbDataBaseWorkODBC) Then

            ' Second pass: a remaining tpCalculo 1 row is deleted when a tpCalculo 9,
            ' sqHabilitacao 1 row exists with the same contract, competence and verba, and that
            ' verba is in TCMG_VERBA. Values are not compared.
            lwComando = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
            lwComando = lwComando & " WHERE tpCalculo = 1 "
            lwComando = lwComando & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN "
            lwComando = lwComando & "     ("
            lwComando = lwComando & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
            lwComando = lwComando & "          Where FF2.tpCalculo = 9 "
            lwComando = lwComando & "          And FF2.sqHabilitacao = 1 "
            lwComando = lwComando & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
            lwComando = lwComando & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
            lwComando = lwComando & "          And FF2.dtCompetencia = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".dtcompetencia "
            lwComando = lwComando & "          And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba "
            lwComando = lwComando & "          And FF2.cdverba in (Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"
            lwComando = lwComando & "     )"

            If supExecutaSQL(lwComando, 0, glbDataBaseWorkODBC) Then

                parRetorno = True

            End If

        End If

        mGeraFLPGO_Detalhe_Excecoes_Rescisao = parRetorno

    End Function
    ''' <summary>
    ''' Deletes a tpCalculo 9 row with inRetificacao 'B' when a tpCalculo 10 row of the same
    ''' contract and verba has the same vlMensal and the verba is in TCMG_VERBA. Competence is not
    ''' compared, and rows with a different value remain.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes_Complementar(ByVal parTabelaFichaFinanceira As String, _
                                           ByVal parNomeFisicoDB As String) As Boolean

        Dim lwComando As String
        Dim parRetorno As Boolean = False

        lwComando = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
        lwComando = lwComando & " WHERE tpCalculo = 9 "
        lwComando = lwComando & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".inRetificacao = 'B'"
        lwComando = lwComando & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN "
        lwComando = lwComando & "     ("
        lwComando = lwComando & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        lwComando = lwComando & "          Where FF2.tpCalculo = 10 "
        lwComando = lwComando & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lwComando = lwComando & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lwComando = lwComando & "          And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba "
        lwComando = lwComando & "          And FF2.vlMensal = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal "
        lwComando = lwComando & "          And FF2.cdverba in (Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"
        lwComando = lwComando & "     )"

        If supExecutaSQL(lwComando, 0, glbDataBaseWorkODBC) Then
            parRetorno = True
        End If

        mGeraFLPGO_Detalhe_Excecoes_Complementar = parRetorno

    End Function
    ''' <summary>
    ''' Deletes every tpCalculo 8 row of the temporary table, with no condition on verba, contract
    ''' or value.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes_Adiantamento(ByVal parTabelaFichaFinanceira As String, _
                                          ByVal parNomeFisicoDB As String) As Boolean


        'Caso exista um adto e um complemento, com valor recebido na competência repete o adto e o complemento:
        Dim lwComando As String
        lwComando = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
        Dim parRetorno As Boolean = False

        If supExecutaSQL(lwComando & " WHERE tpCalculo = 8 ", 0, glbDataBaseWorkODBC) Then
            parRetorno = True
        End If

        mGeraFLPGO_Detalhe_Excecoes_Adiantamento = parRetorno

    End Function
    ''' <summary>
    ''' Write-only counterpart of Cancelar. Both set the flag that the generation loops poll.
    ''' </summary>
    Public WriteOnly Property Cancela() As Boolean
        Set(ByVal value As Boolean)
            glfCancelaGeracao = value
        End Set
    End Property

    Public Property COMPETENCIA() As String Implements ISicomGera.COMPETENCIA
        Get
            Return glfdtCompetencia
        End Get
        Set(ByVal value As String)
            glfdtCompetencia = value
        End Set
    End Property

    Public Property Cancelar() As Boolean
        Get
            Return glfCancelaGeracao
        End Get
        Set(ByVal value As Boolean)
            glfCancelaGeracao = value
        End Set
    End Property

    Public Property IdBaixaLogica() As Integer
        Get
            Return glfIdBaixaLogica
        End Get
        Set(ByVal value As Integer)
            glfIdBaixaLogica = value
        End Set
    End Property

    ''' <summary>
    ''' Set as a side effect of mGeraIDE and read by Gera for the zip file name.
    ''' </summary>
    Public Property MunicipioTCE() As Integer
        Get
            Return glfcdMunicipio
        End Get
        Set(ByVal value As Integer)
            glfcdMunicipio = value
        End Set
    End Property

    ''' <summary>
    ''' Replaced by Inicializa and set to Nothing by Finaliza, so reading it outside that window
    ''' gives either an earlier validator or Nothing.
    ''' </summary>
    Public Property Critica() As ISicomCriticas
        Set(ByVal value As ISicomCriticas)
            glfCritica = value
        End Set
        Get
            Return glfCritica
        End Get
    End Property

    ''' <summary>
    ''' Replaces any existing validator with a new clsSicomCriticas2018, which drops findings from
    ''' an earlier run, and clears the cancel flag. Gera calls this at the start, and Finaliza
    ''' releases the validator at the end.
    ''' </summary>
    Public Sub Inicializa()
        glfCritica = New clsSicomCriticas2018
        glfCritica.Inicializa()
        glfCancelaGeracao = False
    End Sub

    ''' <summary>
    ''' Releases the validator. Critica is Nothing afterwards, so generators must not run again
    ''' until Inicializa is called.
    ''' </summary>
    Public Sub Finaliza()
        glfCritica.Finaliza()
        glfCritica = Nothing
    End Sub

    ''' <summary>
    ''' Gera calls this at the top of each competence pass, before any generator runs.
    ''' </summary>
    Public Sub SetCompetenciaGeracaoAtual(ByVal COMPETENCIA As DateTime)
        glfCompetenciaAtual = COMPETENCIA
    End Sub


    ''' <summary>
    ''' True when the year of the month set by SetCompetenciaGeracaoAtual is 2018 or later. Before
    ''' any call, the DateTime default has year 1, so the result is False.
    ''' </summary>
    Public Function EhCompetenciaMaiorIgual2018() As Boolean
        Dim parAnoGeracao As Short = Year(glfCompetenciaAtual)
        EhCompetenciaMaiorIgual2018 = False
        If parAnoGeracao >= 2018 Then
            EhCompetenciaMaiorIgual2018 = True
        End If
    End Function

    ''' <summary>
    ''' Writes IDE.CSV, one identification line built from TCMG_ORGAO of the open company database,
    ''' and keeps the municipality code for the zip name. Returns -1 when written and 0 when IDE
    ''' validation found problems, in which case no line is written. An error rolls back, shows the
    ''' translated message and returns -99.
    ''' </summary>
    Public Function mGeraIDE(ByVal parExercicio As Short, _
                                ByVal parMes As Short) As Short

        Dim lwArqNum As Short
        Dim lwRs As DAORecordset
        Dim lwLinha As String
        Dim lwComando As String
        Dim lwCritica As Boolean

        lwLinha = ""
        lwComando = ""
        mGeraIDE = -1

        On Error GoTo erroGeraIDE

        ' Exercise, month and today's date become literal columns, so ValidarCamposIDE receives
        ' them along with the table fields. When writing, exercise, month and the control number
        ' are taken from the arguments and IdBaixaLogica instead.
        lwComando = "SELECT " & _
                        "CD_MUNICIPIO_TCMG AS codIdentificador, " & _
                        parExercicio & " as exercicioReferencia, " & _
                        parMes & " as mesReferencia, " & _
                        "#" & Format6(Today, "dd/mm/yyyy", 0, 0) & "# as dataGeracao,"

        lwComando = lwComando & _
                    "CD_ORGAO_TCMG as codOrgao, TP_ORGAO as tipoOrgao, " & Trim(glbNrInscricao) & " as cnpj, " & _
                    Format6(IdBaixaLogica, "00000000000000000000", 0, 0) & " as codControleRemessa FROM TCMG_ORGAO"

        If Not supCreateRecordset(lwComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, lwRs) Then
            GoTo erroGeraIDE
        End If

        Critica.ValidarCamposIDE(lwRs)

        If Critica.ExisteCritica(Critica.IDE) Then
            mGeraIDE = 0
            GoTo fimGeraIDE
        End If

        lwArqNum = FreeFile6(0)

        FileOpen6(lwArqNum, glfDiretorio & "\IDE.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' Fields in order: municipality (5 digits), inscription number (14), organ (3), organ type
        ' (2), year, month (2), generation date ddmmyyyy, and the control number padded to 20
        ' digits. Organ 2 is written as 002.
        lwLinha = Format6(lwRs!codIdentificador.Value, "00000", 0, 0) & ";"
        lwLinha = lwLinha & Format6(Trim(glbNrInscricao), "00000000000000", 0, 0) & ";"
        lwLinha = lwLinha & Format6(lwRs!codOrgao.Value, "000", 0, 0) & ";"
        lwLinha = lwLinha & Format6(lwRs!tipoOrgao.Value, "00", 0, 0) & ";"
        lwLinha = lwLinha & parExercicio & ";"
        lwLinha = lwLinha & Format6(parMes, "00", 0, 0) & ";"
        lwLinha = lwLinha & Format6(lwRs!dataGeracao.Value, "ddmmyyyy", 0, 0) & ";"
        lwLinha = lwLinha & Format6(IdBaixaLogica, "00000000000000000000", 0, 0)

        ' Kept in the field so Gera can read it through MunicipioTCE when it builds the zip name.
        glfcdMunicipio = lwRs!codIdentificador.Value

        lwRs.Close()
        FilePrintLine6(lwArqNum, lwLinha)
        FileClose6(lwArqNum)

        Exit Function

erroGeraIDE:

        Call supRollback()
        Call supSMsgBox(supRetornaErroTraduzido(Err(), False), vbCritical)

        mGeraIDE = -99

fimGeraIDE:

        FileClose6(lwArqNum)

        If lwRs.EOF = False Then
            lwRs.Close()
        End If

    End Function
    ''' <summary>
    ''' Writes PESSOA.CSV with one line per distinct person, taken from the employee work table plus
    ''' one row for each company in the empresa table, sorted by document number. A line is written
    ''' only when BaixaLogica.EnviaDadoParaArquivo accepts the person, but every processed person is
    ''' stored with InsertBaixaLogicaDados. Returns -1 on success, 0 when validation found PESSOA
    ''' problems, and -99 after an error.
    ''' </summary>
    Private Function mGeraPessoa(ByVal parnmTabela As String) As Short


        Dim lwArqNum As Short
        Dim lwRs As DAORecordset
        Dim lwLinha As String
        Dim lwComando As String
        Dim lwCPFAnt As String = "0"
        Dim parTp As Short = 0
        Dim lwGerouRegistro As Boolean = False
        Dim parCampos As String = ""
        Dim lwAchou As Boolean

        mGeraPessoa = -1

        On Error GoTo erroGeraPessoa


        ' The company row gives a constant for every column of the work table, in the same order.
        ' UNION pairs columns by position and the work table is read with SELECT *, so adding a
        ' column to the table Gera builds requires adding one here too. tipoDocumento is 2 when
        ' TpInscricao is 1, otherwise 1.
        lwComando = " SELECT * FROM ("
        lwComando = lwComando & " Select -1 as cdempresa, 10 as tiporegistro, -1 as cdmatricula, -1 as sqcontrato, NULL as datexclusão,"
        lwComando = lwComando & " null as DATEFETEXERCICIO, -1 as CDDESLIGAMENTO, NULL as DATCONCESSAOAPOSENTADORIAPENSAO,"
        lwComando = lwComando & " -1 as CDCI, 0 as INCONTRIBUIINSS, NULL as DTFIMCONTRATO, NULL as DTCALCRESCISAO, 'A' as INDSITUACAOSERVIDORPENSIONISTA,"
        lwComando = lwComando & " -1 as CDFUNCAOCARGO, -1 as INDADMISSAO, -1 as NRPROCESSOJUDICIALADMISSAO,"
        lwComando = lwComando & " 'E' as INDSEXO, space(1) as DSCCARGO, space(1) as DSCLOTACAO, NULL as DATANASCIMENTO, nrInscricao as NUMCPF,"
        lwComando = lwComando & " cast(nrInscricao AS VARCHAR(20)) as NRODOCUMENTO, case when TpInscricao = 1 then 2 else 1 end as tipoDocumento,"
        lwComando = lwComando & " nmEmpresa As nome, 0 as cdpessoa"
        lwComando = lwComando & " From empresa"

        lwComando = lwComando & " UNION "
        lwComando = lwComando & "SELECT * FROM " & NomeDatabaseGPWork & ".DBO." & parnmTabela

        lwComando = lwComando & " ) AS TESTE"
        lwComando = lwComando & " ORDER BY numCPF "

        If Not supCreateRecordset(lwComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, lwRs) Then
            GoTo erroGeraPessoa
        End If

        Critica.ValidarCamposPESSOA(lwRs)

        ' Rewinds to the first row in case the validator moved the cursor while checking.
        lwRs.MoveFirst()
        If Critica.ExisteCritica(Critica.PESSOA) Then
            mGeraPessoa = 0
            GoTo fimGeraPessoa
        End If

        lwArqNum = FreeFile6(0)

        FileOpen6(lwArqNum, glfDiretorio & "\PESSOA.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        If Not lwRs.EOF Then
            ' Prepares BaixaLogica for the PESSOA section once, before the per-row
            ' EnviaDadoParaArquivo checks.
            BaixaLogica.SetDadosCompentenciaAnterior(IdDataCompetencia, BaixaLogica.PESSOA, cdEmpresa)
            Do Until lwRs.EOF

                ' Progress is (AbsolutePosition+1)/RecordCount. At position 49 of 200 that gives
                ' 0.25, shown as 25%.
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Caption = "Aguarde... Gerando Arquivo Pessoa - " & Format6(((lwRs.AbsolutePosition + 1) / lwRs.RecordCount), "0.00", 0, 0) * 100 & "%"
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Refresh()
                If glfCancelaGeracao Then
                    Exit Function
                End If
                DoEvents6()

                ' Rows come sorted by numCPF, so several contracts of one person sit next to each
                ' other and only the first produces a line. Company rows (tipoDocumento 2) are
                ' always processed.
                If lwCPFAnt <> lwRs!numCPF.Value Or lwRs!tipoDocumento.Value = 2 Then
                    lwCPFAnt = lwRs!numCPF.Value
                    lwLinha = "10;"
                    ' Type 2 writes "2;" and the number padded to 14 digits. Any other type,
                    ' including 3 from Gera's foreign-document rule, writes "1;" and 11 digits, so
                    ' 12345678 becomes 00012345678.
                    If Val(lwRs!tipoDocumento.Value) = 2 Then
                        parTp = 2
                        lwLinha = lwLinha & "2;"
                        lwLinha = lwLinha & Format6(Trim(lwRs!numCPF.Value), "00000000000000", 0, 0) & ";"
                    Else
                        parTp = 1
                        lwLinha = lwLinha & "1;"
                        lwLinha = lwLinha & Format6(lwRs!numCPF.Value, "00000000000", 0, 0) & ";"
                    End If
                    lwLinha = lwLinha & Left(Trim(lwRs!nome.Value), 120) & ";"
                    ' For company rows, sex and birth date are written as 1 and 8 spaces, keeping
                    ' the field count the same as for persons.
                    If Val(lwRs!tipoDocumento.Value) <> 2 Then
                        lwLinha = lwLinha & lwRs!indSexo.Value & ";"
                        lwLinha = lwLinha & Format6(lwRs!dataNascimento.Value, "ddmmyyyy", 0, 0) & ";"
                    Else
                        lwLinha = lwLinha & Space(1) & ";"
                        lwLinha = lwLinha & Space(8) & ";"
                    End If

                    ' parCampos keeps the line without the change-type fields. BaixaLogica
                    ' compares and stores this form.
                    parCampos = lwLinha

                    If BaixaLogica.EnviaDadoParaArquivo(lwCPFAnt, BaixaLogica.PESSOA, parCampos, cdEmpresa) Then
                        '1 - Inclusão
                        If Not BaixaLogica.EhAlteracao Then
                            lwLinha = lwLinha & "1;"
                            lwLinha = lwLinha & " "
                        Else
                            ' Change type 2 adds a reason for the first differing field. The
                            ' checks run in order against the stored DadosDsConteudo values:
                            ' document type, document number, name, sex, then birth date.
                            lwLinha = lwLinha & "2;"
                            lwLinha = lwLinha & "Alteração "
                            If parTp <> BaixaLogica.DadosDsConteudo.Fields("tipoDocumento").AsInteger Then
                                lwLinha = lwLinha & "no tipo de documento da pessoa."
                            Else
                                If (lwRs!tipoDocumento.Value = 1 And Format6(lwRs!numCPF.Value, "00000000000", 0, 0) <> BaixaLogica.DadosDsConteudo.Fields("nroDocumento").AsString) Or _
                                    (lwRs!tipoDocumento.Value = 2 And (Format6(lwRs!numCPF.Value, "00000000000000", 0, 0) <> BaixaLogica.DadosDsConteudo.Fields("nroDocumento").AsString)) Then
                                    lwLinha = lwLinha & "no número do documento da pessoa."
                                ElseIf lwRs!nome.Value <> BaixaLogica.DadosDsConteudo.Fields("nome").AsString Then
                                    lwLinha = lwLinha & "no nome da pessoa."
                                ElseIf lwRs!indSexo.Value <> BaixaLogica.DadosDsConteudo.Fields("indSexo").AsString Then
                                    lwLinha = lwLinha & "no tipo de sexo da pessoa."
                                ElseIf Format6(lwRs!dataNascimento.Value, "ddmmyyyy", 0, 0) <> BaixaLogica.DadosDsConteudo.Fields("dataNascimento").AsString Then
                                    lwLinha = lwLinha & "na data de nascimento da pessoa."
                                End If
                            End If
                        End If
                        FilePrintLine6(lwArqNum, lwLinha)
                        lwGerouRegistro = True
                    End If
                    ' Stored for every processed person, written or not, keyed by the document
                    ' number.
                    BaixaLogica.InsertBaixaLogicaDados(IdBaixaLogica, BaixaLogica.PESSOA, cdEmpresa, lwCPFAnt, parCampos, 0)
                End If

                lwRs.MoveNext()
            Loop
        Else
            'Inclusão sem movimento:
            lwLinha = "99"
        End If

        If Not lwGerouRegistro Then
            lwLinha = "99"
            FilePrintLine6(lwArqNum, lwLinha)
        End If

        FileClose6(lwArqNum)
        mGeraPessoa = -1

        Exit Function

erroGeraPessoa:

        ' The error path closes the file, rolls back, reports, sets -99, and then falls through
        ' into the fimGeraPessoa cleanup.
        FileClose6(lwArqNum)

        Call supRollback()
        Call supSMsgBox(supRetornaErroTraduzido(Err(), False), vbCritical)

        mGeraPessoa = -99

fimGeraPessoa:

        FileClose6(lwArqNum)

        If lwRs.EOF = False Then
            lwRs.Close()
        End If
    End Function
    ''' <summary>
    ''' Writes TEREM.CSV from the TCMG_COMPETENCIA rows of the requested month and the month before.
    ''' The line is a 10 line when the ceiling data is new or changed, otherwise 99. Returns 0
    ''' without a file when the month has no row or validation fails, -1 when written, and -99 after
    ''' an error.
    ''' </summary>
    Public Function mGeraTEREM(ByVal parExercicio As Short, _
                                ByVal parMes As Short) As Short

        Dim lwArqNum As Short
        Dim lwRs As DAORecordset
        Dim lwRsAnterior As DAORecordset
        Dim lwLinha As String = ""
        Dim lwGravaLinha As Short
        Dim lwAchou As Boolean

        mGeraTEREM = -1

        On Error GoTo erroGeraTEREM

        ' Previous month is the first of the requested month minus one month, so 2018 and 3 give
        ' the literal 02/01/2018. The result of this query is not checked; lwRsAnterior is tested
        ' for Nothing and EOF further down.
        Call supConsultaSQL("Select " & _
                            " COALESCE(VL_TETOREMUNERATORIO,0) as vlrParaTeto, " & _
                            " COALESCE(NR_LEI_TETO,0) as NR_LEI_TETO," & _
                            " COALESCE(DT_PUBLICACAO_LEI,'12/31/2999') as DT_PUBLICACAO_LEI," & _
                            " COALESCE(DS_JUSTIFICATIVA,'') as DS_JUSTIFICATIVA," & _
                            " (Select NRINSCRICAO From EMPRESA Where TPINSCRICAO = 1 ) AS NRCNPJ" & _
                            " From TCMG_COMPETENCIA " & _
                            " Where DT_COMPETENCIA = #" & Format6(DateAdd6("M", -1, Format6("01/" & Format6(parMes, "00", 0, 0) & "/" & parExercicio, "DD/MM/YYYY", 0, 0)), "mm/dd/yyyy", 0, 0) & "#", _
                            0, _
                            glbDatabaseEmpresaODBC, _
                            lwRsAnterior)


        If Not supConsultaSQL("Select " & _
                    " COALESCE(VL_TETOREMUNERATORIO,0) as vlrParaTeto, " & _
                    " COALESCE(NR_LEI_TETO,0) as NR_LEI_TETO," & _
                    " COALESCE(DT_PUBLICACAO_LEI,'12/31/2999') as DT_PUBLICACAO_LEI," & _
                    " COALESCE(DS_JUSTIFICATIVA,'') as DS_JUSTIFICATIVA," & _
                    " (Select NRINSCRICAO From EMPRESA Where TPINSCRICAO = 1 ) AS NRCNPJ" & _
                    " From TCMG_COMPETENCIA " & _
                    " Where DT_COMPETENCIA = #" & Format6(Format6("01/" & Format6(parMes, "00", 0, 0) & "/" & parExercicio, "DD/MM/YYYY", 0, 0), "mm/dd/yyyy", 0, 0) & "#", _
                    0, _
                    glbDatabaseEmpresaODBC, _
                    lwRs) Then
            mGeraTEREM = 0
            Exit Function
        End If

        If lwRs.EOF Then
            mGeraTEREM = 0
            lwRs.Close()
            Exit Function
        End If

        ' Only the requested month's row is validated. The previous month's row is used for
        ' comparison only.
        Critica.ValidarCamposTEREM(lwRs)

        If Critica.ExisteCritica(Critica.TEREM) Then
            mGeraTEREM = 0
            GoTo fimGeraTEREM
        End If

        lwRs.MoveFirst()
        lwAchou = False
        If Not lwRs.EOF Then

            's 26772
            ' foi inserido motor analise de alteração na leitura dos dados 09/10/2018
            lwArqNum = FreeFile6(0)
            FileOpen6(lwArqNum, glfDiretorio & "\TEREM.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            ' Record type 1 is used when the previous month has no row, and then the line is
            ' always written. Otherwise type 2 is used, and the line is written only when a
            ' compared field differs.
            If lwRsAnterior Is Nothing Then
                lwAchou = True
                lwGravaLinha = 1
            ElseIf lwRsAnterior.EOF Then
                lwAchou = True
                lwGravaLinha = 1
                '1 - Inclusão
            Else
                lwGravaLinha = 2
                ' For months after 20180101, meaning February 2018 onward since January's first
                ' day equals the limit, the ceiling value, law number and publication date are
                ' compared. Earlier months compare only the ceiling value.
                If CDbl(Format6(Format6("01/" & Format6(parMes, "00", 0, 0) & "/" & parExercicio, "DD/MM/YYYY", 0, 0), "yyyymmdd", 0, 0)) > 20180101 Then
                    If lwRs("vlrParaTeto").Value <> lwRsAnterior!vlrParaTeto.Value Then
                        lwAchou = True
                    End If
                    If lwRs("NR_LEI_TETO").Value <> lwRsAnterior!NR_LEI_TETO.Value Then
                        lwAchou = True
                    End If
                    If lwRs("DT_PUBLICACAO_LEI").Value <> lwRsAnterior!DT_PUBLICACAO_LEI.Value Then
                        lwAchou = True
                    End If
                ElseIf lwRs("vlrParaTeto").Value <> lwRsAnterior!vlrParaTeto.Value Then
                    lwAchou = True
                End If
            End If

            If Not lwAchou Then
                lwLinha = "99"
            Else
                lwLinha = "10"
                lwLinha = lwLinha & ";"
                lwLinha = lwLinha & Format6(lwRs!NRCNPJ.Value, "00000000000000", 0, 0)
                lwLinha = lwLinha & ";"
                lwLinha = lwLinha & Format6(lwRs!vlrParaTeto.Value, "0.00", 0, 0)
                lwLinha = lwLinha & ";"
                lwLinha = lwLinha & lwGravaLinha
                lwLinha = lwLinha & ";"
                ' Start date is the first of the month, for example 01032018, and the law number
                ' is padded to 8 digits.
                lwLinha = lwLinha & "01" & Format6(parMes, "00", 0, 0) & parExercicio
                lwLinha = lwLinha & ";"
                lwLinha = lwLinha & Format6(lwRs!NR_LEI_TETO.Value, "00000000", 0, 0)
                lwLinha = lwLinha & ";"
                lwLinha = lwLinha & Format6(lwRs!DT_PUBLICACAO_LEI.Value, "DDMMYYYY", 0, 0)
                lwLinha = lwLinha & ";"
                ' Type 2 also writes the day before the start date (28022018 for March 2018) and
                ' the justification cut to 250 characters. Type 1 writes blanks in those two
                ' fields.
                If lwGravaLinha = 2 Then
                    lwLinha = lwLinha & Format6(DateAdd6("D", -1, Format6("01/" & Format6(parMes, "00", 0, 0) & "/" & parExercicio, "DD/MM/YYYY", 0, 0)), "DDMMYYYY", 0, 0)
                    lwLinha = lwLinha & ";"
                    lwLinha = lwLinha & Left(Trim(lwRs!DS_JUSTIFICATIVA.Value), 250)
                Else
                    lwLinha = lwLinha & Space(8)
                    lwLinha = lwLinha & ";"
                    lwLinha = lwLinha & Space(1)
                End If

            End If
        End If

        ' Reached only when the month row exists, and that branch always opens the file first.
        FilePrintLine6(lwArqNum, lwLinha)
        FileClose6(lwArqNum)

        mGeraTEREM = -1
        lwRs.Close()

        Exit Function

erroGeraTEREM:

        Call supRollback()
        Call supSMsgBox(supRetornaErroTraduzido(Err(), False), vbCritical)
        mGeraTEREM = -99

fimGeraTEREM:

        FileClose6(lwArqNum)

        If lwRs.EOF = False Then
            lwRs.Close()
        End If

    End Function

    ''' <summary>
    ''' Builds FLPGO.CSV in three phases. It recreates the staging tables, fills them from every
    ''' company's database, then reads them joined and sorted to write one header line per contract
    ''' and payment indicator followed by its detail lines. Returns 0 on success and also when
    ''' preparation or validation stops it; only the error handler returns -99, which is the value
    ''' Gera tests. The staging tables are dropped only after a complete write.
    ''' </summary>
    Public Function mGeraFLPGO(ByVal parnmTabela As String) As Short

        Dim lwArqNum As Short
        Dim lwRs As DAORecordset
        Dim lwLinha As String = ""
        Dim lwComando As String = ""
        Dim lwGerouRegistro As Boolean = False
        Dim lwChavePrimaria As String = ""
        Dim lwChavePrimariaDet As String = ""
        Dim lwChavePrimariaDetUlt As String = ""
        Dim lwMarcaPosicaoDet As Object = Nothing
        Dim lwMatricula As String = ""
        Dim lwVlrTotalProventos As Decimal
        Dim lwVlrTotalDeducoes As Decimal
        Dim lwVlrTotalAFixar As Decimal
        Dim lwNuMatricula As String = ""

        Dim parTabelaHeader As String
        Dim parTabelaDetalhe As String
        Dim lwGeradorMatricula As New GeradorMatricula

        mGeraFLPGO = 0

        ' Staging table names derive from the work table name, for example PessoaWRK041230_HEADER
        ' and PessoaWRK041230_DETALHE.
        parTabelaHeader = parnmTabela & "_HEADER"
        parTabelaDetalhe = parnmTabela & "_DETALHE"

        If Not mGeraFLPGO_CriaTabela_Header(parTabelaHeader) Then
            mGeraFLPGO = 0
            Exit Function
        End If

        If Not mGeraFLPGO_CriaTabela_Detalhe(parTabelaDetalhe) Then
            mGeraFLPGO = 0
            Exit Function
        End If

        If Not mGeraFLPGO_Header(parnmTabela, parTabelaHeader) Then
            mGeraFLPGO = 0
            Exit Function
        End If

        If Not mGeraFLPGO_Detalhe(parnmTabela, parTabelaDetalhe) Then
            mGeraFLPGO = 0
            Exit Function
        End If

        On Error GoTo erroGeraFLPGO

        ' The header and detail tables are inner-joined, so a contract without detail rows
        ' produces no lines at all.
        lwComando = "SELECT H.*, D.tipoRegistro as tipoRegistroDet, D.indTipoPagamento as indTipoPagamentoDet, D.codRubrica, D.descTipoRubrica, D.vlrDetalhado "
        lwComando = lwComando & "  FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaHeader & " H,  " & NomeDatabaseGPWork & ".DBO." & parTabelaDetalhe & " D"
        lwComando = lwComando & " WHERE H.cdEmpresa = D.cdEmpresa AND H.cdMatricula = D.cdMatricula AND H.Sqcontrato = D.Sqcontrato"

        ' This sort keeps each contract's rows for one payment indicator together, in the order
        ' 'M', 'E', 'D', with tipoRegistro 11 before 12. The grouping loop below depends on that;
        ' any other order would split groups and repeat header lines.
        lwComando = lwComando & " ORDER BY H.cdEmpresa, H.cdmatricula, H.sqcontrato, D.indTipoPagamento DESC, D.tipoRegistro "

        If Not supCreateRecordset(lwComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, lwRs) Then
            GoTo erroGeraFLPGO
        End If

        If Not lwRs.EOF Then

            Critica.ValidarCamposFLPGO(lwRs)

            If Critica.ExisteCritica(Critica.FLPGO) Then
                mGeraFLPGO = 0
                GoTo fimGeraFLPGO
            End If

            lwRs.MoveFirst()

            If lwRs.EOF Then
                mGeraFLPGO = 0
                lwRs.Close()
                Exit Function
            End If

        End If

        lwArqNum = FreeFile6(0)
        FileOpen6(lwArqNum, glfDiretorio & "\FLPGO.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        lwChavePrimariaDet = ""

        ' An empty join gives a file holding only 99.
        If lwRs.EOF Then
            lwLinha = "99"
            FilePrintLine6(lwArqNum, lwLinha)
        End If


        Do While Not lwRs.EOF

            TceMGForms.frmTCMGGeraArquivos.pnlAviso.Caption = "Aguarde... Gerando Arquivo Folha - " & Format6(((lwRs.AbsolutePosition + 1) / lwRs.RecordCount), "0.0000", 0, 0) * 100 & "%"
            TceMGForms.frmTCMGGeraArquivos.pnlAviso.Refresh()
            DoEvents6()

            If glfCancelaGeracao Then
                mGeraFLPGO = 0
                Exit Function
            End If

            DoEvents6()

            'Leitura de Registros Detalhe
            lwChavePrimaria = "10" & Format6(Trim(lwRs!cdEmpresa.Value), "0000", 0, 0) & Format6(Trim(lwRs!cdMatricula.Value), "000000000", 0, 0) & Format6(Trim(lwRs!sqContrato.Value), "00", 0, 0) & lwRs!indTipoPagamentoDet.Value

            'Caso o Detalhe já tenha sido processado, passe para o próximo
            If lwChavePrimariaDet <> lwChavePrimaria Then

                lwChavePrimariaDet = lwChavePrimaria

                ' The reported matricula comes from GeradorMatricula, built from company,
                ' matricula, contract and inclusion date, and is reused for this group's detail
                ' lines.
                lwNuMatricula = lwGeradorMatricula.GerarMatricula(lwRs!cdEmpresa.Value, lwRs!cdMatricula.Value, lwRs!sqContrato.Value, lwRs!dtInclusao.Value)

                'Faz a somatória dos Tipos de Registro (Proventos/Deduções/A Fixar)
                lwVlrTotalProventos = 0
                lwVlrTotalDeducoes = 0
                lwVlrTotalAFixar = 0

                ' Bookmark on the group's first row. The loop below reads ahead to total the
                ' group, then the cursor returns here so the header and the first detail line come
                ' from this row.
                lwMarcaPosicaoDet = CloneArray6(lwRs.Bookmark, False)

                lwMatricula = "10" & Format6(Trim(lwRs!cdEmpresa.Value), "0000", 0, 0) & Format6(Trim(lwRs!cdMatricula.Value), "000000000", 0, 0) & Format6(Trim(lwRs!sqContrato.Value), "00", 0, 0) & lwRs!indTipoPagamentoDet.Value

                ' Totals vlrDetalhado for the group: 11 rows go to proventos and 12 rows to
                ' deductions. The key is recomputed after each move, and the loop stops at the
                ' next group or at the end.
                Do While Not lwRs.EOF And lwChavePrimariaDet = lwMatricula

                    'Proventos
                    If lwRs!tipoRegistroDet.Value = 11 Then
                        lwVlrTotalProventos = lwVlrTotalProventos + lwRs!vlrDetalhado.Value
                        'Deduções
                    ElseIf lwRs!tipoRegistroDet.Value = 12 Then
                        lwVlrTotalDeducoes = lwVlrTotalDeducoes + lwRs!vlrDetalhado.Value
                    End If

                    lwRs.MoveNext()
                    If Not lwRs.EOF Then
                        lwMatricula = "10" & Format6(Trim(lwRs!cdEmpresa.Value), "0000", 0, 0) & Format6(Trim(lwRs!cdMatricula.Value), "000000000", 0, 0) & Format6(Trim(lwRs!sqContrato.Value), "00", 0, 0) & lwRs!indTipoPagamentoDet.Value
                    End If

                Loop

                ' Net is proventos minus deductions. 3000.00 - 3500.00 = -500.00, which is later
                ' written as 500.00 with nature D.
                lwVlrTotalAFixar = lwVlrTotalProventos - lwVlrTotalDeducoes

                'Cabeçalho:
                lwRs.Bookmark = CloneArray6(lwMarcaPosicaoDet)
                ' The header starts with record type 10, the generated matricula, regime C and the
                ' payment indicator. The extra-payment text follows only for indicator 'E'.
                lwLinha = "10"
                lwLinha = lwLinha & ";"
                lwLinha = lwLinha & lwNuMatricula
                lwLinha = lwLinha & ";"
                lwLinha = lwLinha & "C"
                lwLinha = lwLinha & ";"
                lwLinha = lwLinha & lwRs!indTipoPagamentoDet.Value

                lwLinha = lwLinha & ";"

                If lwRs!indTipoPagamentoDet.Value = "E" Then
                    lwLinha = lwLinha & lwRs!dscTipoPagExtra.Value
                Else
                    lwLinha = lwLinha & Space(1)
                End If

                lwLinha = lwLinha & ";"

                lwLinha = lwLinha & lwRs!indSituacaoServidorPensionista.Value
                lwLinha = lwLinha & ";"


                ' The situation description field repeats the situation code only when it is 'O';
                ' otherwise it is a space.
                If Trim(lwRs!indSituacaoServidorPensionista.Value) = "O" Then
                    lwLinha = lwLinha & lwRs!indSituacaoServidorPensionista.Value
                Else
                    lwLinha = lwLinha & Space(1)
                End If

                lwLinha = lwLinha & ";"

                ' The concession date is written only for situations 'I' and 'P', and only when
                ' the value is a valid date.
                If IsDate6(lwRs!DATCONCESSAOAPOSENTADORIAPENSAO.Value) And (Trim(lwRs!indSituacaoServidorPensionista.Value) = "I" Or Trim(lwRs!indSituacaoServidorPensionista.Value) = "P") Then
                    lwLinha = lwLinha & Format6(lwRs!DATCONCESSAOAPOSENTADORIAPENSAO.Value, "DDMMYYYY", 0, 0)
                Else
                    lwLinha = lwLinha & Space(8)
                End If

                lwLinha = lwLinha & ";"

                ' For situation 'P', the seven cargo fields are single spaces. Otherwise they are:
                ' description (up to 120 characters), code (6 digits), sigla, sigla text, APO,
                ' requirement, and its justification.
                If Trim(lwRs!indSituacaoServidorPensionista.Value) <> "P" Then

                    If IsNullOrEmpty(lwRs!dscCargo.Value) Then
                        lwLinha = lwLinha & Space(120)
                    Else
                        lwLinha = lwLinha & Trim(Left(lwRs!dscCargo.Value, 120))
                    End If

                    lwLinha = lwLinha & ";"

                    If IsNull(lwRs!codCargo.Value) Then
                        lwLinha = lwLinha & Space(6)
                    Else
                        lwLinha = lwLinha & Trim(Format6(lwRs!codCargo.Value, "000000", 0, 0))
                    End If

                    lwLinha = lwLinha & ";"

                    ' Numeric sigla codes 1 to 8 and 99 map to fixed three-letter codes. Any other
                    ' value leaves the field empty.
                    Select Case lwRs!sglCargo.Value
                        Case 1
                            lwLinha = lwLinha & "CEF"
                        Case 2
                            lwLinha = lwLinha & "CRA"
                        Case 3
                            lwLinha = lwLinha & "CRR"
                        Case 4
                            lwLinha = lwLinha & "FPU"
                        Case 5
                            lwLinha = lwLinha & "EPU"
                        Case 6
                            lwLinha = lwLinha & "APO"
                        Case 7
                            lwLinha = lwLinha & "STP"
                        Case 8
                            lwLinha = lwLinha & "MIL"
                        Case 99
                            lwLinha = lwLinha & "OTC"
                    End Select


                    lwLinha = lwLinha & ";"

                    ' Sigla text is written only for code 99, cut to 150 characters.
                    If lwRs!sglCargo.Value = 99 Then
                        lwLinha = lwLinha & Left(Trim(lwRs!dscSiglaCargo.Value), 150)
                    Else
                        lwLinha = lwLinha & Space(1)
                    End If
                    lwLinha = lwLinha & ";"

                    If IsNull(lwRs!dscAPO.Value) Then
                        lwLinha = lwLinha & Space(3)
                    ElseIf lwRs!dscAPO.Value = "" Then
                        lwLinha = lwLinha & Space(3)
                    Else
                        lwLinha = lwLinha & lwRs!dscAPO.Value
                    End If

                    lwLinha = lwLinha & ";"

                    If IsNull(lwRs!reqCargo.Value) Then
                        lwLinha = lwLinha & Space(1)
                    Else
                        lwLinha = lwLinha & lwRs!reqCargo.Value
                    End If

                    lwLinha = lwLinha & ";"

                    If IsNull(lwRs!dscReqCargo.Value) Then
                        lwLinha = lwLinha & Space(1)
                    ElseIf Trim(lwRs!dscReqCargo.Value) = "" Then
                        lwLinha = lwLinha & Space(1)
                    Else
                        lwLinha = lwLinha & lwRs!dscReqCargo.Value
                    End If
                Else
                    lwLinha = lwLinha & Space(1)
                    lwLinha = lwLinha & ";"
                    lwLinha = lwLinha & Space(1)
                    lwLinha = lwLinha & ";"
                    lwLinha = lwLinha & Space(1)
                    lwLinha = lwLinha & ";"
                    lwLinha = lwLinha & Space(1)
                    lwLinha = lwLinha & ";"
                    lwLinha = lwLinha & Space(1)
                    lwLinha = lwLinha & ";"
                    lwLinha = lwLinha & Space(1)
                    lwLinha = lwLinha & ";"
                    lwLinha = lwLinha & Space(1)
                End If

                lwLinha = lwLinha & ";"
                If IsNullOrEmpty(lwRs!indCessao.Value) Then
                    lwLinha = lwLinha & Space(1)
                Else
                    lwLinha = lwLinha & lwRs!indCessao.Value
                End If

                lwLinha = lwLinha & ";"

                ' Lotação is cut to 250 characters and replaced by a space when it is blank or the
                ' situation is 'P'.
                If Trim(lwRs!dscLotacao.Value) <> "" And Trim(lwRs!indSituacaoServidorPensionista.Value) <> "P" Then

                    lwLinha = lwLinha & Trim(Left(lwRs!dscLotacao.Value, 250))

                Else

                    lwLinha = lwLinha & Space(1)

                End If
                lwLinha = lwLinha & ";"

                If Trim(lwRs!indSituacaoServidorPensionista.Value) <> "P" Then

                    ' Weekly hours use the format 00.00, so 48 becomes 48.00, and the effective
                    ' exercise date is ddmmyyyy. Both are blank for situation 'P'.
                    lwLinha = lwLinha & Format6(lwRs!vlrCargaHorariaSemanal.Value, "00.00", 0, 0)
                    lwLinha = lwLinha & ";"
                    lwLinha = lwLinha & Format6(lwRs!DATEFETEXERCICIO.Value, "DDMMYYYY", 0, 0)

                Else

                    lwLinha = lwLinha & Space(1)
                    lwLinha = lwLinha & ";"
                    lwLinha = lwLinha & Space(8)

                End If

                lwLinha = lwLinha & ";"

                ' Commission start and end dates appear only for sigla codes 2 and 3, and only
                ' when they are valid dates.
                If IsDate6(lwRs!datComissionado.Value) And (lwRs!sglCargo.Value = 2 Or lwRs!sglCargo.Value = 3) Then
                    lwLinha = lwLinha & Format6(lwRs!datComissionado.Value, "DDMMYYYY", 0, 0)
                Else
                    lwLinha = lwLinha & Space(8)
                End If

                lwLinha = lwLinha & ";"

                ' Exclusion date appears only for situation 'O', and only when its year-month is
                ' not after the competence's. 15/02/2018 against competence 03/2018 passes because
                ' 201802 <= 201803.
                If IsDate6(lwRs!datExclusao.Value) And Trim(lwRs!indSituacaoServidorPensionista.Value) = "O" Then
                    If Format6(Format6(lwRs!datExclusao.Value, "DD/MM/YYYY", 0, 0), "YYYYMM", 0, 0) <= Format6(Format6(glfdtCompetencia, "DD/MM/YYYY", 0, 0), "YYYYMM", 0, 0) Then
                        lwLinha = lwLinha & Format6(lwRs!datExclusao.Value, "DDMMYYYY", 0, 0)
                    Else
                        lwLinha = lwLinha & Space(8)
                    End If
                Else
                    lwLinha = lwLinha & Space(8)
                End If

                lwLinha = lwLinha & ";"

                If IsDate6(lwRs!datComissionadoExclusao.Value) And (lwRs!sglCargo.Value = 2 Or lwRs!sglCargo.Value = 3) Then
                    lwLinha = lwLinha & Format6(lwRs!datComissionadoExclusao.Value, "DDMMYYYY", 0, 0)
                Else
                    lwLinha = lwLinha & Space(8)
                End If

                lwLinha = lwLinha & ";"
                lwLinha = lwLinha & Format6(lwVlrTotalProventos, "0.00", 0, 0) & ";"
                lwLinha = lwLinha & Format6(lwVlrTotalDeducoes, "0.00", 0, 0) & ";"

                ' The formatted net is compared as a number. Zero and positive values give nature
                ' C with the value; a negative value gives nature D with the sign removed.
                Select Case Format6(lwVlrTotalAFixar, "0.00", 0, 0)
                    Case 0
                        lwLinha = lwLinha & Format6(lwVlrTotalAFixar, "0.00", 0, 0) & ";"
                        lwLinha = lwLinha & "C"
                    Case Is < 0
                        lwLinha = lwLinha & Format6(lwVlrTotalAFixar * -1, "0.00", 0, 0) & ";"
                        lwLinha = lwLinha & "D"
                    Case Else
                        lwLinha = lwLinha & Format6(lwVlrTotalAFixar, "0.00", 0, 0) & ";"
                        lwLinha = lwLinha & "C"
                End Select

                'Natureza do Saldo Líquido
                lwLinha = lwLinha & ";"

                ' Tira_Enter is applied to header lines. Detail lines are written exactly as
                ' built.
                lwLinha = Tira_Enter(lwLinha)

                FilePrintLine6(lwArqNum, lwLinha)

            End If

            ' Every row, the group's first included, can add a detail line, but only for a
            ' positive vlrDetalhado.
            If lwRs!vlrDetalhado.Value > 0 Then

                lwLinha = lwRs!tipoRegistroDet.Value & ";"
                lwLinha = lwLinha & lwRs!indTipoPagamentoDet.Value & ";"
                lwLinha = lwLinha & lwNuMatricula & ";"

                lwLinha = lwLinha & Format6(lwRs!codRubrica.Value, "0000", 0, 0) & ";"

                ' The description is written only for proventos rubrics 1099, 1299, 1403, 6129 and
                ' 9989 and for deduction rubrics 9222 and 9299. Every other rubric gets a space.
                Select Case lwRs!tipoRegistroDet.Value
                    Case 11
                        Select Case lwRs!codRubrica.Value
                            Case 1099, 1299, 1403, 6129, 9989
                                lwLinha = lwLinha & lwRs!descTipoRubrica.Value
                            Case Else
                                lwLinha = lwLinha & Space(1)
                        End Select
                    Case 12
                        Select Case lwRs!codRubrica.Value
                            Case 9222, 9299
                                lwLinha = lwLinha & lwRs!descTipoRubrica.Value
                            Case Else
                                lwLinha = lwLinha & Space(1)
                        End Select
                    Case Else
                        lwLinha = lwLinha & Space(1)
                End Select

                lwLinha = lwLinha & ";"

                lwLinha = lwLinha & Format6(lwRs!vlrDetalhado.Value, "0.00", 0, 0) & ";"

                FilePrintLine6(lwArqNum, lwLinha)

            End If

            lwRs.MoveNext()

        Loop

        ' Validation is checked again after writing. With findings, the file is closed but the
        ' staging tables are left in place.
        If Critica.ExisteCritica(Critica.FLPGO) Then
            mGeraFLPGO = 0
            GoTo fimGeraFLPGO
        End If


        FileClose6(lwArqNum)
        ' The staging tables are dropped only on this successful path.
        Call mGera_Deleta_Tabela_GPWork(parTabelaHeader)
        Call mGera_Deleta_Tabela_GPWork(parTabelaDetalhe)


        mGeraFLPGO = 0
        Exit Function

erroGeraFLPGO:

        Call supRollback()
        Call supSMsgBox(supRetornaErroTraduzido(Err(), False), vbCritical)
        mGeraFLPGO = -99

fimGeraFLPGO:

        FileClose6(lwArqNum)

        If lwRs.EOF = False Then
            lwRs.Close()
        End If


    End Function
    ''' <summary>
    ''' Writes RESPINF.CSV only when the selection filter option is "T"; any other option writes
    ''' nothing and returns -1. The responsible person is the TCMG_RESPONSAVEL row with id
    ''' IdResponsavel, joined to PESSOA and to the work table, so that person must also be in the
    ''' work table. A missing match records an impeditive finding and returns 0.
    ''' </summary>
    Public Function mGeraRespinf(ByVal parExercicio As Short, _
                                 ByVal parMes As Short, _
                                 ByVal parnmTabela As String, _
                                 ByVal dadosSelecaoFuncionario As Seleciona) As Short


        Dim lwArqNum As Short
        Dim lwRs As DAORecordset
        Dim lwComando As String = ""
        Dim lwLinha As String = ""
        Dim parCompetencia As String = ""

        mGeraRespinf = -1

        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
            ' First day of the requested month: exercise 2018 and month 3 give 01/03/2018.
            parCompetencia = Format6("01/" & parMes & "/" & parExercicio, "dd/mm/yyyy", 0, 0)

            lwArqNum = FreeFile6(0)

            ' Replace collapses the doubled backslash produced by joining the directory, which
            ' already ends in one, with "\RESPINF.CSV".
            FileOpen6(lwArqNum, (glfDiretorio & "\RESPINF.CSV").Replace("\\", "\"), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            lwComando = " SELECT TOP 1 " & glbCdEmpresa & " as cdEmpresa, R.ID, R.DT_INICIO_VIGENCIA as dtInicio, R.DT_FINAL_VIGENCIA as dtFinal,"

            lwComando = lwComando & " P.nmPessoa as NomeResponsavel, P.NrIdentidade as cartIdent, P.NmOrgaoIdentidade as orgEmissorCi, P.nrCPF as cpf, P.sgEstadoIdentidade, TBL.TIPODOCUMENTO, TBL.NRODOCUMENTO "
            lwComando = lwComando & " FROM TCMG_RESPONSAVEL R"
            lwComando = lwComando & " INNER JOIN PESSOA P"
            lwComando = lwComando & " ON R.ID_PESSOA_RESPONSAVEL = P.CdPessoa"
            lwComando = lwComando & " INNER JOIN " & NomeDatabaseGPWork & ".DBO." & parnmTabela & " TBL"
            lwComando = lwComando & " ON TBL.cdPessoa = P.CdPessoa"
            lwComando = lwComando & " WHERE R.id = " & IdResponsavel
            ' When several periods match, TOP 1 with dtFinal descending picks the latest-ending
            ' one.
            lwComando = lwComando & " ORDER BY dtFinal DESC"

            If Not supCreateRecordset(lwComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, lwRs) Then
                GoTo erroGeraRespinf
            End If

            If lwRs.EOF Then
                Critica.AdicionarCriticaImpeditiva(Critica.RESPINF, "O responsável (empresa " & glbCdEmpresa & ") (data " & parCompetencia & ") não foi parametrizado")
                mGeraRespinf = 0
                GoTo fimGeraRespinf
            End If

            Critica.ValidarCamposRESPINF(lwRs)

            If Critica.ExisteCritica(Critica.RESPINF) Then
                mGeraRespinf = 0
                GoTo fimGeraRespinf
            End If

            ' One line holding the CPF padded to 11 digits and the first and last day of the
            ' month, for example 01032018 and 31032018.
            lwLinha = Format6(Trim(lwRs!cpf.Value), "00000000000", 0, 0) & ";"

            lwLinha = lwLinha & Format6(parCompetencia, "ddmmyyyy", 0, 0) & ";"
            lwLinha = lwLinha & Format6(DateAdd6("d", -1, DateAdd6("m", 1, parCompetencia)), "ddmmyyyy", 0, 0)

            FilePrintLine6(lwArqNum, lwLinha)

            FileClose6(lwArqNum)
            mGeraRespinf = -1

            Exit Function

erroGeraRespinf:

            Call supRollback()
            Call supSMsgBox(supRetornaErroTraduzido(Err(), False), vbCritical)
            mGeraRespinf = -99

fimGeraRespinf:
            FileClose6(lwArqNum)

            If lwRs.EOF = False Then
                lwRs.Close()
            End If

        End If

    End Function

    Public Function mGeraCONSID() As Short

        Dim lwArqNum As Short
        Dim lwLinha As String

        mGeraCONSID = -1

        lwArqNum = FreeFile6(0)
        lwLinha = ""
        FileOpen6(lwArqNum, glfDiretorio & "\CONSID.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        lwLinha = "99"

        FilePrintLine6(lwArqNum, lwLinha)
        FileClose6(lwArqNum)

    End Function

    ''' <summary>
    ''' Creates the current competence's TCMG_COMPETENCIA row by copying the ceiling data of the
    ''' month before. It then copies that month's verba mappings for remuneration, discounts and
    ''' ceiling deductions to the new id, all inside one transaction. Returns False without changes
    ''' when the current row already exists, False after a rollback on any failure, and True after
    ''' commit.
    ''' </summary>
    Public Function CopiaDadosCompetenciaAnterior() As Boolean Implements ISicomGera.CopiaDadosCompetenciaAnterior

        Dim lwRs As DAORecordset
        Dim lwIdCompetenciaAtual As Short
        Dim lwIdCompetenciaAnterior As Short
        Dim lwComando As String

        On Error GoTo TrataErro

        CopiaDadosCompetenciaAnterior = False

        If Not supCreateRecordset("SELECT ID FROM TCMG_COMPETENCIA" & " WHERE DT_COMPETENCIA = #" & Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, lwRs) Then
            GoTo TrataErro
        End If

        ' An existing row means the month is already set up, so nothing is copied.
        If Not lwRs.EOF Then
            lwRs.Close()
            Exit Function
        End If

        lwRs.Close()

        Call supBeginTrans()

        lwComando = "INSERT INTO TCMG_COMPETENCIA (" & _
                         "  DT_COMPETENCIA," & _
                         "  VL_TETOREMUNERATORIO," & _
                         "  DS_JUSTIFICATIVA, " & _
                         "  NR_LEI_TETO," & _
                         "  DT_PUBLICACAO_LEI" & _
                         ")" & _
                         " SELECT " & _
                         " #" & Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#" & _
                         ", VL_TETOREMUNERATORIO, DS_JUSTIFICATIVA, NR_LEI_TETO, DT_PUBLICACAO_LEI FROM TCMG_COMPETENCIA" & _
                         " WHERE DT_COMPETENCIA = #" & Format6(DateAdd6("M", -1, glfdtCompetencia), "MM/DD/YYYY", 0, 0) & "# "

        ' When the previous month has no row, this INSERT copies nothing, and the lookups below
        ' leave lwIdCompetenciaAnterior and lwIdCompetenciaAtual at 0.
        If Not supCreateRecordset(lwComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecuteSQL, glbPlataforma) Then
            GoTo TrataErro
        End If

        If Not supCreateRecordset("SELECT ID FROM TCMG_COMPETENCIA" & " WHERE DT_COMPETENCIA = #" & Format6(DateAdd6("M", -1, glfdtCompetencia), "MM/DD/YYYY", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, lwRs) Then
            GoTo TrataErro
        End If

        If Not lwRs.EOF Then
            lwIdCompetenciaAnterior = Val(lwRs!ID.Value)
        End If
        lwRs.Close()

        If Not supCreateRecordset("SELECT ID FROM TCMG_COMPETENCIA" & " WHERE DT_COMPETENCIA = #" & Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, lwRs) Then
            GoTo TrataErro
        End If

        If Not lwRs.EOF Then
            lwIdCompetenciaAtual = Val(lwRs!ID.Value)
        End If
        lwRs.Close()

        'ATENÇÃO!
        'Se alterar o comando SQL abaixo, analisar o processo contrário, de excluir os dados das competências:
        'Modulo_BO_Pessoa_ExcluirCompetenciaFechada

        glbSQL = "INSERT INTO TCMG_VERBA_REMUNERACAO ("
        glbSQL = glbSQL & "FK_TCMG_COMPETENCIA,"
        glbSQL = glbSQL & "CD_VERBA, "
        glbSQL = glbSQL & "CD_TIPOREMUNERACAOTCE) "
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & lwIdCompetenciaAtual
        glbSQL = glbSQL & ", CD_VERBA , CD_TIPOREMUNERACAOTCE "
        glbSQL = glbSQL & " FROM TCMG_VERBA_REMUNERACAO WHERE FK_TCMG_COMPETENCIA = " & lwIdCompetenciaAnterior

        ' Copies must use the new id on the left and filter on the previous id, so each mapping
        ' row is duplicated under the current competence.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecuteSQL, glbPlataforma) Then
            GoTo TrataErro
        End If

        glbSQL = "INSERT INTO TCMG_VERBA_DESCONTO ("
        glbSQL = glbSQL & "FK_TCMG_COMPETENCIA,"
        glbSQL = glbSQL & "CD_VERBA,"
        glbSQL = glbSQL & "CD_TIPODESCONTOTCE) "
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & lwIdCompetenciaAtual
        glbSQL = glbSQL & ", CD_VERBA "
        glbSQL = glbSQL & ", CD_TIPODESCONTOTCE"
        glbSQL = glbSQL & " FROM TCMG_VERBA_DESCONTO WHERE FK_TCMG_COMPETENCIA = " & lwIdCompetenciaAnterior

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecuteSQL, glbPlataforma) Then
            GoTo TrataErro
        End If

        glbSQL = "INSERT INTO TCMG_VERBA_DEDUCOES_TETO_REMUN ("
        glbSQL = glbSQL & "FK_TCMG_COMPETENCIA,"
        glbSQL = glbSQL & "CD_VERBA)"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & lwIdCompetenciaAtual
        glbSQL = glbSQL & ", CD_VERBA "
        glbSQL = glbSQL & " FROM TCMG_VERBA_DEDUCOES_TETO_REMUN WHERE FK_TCMG_COMPETENCIA = " & lwIdCompetenciaAnterior

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecuteSQL, glbPlataforma) Then
            GoTo TrataErro
        End If

        Call supCommitTrans()
        CopiaDadosCompetenciaAnterior = True
        Exit Function

TrataErro:

        Call supRollback()

    End Function

    ''' <summary>
    ''' Loads the distinct contracts of the work table, with their FUNCIONARIO inclusion date and
    ''' sorted by CPF, into a clsContainer. FUNCIONARIO is read from whichever company database the
    ''' connection has open.
    ''' </summary>
    Public Function mGeraVinculoLeitura(ByVal parnmTabela As String) As clsContainer

        Dim lwComando As String

        lwComando = "SELECT DISTINCT f.DtInclusao, w.NUMCPF, w.CDEMPRESA, w.TIPOREGISTRO, w.CDMATRICULA, w.SQCONTRATO FROM " & NomeDatabaseGPWork & ".DBO." & parnmTabela & " w "
        lwComando = lwComando & " JOIN FUNCIONARIO F"
        lwComando = lwComando & " ON F.CDMATRICULA = W.CDMATRICULA"
        lwComando = lwComando & " AND F.SQCONTRATO = W.SQCONTRATO"
        lwComando = lwComando & " ORDER BY w.numCPF "

        mGeraVinculoLeitura = New clsContainer
        mGeraVinculoLeitura.LoadFromSQL(lwComando, glbDatabaseEmpresaODBC, 0, False)

    End Function

    ''' <summary>
    ''' Writes VIAP.CSV with one line per contract from mGeraVinculoLeitura, but only when
    ''' BaixaLogica.EnviaDadoParaArquivo accepts it. Every contract is stored. Returns -1 on
    ''' success, 0 with VIAP findings, and -99 after an error.
    ''' </summary>
    Public Function mGeraVinculo(ByVal parnmTabela As String) As Short

        Dim lwArqNum As Short
        Dim lwRs As clsContainer
        Dim lwLinha As String = ""
        Dim lwChaveBaixaLogica As String = ""
        Dim lwGerouRegistro As Boolean = False
        Dim lwGeradorMatricula As New GeradorMatricula

        mGeraVinculo = -1

        On Error GoTo erroGeraVINC
        'Carrega tabela para Container:

        lwRs = mGeraVinculoLeitura(parnmTabela)
        lwRs.MoveFirst()
        If Critica.ExisteCritica(Critica.VIAP) Then
            mGeraVinculo = 0
            GoTo fimGeraVINC
        End If

        lwArqNum = FreeFile6(0)
        FileOpen6(lwArqNum, glfDiretorio & "\VIAP.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        Dim lwNuMatricula As String

        If Not lwRs.EOF Then
            BaixaLogica.SetDadosCompentenciaAnterior(IdDataCompetencia, BaixaLogica.VIAP, cdEmpresa)
            Do While Not lwRs.EOF

                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Caption = "Aguarde... Gerando Arquivo Vinculo - " & Format6(((lwRs.Index + 1) / lwRs.Count), "0.00", 0, 0) * 100 & "%"
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Refresh()
                If glfCancelaGeracao Then
                    Exit Function
                End If
                DoEvents6()

                lwNuMatricula = lwGeradorMatricula.GerarMatricula(lwRs.FieldByName("cdEmpresa").AsString, lwRs.FieldByName("cdMatricula").AsString, lwRs.FieldByName("Sqcontrato").AsString, lwRs.FieldByName("DTINCLUSAO").AsDate)

                ' Line fields: 10, the CPF padded to 11 digits, then the generated matricula
                ' twice.
                lwLinha = "10;"
                lwLinha = lwLinha & Format6(Trim(lwRs.FieldByName("numCPF").AsString), "00000000000", 0, 0) & ";"
                lwLinha = lwLinha & lwNuMatricula & ";"
                lwLinha = lwLinha & lwNuMatricula & ";"

                ' The key is CPF (11) + company (4) + matricula (9) + contract (2). CPF
                ' 12345678901, company 1, matricula 123 and contract 1 give
                ' 12345678901000100000012301.
                lwChaveBaixaLogica = Format6(Trim(lwRs.FieldByName("numCPF").AsString), "00000000000", 0, 0) & Format6(Trim(lwRs.FieldByName("cdEmpresa").AsString), "0000", 0, 0) & Format6(Trim(lwRs.FieldByName("cdMatricula").AsString), "000000000", 0, 0) & Format6(Trim(lwRs.FieldByName("Sqcontrato").AsString), "00", 0, 0)

                'Caso o registro tenha sido alterado (Cálculo Vigente) e exista um registro igual de cálculo não vigente (Baixalógica)
                'passe para o próximo registro:
                If BaixaLogica.EnviaDadoParaArquivo(lwChaveBaixaLogica, BaixaLogica.VIAP, lwLinha, cdEmpresa) Then
                    FilePrintLine6(lwArqNum, lwLinha)
                    lwGerouRegistro = True
                End If
                ' Stored for every contract, written or not, with the full line as its content.
                BaixaLogica.InsertBaixaLogicaDados(IdBaixaLogica, BaixaLogica.VIAP, cdEmpresa, lwChaveBaixaLogica, lwLinha, 0)

                lwRs.MoveNext()
            Loop
        Else
            'Inclusão sem movimento:
            lwLinha = "99"
        End If

        'Não existem dados a serem gerados:
        If Not lwGerouRegistro Then
            lwLinha = "99"
            FilePrintLine6(lwArqNum, lwLinha)
        End If

        FileClose6(lwArqNum)
        mGeraVinculo = -1

        Exit Function

erroGeraVINC:

        FileClose6(lwArqNum)

        Call supRollback()
        Call supSMsgBox(supRetornaErroTraduzido(Err(), False), vbCritical)

        mGeraVinculo = -99

fimGeraVINC:

        FileClose6(lwArqNum)

        lwRs = Nothing

    End Function


    ''' <summary>
    ''' Builds one SELECT per company present in the work table, each reading that company's
    ''' HISTORICOAFASTAMENTO and TCMG mappings. The parts are joined with UNION ALL, and a single
    ''' ORDER BY NUMCPF follows the last part. Only absences that overlap the competence month and
    ''' last more than 15 days are kept. With no company, the SQL stays empty and an unloaded
    ''' container is returned.
    ''' </summary>
    Public Function mGeraAFASTLeitura(ByVal parnmTabela As String) As clsContainer

        Dim lwComando As String
        Dim parDatabaseEmpresaComando As String
        Dim parRs As New clsContainer
        Dim parDataTesteInic As String
        Dim parDataTesteFim As String

        lwComando = "SELECT DISTINCT R.CdEmpresa, R.nmFisicoDB FROM RolEmpresas R, " & NomeDatabaseGPWork & ".DBO." & parnmTabela & " P WHERE P.CDEMPRESA = R.CdEmpresa"
        parDatabaseEmpresaComando = ""

        parDataTesteInic = Format6(glfdtCompetencia, "MM-DD-YYYY", 0, 0)
        parDataTesteFim = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glfdtCompetencia)), "MM-DD-YYYY", 0, 0)

        mGeraAFASTLeitura = New clsContainer
        Call parRs.LoadFromSQL(lwComando, glbDatabaseEmpresaODBC, 0, False)
        Do While Not parRs.EOF

            parDatabaseEmpresaComando = parDatabaseEmpresaComando & "SELECT P.NUMCPF , P.CDEMPRESA , P.nome nmPessoa, P.CDMATRICULA , P.SQCONTRATO, H.cdMotivoAfastamento, H.DtInicioAfastamento,"
            parDatabaseEmpresaComando = parDatabaseEmpresaComando & "       H.dtFimAfastamento , H.cdMotivoAfastamento, COALESCE(T.DATA_PREVISTA_RETORNO, H.dtFimAfastamento) DATA_PREVISTA_RETORNO,"
            parDatabaseEmpresaComando = parDatabaseEmpresaComando & "       MA.dsAfastamento, TA.CD_TIPO_AFASTAMENTO, TA.DS_TIPO_FASTAMENTO, F.DTINCLUSAO "
            parDatabaseEmpresaComando = parDatabaseEmpresaComando & "  FROM " & NomeDatabaseGPWork & ".DBO." & parnmTabela & " P,"
            parDatabaseEmpresaComando = parDatabaseEmpresaComando & "       " & parRs.FieldByName("nmFisicoDB").AsString & ".DBO.HISTORICOAFASTAMENTO H"
            parDatabaseEmpresaComando = parDatabaseEmpresaComando & "       LEFT JOIN " & parRs.FieldByName("nmFisicoDB").AsString & ".DBO.TCMG_HISTORICO_AFASTAMENTO T"
            parDatabaseEmpresaComando = parDatabaseEmpresaComando & "             ON T.CDMATRICULA = H.CdMatricula AND T.SQCONTRATO = H.SqContrato AND T.DTINICIOAFASTAMENTO = H.DtInicioAfastamento"
            parDatabaseEmpresaComando = parDatabaseEmpresaComando & "       LEFT JOIN " & parRs.FieldByName("nmFisicoDB").AsString & ".DBO.TCMG_AFASTAMENTO_VERBA TAV ON TAV.FK_MOTIVOAFASTAMENTO = H.CdMotivoAfastamento"
            parDatabaseEmpresaComando = parDatabaseEmpresaComando & "       LEFT JOIN " & parRs.FieldByName("nmFisicoDB").AsString & ".DBO.TCMG_TIPO_AFASTAMENTO TA ON TA.PKID = TAV.FK_TIPO_AFASTAMENTO"
            parDatabaseEmpresaComando = parDatabaseEmpresaComando & "       LEFT JOIN " & parRs.FieldByName("nmFisicoDB").AsString & ".DBO.MotivoAfastamento MA ON MA.cdAfastamento = H.CdMotivoAfastamento"
            parDatabaseEmpresaComando = parDatabaseEmpresaComando & "      INNER JOIN funcionario f ON f.cdMatricula = h.cdMatricula and f.sqContrato = h.sqContrato"
            parDatabaseEmpresaComando = parDatabaseEmpresaComando & " WHERE P.cdMatricula = H.cdMatricula"
            parDatabaseEmpresaComando = parDatabaseEmpresaComando & "   AND P.SQCONTRATO = H.SqContrato"
            parDatabaseEmpresaComando = parDatabaseEmpresaComando & "   AND P.cdEmpresa = " & parRs.FieldByName("cdEmpresa").AsString
            ' Overlap test: the absence starts on or before the month's last day, and ends on or
            ' after its first day or has no end.
            parDatabaseEmpresaComando = parDatabaseEmpresaComando & "   AND H.DtInicioAfastamento <= #" & parDataTesteFim & "# AND (H.DtFimAfastamento >= #" & parDataTesteInic & "# OR H.DtFimAfastamento Is NULL)"
            ' Duration counts both ends. 01/03 to 15/03 gives 14+1 = 15 and is excluded; 01/03 to
            ' 16/03 gives 16 and is kept. An open end counts up to 12/31/2999.
            parDatabaseEmpresaComando = parDatabaseEmpresaComando & "   AND (DATEDIFF(day, H.dtInicioAfastamento, COALESCE(dtFimAfastamento,'12/31/2999'))+1) > 15"

            ' UNION ALL is added only between parts, so the ORDER BY appears once, after the last
            ' part.
            parRs.MoveNext()
            If Not parRs.EOF Then
                parDatabaseEmpresaComando = parDatabaseEmpresaComando & " UNION ALL "
            Else
                parDatabaseEmpresaComando = parDatabaseEmpresaComando & " ORDER BY NUMCPF "
            End If

        Loop

        'Preenche o recordset:
        If parDatabaseEmpresaComando <> "" Then
            Call mGeraAFASTLeitura.LoadFromSQL(parDatabaseEmpresaComando, glbDatabaseEmpresaODBC, 0, False)
        End If

    End Function

    ''' <summary>
    ''' Writes AFAST.CSV with a 10 line for the start of each absence, plus a 20 line when the
    ''' absence ends within the month before its expected return. BaixaLogica is asked about two
    ''' keys, one without and one with the end date, so an absence already sent can still get its 20
    ''' line when it ends. Returns -1 on success, 0 with AFAST findings, and -99 after an error.
    ''' </summary>
    Public Function mGeraAFAST(ByVal parnmTabela As String) As Short


        Dim lwArqNum As Short
        Dim lwRs As clsContainer
        Dim lwLinha As String = ""
        Dim lwLinha2 As String = ""
        Dim lwLinha2Teste As String = ""
        Dim lwCampos As String = ""
        Dim lwGerouRegistro As Boolean = False
        Dim lwChaveBaixaLogica As String = ""
        Dim lwChaveBaixaLogica2 As String = ""
        ' Last day of the competence month, computed once from glfdtCompetencia when the method
        ' starts.
        Dim lwDtMesReferenciaFim As String = DateAdd6("d", -1, DateAdd6("m", 1, glfdtCompetencia))
        Dim lwDtTextoFimAfastamento As String = ""
        Dim lwNuMatricula As String = ""
        Dim lwGeradorMatricula As New GeradorMatricula

        mGeraAFAST = -1

        On Error GoTo erroGeraAFAST
        'Carrega tabela para Container:

        lwRs = mGeraAFASTLeitura(parnmTabela)

        Critica.ValidarCamposAFAST(lwRs)

        If Critica.ExisteCritica(Critica.AFAST) Then
            mGeraAFAST = 0
            GoTo fimGeraAFAST
        End If

        lwArqNum = FreeFile6(0)
        FileOpen6(lwArqNum, glfDiretorio & "\AFAST.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        lwRs.MoveFirst()
        If Not lwRs.EOF Then
            BaixaLogica.SetDadosCompentenciaAnterior(IdDataCompetencia, BaixaLogica.AFAST, cdEmpresa)
            Do While Not lwRs.EOF

                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Caption = "Aguarde... Gerando Arquivo Afastamentos - " & Format6(((lwRs.Index + 1) / lwRs.Count), "0.00", 0, 0) * 100 & "%"
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Refresh()
                If glfCancelaGeracao Then
                    Exit Function
                End If
                DoEvents6()

                ' An end date after the month's last day is treated as no end yet. Then no 20 line
                ' is built, and the full key leaves the end out.
                lwDtTextoFimAfastamento = lwRs.FieldByName("dtFimAfastamento").AsString
                If lwDtTextoFimAfastamento <> "" Then
                    If Format6(lwDtTextoFimAfastamento, "yyyymmdd", 0, 0) > Format6(lwDtMesReferenciaFim, "yyyymmdd", 0, 0) Then
                        lwDtTextoFimAfastamento = ""
                    End If
                End If

                lwNuMatricula = lwGeradorMatricula.GerarMatricula(lwRs.FieldByName("cdEmpresa").AsString, lwRs.FieldByName("cdMatricula").AsString, lwRs.FieldByName("Sqcontrato").AsString, lwRs.FieldByName("DTINCLUSAO").AsDate)

                'Primeira linha é sempre a de início do afastamento:
                lwLinha2Teste = Format6(Trim(lwRs.FieldByName("cdEmpresa").AsString), "0000", 0, 0) & Format6(Trim(lwRs.FieldByName("cdMotivoAfastamento").AsString), "000", 0, 0) & Format6(Trim(lwRs.FieldByName("DtInicioAfastamento").AsString), "ddmmyyyy", 0, 0)

                lwLinha = "10;"
                lwLinha = lwLinha & lwNuMatricula & ";"
                lwLinha = lwLinha & lwLinha2Teste & ";"
                lwLinha = lwLinha & Format6(Trim(lwRs.FieldByName("DtInicioAfastamento").AsString), "ddmmyyyy", 0, 0) & ";"
                lwLinha = lwLinha & Format6(Trim(lwRs.FieldByName("DATA_PREVISTA_RETORNO").AsString), "ddmmyyyy", 0, 0) & ";"
                lwLinha = lwLinha & Format6(Trim(lwRs.FieldByName("CD_TIPO_AFASTAMENTO").AsString), "00", 0, 0) & ";"

                ' The free-text description is written only for absence type 99.
                If lwRs.FieldByName("CD_TIPO_AFASTAMENTO").AsString = "99" Then
                    lwLinha = lwLinha & Trim(lwRs.FieldByName("dsAfastamento").AsString) & ";"
                Else
                    lwLinha = lwLinha & Space(1) & ";"
                End If
                lwLinha2 = ""
                ' The 20 line needs an expected return date and an end date within the month, and
                ' the end must come earlier. For example, end 20/03/2018 with expected return
                ' 31/03/2018 qualifies.
                If lwRs.FieldByName("DATA_PREVISTA_RETORNO").AsString <> "" And lwDtTextoFimAfastamento <> "" Then
                    If Format6(Trim(lwRs.FieldByName("dtFimAfastamento").AsString), "yyyymmdd", 0, 0) < Format6(Trim(lwRs.FieldByName("DATA_PREVISTA_RETORNO").AsString), "yyyymmdd", 0, 0) Then
                        'Segunda linha, caso o retorno venha antes da data prevista
                        lwLinha2 = "20" & ";"
                        lwLinha2 = lwLinha2 & Format6(Trim(lwRs.FieldByName("cdEmpresa").AsString), "0000", 0, 0) & Format6(Trim(lwRs.FieldByName("cdMatricula").AsString), "000000000", 0, 0) & Format6(Trim(lwRs.FieldByName("Sqcontrato").AsString), "00", 0, 0) & ";"
                        lwLinha2 = lwLinha2 & lwLinha2Teste & ";"
                        lwLinha2 = lwLinha2 & Format6(Trim(lwDtTextoFimAfastamento), "ddmmyyyy", 0, 0) & ";"
                    End If
                End If

                lwCampos = lwLinha

                ' lwChaveBaixaLogica includes the end date, which is empty while the absence is
                ' open. lwChaveBaixaLogica2 leaves it out, so it identifies the absence whatever
                ' its end.
                lwChaveBaixaLogica = Format6(Trim(lwRs.FieldByName("cdEmpresa").AsString), "0000", 0, 0) & Format6(Trim(lwRs.FieldByName("cdMatricula").AsString), "000000000", 0, 0) & Format6(Trim(lwRs.FieldByName("Sqcontrato").AsString), "00", 0, 0) & Format6(Trim(lwRs.FieldByName("DtInicioAfastamento").AsString), "ddmmyyyy", 0, 0) & Format6(Trim(lwDtTextoFimAfastamento), "ddmmyyyy", 0, 0) & lwLinha2Teste
                lwChaveBaixaLogica2 = Format6(Trim(lwRs.FieldByName("cdEmpresa").AsString), "0000", 0, 0) & Format6(Trim(lwRs.FieldByName("cdMatricula").AsString), "000000000", 0, 0) & Format6(Trim(lwRs.FieldByName("Sqcontrato").AsString), "00", 0, 0) & Format6(Trim(lwRs.FieldByName("DtInicioAfastamento").AsString), "ddmmyyyy", 0, 0) & lwLinha2Teste

                'Caso o registro tenha sido alterado (Cálculo Vigente) e exista um registro igual de cálculo não vigente (Baixalógica)
                'passe para o próximo registro:

                If BaixaLogica.EnviaDadoParaArquivo(lwChaveBaixaLogica2, BaixaLogica.AFAST, lwCampos, cdEmpresa) Then
                    If BaixaLogica.EnviaDadoParaArquivo(lwChaveBaixaLogica, BaixaLogica.AFAST, lwCampos, cdEmpresa) Then
                        FilePrintLine6(lwArqNum, lwLinha)
                        If lwLinha2 <> "" Then 'Segunda linha, caso o retorno venha antes da data prevista - especificação
                            FilePrintLine6(lwArqNum, lwLinha2)
                        End If
                        lwGerouRegistro = True
                    Else
                        If lwLinha2 <> "" Then 'Segunda linha, caso o retorno venha antes da data prevista - especificação
                            FilePrintLine6(lwArqNum, lwLinha2)
                            lwGerouRegistro = True
                        End If
                    End If
                Else
                    If lwLinha2 <> "" Then  'Segunda linha, caso o retorno venha antes da data prevista - especificação
                        FilePrintLine6(lwArqNum, lwLinha2)
                        lwGerouRegistro = True
                    End If
                End If
                ' Stored under the full key with the 10-line fields, whether or not anything was
                ' written.
                BaixaLogica.InsertBaixaLogicaDados(IdBaixaLogica, BaixaLogica.AFAST, cdEmpresa, lwChaveBaixaLogica, lwCampos, 0)

                lwRs.MoveNext()
            Loop
        Else
            'Inclusão sem movimento:
            lwLinha = "99"
        End If
        'Não existem dados a serem gerados:
        If Not lwGerouRegistro Then
            lwLinha = "99"
            FilePrintLine6(lwArqNum, lwLinha)
        End If

        FileClose6(lwArqNum)
        mGeraAFAST = -1

        Exit Function

erroGeraAFAST:

        FileClose6(lwArqNum)

        Call supRollback()
        Call supSMsgBox(supRetornaErroTraduzido(Err(), False), vbCritical)

        mGeraAFAST = -99

fimGeraAFAST:

        FileClose6(lwArqNum)

        lwRs = Nothing

    End Function

    ''' <summary>
    ''' Runs the whole generation from the form. It collects the main and grouped companies,
    ''' validates parameters, checks the target folder and that the month is closed. Then, for each
    ''' month from the form's start to end competence, it rebuilds the PessoaWRK work table across
    ''' all companies and calls the eight generators in order before zipping. Cancellation, a -99
    ''' result or findings stop the run. Exits through fimGera drop the work tables and delete the
    ''' CSV files.
    ''' </summary>
    Public Sub Gera(ByRef parFrm As Object, _
                    ByVal dadosSelecaoFuncionario As Seleciona) Implements ISicomGera.Gera
        Dim lwRs As DAORecordset
        Dim lwCompetencia As String = ""
        Dim lwArray() As Short
        Dim lwI As Short
        Dim lwTabWorkGera As String = ""
        Dim lwTabWorkGera_01 As String = ""
        Dim lwTabWorkGera_02 As String = ""
        Dim lwIdBaixaLogica As Integer
        Dim lwIdCompetencia As Integer
        Dim lwIdOrgao As Integer
        Dim lwCdOrgao As Integer
        Dim lwIdResponsavel As Integer
        Dim lwNomeArquivoDestino As String = ""
        Dim lwZip As SULibrary.clsZIP
        Dim lwArquivosDBGerInt As Short
        Dim lwDtAte_Z As String = ""
        Dim lwEhCargaInicial As Boolean
        Dim lwBaixaLogica As clsBaixaLogicaMG
        Dim lwCritica As clsRelatorioCriticas
        Dim lwMsgZIP As String = ""

        Dim lwDirArquivos As String = ""

        On Error GoTo TrataErro

        parFrm.cmdCancelaProcesso.Visible = True

        ' A fresh clsBaixaLogicaMG and findings report are created per run. The BaixaLogica
        ' property is pointed at this instance before each generator that uses it.
        lwBaixaLogica = New clsBaixaLogicaMG
        lwCritica = New clsRelatorioCriticas

        glbRelatorioCancelado = False
        lwBaixaLogica.Inicializa()

        Inicializa()

        parFrm.pnlAviso.Visible = True
        parFrm.cmdCancelaProcesso.Visible = True

        parFrm.pnlAviso.Caption = "Aguarde... Inicializando a Geração"
        parFrm.pnlAviso.Refresh()
        DoEvents6()

        'Seleção de Empresas para geração de arquivos:

        ReDim lwArray(1)
        ' Index 0 stays unused, index 1 holds the main company, and grouped companies follow. Main
        ' company 1 with grouped 5 and 7 gives 1, 5, 7 at indices 1 to 3.
        lwArray(1) = glbCdEmpresa

        glbSQL = "SELECT * FROM TCMG_EMPRESAS_AGRUPADAS"
        ' Grouped companies are then read from glbSnapShot, which this call fills. If the query
        ' fails, Gera returns at once.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            Return
        End If
        Do Until glbSnapShot.EOF
            ReDim Preserve lwArray(UBound6(lwArray, 1) + 1)
            lwArray(UBound6(lwArray, 1)) = glbSnapShot!CD_EMPRESA.Value
            glbSnapShot.MoveNext()
        Loop

        lwCompetencia = Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "DD/MM/YYYY", 0, 0)

        IdDataCompetencia = Sicom.BuscaIDCompetencia(lwCompetencia)

        'Verifica as parametrizações:
        Dim lwValidaParametrizacoes As Boolean = True
        lwIdCompetencia = Sicom.BuscaIDCompetencia(lwCompetencia)
        ' Every company is validated before anything is generated. Companies after the first are
        ' opened first, and the main company is passed as 0. Any failure cancels the run and
        ' prints the findings report.
        For lwI = 1 To UBound6(lwArray, 1)
            If glfCancelaGeracao Then
                Exit For
            End If
            If lwI > 1 Then
                Call AbreDatabaseEmpresa(lwArray(lwI))
            End If
            parFrm.pnlAviso.Caption = "Aguarde... Verificando Parametrizações Obrigatórias na Empresa " & lwArray(lwI)
            If Not Critica.ValidarParametrizacaoObrigatorias(If(lwI <= 1, 0, lwArray(lwI)), Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0), Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0), "", "", "", "", "", "") Then
                lwValidaParametrizacoes = False
            End If
        Next

        If Not lwValidaParametrizacoes Then
            Call supSMsgBox("Parametrizações não foram informadas." & vbCr & "Processo cancelado.", vbExclamation)
            lwCritica.Imprime(Critica, Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0))
            Call AbreDatabaseEmpresa(glbCdEmpresa)
            Exit Sub
        End If

        Call AbreDatabaseEmpresa(glbCdEmpresa)
        ' A valid destination is required. Otherwise focus returns to the drive field and the run
        ' ends.
        If Sicom.funValidaCaminhoDestino(parFrm.DirArquivo.Path) Then
            lwDirArquivos = parFrm.DirArquivo.Path
        Else
            Call supVoltaCampo(parFrm.DriveArquivo)
            Exit Sub
        End If

        lwEhCargaInicial = False

        ' Initial-load mode applies when both selection dates fall within 201301 to 201602
        ' inclusive, compared as YYYYMM strings, for example 201405 to 201509.
        If (Format6(dadosSelecaoFuncionario.dtDe, "YYYYMM", 0, 0) >= "201301" And Format6(dadosSelecaoFuncionario.dtDe, "YYYYMM", 0, 0) <= "201602") And (Format6(dadosSelecaoFuncionario.dtAte, "YYYYMM", 0, 0) >= "201301" And Format6(dadosSelecaoFuncionario.dtAte, "YYYYMM", 0, 0) <= "201602") Then
            lwEhCargaInicial = True
        End If

        parFrm.pnlAviso.Caption = ""
        glfCancelaGeracao = False
        If glfCancelaGeracao Then
            GoTo fimGera
        End If

        ' lwDtAte_Z is set to the month's last day only when the end date is not already that day;
        ' otherwise it stays empty.
        If Format6(dadosSelecaoFuncionario.dtAte, "DD", 0, 0) <> UltimoDiaMes(Month(CDate(dadosSelecaoFuncionario.dtAte)), Year(CDate(dadosSelecaoFuncionario.dtAte))) Then
            lwDtAte_Z = DateAdd6("D", -1, DateAdd6("M", 1, Format6("01/" & Format6(dadosSelecaoFuncionario.dtAte, "MM/YYYY", 0, 0), "DD/MM/YYYY", 0, 0)))
        End If

        lwCompetencia = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
        lwDtAte_Z = Format6(lwDtAte_Z, "dd/mm/yyyy", 0, 0)

        Dim lwDtRefAnterior As String
        lwDtRefAnterior = glbDtRef
        glbDtRef = lwCompetencia
        ' Walks glbDtRef month by month up to the end competence, but requires a closed
        ' calculation only for the month equal to the original glbDtRef. glbDtRef is restored
        ' afterwards because the employee selection below compares against it.
        Do While Format6(glbDtRef, "yyyymm", 0, 0) <= Format6(parFrm.mskdtCompetenciaAte.FormattedText, "yyyymm", 0, 0)
            If Format6(lwDtRefAnterior, "YYYYMMDD", 0, 0) = Format6(glbDtRef, "YYYYMMDD", 0, 0) Then
                If Not VerificaCalculoFechado(0, 9) Then
                    Call supSMsgBox("Somente é permitido gerar arquivos de competências fechadas.", vbExclamation)
                    Exit Sub
                End If
            End If
            glbDtRef = DateAdd6("m", 1, glbDtRef)
        Loop
        glbDtRef = lwDtRefAnterior

        parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivos Sicom"

        parFrm.Refresh()

        '**************
        '** GERA ARQUIVOS
        '**************

        lwTabWorkGera_01 = "SICOMWORK" & Format6(Timer6(), "000000", 0, 0)
        lwTabWorkGera_02 = "PessoaWRK" & Format6(Timer6(), "000000", 0, 0)

        lwCompetencia = Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "DD/MM/YYYY", 0, 0)


        'Loop da Competência:
        Do While Format6(lwCompetencia, "yyyymm", 0, 0) <= Format6(parFrm.mskdtCompetenciaAte.FormattedText, "yyyymm", 0, 0)
            SetCompetenciaGeracaoAtual(lwCompetencia)
            If glfCancelaGeracao Then
                GoTo fimGera
            End If

            ' Both work tables are dropped at the start of each month, because the first company's
            ' SELECT INTO needs the target absent. Drop results are ignored.
            glbSQL = "Drop Table " & lwTabWorkGera_01
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, dbExecuteSQL, glbPlataforma) Then

            End If

            glbSQL = "Drop Table " & lwTabWorkGera_02
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, dbExecuteSQL, glbPlataforma) Then

            End If

            DoEvents6()
            'Loop Geral de Empresas
            For lwI = 1 To UBound6(lwArray, 1)
                If glfCancelaGeracao Then
                    Exit For
                End If
                If lwI > 1 Then
                    If Not AbreDatabaseEmpresa(lwArray(lwI)) Then
                        Continue For
                    End If
                End If
                ' From the second month on, the selection start moves to this month and parameters
                ' are validated again. In initial-load mode, the previous competence's data is
                ' copied for months strictly between 201301 and 201602.
                If Format6(lwCompetencia, "YYYYMM", 0, 0) > Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "YYYYMM", 0, 0) Then
                    dadosSelecaoFuncionario.dtDe = Format6(lwCompetencia, "dd/mm/yyyy", 0, 0)
                    lwDtAte_Z = DateAdd6("D", -1, DateAdd6("M", 1, Format6(lwCompetencia, "dd/mm/yyyy", 0, 0)))
                    If lwEhCargaInicial And Format6(lwCompetencia, "YYYYMM", 0, 0) > "201301" And Format6(lwCompetencia, "YYYYMM", 0, 0) < "201602" Then
                        COMPETENCIA = Format6(lwCompetencia, "dd/mm/yyyy", 0, 0)
                        CopiaDadosCompetenciaAnterior()
                    End If

                    If Not Critica.ValidarParametrizacaoObrigatorias(If(lwI <= 1, 0, lwArray(lwI)), Format6(lwCompetencia, "dd/mm/yyyy", 0, 0), Format6(DateAdd6("D", -1, DateAdd6("M", 1, lwCompetencia)), "dd/mm/yyyy", 0, 0), "", "", "", "", "", "") Then
                        Call supSMsgBox("Parametrizações não foram informadas." & vbCr & "Processo cancelado.", vbExclamation)
                        Call AbreDatabaseEmpresa(glbCdEmpresa)
                        lwCritica.Imprime(Critica, Format6(lwCompetencia, "dd/mm/yyyy", 0, 0))
                        GoTo fimGera
                    End If
                End If

                Call Sicom.BuscaIDCompetencia(lwCompetencia)

                parFrm.pnlAviso.Caption = "Aguarde... Selecionando Funcionários " & "(Empresa " & lwArray(lwI) & ")"
                parFrm.Refresh()

                lwTabWorkGera = "Funcionario"

                ' A separate employee work table is created when the selection end is outside the
                ' reference month, or when the transfer or function filters are set. Otherwise
                ' Funcionario is queried directly.
                If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then

                    lwTabWorkGera = "Work" & Format6(Timer6(), "000000", 0, 0)
                    Call subTabWorkFuncionarioCriacao(lwTabWorkGera, dadosSelecaoFuncionario, False, False, False)

                End If

                glbSQL = ""

                'Caso não seja a Empresa Principal:
                If lwI > 1 Then
                    ' Grouped companies append rows through an explicit column list that matches
                    ' the SELECT's column order. The first company creates the table with SELECT
                    ' INTO, so index 1 must run first in every month.
                    glbSQL = glbSQL & "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & lwTabWorkGera_02 & " ( [CDEMPRESA], [TIPOREGISTRO] , [CDMATRICULA], [SQCONTRATO], [DATEXCLUSÃO], [DATEFETEXERCICIO], [CDDESLIGAMENTO], [DATCONCESSAOAPOSENTADORIAPENSAO], [CDCI],  [INCONTRIBUIINSS], [DTFIMCONTRATO], [DTCALCRESCISAO], [INDSITUACAOSERVIDORPENSIONISTA], [CDFUNCAOCARGO], [INDADMISSAO], [NRPROCESSOJUDICIALADMISSAO], [INDSEXO], [DSCCARGO],  [DSCLOTACAO], [DATANASCIMENTO], [NUMCPF], [NRODOCUMENTO], [TIPODOCUMENTO] ,[NOME], [CDPESSOA] ) "
                End If

                glbSQL = glbSQL & " Select  distinct * "

                If lwI = 1 Then    'Caso a Empresa Selecionada.
                    glbSQL = glbSQL & " INTO " & NomeDatabaseGPWork & ".DBO." & lwTabWorkGera_02
                End If

                glbSQL = glbSQL & " from ( "

                glbSQL = glbSQL & " SELECT " & lwArray(lwI) & " as cdEmpresa,  10 as tipoRegistro, "

                glbSQL = glbSQL & " Funcionario.cdMatricula , Funcionario.sqcontrato,"
                'Alterada a regra deste item de data rescisão para exclusão (serviço 18262)
                glbSQL = glbSQL & " Funcionario.dtRescisao as datExclusão, "
                glbSQL = glbSQL & " Funcionario.dtAdmissao as datEfetExercicio,"
                glbSQL = glbSQL & " Funcionario.CdDesligamento,"
                ' Same situation rule as the FLPGO header, but the limit is the selection end
                ' date: 'P' for inSituacaoFuncional 3, 'I' when retired by that date, otherwise
                ' 'A'.
                glbSQL = glbSQL & " CASE WHEN Funcionario.inSituacaoFuncional = 3  THEN Funcionario.dtAdmissao "
                glbSQL = glbSQL & " ELSE CASE WHEN Funcionario.InAposentado = 'S' "
                glbSQL = glbSQL & "      AND Funcionario.DtAposentadoria <= #" & Format6(CDate6(dadosSelecaoFuncionario.dtAte), "mm/dd/yyyy", 0, 0) & "#"
                'fim comentário segunda correção - Regras temporárias - no lugar de lwDtAte_Z foi incluída a variável dadosSelecaoFuncionario.dtAte
                glbSQL = glbSQL & "      THEN Funcionario.DtAposentadoria "
                glbSQL = glbSQL & "      ELSE NULL END"
                glbSQL = glbSQL & " END    AS datConcessaoAposentadoriaPensao,"
                glbSQL = glbSQL & " Funcionario.cdCI,"
                glbSQL = glbSQL & " Funcionario.inContribuiINSS,"
                glbSQL = glbSQL & " Funcionario.dtFimContrato,"
                glbSQL = glbSQL & " Funcionario.dtCalcRescisao,"
                glbSQL = glbSQL & " CASE WHEN Funcionario.inSituacaoFuncional = 3  THEN 'P' "
                glbSQL = glbSQL & " ELSE CASE WHEN Funcionario.InAposentado = 'S' "
                glbSQL = glbSQL & " AND Funcionario.DtAposentadoria <= #" & Format6(CDate6(dadosSelecaoFuncionario.dtAte), "mm/dd/yyyy", 0, 0) & "#"
                'fim comentário segunda correção
                glbSQL = glbSQL & " THEN 'I' "
                glbSQL = glbSQL & " ELSE 'A' END  END AS indSituacaoServidorPensionista, "
                glbSQL = glbSQL & " Funcionario.cdFuncaoCargo,"
                glbSQL = glbSQL & " Funcionario.indAdmissao,"
                glbSQL = glbSQL & " Funcionario.nrProcessoJudicialAdmissao,"
                glbSQL = glbSQL & " P.TpSexo as indSexo,"
                glbSQL = glbSQL & " C.dsCargo AS dscCargo,"
                glbSQL = glbSQL & " L.nmLotacao as dscLotacao,"
                glbSQL = glbSQL & " P.dtNascimento as dataNascimento,"
                glbSQL = glbSQL & " P.NrCpf as numCPF,"
                Dim parcdPais As Short = 0
                ' Foreign-document rule. With licence module 7 and country 105 present, it covers
                ' people born in a country other than 105 and greater than 0; otherwise it covers
                ' country codes above 1. Such people with a foreign identity get tipoDocumento 3
                ' and that number; everyone else gets the CPF and type 1.
                If supLeLicencaModulos(7, False) Then
                    Dim parPais As DAORecordset
                    Call supConsultaSQL("select cdPais from Pais where cdPais = 105 ", 0, glbDatabaseEmpresaODBC, parPais)
                    If Not parPais.EOF Then
                        parcdPais = 105
                    Else
                        parcdPais = 1
                    End If
                    parPais.Close()
                Else
                    parcdPais = 1
                End If

                glbSQL = glbSQL & " CASE WHEN P.nrIdentidadeEstrangeiro  <> '' AND "
                glbSQL = glbSQL & " P.cdPaisNascimento "
                If parcdPais = 105 Then
                    glbSQL = glbSQL & " <> " & parcdPais & " AND P.CDPAISNASCIMENTO > 0 "
                Else
                    glbSQL = glbSQL & " >  " & parcdPais
                End If
                glbSQL = glbSQL & " THEN P.nrIdentidadeEstrangeiro ELSE P.NrCpf + '' END as nroDocumento,"
                glbSQL = glbSQL & " CASE WHEN P.nrIdentidadeEstrangeiro <> ''  AND "
                glbSQL = glbSQL & " P.cdPaisNascimento "
                If parcdPais = 105 Then
                    glbSQL = glbSQL & " <> " & parcdPais & " AND P.CDPAISNASCIMENTO > 0 "
                Else
                    glbSQL = glbSQL & " >  " & parcdPais
                End If
                glbSQL = glbSQL & " THEN 3 ELSE 1 END AS tipoDocumento,"
                glbSQL = glbSQL & " P.nmPessoa as nome "
                glbSQL = glbSQL & " , Funcionario.cdPessoa"
                glbSQL = glbSQL & " FROM Funcionario "
                glbSQL = glbSQL & " LEFT JOIN Cargo C ON (C.CDCARGO = Funcionario.cdCargo)"
                glbSQL = glbSQL & " LEFT JOIN Pessoa P ON (P.cdPessoa = Funcionario.cdpessoa )"
                glbSQL = glbSQL & " LEFT JOIN Lotacao L ON (Funcionario.CdLocal = L.cdLocal)"
                ' Filters: the selected organograma, a nonzero CPF, the selection module's
                ' conditions, and admission by the month's last day. The contract must also be
                ' either not dismissed before the selection start or have a financial header at
                ' the selection start.
                glbSQL = glbSQL & " Where L.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                glbSQL = glbSQL & " AND P.nrCPF <> 0"
                glbSQL = glbSQL & modSELECAO.funSQLSelecao(lwTabWorkGera, dadosSelecaoFuncionario)
                glbSQL = glbSQL & " AND (Funcionario.dtAdmissao <= #" & Format6(DateAdd6("D", -1, DateAdd6("M", 1, lwCompetencia)), "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & " AND ("
                glbSQL = glbSQL & "         (COALESCE(Funcionario.dtRescisao, '12/31/2999') >= #" & Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "      OR ((SELECT COUNT(*) FROM FichaFinanceiraHeader FH"
                glbSQL = glbSQL & "            Where FH.cdMatricula = Funcionario.cdMatricula"
                glbSQL = glbSQL & "            AND FH.sqContrato = Funcionario.sqcontrato"
                glbSQL = glbSQL & "          AND FH.dtCompetencia = #" & Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy", 0, 0) & "#) > 0)"
                glbSQL = glbSQL & "     )"
                glbSQL = glbSQL & " ) as teste"

                ' When a separate employee table exists, references to Funcionario in the SQL are
                ' rewritten to point at it.
                If lwTabWorkGera <> "Funcionario" Then

                    'Criação de Códigos SQL de Substituição de Funcionario por WORK
                    glbSQL = subTabWorkFuncionarioSubstituicao(lwTabWorkGera, glbSQL)

                End If

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecuteSQL, glbPlataforma, lwRs) Then
                    Call AbreDatabaseEmpresa(glbCdEmpresa)
                    Return
                End If

                '2. Comando para retirada de carateres especiais
                glbSQL = " UPDATE " & NomeDatabaseGPWork & ".DBO." & lwTabWorkGera_02
                glbSQL = glbSQL & " SET Nome =  REPLACE(Nome, '''', '' ) "

                If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecuteSQL, glbPlataforma, lwRs) Then
                    Call AbreDatabaseEmpresa(glbCdEmpresa)
                    Return
                End If

            Next

            ' Returns to the main company for the responsible, organ and BaixaLogica lookups.
            Call AbreDatabaseEmpresa(glbCdEmpresa)

            lwIdResponsavel = Sicom.BuscarIdResponsavel(lwCompetencia)

            lwIdOrgao = Sicom.BuscarIdOrgao()
            lwCdOrgao = 0

            lwCdOrgao = Sicom.BuscarCDOrgao()

            If glfCancelaGeracao Then
                GoTo fimGera
            End If

            DoEvents6()

            If glfCancelaGeracao Then
                Cancelar = glfCancelaGeracao
                GoTo fimGeraCmd
            End If

            Diretorio = lwDirArquivos
            cdEmpresa = glbCdEmpresa
            IdDataCompetencia = Sicom.BuscaIDCompetencia(lwCompetencia)
            IdResponsavel = lwIdResponsavel

            EhCargaInicial = Sicom.EhCargaIncial(lwIdCompetencia)
            If Not EhCargaInicial Then
                ' PodeGerarArquivo is checked only outside initial load. A refusal shows its
                ' message and ends the run.
                If Not lwBaixaLogica.PodeGerarArquivo(lwIdCompetencia, lwMsgZIP) Then
                    Call supSMsgBox(lwMsgZIP, vbInformation)
                    GoTo fimGera
                End If
            End If

            ' One BaixaLogica header per competence. An existing header is reused with its stored
            ' data deleted, so this run replaces it. Otherwise a new one is created, carrying the
            ' company code only for a grouping company.
            If Not lwBaixaLogica.ExisteCompetenciaAtual(lwIdCompetencia, lwIdBaixaLogica) Then
                If Not Sicom.EhEmpresaAgrupadora(glbCdEmpresa) Then
                    lwIdBaixaLogica = lwBaixaLogica.InsertBaixaLogica(lwIdResponsavel, 0, lwIdOrgao, IdDataCompetencia, 0)
                Else
                    lwIdBaixaLogica = lwBaixaLogica.InsertBaixaLogica(lwIdResponsavel, 0, lwIdOrgao, IdDataCompetencia, glbCdEmpresa)
                End If
            Else
                Call lwBaixaLogica.DeletaBaixaLogicaDados(lwIdBaixaLogica)
            End If
            IdBaixaLogica = lwIdBaixaLogica

            If glfCancelaGeracao Then
                Cancelar = glfCancelaGeracao
                GoTo fimGeraCmd
            End If

            Dim lwRetornoZ As Short

            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo IDE"
            parFrm.Refresh()
            BaixaLogica = lwBaixaLogica

            ' mGeraIDE must come before the zip step because it sets the municipality code used in
            ' the zip name.
            lwRetornoZ = mGeraIDE(Year(lwCompetencia), Month(lwCompetencia))

            DoEvents6()
            ' Each step stops the run on cancel or -99. A 0 result from findings continues, so
            ' every section is validated before the findings check below.
            If glfCancelaGeracao Or lwRetornoZ = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo fimGeraCmd
            End If

            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Pessoa"
            parFrm.Refresh()
            BaixaLogica = lwBaixaLogica

            lwRetornoZ = mGeraPessoa(lwTabWorkGera_02)

            DoEvents6()
            If glfCancelaGeracao Or lwRetornoZ = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo fimGeraCmd
            End If

            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Vínculos"
            parFrm.Refresh()
            BaixaLogica = lwBaixaLogica
            lwRetornoZ = mGeraVinculo(lwTabWorkGera_02)

            DoEvents6()
            If glfCancelaGeracao Or lwRetornoZ = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo fimGeraCmd
            End If

            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Afastamentos"
            parFrm.Refresh()
            BaixaLogica = lwBaixaLogica
            lwRetornoZ = mGeraAFAST(lwTabWorkGera_02)

            DoEvents6()
            If glfCancelaGeracao Or lwRetornoZ = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo fimGeraCmd
            End If

            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Terem"
            parFrm.Refresh()

            lwRetornoZ = mGeraTEREM(Year(lwCompetencia), Month(lwCompetencia))

            DoEvents6()
            If glfCancelaGeracao Or lwRetornoZ = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo fimGeraCmd
            End If

            ' The competence field must be set before mGeraFLPGO, whose staging helpers read it.
            COMPETENCIA = lwCompetencia

            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Folha"
            parFrm.Refresh()

            lwRetornoZ = mGeraFLPGO(lwTabWorkGera_02)

            DoEvents6()
            If glfCancelaGeracao Or lwRetornoZ = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo fimGeraCmd
            End If

            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Respinf"
            parFrm.Refresh()

            Diretorio = lwDirArquivos
            lwRetornoZ = mGeraRespinf(Year(lwCompetencia), Month(lwCompetencia), lwTabWorkGera_02, dadosSelecaoFuncionario)

            DoEvents6()
            If glfCancelaGeracao Or lwRetornoZ = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo fimGeraCmd
            End If

            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Consid"
            parFrm.Refresh()

            lwRetornoZ = mGeraCONSID()
            If glfCancelaGeracao Or lwRetornoZ = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo fimGeraCmd
            End If

            ' Findings from any section show the report and end the month without a zip. The CSV
            ' files are then deleted in fimGera.
            If Me.Critica.PossuiCriticas() Then
                Call supSMsgBox("Ocorreram críticas. Verifique.", vbExclamation)
                lwCritica = New clsRelatorioCriticas
                lwCritica.Imprime(Me.Critica, Format6(lwCompetencia, "dd/mm/yyyy", 0, 0))
                GoTo fimGera
            End If
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo " & lwNomeArquivoDestino
                parFrm.Refresh()

                lwZip = New SULibrary.clsZIP
                ' Zip name is FLPG_ + municipality (5) + organ (2) + month + year. Municipality
                ' 123, organ 2 and March 2018 give FLPG_00123_02_03_2018.zip.
                lwNomeArquivoDestino = "FLPG_" & Format6(MunicipioTCE, "00000", 0, 0) & "_" & Format6(lwCdOrgao, "00", 0, 0) & "_" & Format6(lwCompetencia, "MM", 0, 0) & "_" & Format6(lwCompetencia, "YYYY", 0, 0) & ".zip"
                lwZip.Abre(lwDirArquivos & "\" & lwNomeArquivoDestino)
                lwZip.Adiciona(lwDirArquivos & "\IDE.CSV", "", -1)
                lwZip.Adiciona(lwDirArquivos & "\PESSOA.CSV", "", -1)
                lwZip.Adiciona(lwDirArquivos & "\TEREM.CSV", "", -1)
                lwZip.Adiciona(lwDirArquivos & "\FLPGO.CSV", "", -1)
                lwZip.Adiciona(lwDirArquivos & "\RESPINF.CSV", "", -1)
                lwZip.Adiciona(lwDirArquivos & "\CONSID.CSV", "", -1)
                lwZip.Adiciona(lwDirArquivos & "\VIAP.CSV", "", -1)
                lwZip.Adiciona(lwDirArquivos & "\AFAST.CSV", "", -1)
                lwZip.Fecha()
                lwZip = Nothing
            End If

            ' Moves to the next month. Competences always start on day 1, so the day stays 1.
            lwCompetencia = DateAdd6("m", 1, lwCompetencia)
        Loop

        ' Restores the selection start, which was changed inside the loop.
        dadosSelecaoFuncionario.dtDe = Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "dd/mm/yyyy", 0, 0)
        glbSQL = "Drop Table " & lwTabWorkGera_01
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, dbExecuteSQL, glbPlataforma) Then

        End If

        glbSQL = "Drop Table " & lwTabWorkGera_02
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, dbExecuteSQL, glbPlataforma) Then

        End If

        glbSQL = "Drop Table " & lwTabWorkGera
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, dbExecuteSQL, glbPlataforma) Then

        End If

        If glfCancelaGeracao Then
            GoTo fimGera
        End If

        parFrm.pnlAviso.Visible = False
        parFrm.cmdCancelaProcesso.Visible = False

        If lwArquivosDBGerInt Then
            lwRs.Close()
        End If


        ' With option T, the CSV files are removed after zipping, so only the zip files remain.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then

            Kill(lwDirArquivos & "\IDE.CSV")
            Kill(lwDirArquivos & "\PESSOA.CSV")
            Kill(lwDirArquivos & "\TEREM.CSV")
            Kill(lwDirArquivos & "\FLPGO.CSV")
            Kill(lwDirArquivos & "\RESPINF.CSV")
            Kill(lwDirArquivos & "\CONSID.CSV")
            Kill(lwDirArquivos & "\VIAP.CSV")
            Kill(lwDirArquivos & "\AFAST.CSV")


            Call supSMsgBox("Geração concluída. Arquivo gerado: " & lwNomeArquivoDestino & ".", vbInformation)


        Else
            Call supSMsgBox("Geração concluída.", vbInformation)


        End If
        Call Finaliza()

        Exit Sub

' Cancellation shows its message and then falls into the common cleanup below.
fimGeraCmd:

        Call supSMsgBox("Geração cancelada.", vbInformation)

fimGera:

        dadosSelecaoFuncionario.dtDe = Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "dd/mm/yyyy", 0, 0)
        glbSQL = "Drop Table " & lwTabWorkGera_01
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, dbExecuteSQL, glbPlataforma) Then

        End If

        glbSQL = "Drop Table " & lwTabWorkGera_02
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, dbExecuteSQL, glbPlataforma) Then

        End If

        glbSQL = "Drop Table " & lwTabWorkGera
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, dbExecuteSQL, glbPlataforma) Then

        End If

        ' Errors are ignored from here on, so a missing CSV does not stop the remaining deletions.
        On Error Resume Next

        Kill(lwDirArquivos & "\IDE.CSV")
        Kill(lwDirArquivos & "\PESSOA.CSV")
        Kill(lwDirArquivos & "\TEREM.CSV")
        Kill(lwDirArquivos & "\FLPGO.CSV")
        Kill(lwDirArquivos & "\RESPINF.CSV")
        Kill(lwDirArquivos & "\CONSID.CSV")
        Kill(lwDirArquivos & "\VIAP.CSV")
        Kill(lwDirArquivos & "\AFAST.CSV")

        Exit Sub

' Error handler: restores the mouse pointer, shows the translated error, then runs the common
' cleanup.
TrataErro:

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Call supSMsgBox(supRetornaErroTraduzido(Err(), False), vbCritical)
        GoTo fimGera

    End Sub

End Class
