' Builds the monthly files IDE, PESSOA, VIAP, AFAST, TEREM, FLPGO, RESPINF and CONSID as
' semicolon-separated CSVs for a range of competência months. With selection option "T", it also
' zips each month's files into one archive. Gera drives the run: for each month it fills a person
' work table from the current company and every grouped company, refreshes the shared properties
' (Diretorio, CdEmpresa, IdDataCompetencia, IdBaixaLogica, BaixaLogica, COMPETENCIA) and calls the
' mGera* generators in a fixed order. Generators report problems through the shared Critica object
' and return -99 on error; Gera stops only on -99 or cancellation and checks criticas after every
' file of the month. FLPGO first builds header and detail work tables company by company through
' the mGeraFLPGO_* helpers, and PESSOA, VIAP and AFAST ask the baixa lógica object which lines to
' send.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Support
Imports SULibrary

Friend Class clsSicom2019
    Implements ISicomGera

    ''' <summary>
    ''' Output folder used by every generator when it opens its CSV; the Diretorio setter guarantees
    ''' it ends with a backslash.
    ''' </summary>
    Private glfDiretorio As String = ""
    ''' <summary>
    ''' Municipality code stored by mGeraIDE from TCMG_ORGAO; Gera reads it back through
    ''' MunicipioTCE to build the zip name, so IDE must be generated before the zip.
    ''' </summary>
    Private glfcdMunicipio As Integer
    ''' <summary>
    ''' Competência as a date string holding the month's first day; the FLPGO helpers,
    ''' mGeraAFASTLeitura, mGeraAFAST and CopiaDadosCompetenciaAnterior derive the month's first and
    ''' last day from it.
    ''' </summary>
    Private glfdtCompetencia As String = ""
    ''' <summary>
    ''' Cancellation flag shared by Cancela, Cancelar and the generator loops, which poll it while
    ''' DoEvents6 lets the form stay responsive and change it.
    ''' </summary>
    Private glfCancelaGeracao As Boolean
    ''' <summary>
    ''' Critica collector that every generator validates into; Inicializa replaces it with a fresh
    ''' clsSicomCriticas2019 and Finaliza sets it to Nothing, so generation must happen between
    ''' those two calls.
    ''' </summary>
    Private glfCritica As ISicomCriticas
    Private glfLayout As Short
    Private glfIdentificador As String = ""
    Private Const mensagemLayoutDados = "Não possui dados a serem Gerados."
    ''' <summary>
    ''' Baixa lógica helper that mGeraPessoa, mGeraVinculo and mGeraAFAST use to decide whether a
    ''' line is sent and to record every line built; Gera assigns its own instance before each of
    ''' those calls.
    ''' </summary>
    Private glfBaixaLogica As clsBaixaLogicaMG
    Private glfIdDataCompetencia As Integer
    Private glfCdEmpresa As Integer
    Private glfCdEmpresaAgrupador As Integer
    Private glfIdResponsavel As Integer
    Private glfIdBaixaLogica As Integer
    Private glfIdOrgao As Integer
    ''' <summary>
    ''' Set by Gera from Sicom.EhCargaIncial; when False, the baixa lógica must authorise generation
    ''' before any file is produced.
    ''' </summary>
    Private glfIdEhCargaInicial As Boolean
    ''' <summary>
    ''' Month currently being generated, set by SetCompetenciaGeracaoAtual at the top of each month
    ''' in Gera and read by EhCompetenciaMaiorIgual2019.
    ''' </summary>
    Private glfCompetenciaAtual As Date
    Public Property EhCargaInicial() As Boolean
        Get
            Return glfIdEhCargaInicial
        End Get
        Set(ByVal value As Boolean)
            glfIdEhCargaInicial = value
        End Set
    End Property

    ''' <summary>
    ''' The setter appends a backslash when it is missing, so "C:\Saida" is stored as "C:\Saida\".
    ''' </summary>
    Public Property Diretorio() As String
        Get
            Return glfDiretorio
        End Get
        Set(ByVal value As String)
            If Right(value, 1) <> "\" Then
                value = value & "\"
            End If
            glfDiretorio = value
        End Set
    End Property
    Public Property BaixaLogica() As clsBaixaLogicaMG
        Get
            Return glfBaixaLogica
        End Get
        Set(ByVal value As clsBaixaLogicaMG)
            glfBaixaLogica = value
        End Set
    End Property
    Public Property IdResponsavel() As Integer
        Get
            Return glfIdResponsavel
        End Get
        Set(ByVal value As Integer)
            glfIdResponsavel = value
        End Set
    End Property
    Public Property IdDataCompetencia() As Integer
        Get
            Return glfIdDataCompetencia
        End Get
        Set(ByVal value As Integer)
            glfIdDataCompetencia = value
        End Set
    End Property
    Public Property CdEmpresa() As Integer
        Get
            Return glfCdEmpresa
        End Get
        Set(ByVal value As Integer)
            glfCdEmpresa = value
        End Set
    End Property
    Public Property IdOrgao() As Integer
        Get
            Return glfIdOrgao
        End Get
        Set(ByVal value As Integer)
            glfIdOrgao = value
        End Set
    End Property
    ''' <summary>
    ''' Recreates the FLPGO header work table in the work database. The Drop runs first and its
    ''' result is ignored, so a missing table does not stop the Create. Despite its name, lcoErro
    ''' ends True when the Create succeeds, and mGeraFLPGO treats True as success. The columns are
    ''' the ones mGeraFLPGO_Header names in its INSERT list.
    ''' </summary>
    Private Function mGeraFLPGO_CriaTabela_Header(ByVal parTabela As String) As Boolean
        Dim lcoSQL As String = "Drop Table " & parTabela
        Dim lcoErro As Boolean = False
        supExecutaSQL(lcoSQL, 128, glbDataBaseWorkODBC)
        lcoSQL = "Create Table " & parTabela &
        " (" &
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
        " tipoDependencia smallint" &
        " )"
        If supExecutaSQL(lcoSQL, 0, glbDataBaseWorkODBC) Then
            lcoErro = True
        End If
        Return lcoErro
    End Function
    ''' <summary>
    ''' Recreates the FLPGO detail work table after dropping it through mGera_Deleta_Tabela_GPWork;
    ''' returns True when the Create succeeds. mGeraFLPGO_Detalhe_Monta fills these eight columns,
    ''' with tipoRegistro holding 11 or 12.
    ''' </summary>
    Private Function mGeraFLPGO_CriaTabela_Detalhe(ByVal parTabela As String) As Boolean
        Dim lcoErro As Boolean = False
        mGera_Deleta_Tabela_GPWork(parTabela)
        Dim lcoSQL As String = "Create Table " & parTabela &
        " (" &
        " cdEmpresa integer," &
        " cdMatricula integer," &
        " sqContrato smallint," &
        " tipoRegistro smallint, " &
        " indTipoPagamento varchar(1)," &
        " codRubrica integer," &
        " descTipoRubrica varchar(150)," &
        " vlrDetalhado Float" &
        " )"
        If supExecutaSQL(lcoSQL, 0, glbDataBaseWorkODBC) Then
            lcoErro = True
        End If
        Return lcoErro
    End Function
    ''' <summary>
    ''' Drops a work-database table and ignores the outcome, so callers can use it whether or not
    ''' the table exists.
    ''' </summary>
    Private Sub mGera_Deleta_Tabela_GPWork(ByVal parTabela As String)
        supExecutaSQL("Drop Table " & parTabela, 128, glbDataBaseWorkODBC)
    End Sub


    ''' <summary>
    ''' Fills the header work table with one row per contract of parTabela (the person work table)
    ''' that has a FichaFinanceiraHeader on the competência's first day. Companies come from
    ''' ROLEMPRESAS, limited to those present in parTabela, and each company's physical database
    ''' name (nmFisicoDB) is spliced into its own INSERT...SELECT. Returns False when the company
    ''' query or any insert fails, and True only when the final indSalaAula update succeeds.
    ''' </summary>
    Private Function mGeraFLPGO_Header(ByVal parTabela As String, ByVal parTabelaHeader As String) As Boolean
        Dim lcoPeriodoDe As String = ""
        Dim lcoPeriodoAte As String = ""
        Dim lcoDataBaseTCepath As String = supRetornaParametro(modSUSQL.glbDataBaseODBC.Connect(), "DATABASE", "")
        Dim lcoRecordset As DAORecordset
        Dim lcoSQLRolEmpresas As String = "Select cdEmpresa,nmFisicoDB From ROLEMPRESAS"
        ' lcoPeriodoDe is the competência itself and lcoPeriodoAte the month's last day, found by
        ' adding one month and subtracting one day: March 2019 gives 03-01-2019 and 03-31-2019.
        lcoPeriodoDe = Format6(glfdtCompetencia, "MM-DD-YYYY", 0, 0)
        lcoPeriodoAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glfdtCompetencia)), "MM-DD-YYYY", 0, 0)
        mGeraFLPGO_Header = False
        ' Limits the company loop to companies that actually have rows in the person work table.
        lcoSQLRolEmpresas = lcoSQLRolEmpresas + " Where cdEmpresa IN (Select Distinct cdEmpresa From " & NomeDatabaseGPWork & ".DBO." & parTabela & ")"
        If Not supConsultaSQL(lcoSQLRolEmpresas, 0, glbDataBaseODBC, lcoRecordset) Then
            Exit Function
        End If

        ' One INSERT runs per company because each company's tables live in the database named by
        ' nmFisicoDB; all rows land in the same header table, tagged with P.cdEmpresa. The WHERE
        ' keeps the header of the competência's first day and, when a contract has several that
        ' day, only the highest tpRegistro. MovimentoFuncao joins a function movement overlapping
        ' the month, with a null DtFim counted as 12/31/2999. datComissionado is the admission
        ' date when tpRegistro is 0, otherwise that movement's start. Money columns are inserted
        ' as 0, since mGeraFLPGO totals come from the detail table.
        Do While Not lcoRecordset.EOF
            ' Situation is 'P' when inSituacaoFuncional is 3; otherwise 'I' when InAposentado is
            ' 'S' and DtAposentadoria is on or before the month's end; otherwise 'A'. The
            ' concession date follows the same branches: admission, retirement date or NULL.
            ' codCargo joins a 4-digit group and a 2-digit code, so group 2231 with code 5 gives
            ' 223105. sglCargo and dscSiglaCargo prefer DORVOLIX unless it is null, 0 or empty;
            ' dscAPO prefers it unless null. indSalaAula is NULL unless TP_REQ_TCMG is 3. Weekly
            ' hours are nrhorasdia*30/5 (8 gives 48), taken from ESCALA_Historico, else same-month
            ' ESCALA, else any ESCALA row.
            If Not supExecutaSQL("             INSERT INTO " & NomeDatabaseGPWork & ".DBO." & parTabelaHeader & _
                             "    (cdEmpresa,  cdMatricula, sqContrato,dtInclusao,tipoRegistro,  regime, indTipoPagamento, dscTipoPagExtra," & _
                             "     indSituacaoServidorPensionista , dscSituacao, datConcessaoAposentadoriaPensao, dscCargo, codCargo," & _
                             "     sglCargo, dscSiglaCargo, dscAPO, reqCargo, dscReqCargo, indCessao, dscLotacao, indSalaAula, vlrCargaHorariaSemanal," & _
                             "     datEfetExercicio, datComissionado, datExclusao, datComissionadoExclusao, vlrRemuneracaoBruta, vlrDescontos," & _
                             "     vlrRemuneracaoLiquida, natSaldoLiquido, nrCPFInstituidor, datObitoInstituidor, tipoDependencia)" & _
                             " SELECT P.cdEmpresa, P.cdMatricula, P.sqContrato, p.dtInclusao, FFH.tpRegistro as tipoRegistro, 'C' as regime," & _
                             "        'X' as indTipoPagamento," & _
                             "        'Folha Extra' as dscTipoPagExtra," & _
                             "        CASE WHEN F.inSituacaoFuncional = 3  THEN 'P'" & _
                             "             ELSE CASE WHEN F.InAposentado = 'S' AND F.DtAposentadoria <= '" & lcoPeriodoAte & "' THEN 'I'" & _
                             "             Else 'A' END" & _
                             "        END AS indSituacaoServidorPensionista," & _
                             "        'X' as dscSituacao," & _
                             "        CASE WHEN F.inSituacaoFuncional = 3 THEN F.dtAdmissao" & _
                             "        ELSE CASE WHEN F.InAposentado = 'S'" & _
                             "             AND F.DtAposentadoria <= '" & lcoPeriodoAte & "' THEN F.DtAposentadoria" & _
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
                             "        CASE WHEN TCC.TP_REQ_TCMG <> 3 THEN NULL" & _
                             "           ELSE" & _
                             "              CASE WHEN TCFC.IN_SALA_DE_AULA = 1" & _
                             "                   THEN 2" & _
                             "                   ELSE 1" & _
                             "              END" & _
                             "        END as indSalaAula," & _
                             "        COALESCE((SELECT ((nrhorasdia * 30)/5) as horassemanais from " & lcoRecordset("nmFisicoDB").Value & ".dbo.ESCALA_Historico EH Where  EH.cdEscala = F.cdEscalaTrabalho and EH.dtHistorico = FFH.dtCompetencia)," & _
                             "                 (SELECT ((nrhorasdia * 30)/5) FROM " & lcoRecordset("nmFisicoDB").Value & ".dbo.ESCALA E WHERE E.cdEscala = F.cdEscalaTrabalho AND MONTH(dtEscala) = MONTH(FFH.dtCompetencia) AND YEAR(dtEscala) = YEAR(FFH.dtCompetencia))," & _
                             "                 (SELECT TOP(1) ((nrhorasdia * 30)/5) FROM " & lcoRecordset("nmFisicoDB").Value & ".dbo.ESCALA E WHERE E.cdEscala = F.cdEscalaTrabalho)) as vlrCargaHorariaSemanal," & _
                             "        P.datEfetExercicio," & _
                             "        CASE WHEN FFH.tpRegistro = 0 THEN F.DtAdmissao ELSE M.DtInicio END as datComissionado," & _
                             "        P.datExclusão as datExclusao," & _
                             "        F.dtRescisao as datComissionadoExclusao," & _
                             "        0 as vlrRemuneracaoBruta," & _
                             "        0 as vlrDescontos," & _
                             "        0 as vlrRemuneracaoLiquida," & _
                             "        'X' as natSaldoLiquido," & _
                             "        STR(p1.nrCpf, 11, 0) as nrCPFInstituidor, " & _
                             "        p1.dtObito as datObitoInstituidor, " & _
                             "        grauDependencia.cdGrauDependenciaTCE as tipoDependencia " & _
                             "    FROM " & NomeDatabaseGPWork & ".DBO." & parTabela & " P, " & lcoRecordset("nmFisicoDB").Value & ".dbo.CARGO C," & _
                             "        " & lcoRecordset("nmFisicoDB").Value & ".dbo.FUNCIONARIO F" & _
                             "        LEFT JOIN " & lcoRecordset("nmFisicoDB").Value & ".dbo.TCMG_SITUACAOCONTRATO DORVOLIX ON DORVOLIX.CD_SITUACAO = F.cdSituacaoContrato" & _
                             "        LEFT JOIN " & lcoRecordset("nmFisicoDB").Value & ".dbo.pessoa p1 on  p1.cdpessoa = (select cdpessoa from " & lcoRecordset("nmFisicoDB").Value & ".dbo.funcionario f2 where f2.cdmatricula = f.cdmatriculatitular and f2.sqcontrato = f.sqContratoTitular) " & _
                             "        LEFT JOIN " & lcoRecordset("nmFisicoDB").Value & ".dbo.dependente d on d.cdPessoa  = p1.cdpessoa and d.cdPessoaDependente = f.cdPessoa" & _
                             "        LEFT JOIN " & lcoDataBaseTCepath & ".dbo.GRAUDEPENDENCIA_TCE grauDependencia on grauDependencia.cdGrauDependenciaGP = d.cdGrauDependencia" & _
                             "        LEFT JOIN " & lcoRecordset("nmFisicoDB").Value & ".dbo.ESCALA E ON E.CdEscala = F.CdEscalaTrabalho," & _
                             "        " & lcoRecordset("nmFisicoDB").Value & ".dbo.FichaFinanceiraHeader FFH" & _
                             "        LEFT JOIN " & lcoRecordset("nmFisicoDB").Value & ".dbo.TCMG_Cargo_GP TCC ON TCC.CD_CARGO_GP = FFH.cdCargo" & _
                             "        LEFT JOIN " & lcoRecordset("nmFisicoDB").Value & ".dbo.MovimentoFuncao M ON M.cdMatricula = FFH.cdMatricula AND M.sqContrato = FFH.sqContrato AND ((FFH.dtCompetencia BETWEEN M.DtInicio AND COALESCE(M.DtFim, '12/31/2999')) OR ('" & lcoPeriodoAte & "' BETWEEN M.DtInicio AND COALESCE(M.DtFim, '12/31/2999')) OR (    M.DtInicio BETWEEN FFH.dtCompetencia AND '" & lcoPeriodoAte & "' and M.DtFim BETWEEN FFH.dtCompetencia AND '" & lcoPeriodoAte & "')  )" & _
                             "        LEFT JOIN " & lcoRecordset("nmFisicoDB").Value & ".dbo.TCMG_FUNCIONARIO TCFC ON (TCFC.CD_MATRICULA = FFH.cdMatricula And TCFC.SQ_CONTRATO = FFH.sqContrato)" & _
                             "  Where F.cdMatricula = P.cdMatricula And F.Sqcontrato = P.Sqcontrato" & _
                             "    AND FFH.cdMatricula = P.cdMatricula AND FFH.sqContrato = P.sqContrato" & _
                             "    AND FFH.dtCompetencia = '" & lcoPeriodoDe & "'" & _
                             "    AND FFH.tpRegistro = (SELECT MAX (tpRegistro) FROM " & lcoRecordset("nmFisicoDB").Value & ".dbo.FichaFinanceiraHeader FFH2 WHERE FFH.cdMatricula = FFH2.cdMatricula AND FFH.sqContrato = FFH2.sqContrato AND FFH.dtCompetencia = FFH2.dtCompetencia)" & _
                             "    AND C.CdCargo = FFH.cdCargo" & _
                             "    AND P.cdEmpresa = " & lcoRecordset("CdEmpresa").Value, 512, glbDatabaseEmpresaODBC) Then
                ' A failed company insert abandons the header with False; rows inserted for
                ' earlier companies stay in the table.
                Exit Function
            End If

            lcoRecordset.MoveNext()
        Loop

        lcoRecordset.Close()
        ' After all companies are in, indSalaAula is blanked for situations I, P and R, overriding
        ' what the SELECT computed; only this update's success makes the function return True.
        lcoSQLRolEmpresas = " UPDATE " & NomeDatabaseGPWork & ".DBO." & parTabelaHeader
        lcoSQLRolEmpresas = lcoSQLRolEmpresas & " Set indSalaAula = ' '"
        lcoSQLRolEmpresas = lcoSQLRolEmpresas & " Where indSituacaoServidorPensionista in ('I','P','R')"
        If supExecutaSQL(lcoSQLRolEmpresas, 512, glbDatabaseEmpresaODBC) Then
            mGeraFLPGO_Header = True
        End If
    End Function

    ''' <summary>
    ''' Appends to the detail table one row per contract, payment type and TCMG nature of rubric,
    ''' summing one company's FichaFinanceira copy. The innermost query sums vlMensal by
    ''' inRetificacao into base (B), C and D amounts per contract, competência, tpCalculo,
    ''' habilitation and verba. It also derives indTipoPagamento: 'D' for tpCalculo 5, 6 or 7, 'M'
    ''' for 9, 'E' otherwise. A verba drops out through the inner joins when it lacks a Verba row, a
    ''' TCMG_VERBA mapping or a TCMG_NATUREZA_RUBRICA row.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Monta(ByVal parTabelaFichaFinanceira As String, ByVal parTabelaDetalhe As String, ByVal parcdEmpresa As Short, ByVal parNomeFisicoDB As String) As Boolean
        Dim lcoSQL As String = ""
        ' The nature-of-rubric table is read from the main database and the FichaFinanceira copy
        ' from the work database. Both database names come from the DATABASE parameter of their
        ' ODBC connection strings.
        Dim lcoDataBasetceMT As String = supRetornaParametro(modSUSQL.glbDataBaseODBC.Connect(), "DATABASE", "")
        Dim lcoDataBaseGPWork As String = supRetornaParametro(glbDataBaseWorkODBC.Connect(), "DATABASE", "")
        mGeraFLPGO_Detalhe_Monta = False
        lcoSQL = "Insert into " & lcoDataBaseGPWork & ".dbo." & parTabelaDetalhe
        lcoSQL += " ("
        lcoSQL += " cdEmpresa,"
        lcoSQL += " cdMatricula,"
        lcoSQL += " sqContrato,"
        lcoSQL += " tipoRegistro,"
        lcoSQL += " indTipoPagamento,"
        lcoSQL += " codRubrica,"
        lcoSQL += " descTipoRubrica,"
        lcoSQL += " vlrDetalhado"
        lcoSQL += " )"
        lcoSQL += " Select"
        lcoSQL += " Query.cdEmpresa,"
        lcoSQL += " Query.cdMatricula,"
        lcoSQL += " Query.sqContrato,"
        ' Nature 'R' becomes tipoRegistro 11, which mGeraFLPGO sums as credit; every other nature
        ' becomes 12, summed as debit.
        lcoSQL += " Case When TNR.TP_NATUREZA_RUBRICA = 'R' Then 11 Else 12 End as tipoRegistro,"
        lcoSQL += " Query.indTipoPagamento,"
        lcoSQL += " TV.CD_NATUREZA_RUBRICA,"
        lcoSQL += " TNR.NM_CAMPO,"
        lcoSQL += " SUM(Query.Valor) As Valor"
        lcoSQL += " From"
        lcoSQL += " ("
        ' The company code is injected as a literal from parcdEmpresa, because mGeraFLPGO_Detalhe
        ' rebuilds the copy for one company at a time.
        lcoSQL += " SELECT " & parcdEmpresa & " AS cdEmpresa,"
        lcoSQL += " QueryFF.*, V1.TpCategoria,"
        ' Netting depends on the verba category. For 'D': when base plus D exceeds C, the value is
        ' base - C + D, else C - base - D, so base 100, C 30, D 10 gives 80. For other categories:
        ' when base plus C exceeds D, the value is base + C - D, else D - base + C, so base 50, C
        ' 0, D 80 gives 30.
        lcoSQL += "       Case V1.TpCategoria"
        lcoSQL += "          WHEN 'D' THEN"
        lcoSQL += "             Case WHEN(vlMes + vlRetificadoD) > vlRetificadoC"
        lcoSQL += "             THEN"
        lcoSQL += "                vlMes - vlRetificadoC + vlRetificadoD"
        lcoSQL += "             Else"
        lcoSQL += "                vlRetificadoC - vlMes - vlRetificadoD"
        lcoSQL += "             End"
        lcoSQL += "          Else"
        lcoSQL += "          Case WHEN(vlMes + vlRetificadoC) > vlRetificadoD"
        lcoSQL += "          THEN"
        lcoSQL += "             vlMes + vlRetificadoC - vlRetificadoD"
        lcoSQL += "          Else"
        lcoSQL += "             vlRetificadoD - vlMes + vlRetificadoC"
        lcoSQL += "          End"
        lcoSQL += "       END As Valor"
        lcoSQL += " From"
        lcoSQL += " ("
        lcoSQL += " SELECT"
        lcoSQL += " FF.cdMatricula, FF.sqContrato,"
        lcoSQL += " FF.dtCompetencia, FF.tpCalculo, FF.sqHabilitacao, FF.cdVerba,"
        lcoSQL += " SUM(case inRetificacao when 'B' then vlMensal else 0 end) vlMes,"
        lcoSQL += " SUM(case inRetificacao when 'C' then vlMensal else 0 end) vlRetificadoC,"
        lcoSQL += " SUM(case inRetificacao when 'D' then vlMensal else 0 end) vlRetificadoD,"
        lcoSQL += "            CASE"
        lcoSQL += "                WHEN FF.tpCalculo IN(5, 6, 7)"
        lcoSQL += "                THEN 'D'"
        lcoSQL += "                ELSE CASE"
        lcoSQL += "                         WHEN FF.tpCalculo = 9"
        lcoSQL += "                         THEN 'M'"
        lcoSQL += "                         Else 'E'"
        lcoSQL += "                     End"
        lcoSQL += "            END As indTipoPagamento"
        lcoSQL += " From " & lcoDataBaseGPWork & ".dbo." & parTabelaFichaFinanceira & " FF"
        lcoSQL += " Inner Join " & parNomeFisicoDB & ".dbo.Verba V ON (V.CdVerba = FF.cdVerba)"
        lcoSQL += " Group by FF.cdMatricula, FF.sqContrato, FF.dtCompetencia, FF.tpCalculo, FF.sqHabilitacao, FF.cdVerba"
        lcoSQL += " ) as QueryFF"
        lcoSQL += " INNER JOIN " & parNomeFisicoDB & ".dbo.VERBA V1 ON(V1.CdVerba = QueryFF.CdVerba)"
        lcoSQL += " ) as Query"
        lcoSQL += " INNER JOIN " & parNomeFisicoDB & ".dbo.TCMG_VERBA TV ON(TV.CD_VERBA = Query.cdVerba)"
        lcoSQL += " INNER JOIN " & lcoDataBasetceMT & ".dbo.TCMG_NATUREZA_RUBRICA TNR ON(TNR.CD_NATUREZA_RUBRICA = TV.CD_NATUREZA_RUBRICA)"
        ' The outer grouping has no competência or tpCalculo, so every calculation of a contract
        ' with the same payment type and nature collapses into one summed row.
        lcoSQL += " Group By"
        lcoSQL += " Query.cdEmpresa,"
        lcoSQL += " Query.indTipoPagamento,"
        lcoSQL += " Query.cdMatricula,"
        lcoSQL += " Query.sqContrato,"
        lcoSQL += " TNR.TP_NATUREZA_RUBRICA,"
        lcoSQL += " TV.CD_NATUREZA_RUBRICA,"
        lcoSQL += " TNR.NM_CAMPO"
        ' True only when the INSERT succeeds; the caller then abandons the remaining companies on
        ' False.
        If supExecutaSQL(lcoSQL, 0, glbDataBaseWorkODBC) Then
            mGeraFLPGO_Detalhe_Monta = True
        End If

    End Function

    ''' <summary>
    ''' Fills the detail table company by company. For each company present in the person work
    ''' table, it copies the month's FichaFinanceira rows into &lt;parTabela&gt;_FichaFinanceira,
    ''' prunes them with mGeraFLPGO_Detalhe_Excecoes and appends the sums through
    ''' mGeraFLPGO_Detalhe_Monta. The copy is dropped and rebuilt per company, so each pass sees
    ''' only that company's rows while the detail table accumulates all of them. Any failure returns
    ''' False at once; True is set only after every company is processed and the copy is dropped.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe(ByVal parTabela As String, ByVal parTabelaDetalhe As String) As Boolean
        Dim lcoSQL As String = "Select cdEmpresa,nmFisicoDB From ROLEMPRESAS"
        Dim lcoTabelaFichaFinanceira As String = parTabela & "_FichaFinanceira"
        Dim lcoDataBaseTCepath As String = supRetornaParametro(modSUSQL.glbDataBaseODBC.Connect(), "DATABASE", "")
        Dim lcoDataBaseGPWorkpath As String = supRetornaParametro(glbDataBaseWorkODBC.Connect(), "DATABASE", "")
        Dim lcoRecordset As DAORecordset
        mGeraFLPGO_Detalhe = False
        mGeraFLPGO_Detalhe = False
        lcoSQL = lcoSQL + " Where cdEmpresa IN (Select Distinct cdEmpresa From " & lcoDataBaseGPWorkpath & ".dbo." & parTabela & ")"
        If Not supConsultaSQL(lcoSQL, 0, glbDataBaseODBC, lcoRecordset) Then
            Exit Function
        End If

        Do While Not lcoRecordset.EOF
            ' Drops the previous company's copy so that SELECT INTO can create it again with this
            ' company's rows.
            mGera_Deleta_Tabela_GPWork(lcoTabelaFichaFinanceira)
            lcoSQL = "Select FF.* Into " & lcoTabelaFichaFinanceira
            lcoSQL = lcoSQL & " From " & lcoRecordset("nmFisicoDB").Value & ".dbo.FichaFinanceira FF"
            lcoSQL = lcoSQL & " Inner Join " & lcoDataBaseGPWorkpath & ".dbo." & parTabela & " W ON (W.cdMatricula = FF.cdMatricula And W.sqContrato = FF.sqContrato)"
            lcoSQL = lcoSQL & " WHERE ("
            ' A row is copied when tpCalculo is 9 and dtCompetencia is the month's first day, or
            ' when tpCalculo is anything else and dtPagamento falls inside the month. For March
            ' 2019 that means competência 03/01/2019, or payment between 03/01/2019 and
            ' 03/31/2019. Only rows with sqHabilitacao above 0 and contracts of this company in
            ' the work table are copied.
            lcoSQL = lcoSQL & "       (FF.dtCompetencia = #" & Format6(glfdtCompetencia, "mm/dd/yyyy", 0, 0) & "# And tpCalculo = 9)"
            lcoSQL = lcoSQL & "      OR (FF.dtPagamento BETWEEN #" & Format6(glfdtCompetencia, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glfdtCompetencia)), "mm/dd/yyyy", 0, 0) & "# AND tpCalculo <> 9)"
            lcoSQL = lcoSQL & "       )"
            lcoSQL = lcoSQL & "   AND FF.sqHabilitacao > 0"
            lcoSQL = lcoSQL & "   AND W.CDEMPRESA = " & lcoRecordset("CdEmpresa").Value
            If Not supExecutaSQL(lcoSQL, 0, glbDataBaseWorkODBC) Then
                Exit Function
            End If

            ' Exceptions must run before Monta, because Monta sums whatever rows remain in the
            ' copy.
            If Not mGeraFLPGO_Detalhe_Excecoes(lcoTabelaFichaFinanceira, lcoRecordset("nmFisicoDB").Value) Then
                lcoRecordset.Close()
                Exit Function
            End If

            If Not mGeraFLPGO_Detalhe_Monta(lcoTabelaFichaFinanceira, parTabelaDetalhe, lcoRecordset("CdEmpresa").Value, lcoRecordset("nmFisicoDB").Value) Then
                lcoRecordset.Close()
                Exit Function
            End If

            lcoRecordset.MoveNext()
        Loop

        lcoRecordset.Close()
        mGera_Deleta_Tabela_GPWork(lcoTabelaFichaFinanceira)
        mGeraFLPGO_Detalhe = True
    End Function

    ''' <summary>
    ''' Runs four pruning steps on one company's FichaFinanceira copy in a fixed order, returning
    ''' False as soon as one fails. The order matters: Rescisao compares tpCalculo 1 rows with
    ''' tpCalculo 9 rows that Ferias and Complementar later delete or reduce. Moving a step would
    ''' change which rows survive into the sums.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes(ByVal parTabelaFichaFinanceira As String, ByVal parNomeFisicoDB As String) As Boolean
        Dim lcoSQL As String = ""
        mGeraFLPGO_Detalhe_Excecoes = False
        If mGeraFLPGO_Detalhe_Excecoes_Rescisao(parTabelaFichaFinanceira, parNomeFisicoDB) Then
        Else
            mGeraFLPGO_Detalhe_Excecoes = False
            Return mGeraFLPGO_Detalhe_Excecoes
        End If

        If mGeraFLPGO_Detalhe_Excecoes_Ferias(parTabelaFichaFinanceira, parNomeFisicoDB) Then
        Else
            mGeraFLPGO_Detalhe_Excecoes = False
            Return mGeraFLPGO_Detalhe_Excecoes
        End If

        If mGeraFLPGO_Detalhe_Excecoes_Complementar(parTabelaFichaFinanceira, parNomeFisicoDB) Then
        Else
            mGeraFLPGO_Detalhe_Excecoes = False
            Return mGeraFLPGO_Detalhe_Excecoes
        End If

        If mGeraFLPGO_Detalhe_Excecoes_Adiantamento(parTabelaFichaFinanceira, parNomeFisicoDB) Then
        Else
            mGeraFLPGO_Detalhe_Excecoes = False
            Return mGeraFLPGO_Detalhe_Excecoes
        End If
        ' Finally removes tpCalculo 9 rows for verbas 532, 533, 535, 566 and 578; True is returned
        ' only when this delete succeeds.
        lcoSQL = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
        lcoSQL = lcoSQL & " WHERE tpCalculo = 9 "
        lcoSQL = lcoSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN (532,533,535,566,578)"
        If supExecutaSQL(lcoSQL, 0, glbDataBaseWorkODBC) Then
            mGeraFLPGO_Detalhe_Excecoes = True
        End If
    End Function

    ''' <summary>
    ''' Adjusts the copy's tpCalculo 9 rows against tpCalculo 3 rows of the same contract and verba,
    ''' counting only verbas mapped in TCMG_VERBA, in four ordered statements. This first one
    ''' deletes a tpCalculo 9 row when a matching tpCalculo 3 row has the same vlMensal. Each
    ''' statement's failure returns False before the next runs.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes_Ferias(ByVal parTabelaFichaFinanceira As String, ByVal parNomeFisicoDB As String) As Boolean
        Dim lcoSQL As String = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
        mGeraFLPGO_Detalhe_Excecoes_Ferias = False
        lcoSQL = lcoSQL & " WHERE tpCalculo = 9 "
        lcoSQL = lcoSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN "
        lcoSQL = lcoSQL & "     ("
        lcoSQL = lcoSQL & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        lcoSQL = lcoSQL & "          Where FF2.tpCalculo = 3 "
        lcoSQL = lcoSQL & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lcoSQL = lcoSQL & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lcoSQL = lcoSQL & "          And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba "
        lcoSQL = lcoSQL & "          And FF2.vlMensal = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal "
        lcoSQL = lcoSQL & "          And FF2.cdverba in (Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"
        lcoSQL = lcoSQL & "     )"
        If supExecutaSQL(lcoSQL, 0, glbDataBaseWorkODBC) Then
        Else
            mGeraFLPGO_Detalhe_Excecoes_Ferias = False
            Return mGeraFLPGO_Detalhe_Excecoes_Ferias
        End If
        ' A remaining tpCalculo 9 row is reduced by the sum of tpCalculo 3 rows with the same
        ' verba but a different value: 500 against a tpCalculo 3 row of 200 leaves 300. Rows
        ' removed by the delete above are no longer there to be reduced.
        lcoSQL = "UPDATE " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
        lcoSQL = lcoSQL & " SET " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal ="
        lcoSQL = lcoSQL & " ( vlMensal -"
        lcoSQL = lcoSQL & " ( Select sum(vlMensal)"
        lcoSQL = lcoSQL & "     From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        lcoSQL = lcoSQL & "     Where FF2.tpCalculo = 3"
        lcoSQL = lcoSQL & "     And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lcoSQL = lcoSQL & "     And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lcoSQL = lcoSQL & "     And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba"
        lcoSQL = lcoSQL & "     And FF2.vlMensal <> " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal"
        lcoSQL = lcoSQL & "     And FF2.cdverba in ( Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA) "
        lcoSQL = lcoSQL & " )"
        lcoSQL = lcoSQL & " )"
        lcoSQL = lcoSQL & " WHERE tpCalculo = 9"
        lcoSQL = lcoSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba"
        lcoSQL = lcoSQL & " IN ( Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        lcoSQL = lcoSQL & "       Where FF2.tpCalculo = 3"
        lcoSQL = lcoSQL & "         And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lcoSQL = lcoSQL & "         And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lcoSQL = lcoSQL & "         And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba"
        lcoSQL = lcoSQL & "         And FF2.vlMensal <> " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal"
        lcoSQL = lcoSQL & "         And FF2.cdverba in ( Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"
        lcoSQL = lcoSQL & " )"
        If supExecutaSQL(lcoSQL, 0, glbDataBaseWorkODBC) Then
        Else
            mGeraFLPGO_Detalhe_Excecoes_Ferias = False
            Return mGeraFLPGO_Detalhe_Excecoes_Ferias
        End If
        ' The tpCalculo 9 row of verba 527 is reduced by the contract's tpCalculo 3 rows of verba
        ' 555 when such a row exists: 800 minus 300 gives 500. If verba 555 has no TCMG_VERBA
        ' mapping, the sum is NULL and COALESCE sets the value to 0.
        lcoSQL = "UPDATE " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
        lcoSQL = lcoSQL & " SET " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal ="
        lcoSQL = lcoSQL & " COALESCE(( vlMensal -"
        lcoSQL = lcoSQL & " ( Select sum(vlMensal)"
        lcoSQL = lcoSQL & "     From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        lcoSQL = lcoSQL & "     Where FF2.tpCalculo = 3"
        lcoSQL = lcoSQL & "     And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lcoSQL = lcoSQL & "     And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lcoSQL = lcoSQL & "     And FF2.cdVerba = 555"
        lcoSQL = lcoSQL & "     And FF2.cdverba in ( Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA) "
        lcoSQL = lcoSQL & " )"
        lcoSQL = lcoSQL & " ),0)"
        lcoSQL = lcoSQL & " WHERE tpCalculo = 9"
        lcoSQL = lcoSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba"
        lcoSQL = lcoSQL & " IN ( Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        lcoSQL = lcoSQL & "       Where FF2.tpCalculo = 9"
        lcoSQL = lcoSQL & "         And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lcoSQL = lcoSQL & "         And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lcoSQL = lcoSQL & "         And FF2.cdVerba = 527"
        lcoSQL = lcoSQL & "         And FF2.cdverba in ( Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"
        lcoSQL = lcoSQL & " )"
        lcoSQL = lcoSQL & " AND Exists "
        lcoSQL = lcoSQL & "     (Select cdVerba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF3"
        lcoSQL = lcoSQL & "     Where FF3.tpCalculo = 3"
        lcoSQL = lcoSQL & "     And FF3.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lcoSQL = lcoSQL & "     And FF3.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lcoSQL = lcoSQL & "     And FF3.cdVerba = 555"
        lcoSQL = lcoSQL & " )"
        If supExecutaSQL(lcoSQL, 0, glbDataBaseWorkODBC) Then
        Else
            mGeraFLPGO_Detalhe_Excecoes_Ferias = False
            Return mGeraFLPGO_Detalhe_Excecoes_Ferias
        End If
        ' Any negative vlMensal in the copy, of any tpCalculo, is set to 0, so a reduction that
        ' overshoots cannot carry a negative amount into Monta. True only when this update
        ' succeeds.
        lcoSQL = "UPDATE " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
        lcoSQL = lcoSQL & " SET " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal = 0"
        lcoSQL = lcoSQL & " WHERE vlMensal < 0"
        If supExecutaSQL(lcoSQL, 0, glbDataBaseWorkODBC) Then
            mGeraFLPGO_Detalhe_Excecoes_Ferias = True
        End If
    End Function
    ''' <summary>
    ''' Prunes tpCalculo 1 rows of the copy in two deletes. This first one removes every tpCalculo 1
    ''' row of a contract and competência that has a tpCalculo 1 row with sqHabilitacao 1 and verba
    ''' 1245 in the same competência, including that verba 1245 row itself.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes_Rescisao(ByVal parTabelaFichaFinanceira As String, ByVal parNomeFisicoDB As String) As Boolean
        Dim lcoSQL As String = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
        mGeraFLPGO_Detalhe_Excecoes_Rescisao = False
        lcoSQL = lcoSQL & " WHERE tpCalculo = 1 "
        lcoSQL = lcoSQL & " AND Exists"
        lcoSQL = lcoSQL & "     ("
        lcoSQL = lcoSQL & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        lcoSQL = lcoSQL & "          Where FF2.tpCalculo = 1 "
        lcoSQL = lcoSQL & "          And FF2.sqHabilitacao = 1 "
        lcoSQL = lcoSQL & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lcoSQL = lcoSQL & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lcoSQL = lcoSQL & "          And FF2.dtCompetencia = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".dtcompetencia "
        lcoSQL = lcoSQL & "          And FF2.cdVerba = 1245"
        lcoSQL = lcoSQL & "     )"
        If supExecutaSQL(lcoSQL, 0, glbDataBaseWorkODBC) Then
        Else
            mGeraFLPGO_Detalhe_Excecoes_Rescisao = False
            Return mGeraFLPGO_Detalhe_Excecoes_Rescisao
        End If
        ' Then removes a tpCalculo 1 row when the same contract and competência has a tpCalculo 9
        ' row with sqHabilitacao 1 and the same verba, mapped in TCMG_VERBA. True only when this
        ' delete succeeds.
        lcoSQL = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
        lcoSQL = lcoSQL & " WHERE tpCalculo = 1 "
        lcoSQL = lcoSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN "
        lcoSQL = lcoSQL & "     ("
        lcoSQL = lcoSQL & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        lcoSQL = lcoSQL & "          Where FF2.tpCalculo = 9 "
        lcoSQL = lcoSQL & "          And FF2.sqHabilitacao = 1 "
        lcoSQL = lcoSQL & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lcoSQL = lcoSQL & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lcoSQL = lcoSQL & "          And FF2.dtCompetencia = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".dtcompetencia "
        lcoSQL = lcoSQL & "          And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba "
        lcoSQL = lcoSQL & "          And FF2.cdverba in (Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"
        lcoSQL = lcoSQL & "     )"
        If supExecutaSQL(lcoSQL, 0, glbDataBaseWorkODBC) Then
            mGeraFLPGO_Detalhe_Excecoes_Rescisao = True
        End If
    End Function
    ''' <summary>
    ''' Deletes base (inRetificacao 'B') tpCalculo 9 rows whose verba and vlMensal repeat in a
    ''' tpCalculo 10 row of the same contract, among verbas mapped in TCMG_VERBA; the tpCalculo 10
    ''' row itself stays.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes_Complementar(ByVal parTabelaFichaFinanceira As String, ByVal parNomeFisicoDB As String) As Boolean
        Dim lcoSQL As String = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
        mGeraFLPGO_Detalhe_Excecoes_Complementar = False
        lcoSQL = lcoSQL & " WHERE tpCalculo = 9 "
        lcoSQL = lcoSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".inRetificacao = 'B'"
        lcoSQL = lcoSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN "
        lcoSQL = lcoSQL & "     ("
        lcoSQL = lcoSQL & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        lcoSQL = lcoSQL & "          Where FF2.tpCalculo = 10 "
        lcoSQL = lcoSQL & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lcoSQL = lcoSQL & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lcoSQL = lcoSQL & "          And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba "
        lcoSQL = lcoSQL & "          And FF2.vlMensal = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal "
        lcoSQL = lcoSQL & "          And FF2.cdverba in (Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"
        lcoSQL = lcoSQL & "     )"
        If supExecutaSQL(lcoSQL, 0, glbDataBaseWorkODBC) Then
            mGeraFLPGO_Detalhe_Excecoes_Complementar = True
        End If
    End Function
    ''' <summary>
    ''' Deletes every tpCalculo 8 row of the copy, so those calculations never reach the detail
    ''' sums.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes_Adiantamento(ByVal parTabelaFichaFinanceira As String, ByVal parNomeFisicoDB As String) As Boolean
        Dim lcoSQL As String = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
        mGeraFLPGO_Detalhe_Excecoes_Adiantamento = False
        lcoSQL = lcoSQL & " WHERE tpCalculo = 8 "
        If supExecutaSQL(lcoSQL, 0, glbDataBaseWorkODBC) Then
            mGeraFLPGO_Detalhe_Excecoes_Adiantamento = True
        End If
    End Function

    ''' <summary>
    ''' Write-only counterpart of Cancelar; both write the same flag that the generators poll.
    ''' </summary>
    Public WriteOnly Property Cancela() As Boolean
        Set(ByVal value As Boolean)
            glfCancelaGeracao = value
        End Set
    End Property

    ''' <summary>
    ''' The interface's competência string, held in glfdtCompetencia. Gera sets it to the month's
    ''' first day before mGeraFLPGO and before CopiaDadosCompetenciaAnterior.
    ''' </summary>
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

    Public Property MunicipioTCE() As Integer
        Get
            Return glfcdMunicipio
        End Get
        Set(ByVal value As Integer)
            glfcdMunicipio = value
        End Set
    End Property

    Public Property Critica() As ISicomCriticas
        Get
            Return glfCritica
        End Get
        Set(ByVal value As ISicomCriticas)
            glfCritica = value
        End Set
    End Property

    ''' <summary>
    ''' Starts a run with a fresh critica collector and a cleared cancel flag; Gera calls it before
    ''' any generator, since every generator reports through Critica.
    ''' </summary>
    Public Sub Inicializa()
        glfCritica = New clsSicomCriticas2019
        glfCritica.Inicializa()
        glfCancelaGeracao = False
    End Sub

    ''' <summary>
    ''' Releases the critica collector, leaving Critica as Nothing, so Inicializa must run again
    ''' before another generation.
    ''' </summary>
    Public Sub Finaliza()
        glfCritica.Finaliza()
        glfCritica = Nothing
    End Sub

    Public Sub SetCompetenciaGeracaoAtual(ByVal COMPETENCIA As Date)
        glfCompetenciaAtual = COMPETENCIA
    End Sub

    ''' <summary>
    ''' True when the year set by SetCompetenciaGeracaoAtual is 2019 or later. Before any month is
    ''' set, the default Date has year 1, giving False.
    ''' </summary>
    Public Function EhCompetenciaMaiorIgual2019() As Boolean
        Dim lcoAno As Short = Year(glfCompetenciaAtual)
        EhCompetenciaMaiorIgual2019 = False
        If lcoAno >= 2019 Then
            EhCompetenciaMaiorIgual2019 = True
        End If
    End Function

    ''' <summary>
    ''' Writes IDE.CSV as one identification line from the first TCMG_ORGAO row and keeps the
    ''' municipality code for the zip name. Returns -1 after writing, 0 when IDE criticas block the
    ''' file, and -99 after a database or file error. The error path rolls back and shows the
    ''' translated message.
    ''' </summary>
    Function mGeraIDE(ByVal parExercicio As Short, ByVal parMes As Short) As Short
        Dim lcoRecordset As DAORecordset
        Dim lcoArquivoNumero As Short
        Dim lcoLinhaGerada As String = ""
        Dim lcoSQL As String = ""
        mGeraIDE = -1
        On Error GoTo L0
        ' exercicioReferencia, mesReferencia and dataGeracao are literals in the SELECT so that
        ' ValidarCamposIDE sees them as fields beside the órgão data.
        lcoSQL = "SELECT CD_MUNICIPIO_TCMG AS codIdentificador, " & parExercicio & " as exercicioReferencia, " & parMes & " as mesReferencia, #" & Format6(Today, "dd/mm/yyyy", 0, 0) & "# as dataGeracao,"
        lcoSQL = lcoSQL + "CD_ORGAO_TCMG as codOrgao, TP_ORGAO as tipoOrgao, " & Trim(glbNrInscricao) & " as cnpj, " & Format6(Me.IdBaixaLogica, "00000000000000000000", 0, 0) & " as codControleRemessa FROM TCMG_ORGAO"
        If Not supCreateRecordset(lcoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lcoRecordset) Then
            GoTo L0
        End If
        Critica.ValidarCamposIDE(lcoRecordset)
        If Me.Critica.ExisteCritica(Me.Critica.IDE) Then
            mGeraIDE = 0
            GoTo L1
        Else
            ' Fields in order: municipality (5 digits), CNPJ from glbNrInscricao (14), órgão (3),
            ' órgão type (2), year, month (2), generation date as ddmmyyyy, then the remittance
            ' control code.
            lcoArquivoNumero = FreeFile6(0)
            Call FileOpen6(lcoArquivoNumero, glfDiretorio & "\IDE.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            lcoLinhaGerada = ""
            'Codigo do Municipio
            lcoLinhaGerada = Format6(lcoRecordset("codIdentificador").Value, "00000", 0, 0) & ";"

            'CNPJ do Municipio
            lcoLinhaGerada = lcoLinhaGerada & Format6(Trim(glbNrInscricao), "00000000000000", 0, 0) & ";"

            'Código do Poder ou Órgão
            lcoLinhaGerada = lcoLinhaGerada & Format6(lcoRecordset("codOrgao").Value, "000", 0, 0) & ";"

            'Código do Tipo de Órgão
            lcoLinhaGerada = lcoLinhaGerada & Format6(lcoRecordset("tipoOrgao").Value, "00", 0, 0) & ";"

            'Ano de Referencia
            lcoLinhaGerada = lcoLinhaGerada & parExercicio & ";"

            'Mês de Referencia
            lcoLinhaGerada = lcoLinhaGerada & Format6(parMes, "00", 0, 0) & ";"

            'Data de Geracao
            lcoLinhaGerada = lcoLinhaGerada & Format6(lcoRecordset("dataGeracao").Value, "ddmmyyyy", 0, 0) & ";"

            ' The control code is IdBaixaLogica padded to 20 digits, so 37 becomes
            ' 00000000000000000037; Gera must set IdBaixaLogica before calling this.
            lcoLinhaGerada = lcoLinhaGerada & Format6(Me.IdBaixaLogica, "00000000000000000000", 0, 0)
            ' Stores the municipality code that Gera later reads through MunicipioTCE for the zip
            ' name.
            glfcdMunicipio = lcoRecordset("codIdentificador").Value
            lcoRecordset.Close()
            Call FilePrintLine6(lcoArquivoNumero, lcoLinhaGerada)
            Call FileClose6(lcoArquivoNumero)
            Return mGeraIDE
        End If
' Error path: roll back, show the message and return -99, then fall into L1 to close the file and
' the recordset.
L0:
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        mGeraIDE = -99
L1:
        Call FileClose6(lcoArquivoNumero)
        If Not lcoRecordset.EOF Then
            lcoRecordset.Close()
        End If
    End Function
    ''' <summary>
    ''' Writes PESSOA.CSV with one line per distinct document, built from the person work table plus
    ''' one row per EMPRESA record. Each line goes through the baixa lógica, so only new or changed
    ''' people are written. Returns -1 after writing or on cancellation, 0 when PESSOA criticas
    ''' exist, and -99 after an error.
    ''' </summary>
    Private Function mGeraPessoa(ByVal parnmTabela As String) As Short
        Dim lcoLinhaGerada As String = ""
        Dim lcoArquivoNumero As Short
        Dim lcoRecordset As DAORecordset
        Dim lcoSQL As String = ""
        Dim lcoTrocaCPF As String = "0"
        Dim lcoTipoDocumento As Short = 0
        Dim lcoGerouArquivo As Boolean = False
        Dim lcoLinhaLogGerada As String = ""
        mGeraPessoa = -1
        On Error GoTo L0
        ' The EMPRESA part is a synthetic person row: the company inscription as numCPF,
        ' tipoDocumento 2 when TpInscricao is 1, sex 'E'. Because UNION matches by position, its
        ' 26 columns must follow the order in which Gera builds the work table. UNION also removes
        ' exact duplicates, and ORDER BY numCPF groups rows of one document for the change test in
        ' the loop.
        lcoSQL = " SELECT * FROM ("
        lcoSQL = lcoSQL & " Select -1 as cdempresa, 10 as tiporegistro, -1 as cdmatricula, -1 as sqcontrato, NULL as dtInclusao, NULL as datexclusão, "
        lcoSQL = lcoSQL & " null as DATEFETEXERCICIO, -1 as CDDESLIGAMENTO, NULL as DATCONCESSAOAPOSENTADORIAPENSAO,"
        lcoSQL = lcoSQL & " -1 as CDCI, 0 as INCONTRIBUIINSS, NULL as DTFIMCONTRATO, NULL as DTCALCRESCISAO, 'A' as INDSITUACAOSERVIDORPENSIONISTA,"
        lcoSQL = lcoSQL & " -1 as CDFUNCAOCARGO, -1 as INDADMISSAO, -1 as NRPROCESSOJUDICIALADMISSAO,"
        lcoSQL = lcoSQL & " 'E' as INDSEXO, space(1) as DSCCARGO, space(1) as DSCLOTACAO, NULL as DATANASCIMENTO, nrInscricao as NUMCPF,"
        lcoSQL = lcoSQL & " cast(nrInscricao AS VARCHAR(20)) as NRODOCUMENTO, case when TpInscricao = 1 then 2 else 1 end as tipoDocumento,"
        lcoSQL = lcoSQL & " nmEmpresa As nome, 0 as cdpessoa"
        lcoSQL = lcoSQL & " From empresa"
        lcoSQL = lcoSQL & " UNION "
        lcoSQL = lcoSQL + "SELECT * FROM " & NomeDatabaseGPWork & ".DBO." & parnmTabela
        lcoSQL = lcoSQL & " ) AS TESTE"
        lcoSQL = lcoSQL & " ORDER BY numCPF "
        If Not supCreateRecordset(lcoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lcoRecordset) Then
            GoTo L0
        End If
        Critica.ValidarCamposPESSOA(lcoRecordset)
        ' Rewinds so that writing starts at the first row, whatever position the validation left
        ' the cursor in.
        lcoRecordset.MoveFirst()
        If Critica.ExisteCritica(Critica.PESSOA) Then
            mGeraPessoa = 0
            GoTo L1
        Else
            lcoArquivoNumero = FreeFile6(0)
            Call FileOpen6(lcoArquivoNumero, glfDiretorio & "\PESSOA.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            If Not lcoRecordset.EOF Then
                BaixaLogica.SetDadosCompentenciaAnterior(IdDataCompetencia, BaixaLogica.PESSOA, CdEmpresa)
                Do While Not lcoRecordset.EOF
                    ' Progress is (AbsolutePosition + 1) / RecordCount, rounded to two decimals
                    ' and scaled by 100: row 49 of 200 shows 25%.
                    TceMGForms.frmTCMGGeraArquivos.pnlAviso.Caption = "Aguarde... Gerando Arquivo Pessoa - " & Format6((lcoRecordset.AbsolutePosition + 1) / lcoRecordset.RecordCount, "0.00", 0, 0) * 100 & "%"
                    TceMGForms.frmTCMGGeraArquivos.pnlAviso.Refresh()
                    If Me.glfCancelaGeracao Then Exit Function
                    DoEvents6()
                    ' A line is built only when the document differs from the previous row's, so
                    ' one CPF with several contracts yields one line; company rows (tipoDocumento
                    ' 2) pass every time. lcoTrocaCPF starts at "0", so the first row passes
                    ' unless its document is 0.
                    If lcoTrocaCPF <> lcoRecordset("numCPF").Value Or lcoRecordset("tipoDocumento").Value = 2 Then
                        lcoTrocaCPF = lcoRecordset("numCPF").Value
                        ' Type 2 writes the document padded to 14 digits. Any other type,
                        ' including the 3 that Gera assigns to foreign documents, is written as
                        ' type 1 with numCPF padded to 11 digits.
                        lcoLinhaGerada = "10;"
                        'Identificadores
                        If Val(lcoRecordset("tipoDocumento").Value) = 2 Then
                            lcoTipoDocumento = 2
                            lcoLinhaGerada = lcoLinhaGerada & "2;"
                            lcoLinhaGerada = lcoLinhaGerada & Format6(Trim(lcoRecordset("numCPF").Value), "00000000000000", 0, 0) & ";"
                        Else
                            lcoTipoDocumento = 1
                            lcoLinhaGerada = lcoLinhaGerada & "1;"
                            lcoLinhaGerada = lcoLinhaGerada & Format6(lcoRecordset("numCPF").Value, "00000000000", 0, 0) & ";"
                        End If

                        'Nome
                        lcoLinhaGerada = lcoLinhaGerada & Left(Trim(lcoRecordset("nome").Value), 120) & ";"

                        'IndSexo
                        'DataNascimento
                        If Val(lcoRecordset("tipoDocumento").Value) <> 2 Then
                            ' Sex and birth date apply only to non-company rows; company rows get
                            ' one space and eight spaces so every line keeps the same fields.
                            lcoLinhaGerada = lcoLinhaGerada & lcoRecordset("indSexo").Value & ";"
                            lcoLinhaGerada = lcoLinhaGerada & Format6(lcoRecordset("dataNascimento").Value, "ddmmyyyy", 0, 0) & ";"
                        Else
                            lcoLinhaGerada = lcoLinhaGerada & Space(1) & ";"
                            lcoLinhaGerada = lcoLinhaGerada & Space(8) & ";"
                        End If

                        ' The log copy is taken before the movement suffix is added, so the baixa
                        ' lógica compares and stores only the person data.
                        lcoLinhaLogGerada = lcoLinhaGerada
                        ' EnviaDadoParaArquivo, keyed by the document, decides whether the line is
                        ' sent. A new person gets "1; ". A changed person gets "2;Alteração " plus
                        ' the first differing field against DadosDsConteudo from the previous
                        ' competência, checked in order: document type, number, name, sex, birth
                        ' date.
                        If BaixaLogica.EnviaDadoParaArquivo(lcoTrocaCPF, BaixaLogica.PESSOA, lcoLinhaLogGerada, CdEmpresa) Then
                            If Not BaixaLogica.EhAlteracao Then
                                lcoLinhaGerada = lcoLinhaGerada + "1;"
                                lcoLinhaGerada = lcoLinhaGerada + " "
                            Else
                                lcoLinhaGerada = lcoLinhaGerada + "2;"
                                lcoLinhaGerada = lcoLinhaGerada + "Alteração "
                                If lcoTipoDocumento <> BaixaLogica.DadosDsConteudo.Fields("tipoDocumento").AsInteger Then
                                    lcoLinhaGerada = lcoLinhaGerada & "no tipo de documento da pessoa."
                                ElseIf (lcoRecordset("tipoDocumento").Value = 1 And Format6(lcoRecordset("numCPF").Value, "00000000000", 0, 0) <> BaixaLogica.DadosDsConteudo.Fields("nroDocumento").AsString) Or
                                            (lcoRecordset("tipoDocumento").Value = 2 And Format6(lcoRecordset("numCPF").Value, "00000000000000", 0, 0) <> BaixaLogica.DadosDsConteudo.Fields("nroDocumento").AsString) Then
                                    lcoLinhaGerada = lcoLinhaGerada & "no número do documento da pessoa."
                                ElseIf lcoRecordset("nome").Value <> BaixaLogica.DadosDsConteudo.Fields("nome").AsString Then
                                    lcoLinhaGerada = lcoLinhaGerada & "no nome da pessoa."
                                ElseIf lcoRecordset("indSexo").Value <> BaixaLogica.DadosDsConteudo.Fields("indSexo").AsString Then
                                    lcoLinhaGerada = lcoLinhaGerada & "no tipo de sexo da pessoa."
                                ElseIf Format6(lcoRecordset("dataNascimento").Value, "ddmmyyyy", 0, 0) <> BaixaLogica.DadosDsConteudo.Fields("dataNascimento").AsString Then
                                    lcoLinhaGerada = lcoLinhaGerada & "na data de nascimento da pessoa."
                                End If
                            End If
                            Call FilePrintLine6(lcoArquivoNumero, lcoLinhaGerada)
                            lcoGerouArquivo = True
                        End If
                        ' Every line built is recorded for this remittance, sent or not, so that
                        ' the next competência has data to compare against.
                        Me.BaixaLogica.InsertBaixaLogicaDados(Me.IdBaixaLogica, BaixaLogica.PESSOA, Me.CdEmpresa, lcoTrocaCPF, lcoLinhaLogGerada, 0)

                    End If
                    lcoRecordset.MoveNext()
                Loop
            Else
                lcoLinhaGerada = "99"
            End If
            ' When nothing was sent, the file holds only the "99" line, the same marker the other
            ' generators use for an empty file.
            If Not lcoGerouArquivo Then
                lcoLinhaGerada = "99"
                Call FilePrintLine6(lcoArquivoNumero, lcoLinhaGerada)
            End If

            Call FileClose6(lcoArquivoNumero)
            mGeraPessoa = -1
            Return mGeraPessoa
        End If
' Error path: close the file, roll back, show the message and return -99; L1 then closes the file
' again and closes the recordset if it is not at EOF.
L0:
        FileClose6(lcoArquivoNumero)
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        mGeraPessoa = -99
L1:
        Call FileClose6(lcoArquivoNumero)
        If Not lcoRecordset.EOF Then
            lcoRecordset.Close()
        End If
    End Function

    ''' <summary>
    ''' Writes TEREM.CSV with the competência's remuneration ceiling from TCMG_COMPETENCIA,
    ''' comparing it with the previous month's row to decide whether a line is needed. Returns 0
    ''' when the current month has no row, its query fails or TEREM criticas exist. Returns -1 after
    ''' writing and -99 on error.
    ''' </summary>
    Function mGeraTEREM(ByVal parExercicio As Short, ByVal parMes As Short) As Short
        Dim lcoLinhaGerada As String = ""
        Dim lcoArquivoNumero As Short
        Dim lcoRecordset As DAORecordset
        Dim lcoRecordset2018 As DAORecordset
        Dim lcoGerouArquivo As Boolean
        Dim lcoTipoGeracao As Short
        mGeraTEREM = -1

        On Error GoTo L0

        ' The previous month's row is read first into lcoRecordset2018. The date is built as
        ' "01/MM/YYYY", read as DD/MM/YYYY and moved back one month, so March 2019 queries
        ' 02/01/2019 in mm/dd/yyyy; the Nothing and EOF checks below treat a missing row as a
        ' first generation.
        supConsultaSQL("Select " &
                        " COALESCE(VL_TETOREMUNERATORIO,0) as vlrParaTeto, " &
                       " COALESCE(NR_LEI_TETO,0) as NR_LEI_TETO," &
                       " COALESCE(DT_PUBLICACAO_LEI,'12/31/2999') as DT_PUBLICACAO_LEI," &
                       " COALESCE(DS_JUSTIFICATIVA,'') as DS_JUSTIFICATIVA," &
                       " (Select NRINSCRICAO From EMPRESA Where TPINSCRICAO = 1 ) AS NRCNPJ" &
                       " From TCMG_COMPETENCIA " &
                       " Where DT_COMPETENCIA = #" & Format6(DateAdd6("M", -1, Format6("01/" & Format6(parMes, "00", 0, 0) & "/" & parExercicio, "DD/MM/YYYY", 0, 0)), "mm/dd/yyyy", 0, 0) & "#", 0, glbDatabaseEmpresaODBC, lcoRecordset2018)

        If supConsultaSQL("Select " &
                    " COALESCE(VL_TETOREMUNERATORIO,0) as vlrParaTeto, " &
                       " COALESCE(NR_LEI_TETO,0) as NR_LEI_TETO," &
                       " COALESCE(DT_PUBLICACAO_LEI,'12/31/2999') as DT_PUBLICACAO_LEI," &
                       " COALESCE(DS_JUSTIFICATIVA,'') as DS_JUSTIFICATIVA," &
                       " (Select NRINSCRICAO From EMPRESA Where TPINSCRICAO = 1 ) AS NRCNPJ" &
                       " From TCMG_COMPETENCIA " &
                       " Where DT_COMPETENCIA = #" & Format6(Format6("01/" & Format6(parMes, "00", 0, 0) & "/" & parExercicio, "DD/MM/YYYY", 0, 0), "mm/dd/yyyy", 0, 0) & "#", 0, glbDatabaseEmpresaODBC, lcoRecordset) = False Then
            mGeraTEREM = 0
            Exit Function
        End If

        If lcoRecordset.EOF Then
            mGeraTEREM = 0
            lcoRecordset.Close()
            Return mGeraTEREM
        Else
            Critica.ValidarCamposTEREM(lcoRecordset)
            If Me.Critica.ExisteCritica(Me.Critica.TEREM) Then
                mGeraTEREM = 0
                GoTo L1
            End If
        End If
        lcoRecordset.MoveFirst()
        lcoGerouArquivo = False
        If Not lcoRecordset.EOF Then
            lcoArquivoNumero = FreeFile6(0)
            Call FileOpen6(lcoArquivoNumero, glfDiretorio & "\TEREM.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            ' With no previous row, the line is type 1 and is written. Otherwise it is type 2 and
            ' is written only when a compared field changed.
            If lcoRecordset2018 Is Nothing Then 'primeiro mes
                lcoGerouArquivo = True
                lcoTipoGeracao = 1
            ElseIf lcoRecordset2018.EOF Then 'primeiro mes
                lcoGerouArquivo = True
                lcoTipoGeracao = 1
            Else
                lcoTipoGeracao = 2
                'somente gera quando houver alteração
                'na Lei e DATA DA COMPETENCIA MAIOR OU IGUAL
                'a 01/01/2018 A CRÍTICA ACIMA EXIGE Q DEVE CONSTAR ESSAS INFORMAÇÕES
                'EM TODAS AS COMPETÊNCIAS DE 2018
                If Format6(Format6("01/" & Format6(parMes, "00", 0, 0) & "/" & parExercicio, "DD/MM/YYYY", 0, 0), "yyyymmdd", 0, 0) > 20180101 Then
                    If lcoRecordset("vlrParaTeto").Value <> lcoRecordset2018("vlrParaTeto").Value Then
                        lcoGerouArquivo = True
                    End If
                    If lcoRecordset("NR_LEI_TETO").Value <> lcoRecordset2018("NR_LEI_TETO").Value Then
                        lcoGerouArquivo = True
                    End If
                    If lcoRecordset("DT_PUBLICACAO_LEI").Value <> lcoRecordset2018("DT_PUBLICACAO_LEI").Value Then
                        lcoGerouArquivo = True
                    End If
                Else
                    If lcoRecordset("vlrParaTeto").Value <> lcoRecordset2018("vlrParaTeto").Value Then
                        lcoGerouArquivo = True
                    End If
                End If

            End If

            ' An unchanged ceiling produces only the "99" line.
            If lcoGerouArquivo = False Then
                lcoLinhaGerada = "99"
            Else
                ' Line layout: 10, CNPJ (14 digits), the literal 201901, ceiling as 0.00,
                ' generation type, 01MMYYYY of the competência, law number (8 digits), then
                ' publication date as DDMMYYYY.
                lcoLinhaGerada = "10"
                lcoLinhaGerada = lcoLinhaGerada & ";"
                lcoLinhaGerada = lcoLinhaGerada & Format6(lcoRecordset("NRCNPJ").Value, "00000000000000", 0, 0)
                lcoLinhaGerada = lcoLinhaGerada & ";"
                lcoLinhaGerada = lcoLinhaGerada & "201901"
                lcoLinhaGerada = lcoLinhaGerada & ";"
                lcoLinhaGerada = lcoLinhaGerada & Format6(lcoRecordset("vlrParaTeto").Value, "0.00", 0, 0)
                lcoLinhaGerada = lcoLinhaGerada & ";"
                lcoLinhaGerada = lcoLinhaGerada & lcoTipoGeracao
                lcoLinhaGerada = lcoLinhaGerada & ";"
                'mes/ano de referencia da atualizacao do teto
                lcoLinhaGerada = lcoLinhaGerada & "01" & Format6(parMes, "00", 0, 0) & parExercicio
                lcoLinhaGerada = lcoLinhaGerada & ";"
                lcoLinhaGerada = lcoLinhaGerada & Format6(lcoRecordset("NR_LEI_TETO").Value, "00000000", 0, 0)
                lcoLinhaGerada = lcoLinhaGerada & ";"
                lcoLinhaGerada = lcoLinhaGerada & Format6(lcoRecordset("DT_PUBLICACAO_LEI").Value, "DDMMYYYY", 0, 0)
                lcoLinhaGerada = lcoLinhaGerada & ";"
                ' Type 2 adds the day before the competência (28022019 for March 2019) and the
                ' justification cut to 250 characters, or one space when blank. Type 1 fills both
                ' fields with blanks.
                If lcoTipoGeracao = 2 Then
                    lcoLinhaGerada = lcoLinhaGerada & Format6(DateAdd6("D", -1, Format6("01/" & Format6(parMes, "00", 0, 0) & "/" & parExercicio, "DD/MM/YYYY", 0, 0)), "DDMMYYYY", 0, 0)
                    lcoLinhaGerada = lcoLinhaGerada & ";"
                    If Left(Trim(lcoRecordset("DS_JUSTIFICATIVA").Value), 250) = "" Then
                        lcoLinhaGerada = lcoLinhaGerada & Space(1)
                    Else
                        lcoLinhaGerada = lcoLinhaGerada & Left(Trim(lcoRecordset("DS_JUSTIFICATIVA").Value), 250)
                    End If
                    lcoLinhaGerada = lcoLinhaGerada & ";"
                Else
                    lcoLinhaGerada = lcoLinhaGerada & Space(8)
                    lcoLinhaGerada = lcoLinhaGerada & ";"
                    lcoLinhaGerada = lcoLinhaGerada & Space(1)
                    lcoLinhaGerada = lcoLinhaGerada & ";"
                End If
            End If
            Call FilePrintLine6(lcoArquivoNumero, lcoLinhaGerada)
            Call FileClose6(lcoArquivoNumero)
            mGeraTEREM = -1
            lcoRecordset.Close()
            Return mGeraTEREM
        End If

L0:
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        mGeraTEREM = -99
L1:
        Call FileClose6(lcoArquivoNumero)
        If Not lcoRecordset.EOF Then
            lcoRecordset.Close()
        End If
    End Function
    ''' <summary>
    ''' Writes FLPGO.CSV: a header line (type 10) per contract and payment type with credit, debit
    ''' and net totals, followed by that group's detail lines (11 or 12). It first rebuilds and
    ''' fills the header and detail work tables through the mGeraFLPGO_* helpers, returning 0
    ''' without a file if any of them fails. Returns 0 after writing or when FLPGO criticas exist,
    ''' and -99 on error; both work tables are dropped after a successful write.
    ''' </summary>
    Public Function mGeraFLPGO(ByVal parnmTabela As String) As Short
        Dim lcoRecordset As DAORecordset
        Dim lcoArquivoNumero As Short
        Dim lcoLinhaGerada As String = ""
        Dim lcoSQL As String = ""
        Dim lcoSQLTodosVinculos As String = ""
        Dim lcoCPF As String = ""
        Dim lcoQuebraVinculo As String = ""
        Dim lcoChaveVinculo As String = ""
        Dim lcoMatricula As String = ""
        Dim lcoBookmark As Object = Nothing
        Dim lcoValorDebito As Decimal
        Dim lcoValorCredito As Decimal
        Dim lcoValorCalculado As Decimal
        Dim geradorDeMatricula As New GeradorMatricula
        ' 0 is also the success value: the normal path leaves it unchanged, and Gera checks only
        ' for -99.
        mGeraFLPGO = 0
        Dim lcoTabelaHeader As String = parnmTabela & "_HEADER"
        Dim lcoTabelaDetalhe As String = parnmTabela & "_DETALHE"
        If Not mGeraFLPGO_CriaTabela_Header(lcoTabelaHeader) Then Exit Function
        If Not mGeraFLPGO_CriaTabela_Detalhe(lcoTabelaDetalhe) Then Exit Function
        If Not mGeraFLPGO_Header(parnmTabela, lcoTabelaHeader) Then Exit Function
        If Not mGeraFLPGO_Detalhe(parnmTabela, lcoTabelaDetalhe) Then Exit Function
        On Error GoTo L0
        ' The join keeps only contracts that have detail rows. Ordering groups rows by contract,
        ' then payment type descending ('M', 'E', 'D'), then tipoRegistro, so credits (11) come
        ' before debits (12) in each group.
        lcoSQL = "SELECT H.*, D.tipoRegistro as tipoRegistroDet, D.indTipoPagamento as indTipoPagamentoDet, D.codRubrica, D.descTipoRubrica, D.vlrDetalhado "
        lcoSQL = lcoSQL + "  FROM " & NomeDatabaseGPWork & ".DBO." & lcoTabelaHeader & " H,  " & NomeDatabaseGPWork & ".DBO." & lcoTabelaDetalhe & " D"
        lcoSQL = lcoSQL + " WHERE H.cdEmpresa = D.cdEmpresa AND H.cdMatricula = D.cdMatricula AND H.Sqcontrato = D.Sqcontrato"
        lcoSQL = lcoSQL + " ORDER BY H.cdEmpresa, H.cdmatricula, H.sqcontrato, D.indTipoPagamento DESC, D.tipoRegistro "
        If Not supCreateRecordset(lcoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lcoRecordset) Then
            GoTo L0
        End If
        ' Validation runs only when rows exist; an empty join skips it and the file receives a
        ' single "99" line.
        If Not lcoRecordset.EOF Then
            Critica.ValidarCamposFLPGO(lcoRecordset)
            If Me.Critica.ExisteCritica(Me.Critica.FLPGO) Then
                mGeraFLPGO = 0
                GoTo L1
            End If

            lcoRecordset.MoveFirst()
            If lcoRecordset.EOF Then
                mGeraFLPGO = 0
                lcoRecordset.Close()
                Exit Function
            End If
        End If
        lcoArquivoNumero = FreeFile6(0)
        Call FileOpen6(lcoArquivoNumero, glfDiretorio & "\FLPGO.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        lcoQuebraVinculo = ""
        If lcoRecordset.EOF Then
            lcoLinhaGerada = "99"
            Call FilePrintLine6(lcoArquivoNumero, lcoLinhaGerada)
        End If

        Do While Not lcoRecordset.EOF
            TceMGForms.frmTCMGGeraArquivos.pnlAviso.Caption = "Aguarde... Gerando Arquivo Folha - " & Format6(((lcoRecordset.AbsolutePosition + 1) / lcoRecordset.RecordCount), "0.0000", 0, 0) * 100 & "%"
            TceMGForms.frmTCMGGeraArquivos.pnlAviso.Refresh()
            DoEvents6()
            If Me.glfCancelaGeracao Then Exit Function
            DoEvents6()
            ' The group key is "10" + company (4 digits) + matricula (9) + contract (2) + payment
            ' type. Company 1, matricula 123, contract 1 and type M give 10000100000012301M. A new
            ' key starts a header line.
            lcoCPF = "10" & Format6(Trim(lcoRecordset("CdEmpresa").Value), "0000", 0, 0) & Format6(Trim(lcoRecordset("cdMatricula").Value), "000000000", 0, 0) & Format6(Trim(lcoRecordset("sqContrato").Value), "00", 0, 0) & lcoRecordset("indTipoPagamentoDet").Value
            If lcoQuebraVinculo <> lcoCPF Then
                lcoQuebraVinculo = lcoCPF
                ' The generated matricula already ends with ";" and is reused for every detail
                ' line of the group.
                lcoMatricula = geradorDeMatricula.GerarMatricula(lcoRecordset("CdEmpresa").Value, lcoRecordset("cdMatricula").Value, lcoRecordset("sqContrato").Value, lcoRecordset("dtInclusao").Value) & ";"
                lcoValorDebito = 0
                lcoValorCredito = 0
                lcoValorCalculado = 0
                ' Bookmarks the group's first row, then scans forward, summing 11 rows as credit
                ' and 12 rows as debit until the key changes. It then returns to the bookmark so
                ' the outer loop still writes each row's detail line.
                lcoBookmark = CloneArray6(Of Byte)(lcoRecordset.Bookmark, False)
                lcoChaveVinculo = "10" & Format6(Trim(lcoRecordset("CdEmpresa").Value), "0000", 0, 0) & Format6(Trim(lcoRecordset("cdMatricula").Value), "000000000", 0, 0) & Format6(Trim(lcoRecordset("sqContrato").Value), "00", 0, 0) & lcoRecordset("indTipoPagamentoDet").Value
                Do While Not lcoRecordset.EOF And lcoQuebraVinculo = lcoChaveVinculo
                    If lcoRecordset("tipoRegistroDet").Value = 11 Then
                        lcoValorCredito = lcoValorCredito + lcoRecordset("vlrDetalhado").Value
                    ElseIf lcoRecordset("tipoRegistroDet").Value = 12 Then
                        lcoValorDebito = lcoValorDebito + lcoRecordset("vlrDetalhado").Value
                    End If
                    lcoRecordset.MoveNext()
                    If Not lcoRecordset.EOF Then
                        lcoChaveVinculo = "10" & Format6(Trim(lcoRecordset("CdEmpresa").Value), "0000", 0, 0) & Format6(Trim(lcoRecordset("cdMatricula").Value), "000000000", 0, 0) & Format6(Trim(lcoRecordset("sqContrato").Value), "00", 0, 0) & lcoRecordset("indTipoPagamentoDet").Value
                    End If
                Loop
                ' Net = credit - debit; its sign chooses the nature letter at the end of the
                ' header line.
                lcoValorCalculado = lcoValorCredito - lcoValorDebito
                lcoRecordset.Bookmark = CloneArray6(lcoBookmark)
                lcoLinhaGerada = "10"
                'TIPO DE REGISTRO
                lcoLinhaGerada = lcoLinhaGerada & ";"
                'MATRICULA
                lcoLinhaGerada = lcoLinhaGerada & lcoMatricula
                'REGIME
                lcoLinhaGerada = lcoLinhaGerada & ";"
                lcoLinhaGerada = lcoLinhaGerada & "C"
                'INDICE TIPO PAGAMENTO
                lcoLinhaGerada = lcoLinhaGerada & ";"
                lcoLinhaGerada = lcoLinhaGerada & lcoRecordset("indTipoPagamentoDet").Value
                'DESCRICAO DO PAGAMENTO EXTRA
                lcoLinhaGerada = lcoLinhaGerada & ";"
                ' The extra-payment description is written only for payment type E; the header
                ' table holds 'Folha Extra' in that column.
                If lcoRecordset("indTipoPagamentoDet").Value = "E" Then
                    lcoLinhaGerada = lcoLinhaGerada & lcoRecordset("dscTipoPagExtra").Value
                Else
                    lcoLinhaGerada = lcoLinhaGerada & Space(1)
                End If
                'SITUACAO SERVIDOR PENSIONISTA
                lcoLinhaGerada = lcoLinhaGerada & ";"
                lcoLinhaGerada = lcoLinhaGerada & lcoRecordset("indSituacaoServidorPensionista").Value
                lcoLinhaGerada = lcoLinhaGerada & ";"
                ' Pension fields are filled only for situation P: instituidor CPF in 11 digits,
                ' death date and TCE dependency type. Other situations get three single-space
                ' fields.
                If lcoRecordset("indSituacaoServidorPensionista").Value = "P" Then
                    'CPF DO INSTITUIDOR -> PENSAO
                    lcoLinhaGerada = lcoLinhaGerada & Format6(Trim(lcoRecordset("nrCPFInstituidor").Value), "00000000000", 0, 0)
                    lcoLinhaGerada = lcoLinhaGerada & ";"
                    'DATA DO OBITO DO INSTITUIDOR -> PENSAO
                    lcoLinhaGerada = lcoLinhaGerada & Format6(lcoRecordset("datObitoInstituidor").Value, "DDMMYYYY", 0, 0)
                    lcoLinhaGerada = lcoLinhaGerada & ";"
                    'TIPO DE DEPENDENTE -> PENSAO - TCE
                    lcoLinhaGerada = lcoLinhaGerada & lcoRecordset("tipoDependencia").Value
                    lcoLinhaGerada = lcoLinhaGerada & ";"
                Else
                    lcoLinhaGerada = lcoLinhaGerada & Space(1) & ";"
                    lcoLinhaGerada = lcoLinhaGerada & Space(1) & ";"
                    lcoLinhaGerada = lcoLinhaGerada & Space(1) & ";"
                End If
                'SITUACAO PENSIONISTA / SITUACAO INATIVO / SITUACAO EXONERADO
                If Trim(lcoRecordset("indSituacaoServidorPensionista").Value) = "O" Then
                    lcoLinhaGerada = lcoLinhaGerada & lcoRecordset("indSituacaoServidorPensionista").Value
                Else
                    lcoLinhaGerada = lcoLinhaGerada & Space(1)
                End If

                lcoLinhaGerada = lcoLinhaGerada & ";"

                If IsDate6(lcoRecordset("DATCONCESSAOAPOSENTADORIAPENSAO").Value) And (Trim(lcoRecordset("indSituacaoServidorPensionista").Value) = "I" Or Trim(lcoRecordset("indSituacaoServidorPensionista").Value) = "P") Then
                    lcoLinhaGerada = lcoLinhaGerada & Format6(lcoRecordset("DATCONCESSAOAPOSENTADORIAPENSAO").Value, "DDMMYYYY", 0, 0)
                Else
                    lcoLinhaGerada = lcoLinhaGerada & Space(8)
                End If

                lcoLinhaGerada = lcoLinhaGerada & ";"

                ' For situation P, the seven cargo fields are single spaces. Others get the
                ' description (up to 120 characters, or 120 spaces when null or empty), the
                ' 6-digit code and the sigla mapped from codes 1-8 and 99 to three letters.
                If Trim(lcoRecordset("indSituacaoServidorPensionista").Value) <> "P" Then
                    If IsNullOrEmpty(lcoRecordset("dscCargo").Value) Then
                        lcoLinhaGerada = lcoLinhaGerada & Space(120)
                    Else
                        lcoLinhaGerada = lcoLinhaGerada & Trim(Left(lcoRecordset("dscCargo").Value, 120))
                    End If

                    lcoLinhaGerada = lcoLinhaGerada & ";"

                    If IsNull(lcoRecordset("codCargo").Value) Then
                        lcoLinhaGerada = lcoLinhaGerada & Space(6)
                    Else
                        lcoLinhaGerada = lcoLinhaGerada & Trim(Format6(lcoRecordset("codCargo").Value, "000000", 0, 0))
                    End If

                    lcoLinhaGerada = lcoLinhaGerada & ";"

                    ' A sigla outside 1-8 and 99 appends nothing, leaving the field empty between
                    ' its semicolons.
                    Select Case lcoRecordset("sglCargo").Value
                        Case 1
                            lcoLinhaGerada = lcoLinhaGerada & "CEF"
                        Case 2
                            lcoLinhaGerada = lcoLinhaGerada & "CRA"
                        Case 3
                            lcoLinhaGerada = lcoLinhaGerada & "CRR"
                        Case 4
                            lcoLinhaGerada = lcoLinhaGerada & "FPU"
                        Case 5
                            lcoLinhaGerada = lcoLinhaGerada & "EPU"
                        Case 6
                            lcoLinhaGerada = lcoLinhaGerada & "APO"
                        Case 7
                            lcoLinhaGerada = lcoLinhaGerada & "STP"
                        Case 8
                            lcoLinhaGerada = lcoLinhaGerada & "MIL"
                        Case 99
                            lcoLinhaGerada = lcoLinhaGerada & "OTC"
                    End Select

                    lcoLinhaGerada = lcoLinhaGerada & ";"

                    ' The sigla description is written only for sigla 99; dscAPO, reqCargo and
                    ' dscReqCargo fall back to spaces when null or blank.
                    If lcoRecordset("sglCargo").Value = 99 Then
                        lcoLinhaGerada = lcoLinhaGerada & Left(Trim(lcoRecordset("dscSiglaCargo").Value), 150)
                    Else
                        lcoLinhaGerada = lcoLinhaGerada & Space(1)
                    End If

                    lcoLinhaGerada = lcoLinhaGerada & ";"

                    If IsNull(lcoRecordset("dscAPO").Value) Then
                        lcoLinhaGerada = lcoLinhaGerada & Space(3)
                    ElseIf lcoRecordset("dscAPO").Value = "" Then
                        lcoLinhaGerada = lcoLinhaGerada & Space(3)
                    Else
                        lcoLinhaGerada = lcoLinhaGerada & lcoRecordset("dscAPO").Value
                    End If

                    lcoLinhaGerada = lcoLinhaGerada & ";"

                    If IsNull(lcoRecordset("reqCargo").Value) Then
                        lcoLinhaGerada = lcoLinhaGerada & Space(1)
                    Else
                        lcoLinhaGerada = lcoLinhaGerada & lcoRecordset("reqCargo").Value
                    End If

                    lcoLinhaGerada = lcoLinhaGerada & ";"

                    If IsNull(lcoRecordset("dscReqCargo").Value) Then
                        lcoLinhaGerada = lcoLinhaGerada & Space(1)
                    ElseIf Trim(lcoRecordset("dscReqCargo").Value) = "" Then
                        lcoLinhaGerada = lcoLinhaGerada & Space(1)
                    Else
                        lcoLinhaGerada = lcoLinhaGerada & lcoRecordset("dscReqCargo").Value
                    End If
                Else
                    'DESCRICAO DO CARGO
                    lcoLinhaGerada = lcoLinhaGerada & Space(1)
                    lcoLinhaGerada = lcoLinhaGerada & ";"
                    'CODIGO DO CARGO
                    lcoLinhaGerada = lcoLinhaGerada & Space(1)
                    lcoLinhaGerada = lcoLinhaGerada & ";"
                    'SIGLA DO CARGO
                    lcoLinhaGerada = lcoLinhaGerada & Space(1)
                    lcoLinhaGerada = lcoLinhaGerada & ";"
                    'DESCRICAO DA SIGLA
                    lcoLinhaGerada = lcoLinhaGerada & Space(1)
                    lcoLinhaGerada = lcoLinhaGerada & ";"
                    'APO
                    lcoLinhaGerada = lcoLinhaGerada & Space(1)
                    lcoLinhaGerada = lcoLinhaGerada & ";"
                    'REQUISITO
                    lcoLinhaGerada = lcoLinhaGerada & Space(1)
                    lcoLinhaGerada = lcoLinhaGerada & ";"
                    'REQUISITO DESCRICAO
                    lcoLinhaGerada = lcoLinhaGerada & Space(1)
                End If

                lcoLinhaGerada = lcoLinhaGerada & ";"

                If IsNullOrEmpty(lcoRecordset("indCessao").Value) Then
                    lcoLinhaGerada = lcoLinhaGerada & Space(1)
                Else
                    lcoLinhaGerada = lcoLinhaGerada & lcoRecordset("indCessao").Value
                End If

                lcoLinhaGerada = lcoLinhaGerada & ";"

                ' Lotação is written, cut to 250 characters, only when it is non-blank and the
                ' situation is not P.
                If Trim(lcoRecordset("dscLotacao").Value) <> "" And Trim(lcoRecordset("indSituacaoServidorPensionista").Value) <> "P" Then
                    lcoLinhaGerada = lcoLinhaGerada & Trim(Left(lcoRecordset("dscLotacao").Value, 250))
                Else
                    lcoLinhaGerada = lcoLinhaGerada & Space(1)
                End If

                lcoLinhaGerada = lcoLinhaGerada & ";"


                If IsNull(lcoRecordset("indSalaAula").Value) Then
                    lcoLinhaGerada = lcoLinhaGerada & Space(1) & ";"
                Else
                    lcoLinhaGerada = lcoLinhaGerada & lcoRecordset("indSalaAula").Value & ";"
                End If

                ' Weekly hours (format 00.00, so 48 gives 48.00) and the effective exercise date
                ' are replaced by blanks for pensioners.
                If Trim(lcoRecordset("indSituacaoServidorPensionista").Value) <> "P" Then
                    lcoLinhaGerada = lcoLinhaGerada & Format6(lcoRecordset("vlrCargaHorariaSemanal").Value, "00.00", 0, 0)
                    lcoLinhaGerada = lcoLinhaGerada & ";"
                    lcoLinhaGerada = lcoLinhaGerada & Format6(lcoRecordset("DATEFETEXERCICIO").Value, "DDMMYYYY", 0, 0)
                Else
                    lcoLinhaGerada = lcoLinhaGerada & Space(1)
                    lcoLinhaGerada = lcoLinhaGerada & ";"
                    lcoLinhaGerada = lcoLinhaGerada & Space(8)
                End If

                lcoLinhaGerada = lcoLinhaGerada & ";"

                ' Function start and end dates are written only for siglas 2 and 3, and only when
                ' the value is a date.
                If IsDate6(lcoRecordset("datComissionado").Value) And (lcoRecordset("sglCargo").Value = 2 Or lcoRecordset("sglCargo").Value = 3) Then
                    lcoLinhaGerada = lcoLinhaGerada & Format6(lcoRecordset("datComissionado").Value, "DDMMYYYY", 0, 0)
                Else
                    lcoLinhaGerada = lcoLinhaGerada & Space(8)
                End If

                lcoLinhaGerada = lcoLinhaGerada & ";"
                ' The exclusion date is written only for situation O, and only when its month is
                ' not after the competência's. Exclusion 15/04/2019 against competência March 2019
                ' gives eight spaces.
                If IsDate6(lcoRecordset("datExclusao").Value) And Trim(lcoRecordset("indSituacaoServidorPensionista").Value) = "O" Then
                    If Format6(Format6(lcoRecordset("datExclusao").Value, "DD/MM/YYYY", 0, 0), "YYYYMM", 0, 0) <= Format6(Format6(glfdtCompetencia, "DD/MM/YYYY", 0, 0), "YYYYMM", 0, 0) Then
                        lcoLinhaGerada = lcoLinhaGerada & Format6(lcoRecordset("datExclusao").Value, "DDMMYYYY", 0, 0)
                    Else
                        lcoLinhaGerada = lcoLinhaGerada & Space(8)
                    End If
                Else
                    lcoLinhaGerada = lcoLinhaGerada & Space(8)
                End If
                lcoLinhaGerada = lcoLinhaGerada & ";"

                If IsDate6(lcoRecordset("datComissionadoExclusao").Value) And (lcoRecordset("sglCargo").Value = 2 Or lcoRecordset("sglCargo").Value = 3) Then
                    lcoLinhaGerada = lcoLinhaGerada & Format6(lcoRecordset("datComissionadoExclusao").Value, "DDMMYYYY", 0, 0)
                Else
                    lcoLinhaGerada = lcoLinhaGerada & Space(8)
                End If

                lcoLinhaGerada = lcoLinhaGerada & ";"
                'VALOR REMUNERACAO BRUTA
                lcoLinhaGerada = lcoLinhaGerada & Format6(lcoValorCredito, "0.00", 0, 0) & ";"
                'VALOR DE DESCONTOS
                lcoLinhaGerada = lcoLinhaGerada & Format6(lcoValorDebito, "0.00", 0, 0) & ";"

                ' The net is compared after rounding to two decimals. Zero writes 0.00 with C. A
                ' negative net writes its absolute value with D, so credit 3000 and debit 3500
                ' give 500.00;D. A positive net writes its value with C.
                Select Case Format6(lcoValorCalculado, "0.00", 0, 0)
                    Case 0
                        'VALOR REMUNERACAO LIQUIDA
                        lcoLinhaGerada = lcoLinhaGerada & Format6(lcoValorCalculado, "0.00", 0, 0) & ";"
                        'INDICE DE NATUREZA PAGAMENTO
                        lcoLinhaGerada = lcoLinhaGerada & "C"
                    Case Is < 0
                        'VALOR REMUNERACAO LIQUIDA
                        lcoLinhaGerada = lcoLinhaGerada & Format6((lcoValorCalculado * -1), "0.00", 0, 0) & ";"
                        'INDICE DE NATUREZA PAGAMENTO
                        lcoLinhaGerada = lcoLinhaGerada & "D"
                    Case Else
                        'VALOR REMUNERACAO LIQUIDA
                        lcoLinhaGerada = lcoLinhaGerada & Format6(lcoValorCalculado, "0.00", 0, 0) & ";"
                        'INDICE DE NATUREZA PAGAMENTO
                        lcoLinhaGerada = lcoLinhaGerada & "C"
                End Select

                lcoLinhaGerada = lcoLinhaGerada & ";"
                lcoLinhaGerada = modGPLIB.Tira_Enter(lcoLinhaGerada)
                Call FilePrintLine6(lcoArquivoNumero, lcoLinhaGerada)
            End If
            ' Every row of the group, including the one that opened it, yields a detail line when
            ' its value is above zero. Zero or negative rows are left out of the file but were
            ' already counted in the header totals.
            If lcoRecordset("vlrDetalhado").Value > 0 Then
                ' Detail layout: type, payment type, matricula, rubric code in 4 digits,
                ' description, value as 0.00.
                lcoLinhaGerada = lcoRecordset("tipoRegistroDet").Value & ";"
                lcoLinhaGerada = lcoLinhaGerada & lcoRecordset("indTipoPagamentoDet").Value & ";"
                lcoLinhaGerada = lcoLinhaGerada & lcoMatricula & ";"
                lcoLinhaGerada = lcoLinhaGerada & Format6(lcoRecordset("codRubrica").Value, "0000", 0, 0) & ";"
                ' The nature description is written only for credit rubrics 1099, 1299, 1899,
                ' 6129, 9939 and 9989 and debit rubrics 9222 and 9299; every other rubric gets one
                ' space.
                Select Case lcoRecordset("tipoRegistroDet").Value
                    Case 11
                        Select Case lcoRecordset("codRubrica").Value
                            Case 1099
                                lcoLinhaGerada = lcoLinhaGerada & lcoRecordset("descTipoRubrica").Value
                            Case 1299
                                lcoLinhaGerada = lcoLinhaGerada & lcoRecordset("descTipoRubrica").Value
                            Case 1899
                                lcoLinhaGerada = lcoLinhaGerada & lcoRecordset("descTipoRubrica").Value
                            Case 6129
                                lcoLinhaGerada = lcoLinhaGerada & lcoRecordset("descTipoRubrica").Value
                            Case 9939
                                lcoLinhaGerada = lcoLinhaGerada & lcoRecordset("descTipoRubrica").Value
                            Case 9989
                                lcoLinhaGerada = lcoLinhaGerada & lcoRecordset("descTipoRubrica").Value
                            Case Else
                                lcoLinhaGerada = lcoLinhaGerada & Space(1)
                        End Select
                    Case 12
                        Select Case lcoRecordset("codRubrica").Value
                            Case 9222
                                lcoLinhaGerada = lcoLinhaGerada & lcoRecordset("descTipoRubrica").Value
                            Case 9299
                                lcoLinhaGerada = lcoLinhaGerada & lcoRecordset("descTipoRubrica").Value
                            Case Else
                                lcoLinhaGerada = lcoLinhaGerada & Space(1)
                        End Select
                    Case Else
                        lcoLinhaGerada = lcoLinhaGerada & Space(1)
                End Select
                lcoLinhaGerada = lcoLinhaGerada & ";"
                lcoLinhaGerada = lcoLinhaGerada & Format6(lcoRecordset("vlrDetalhado").Value, "0.00", 0, 0) & ";"
                Call FilePrintLine6(lcoArquivoNumero, lcoLinhaGerada)
            End If
            lcoRecordset.MoveNext()
        Loop
        ' A FLPGO critica present at the end returns 0 through L1, which closes the file.
        If Me.Critica.ExisteCritica(Me.Critica.FLPGO) Then
            mGeraFLPGO = 0
            GoTo L1
        End If

        Call FileClose6(lcoArquivoNumero)
        mGera_Deleta_Tabela_GPWork(lcoTabelaHeader)
        mGera_Deleta_Tabela_GPWork(lcoTabelaDetalhe)
        Exit Function
L0:
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        mGeraFLPGO = -99
L1:
        Call FileClose6(lcoArquivoNumero)
        If Not lcoRecordset.EOF Then
            lcoRecordset.Close()
        End If
    End Function

    ''' <summary>
    ''' Writes RESPINF.CSV only when the selection option is "T"; any other option returns -1
    ''' without creating the file. The responsible person is the TCMG_RESPONSAVEL row with ID
    ''' IdResponsavel. The inner join with the person work table requires that person to be among
    ''' the selected people; otherwise an impeditive critica is added and 0 is returned.
    ''' </summary>
    Function mGeraRespinf(ByVal parExercicio As Short, ByVal parMes As Short, ByVal parnmTabela As String, ByVal dadosSelecaoFuncionario As Seleciona) As Short
        Dim lcoRecordset As DAORecordset
        Dim lcoSQL As String = ""
        Dim lcoArquivoNumero As Short
        Dim lcoRepinfLinha As String = ""
        Dim lcoExercicioMes As String = ""
        mGeraRespinf = -1
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
            ' "01/" + month + year in dd/mm/yyyy, e.g. 01/03/2019; this is the period start
            ' written on the line.
            lcoExercicioMes = Format6("01/" & parMes & "/" & parExercicio, "dd/mm/yyyy", 0, 0)
            lcoArquivoNumero = FreeFile6(0)
            Call FileOpen6(lcoArquivoNumero, glfDiretorio & "\RESPINF.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            lcoSQL = " SELECT TOP 1 " & glbCdEmpresa & " as cdEmpresa, R.ID, R.DT_INICIO_VIGENCIA as dtInicio, R.DT_FINAL_VIGENCIA as dtFinal,"
            lcoSQL = lcoSQL & " P.nmPessoa as NomeResponsavel, P.NrIdentidade as cartIdent, P.NmOrgaoIdentidade as orgEmissorCi, P.nrCPF as cpf, P.sgEstadoIdentidade, TBL.TIPODOCUMENTO, TBL.NRODOCUMENTO "
            lcoSQL = lcoSQL & " FROM TCMG_RESPONSAVEL R"
            lcoSQL = lcoSQL & " INNER JOIN PESSOA P"
            lcoSQL = lcoSQL & " ON R.ID_PESSOA_RESPONSAVEL = P.CdPessoa"
            lcoSQL = lcoSQL & " INNER JOIN " & NomeDatabaseGPWork & ".DBO." & parnmTabela & " TBL"
            lcoSQL = lcoSQL & " ON TBL.cdPessoa = P.CdPessoa"
            lcoSQL = lcoSQL & " WHERE R.id = " & Me.IdResponsavel
            lcoSQL = lcoSQL & " ORDER BY dtFinal DESC"
            If Not supCreateRecordset(lcoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lcoRecordset) Then
                supRollback()
                supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
                mGeraRespinf = -99
            Else
                If lcoRecordset.EOF Then
                    Critica.AdicionarCriticaImpeditiva(Critica.RESPINF, "O responsável (empresa " & glbCdEmpresa & ") (data " & lcoExercicioMes & ") não foi parametrizado")
                    mGeraRespinf = 0
                    GoTo L0
                Else
                    Critica.ValidarCamposRESPINF(lcoRecordset)
                    If Me.Critica.ExisteCritica(Me.Critica.RESPINF) Then
                        mGeraRespinf = 0
                        GoTo L0
                    End If

                    'CPF
                    lcoRepinfLinha = Format6(Trim(lcoRecordset("cpf").Value), "00000000000", 0, 0) & ";"
                    'Data Inicial
                    lcoRepinfLinha = lcoRepinfLinha & Format6(lcoExercicioMes, "ddmmyyyy", 0, 0) & ";"
                    'Data Final
                    lcoRepinfLinha = lcoRepinfLinha & Format6(DateAdd6("d", -1, DateAdd6("m", 1, lcoExercicioMes)), "ddmmyyyy", 0, 0)

                    ' The line holds the CPF (11 digits), the month's first day and its last day
                    ' as ddmmyyyy: 01032019 and 31032019 for March 2019.
                    Call FilePrintLine6(lcoArquivoNumero, lcoRepinfLinha)
                    Call FileClose6(lcoArquivoNumero)
                    mGeraRespinf = -1
                    GoTo L1
                End If
            End If
L0:
            Call FileClose6(lcoArquivoNumero)
            If Not lcoRecordset.EOF Then
                lcoRecordset.Close()
            End If
        End If
L1:
    End Function
    ''' <summary>
    ''' Writes CONSID.CSV holding only the "99" line, with no data query, and returns -1.
    ''' </summary>
    Function mGeraCONSID() As Short
        Dim lcoArquivoNumero As Short = FreeFile6(0)
        Dim lcoLinhaGerada As String = ""
        mGeraCONSID = -1
        Call FileOpen6(lcoArquivoNumero, glfDiretorio & "\CONSID.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        lcoLinhaGerada = "99"
        Call FilePrintLine6(lcoArquivoNumero, lcoLinhaGerada)
        Call FileClose6(lcoArquivoNumero)
    End Function

    ''' <summary>
    ''' Creates the TCMG_COMPETENCIA row for glfdtCompetencia by copying the previous month's
    ''' ceiling data. It then copies that month's verba links in the remuneration, discount and
    ''' ceiling-deduction tables to the new row, all inside one transaction. An existing row for the
    ''' month is left untouched and the function returns False, the same value as a failure; True
    ''' comes only after the commit.
    ''' </summary>
    Public Function CopiaDadosCompetenciaAnterior() As Boolean Implements ISicomGera.CopiaDadosCompetenciaAnterior
        Dim lcoRecordset As DAORecordset
        Dim lcoLastId As Short
        Dim lcoNewLastId As Short
        On Error GoTo L0
        CopiaDadosCompetenciaAnterior = False
        If Not supCreateRecordset("SELECT ID FROM TCMG_COMPETENCIA" & " WHERE DT_COMPETENCIA = #" & Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lcoRecordset) Then
            GoTo L0
        End If
        If Not lcoRecordset.EOF Then
            lcoRecordset.Close()
            Exit Function
        End If
        lcoRecordset.Close()
        ' From here on every failure jumps to L0, which rolls back the new row and any links
        ' already copied.
        supBeginTrans()
        If Not supCreateRecordset("INSERT INTO TCMG_COMPETENCIA (" &
                              "  DT_COMPETENCIA," &
                              "  VL_TETOREMUNERATORIO," &
                                "  DS_JUSTIFICATIVA, " &
                                "  NR_LEI_TETO," &
                                "  DT_PUBLICACAO_LEI" &
                              ")" &
                              " SELECT " &
                              " #" & Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#" &
                              ", VL_TETOREMUNERATORIO, DS_JUSTIFICATIVA, NR_LEI_TETO, DT_PUBLICACAO_LEI FROM TCMG_COMPETENCIA" &
                              " WHERE DT_COMPETENCIA = #" & Format6(DateAdd6("M", -1, glfdtCompetencia), "MM/DD/YYYY", 0, 0) & "# ",
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            GoTo L0
        End If
        ' Reads the previous and new IDs by date; when the previous month has no row, the INSERT
        ' adds nothing and both IDs stay 0.
        If Not supCreateRecordset("SELECT ID FROM TCMG_COMPETENCIA" & " WHERE DT_COMPETENCIA = #" & Format6(DateAdd6("M", -1, glfdtCompetencia), "MM/DD/YYYY", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lcoRecordset) Then
            GoTo L0
        Else
            If Not lcoRecordset.EOF Then
                lcoLastId = Val(lcoRecordset("ID").Value)
            End If
            lcoRecordset.Close()
        End If

        If Not supCreateRecordset("SELECT ID FROM TCMG_COMPETENCIA" & " WHERE DT_COMPETENCIA = #" & Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lcoRecordset) Then
            GoTo L0
        Else
            If Not lcoRecordset.EOF Then
                lcoNewLastId = Val(lcoRecordset("ID").Value)
            End If
            lcoRecordset.Close()
        End If

        ' Each copy re-inserts the previous month's rows with FK_TCMG_COMPETENCIA replaced by the
        ' new ID, so the new month starts with every CD_VERBA link the previous one had.
        glbSQL = "INSERT INTO TCMG_VERBA_REMUNERACAO ("
        glbSQL += "FK_TCMG_COMPETENCIA,"
        glbSQL += "CD_VERBA, "
        glbSQL += "CD_TIPOREMUNERACAOTCE) "
        glbSQL += " SELECT "
        glbSQL &= lcoNewLastId
        glbSQL += ", CD_VERBA , CD_TIPOREMUNERACAOTCE "
        glbSQL += " FROM TCMG_VERBA_REMUNERACAO WHERE FK_TCMG_COMPETENCIA = " & lcoLastId
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            GoTo L0
        End If
        glbSQL = "INSERT INTO TCMG_VERBA_DESCONTO ("
        glbSQL += "FK_TCMG_COMPETENCIA,"
        glbSQL += "CD_VERBA,"
        glbSQL += "CD_TIPODESCONTOTCE) "
        glbSQL += " SELECT "
        glbSQL &= lcoNewLastId
        glbSQL += ", CD_VERBA "
        glbSQL += ", CD_TIPODESCONTOTCE"
        glbSQL += " FROM TCMG_VERBA_DESCONTO WHERE FK_TCMG_COMPETENCIA = " & lcoLastId
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            GoTo L0
        End If

        glbSQL = "INSERT INTO TCMG_VERBA_DEDUCOES_TETO_REMUN ("
        glbSQL += "FK_TCMG_COMPETENCIA,"
        glbSQL += "CD_VERBA)"
        glbSQL += " SELECT "
        glbSQL &= lcoNewLastId
        glbSQL += ", CD_VERBA "
        glbSQL += " FROM TCMG_VERBA_DEDUCOES_TETO_REMUN WHERE FK_TCMG_COMPETENCIA = " & lcoLastId
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            GoTo L0
        End If
        supCommitTrans()
        Return True
L0:
        supRollback()
    End Function
    ''' <summary>
    ''' Returns the distinct CPF and contract rows of the person work table, ordered by CPF, in a
    ''' container that mGeraVinculo walks.
    ''' </summary>
    Function mGeraVinculoLeitura(ByVal parnmTabela As String) As SULibrary.clsContainer
        Dim lcoSQL As String = "SELECT DISTINCT NUMCPF, CDEMPRESA, TIPOREGISTRO, CDMATRICULA, SQCONTRATO,DTINCLUSAO FROM " & NomeDatabaseGPWork & ".DBO." & parnmTabela & " ORDER BY numCPF "

        mGeraVinculoLeitura = New SULibrary.clsContainer
        mGeraVinculoLeitura.LoadFromSQL(lcoSQL, glbDatabaseEmpresaODBC, 0, False)
    End Function

    ''' <summary>
    ''' Writes VIAP.CSV with one line per distinct contract of the person work table, sending each
    ''' through the baixa lógica keyed by CPF plus contract. Returns 0 when VIAP criticas already
    ''' exist, -99 on error, and -1 otherwise, including on cancellation.
    ''' </summary>
    Function mGeraVinculo(ByVal parnmTabela As String) As Short
        Dim lcoArquivoNumero As Short
        Dim lcoLinhaGerada As String = ""
        Dim lcoLinhaLogGerada As String = ""
        Dim lcoGerouArquivo As Boolean = False
        Dim lcoCPFCodigoMatricula As String = ""
        Dim geradorDeMatricula As New GeradorMatricula
        Dim lcoMatriculas As SULibrary.clsContainer
        mGeraVinculo = -1
        On Error GoTo L0
        lcoMatriculas = mGeraVinculoLeitura(parnmTabela)
        lcoMatriculas.MoveFirst()
        ' No field validation runs here; only criticas already recorded for VIAP stop the file.
        If Critica.ExisteCritica(Critica.VIAP) Then
            mGeraVinculo = 0
            GoTo L1
        End If
        lcoArquivoNumero = FreeFile6(0)
        Call FileOpen6(lcoArquivoNumero, glfDiretorio & "\VIAP.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        If Not lcoMatriculas.EOF Then
            BaixaLogica.SetDadosCompentenciaAnterior(IdDataCompetencia, BaixaLogica.VIAP, CdEmpresa)
            Do While Not lcoMatriculas.EOF
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Caption = "Aguarde... Gerando Arquivo Vinculo - " & Format6((lcoMatriculas.Index + 1) / lcoMatriculas.Count, "0.00", 0, 0) * 100 & "%"
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Refresh()
                If Me.glfCancelaGeracao Then Exit Function
                DoEvents6()
                Dim lcoDtInclusao As Date = lcoMatriculas.FieldByName("dtInclusao").AsDate
                ' The same generated matricula fills both matricula columns of the line.
                Dim lcoMatricula As String = geradorDeMatricula.GerarMatricula(lcoMatriculas.FieldByName("cdEmpresa").AsInteger, lcoMatriculas.FieldByName("cdMatricula").AsInteger, lcoMatriculas.FieldByName("Sqcontrato").AsInteger, lcoDtInclusao)
                lcoLinhaGerada = "10;"
                lcoLinhaGerada = lcoLinhaGerada + Format6(Trim(lcoMatriculas.FieldByName("numCPF").AsString), "00000000000", 0, 0) + ";"
                lcoLinhaGerada = lcoLinhaGerada + lcoMatricula + ";"
                lcoLinhaGerada = lcoLinhaGerada + lcoMatricula + ";"
                lcoLinhaLogGerada = lcoLinhaGerada
                ' Baixa lógica key: CPF (11 digits) + company (4) + matricula (9) + contract (2).
                ' CPF 123, company 1, matricula 45 and contract 1 give 00000000123000100000004501.
                lcoCPFCodigoMatricula = Format6(Trim(lcoMatriculas.FieldByName("numCPF").AsString), "00000000000", 0, 0) & Format6(Trim(lcoMatriculas.FieldByName("cdEmpresa").AsString), "0000", 0, 0) & Format6(Trim(lcoMatriculas.FieldByName("cdMatricula").AsString), "000000000", 0, 0) & Format6(Trim(lcoMatriculas.FieldByName("Sqcontrato").AsString), "00", 0, 0)

                If BaixaLogica.EnviaDadoParaArquivo(lcoCPFCodigoMatricula, BaixaLogica.VIAP, lcoLinhaLogGerada, CdEmpresa) Then
                    Call FilePrintLine6(lcoArquivoNumero, lcoLinhaGerada)
                    lcoGerouArquivo = True
                End If
                ' Recorded whether or not the line was sent, so the next competência can compare
                ' against it.
                Me.BaixaLogica.InsertBaixaLogicaDados(Me.IdBaixaLogica, BaixaLogica.VIAP, Me.CdEmpresa, lcoCPFCodigoMatricula, lcoLinhaLogGerada, 0)
                lcoMatriculas.MoveNext()
            Loop
        Else
            lcoLinhaGerada = "99"
        End If

        If Not lcoGerouArquivo Then
            lcoLinhaGerada = "99"
            Call FilePrintLine6(lcoArquivoNumero, lcoLinhaGerada)
        End If

        Call FileClose6(lcoArquivoNumero)
        mGeraVinculo = -1
        Exit Function
L0:
        Call FileClose6(lcoArquivoNumero)
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        mGeraVinculo = -99
L1:
        Call FileClose6(lcoArquivoNumero)
        lcoMatriculas = Nothing
    End Function

    ''' <summary>
    ''' Builds one SELECT per company present in the person work table, each reading
    ''' HISTORICOAFASTAMENTO in that company's database. The SELECTs are chained with UNION ALL, and
    ''' ORDER BY NUMCPF is added after the last one. With no companies the container is returned
    ''' empty.
    ''' </summary>
    Function mGeraAFASTLeitura(ByVal parnmTabela As String) As SULibrary.clsContainer
        Dim lcoSQL As String = ""
        Dim lcoSQLBaseRolEmpresas As String = "SELECT DISTINCT R.CdEmpresa, R.nmFisicoDB FROM RolEmpresas R, " & NomeDatabaseGPWork & ".DBO." & parnmTabela & " P WHERE P.CDEMPRESA = R.CdEmpresa"
        Dim lcoEmpresas As New SULibrary.clsContainer
        Dim lcoDataInicial As String = Format6(glfdtCompetencia, "MM-DD-YYYY", 0, 0)
        Dim lcoDataFinal As String = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glfdtCompetencia)), "MM-DD-YYYY", 0, 0)
        mGeraAFASTLeitura = New SULibrary.clsContainer
        lcoEmpresas.LoadFromSQL(lcoSQLBaseRolEmpresas, glbDatabaseEmpresaODBC, 0, False)
        Do While Not lcoEmpresas.EOF
            lcoSQL = lcoSQL & "SELECT P.NUMCPF , P.CDEMPRESA , P.nome nmPessoa, P.CDMATRICULA , P.SQCONTRATO, P.dtInclusao, H.cdMotivoAfastamento, H.DtInicioAfastamento,"
            ' The predicted return falls back to the absence's end date when
            ' TCMG_HISTORICO_AFASTAMENTO has none.
            lcoSQL = lcoSQL & "       H.dtFimAfastamento , H.cdMotivoAfastamento, COALESCE(T.DATA_PREVISTA_RETORNO, H.dtFimAfastamento) DATA_PREVISTA_RETORNO,"
            lcoSQL = lcoSQL & "       MA.dsAfastamento, TA.CD_TIPO_AFASTAMENTO, TA.DS_TIPO_FASTAMENTO "
            lcoSQL = lcoSQL & "  FROM " & NomeDatabaseGPWork & ".DBO." & parnmTabela & " P,"
            lcoSQL = lcoSQL & "       " & lcoEmpresas.FieldByName("nmFisicoDB").AsString & ".DBO.HISTORICOAFASTAMENTO H"
            lcoSQL = lcoSQL & "       LEFT JOIN " & lcoEmpresas.FieldByName("nmFisicoDB").AsString & ".DBO.TCMG_HISTORICO_AFASTAMENTO T"
            lcoSQL = lcoSQL & "             ON T.CDMATRICULA = H.CdMatricula AND T.SQCONTRATO = H.SqContrato AND T.DTINICIOAFASTAMENTO = H.DtInicioAfastamento"
            lcoSQL = lcoSQL & "       LEFT JOIN " & lcoEmpresas.FieldByName("nmFisicoDB").AsString & ".DBO.TCMG_AFASTAMENTO_VERBA TAV ON TAV.FK_MOTIVOAFASTAMENTO = H.CdMotivoAfastamento"
            lcoSQL = lcoSQL & "       LEFT JOIN " & lcoEmpresas.FieldByName("nmFisicoDB").AsString & ".DBO.TCMG_TIPO_AFASTAMENTO TA ON TA.PKID = TAV.FK_TIPO_AFASTAMENTO"
            lcoSQL = lcoSQL & "       LEFT JOIN " & lcoEmpresas.FieldByName("nmFisicoDB").AsString & ".DBO.MotivoAfastamento MA ON MA.cdAfastamento = H.CdMotivoAfastamento"
            lcoSQL = lcoSQL & " WHERE P.cdMatricula = H.cdMatricula"
            lcoSQL = lcoSQL & "   AND P.SQCONTRATO = H.SqContrato"
            lcoSQL = lcoSQL & "   AND P.cdEmpresa = " & lcoEmpresas.FieldByName("cdEmpresa").AsString
            ' An absence is kept when it starts by the month's last day and ends on or after its
            ' first day, or has no end; for March 2019, 20/02 to 05/03 qualifies.
            lcoSQL = lcoSQL & "   AND H.DtInicioAfastamento <= #" & lcoDataFinal & "# AND (H.DtFimAfastamento >= #" & lcoDataInicial & "# OR H.DtFimAfastamento Is NULL)"
            ' Only absences longer than 15 days count, both ends included, with an open end
            ' treated as 12/31/2999. 01/03 to 15/03 is 15 days and is dropped; 01/03 to 16/03 is
            ' 16 days and is kept.
            lcoSQL = lcoSQL & "   AND (DATEDIFF(day, H.dtInicioAfastamento, COALESCE(dtFimAfastamento,'12/31/2999'))+1) > 15"
            lcoEmpresas.MoveNext()
            If Not lcoEmpresas.EOF Then
                lcoSQL = lcoSQL & " UNION ALL "
            Else
                lcoSQL = lcoSQL & " ORDER BY NUMCPF "
            End If
        Loop
        If Not lcoSQL = "" Then
            mGeraAFASTLeitura.LoadFromSQL(lcoSQL, glbDatabaseEmpresaODBC, 0, False)
        End If
    End Function

    ''' <summary>
    ''' Writes AFAST.CSV from the absences returned by mGeraAFASTLeitura. Each absence gets a type
    ''' 10 line; a type 20 line is added when it ended inside the month before its predicted return,
    ''' and in some cases a type 30 line. Lines go out as the baixa lógica allows. Returns 0 when
    ''' AFAST criticas exist, -99 on error and -1 otherwise.
    ''' </summary>
    Function mGeraAFAST(ByVal parnmTabela As String) As Short
        Dim lcoArquivoNumero As Short
        Dim lcoLinhaGerada As String = ""
        Dim lcoCPFCodigoMatricula As String = ""
        Dim lcoChaveMatricula As String = ""
        Dim lcoChaveMatriculaDelecao As String = ""
        Dim lcoLinhaDeleteMatriculaGerada As String = ""
        ' Last day of the competência month, used to ignore end dates that fall after it.
        Dim lcoDataFimCompetencia As String = DateAdd6("d", -1, DateAdd6("m", 1, glfdtCompetencia))
        Dim lcoGerouArquivo As Boolean = False
        Dim lcoLinhaMudancaMatriculaGerada As String = ""
        Dim lcoLinhaLogGerada As String = ""
        Dim lcoDataCriacao As String = ""
        Dim geradorDeMatricula As New GeradorMatricula
        Dim lcoMatriculas As SULibrary.clsContainer
        mGeraAFAST = -1
        On Error GoTo L0
        lcoMatriculas = mGeraAFASTLeitura(parnmTabela)
        Critica.ValidarCamposAFAST(lcoMatriculas)
        If Me.Critica.ExisteCritica(Me.Critica.AFAST) Then
            mGeraAFAST = 0
            GoTo L1
        End If
        lcoArquivoNumero = FreeFile6(0)
        Call FileOpen6(lcoArquivoNumero, glfDiretorio & "\AFAST.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        lcoMatriculas.MoveFirst()
        lcoChaveMatricula = ""
        lcoChaveMatriculaDelecao = ""
        lcoCPFCodigoMatricula = ""
        If Not lcoMatriculas.EOF Then
            BaixaLogica.SetDadosCompentenciaAnterior(IdDataCompetencia, BaixaLogica.AFAST, CdEmpresa)
            Do While Not lcoMatriculas.EOF
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Caption = "Aguarde... Gerando Arquivo Afastamentos - " & Format6((lcoMatriculas.Index + 1) / lcoMatriculas.Count, "0.00", 0, 0) * 100 & "%"
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Refresh()
                If Me.glfCancelaGeracao Then Exit Function
                DoEvents6()
                ' lcoDataCriacao is the absence's end date, blanked when it lies after the month:
                ' an absence ending 10/04/2019 counts as still open for March 2019.
                lcoDataCriacao = lcoMatriculas.FieldByName("dtFimAfastamento").AsString
                If lcoDataCriacao <> "" Then
                    If Format6(lcoDataCriacao, "yyyymmdd", 0, 0) > Format6(lcoDataFimCompetencia, "yyyymmdd", 0, 0) Then
                        lcoDataCriacao = ""
                    End If
                End If
                lcoChaveMatricula = Format6(Trim(lcoMatriculas.FieldByName("DATA_PREVISTA_RETORNO").AsString), "ddmmyyyy", 0, 0)
                ' Absence code: company (4 digits) + motive (3) + start as ddmmyyyy. Company 1,
                ' motive 12 and start 05/03/2019 give 000101205032019.
                lcoCPFCodigoMatricula = Format6(Trim(lcoMatriculas.FieldByName("cdEmpresa").AsString), "0000", 0, 0) & Format6(Trim(lcoMatriculas.FieldByName("cdMotivoAfastamento").AsString), "000", 0, 0) & Format6(Trim(lcoMatriculas.FieldByName("DtInicioAfastamento").AsString), "ddmmyyyy", 0, 0)
                Dim lcoDtInclusao As Date = lcoMatriculas.FieldByName("dtInclusao").AsDate
                lcoLinhaGerada = "10;"
                lcoLinhaGerada = lcoLinhaGerada + geradorDeMatricula.GerarMatricula(lcoMatriculas.FieldByName("cdEmpresa").AsInteger, lcoMatriculas.FieldByName("cdMatricula").AsInteger, lcoMatriculas.FieldByName("Sqcontrato").AsInteger, lcoDtInclusao) & ";"
                lcoLinhaGerada = lcoLinhaGerada & lcoCPFCodigoMatricula & ";"
                lcoLinhaGerada = lcoLinhaGerada + Format6(Trim(lcoMatriculas.FieldByName("DtInicioAfastamento").AsString), "ddmmyyyy", 0, 0) & ";"
                lcoLinhaGerada = lcoLinhaGerada + lcoChaveMatricula & ";"
                ' The type description is written only for type 99; other types get one space.
                lcoLinhaGerada = lcoLinhaGerada + Format6(Trim(lcoMatriculas.FieldByName("CD_TIPO_AFASTAMENTO").AsString), "00", 0, 0) & ";"


                If lcoMatriculas.FieldByName("CD_TIPO_AFASTAMENTO").AsString = "99" Then
                    lcoLinhaGerada = lcoLinhaGerada + Trim(lcoMatriculas.FieldByName("dsAfastamento").AsString) & ";"
                Else
                    lcoLinhaGerada = lcoLinhaGerada + Space(1) & ";"
                End If

                lcoLinhaMudancaMatriculaGerada = ""
                ' A type 20 line is built when the absence has a predicted return and ended within
                ' the month before it. Ended 20/03 with predicted 30/03 gives
                ' "20;matricula;code;20032019;".
                If lcoMatriculas.FieldByName("DATA_PREVISTA_RETORNO").AsString <> "" And lcoDataCriacao <> "" Then
                    If Format6(Trim(lcoMatriculas.FieldByName("dtFimAfastamento").AsString), "yyyymmdd", 0, 0) < Format6(Trim(lcoMatriculas.FieldByName("DATA_PREVISTA_RETORNO").AsString), "yyyymmdd", 0, 0) Then
                        lcoLinhaMudancaMatriculaGerada = "20;"
                        lcoLinhaMudancaMatriculaGerada = lcoLinhaMudancaMatriculaGerada & geradorDeMatricula.GerarMatricula(lcoMatriculas.FieldByName("cdEmpresa").AsInteger, lcoMatriculas.FieldByName("cdMatricula").AsInteger, lcoMatriculas.FieldByName("Sqcontrato").AsInteger, lcoDtInclusao) & ";"
                        lcoLinhaMudancaMatriculaGerada = lcoLinhaMudancaMatriculaGerada & lcoCPFCodigoMatricula & ";"
                        lcoLinhaMudancaMatriculaGerada = lcoLinhaMudancaMatriculaGerada + Format6(Trim(lcoDataCriacao), "ddmmyyyy", 0, 0) & ";"
                    End If
                End If

                ' When the predicted-return text formats to 30121899, the absence type is 07, 08
                ' or 99, and the raw return text is non-empty, a type 30 line is built. It holds
                ' the competência's MMYYYY, the absence code and the return date.
                If lcoChaveMatricula = "30121899" Then
                    'Ultima Ocorrencia
                    lcoLinhaDeleteMatriculaGerada = ""
                    lcoChaveMatriculaDelecao = Format6(Trim(lcoMatriculas.FieldByName("CD_TIPO_AFASTAMENTO").AsString), "00", 0, 0)
                    lcoChaveMatricula = Format6(glfdtCompetencia, "MMYYYY", 0, 0)
                    If lcoChaveMatriculaDelecao = "07" Or lcoChaveMatriculaDelecao = "08" Or lcoChaveMatriculaDelecao = "99" Then
                        If lcoMatriculas.FieldByName("DATA_PREVISTA_RETORNO").AsString <> "" Then
                            lcoLinhaDeleteMatriculaGerada = "30;"
                            lcoLinhaDeleteMatriculaGerada = lcoLinhaDeleteMatriculaGerada & lcoChaveMatricula & ";"
                            lcoLinhaDeleteMatriculaGerada = lcoLinhaDeleteMatriculaGerada & lcoCPFCodigoMatricula & ";"
                            lcoLinhaDeleteMatriculaGerada = lcoLinhaDeleteMatriculaGerada & Format6(lcoMatriculas.FieldByName("DATA_PREVISTA_RETORNO").AsString, "DDMMYYYY", 0, 0) & ";"
                        End If
                    End If
                End If

                lcoLinhaLogGerada = lcoLinhaGerada
                ' Two baixa lógica keys: substitution (company, matricula, contract, start, code)
                ' and deletion (the same plus the in-month end date). The type 10 line is written
                ' only when both keys call for sending. A type 20 line is written whenever it
                ' exists, and the record is stored under the deletion key.
                Dim lcoChaveDelecao As String = Format6(Trim(lcoMatriculas.FieldByName("cdEmpresa").AsString), "0000", 0, 0) & Format6(Trim(lcoMatriculas.FieldByName("cdMatricula").AsString), "000000000", 0, 0) & Format6(Trim(lcoMatriculas.FieldByName("Sqcontrato").AsString), "00", 0, 0) & Format6(Trim(lcoMatriculas.FieldByName("DtInicioAfastamento").AsString), "ddmmyyyy", 0, 0) & Format6(Trim(lcoDataCriacao), "ddmmyyyy", 0, 0) & lcoCPFCodigoMatricula
                Dim lcoChaveSubstituicao As String = Format6(Trim(lcoMatriculas.FieldByName("cdEmpresa").AsString), "0000", 0, 0) & Format6(Trim(lcoMatriculas.FieldByName("cdMatricula").AsString), "000000000", 0, 0) & Format6(Trim(lcoMatriculas.FieldByName("Sqcontrato").AsString), "00", 0, 0) & Format6(Trim(lcoMatriculas.FieldByName("DtInicioAfastamento").AsString), "ddmmyyyy", 0, 0) & lcoCPFCodigoMatricula


                If BaixaLogica.EnviaDadoParaArquivo(lcoChaveSubstituicao, BaixaLogica.AFAST, lcoLinhaLogGerada, CdEmpresa) Then
                    If BaixaLogica.EnviaDadoParaArquivo(lcoChaveDelecao, BaixaLogica.AFAST, lcoLinhaLogGerada, CdEmpresa) Then
                        Call FilePrintLine6(lcoArquivoNumero, lcoLinhaGerada)
                        If lcoLinhaMudancaMatriculaGerada <> "" Then
                            Call FilePrintLine6(lcoArquivoNumero, lcoLinhaMudancaMatriculaGerada)
                        End If
                        lcoGerouArquivo = True
                    Else
                        If lcoLinhaMudancaMatriculaGerada <> "" Then
                            Call FilePrintLine6(lcoArquivoNumero, lcoLinhaMudancaMatriculaGerada)
                            lcoGerouArquivo = True
                        End If
                    End If
                Else
                    If lcoLinhaMudancaMatriculaGerada <> "" Then
                        Call FilePrintLine6(lcoArquivoNumero, lcoLinhaMudancaMatriculaGerada)
                        lcoGerouArquivo = True
                    End If
                End If

                Me.BaixaLogica.InsertBaixaLogicaDados(Me.IdBaixaLogica, BaixaLogica.AFAST, Me.CdEmpresa, lcoChaveDelecao, lcoLinhaLogGerada, 0)

                ' A type 30 line is written only after some line has reached the file;
                ' lcoGerouArquivo tracks that across all absences so far, not just this one.
                If lcoGerouArquivo And lcoLinhaDeleteMatriculaGerada <> "" Then
                    Call FilePrintLine6(lcoArquivoNumero, lcoLinhaDeleteMatriculaGerada)
                End If
                lcoMatriculas.MoveNext()
            Loop
        Else
            lcoLinhaGerada = "99"
        End If

        If Not lcoGerouArquivo Then
            lcoLinhaGerada = "99"
            Call FilePrintLine6(lcoArquivoNumero, lcoLinhaGerada)
        End If

        Call FileClose6(lcoArquivoNumero)
        mGeraAFAST = -1
        Exit Function
L0:
        Call FileClose6(lcoArquivoNumero)
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        mGeraAFAST = -99
L1:
        Call FileClose6(lcoArquivoNumero)
        lcoMatriculas = Nothing
    End Function
    ''' <summary>
    ''' Runs the whole generation for the months from mskdtCompetencia to mskdtCompetenciaAte on
    ''' parFrm. It first checks mandatory parametrizations in every company, the destination folder,
    ''' and that the reference month's calculation is closed. Then, per month, it rebuilds the
    ''' person work table from all companies, prepares the baixa lógica remittance and calls the
    ''' generators, stopping on cancellation or -99. Criticas print a report and end the run; with
    ''' option "T", each month's files are zipped.
    ''' </summary>
    Public Sub Gera(ByRef parFrm As Object, ByVal dadosSelecaoFuncionario As Seleciona) Implements ISicomGera.Gera
        Dim lcoRetorno As Short
        Dim lcoExercicioMes As String = ""
        Dim lcoDataFimMes As String = ""
        Dim lcoNomeTabelaPesquisa As String = ""
        Dim lcoNomeTabelaPesquisaPessoa As String = ""
        Dim lcoNomeArquivoZip As String = ""
        Dim lcoRecordset As DAORecordset
        Dim lcoRecordset01 As DAORecordset
        Dim lcoZip As SULibrary.clsZIP
        Dim lcoBaixaLogicaID As Integer
        Dim lcoIdOrgao As Integer
        Dim lcoIdResponsavelID As Integer
        Dim lcoCodOrgao As Integer
        Dim lcoDiretorio As String = ""
        Dim lcoCDEMPRESAS() As Short
        Dim lcoConta As Short
        Dim lcoTabelaSelecaoAtual As String = ""
        Dim lcoErro As String = ""
        On Error GoTo L5
        parFrm.cmdCancelaProcesso.Visible = True
        Dim lcoBaixaLogica As New clsBaixaLogicaMG
        Dim lcoRelatorioDeCriticas As New clsRelatorioCriticas
        glbRelatorioCancelado = False
        lcoBaixaLogica.Inicializa()
        Inicializa()
        parFrm.pnlAviso.Visible = True
        parFrm.cmdCancelaProcesso.Visible = True
        parFrm.pnlAviso.Caption = "Aguarde... Inicializando a Geração"
        parFrm.pnlAviso.Refresh()
        DoEvents6()
        ' lcoCDEMPRESAS is 1-based: index 1 holds the current company, then every CD_EMPRESA of
        ' TCMG_EMPRESAS_AGRUPADAS is appended as glbSnapShot is read.
        ReDim lcoCDEMPRESAS(1)
        lcoCDEMPRESAS(1) = glbCdEmpresa
        glbSQL = "SELECT * FROM TCMG_EMPRESAS_AGRUPADAS"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Exit Sub
        End If

        While Not glbSnapShot.EOF
            ReDim Preserve lcoCDEMPRESAS(UBound6(lcoCDEMPRESAS, 1) + 1)
            lcoCDEMPRESAS(UBound6(lcoCDEMPRESAS, 1)) = glbSnapShot("CD_EMPRESA").Value
            glbSnapShot.MoveNext()
        End While
        lcoExercicioMes = Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "DD/MM/YYYY", 0, 0)
        Me.IdDataCompetencia = Sicom.BuscaIDCompetencia(lcoExercicioMes)
        Dim lcoValidou As Boolean = True


        ' The competência ID is looked up once for the first month; lcoID keeps it for the
        ' carga-inicial and baixa lógica checks made in every month of the loop.
        Dim lcoID As Integer = Sicom.BuscaIDCompetencia(lcoExercicioMes)

        ' Validates parametrizations in every company, passing 0 for the current one. Companies
        ' after the first are opened with AbreDatabaseEmpresa, so the current company is reopened
        ' afterwards on either outcome.
        For lcoConta = 1 To UBound6(lcoCDEMPRESAS, 1)
            If Me.glfCancelaGeracao Then
                Exit For
            Else
                If lcoConta > 1 Then
                    AbreDatabaseEmpresa(lcoCDEMPRESAS(lcoConta))
                End If
                parFrm.pnlAviso.Caption = "Aguarde... Verificando Parametrizações Obrigatórias na Empresa " & lcoCDEMPRESAS(lcoConta)
                If Not Me.glfCritica.ValidarParametrizacaoObrigatorias(IIf(lcoConta <= 1, 0, lcoCDEMPRESAS(lcoConta)), Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0), Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0), "", "", "", "", "", "") Then
                    lcoValidou = False
                End If
            End If
        Next

        If Not lcoValidou Then
            supSMsgBox("Parametrizações não foram informadas." & vbCr & "Processo cancelado.", vbExclamation)
            lcoRelatorioDeCriticas.Imprime(Me.glfCritica, Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0))
            AbreDatabaseEmpresa(glbCdEmpresa)
            Exit Sub
        End If

        AbreDatabaseEmpresa(glbCdEmpresa)


        If Sicom.funValidaCaminhoDestino(parFrm.DirArquivo.Path) Then
            lcoDiretorio = parFrm.DirArquivo.Path
        Else
            Call supVoltaCampo(parFrm.DriveArquivo)
            Exit Sub
        End If
        ' Set when both selection dates lie between 2013-01 and 2016-02; months after the first
        ' and strictly inside that span later copy the previous competência's data.
        Dim lcoGeraOcorrenciaMatricula As Boolean = False
        If Format6(dadosSelecaoFuncionario.dtDe, "YYYYMM", 0, 0) >= "201301" And Format6(dadosSelecaoFuncionario.dtDe, "YYYYMM", 0, 0) <= "201602" _
           And Format6(dadosSelecaoFuncionario.dtAte, "YYYYMM", 0, 0) >= "201301" And Format6(dadosSelecaoFuncionario.dtAte, "YYYYMM", 0, 0) <= "201602" Then
            lcoGeraOcorrenciaMatricula = True
        End If

        parFrm.pnlAviso.Caption = ""
        Me.glfCancelaGeracao = False
        If Me.glfCancelaGeracao Then
            GoTo L3
        Else
            ' When dtAte is not the last day of its month, lcoDataFimMes becomes that month's last
            ' day: 15/03/2019 gives 31/03/2019.
            If Format6(dadosSelecaoFuncionario.dtAte, "DD", 0, 0) <> UltimoDiaMes(Month(dadosSelecaoFuncionario.dtAte), Year(dadosSelecaoFuncionario.dtAte)) Then
                lcoDataFimMes = DateAdd6("D", -1, DateAdd6("M", 1, Format6("01/" & Format6(dadosSelecaoFuncionario.dtAte, "MM/YYYY", 0, 0), "DD/MM/YYYY", 0, 0)))
            End If
            lcoExercicioMes = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
            lcoDataFimMes = Format6(lcoDataFimMes, "dd/mm/yyyy", 0, 0)

            ' Walks glbDtRef month by month up to the final competência, but calls
            ' VerificaCalculoFechado only in the month equal to the original glbDtRef. glbDtRef is
            ' restored afterwards.
            Dim lcoDtRefBase As String = glbDtRef
            glbDtRef = lcoExercicioMes
            While Format6(glbDtRef, "yyyymm", 0, 0) <= Format6(parFrm.mskdtCompetenciaAte.FormattedText, "yyyymm", 0, 0)
                If Format6(lcoDtRefBase, "YYYYMMDD", 0, 0) = Format6(glbDtRef, "YYYYMMDD", 0, 0) Then
                    If Not VerificaCalculoFechado(0, 9) Then
                        supSMsgBox("Somente é permitido gerar arquivos de competências fechadas.", vbExclamation)
                        Exit Sub
                    End If
                End If
                glbDtRef = DateAdd6("m", 1, glbDtRef)
            End While
            glbDtRef = lcoDtRefBase
            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivos Sicom"
            parFrm.Refresh()
            ' Work table names get a six-digit suffix from Timer6, and the same names are reused
            ' for every month of the run.
            lcoNomeTabelaPesquisa = "SICOMWORK" & Format6(Timer6(), "000000", 0, 0)
            lcoNomeTabelaPesquisaPessoa = "PessoaWRK" & Format6(Timer6(), "000000", 0, 0)
            lcoExercicioMes = Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "DD/MM/YYYY", 0, 0)
            ' Month loop; lcoExercicioMes always holds a first day and advances one month at the
            ' end of each pass.
            While Format6(lcoExercicioMes, "yyyymm", 0, 0) <= Format6(parFrm.mskdtCompetenciaAte.FormattedText, "yyyymm", 0, 0)
                Me.SetCompetenciaGeracaoAtual(lcoExercicioMes)
                If Me.glfCancelaGeracao Then
                    GoTo L3
                End If
                ' Both work tables are dropped at the start of each month so that the first
                ' company's SELECT INTO can recreate them.
                glbSQL = "Drop Table " & lcoNomeTabelaPesquisa
                supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
                glbSQL = "Drop Table " & lcoNomeTabelaPesquisaPessoa
                supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
                DoEvents6()
                For lcoConta = 1 To UBound6(lcoCDEMPRESAS, 1)
                    If Me.glfCancelaGeracao Then
                        Exit For
                    Else
                        ' A company whose database cannot be opened is skipped for this month.
                        If lcoConta > 1 Then
                            If Not AbreDatabaseEmpresa(lcoCDEMPRESAS(lcoConta)) Then
                                Continue For
                            End If
                        End If
                        ' From the second month on, the selection dates move to the current month
                        ' and parametrizations are validated again; a failure prints the criticas
                        ' and ends the run.
                        If Format6(lcoExercicioMes, "YYYYMM", 0, 0) > Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "YYYYMM", 0, 0) Then
                            dadosSelecaoFuncionario.dtDe = Format6(lcoExercicioMes, "dd/mm/yyyy", 0, 0)
                            lcoDataFimMes = DateAdd6("D", -1, DateAdd6("M", 1, Format6(lcoExercicioMes, "dd/mm/yyyy", 0, 0)))
                            If lcoGeraOcorrenciaMatricula And Format6(lcoExercicioMes, "YYYYMM", 0, 0) > "201301" And Format6(lcoExercicioMes, "YYYYMM", 0, 0) < "201602" Then
                                COMPETENCIA = Format6(lcoExercicioMes, "dd/mm/yyyy", 0, 0)
                                CopiaDadosCompetenciaAnterior()
                            End If
                            If Not Me.glfCritica.ValidarParametrizacaoObrigatorias(IIf(lcoConta <= 1, 0, lcoCDEMPRESAS(lcoConta)), Format6(lcoExercicioMes, "dd/mm/yyyy", 0, 0), Format6(DateAdd6("D", -1, DateAdd6("M", 1, lcoExercicioMes)), "dd/mm/yyyy", 0, 0), "", "", "", "", "", "") Then
                                supSMsgBox("Parametrizações não foram informadas." & vbCr & "Processo cancelado.", vbExclamation)
                                AbreDatabaseEmpresa(glbCdEmpresa)
                                lcoRelatorioDeCriticas.Imprime(Me.glfCritica, Format6(lcoExercicioMes, "dd/mm/yyyy", 0, 0))
                                GoTo L3
                            End If
                        End If
                        Sicom.BuscaIDCompetencia(lcoExercicioMes)

                        parFrm.pnlAviso.Caption = "Aguarde... Selecionando Funcionários (Empresa " & lcoCDEMPRESAS(lcoConta) & ")"
                        parFrm.Refresh()
                        ' A separate selection work table is built when dtAte is outside
                        ' glbDtRef's month or cedência or função selection is on. Otherwise the
                        ' SQL filters Funcionario directly.
                        lcoTabelaSelecaoAtual = "Funcionario"
                        'a select ja tratou a substituicao

                        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) _
                           Or dadosSelecaoFuncionario.inCedencia _
                           Or dadosSelecaoFuncionario.inFuncao Then
                            lcoTabelaSelecaoAtual = "Work" & Format6(Timer6(), "000000", 0, 0)
                            subTabWorkFuncionarioCriacao(lcoTabelaSelecaoAtual, dadosSelecaoFuncionario, False, False, False)
                        End If


                        glbSQL = ""
                        ' The first company creates the person table with SELECT ... INTO, which
                        ' fixes its 26 columns and their order; later companies INSERT with an
                        ' explicit column list in the same order. mGeraPessoa's positional UNION
                        ' depends on this order.
                        If lcoConta > 1 Then
                            glbSQL = glbSQL & "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & lcoNomeTabelaPesquisaPessoa & " ( [CDEMPRESA], [TIPOREGISTRO] , [CDMATRICULA], [SQCONTRATO], [DTINCLUSAO], [DATEXCLUSÃO], [DATEFETEXERCICIO], [CDDESLIGAMENTO], [DATCONCESSAOAPOSENTADORIAPENSAO], [CDCI],  [INCONTRIBUIINSS], [DTFIMCONTRATO], [DTCALCRESCISAO], [INDSITUACAOSERVIDORPENSIONISTA], [CDFUNCAOCARGO], [INDADMISSAO], [NRPROCESSOJUDICIALADMISSAO], [INDSEXO], [DSCCARGO],  [DSCLOTACAO], [DATANASCIMENTO], [NUMCPF], [NRODOCUMENTO], [TIPODOCUMENTO] ,[NOME], [CDPESSOA] ) "
                        End If
                        glbSQL = glbSQL & " Select  distinct * "

                        If lcoConta = 1 Then
                            glbSQL = glbSQL & " INTO " & NomeDatabaseGPWork & ".DBO." & lcoNomeTabelaPesquisaPessoa
                        End If
                        glbSQL = glbSQL & " from ( "
                        glbSQL = glbSQL & " SELECT " & lcoCDEMPRESAS(lcoConta) & " as cdEmpresa,  10 as tipoRegistro, "
                        glbSQL = glbSQL & " Funcionario.cdMatricula , Funcionario.sqcontrato, Funcionario.dtInclusao,"
                        glbSQL = glbSQL & " Funcionario.dtRescisao as datExclusão, "
                        glbSQL = glbSQL & " Funcionario.dtAdmissao as datEfetExercicio,"
                        glbSQL = glbSQL & " Funcionario.CdDesligamento,"
                        glbSQL = glbSQL & " CASE WHEN Funcionario.inSituacaoFuncional = 3  THEN Funcionario.dtAdmissao "
                        glbSQL = glbSQL & " ELSE CASE WHEN Funcionario.InAposentado = 'S' "
                        glbSQL = glbSQL & "      AND Funcionario.DtAposentadoria <= #" & Format6(CDate6(dadosSelecaoFuncionario.dtAte), "mm/dd/yyyy", 0, 0) & "#"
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

                        ' Chooses the foreign-document test. With module 7 licensed and Pais 105
                        ' present, a person is foreign when cdPaisNascimento is neither 105 nor 0
                        ' or less; otherwise when it is above 1. Foreign people with
                        ' nrIdentidadeEstrangeiro get that number and tipoDocumento 3; others get
                        ' their CPF and 1.
                        Dim cdPaisBasilText As Short = 0
                        If supLeLicencaModulos(7, False) Then
                            supConsultaSQL("select cdPais from Pais where cdPais = 105 ", 0, glbDatabaseEmpresaODBC, lcoRecordset01)
                            If Not lcoRecordset01.EOF Then
                                cdPaisBasilText = 105
                            Else
                                cdPaisBasilText = 1
                            End If
                            lcoRecordset01.Close()
                        Else
                            cdPaisBasilText = 1
                        End If

                        glbSQL = glbSQL & " CAST(CASE WHEN P.nrIdentidadeEstrangeiro <> '' AND  P.cdPaisNascimento "

                        If cdPaisBasilText = 105 Then
                            glbSQL = glbSQL & " <> " & cdPaisBasilText & " AND P.CDPAISNASCIMENTO > 0 "
                        Else
                            glbSQL = glbSQL & " >  " & cdPaisBasilText
                        End If
                        glbSQL = glbSQL & " THEN P.nrIdentidadeEstrangeiro ELSE CAST ( P.NrCpf AS VARCHAR(20)) END AS VARCHAR(20)) as nroDocumento,"
                        glbSQL = glbSQL & " CASE WHEN P.nrIdentidadeEstrangeiro <> ''  AND  P.cdPaisNascimento "
                        If cdPaisBasilText = 105 Then
                            glbSQL = glbSQL & " <> " & cdPaisBasilText & " AND P.CDPAISNASCIMENTO > 0 "
                        Else
                            glbSQL = glbSQL & " >  " & cdPaisBasilText
                        End If
                        glbSQL = glbSQL & " THEN 3 ELSE 1 END AS tipoDocumento,"
                        glbSQL = glbSQL & " P.nmPessoa as nome "
                        glbSQL = glbSQL & " , Funcionario.cdPessoa"
                        glbSQL = glbSQL & " FROM Funcionario "
                        glbSQL = glbSQL & " LEFT JOIN Cargo C ON (C.CDCARGO = Funcionario.cdCargo)"
                        glbSQL = glbSQL & " LEFT JOIN Pessoa P ON (P.cdPessoa = Funcionario.cdpessoa )"
                        glbSQL = glbSQL & " LEFT JOIN Lotacao L ON (Funcionario.CdLocal = L.cdLocal)"
                        ' Only people in the selected organogram with a non-zero CPF, admitted by
                        ' the month's last day, are read. The date clause keeps contracts not
                        ' terminated before dtDe or with a FichaFinanceiraHeader at dtDe. The
                        ' Exists clause brings in contracts named as titular by another contract
                        ' that passes funSQLSelecao.
                        glbSQL = glbSQL & " Where L.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                        glbSQL = glbSQL & " AND P.nrCPF <> 0"
                        glbSQL = glbSQL & funSQLSelecao(lcoTabelaSelecaoAtual, dadosSelecaoFuncionario)
                        glbSQL = glbSQL & " AND (Funcionario.dtAdmissao <= #" & Format6(DateAdd6("D", -1, DateAdd6("M", 1, lcoExercicioMes)), "mm/dd/yyyy", 0, 0) & "#)"
                        glbSQL = glbSQL & " AND ("
                        glbSQL = glbSQL & "         (COALESCE(Funcionario.dtRescisao, '12/31/2999') >= #" & Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy", 0, 0) & "#)"
                        glbSQL = glbSQL & "      OR ((SELECT COUNT(*) FROM FichaFinanceiraHeader FH"
                        glbSQL = glbSQL & "            Where FH.cdMatricula = Funcionario.cdMatricula"
                        glbSQL = glbSQL & "            AND FH.sqContrato = Funcionario.sqcontrato"
                        glbSQL = glbSQL & "          AND FH.dtCompetencia = #" & Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy", 0, 0) & "#) > 0)"
                        glbSQL = glbSQL & "      )"
                        If lcoTabelaSelecaoAtual <> "Funcionario" Then
                            glbSQL = subTabWorkFuncionarioSubstituicao(lcoTabelaSelecaoAtual, glbSQL)
                        End If
                        glbSQL = glbSQL & "      OR (Exists(Select cdMatricula from Funcionario f1 where f1.cdMatriculaTitular = " & lcoTabelaSelecaoAtual & ".cdMatricula and "
                        glbSQL = glbSQL & "                                                                f1.sqContratoTitular = " & lcoTabelaSelecaoAtual & ".sqContrato "
                        glbSQL = glbSQL & funSQLSelecao(lcoTabelaSelecaoAtual, dadosSelecaoFuncionario)
                        glbSQL = glbSQL & "          ))"
                        glbSQL = glbSQL & " ) as teste"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, lcoRecordset) Then
                            AbreDatabaseEmpresa(glbCdEmpresa)
                            Exit Sub
                        End If
                        ' Removes apostrophes from names once each company's rows are in, so
                        ' D'Avila becomes DAvila.
                        glbSQL = " UPDATE " & NomeDatabaseGPWork & ".DBO." & lcoNomeTabelaPesquisaPessoa
                        glbSQL = glbSQL & " SET Nome =  REPLACE(Nome, '''', '' ) "
                        If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, lcoRecordset) Then
                            AbreDatabaseEmpresa(glbCdEmpresa)
                            Exit Sub
                        End If
                    End If
                Next
                ' Back in the current company, the month's responsável, the órgão ID and the órgão
                ' code are fetched; the code later goes into the zip name.
                AbreDatabaseEmpresa(glbCdEmpresa)
                lcoIdResponsavelID = Sicom.BuscarIdResponsavel(lcoExercicioMes)
                lcoIdOrgao = Sicom.BuscarIdOrgao()
                lcoCodOrgao = 0
                lcoCodOrgao = Sicom.BuscarCDOrgao()

                If Me.glfCancelaGeracao Then GoTo L3

                DoEvents6()
                If Me.glfCancelaGeracao Then
                    Me.Cancelar = Me.glfCancelaGeracao
                    GoTo L2
                End If

                Me.Diretorio = lcoDiretorio
                Me.CdEmpresa = glbCdEmpresa
                Me.IdDataCompetencia = Sicom.BuscaIDCompetencia(lcoExercicioMes)
                Me.IdResponsavel = lcoIdResponsavelID
                Me.EhCargaInicial = Sicom.EhCargaIncial(lcoID)
                ' Outside a carga inicial, the baixa lógica must allow generation for lcoID;
                ' otherwise its message is shown and the run ends through L3.
                If Not Me.EhCargaInicial Then
                    If Not lcoBaixaLogica.PodeGerarArquivo(lcoID, lcoErro) Then
                        supSMsgBox(lcoErro, vbInformation)
                        GoTo L3
                    End If
                End If
                ' An existing remittance for the competência is reused with its data rows deleted,
                ' so regeneration starts clean. Otherwise a new one is inserted, passing
                ' glbCdEmpresa only for a grouping company.
                If Not lcoBaixaLogica.ExisteCompetenciaAtual(lcoID, lcoBaixaLogicaID) Then
                    If Not Sicom.EhEmpresaAgrupadora(glbCdEmpresa) Then
                        lcoBaixaLogicaID = lcoBaixaLogica.InsertBaixaLogica(lcoIdResponsavelID, 0, lcoIdOrgao, Me.IdDataCompetencia, 0)
                    Else
                        lcoBaixaLogicaID = lcoBaixaLogica.InsertBaixaLogica(lcoIdResponsavelID, 0, lcoIdOrgao, Me.IdDataCompetencia, glbCdEmpresa)
                    End If
                Else
                    lcoBaixaLogica.DeletaBaixaLogicaDados(lcoBaixaLogicaID)
                End If
                Me.IdBaixaLogica = lcoBaixaLogicaID


                If Me.glfCancelaGeracao Then
                    Me.Cancelar = Me.glfCancelaGeracao
                    GoTo L2
                End If

                parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo IDE"
                parFrm.Refresh()
                Me.glfBaixaLogica = lcoBaixaLogica
                ' Generators run in a fixed order. IDE runs first and sets the municipality code.
                ' PESSOA, VIAP and AFAST use the baixa lógica and the person table. TEREM follows,
                ' then FLPGO after COMPETENCIA is set, then RESPINF and CONSID. A result of 0
                ' still continues; only -99 or cancellation jumps to L2.
                lcoRetorno = Me.mGeraIDE(Year(lcoExercicioMes), Month(lcoExercicioMes))
                DoEvents6()
                If Me.glfCancelaGeracao Or lcoRetorno = -99 Then
                    Me.Cancelar = Me.glfCancelaGeracao
                    GoTo L2
                End If
                parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Pessoa"
                parFrm.Refresh()
                Me.glfBaixaLogica = lcoBaixaLogica
                lcoRetorno = mGeraPessoa(lcoNomeTabelaPesquisaPessoa)
                DoEvents6()
                If Me.glfCancelaGeracao Or lcoRetorno = -99 Then
                    Me.Cancelar = Me.glfCancelaGeracao
                    GoTo L2
                End If
                parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Vínculos"
                parFrm.Refresh()
                Me.glfBaixaLogica = lcoBaixaLogica
                lcoRetorno = mGeraVinculo(lcoNomeTabelaPesquisaPessoa)
                DoEvents6()
                If Me.glfCancelaGeracao Or lcoRetorno = -99 Then
                    Me.Cancelar = Me.glfCancelaGeracao
                    GoTo L2
                End If
                parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Afastamentos"
                parFrm.Refresh()
                Me.glfBaixaLogica = lcoBaixaLogica
                lcoRetorno = mGeraAFAST(lcoNomeTabelaPesquisaPessoa)
                DoEvents6()
                If Me.glfCancelaGeracao Or lcoRetorno = -99 Then
                    Me.Cancelar = Me.glfCancelaGeracao
                    GoTo L2
                End If
                parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Terem"
                parFrm.Refresh()
                lcoRetorno = mGeraTEREM(Year(lcoExercicioMes), Month(lcoExercicioMes))
                DoEvents6()
                If Me.glfCancelaGeracao Or lcoRetorno = -99 Then
                    Me.Cancelar = Me.glfCancelaGeracao
                    GoTo L2
                End If
                COMPETENCIA = lcoExercicioMes
                parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Folha"
                parFrm.Refresh()
                lcoRetorno = mGeraFLPGO(lcoNomeTabelaPesquisaPessoa)
                DoEvents6()
                If Me.glfCancelaGeracao Or lcoRetorno = -99 Then
                    Me.Cancelar = Me.glfCancelaGeracao
                    GoTo L2
                End If
                parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Respinf"
                parFrm.Refresh()
                Me.Diretorio = lcoDiretorio
                lcoRetorno = mGeraRespinf(Year(lcoExercicioMes), Month(lcoExercicioMes), lcoNomeTabelaPesquisaPessoa, dadosSelecaoFuncionario)
                DoEvents6()
                If Me.glfCancelaGeracao Or lcoRetorno = -99 Then
                    Me.Cancelar = Me.glfCancelaGeracao
                    GoTo L2
                End If
                parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Consid"
                parFrm.Refresh()
                lcoRetorno = mGeraCONSID()
                If Me.glfCancelaGeracao Or lcoRetorno = -99 Then
                    Me.Cancelar = Me.glfCancelaGeracao
                    GoTo L2
                End If
                ' Any critica of the month prints the report and ends the run before the zip is
                ' built; L3 then deletes the CSVs.
                If Me.Critica.PossuiCriticas() Then
                    supSMsgBox("Ocorreram críticas. Verifique.", vbExclamation)
                    lcoRelatorioDeCriticas = New clsRelatorioCriticas
                    lcoRelatorioDeCriticas.Imprime(Me.Critica, Format6(lcoExercicioMes, "dd/mm/yyyy", 0, 0))
                    GoTo L3
                End If
                If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                    parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo " & lcoNomeArquivoZip
                    parFrm.Refresh()
                    lcoZip = New SULibrary.clsZIP
                    ' Zip name: FLPG_ + municipality (5 digits) + órgão (2) + month + year, so
                    ' municipality 123, órgão 2, March 2019 give FLPG_00123_02_03_2019.zip. The
                    ' CSV names are fixed, so the next month overwrites them after they were
                    ' zipped.
                    lcoNomeArquivoZip = "FLPG_" & Format6(Me.MunicipioTCE, "00000", 0, 0) & "_" & Format6(lcoCodOrgao, "00", 0, 0) & "_" & Format6(lcoExercicioMes, "MM", 0, 0) & "_" & Format6(lcoExercicioMes, "YYYY", 0, 0) & ".zip"
                    lcoZip.Abre(lcoDiretorio & "\" & lcoNomeArquivoZip)
                    lcoZip.Adiciona(lcoDiretorio & "\IDE.CSV", "", True)
                    lcoZip.Adiciona(lcoDiretorio & "\PESSOA.CSV", "", True)
                    lcoZip.Adiciona(lcoDiretorio & "\TEREM.CSV", "", True)
                    lcoZip.Adiciona(lcoDiretorio & "\FLPGO.CSV", "", True)
                    lcoZip.Adiciona(lcoDiretorio & "\RESPINF.CSV", "", True)
                    lcoZip.Adiciona(lcoDiretorio & "\CONSID.CSV", "", True)
                    lcoZip.Adiciona(lcoDiretorio & "\VIAP.CSV", "", True)
                    lcoZip.Adiciona(lcoDiretorio & "\AFAST.CSV", "", True)
                    lcoZip.Fecha()
                    lcoZip = Nothing
                End If
                ' Advances to the first day of the next month.
                lcoExercicioMes = DateAdd6("m", 1, lcoExercicioMes)
            End While
            ' After the last month, restores dtDe to the first competência and drops the work
            ' tables.
            dadosSelecaoFuncionario.dtDe = Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "dd/mm/yyyy", 0, 0)
            glbSQL = "Drop Table " & lcoNomeTabelaPesquisa
            supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

            glbSQL = "Drop Table " & lcoNomeTabelaPesquisaPessoa
            supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

            glbSQL = "Drop Table " & lcoTabelaSelecaoAtual
            supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

            If Me.glfCancelaGeracao Then
                GoTo L3
            Else
                parFrm.pnlAviso.Visible = False
                parFrm.cmdCancelaProcesso.Visible = False
                ' Option "T" deletes the CSVs because they are already inside the zips; other
                ' options leave them in the folder.
                If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                    Kill(lcoDiretorio & "\IDE.CSV")
                    Kill(lcoDiretorio & "\PESSOA.CSV")
                    Kill(lcoDiretorio & "\TEREM.CSV")
                    Kill(lcoDiretorio & "\FLPGO.CSV")
                    Kill(lcoDiretorio & "\RESPINF.CSV")
                    Kill(lcoDiretorio & "\CONSID.CSV")
                    Kill(lcoDiretorio & "\VIAP.CSV")
                    Kill(lcoDiretorio & "\AFAST.CSV")
                    supSMsgBox("Geração concluída. Arquivo gerado: " & lcoNomeArquivoZip & ".", vbInformation)
                Else
                    supSMsgBox("Geração concluída.", vbInformation)
                End If

                Me.Finaliza()
                Exit Sub

            End If
        End If
' L2 reports a cancellation and falls into L3.
L2:
        supSMsgBox("Geração cancelada.", vbInformation)
' L3 is the common cleanup: it restores dtDe, drops the work tables and deletes the CSVs, with
' errors ignored from the deletions on.
L3:
        dadosSelecaoFuncionario.dtDe = Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "dd/mm/yyyy", 0, 0)
        glbSQL = "Drop Table " & lcoNomeTabelaPesquisa
        supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
        glbSQL = "Drop Table " & lcoNomeTabelaPesquisaPessoa
        supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
        glbSQL = "Drop Table " & lcoTabelaSelecaoAtual
        supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
        On Error Resume Next
        Kill(lcoDiretorio & "\IDE.CSV")
        Kill(lcoDiretorio & "\PESSOA.CSV")
        Kill(lcoDiretorio & "\TEREM.CSV")
        Kill(lcoDiretorio & "\FLPGO.CSV")
        Kill(lcoDiretorio & "\RESPINF.CSV")
        Kill(lcoDiretorio & "\CONSID.CSV")
        Kill(lcoDiretorio & "\VIAP.CSV")
        Kill(lcoDiretorio & "\AFAST.CSV")
        Exit Sub
' L5 catches unexpected errors anywhere in Gera: it restores the mouse pointer, shows the
' translated message and goes to L3.
L5:
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        GoTo L3
    End Sub

End Class
