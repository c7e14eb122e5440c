' Rebuilds a set of SQL views in the movement database, with one private Boolean function per
' view. Each function drops its view and ignores any failure, so a view that does not exist yet
' causes no problem. It then assembles a CREATE VIEW statement and runs it, returning True only
' when that statement succeeds. Most statements are built in the shared global glbSQL, and they
' read the shared glbDtMovimento and glbPrefixoSql, so both must be set before a call. Three
' functions first check that a source object exists, and when it does not they return True without
' creating the view.
Partial Public Module modQuery

    Private Function fun_DATAVIEW_Cancelamento_Restos_Exercicios_Anteriores() As Boolean

        Dim iReturn As Boolean

        iReturn = False

        ' The drop result is ignored, so a first run, when the view does not exist yet, still goes
        ' on to the CREATE.
        glbSQL = "DROP VIEW DATAVIEW_CANCELAMENTO_RESTOS_EXERCICIOS_ANTERIORES"
        If Not supCreateRecordset(glbSQL, desConnection, glbDatabaseMvto, glbDatabaseMvtoODBC, abrirRecordSet, glbPlataforma) Then
        End If

        ' Looks for the source view through a snapshot read into glbSnapShot; if this query fails,
        ' the function returns False.
        glbSQL = "SELECT 1 FROM SysObjects where name = 'DATAVIEW_MOVIMENTO_RESTOS'"
        If Not supCreateRecordset(glbSQL, abrirRecordSetLeitura, Nothing, glbDatabaseMvtoODBC, abrirSnapShot, 2) Then
            Exit Function
        End If

        ' No row means DATAVIEW_MOVIMENTO_RESTOS is absent, so the snapshot is closed and True is
        ' returned; the view just dropped is not recreated, and callers see this as success.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            fun_DATAVIEW_Cancelamento_Restos_Exercicios_Anteriores = True
            Exit Function
        End If

        glbSQL = "CREATE VIEW DATAVIEW_CANCELAMENTO_RESTOS_EXERCICIOS_ANTERIORES AS"

        glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora, DATAVIEW_MOVIMENTO_RESTOS.nrSequencia, DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSistema, DATAVIEW_MOVIMENTO_RESTOS.dtMovimento  "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, DATAVIEW_MOVIMENTO_RESTOS.cdBanco, DATAVIEW_MOVIMENTO_RESTOS.cdAgencia, DATAVIEW_MOVIMENTO_RESTOS.cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario "
        glbSQL = glbSQL & "       , vlCancelamentoRestos, "

        ' A correlated subquery sums vlRetencaoRestos over rows of the same unidade gestora whose
        ' nrSequenciaSistema equals this row's nrSequencia. Example: nrSequencia 50, with two rows
        ' whose nrSequenciaSistema is 50 holding 10 and 5, gives 15. With no such rows SUM yields
        ' NULL.
        glbSQL = glbSQL & " (SELECT SUM(vlRetencaoRestos) FROM DATAVIEW_MOVIMENTO_RESTOS AS CPM"
        glbSQL = glbSQL & " WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora"
        glbSQL = glbSQL & " AND CPM.nrSequenciaSistema = DATAVIEW_MOVIMENTO_RESTOS.nrSequencia) AS vlRetencaoRestos,"

        ' The same sum is added to vlBaixaRestos. Since NULL plus a number is NULL in SQL, a row
        ' with no linked retention rows gets NULL here, not vlBaixaRestos alone.
        glbSQL = glbSQL & " vlBaixaRestos + (SELECT SUM(vlRetencaoRestos) FROM DATAVIEW_MOVIMENTO_RESTOS AS CPM"
        glbSQL = glbSQL & " WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora"
        glbSQL = glbSQL & " AND CPM.nrSequenciaSistema = DATAVIEW_MOVIMENTO_RESTOS.nrSequencia) AS vlBaixaRestosComRetencao"

        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO_RESTOS "
        glbSQL = glbSQL & " Where idEmpenho = 1"
        ' The year is written into the view as a literal when the view is created, so the cutoff
        ' stays fixed until the next rebuild. With glbDtMovimento in 2010, only emissions from
        ' 2009 and earlier qualify.
        glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND cdTipoMovimento = 433 "

        ' Runs the CREATE; only its success sets the True result.
        If Not supCreateRecordset(glbSQL, abrirRecordSetLeitura, glbDatabaseMvto, glbDatabaseMvtoODBC, abrirRecordSet, glbPlataforma) Then
            Exit Function
        End If

        iReturn = True

        fun_DATAVIEW_Cancelamento_Restos_Exercicios_Anteriores = iReturn

    End Function

    Private Function fun_DATAVIEW_Cancelamento_Restos_Estorno() As Boolean

        Dim iReturn As Boolean

        iReturn = False

        glbSQL = "DROP VIEW DATAVIEW_CANCELAMENTO_RESTOS_ESTORNO"
        If Not supCreateRecordset(glbSQL, desConnection, glbDatabaseMvto, glbDatabaseMvtoODBC, abrirRecordSet, glbPlataforma) Then
        End If

        ' Unlike the two exercícios anteriores variants, this one reads DATAVIEW_MOVIMENTO with no
        ' existence check, so a missing source makes the CREATE fail and the function return
        ' False.
        glbSQL = "CREATE VIEW DATAVIEW_CANCELAMENTO_RESTOS_ESTORNO AS "

        glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO.cdUnidadeGestora, DATAVIEW_MOVIMENTO.nrSequencia, DATAVIEW_MOVIMENTO.dtAnoEmissao "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO.nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO.inMovimentoRestos, DATAVIEW_MOVIMENTO.nrSequenciaSistema, DATAVIEW_MOVIMENTO.dtMovimento  "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, DATAVIEW_MOVIMENTO.cdBanco, DATAVIEW_MOVIMENTO.cdAgencia, DATAVIEW_MOVIMENTO.cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario, cdAplicacao, cdFonteRecurso"
        glbSQL = glbSQL & "       , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao"
        ' MovimentoTCE columns are NULL for movement rows with no matching TCE entry; COALESCE
        ' turns them into 0.
        glbSQL = glbSQL & "       , COALESCE(nrSequenciaTCE,0) AS sqEstornoBaixaRestos, COALESCE(nrSequenciaSistemaTCE,0) AS sqBaixaRestos"
        ' Uses vlEstornoBaixaRestos when it is positive, otherwise vlEstornoCancelamentoRestos.
        ' Example: 0 and 150 yields 150; 80 and 150 yields 80.
        glbSQL = glbSQL & "       , case when vlEstornoBaixaRestos > 0 then vlEstornoBaixaRestos else vlEstornoCancelamentoRestos end as vlEstornoBaixaRestos "
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO LEFT JOIN MovimentoTCE"
        glbSQL = glbSQL & " ON DATAVIEW_MOVIMENTO.cdUnidadeGestora = MovimentoTCE.cdUnidadeGestora"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO.nrEmpenho = MovimentoTCE.nrEmpenho"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO.dtAnoEmissao = MovimentoTCE.dtAnoEmpenho"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO.nrSequencia = MovimentoTCE.nrsequencia"
        ' The cdTipoLancamento test sits in the ON clause, so it limits which TCE rows match
        ' without removing movement rows; in the WHERE it would drop every row lacking a TCE
        ' match.
        glbSQL = glbSQL & " AND MovimentoTCE.cdTipoLancamento = 10"
        glbSQL = glbSQL & " Where idEmpenho = 1"
        glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(glbDtMovimento)
        ' Requires one of the two amounts to be positive, which together with the CASE above makes
        ' the reported amount always positive.
        glbSQL = glbSQL & " AND (vlEstornoBaixaRestos > 0 OR  vlEstornoCancelamentoRestos > 0)"
        ' Accepts type 434 movements, or type 454 only with the history pair 537/577; the outer
        ' parentheses keep this OR from bypassing the earlier filters.
        glbSQL = glbSQL & " AND (cdTipoMovimento = 434 "
        glbSQL = glbSQL & " OR (cdTipoMovimento=454 and cdHistoricoSistema=537 and cdHistoricoPadrao=577))"

        If Not supCreateRecordset(glbSQL, abrirRecordSetLeitura, glbDatabaseMvto, glbDatabaseMvtoODBC, abrirRecordSet, glbPlataforma) Then
            Exit Function
        End If

        iReturn = True

        fun_DATAVIEW_Cancelamento_Restos_Estorno = iReturn

    End Function

    Private Function fun_DATAVIEW_Cancelamento_Restos_Estorno_Exercicios_Anteriores() As Boolean

        Dim iReturn As Boolean

        iReturn = False

        glbSQL = "DROP VIEW DATAVIEW_CANCELAMENTO_RESTOS_ESTORNO_EXERCICIOS_ANTERIORES"
        If Not supCreateRecordset(glbSQL, desConnection, glbDatabaseMvto, glbDatabaseMvtoODBC, abrirRecordSet, glbPlataforma) Then
        End If

        ' Same existence check as the cancellation view for earlier years: without
        ' DATAVIEW_MOVIMENTO_RESTOS the function returns True and this view stays dropped.
        glbSQL = "SELECT 1 FROM SysObjects where name = 'DATAVIEW_MOVIMENTO_RESTOS'"
        If Not supCreateRecordset(glbSQL, abrirRecordSetLeitura, Nothing, glbDatabaseMvtoODBC, abrirSnapShot, 2) Then
          Exit Function
        End If

        If glbSnapShot.EOF Then
          glbSnapShot.Close()
          fun_DATAVIEW_Cancelamento_Restos_Estorno_Exercicios_Anteriores = True
          Exit Function
        End If

        glbSQL = "CREATE VIEW DATAVIEW_CANCELAMENTO_RESTOS_ESTORNO_EXERCICIOS_ANTERIORES AS "

        glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora, DATAVIEW_MOVIMENTO_RESTOS.nrSequencia, DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSistema, DATAVIEW_MOVIMENTO_RESTOS.dtMovimento  "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, DATAVIEW_MOVIMENTO_RESTOS.cdBanco, DATAVIEW_MOVIMENTO_RESTOS.cdAgencia, DATAVIEW_MOVIMENTO_RESTOS.cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario "
        glbSQL = glbSQL & "       , COALESCE(nrSequenciaTCE,0) AS sqEstornoBaixaRestos, COALESCE(nrSequenciaSistemaTCE,0) AS sqBaixaRestos"
        ' Reports the cancellation reversal amount as stored, with neither the CASE nor the
        ' positive-amount filter used in the DATAVIEW_MOVIMENTO version.
        glbSQL = glbSQL & "       , vlEstornoCancelamentoRestos"
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO_RESTOS LEFT JOIN MovimentoTCE"
        glbSQL = glbSQL & " ON DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora = MovimentoTCE.cdUnidadeGestora"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_RESTOS.nrEmpenho = MovimentoTCE.nrEmpenho"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao = MovimentoTCE.dtAnoEmpenho"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_RESTOS.nrSequencia = MovimentoTCE.nrsequencia"
        glbSQL = glbSQL & " AND MovimentoTCE.cdTipoLancamento = 10"
        glbSQL = glbSQL & " Where idEmpenho = 1"
        glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(glbDtMovimento)
        ' Only type 434 is taken here; the 454 combination from the other reversal view is not
        ' included.
        glbSQL = glbSQL & " AND cdTipoMovimento = 434 "

        If Not supCreateRecordset(glbSQL, abrirRecordSetLeitura, glbDatabaseMvto, glbDatabaseMvtoODBC, abrirRecordSet, glbPlataforma) Then
            Exit Function
        End If

        iReturn = True

        fun_DATAVIEW_Cancelamento_Restos_Estorno_Exercicios_Anteriores = iReturn

    End Function

    Private Function fun_DATAVIEW_Caract_Peculiar() As Boolean

        Dim sbSQL As VBLibrary.AutoStringBuilder
        ' Stays True until the first enum value is written, so UNION appears only between SELECTs
        ' and never before the first one.
        Dim cpPrimeiro As Boolean = True

        fun_DATAVIEW_Caract_Peculiar = False

        sbSQL = "DROP VIEW DATAVIEW_CARACT_PECULIAR"

        ' The drop result is ignored, as in the other builders.
        supExecutaSQL(CStr(sbSQL), desConnection, glbDatabaseMvtoODBC)

        sbSQL = "CREATE VIEW DATAVIEW_CARACT_PECULIAR AS"

        sbSQL &= " SELECT cdCaractPeculiar, dsCaractPeculiar"
        sbSQL &= " FROM ("
        ' Builds an inline table with one SELECT per value of the CaracteristicaPeculiar enum. For
        ' values 1 and 2 the text becomes SELECT 1 AS cdCaractPeculiar, '…' AS dsCaractPeculiar
        ' UNION SELECT 2 …, so adding an enum value changes the view on the next rebuild.
        For Each cpCaracteristicaPeculiar In [Enum].GetValues(GetType(GARMETIX.Financeira.CP.Dominio.CaracteristicaPeculiar))
            If Not cpPrimeiro Then sbSQL &= " UNION "
            cpPrimeiro = False
            ' The code is the value's GetHashCode, which for an Int32-based enum equals its
            ' numeric value.
            sbSQL &= String.Format("SELECT {0} AS cdCaractPeculiar", cpCaracteristicaPeculiar.GetHashCode())
            sbSQL &= String.Format("    , '{0}' AS dsCaractPeculiar", FugObterDescricaoCaracteristicaPeculiar(cpCaracteristicaPeculiar))
        Next cpCaracteristicaPeculiar
        sbSQL &= " ) CP"
        ' Both parameter tables are joined on 1 = 1, and the WHERE on their columns discards rows
        ' where they are absent. The view therefore lists the values only when sgUFPrefeitura is
        ' 'RS' and the movement year is 2008 or later, and is otherwise empty.
        sbSQL &= " LEFT JOIN " & glbPrefixoSql & "cpc.dbo.Parametros P ON (1 = 1)"
        sbSQL &= " LEFT JOIN ParametrosMovimento PM ON (1 = 1)"
        sbSQL &= " WHERE (P.sgUFPrefeitura = 'RS') AND (Year(PM.dtMovimento) >= 2008)"

        ' Only the CREATE's outcome decides the return value.
        If Not supExecutaSQL(CStr(sbSQL), abrirRecordSetLeitura, glbDatabaseMvtoODBC) Then Exit Function

        fun_DATAVIEW_Caract_Peculiar = True

    End Function

    Private Function fun_DATAVIEW_CategoriaEmpenho() As Boolean

        fun_DATAVIEW_CategoriaEmpenho = False

        glbSQL = "DROP VIEW DATAVIEW_CATEGORIA_EMPENHO"

        If Not supCreateRecordset(glbSQL, desConnection, glbDatabaseMvto, glbDatabaseMvtoODBC, abrirRecordSet, glbPlataforma) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_CATEGORIA_EMPENHO AS"

        ' Reads CategoriaEmpenho from the database named by glbPrefixoSql followed by CPC, so the
        ' prefix must be set before the call.
        glbSQL += " SELECT * FROM " & glbPrefixoSql & "CPC  .DBO.CategoriaEmpenho"

        If Not supCreateRecordset(glbSQL, abrirRecordSetLeitura, glbDatabaseMvto, glbDatabaseMvtoODBC, abrirRecordSet, glbPlataforma) Then Exit Function

        fun_DATAVIEW_CategoriaEmpenho = True

    End Function

    Private Function fun_DATAVIEW_CDTipo_Meta_Empenho() As Boolean

        fun_DATAVIEW_CDTipo_Meta_Empenho = False

        glbSQL = "DROP VIEW DATAVIEW_CDTIPO_META_EMPENHO"

        If Not supCreateRecordset(glbSQL, desConnection, glbDatabaseMvto, glbDatabaseMvtoODBC, abrirRecordSet, glbPlataforma) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_CDTIPO_META_EMPENHO AS"

        glbSQL += " SELECT E.cdUnidadeGestora, E.dtAnoEmissao, E.nrEmpenho,"
        glbSQL += "        CASE"
        ' cdTipoMeta becomes 4 when three conditions hold: idUtilizaMeta is 2, the UF is not PR,
        ' and either the UF is SC with characters 8–9 of cdNaturezaDespesa equal to '51', or the
        ' natureza is '4.1.10.00.00.00' and the stored cdTipoMeta is 0. Example: SC with
        ' '4.4.90.51.00.00' has '51' at position 8, giving 4. Otherwise the stored value is used,
        ' with NULL becoming 0.
        glbSQL += "          WHEN ((PM.idUtilizaMeta = 2) AND (P.sgUFPrefeitura <> 'PR'))"
        glbSQL += "           AND (((P.sgUFPrefeitura = 'SC') AND (SUBSTRING(D.cdNaturezaDespesa, 8, 2) = '51'))"
        glbSQL += "             OR ((D.cdNaturezaDespesa = '4.1.10.00.00.00' AND E.cdTipoMeta = 0))) THEN 4"
        glbSQL += "          ELSE COALESCE(E.cdTipoMeta, 0)"
        glbSQL += "        END As cdTipoMeta"
        glbSQL += " FROM Empenho E"
        ' The LEFT JOIN keeps empenhos with no DATAVIEW_DESPESA match; their D columns are NULL,
        ' the natureza tests are not true, and the ELSE branch applies. DATAVIEW_DESPESA must
        ' exist when this CREATE runs.
        glbSQL += " LEFT JOIN DATAVIEW_DESPESA D on (E.cdDespesa = D.cdDespesa)"
        ' The cross joins repeat each empenho once per row of Parametros and ParametrosMovimento,
        ' so the view has one row per empenho only while each of those tables holds a single row.
        glbSQL += " CROSS JOIN " & glbPrefixoSql & "CPC.dbo.Parametros P"
        glbSQL += " CROSS JOIN ParametrosMovimento PM"

        If Not supCreateRecordset(glbSQL, abrirRecordSetLeitura, glbDatabaseMvto, glbDatabaseMvtoODBC, abrirRecordSet, glbPlataforma) Then Exit Function

        fun_DATAVIEW_CDTipo_Meta_Empenho = True

    End Function

    Private Function fun_DATAVIEW_Centro_Custo_Empenho() As Boolean

        fun_DATAVIEW_Centro_Custo_Empenho = False

        glbSQL = "DROP VIEW DATAVIEW_CENTRO_CUSTO_EMPENHO"

        If Not supCreateRecordset(glbSQL, desConnection, glbDatabaseMvto, glbDatabaseMvtoODBC, abrirRecordSet, glbPlataforma) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_CENTRO_CUSTO_EMPENHO AS"

        glbSQL += " SELECT E.cdUnidadeGestora, E.dtAnoEmissao, E.nrEmpenho, MCC.cdCentroCusto, CC.daCentroCusto, CC.idCentroCusto"
        glbSQL += " FROM Empenho E"
        ' ParametrosMovimento is joined on 1 = 1 so its flag can be tested; the WHERE then leaves
        ' the whole view empty unless idUtilizaCentroCusto is 2.
        glbSQL += " LEFT JOIN ParametrosMovimento PM ON (1 = 1)"
        ' Matches only entries with idEmpenho 1, subempenho 0 and tpLancamento 1. An empenho with
        ' none still appears, with NULL centro de custo columns, and one with several matching
        ' entries appears once per entry.
        glbSQL += " LEFT JOIN MovimentoCentroCusto MCC ON (MCC.cdUnidadeGestora = E.cdUnidadeGestora)"
        glbSQL += "                                   AND (MCC.dtAnoEmissao = E.dtAnoEmissao)"
        glbSQL += "                                   AND (MCC.nrEmpenho = E.nrEmpenho)"
        glbSQL += "                                   AND (MCC.idEmpenho = 1)"
        glbSQL += "                                   AND (MCC.nrSequenciaSubempenho = 0)"
        glbSQL += "                                   AND (MCC.tpLancamento = 1)"
        glbSQL += " LEFT JOIN CentroCusto CC ON (MCC.cdCentroCusto = CC.cdCentroCusto)"
        glbSQL += " Where (PM.idUtilizaCentroCusto = 2)"

        If Not supCreateRecordset(glbSQL, abrirRecordSetLeitura, glbDatabaseMvto, glbDatabaseMvtoODBC, abrirRecordSet, glbPlataforma) Then Exit Function

        fun_DATAVIEW_Centro_Custo_Empenho = True

    End Function

    Private Function fun_DATAVIEW_Codigo_Aplicacao() As Boolean

        fun_DATAVIEW_Codigo_Aplicacao = False

        glbSQL = "DROP VIEW DATAVIEW_CODIGO_APLICACAO"

        If Not supCreateRecordset(glbSQL, desConnection, glbDatabaseMvto, glbDatabaseMvtoODBC, abrirRecordSet, glbPlataforma) Then
        End If

        glbSQL = " CREATE VIEW DATAVIEW_CODIGO_APLICACAO AS"

        glbSQL += " SELECT CA.*"
        glbSQL += " FROM CodigoAplicacao CA"

        If Not supCreateRecordset(glbSQL, abrirRecordSetLeitura, glbDatabaseMvto, glbDatabaseMvtoODBC, abrirRecordSet, glbPlataforma) Then Exit Function

        fun_DATAVIEW_Codigo_Aplicacao = True

    End Function

    Private Function fun_DATAVIEW_Conta_Corrente() As Boolean

        ' The view is rebuilt only when PPAContaCorrente exists in the PA database. Otherwise
        ' nothing is dropped or created, True is returned, and any earlier DATAVIEW_CONTA_CORRENTE
        ' stays in place.
        If fugExisteView("PPAContaCorrente", glbDataBasePAODBC) Then
            glbSQL = "DROP VIEW DATAVIEW_CONTA_CORRENTE"

            If Not supCreateRecordset(glbSQL, desConnection, glbDatabaseMvto, glbDatabaseMvtoODBC, abrirRecordSet, glbPlataforma) Then
            End If

            glbSQL = "CREATE VIEW DATAVIEW_CONTA_CORRENTE AS "

            ' Filters DATAVIEW_CONTA_CORRENTE_TUDO to idsituacao 0, so that view must already
            ' exist.
            glbSQL = glbSQL + "SELECT * FROM DATAVIEW_CONTA_CORRENTE_TUDO "
            glbSQL = glbSQL + "WHERE idsituacao = 0 "

            If Not supCreateRecordset(glbSQL, abrirRecordSetLeitura, _
                                      glbDatabaseMvto, glbDatabaseMvtoODBC, abrirRecordSet, _
                                      glbPlataforma) Then
                ' A failed CREATE leaves the function at its default False, after the drop above
                ' has already removed the old view.
                Exit Function
            End If
        End If

        fun_DATAVIEW_Conta_Corrente = True

    End Function

End Module
