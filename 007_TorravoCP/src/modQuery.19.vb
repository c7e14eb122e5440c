' Rebuilds a set of reporting views on the movement database, plus one inline table function on
' the PA database, from commitment, movement, note, goal, funded-debt and dispensation data. Most
' functions follow the same drop-then-create pattern. A DROP, passed flag 128, runs first and its
' failure is ignored, so a first run with no existing object still proceeds. Then a CREATE, passed
' flag 0, runs, and its failure leaves the function returning False. The SQL text is built in the
' shared glbSQL global or a local string. Several views select from other views such as
' DATAVIEW_EMPENHO_COMPLETO, DATAVIEW_CTB_TIPO_META_EMPENHO, DATAVIEW_TIPO_META and
' Dataview_Conta_Contabil, so those must already exist when these are created.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modQuery

    ''' <summary>
    ''' Keeps only commitments issued before the current exercise. With glbExercicio 2024, rows with
    ''' dtAnoEmissao 2023 or earlier are included and 2024 rows are left out.
    ''' </summary>
    Private Function fun_DATAVIEW_Empenho_Restos_Completo() As Boolean

        ' Starts as False so that the early Exit Function after a failed CREATE reports failure.
        fun_DATAVIEW_Empenho_Restos_Completo = False

        glbSQL = "DROP VIEW DATAVIEW_EMPENHO_RESTOS_COMPLETO"
        ' The empty If body deliberately discards the DROP result, because the view may not exist
        ' yet.
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.giAbreRecordsetLeituraRapido, glbPlataforma) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_EMPENHO_RESTOS_COMPLETO AS"
        glbSQL = glbSQL + " SELECT E.*"
        glbSQL = glbSQL + " FROM DATAVIEW_EMPENHO_COMPLETO E"
        ' The exercise year is written into the view text as a literal, so the view keeps the year
        ' it was built with until it is recreated.
        glbSQL = glbSQL + " WHERE dtAnoEmissao < " & glbExercicio
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.giAbreRecordsetLeituraRapido, glbPlataforma) Then Exit Function

        fun_DATAVIEW_Empenho_Restos_Completo = True

    End Function

    Private Function fun_DATAVIEW_Grupo_Assunto() As Boolean

        ' Drops both objects up front, ignoring the results, so the CREATE statements below do not
        ' collide with existing definitions.
        supExecutaSQL("DROP VIEW DATAVIEW_GRUPO_ASSUNTO", 128, glbDatabaseMvtoODBC)
        supExecutaSQL("DROP FUNCTION FC_GRUPO_ASSUNTO", 128, glbDataBasePAODBC)

        Dim dsSql As String = ""
        Dim i As Int16 = 1

        ' Because the two passes share the common SQL fragments, a change to the shared lines
        ' alters both the view and the function at once.
        Do While i <= 2
            dsSql = ""
            If i = 1 Then
                dsSql = dsSql & "CREATE VIEW DATAVIEW_GRUPO_ASSUNTO "
                dsSql = dsSql & "AS "
            Else
                ' The opening parenthesis here is closed just before execution in pass 2.
                dsSql = " CREATE FUNCTION dbo.FC_GRUPO_ASSUNTO(@dtReferencia DATETIME, @TodaSituacao SMALLINT) RETURNS TABLE AS RETURN "
                dsSql = dsSql & "("
            End If
            dsSql = dsSql & "  SELECT GA.cdGrupoAssunto "
            dsSql = dsSql & "         ,GA.dsGrupoAssunto "
            dsSql = dsSql & "         ,PCGC.cdContaContabil "
            ' The replicarFilhas column is added only when the PPA table has it, so the output has
            ' three or four columns depending on that table's schema.
            If fugExisteCampoTabela("replicarFilhas", "PPAPlanoContaGrupos", enuBancoFinanceira.PPA) Then dsSql = dsSql & "      ,PCG.replicarFilhas "
            dsSql = dsSql & "    FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaGrupos PCG "
            dsSql = dsSql & "    JOIN " & glbPrefixoPPA & "PPA.dbo.PPAGrupoAssunto GA "
            dsSql = dsSql & "      ON GA.idGrupoAssunto = PCG.idGrupoAssunto "
            dsSql = dsSql & "     AND GA.idTipoGrupoAssunto = 3 "
            dsSql = dsSql & "    JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaGruposContas PCGC "
            dsSql = dsSql & "      ON PCGC.idPlanoContaGrupos = PCG.idPlanoContaGrupos "
            If i = 1 Then
                dsSql = dsSql & "   WHERE PCG.idSituacao = 0 "
            Else
                ' When @TodaSituacao is 1, idSituacao is compared with itself, so any non-null
                ' situation passes. Any other value keeps situation 0 only, and rows with a NULL
                ' situation fail in both cases.
                dsSql = dsSql & "   WHERE PCG.idSituacao = (CASE WHEN @TodaSituacao = 1 Then idSituacao ELSE 0 End)"
            End If
            dsSql = dsSql & "     AND PCGC.cdContaContabil > 0"
            ' Keeps only the group's latest alteration on or before the reference date. This is
            ' taken within the chart-of-accounts vigência in force at that date.
            dsSql = dsSql & "     AND PCG.dtAlteracao = (SELECT MAX(PCG2.dtAlteracao) "
            dsSql = dsSql & "                              FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaGrupos PCG2 "
            dsSql = dsSql & "                             WHERE PCG2.idGrupoAssunto = GA.idGrupoAssunto "
            ' TOP 1 with a descending order picks the newest vigência not after the reference
            ' date. With vigências dated 2022-01-01 and 2024-01-01 and a reference of 2023-12-31,
            ' the 2022 vigência is chosen.
            dsSql = dsSql & "                               AND PCG2.idPlanoContaVigencia = (SELECT TOP 1 PCV.idPlanoContaVigencia "
            dsSql = dsSql & "                                                                  FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaVigencia PCV "
            If i = 1 Then
                dsSql = dsSql & "                                                              WHERE PCV.dtReferencia <= " & fugUltimoDiaExercicioSQL()
            Else
                dsSql = dsSql & "                                                              WHERE PCV.dtReferencia <= @dtReferencia"
            End If
            dsSql = dsSql & "                                                                 ORDER BY PCV.dtReferencia DESC) "
            If i = 1 Then
                dsSql = dsSql & "                           AND PCG2.dtAlteracao <= " & fugUltimoDiaExercicioSQL() & ") "
            Else
                dsSql = dsSql & "                           AND PCG2.dtAlteracao <= @dtReferencia) "
            End If
            ' The outer row must also belong to that same vigência. Otherwise a row from another
            ' vigência with the same dtAlteracao could slip through.
            dsSql = dsSql & "     AND PCG.idPlanoContaVigencia = (SELECT TOP 1 PCV.idPlanoContaVigencia "
            dsSql = dsSql & "                                       FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaVigencia PCV "
            If i = 1 Then
                dsSql = dsSql & "                                      WHERE PCV.dtReferencia <= " & fugUltimoDiaExercicioSQL()
            Else
                dsSql = dsSql & "                                      WHERE PCV.dtReferencia <= @dtReferencia"
            End If
            dsSql = dsSql & "                                      ORDER BY PCV.dtReferencia DESC) "

            ' The view goes to the movement connection and the function to the PA connection, each
            ' dropped earlier on the same connection.
            If i = 1 Then
                If Not supExecutaSQL(dsSql, 0, glbDatabaseMvtoODBC) Then Exit Function
            Else
                dsSql = dsSql & ")"
                If Not supExecutaSQL(dsSql, 0, glbDataBasePAODBC) Then Exit Function
            End If
            i = i + 1
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Lists the items of main commitments only, taking rows where nrSequenciaSubempenho is 0 and
    ''' the fixed flag filters below hold. vlTotalItem is computed per row, so quantity 3 at a unit
    ''' value of 12.50 gives 37.50.
    ''' </summary>
    Private Function fun_DATAVIEW_Itens_Empenho() As Boolean

        fun_DATAVIEW_Itens_Empenho = False

        glbSQL = "DROP VIEW DATAVIEW_ITENS_EMPENHO"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.giAbreRecordsetLeituraRapido, glbPlataforma) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_ITENS_EMPENHO AS"
        glbSQL = glbSQL + " SELECT IE.cdUnidadeGestora, IE.dtAnoEmissao, IE.nrEmpenho, IE.nrItem, IE.dsItem, IE.qtItem, IE.unItem, IE.vlUnitarioItem, (IE.qtItem * IE.vlUnitarioItem) AS vlTotalItem"
        glbSQL = glbSQL + " FROM ItensEmpenho IE"
        glbSQL = glbSQL + " WHERE (IE.nrSequenciaSubempenho = 0)"
        glbSQL = glbSQL + " AND (IE.idEmpenho = 1)"
        glbSQL = glbSQL + " AND (IE.nrSequenciaItens <> 0)"
        glbSQL = glbSQL + " AND (IE.idItem = 1)"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.giAbreRecordsetLeituraRapido, glbPlataforma) Then Exit Function

        fun_DATAVIEW_Itens_Empenho = True

    End Function

    ''' <summary>
    ''' Pairs each liquidation movement (type 443) with its reversals (type 444), found through
    ''' nrSequenciaSistema pointing at the liquidation's nrSequencia. Grouping includes nrSequencia,
    ''' so each liquidation stays its own row. For example, a liquidation of 1000 with one reversal
    ''' of 250 yields vlEstorno 250 and vlSaldo 750.
    ''' </summary>
    Private Function fun_DATAVIEW_Liquidacao_Empenho_Exceto_Subempenho() As Boolean

        fun_DATAVIEW_Liquidacao_Empenho_Exceto_Subempenho = False

        glbSQL = "DROP VIEW DATAVIEW_LIQUIDACAO_EMPENHO_EXCETO_SUBEMPENHO"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.giAbreRecordsetLeituraRapido, glbPlataforma) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_LIQUIDACAO_EMPENHO_EXCETO_SUBEMPENHO AS"
        glbSQL = glbSQL + " SELECT ML.cdUnidadeGestora, ML.dtAnoEmissao, ML.nrEmpenho, ML.nrSequencia, ML.dtMovimento,"
        glbSQL = glbSQL + "        SUM(ML.vlMovimento) AS vlLiquidacao,"
        ' The LEFT JOIN leaves reversal values NULL when there is no reversal, and COALESCE turns
        ' that into 0, so vlSaldo then equals the liquidated value.
        glbSQL = glbSQL + "        COALESCE(SUM(MEL.vlMovimento), 0) AS vlEstorno,"
        glbSQL = glbSQL + "        (SUM(ML.vlMovimento) - COALESCE(SUM(MEL.vlMovimento), 0)) AS vlSaldo"
        glbSQL = glbSQL + " FROM Movimento ML"
        glbSQL = glbSQL + " LEFT JOIN Movimento MEL ON (MEL.cdUnidadeGestora = ML.cdUnidadeGestora)"
        glbSQL = glbSQL + "                        AND (MEL.dtAnoEmissao = ML.dtAnoEmissao)"
        glbSQL = glbSQL + "                        AND (MEL.cdTipoMovimento = 444)"
        glbSQL = glbSQL + "                        AND (MEL.nrSequenciaSistema = ML.nrSequencia)"
        glbSQL = glbSQL + " WHERE ML.cdTipoMovimento = 443"
        glbSQL = glbSQL + " GROUP BY ML.cdUnidadeGestora, ML.dtAnoEmissao, ML.nrEmpenho, ML.nrSequencia, ML.dtMovimento"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.giAbreRecordsetLeituraRapido, glbPlataforma) Then Exit Function

        fun_DATAVIEW_Liquidacao_Empenho_Exceto_Subempenho = True

    End Function

    ''' <summary>
    ''' Turns up to four note fields of the commitment's emission movement into one row per
    ''' commitment, with columns dsMensagem1 to dsMensagem4.
    ''' </summary>
    Private Function fun_DATAVIEW_Mensagem_Empenho() As Boolean

        fun_DATAVIEW_Mensagem_Empenho = False

        glbSQL = "DROP VIEW DATAVIEW_MENSAGEM_EMPENHO"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.giAbreRecordsetLeituraRapido, glbPlataforma) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_MENSAGEM_EMPENHO AS"
        glbSQL = glbSQL + " SELECT E.cdUnidadeGestora, E.dtAnoEmissao, E.nrEmpenho,"
        ' Each CASE picks one field code, and MAX collapses the group to a single value. A
        ' commitment with no note row for that code gets ' '. CONVERT to VARCHAR without a length
        ' keeps at most 30 characters in SQL Server.
        glbSQL = glbSQL + "        MAX(CASE WHEN cdCampoGerador = 352 THEN CONVERT(VARCHAR, dsConteudo) ELSE ' ' END) AS dsMensagem1,"
        glbSQL = glbSQL + "        MAX(CASE WHEN cdCampoGerador = 353 THEN CONVERT(VARCHAR, dsConteudo) ELSE ' ' END) AS dsMensagem2,"
        glbSQL = glbSQL + "        MAX(CASE WHEN cdCampoGerador = 354 THEN CONVERT(VARCHAR, dsConteudo) ELSE ' ' END) AS dsMensagem3,"
        glbSQL = glbSQL + "        MAX(CASE WHEN cdCampoGerador = 355 THEN CONVERT(VARCHAR, dsConteudo) ELSE ' ' END) AS dsMensagem4"
        ' The derived table finds the emission movement (types 430 to 432, main commitment only).
        ' COALESCE gives sequence 0 when there is none, and that value then matches no note.
        glbSQL = glbSQL + " FROM (SELECT E.cdUnidadeGestora, E.dtAnoEmissao, E.nrEmpenho, COALESCE(M.nrSequencia, 0) AS nrSequenciaEmissao"
        glbSQL = glbSQL + "       FROM Empenho E"
        glbSQL = glbSQL + "       LEFT JOIN Movimento M ON (M.cdUnidadeGestora = E.cdUnidadeGestora)"
        glbSQL = glbSQL + "                            AND (M.dtAnoEmissao = E.dtAnoEmissao)"
        glbSQL = glbSQL + "                            AND (M.nrEmpenho = E.nrEmpenho)"
        glbSQL = glbSQL + "                            AND (M.idEmpenho = 1)"
        glbSQL = glbSQL + "                            AND (M.nrSequenciaSubempenho = 0)"
        glbSQL = glbSQL + "                            AND (M.cdTipoMovimento BETWEEN 430 AND 432)) E"
        glbSQL = glbSQL + " LEFT JOIN MovimentoNota MN ON (MN.cdUnidadeGestora = E.cdUnidadeGestora)"
        glbSQL = glbSQL + "                           AND (MN.nrSequencia = E.nrSequenciaEmissao)"
        glbSQL = glbSQL + "                           AND (MN.idFormularioGerador = 1)"
        glbSQL = glbSQL + "                           AND (MN.cdCampoGerador in (352,353,354,355))"
        glbSQL = glbSQL + " GROUP BY E.cdUnidadeGestora, E.dtAnoEmissao, E.nrEmpenho"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.giAbreRecordsetLeituraRapido, glbPlataforma) Then Exit Function

        fun_DATAVIEW_Mensagem_Empenho = True

    End Function

    ''' <summary>
    ''' Combines each commitment with its goal type and decides whether its goal number is shown.
    ''' </summary>
    Private Function fun_DATAVIEW_Meta_Empenho() As Boolean

        fun_DATAVIEW_Meta_Empenho = False

        glbSQL = "DROP VIEW DATAVIEW_META_EMPENHO"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.giAbreRecordsetLeituraRapido, glbPlataforma) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_META_EMPENHO AS"
        glbSQL = glbSQL + " SELECT E.cdUnidadeGestora, E.dtAnoEmissao, E.nrEmpenho, CTB.cdTipoMeta, COALESCE(TM.dsTipoMeta, ' ') AS dsTipoMeta,"
        ' nrMeta is shown for PR commitments issued after 2004, and for other states only when
        ' cdTipoMeta is 4 and the year is 2001 or later. Otherwise it is ' '. A PR commitment
        ' issued in 2004 gets ' ', while one issued in 2005 gets its number.
        glbSQL = glbSQL + "        CASE WHEN (P.sgUFPrefeitura = 'PR') AND (Year(E.dtEmissaoEmpenho) > 2004) THEN E.nrMeta"
        glbSQL = glbSQL + "             WHEN (P.sgUFPrefeitura <> 'PR') AND (CTB.cdTipoMeta = 4) AND (Year(E.dtEmissaoEmpenho) >= 2001) THEN E.nrMeta"
        glbSQL = glbSQL + "             Else ' ' END AS nrMeta,"
        glbSQL = glbSQL + "        CTB.nrTipoMeta , CTB.cdContabil, CTB.cdReduzido, CTB.dsConta"
        glbSQL = glbSQL + " FROM Empenho E"
        ' ON (1 = 1) pairs every parameter row with every commitment, bringing sgUFPrefeitura onto
        ' each row. Each extra parameter row multiplies the output.
        glbSQL = glbSQL + " LEFT JOIN " & glbPrefixoSql & "CPC.dbo.Parametros P ON (1 = 1)"
        glbSQL = glbSQL + " LEFT JOIN ParametrosMovimento PM ON (1 = 1)"
        glbSQL = glbSQL + " LEFT JOIN DATAVIEW_CTB_TIPO_META_EMPENHO CTB ON (E.cdUnidadeGestora = CTB.cdUnidadeGestora) AND (E.dtAnoEmissao = CTB.dtAnoEmissao) AND (E.nrEmpenho = CTB.nrEmpenho)"
        glbSQL = glbSQL + " LEFT JOIN DATAVIEW_TIPO_META TM ON (CTB.cdTipoMeta = TM.cdTipoMeta)"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.giAbreRecordsetLeituraRapido, glbPlataforma) Then Exit Function

        fun_DATAVIEW_Meta_Empenho = True

    End Function

    ''' <summary>
    ''' Treats a missing PPADividaFundada table, or one without idSituacao, as nothing to do. In
    ''' that case it returns True and leaves the view untouched.
    ''' </summary>
    Private Function fun_DATAVIEW_Divida_Fundada() As Boolean

        fun_DATAVIEW_Divida_Fundada = False

        glbSQL = "SELECT * FROM " & glbPrefixoPPA & "PPA.dbo.PPADividaFundada"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.giAbreRecordsetLeituraRapido, glbPlataforma) Then
            fun_DATAVIEW_Divida_Fundada = True
            Exit Function
        End If

        glbSQL = "SELECT top 1 idSituacao FROM " & glbPrefixoPPA & "PPA.dbo.PPADividaFundada"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.giAbreRecordsetLeituraRapido, glbPlataforma) Then
            fun_DATAVIEW_Divida_Fundada = True
            Exit Function
        End If

        glbSQL = "DROP VIEW DATAVIEW_DIVIDA_FUNDADA"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.giAbreRecordsetLeituraRapido, glbPlataforma) Then
        End If

        ' Probes for cdUgCriacao on the PA connection. If the probe fails, the column is added as
        ' an integer, because the view below joins and filters on it. A failed ALTER returns
        ' False.
        glbSQL = "select top 1 cdUgCriacao from PPADIVIDAFUNDADA"
        If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.giAbreRecordsetLeituraRapido, 2) Then
            glbSQL = "Alter Table"
            glbSQL += " PPADIVIDAFUNDADA"
            glbSQL += " Add"
            glbSQL += " cdUgCriacao integer"
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBasePAODBC, TipoRecordset.giAbreRecordsetLeituraRapido, 2) Then
                Exit Function
            End If
        End If

        ' Keeps active debts (idSituacao 0) at their latest vigência for the same debt and
        ' creating unit, up to the exercise year. With vigências of 2021-03-01 and 2023-06-01 and
        ' exercise 2022, the 2021 row is shown.
        glbSQL = "CREATE VIEW DATAVIEW_DIVIDA_FUNDADA AS"
        glbSQL = glbSQL + " SELECT DF.*, PNC.cdNivelContabil NivelPassivoNaoCirculante, PNC.dsConta dsPassivoNaoCirculante,UG.dsGrupoUnidadeGestora dsUnidadeGestora,"
        glbSQL = glbSQL + "        CR.nmFornecedor nmCredor, PC.cdNivelContabil NivelPassivoCirculante, PC.dsConta dsPassivoCirculante"

        glbSQL = glbSQL + " FROM " & glbPrefixoPPA & "PPA.dbo.PPADividaFundada DF "
        glbSQL = glbSQL + " Left Join " & glbPrefixoPPA & "PPA.dbo.PPAFornecedor CR "
        ' The creditor is matched within the creating unit, so the same creditor code under
        ' another unit does not join.
        glbSQL += "  ON df.cdcredor = cr.cdfornecedor            "
        glbSQL += "  and cr.cdUnidadeGestora = df.cdUGCriacao"
        glbSQL += " Left Join Dataview_Conta_Contabil PNC"
        glbSQL += " ON DF.cdContaContabilPassivoNaoCirculante = PNC.cdContaContabil  "
        glbSQL += " Left Join Dataview_Conta_Contabil PC"
        glbSQL += " ON DF.cdContaContabilPassivoCirculante = PC.cdContaContabil  "
        glbSQL += " Left Join GrupoUnidadeGestora UG "
        glbSQL += " ON DF.cdGrupoUnidadeGestora= UG.cdGrupoUnidadeGestora  "
        glbSQL += " WHERE DF.idSituacao = 0"
        glbSQL += "   AND DF.dtvigencia = (SELECT max(dtvigencia)"
        glbSQL = glbSQL + "                        FROM " & glbPrefixoPPA & "PPA.dbo.PPADividaFundada DF2"
        glbSQL += "                        WHERE DF2.cdDividaFundada = DF.cdDividaFundada"
        glbSQL += "                          AND DF2.cdUgCriacao = DF.cdUgCriacao"
        glbSQL = glbSQL + "                          AND year(dtvigencia) <= " & glbExercicio & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.giAbreRecordsetLeituraRapido, glbPlataforma) Then Exit Function

        fun_DATAVIEW_Divida_Fundada = True

    End Function

    ''' <summary>
    ''' Yields rows only when the parameter state is 'ES'. In any other state the view is created
    ''' but empty.
    ''' </summary>
    Private Function fun_DATAVIEW_Motivo_Dispensa() As Boolean

        fun_DATAVIEW_Motivo_Dispensa = False

        glbSQL = "DROP VIEW DATAVIEW_MOTIVO_DISPENSA"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.giAbreRecordsetLeituraRapido, glbPlataforma) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_MOTIVO_DISPENSA AS"
        glbSQL = glbSQL + " SELECT EScdMotivoDispensa as cdMotivoDispensa, ESdsMotivoDispensa as dsMotivoDispensa"
        glbSQL = glbSQL + " FROM (SELECT EScdMotivoDispensa, ESdsMotivoDispensa, 'ES' AS UF"
        ' The database name takes the year of glbDtMovimento at creation time. With a movement
        ' date in 2024, the source is the prefixed CPI2024 database, so the view must be rebuilt
        ' for another year.
        glbSQL = glbSQL + "       FROM " & glbPrefixoSql & "CPI" & Year(VariaveisGlobais.glbDtMovimento) & ".dbo.ES_MotivoDispensa) MD"
        glbSQL = glbSQL + " LEFT JOIN " & glbPrefixoSql & "CPC.dbo.Parametros P ON (1 = 1)"
        glbSQL = glbSQL + " WHERE (MD.UF = P.sgUFPrefeitura)"
        glbSQL = glbSQL + "   AND (P.sgUFPrefeitura = 'ES')"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.giAbreRecordsetLeituraRapido, glbPlataforma) Then Exit Function

        fun_DATAVIEW_Motivo_Dispensa = True

    End Function

    ''' <summary>
    ''' Adds the emission movement's sequence and reserve note to every commitment. Both fall back
    ''' to 0 when no movement of type 430 to 432 exists, and a commitment with several matching
    ''' movements appears once per movement.
    ''' </summary>
    Private Function fun_DATAVIEW_Movimento_Emissao_Empenho() As Boolean

        fun_DATAVIEW_Movimento_Emissao_Empenho = False

        glbSQL = "DROP VIEW DATAVIEW_MOVIMENTO_EMISSAO_EMPENHO"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.giAbreRecordsetLeituraRapido, glbPlataforma) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_MOVIMENTO_EMISSAO_EMPENHO AS"
        glbSQL = glbSQL + " SELECT E.cdUnidadeGestora, E.dtAnoEmissao, E.nrEmpenho, E.cdDespesa, E.dtEmissaoEmpenho, COALESCE(M.nrSequencia, 0) AS nrSequenciaEmissao, COALESCE(M.nrNotaReservaSaldo, 0) AS nrNotaReservaSaldo"
        glbSQL = glbSQL + " FROM Empenho E"
        glbSQL = glbSQL + " LEFT JOIN Movimento M ON (M.cdUnidadeGestora = E.cdUnidadeGestora)"
        glbSQL = glbSQL + "                     AND (M.dtAnoEmissao = E.dtAnoEmissao)"
        glbSQL = glbSQL + "                     AND (M.nrEmpenho = E.nrEmpenho)"
        glbSQL = glbSQL + "                     AND (M.idEmpenho = 1)"
        glbSQL = glbSQL + "                     AND (M.nrSequenciaSubempenho = 0)"
        glbSQL = glbSQL + "                     AND (M.cdTipoMovimento BETWEEN 430 AND 432)"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.giAbreRecordsetLeituraRapido, glbPlataforma) Then Exit Function

        fun_DATAVIEW_Movimento_Emissao_Empenho = True

    End Function
End Module
