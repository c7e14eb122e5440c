' Builds, without running it, the text of a SQL SELECT that lists the budget expense rows tied to
' a process, with their classification descriptions and the code and name of the orgão, unidade
' and departamento above each expense. funSnapshot_DespesaEmpAut reads the module-wide flags
' glbUsaAudesp and glbNivel* and writes the module-wide glbSQL. It also picks its source tables
' from the value funProcuraInRegistroPreco returns. funSnapshot_ResSaldoReqEmitidas receives the
' same kind of settings as parameters, touches no global, and reads the expenses through
' Solicitacao. Both return a string that the caller must run.
Imports SULibrary

Partial Public Module modLCWORD

    'FUNÇÃO QUE MONTA O CODIGO SQL para artigo 78
    Public Function funSnapshot_DespesaEmpAut(       pdtAnoProcesso,
                                                    pcdTipoProcesso,
                                                    pNrProcesso,
                                                    pdespesa,
                                                    pfonteRecurso,
                                                    pAnoExercicio,
                                                    pcdAplicacao) As String
        ' The SQL is assembled in one fixed order: column list, joins, then filters. Two branches
        ' depend on vntTipoProcesso: -1 reads the expense through the PEDIDO_EMPENHO tables, and 0
        ' reads it through ProcessoDespesa.
        Try

            ' Set before anything can fail, so when the Catch below runs, the function returns an
            ' empty string and not a partial query.
            funSnapshot_DespesaEmpAut = ""
            ' The returned value picks the table set and the filter style below. The code tests
            ' only for -1 and 0.
            Dim vntTipoProcesso As Short = funProcuraInRegistroPreco(pdtAnoProcesso, pNrProcesso, pcdTipoProcesso)

            'RECUPERANDO O NIVEL DO ORGAO, DA UNIDADE E DO DEPARTAMENTO
            subRetornaNivelOrgaoUnidadeDepartamento(pAnoExercicio)

            ' glbSQL is shared module state and is overwritten here. The level call just before
            ' this line must stay first, because its glbNivel* values are pasted into the
            ' subqueries below for pAnoExercicio.
            glbSQL = " SELECT "
            ' Only the -1 path joins the PEDIDO_EMPENHO tables. DISTINCT collapses identical rows
            ' when several linking records point at the same expense and source.
            If vntTipoProcesso = -1 Then
                glbSQL &= " Distinct"
            End If

            ' The column order and aliases here are the result shape the caller reads. The orgão,
            ' unidade and departamento columns are added after these, then the aplicação columns,
            ' then cdDespesaPrincipal.
            glbSQL &= " D.dtAno, "
            glbSQL &= " D.cdDespesa, "
            glbSQL &= " D.cdOrgaoReduzido,  "
            glbSQL &= " D.cdFuncao, "
            glbSQL &= " D.cdPrograma, "
            glbSQL &= " D.cdSubPrograma,  "
            glbSQL &= " D.cdDestino, "
            glbSQL &= " D.cdProjetoAtividade,  "
            glbSQL &= " D.cdSubProjetoSubAtividade, "
            glbSQL &= " D.cdCategoriaEconomica,  "
            glbSQL &= " D.inIncorporacaoPatrimonial, "
            glbSQL &= " F.dsFuncao, "
            glbSQL &= " P.dsPrograma , "
            glbSQL &= " SP.dsSubPrograma, "
            glbSQL &= " CE.dsCategoriaEconomica, "
            glbSQL &= " FR.cdFonteRecurso, "
            glbSQL &= " FR.dsFonteRecurso, "
            glbSQL &= " PA.dsProjetoAtividade, "
            glbSQL &= " D.cdUnidadeGestora, "
            glbSQL &= " UG.dsUnidadeGestora,"

            'RECUPERANDO O CODIGO E DESCRIÇÃO DO ÓRGÃO
            glbSQL &= " (SELECT cdOrgao "
            ' For each expense row, the inner query cuts OrgaoDespesa.cdOrgao to its first
            ' glbNivelOrgao characters and finds the level-1 Orgao of the same year with that
            ' code. The outer query then returns that row's cdOrgao. Example: with a level of 2
            ' and cdOrgao '020301', the prefix is '02', so the level-1 orgão coded '02' is chosen.
            glbSQL &= "    FROM Orgao "
            glbSQL &= "   WHERE dtAno = D.dtAno"
            glbSQL &= " and cdOrgaoReduzido = ("
            glbSQL &= "    SELECT cdOrgaoReduzido"
            glbSQL &= "    FROM Orgao    "
            ' The pattern has no wildcard, so LIKE matches the prefix exactly, apart from any % or
            ' _ it contains. Both subqueries are scalar, so more than one match makes the server
            ' reject the whole query.
            glbSQL &= "    WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & glbNivelOrgao & ")"
            glbSQL &= "    AND dtAno = D.dtAno"
            glbSQL &= "    AND nrNivel = 1)) as cdOrgao,"

            glbSQL &= " (select nmOrgao "
            glbSQL &= " from Orgao "
            glbSQL &= " where dtAno = D.dtAno"
            glbSQL &= " and cdOrgaoReduzido = ("
            glbSQL &= "    SELECT cdOrgaoReduzido"
            glbSQL &= "    FROM Orgao    "
            glbSQL &= "    WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & glbNivelOrgao & ")"
            glbSQL &= "    AND dtAno = D.dtAno"
            glbSQL &= "    AND nrNivel = 1)) as nmOrgao,"

            'RECUPERANDO O CODIGO E DESCRIÇÃO DA UNIDADE
            glbSQL &= " (select cdOrgao "
            ' Same lookup as the orgão pair, using the glbNivelUnidade prefix length and nrNivel =
            ' 2.
            glbSQL &= " from Orgao "
            glbSQL &= " where dtAno = D.dtAno"
            glbSQL &= " and cdOrgaoReduzido = ("
            glbSQL &= "    SELECT cdOrgaoReduzido"
            glbSQL &= "    FROM Orgao    "
            glbSQL &= "    WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & glbNivelUnidade & ")"
            glbSQL &= "    AND dtAno = D.dtAno"
            glbSQL &= "    AND nrNivel = 2)) as cdUnidade,"

            glbSQL &= " (select nmOrgao "
            glbSQL &= " from Orgao "
            glbSQL &= " where dtAno = D.dtAno"
            glbSQL &= " and cdOrgaoReduzido = ("
            glbSQL &= "    SELECT cdOrgaoReduzido"
            glbSQL &= "    FROM Orgao    "
            glbSQL &= "    WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & glbNivelUnidade & ")"
            glbSQL &= "    AND dtAno = D.dtAno"
            glbSQL &= "    AND nrNivel = 2)) as nmUnidade,"

            'RECUPERANDO O CODIGO E DESCRIÇÃO DO DEPARTAMENTO
            glbSQL &= " (select cdOrgao "
            ' Same lookup again, using the glbNivelDepartamento prefix length and nrNivel = 3.
            glbSQL &= " from Orgao "
            glbSQL &= " where dtAno = D.dtAno"
            glbSQL &= " and cdOrgaoReduzido = ("
            glbSQL &= "    SELECT cdOrgaoReduzido"
            glbSQL &= "    FROM Orgao    "
            glbSQL &= "    WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & glbNivelDepartamento & ")"
            glbSQL &= "    AND dtAno = D.dtAno"
            glbSQL &= "    AND nrNivel = 3)) as cdDepartamento,"

            glbSQL &= " (select nmOrgao "
            glbSQL &= " from Orgao "
            glbSQL &= " where dtAno = D.dtAno"
            glbSQL &= " and cdOrgaoReduzido = ("
            glbSQL &= "    SELECT cdOrgaoReduzido"
            glbSQL &= "    FROM Orgao    "
            glbSQL &= "    WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & glbNivelDepartamento & ")"
            glbSQL &= "    AND dtAno = D.dtAno"
            glbSQL &= "    AND nrNivel = 3)) as nmDepartamento"
            ' When Audesp is off, the NULL columns keep the column count and names the same, so
            ' readers of the result need no branch.
            If glbUsaAudesp Then
                glbSQL &= ", CA.cdAplicacao, " & " CA.nmAplicacao"
            Else
                glbSQL &= ", NULL as cdAplicacao, " & " NULL as nmAplicacao"
            End If

            '// PARA O PDC 58
            glbSQL &= ", D.CODIGO_DESPESA_PRINCIPAL AS cdDespesaPrincipal"
            ' Each classification table is joined on its code plus the same dtAno as the expense.
            ' An expense with no matching row in any of these tables drops out, because all the
            ' joins are INNER.
            glbSQL &= "  FROM Despesa as D INNER JOIN Funcao F"
            glbSQL &= "    ON D.cdFuncao = F.cdFuncao"
            glbSQL &= "   AND D.dtAno = F.dtAno"
            glbSQL &= " INNER JOIN Programa P"
            glbSQL &= "    ON D.dtAno = P.dtAno"
            glbSQL &= "   AND D.cdPrograma = P.cdPrograma"
            glbSQL &= "   AND D.dtAno = P.dtAno"
            glbSQL &= " INNER JOIN SubPrograma SP"
            glbSQL &= "    ON D.cdSubPrograma = SP.cdSubPrograma"
            glbSQL &= "   AND D.dtAno = SP.dtAno"
            glbSQL &= " INNER JOIN CategoriaEconomica CE"
            glbSQL &= "    ON D.cdCategoriaEconomica = CE.cdCategoriaEconomica"
            glbSQL &= "   AND D.dtAno = CE.dtAno"

            glbSQL &= " INNER JOIN ProjetoAtividade PA"
            glbSQL &= "    ON D.dtAno = PA.dtAno"
            glbSQL &= "   AND D.cdSubProjetoSubAtividade = PA.cdSubProjetoSubAtividade"
            glbSQL &= "   AND D.cdProjetoAtividade = PA.cdProjetoAtividade"
            glbSQL &= "   AND D.cdDestino = PA.cdDestino"

            glbSQL &= " INNER JOIN orgao O"
            ' D.cdOrgaoReduzido is converted to an integer to match Orgao. A non-numeric value
            ' there makes the server raise a conversion error for the whole query.
            glbSQL &= "    ON O.cdOrgaoReduzido = CONVERT (INTEGER , D.cdOrgaoReduzido)"
            glbSQL &= "   AND O.dtAno = D.dtAno"
            ' OrgaoDespesa joins the same Orgao row again on the same key and year. The correlated
            ' subqueries above read cdOrgao through this alias.
            glbSQL &= " INNER JOIN Orgao AS OrgaoDespesa"
            glbSQL &= "    ON O.cdOrgaoReduzido = OrgaoDespesa.cdOrgaoReduzido"
            glbSQL &= "   AND O.dtAno = OrgaoDespesa.dtAno"


            ' For the ProcessoDespesa path, the funding source comes from the ProcessoDespesa row
            ' and is matched by code and exercise year.
            If vntTipoProcesso = 0 Then
                glbSQL &= " INNER JOIN ProcessoDespesa PD"
                glbSQL &= "    ON PD.cdDespesa = D.cdDespesa"
                glbSQL &= "   AND PD.dtAnoExercicio = D.dtAno"

                glbSQL &= " INNER JOIN FonteRecurso FR"
                glbSQL &= "    ON PD.cdFonteRecurso = FR.cdFonteRecurso"
                glbSQL &= "   AND PD.dtAnoExercicio = FR.dtAno"
            Else
	        '//////////Tarefa: 0000707 - Liberação isolada
                glbSQL &= " INNER JOIN PEDIDO_EMPENHO_DESPESA ED "
                ' For the other path, the expense, pedido, funding source and licitação process
                ' are linked by ID columns, not by code plus year.
                glbSQL &= "    ON ED.ID_DESPESA = D.ID "

                glbSQL &= " INNER JOIN PEDIDO_EMPENHO E "
                glbSQL &= "    ON E.ID = ED.ID_PEDIDO_EMPENHO "

                glbSQL &= " INNER JOIN FONTERECURSO FR "
                glbSQL &= "    ON ED.ID_FONTERECURSO = FR.ID "

                glbSQL &= " INNER JOIN PROCESSOLICITATORIO PL "
                glbSQL &= "    ON PL.PKID = E.ID_PROCESSOLICITATORIO "
	        '//////////FIM Tarefa: 0000707 - Liberação isolada
            End If

            'Acertando select para bancar os processos de Licitação com dtAno Divergente
            glbSQL &= " INNER JOIN UnidadeGestora UG"
            ' Uses the latest UnidadeGestora year that is not after the expense year. Example: if
            ' an unidade exists only for years Y-2 and Y-1 and the expense is in year Y, the Y-1
            ' row is used. With no such year, the row is dropped.
            glbSQL &= "    ON D.cdUnidadeGestora = UG.cdUnidadeGestora"
            glbSQL &= "   AND UG.dtAno = (SELECT MAX (UG2.DTANO)"
            glbSQL &= "                FROM UNIDADEGESTORA UG2"
            glbSQL &= "                Where UG2.cdUnidadeGestora = UG.cdUnidadeGestora"
            glbSQL &= "                 AND UG2.dtAno <= D.dtAno )"

            If glbUsaAudesp Then
                If vntTipoProcesso = -1 Then
                    ' In the pedido path, the aplicação comes from the expense-link row's ID.
                    glbSQL &= " INNER JOIN CodigoAplicacao CA "
                    glbSQL &= "    ON ED.ID_CODIGOAPLICACAO = CA.ID "
                Else
                    ' In the ProcessoDespesa path, the aplicação is matched by code and exercise
                    ' year, which requires the PD alias joined above.
                    glbSQL &= " INNER JOIN CodigoAplicacao CA"
                    glbSQL &= "    ON PD.cdAplicacao = CA.cdAplicacao"
                    glbSQL &= "   AND PD.dtAnoExercicio = CA.dtAno"
                End If
            End If

            If vntTipoProcesso = -1 Then
                ' CLng turns each untyped argument into a number before concatenation. A
                ' non-numeric or oversized value throws, which sends control to the Catch, and the
                ' function returns "".
                glbSQL &= " WHERE PL.dtAnoProcesso = " & CLng(pdtAnoProcesso)
                glbSQL &= "   AND PL.cdTipoProcesso = " & CLng(pcdTipoProcesso)
                glbSQL &= "   AND PL.nrProcesso = " & CLng(pNrProcesso)
                glbSQL &= "   AND D.cdDespesa = " & CLng(pdespesa)
                glbSQL &= "   AND FR.cdFonteRecurso = " & CLng(pfonteRecurso)
                glbSQL &= "   AND E.Ano = " & CLng(pAnoExercicio)

                If glbUsaAudesp Then
                    glbSQL &= " AND CA.cdAplicacao = " & CLng(pcdAplicacao)
                End If
            Else
                ' No WHERE is written on this path, so these ANDs extend the ON clause of the last
                ' join: CodigoAplicacao with Audesp on, or the UnidadeGestora join otherwise. For
                ' INNER JOINs this filters the same rows a WHERE would.
                glbSQL &= " AND PD.dtAnoProcesso = " & CLng(pdtAnoProcesso)
                glbSQL &= " AND PD.cdTipoProcesso = " & CLng(pcdTipoProcesso)
                glbSQL &= " AND PD.nrProcesso = " & CLng(pNrProcesso)
                glbSQL &= " AND PD.cdDespesa = " & CLng(pdespesa)
                glbSQL &= " AND PD.cdFonteRecurso = " & CLng(pfonteRecurso)
                glbSQL &= " AND PD.dtAnoExercicio = " & CLng(pAnoExercicio)

                If glbUsaAudesp Then
                    glbSQL &= " AND PD.cdAplicacao = " & CLng(pcdAplicacao)
                End If
            End If

            ' glbSQL keeps the same text after return, so later reads of the global see this query
            ' until it is rebuilt.
            funSnapshot_DespesaEmpAut = glbSQL
        Catch exc As Exception
            ' Errors are shown to the user here and not rethrown. A caller must treat "" as
            ' failure.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Builds the same expense-and-orgão query as the function above, but starts from Solicitacao
    ''' records of a process and takes the level lengths and the Audesp flag as typed parameters. It
    ''' reads no global and has no error handling, and its result depends only on its arguments.
    ''' </summary>
    Public Function funSnapshot_ResSaldoReqEmitidas(pNivelOrgao As Short, pNivelUnidade As Short, pNivelDepartamento As Short, pUsaAudesp As Boolean, pdtAnoProcesso As Short, pcdTipoProcesso As Short, pNrProcesso As Integer, pNrEmpenho As Integer, pdtAnoExercicio As Short) As String
        Dim vntSQL As String
        vntSQL = "SELECT D.dtAno, "
        vntSQL &= " D.cdDespesa, "
        vntSQL &= " D.cdOrgaoReduzido,  "
        vntSQL &= " D.cdFuncao, "
        vntSQL &= " D.cdPrograma, "
        vntSQL &= " D.cdSubPrograma,  "
        vntSQL &= " D.cdDestino, "
        vntSQL &= " D.cdProjetoAtividade,  "
        vntSQL &= " D.cdSubProjetoSubAtividade, "
        vntSQL &= " D.cdCategoriaEconomica,  "
        vntSQL &= " D.inIncorporacaoPatrimonial, "
        vntSQL &= " F.dsFuncao, "
        vntSQL &= " P.dsPrograma , "
        vntSQL &= " SP.dsSubPrograma, "
        vntSQL &= " CE.dsCategoriaEconomica, "
        vntSQL &= " FR.cdFonteRecurso, "
        vntSQL &= " FR.dsFonteRecurso, "
        vntSQL &= " PA.dsProjetoAtividade, "

        'RECUPERANDO O CODIGO E DESCRIÇÃO DO ÓRGÃO
        vntSQL &= " (select cdOrgao "
        vntSQL &= " from Orgao "
        vntSQL &= " where dtAno = D.dtAno"
        vntSQL &= " and cdOrgaoReduzido = ("
        vntSQL &= "    SELECT cdOrgaoReduzido"
        vntSQL &= "    FROM Orgao    "
        vntSQL &= "    WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & pNivelOrgao & ")"
        vntSQL &= "    AND dtAno = D.dtAno"
        vntSQL &= "    AND nrNivel = 1)) as cdOrgao,"


        vntSQL &= " (select nmOrgao "
        vntSQL &= " from Orgao "
        vntSQL &= " where dtAno = D.dtAno"
        vntSQL &= " and cdOrgaoReduzido = ("
        vntSQL &= "    SELECT cdOrgaoReduzido"
        vntSQL &= "    FROM Orgao    "
        vntSQL &= "    WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & pNivelOrgao & ")"
        vntSQL &= "    AND dtAno = D.dtAno"
        vntSQL &= "    AND nrNivel = 1)) as nmOrgao,"


        'RECUPERANDO O CODIGO E DESCRIÇÃO DA UNIDADE
        vntSQL &= " (select cdOrgao "
        vntSQL &= " from Orgao "
        vntSQL &= " where dtAno = D.dtAno"
        vntSQL &= " and cdOrgaoReduzido = ("
        vntSQL &= "    SELECT cdOrgaoReduzido"
        vntSQL &= "    FROM Orgao    "
        vntSQL &= "    WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & pNivelUnidade & ")"
        vntSQL &= "    AND dtAno = D.dtAno"
        vntSQL &= "    AND nrNivel = 2)) as cdUnidade,"

        vntSQL &= " (select nmOrgao "
        vntSQL &= " from Orgao "
        vntSQL &= " where dtAno = D.dtAno"
        vntSQL &= " and cdOrgaoReduzido = ("
        vntSQL &= "    SELECT cdOrgaoReduzido"
        vntSQL &= "    FROM Orgao    "
        vntSQL &= "    WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & pNivelUnidade & ")"
        vntSQL &= "    AND dtAno = D.dtAno"
        vntSQL &= "    AND nrNivel = 2)) as nmUnidade,"

        'RECUPERANDO O CODIGO E DESCRIÇÃO DO DEPARTAMENTO
        vntSQL &= " (select cdOrgao "
        vntSQL &= " from Orgao "
        vntSQL &= " where dtAno = D.dtAno"
        vntSQL &= " and cdOrgaoReduzido = ("
        vntSQL &= "    SELECT cdOrgaoReduzido"
        vntSQL &= "    FROM Orgao    "
        vntSQL &= "    WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & pNivelDepartamento & ")"
        vntSQL &= "    AND dtAno = D.dtAno"
        vntSQL &= "    AND nrNivel = 3)) as cdDepartamento,"

        vntSQL &= " (select nmOrgao "
        vntSQL &= " from Orgao "
        vntSQL &= " where dtAno = D.dtAno"
        vntSQL &= " and cdOrgaoReduzido = ("
        vntSQL &= "    SELECT cdOrgaoReduzido"
        vntSQL &= "    FROM Orgao    "
        vntSQL &= "    WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & pNivelDepartamento & ")"
        vntSQL &= "    AND dtAno = D.dtAno"
        vntSQL &= "    AND nrNivel = 3)) as nmDepartamento"

        ' Without Audesp, the query returns 0 and '' in place of NULL. The trailing comma on both
        ' branches is needed because cdDespesaPrincipal follows.
        If pUsaAudesp Then
            vntSQL &= ", CA.cdAplicacao"
            vntSQL &= ", CA.nmAplicacao,"
        Else
            vntSQL &= ", 0 AS CDAPLICACAO "
            vntSQL &= ", '' AS NMAPLICACAO,"
        End If

        '// PARA O PDC 58
        vntSQL &= "       D.CODIGO_DESPESA_PRINCIPAL AS cdDespesaPrincipal"

        ' Solicitacao drives the row set. Each solicitação with an expense of the same exercise
        ' year gives one row, so repeated solicitações for one expense give repeated rows.
        vntSQL &= " FROM Despesa D"
        vntSQL &= " INNER JOIN Solicitacao S"
        vntSQL &= "    ON S.cdDespesa = D.cdDespesa"
        vntSQL &= "   AND S.dtAnoExercicio = D.dtAno"

        vntSQL &= " INNER JOIN Funcao F"
        vntSQL &= "    ON D.cdFuncao = F.cdFuncao"
        vntSQL &= "   AND D.dtAno = F.dtAno"

        vntSQL &= " INNER JOIN Programa P"
        vntSQL &= "    ON D.dtAno = P.dtAno"
        vntSQL &= "   AND D.cdPrograma = P.cdPrograma"
        vntSQL &= "   AND D.dtAno = P.dtAno"

        vntSQL &= " INNER JOIN SubPrograma SP"
        vntSQL &= "    ON D.cdSubPrograma = SP.cdSubPrograma"
        vntSQL &= "   AND D.dtAno = SP.dtAno"

        vntSQL &= " INNER JOIN CategoriaEconomica CE"
        vntSQL &= "    ON D.cdCategoriaEconomica = CE.cdCategoriaEconomica"
        vntSQL &= "   AND D.dtAno = CE.dtAno"

        vntSQL &= " INNER JOIN ProjetoAtividade PA"
        vntSQL &= "    ON D.dtAno = PA.dtAno"
        vntSQL &= "   AND D.cdSubProjetoSubAtividade = PA.cdSubProjetoSubAtividade"
        vntSQL &= "   AND D.cdProjetoAtividade = PA.cdProjetoAtividade"
        vntSQL &= "   AND D.cdDestino = PA.cdDestino"

        vntSQL &= " INNER JOIN orgao"
        ' Same numeric conversion rule as in the query above. Here the unaliased Orgao is what
        ' OrgaoDespesa joins back to.
        vntSQL &= "    ON Orgao.cdOrgaoReduzido = CONVERT (INTEGER , D.cdOrgaoReduzido)"
        vntSQL &= "   AND Orgao.dtAno = D.dtAno"
        vntSQL &= " INNER JOIN Orgao AS OrgaoDespesa"
        vntSQL &= "    ON Orgao.cdOrgaoReduzido = OrgaoDespesa.cdOrgaoReduzido"
        vntSQL &= "   AND Orgao.dtAno = OrgaoDespesa.dtAno"

        ' The funding source comes from the solicitação, matched on code and exercise year.
        vntSQL &= " INNER JOIN FonteRecurso FR"
        vntSQL &= "    ON S.cdFonteRecurso = FR.cdFonteRecurso"
        vntSQL &= "   AND S.dtAnoExercicio = FR.dtAno"

        If pUsaAudesp Then
            vntSQL &= " INNER JOIN CodigoAplicacao CA"
            vntSQL &= "    ON S.cdAplicacao = CA.cdAplicacao"
            vntSQL &= "   AND S.dtAnoExercicio = CA.dtAno"
        End If

        'CONDICOES DO WHERE
        vntSQL &= " AND S.dtAnoProcesso = " & pdtAnoProcesso
        ' No WHERE keyword is written here, so these conditions, starting with the one just above,
        ' extend the ON clause of the last INNER JOIN: CodigoAplicacao or FonteRecurso. That
        ' filters the result the same way. Typed parameters are rendered as plain numbers.
        vntSQL &= " AND S.cdTipoProcesso = " & pcdTipoProcesso
        vntSQL &= " AND S.nrProcesso = " & pNrProcesso
        ' Zero means no requisition filter, so every solicitação of the process in that exercise
        ' year is listed. Any other value limits the list to the matching nrRequisicao.
        If pNrEmpenho <> 0 Then
            vntSQL &= " AND S.nrRequisicao = " & pNrEmpenho
        End If
        vntSQL &= " AND S.dtAnoExercicio = " & pdtAnoExercicio

        ' Only the text is returned. Running the query and handling any error from it are left to
        ' the caller.
        funSnapshot_ResSaldoReqEmitidas = vntSQL
    End Function

End Module
