' Rebuilds SQL Server views and scalar functions in the module's working databases so that they
' expose tables from the PPA database, whose name carries the glbPrefixoPPA prefix. The creating
' routines follow one pattern. They drop the old object and ignore the result of that drop. They
' skip the work when a source table or column is missing. Then they create the object and report
' failure only when a step they depend on fails. Several routines first rename a user table with
' the same name to a BKP copy so the view can take that name. Rows from supCreateRecordset are
' read through the shared glbSnapShot, which is closed before the next query reuses it.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modQuery

    ''' <summary>
    ''' Returns only the FROM and JOIN part of the beneficiary query, with no SELECT or WHERE. Both
    ''' functions built in funCriaViewsBeneficiariosViagem put their own column list in front of it
    ''' and a filter on DOC.idDocumentoViagem after it. The derived Beneficiarios table unions
    ''' people (type 1) with suppliers (type 2), so one join matches BV by both code and type.
    ''' </summary>
    Private Function funObterSQL_BeneficiarioDespViagem() As String
        Dim strSQL As String = ""
        ' The last join condition picks the unit under which a beneficiary is looked up. When
        ' idFormaContabilizacao is 1, that unit is glbCdUgCriacao. Otherwise it is the document's
        ' own unit, UG.cdUnidadeGestora.
        strSQL = strSQL & "   FROM DocumentoViagem_Beneficiario DB" & _
                 "  INNER JOIN QueryUnidadeGestora UG ON UG.cdUnidadeGestora = DB.cdUnidadeGestora" & _
                 "  INNER JOIN DOCUMENTOVIAGEMCOMPLEMENTAR DOC ON (DOC.idDocumentoViagem = DB.idDocumentoViagem)" & _
                 "  INNER JOIN BeneficiarioViagens BV ON (BV.idBeneficiario = DB.idBeneficiario)" & _
                 "  INNER JOIN (SELECT cdPessoa cdBeneficiario, nmPessoa NOME, 1 cdTipoBeneficiario, P.cdUnidadeGestora" & _
                 "                FROM " & glbPrefixoPPA & "PPA.dbo.PPAPESSOA P" & _
                 "               UNION " & _
                 "              SELECT cdFornecedor cdBeneficiario, nmFornecedor NOME, 2 cdTipoBeneficiario, P.cdUnidadeGestora" & _
                 "                FROM " & glbPrefixoPPA & "PPA.dbo.PPAFornecedor P" & _
                 "             ) Beneficiarios ON Beneficiarios.cdBeneficiario = BV.cdBeneficiario " & _
                 "                            AND Beneficiarios.cdTipoBeneficiario = BV.cdTipoBeneficiario" & _
                 "                            AND Beneficiarios.cdUnidadeGestora = CASE WHEN idFormaContabilizacao = 1 THEN " & glbCdUgCriacao & " ELSE UG.cdUnidadeGestora END"
        Return strSQL
    End Function

    ''' <summary>
    ''' Recreates two scalar SQL functions that join a travel document's beneficiaries into one
    ''' string. The drop results are ignored, so a first run without the functions still proceeds.
    ''' The method returns False as soon as either CREATE fails, and in that case the remaining
    ''' function is not created.
    ''' </summary>
    Private Function funCriaViewsBeneficiariosViagem() As Boolean
        supExecutaSQL("DROP FUNCTION dbo.FunBeneficiarioDespViagemCompleto", 128, glbDataBaseTCODBC)
        supExecutaSQL("DROP FUNCTION dbo.FunBeneficiarioDespViagem", 128, glbDataBaseTCODBC)
        ' SELECT @var = @var + ... appends one piece per matching row. For two beneficiaries the
        ' result is N1*C1*M1 / N2*C2*M2 / , ending with a separator. With no rows the function
        ' returns the empty string it was initialised with. The variable is VARCHAR(1000), so the
        ' returned text is at most 1000 characters.
        If Not supExecutaSQL(" CREATE FUNCTION dbo.FunBeneficiarioDespViagemCompleto (@idDOcumento VARCHAR(50)) " & _
                                " RETURNS VARCHAR(1000) " & _
                                " AS " & _
                                " BEGIN " & _
                                " DECLARE @beneficarios VARCHAR(1000) " & _
                                " SET @beneficarios = '' " & _
                                "   " & _
                                " SELECT @beneficarios = @beneficarios + Nome + '*' + Cargo + '*' + Matricula + ' / ' " & _
                                      funObterSQL_BeneficiarioDespViagem() & _
                                "  WHERE DOC.idDocumentoViagem = (@idDOcumento) " & _
                                " RETURN(@beneficarios) " & _
                                "   " & _
                                " END ", 0, glbDataBaseTCODBC) Then Return False

        ' Uses the same FROM clause and filter as the full function but keeps only Nome, giving N1
        ' / N2 / for two beneficiaries.
        If Not supExecutaSQL(" CREATE FUNCTION dbo.FunBeneficiarioDespViagem (@idDOcumento VARCHAR(50)) " & _
                                " RETURNS VARCHAR(1000) " & _
                                " AS " & _
                                " BEGIN " & _
                                " DECLARE @beneficarios VARCHAR(1000) " & _
                                " SET @beneficarios = '' " & _
                                "   " & _
                                " SELECT @beneficarios = @beneficarios + Nome + ' / ' " & _
                                      funObterSQL_BeneficiarioDespViagem() & _
                                "  WHERE DOC.idDocumentoViagem = (@idDOcumento) " & _
                                " RETURN(@beneficarios) " & _
                                "   " & _
                                " END ", 0, glbDataBaseTCODBC) Then Return False

        Return True
    End Function


    ''' <summary>
    ''' Rebuilds QueryTransferenciaFinanceiraFR as the current exercise's slice of the PPA table.
    ''' The view is recreated only when the source table exists and has dtAnoExercicio. When either
    ''' probe fails the method returns True, so a missing source counts as success rather than an
    ''' error.
    ''' </summary>
    Private Function funCriaViewTransfFinanceiraFR() As Boolean
        ' The return value stays False unless a Return True is reached, so the Exit Function after
        ' a failed CREATE reports failure.
        funCriaViewTransfFinanceiraFR = False

        ' The drop runs before the probes. If the source turns out to be missing, the old view is
        ' removed and not recreated.
        supCreateRecordset("DROP VIEW QueryTransferenciaFinanceiraFR", 128, glbDatabaseMvto, glbDatabaseMvtoODBC, vbListaSomenteLeitura, glbPlataforma)

        glbSQL = "SELECT TOP 1 1 FROM PPATransferenciaFinanceiraFR"

        ' A failing probe query is taken to mean that the table does not exist.
        If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, vbExecutaComando, glbPlataforma) Then

            Return True
        End If

        ' The probe's result in glbSnapShot is closed before the next query reuses it.
        glbSnapShot.Close()

        ' The second probe checks that the dtAnoExercicio column exists, because the view's WHERE
        ' clause depends on it.
        glbSQL = "SELECT TOP 1 dtAnoExercicio FROM PPATransferenciaFinanceiraFR"

        If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, vbExecutaComando, glbPlataforma) Then

            Return True
        End If

        glbSnapShot.Close()

        glbSQL = "CREATE VIEW QueryTransferenciaFinanceiraFR "
        glbSQL = glbSQL & "AS"
        glbSQL = glbSQL & "  SELECT"
        glbSQL = glbSQL & "    * "
        glbSQL = glbSQL & "  FROM"
        glbSQL = glbSQL & "    " & glbPrefixoPPA & "ppa.dbo.PPATransferenciaFinanceiraFR AS PPATransferenciaFinanceiraFR "
        ' Example: with glbExercicio 2015 the view shows only rows whose dtAnoExercicio is 2015.
        glbSQL = glbSQL & "  WHERE dtAnoExercicio = " & glbExercicio

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, vbListaSomenteLeitura, glbPlataforma) Then Exit Function

        Return True

    End Function

    ''' <summary>
    ''' Recreates QueryTransferenciaFinanceira. For each cdTransferenciaFinanceira it shows only the
    ''' latest revision dated no later than the exercise's last day. The view is dropped before the
    ''' existence test, so a missing PPA table leaves no view and the method returns True.
    ''' </summary>
    Private Function funCriaViewTransfFinanceira() As Boolean

        supExecutaSQL("DROP VIEW QueryTransferenciaFinanceira", 128, glbDatabaseMvtoODBC)

        If Not fugExisteTabela("PPATransferenciaFinanceira", glbDataBasePAODBC) Then
            Return True
        End If

        ' The correlated subquery chooses which version of each transfer to show. Example: a
        ' transfer with revisions in March and October of the exercise and one in the following
        ' year keeps only the October row. Revisions that share the maximum date all appear.
        If Not supExecutaSQL("CREATE VIEW QueryTransferenciaFinanceira " & _
                                "AS" & _
                                "  SELECT" & _
                                "    idTransferenciaFinanceira," & _
                                "    cdTransferenciaFinanceira," & _
                                "    dtAlteracao," & _
                                "    cdOrgaoUGOrigem," & _
                                "    cdUnidadeConcessora," & _
                                "    cdOrgaoUGDestino," & _
                                "    cdUnidadeRecebedora," & _
                                "    dsFinalidade," & _
                                "    vlTransferido" & _
                                "  FROM" & _
                                "    " & glbPrefixoPPA & "ppa.dbo.PPATransferenciaFinanceira AS PPATransferenciaFinanceiraOrigem" & _
                                "  WHERE  (dtAlteracao = (SELECT" & _
                                "                           MAX(dtAlteracao) AS dtAlteracaoMax" & _
                                "                         FROM" & _
                                "                           " & glbPrefixoPPA & "ppa.dbo.PPATransferenciaFinanceira AS PPATransferenciaFinanceiraMax" & _
                                "                         WHERE  (cdTransferenciaFinanceira = PPATransferenciaFinanceiraOrigem.cdTransferenciaFinanceira)" & _
                                "                            AND (dtAlteracao <= " & fugUltimoDiaExercicioSQL() & ")))", 512, glbDatabaseMvtoODBC) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Replaces a physical Fornecedor table with a view over the PPA supplier table. A user table
    ''' (XTYPE 'U') named Fornecedor is first renamed to FornecedorBKP, because CREATE VIEW cannot
    ''' reuse a name that a table holds.
    ''' </summary>
    Private Function funCriaViewFornecedor()

        funCriaViewFornecedor = False

        glbSQL = "SELECT TOP 1 1 FROM SYSOBJECTS WHERE NAME = 'Fornecedor' AND XTYPE='U'"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, vbExecutaComando, glbPlataforma) Then Exit Function

        ' A row means the table exists. The snapshot is closed before the rename so that
        ' glbSnapShot is free for the next query.
        If Not glbSnapShot.EOF Then

            glbSnapShot.Close()
            glbSQL = "SP_RENAME 'Fornecedor', 'FornecedorBKP' "

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, vbListaSomenteLeitura, glbPlataforma) Then Exit Function
            ' Jumps over the Close below, because glbSnapShot was already closed in this branch.
            GoTo proximo

        End If

        glbSnapShot.Close()

proximo:
        supCreateRecordset("DROP VIEW Fornecedor", 128, glbDatabaseCP, glbDataBaseCPODBC, vbListaSomenteLeitura, glbPlataforma)

        glbSQL = "CREATE VIEW Fornecedor AS "
        glbSQL = glbSQL & "SELECT Fornecedor.* FROM " & glbPrefixoPPA & "PPA.dbo.PPAFornecedor Fornecedor, QueryUnidadeGestora UnidadeGestora"
        ' A unit with idFormaContabilizacao 1 passes only when its own code equals glbCdUgCriacao,
        ' while every other unit matches itself. Example: units 5 and 7, both with form 1, and
        ' glbCdUgCriacao 5 leave only unit 5, so only suppliers registered under unit 5 appear.
        glbSQL = glbSQL & " WHERE UnidadeGestora.cdUnidadeGestora = CASE WHEN UnidadeGestora.idFormaContabilizacao = 1 THEN " & glbCdUgCriacao & " ELSE UnidadeGestora.cdUnidadeGestora END"
        glbSQL = glbSQL & "   AND Fornecedor.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, vbListaSomenteLeitura, glbPlataforma) Then Exit Function

        Return True

    End Function


    ''' <summary>
    ''' Rebuilds the OrgaoUnidade view in the database behind glbDatabaseMvtoODBC. The shape of its
    ''' SQL depends on the year of glbDtMovimento.
    ''' </summary>
    Private Function funCriaViewOrgaoUnidade() As Boolean
        Const cstNomeView = "OrgaoUnidade"

        Dim vbsSQL As String
        vbsSQL = "SELECT TOP 1 1 FROM SYSOBJECTS WHERE NAME = '" & cstNomeView & "' AND XTYPE='U'"
        If supExisteSQL(vbsSQL, 512, glbDatabaseMvtoODBC) Then
            'se existir uma "view" antiga renomeia para nao dar erro
            vbsSQL = "SP_RENAME '" & cstNomeView & "', '" & cstNomeView & "BKP' "
            ' A failed rename stops the method, because the CREATE VIEW below would collide with
            ' the existing table.
            If Not supExecutaSQL(vbsSQL, 512, glbDatabaseMvtoODBC) Then Return False
        End If

        ' The drop result is ignored so that a first run without the view still proceeds.
        supExecutaSQL("DROP VIEW " & cstNomeView, 128, glbDatabaseMvtoODBC)
        ' Before 2010 the view filters on the movement year. For example, a movement date in 2009
        ' gives dtExercicio = 2009.
        If Year(VariaveisGlobais.glbDtMovimento) < 2010 Then
            vbsSQL = "CREATE VIEW " & cstNomeView & " AS " & _
                     "SELECT * FROM " & glbPrefixoPPA & "PPA.DBO.PPAOrgaoUnidade " & _
                     "WHERE dtExercicio = " & Year(VariaveisGlobais.glbDtMovimento)
        Else
            ' From 2010 on, the view keeps rows with cdChavePrimaria = 0. For each cdOrgao,
            ' cdUnidade and cdDepartamento it keeps the row whose dtAlteracao equals the newest
            ' revision up to the exercise's last day.
            vbsSQL = "CREATE VIEW " & cstNomeView & " AS " & _
                     "SELECT * FROM " & glbPrefixoPPA & "PPA.DBO.PPAOrgaoUnidade a"
            vbsSQL = vbsSQL & " WHERE a.cdChavePrimaria = 0 "

            vbsSQL = vbsSQL & " AND A.dtAlteracao = " & _
                              "(SELECT top 1 dtAlteracao " & _
                               "from " & glbPrefixoPPA & "PPA.DBO.PPAOrgaoUnidade " & _
                               "where cdChavePrimaria = 0 " & _
                                     "and cdOrgao = A.cdOrgao "

            vbsSQL = vbsSQL & " and cdUnidade = A.cdUnidade "
            vbsSQL = vbsSQL & " And cdDepartamento = a.cdDepartamento"
            vbsSQL = vbsSQL & " And dtAlteracao <= " & fugUltimoDiaExercicioSQL()

            ' TOP 1 with ORDER BY DESC yields that newest date. Example: revisions dated February
            ' and November of the exercise plus one in the next January keep the November row.
            vbsSQL = vbsSQL & " order by dtAlteracao desc) "

            ' The status filter is added only when the PPA table has idSituacao, so the same code
            ' builds a valid view whether or not that column exists.
            If fugExisteCampoTabela("idSituacao", "PPAOrgaoUnidade", enuBancoFinanceira.PPA) Then
                vbsSQL = vbsSQL & " And A.idSituacao = 0"
            End If

        End If

        If Not supExecutaSQL(vbsSQL, 512, glbDatabaseMvtoODBC) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Builds Funcao as the union of local FUNCAO_RESTOS rows, tagged idPortaria42 = 1, with PPA
    ''' FUNCAO_DESPESA rows valid in the exercise, tagged 2. The PPA columns are renamed to the
    ''' local column names.
    ''' </summary>
    Private Function funCriaViewFuncao() As Boolean
        ' The existence test comes before the drop, so without FUNCAO_RESTOS an existing Funcao
        ' view is left as it is and True is returned.
        If Not fugExisteTabela("FUNCAO_RESTOS", glbDataBaseCPODBC) Then Return True
        Call supExecutaSQL("DROP VIEW Funcao", 128, glbDataBaseCPODBC)
        ' UNION ALL keeps rows that appear in both sources. Example: with glbExercicio 2015, a
        ' function valid from 2010 to 2020 with ID_SITUACAO 0 is included, and one ending in 2014
        ' is not. The trailing & 0 yields ID_SITUACAO = 0.
        Return supExecutaSQL("CREATE VIEW Funcao AS " & _
                             "SELECT 1 idPortaria42, cdFuncao, dsFuncao, dtAnoCriacao, dtMesCriacao FROM FUNCAO_RESTOS " & _
                             "UNION ALL " &
                             "SELECT 2 idPortaria42, " & _
                             "       CD_FUNCAO cdFuncao, " & _
                             "       DS_FUNCAO dsFuncao, " & _
                             "       DT_ANO_CRIACAO dtAnoCriacao, " & _
                             "       DT_MES_CRIACAO dtMesCriacao " & _
                             "FROM   " & glbPrefixoPPA &"PPA.dbo.FUNCAO_DESPESA " & _
                             "WHERE  " & glbExercicio & " BETWEEN ANO_INICIO_VIGENCIA AND ANO_FIM_VIGENCIA " & _
                             "AND ID_SITUACAO = " & 0, 512, glbDataBaseCPODBC)
    End Function

    ''' <summary>
    ''' Builds the same union as Funcao but without the exercise filter. For each CD_FUNCAO with
    ''' ID_SITUACAO 0, the PPA side keeps the row or rows with the highest ANO_FIM_VIGENCIA.
    ''' </summary>
    Private Function funCriaViewFuncaoTodos() As Boolean
        If Not fugExisteTabela("FUNCAO_RESTOS", glbDataBaseCPODBC) Then Return True
        Call supExecutaSQL("DROP VIEW FuncaoTodos", 128, glbDataBaseCPODBC)
        ' Example: a code with rows ending in 2012 and 2018 yields only the 2018 row.
        Return supExecutaSQL("CREATE VIEW FuncaoTodos AS " & _
                             "SELECT 1 idPortaria42, cdFuncao, dsFuncao, dtAnoCriacao, dtMesCriacao FROM FUNCAO_RESTOS " & _
                             "UNION ALL " & _
                             "SELECT 2 idPortaria42, " & _
                             "       FD.CD_FUNCAO cdFuncao, " & _
                             "       DS_FUNCAO dsFuncao, " & _
                             "       DT_ANO_CRIACAO dtAnoCriacao, " & _
                             "       DT_MES_CRIACAO dtMesCriacao " & _
                             "FROM   " & glbPrefixoPPA & "PPA.dbo.FUNCAO_DESPESA, " & _
                             "       (SELECT MAX(ANO_FIM_VIGENCIA) ANO_FIM_VIGENCIA, CD_FUNCAO " & _
                             "        FROM " & glbPrefixoPPA & "PPA.dbo.FUNCAO_DESPESA " & _
                             "        WHERE ID_SITUACAO = 0 " & _
                             "        GROUP BY CD_FUNCAO) FD " & _
                             "WHERE FD.CD_FUNCAO = FUNCAO_DESPESA.CD_FUNCAO AND FD.ANO_FIM_VIGENCIA = FUNCAO_DESPESA.ANO_FIM_VIGENCIA", 512, glbDataBaseCPODBC)
    End Function

    ''' <summary>
    ''' Mirrors funCriaViewFuncao for programs. Local PROGRAMA_RESTOS rows are tagged 1, and PPA
    ''' SUBFUNCAO_DESPESA rows valid in the exercise are tagged 2, with the subfunction columns
    ''' renamed to cdPrograma and dsPrograma.
    ''' </summary>
    Private Function funCriaViewPrograma()
        funCriaViewPrograma = False
        If Not fugExisteTabela("PROGRAMA_RESTOS", glbDataBaseCPODBC) Then Return True
        supCreateRecordset("DROP VIEW Programa", 128, glbDatabaseCP, glbDataBaseCPODBC, vbListaSomenteLeitura, glbPlataforma)
        ' A failed CREATE exits with the False set on the method's first line.
        If Not supCreateRecordset("CREATE VIEW Programa AS " & _
                              "SELECT 1 idPortaria42, cdPrograma, dsPrograma, dtAnoCriacao, dtMesCriacao FROM PROGRAMA_RESTOS " & _
                              "UNION ALL " & _
                              "SELECT 2 idPortaria42, " & _
                              "       CD_SUBFUNCAO cdPrograma, " & _
                              "       DS_SUBFUNCAO dsPrograma, " & _
                              "       DT_ANO_CRIACAO dtAnoCriacao, " & _
                              "       DT_MES_CRIACAO dtMesCriacao " & _
                              "FROM   " & glbPrefixoPPA & "PPA.dbo.SUBFUNCAO_DESPESA " & _
                              "WHERE  " & glbExercicio & " BETWEEN ANO_INICIO_VIGENCIA AND ANO_FIM_VIGENCIA " & _
                              "AND ID_SITUACAO = " & 0, 0, glbDatabaseCP, glbDataBaseCPODBC, vbListaSomenteLeitura, glbPlataforma) Then Exit Function
        Return True
    End Function


    ''' <summary>
    ''' Mirrors funCriaViewFuncaoTodos over SUBFUNCAO_DESPESA. For each CD_SUBFUNCAO with
    ''' ID_SITUACAO 0, the PPA side keeps the row or rows with the latest ANO_FIM_VIGENCIA, whatever
    ''' the exercise.
    ''' </summary>
    Private Function funCriaViewProgramaTodos()
        funCriaViewProgramaTodos = False
        If Not fugExisteTabela("PROGRAMA_RESTOS", glbDataBaseCPODBC) Then Return True
        supCreateRecordset("DROP VIEW ProgramaTodos", 128, glbDatabaseCP, glbDataBaseCPODBC, vbListaSomenteLeitura, glbPlataforma)
        If Not supCreateRecordset("CREATE VIEW ProgramaTodos AS " & _
                              "SELECT 1 idPortaria42, cdPrograma, dsPrograma, dtAnoCriacao, dtMesCriacao FROM PROGRAMA_RESTOS " & _
                              "UNION ALL " & _
                              "SELECT 2 idPortaria42, " & _
                              "       SD.CD_SUBFUNCAO cdPrograma, " & _
                              "       DS_SUBFUNCAO dsPrograma, " & _
                              "       DT_ANO_CRIACAO dtAnoCriacao, " & _
                              "       DT_MES_CRIACAO dtMesCriacao " & _
                              "FROM   " & glbPrefixoPPA & "PPA.dbo.SUBFUNCAO_DESPESA, " & _
                              "       (SELECT MAX(ANO_FIM_VIGENCIA) ANO_FIM_VIGENCIA, CD_SUBFUNCAO " & _
                              "        FROM " & glbPrefixoPPA & "PPA.dbo.SUBFUNCAO_DESPESA " & _
                              "        WHERE ID_SITUACAO = 0 " & _
                              "        GROUP BY CD_SUBFUNCAO) SD " & _
                              "WHERE SD.CD_SUBFUNCAO = SUBFUNCAO_DESPESA.CD_SUBFUNCAO AND SD.ANO_FIM_VIGENCIA = SUBFUNCAO_DESPESA.ANO_FIM_VIGENCIA", 0, glbDatabaseCP, glbDataBaseCPODBC, vbListaSomenteLeitura, glbPlataforma) Then Exit Function
        Return True
    End Function


    ''' <summary>
    ''' Follows the same rename, drop and create sequence as funCriaViewFornecedor. It exposes
    ''' PPAAtividadeFornecedor unfiltered as AtividadeFornecedor, and any old table becomes
    ''' AtividadeFornecedorBKP.
    ''' </summary>
    Private Function funCriaViewAtividadeFornecedor()

        funCriaViewAtividadeFornecedor = False

        glbSQL = "Select TOP 1 1 FROM SYSOBJECTS WHERE NAME = 'AtividadeFornecedor' AND XTYPE='U'"
        ' If the existence query itself fails, the method stops with False before any rename or
        ' drop.
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, vbExecutaComando, glbPlataforma) Then Exit Function

        If Not glbSnapShot.EOF Then

            glbSnapShot.Close()
            glbSQL = "SP_RENAME 'AtividadeFornecedor', 'AtividadeFornecedorBKP' "

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, vbListaSomenteLeitura, glbPlataforma) Then Exit Function
            ' Skips the second Close, because the snapshot was closed before the rename.
            GoTo proximo

        End If

        glbSnapShot.Close()

proximo:
        supCreateRecordset("DROP VIEW AtividadeFornecedor", 128, glbDatabaseCP, glbDataBaseCPODBC, vbListaSomenteLeitura, glbPlataforma)

        glbSQL = "CREATE VIEW AtividadeFornecedor AS "
        glbSQL = glbSQL & "SELECT * "
        glbSQL = glbSQL & "FROM " & glbPrefixoPPA & "PPA.dbo.PPAAtividadeFornecedor"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, vbListaSomenteLeitura, glbPlataforma) Then Exit Function

        Return True

    End Function

    ''' <summary>
    ''' Follows the same sequence for Logradouro over PPALogradouro, with no unit or exercise
    ''' filter. An old table becomes LogradouroBKP.
    ''' </summary>
    Private Function funCriaViewLogradouro()

        funCriaViewLogradouro = False

        glbSQL = "SELECT TOP 1 1 FROM SYSOBJECTS WHERE NAME = 'Logradouro' AND XTYPE='U'"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, vbExecutaComando, glbPlataforma) Then Exit Function

        If Not glbSnapShot.EOF Then

            glbSnapShot.Close()
            glbSQL = "SP_RENAME 'Logradouro', 'LogradouroBKP' "

            ' A failed rename returns False, leaving the old table and any old view untouched.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, vbListaSomenteLeitura, glbPlataforma) Then Exit Function
            GoTo proximo

        End If

        glbSnapShot.Close()

proximo:
        supCreateRecordset("DROP VIEW Logradouro", 128, glbDatabaseCP, glbDataBaseCPODBC, vbListaSomenteLeitura, glbPlataforma)

        glbSQL = "CREATE VIEW Logradouro AS "
        glbSQL = glbSQL & "SELECT * "
        glbSQL = glbSQL & "FROM " & glbPrefixoPPA & "PPA.dbo.PPALogradouro"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, vbListaSomenteLeitura, glbPlataforma) Then Exit Function

        Return True

    End Function

    ''' <summary>
    ''' Follows the same sequence for PosicaoLogradouro over PPAPosicaoLogradouro. An old table is
    ''' kept as PosicaoLogradouroBKP.
    ''' </summary>
    Private Function funCriaViewPosicaoLogradouro()

        funCriaViewPosicaoLogradouro = False

        glbSQL = "SELECT TOP 1 1 FROM SYSOBJECTS WHERE NAME = 'PosicaoLogradouro' AND XTYPE='U'"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, vbExecutaComando, glbPlataforma) Then Exit Function

        If Not glbSnapShot.EOF Then

            glbSnapShot.Close()
            glbSQL = "SP_RENAME 'PosicaoLogradouro', 'PosicaoLogradouroBKP' "

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, vbListaSomenteLeitura, glbPlataforma) Then Exit Function
            GoTo proximo

        End If

        glbSnapShot.Close()

proximo:
        ' The drop result is ignored, so a missing view does not stop the CREATE that follows.
        supCreateRecordset("DROP VIEW PosicaoLogradouro", 128, glbDatabaseCP, glbDataBaseCPODBC, vbListaSomenteLeitura, glbPlataforma)

        glbSQL = "CREATE VIEW PosicaoLogradouro AS "
        glbSQL = glbSQL & "SELECT * "
        glbSQL = glbSQL & "FROM " & glbPrefixoPPA & "PPA.dbo.PPAPosicaoLogradouro"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, vbListaSomenteLeitura, glbPlataforma) Then Exit Function

        Return True

    End Function

    ''' <summary>
    ''' Follows the same sequence for TipoLogradouro over PPATipoLogradouro. An old table is kept as
    ''' TipoLogradouroBKP.
    ''' </summary>
    Private Function funCriaViewTipoLogradouro()

        funCriaViewTipoLogradouro = False

        glbSQL = "SELECT TOP 1 1 FROM SYSOBJECTS WHERE NAME = 'TipoLogradouro' AND XTYPE='U'"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, vbExecutaComando, glbPlataforma) Then Exit Function

        If Not glbSnapShot.EOF Then

            glbSnapShot.Close()
            glbSQL = "SP_RENAME 'TipoLogradouro', 'TipoLogradouroBKP' "

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, vbListaSomenteLeitura, glbPlataforma) Then Exit Function
            GoTo proximo

        End If

        glbSnapShot.Close()

proximo:
        supCreateRecordset("DROP VIEW TipoLogradouro", 128, glbDatabaseCP, glbDataBaseCPODBC, vbListaSomenteLeitura, glbPlataforma)

        glbSQL = "CREATE VIEW TipoLogradouro AS "
        glbSQL = glbSQL & "SELECT * "
        glbSQL = glbSQL & "FROM " & glbPrefixoPPA & "PPA.dbo.PPATipoLogradouro"

        ' Only this CREATE decides the result after the rename step. Its failure leaves the False
        ' set on the method's first line.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, vbListaSomenteLeitura, glbPlataforma) Then Exit Function

        Return True

    End Function

End Module
