' Builds the destination-group section of the Anexo 13 financial balance into a container supplied
' by the caller, either for revenues or for expenses depending on a flag. It first reads the
' configured destination groups and inserts one line per group. A grouped SQL query then returns
' one amount per group code. Each amount is added to its group's line, to any title line chosen by
' the group's idGrupoDestinacao, and to a TOTAL line. The SQL is built in the library's global
' glbSQL string, which is overwritten here.
Imports VBLibrary

Partial Public Module modAnexo13

    ''' <summary>
    ''' With parReceitas True, adds lines under group 1 (net revenue collected) and group 3 (net
    ''' plus deductions); with False, adds lines under group 5 (amount committed).
    ''' parGrupoUnidadeGestora is pasted directly after IN, so when it is not empty it must already
    ''' be a parenthesised list such as (1,2). Raises error 1 if no groups are configured. If a
    ''' query fails, it returns quietly and leaves only the group lines in place.
    ''' </summary>
    Private Sub subGeraGruposDestinacao(ByVal parReceitas As Boolean, ByVal parclsRecDespDest As SULibrary.clsContainer, ByVal pardtMesInicial As Date, ByVal pardtMesFinal As Date, ByVal parGrupoUnidadeGestora As String, ByVal parDatabaseMovto As DAODatabase)

        '---------------------------------------------------------------------------------------------------------------
        'Para reestruturação do Anexo e os setores do mesmo com os novos grupos de destinação da PCA - QQDD
        '---------------------------------------------------------------------------------------------------------------
        Dim rsGruposFonteRecurso As DAORecordset
        Dim rsGruposAplicacao As DAORecordset
        Dim strSQLGrupos As String = " SELECT * FROM ("
        Dim strGrupos As String = ""
        ' This is a comma list of every configured group code, for example "3,8,12". It feeds the
        ' IN filter of the expense query and the revenue helper query.
        Dim strGruposTodos As String = ""
        ' This is True only when the start is 1 January and the end is 31 December, each checked
        ' against its own year. In that case the queries drop the dtMovimento filter. A first-half
        ' period, 1 January to 30 June, stays False and gets a BETWEEN filter.
        Dim blnAnoTodo As Boolean = (CDate(pardtMesInicial) = VB6Methods.CDate6("01/01/" & Year(pardtMesInicial))) And
                                    (CDate(pardtMesFinal) = VB6Methods.CDate6("31/12/" & Year(pardtMesFinal)))
        ' This is read once from the first sorted group and applies to every group. A value of 1
        ' maps amounts through the fonte de recurso; any other value uses the helper query for
        ' revenues and application codes for expenses.
        Dim intTipoVinc As Short
        ' This holds the configured groups in memory. It drives the line inserts and is later
        ' searched with Locate, which also moves its cursor onto the matched group.
        Dim clsGrupos As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim curReceitaArrecada As Decimal
        Dim curReceitaArrecadadaVinculada As Decimal
        Dim curEmpenhado As Decimal
        ' These parameters are used only in the expense branch, to decide where the application
        ' code is read from.
        Dim objParam As New CP.clsParametrosPL

        ' The derived table T is needed only so the ordering can be applied on top of it. Only
        ' rows with cdRelatorio 0 and tipogeracao 2 are taken as this report's groups.
        strSQLGrupos = strSQLGrupos & " SELECT *"
        strSQLGrupos = strSQLGrupos & " From relgrupodestinacao"
        strSQLGrupos = strSQLGrupos & " Where cdRelatorio = 0 and tipogeracao = 2"
        strSQLGrupos = strSQLGrupos & " ) T"
        strSQLGrupos = strSQLGrupos & " ORDER BY idOrdenacao"
        strSQLGrupos = strSQLGrupos & "       ,idGrupoDestinacao"
        strSQLGrupos = strSQLGrupos & " ,cdGrupoDestinacao"
        'variavel global que é passada sempre em todos os relatórios de anexo.
        clsGrupos.LoadFromSQL(strSQLGrupos, modConstantesGerais.glbDatabaseMvtoODBC, 0, False)

        ' With no configured groups, nothing is inserted and the error tells the user where to
        ' link the destinations.
        If clsGrupos.Count = 0 Then
            Err.Raise(1,, "Não foram vinculadas as destinações de recursos. Vincule as destinações para todas as linhas do anexo, no caminho: " & vbNewLine & "CP > Anexos > Anexos da Lei 4.320/64 > Anexo 13 - Balanço Financeiro > opção 'Grupos TCE ES'")
        End If

        ' The list is taken before re-sorting. Its order does not matter because it is only used
        ' inside IN filters.
        strGruposTodos = clsGrupos.FieldByName("cdGrupoDestinacao").Join(",")
        ' The container is sorted in memory on the same keys as the SQL, so lines are inserted in
        ' idOrdenacao order. MoveFirst puts the cursor on the first sorted row, which the type
        ' read and the insert loops both depend on.
        clsGrupos.OrderBy("idOrdenacao,idGrupoDestinacao,cdGrupoDestinacao")
        clsGrupos.MoveFirst()

        intTipoVinc = clsGrupos.FieldByName("cdTipoVinculacao").AsInteger

        If parReceitas Then

            '------------------------------------------------------------------------------
            'Laço de programação que insere os grupos vinculados a esta rotina de receitas
            '------------------------------------------------------------------------------
            Do Until clsGrupos.EOF
                '----------------------------------------------------------------------------------------------------------------------
                'Inserindo ordinarios como subgrupo para não se perder a relação entre dentro do loop dos quadros de receita e despesa
                '----------------------------------------------------------------------------------------------------------------------
                parclsRecDespDest.Insert()
                ' Each group gets two lines, one in group 1 and one in group 3. Both use
                ' cdSubGrupo equal to cdGrupoDestinacao, which is the key the totalising calls use
                ' later. TipoLinha 2 is used for group lines here; the TOTAL lines below use 3.
                parclsRecDespDest.FieldByName("cdGrupo").AsInteger = 1
                parclsRecDespDest.FieldByName("cdSubGrupo").AsInteger = clsGrupos.fieldbyname("cdGrupoDestinacao").asinteger
                parclsRecDespDest.FieldByName("Texto").AsString = strGrupos & clsGrupos.FieldByName("dsGrupoDestinacao").AsString
                parclsRecDespDest.fieldbyname("idOrdenacao").asinteger = clsGrupos.fieldbyname("idOrdenacao").asinteger
                parclsRecDespDest.FieldByName("TipoLinha").AsInteger = 2
                ' idGrupoDestinacao is copied so the later Locate calls by idGrupoDestinacao can
                ' find title lines among these rows.
                parclsRecDespDest.fieldbyname("idGrupoDestinacao").asinteger = clsGrupos.fieldbyname("idGrupoDestinacao").asinteger
                parclsRecDespDest.fieldbyname("idOutrasDestinacao").asinteger = clsGrupos.fieldbyname("idOutrasDestinacao").asinteger

                ' This group-3 copy carries the same cdSubGrupo and idGrupoDestinacao as the
                ' group-1 line. Whichever copy a Locate finds therefore yields the same subgroup
                ' code.
                parclsRecDespDest.Insert()
                parclsRecDespDest.FieldByName("cdGrupo").AsInteger = 3
                parclsRecDespDest.FieldByName("cdSubGrupo").AsInteger = clsGrupos.fieldbyname("cdGrupoDestinacao").asinteger
                parclsRecDespDest.FieldByName("Texto").AsString = strGrupos & clsGrupos.FieldByName("dsGrupoDestinacao").AsString
                parclsRecDespDest.fieldbyname("idOrdenacao").asinteger = clsGrupos.fieldbyname("idOrdenacao").asinteger
                parclsRecDespDest.FieldByName("TipoLinha").AsInteger = 2
                parclsRecDespDest.fieldbyname("idGrupoDestinacao").AsInteger = clsGrupos.fieldbyname("idGrupoDestinacao").AsInteger
                parclsRecDespDest.fieldbyname("idOutrasDestinacao").AsInteger = clsGrupos.fieldbyname("idOutrasDestinacao").AsInteger

                ' Advancing here is what ends the loop at EOF, after all groups have both lines.
                clsGrupos.MoveNext()
            Loop

            ' By fonte: the inner query sums revenue per fonte de recurso. Each fonte's sums are
            ' then given to every group it is mapped to in RELGRUPODESTINACAO_FONTE, limited to
            ' generation type 2 and group codes below 47. The outer GROUP BY adds the fontes
            ' together per group. A fonte mapped to two groups counts fully in both.
            If intTipoVinc = 1 Then
                'Primeira parte sql exibida para receitas da fonte
                SULibrary.modSULIB.glbSQL = "SELECT cdGrupoDestinacao,"
                SULibrary.modSULIB.glbSQL &= " SUM(vlDedRenuncia) AS vlDedRenuncia, SUM(vlDedRestituicao) AS vlDedRestituicao,"
                SULibrary.modSULIB.glbSQL &= " SUM(vlDedDescontoConcedido) AS vlDedDescontoConcedido, SUM(vlDedCompensacao) AS vlDedCompensacao, "
                SULibrary.modSULIB.glbSQL &= " SUM(vlDedOutrasDeducoes) as vlDedOutrasDeducoes, SUM(vlDedFUNDEB) AS vlDedFUNDEB,"
                SULibrary.modSULIB.glbSQL &= " SUM(vlDedRetificacao) AS vlDedRetificacao, "
                SULibrary.modSULIB.glbSQL &= " SUM(vlReceitaArrecadada) As vlReceitaArrecadada "
                SULibrary.modSULIB.glbSQL &= " FROM (SELECT Receita.cdFonteRecurso, "
                ' The loop below reads the same column names whichever query ran. So
                ' vlReceitaArrecadadaLiquida is renamed vlReceitaArrecadada, and the helper query
                ' must return these columns too.
                SULibrary.modSULIB.glbSQL &= "              SUM(vlDedRenuncia) AS vlDedRenuncia, SUM(vlDedRestituicao) AS vlDedRestituicao,"
                SULibrary.modSULIB.glbSQL &= "              SUM(vlDedDescontoConcedido) AS vlDedDescontoConcedido, SUM(vlDedCompensacao) AS vlDedCompensacao, "
                SULibrary.modSULIB.glbSQL &= "              SUM(vlDedOutrasDeducoes) as vlDedOutrasDeducoes, SUM(vlDedFUNDEB) AS vlDedFUNDEB,"
                SULibrary.modSULIB.glbSQL &= "              SUM(vlDedRetificacao) AS vlDedRetificacao, "
                SULibrary.modSULIB.glbSQL &= "              SUM(vlReceitaArrecadadaLiquida) As vlReceitaArrecadada "
                ' Joining on both code and unidade gestora matches each revenue only to the
                ' balance rows of its own unit.
                SULibrary.modSULIB.glbSQL &= "        FROM Receita, DATAVIEW_SALDO_RECEITA AS SaldoReceita "
                SULibrary.modSULIB.glbSQL &= "        WHERE Receita.cdReceita = SaldoReceita.cdReceita"
                SULibrary.modSULIB.glbSQL &= "          AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                ' The period filter is added only when the range is not a whole calendar year.
                If Not blnAnoTodo Then
                    SULibrary.modSULIB.glbSQL &= "       AND dtMovimento Between " & modFuncoesString.funSQLAjustaData(pardtMesInicial) & " AND " & modFuncoesString.funSQLAjustaData(pardtMesFinal)
                End If
                ' This limits the balance rows to the chosen units. The text after IN must be a
                ' complete list in parentheses.
                If parGrupoUnidadeGestora <> "" Then
                    SULibrary.modSULIB.glbSQL &= "       AND SaldoReceita.cdUnidadeGestora IN " & parGrupoUnidadeGestora
                End If

                'DEVEDORA
                If modConstantesGerais.glbidDeducaoReceita = CP.enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
                    ' When the deduction setting says deductions are not used, revenues with
                    ' idContaRedutora 2 are left out of the sums.
                    SULibrary.modSULIB.glbSQL &= "       AND Receita.idContaRedutora <> 2 "
                End If

                SULibrary.modSULIB.glbSQL &= "  GROUP BY Receita.cdFonteRecurso"

                'Segunda parte sql exibida para receitas da fonte
                SULibrary.modSULIB.glbSQL &= " ) AS FONTE"
                SULibrary.modSULIB.glbSQL &= " INNER JOIN RELGRUPODESTINACAO_FONTE "
                SULibrary.modSULIB.glbSQL &= "       ON (RELGRUPODESTINACAO_FONTE.cdFonteRecurso = FONTE.cdFonteRecurso AND "
                SULibrary.modSULIB.glbSQL &= "           EXISTS (SELECT cdGrupoDestinacao FROM RELGRUPODESTINACAO "
                SULibrary.modSULIB.glbSQL &= "                   WHERE RELGRUPODESTINACAO.cdGrupoDestinacao = RELGRUPODESTINACAO_FONTE.cdGrupoDestinacao AND"
                SULibrary.modSULIB.glbSQL &= "                         RELGRUPODESTINACAO.TipoGeracao = 2 AND "
                SULibrary.modSULIB.glbSQL &= "                         RELGRUPODESTINACAO_FONTE.TipoGeracao = 2 AND "
                ' Codes below 47 are the revenue side of the by-fonte mapping. The expense query
                ' uses 47 and above.
                SULibrary.modSULIB.glbSQL &= "                   RELGRUPODESTINACAO.cdGrupoDestinacao < 47))"
                SULibrary.modSULIB.glbSQL &= "GROUP BY cdGrupoDestinacao "
                ' The query opens as a snapshot. On failure the mouse pointer is restored and the
                ' routine ends before any TOTAL line exists.
                If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modConstantesGerais.glbDatabaseMvto, parDatabaseMovto, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, rsGruposFonteRecurso) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    rsGruposFonteRecurso.Close()
                    Exit Sub
                End If
            Else

                ' For other vinculation types, the helper query receives the period, units and
                ' full group list. It must return cdGrupoDestinacao plus the vlDed columns and
                ' vlReceitaArrecadada.
                strSQLGrupos = funGetSQLValorReceitasPorDestinacaoRecursos(blnAnoTodo, pardtMesInicial, pardtMesFinal, parGrupoUnidadeGestora, strGruposTodos)
                If Not SULibrary.modSUSQL.supConsultaSQL(strSQLGrupos, 0, parDatabaseMovto, rsGruposFonteRecurso) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    rsGruposFonteRecurso.Close()
                    Exit Sub
                End If
            End If

            ' The TOTAL lines are inserted with zero values before the loop, under subgroup 445 in
            ' group 1 and 447 in group 3. Every matched group then adds into them using those
            ' codes.
            subInsereLinhaBalancoFinan(1, 445, 0, 0, "TOTAL", 3, parclsRecDespDest, 0)
            subInsereLinhaBalancoFinan(3, 447, 0, 0, "TOTAL", 3, parclsRecDespDest, 0)

            ' Rows whose cdGrupoDestinacao is not among the configured groups fail the Locate and
            ' are skipped. A successful Locate moves the clsGrupos cursor, so the reads below
            ' refer to the matched group.
            Do Until rsGruposFonteRecurso.EOF
                '-------------------------------------------------------------------------------------------------------
                'Loop da receita
                '-------------------------------------------------------------------------------------------------------
                If clsGrupos.Locate("cdGrupoDestinacao", rsGruposFonteRecurso.Fields("cdGrupoDestinacao").Value) Then
                    ' All seven deduction columns are summed, with a null counted as zero. For
                    ' example, a renuncia of 50, a restituicao of 20 and nulls elsewhere give 70.
                    curReceitaArrecadadaVinculada = If(IsNull(rsGruposFonteRecurso.Fields("vlDedRenuncia").Value), 0, rsGruposFonteRecurso.Fields("vlDedRenuncia").Value) + _
                                                    If(IsNull(rsGruposFonteRecurso.Fields("vlDedDescontoConcedido").Value), 0, rsGruposFonteRecurso.Fields("vlDedDescontoConcedido").Value) + _
                                                    If(IsNull(rsGruposFonteRecurso.Fields("vlDedCompensacao").Value), 0, rsGruposFonteRecurso.Fields("vlDedCompensacao").Value) + _
                                                    If(IsNull(rsGruposFonteRecurso.Fields("vlDedOutrasDeducoes").Value), 0, rsGruposFonteRecurso.Fields("vlDedOutrasDeducoes").Value) + _
                                                    If(IsNull(rsGruposFonteRecurso.Fields("vlDedFUNDEB").Value), 0, rsGruposFonteRecurso.Fields("vlDedFUNDEB").Value) + _
                                                    If(IsNull(rsGruposFonteRecurso.Fields("vlDedRetificacao").Value), 0, rsGruposFonteRecurso.Fields("vlDedRetificacao").Value) + _
                                                    If(IsNull(rsGruposFonteRecurso.Fields("vlDedRestituicao").Value), 0, rsGruposFonteRecurso.Fields("vlDedRestituicao").Value)

                    ' This is the net collected amount, with null treated as zero. It alone goes
                    ' into the group-1 lines.
                    curReceitaArrecada = If(IsNull(rsGruposFonteRecurso.Fields("vlReceitaArrecadada").Value), 0, rsGruposFonteRecurso.Fields("vlReceitaArrecadada").Value)

                    'TOTAL DAS RECEITAS ORCAMENTARIAS ARRECADADAS
                    subTotalizaGrupoSubGrupo(1, clsGrupos.FieldByName("cdGrupoDestinacao").AsInteger, curReceitaArrecada, 0, 2, parclsRecDespDest, 0, 0)

                    ' Groups with idGrupoDestinacao 5, 7, 9, 21 or 23 also add into a matching
                    ' title line. Locate on the report container moves its cursor there and
                    ' supplies the title's cdSubGrupo. If no such title line was inserted, that
                    ' step is skipped.
                    If clsGrupos.fieldbyname("idGrupoDestinacao").asinteger = 5 Then
                        If parclsRecDespDest.locate("idGrupoDestinacao", enuGrupoDestinacaoPCA.ReceitasVincEducacaoTit) Then
                            subTotalizaGrupoSubGrupo(1, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curReceitaArrecada, 0, 2, parclsRecDespDest, 0, 0)
                        End If
                    ElseIf clsGrupos.fieldbyname("idGrupoDestinacao").asinteger = 7 Then
                        If parclsRecDespDest.locate("idGrupoDestinacao", enuGrupoDestinacaoPCA.ReceitasVincSaudeTit) Then
                            subTotalizaGrupoSubGrupo(1, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curReceitaArrecada, 0, 2, parclsRecDespDest, 0, 0)
                        End If
                    ElseIf clsGrupos.fieldbyname("idGrupoDestinacao").asinteger = 9 Then
                        If parclsRecDespDest.locate("idGrupoDestinacao", enuGrupoDestinacaoPCA.ReceitasOutrasDestTit) Then
                            subTotalizaGrupoSubGrupo(1, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curReceitaArrecada, 0, 2, parclsRecDespDest, 0, 0)
                        End If
                    ElseIf clsGrupos.fieldbyname("idGrupoDestinacao").asinteger = 21 Then
                        If parclsRecDespDest.locate("idGrupoDestinacao", enuGrupoDestinacaoPCA.ReceitasVincPrevidenciaTit) Then
                            subTotalizaGrupoSubGrupo(1, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curReceitaArrecada, 0, 2, parclsRecDespDest, 0, 0)
                        End If
                    ElseIf clsGrupos.fieldbyname("idGrupoDestinacao").asinteger = 23 Then
                        If parclsRecDespDest.locate("idGrupoDestinacao", enuGrupoDestinacaoPCA.ReceitasVincSeguridadeTit) Then
                            subTotalizaGrupoSubGrupo(1, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curReceitaArrecada, 0, 2, parclsRecDespDest, 0, 0)
                        End If
                    End If

                    ' Every group except idGrupoDestinacao 2 also adds into the
                    ' ReceitasVinculadasTit line.
                    If clsGrupos.fieldbyname("idGrupoDestinacao").asinteger <> 2 Then
                        If parclsRecDespDest.locate("idGrupoDestinacao", enuGrupoDestinacaoPCA.ReceitasVinculadasTit) Then
                            subTotalizaGrupoSubGrupo(1, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curReceitaArrecada, 0, 2, parclsRecDespDest, 0, 0)
                        End If
                    End If


                    '2.2 - Receitas Orçamentarias - DEF.
                    If parclsRecDespDest.locate("idGrupoDestinacao", enuGrupoDestinacaoPCA.ReceitasOrcamentarias) Then
                        ' Every matched group, whatever its id, adds into the
                        ' ReceitasOrcamentarias line.
                        subTotalizaGrupoSubGrupo(1, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curReceitaArrecada, 0, 2, parclsRecDespDest, 0, 0)
                    End If


                    '-------------------------------------------------------------------------------------------------------
                    'VINCulADAS
                    '-------------------------------------------------------------------------------------------------------
                    'TOTAL DAS RECEITAS ORCAMENTARIAS ARRECADADAS
                    subTotalizaGrupoSubGrupoQDD(3, clsGrupos.FieldByName("cdGrupoDestinacao").AsInteger, curReceitaArrecada + curReceitaArrecadadaVinculada, 0, curReceitaArrecadadaVinculada, 0, 2, parclsRecDespDest)

                    ' The group-3 rollup repeats the group-1 steps through the QDD totaliser. It
                    ' passes the gross amount and the deductions separately. With a net of 1000
                    ' and deductions of 70, it adds 1070 as gross and 70 as deductions.
                    If clsGrupos.fieldbyname("idGrupoDestinacao").asinteger = 5 Then
                        If parclsRecDespDest.locate("idGrupoDestinacao", enuGrupoDestinacaoPCA.ReceitasVincEducacaoTit) Then
                            subTotalizaGrupoSubGrupoQDD(3, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curReceitaArrecada + curReceitaArrecadadaVinculada, 0, curReceitaArrecadadaVinculada, 0, 2, parclsRecDespDest)
                        End If
                    ElseIf clsGrupos.fieldbyname("idGrupoDestinacao").asinteger = 7 Then
                        If parclsRecDespDest.locate("idGrupoDestinacao", enuGrupoDestinacaoPCA.ReceitasVincSaudeTit) Then
                            subTotalizaGrupoSubGrupoQDD(3, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curReceitaArrecada + curReceitaArrecadadaVinculada, 0, curReceitaArrecadadaVinculada, 0, 2, parclsRecDespDest)
                        End If
                    ElseIf clsGrupos.fieldbyname("idGrupoDestinacao").asinteger = 9 Then
                        If parclsRecDespDest.locate("idGrupoDestinacao", enuGrupoDestinacaoPCA.ReceitasOutrasDestTit) Then
                            subTotalizaGrupoSubGrupoQDD(3, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curReceitaArrecada + curReceitaArrecadadaVinculada, 0, curReceitaArrecadadaVinculada, 0, 2, parclsRecDespDest)
                        End If
                    ElseIf clsGrupos.fieldbyname("idGrupoDestinacao").asinteger = 21 Then
                        If parclsRecDespDest.locate("idGrupoDestinacao", enuGrupoDestinacaoPCA.ReceitasVincPrevidenciaTit) Then
                            subTotalizaGrupoSubGrupoQDD(3, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curReceitaArrecada + curReceitaArrecadadaVinculada, 0, curReceitaArrecadadaVinculada, 0, 2, parclsRecDespDest)
                        End If
                    ElseIf clsGrupos.fieldbyname("idGrupoDestinacao").asinteger = 23 Then
                        If parclsRecDespDest.locate("idGrupoDestinacao", enuGrupoDestinacaoPCA.ReceitasVincSeguridadeTit) Then
                            subTotalizaGrupoSubGrupoQDD(3, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curReceitaArrecada + curReceitaArrecadadaVinculada, 0, curReceitaArrecadadaVinculada, 0, 2, parclsRecDespDest)
                        End If
                    End If

                    ' As in group 1, idGrupoDestinacao 2 is left out of the vinculadas title.
                    If clsGrupos.fieldbyname("idGrupoDestinacao").asinteger <> 2 Then
                        If parclsRecDespDest.locate("idGrupoDestinacao", enuGrupoDestinacaoPCA.ReceitasVinculadasTit) Then
                            subTotalizaGrupoSubGrupoQDD(3, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curReceitaArrecada + curReceitaArrecadadaVinculada, 0, curReceitaArrecadadaVinculada, 0, 2, parclsRecDespDest)
                        End If
                    End If


                    '2.2 - Receitas Orçamentarias - DEF.
                    If parclsRecDespDest.locate("idGrupoDestinacao", enuGrupoDestinacaoPCA.ReceitasOrcamentarias) Then
                        ' The ReceitasOrcamentarias line of group 3 receives every matched group's
                        ' gross amount and deductions.
                        subTotalizaGrupoSubGrupoQDD(3, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curReceitaArrecada + curReceitaArrecadadaVinculada, 0, curReceitaArrecadadaVinculada, 0, 2, parclsRecDespDest)
                    End If


                    '-------------------------------------------------------------------------------------------------------
                    'TOTAL DE RECEITAS E DESPESAS
                    '-------------------------------------------------------------------------------------------------------
                    'TOTAL DE RECEITAS E DESPESAS
                    subTotalizaGrupoSubGrupo(1, 445, curReceitaArrecada, 0, 3, parclsRecDespDest, 0, 0)
                    subTotalizaGrupoSubGrupoQDD(3, 447, curReceitaArrecada + curReceitaArrecadadaVinculada, 0, curReceitaArrecadadaVinculada, 0, 3, parclsRecDespDest)


                End If

                rsGruposFonteRecurso.MoveNext()
            Loop
            ' The revenue recordset is closed only on this success path.
            rsGruposFonteRecurso.Close()

        Else

            ' In the expense branch each group gets a single line under group 5, keyed the same
            ' way as the revenue lines, with the description as its text.
            Do While Not clsGrupos.EOF

                '----------------------------------------------------------------------------------------------------------------------
                'Inserindo ordinarios como subgrupo para não se perder a relação entre dentro do loop dos quadros de receita e despesa
                '----------------------------------------------------------------------------------------------------------------------
                parclsRecDespDest.Insert()
                parclsRecDespDest.FieldByName("cdGrupo").AsInteger = 5
                parclsRecDespDest.FieldByName("cdSubGrupo").AsInteger = clsGrupos.fieldbyname("cdGrupoDestinacao").asinteger
                parclsRecDespDest.FieldByName("Texto").AsString = clsGrupos.FieldByName("dsGrupoDestinacao").AsString
                parclsRecDespDest.fieldbyname("idOrdenacao").asinteger = clsGrupos.fieldbyname("idOrdenacao").asinteger
                parclsRecDespDest.FieldByName("TipoLinha").AsInteger = 2
                parclsRecDespDest.fieldbyname("idGrupoDestinacao").asinteger = clsGrupos.fieldbyname("idGrupoDestinacao").asinteger
                parclsRecDespDest.fieldbyname("idOutrasDestinacao").asinteger = clsGrupos.fieldbyname("idOutrasDestinacao").asinteger

                clsGrupos.MoveNext()

            Loop

            '----------------------------------------------------------------------------------------------------------------------
            'SQL principal da origem das despesas
            '----------------------------------------------------------------------------------------------------------------------
            objParam.CarregaVigencia("01/01/" & Year(pardtMesFinal))
            ' The parameters take effect from 1 January of pardtMesFinal's year. Functionality 2
            ' decides whether the application code is read from the expense row or from its
            ' commitment (empenho).
            Dim blnDetalharAplicacao As Boolean = objParam.DetalhamentoObrigatoriaFuncionalidade(2)
            ' The parameter object is released right away, since only the flag is needed.
            objParam = Nothing

            ' This sums the net committed amount per group, from the expense balance joined to its
            ' expense by code and unidade gestora.
            SULibrary.modSULIB.glbSQL = "SELECT cdGrupoDestinacao,  "
            SULibrary.modSULIB.glbSQL &= "SUM(vlEmpenhadoLiquido) As vlEmpenhado "
            SULibrary.modSULIB.glbSQL &= "FROM "
            SULibrary.modSULIB.glbSQL &= "(DATAVIEW_Saldo_Despesa AS SaldoDespesa "
            SULibrary.modSULIB.glbSQL &= " INNER JOIN Despesa on Despesa.cdDespesa = SaldoDespesa.cdDespesa AND"
            SULibrary.modSULIB.glbSQL &= "            Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora)"

            ' By fonte, the expense's fonte de recurso maps to groups with code 47 or above. This
            ' is the complement of the revenue query's below-47 range.
            If intTipoVinc = 1 Then
                SULibrary.modSULIB.glbSQL &= "INNER JOIN RELGRUPODESTINACAO_FONTE  "
                SULibrary.modSULIB.glbSQL &= " ON (RELGRUPODESTINACAO_FONTE.cdFonteRecurso = DESPESA.cdFonteRecurso AND "
                SULibrary.modSULIB.glbSQL &= "     EXISTS (SELECT cdGrupoDestinacao FROM RELGRUPODESTINACAO "
                SULibrary.modSULIB.glbSQL &= "             WHERE RELGRUPODESTINACAO.cdGrupoDestinacao = RELGRUPODESTINACAO_FONTE.cdGrupoDestinacao AND"
                SULibrary.modSULIB.glbSQL &= "                         RELGRUPODESTINACAO.TipoGeracao = 2 AND "
                SULibrary.modSULIB.glbSQL &= "                         RELGRUPODESTINACAO_FONTE.TipoGeracao = 2 AND "
                SULibrary.modSULIB.glbSQL &= "                   RELGRUPODESTINACAO.cdGrupoDestinacao >= 47))"
            Else
                ' When detail is required, CdAplicacao comes straight from the expense row.
                ' Otherwise it comes from the commitment matched by unit, year of issue and
                ' number.
                If blnDetalharAplicacao Then
                    SULibrary.modSULIB.glbSQL &= "INNER JOIN CODIGOAPLICACAO CA ON CA.idCodigoAplicacao = DESPESA.CdAplicacao  "
                Else
                    SULibrary.modSULIB.glbSQL &= "INNER JOIN EMPENHO ON Empenho.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora AND "
                    SULibrary.modSULIB.glbSQL &= "  EMPENHO.dtAnoEmissao = SaldoDespesa.dtAnoEmissao AND EMPENHO.nrEmpenho = SaldoDespesa.nrEmpenho "
                    SULibrary.modSULIB.glbSQL &= "INNER JOIN CODIGOAPLICACAO CA ON CA.idCodigoAplicacao = EMPENHO.CdAplicacao  "
                End If

                ' The application code maps to groups through RELGRUPODESTINACAO_APLICACAO,
                ' limited to the groups configured above.
                SULibrary.modSULIB.glbSQL &= "INNER JOIN RELGRUPODESTINACAO_APLICACAO  "
                SULibrary.modSULIB.glbSQL &= " ON (RELGRUPODESTINACAO_APLICACAO.cdAplicacao = CA.CdAplicacao AND "
                SULibrary.modSULIB.glbSQL &= "     EXISTS (SELECT cdGrupoDestinacao FROM RELGRUPODESTINACAO "
                SULibrary.modSULIB.glbSQL &= "             WHERE RELGRUPODESTINACAO.cdGrupoDestinacao = RELGRUPODESTINACAO_APLICACAO.cdGrupoDestinacao AND"
                SULibrary.modSULIB.glbSQL &= "                   RELGRUPODESTINACAO.TipoGeracao = 2 AND "
                SULibrary.modSULIB.glbSQL &= "                   RELGRUPODESTINACAO_APLICACAO.TipoGeracao = 2 AND "
                SULibrary.modSULIB.glbSQL &= "                   RELGRUPODESTINACAO.cdGrupoDestinacao IN (" & strGruposTodos & ")))"
            End If

            SULibrary.modSULIB.glbSQL &= "WHERE "
            ' Expenses with cdCategoriaNivel1 9 are always excluded, whatever the period.
            SULibrary.modSULIB.glbSQL &= " Despesa.cdCategoriaNivel1 <> 9 "
            If Not blnAnoTodo Then
                ' As with revenues, the date range is filtered only when it is not a whole year.
                SULibrary.modSULIB.glbSQL &= " And dtMovimento BETWEEN " & modFuncoesString.funSQLAjustaData(pardtMesInicial) & " AND " & modFuncoesString.funSQLAjustaData(pardtMesFinal) & " "
            End If
            ' The same ready-made IN list used for revenues restricts the units here.
            If parGrupoUnidadeGestora <> "" Then SULibrary.modSULIB.glbSQL &= " AND SaldoDespesa.cdUnidadeGestora IN " & parGrupoUnidadeGestora
            SULibrary.modSULIB.glbSQL &= " GROUP BY cdGrupoDestinacao "
            SULibrary.modSULIB.glbSQL &= " ORDER BY cdGrupoDestinacao"
            ' On failure the pointer is restored and the routine ends, so the 480 TOTAL line is
            ' never created.
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modConstantesGerais.glbDatabaseMvto, parDatabaseMovto, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, rsGruposAplicacao) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The expense TOTAL line is created empty under subgroup 480 before the amounts are
            ' added.
            subInsereLinhaBalancoFinan(5, 480, 0, 0, "TOTAL", 3, parclsRecDespDest, 0)

            ' As with revenues, codes not found in clsGrupos are skipped. A successful Locate
            ' moves the clsGrupos cursor onto that group.
            Do While Not rsGruposAplicacao.EOF
                If clsGrupos.Locate("cdGrupoDestinacao", rsGruposAplicacao.Fields("cdGrupoDestinacao").Value) Then
                    ' A null committed sum counts as zero, so the group still takes part in the
                    ' totals.
                    curEmpenhado = If(IsNull(rsGruposAplicacao.Fields("vlEmpenhado").Value), 0, rsGruposAplicacao.Fields("vlEmpenhado").Value)

                    'TOTAL DAS DESPESAS ORCAMENTARIAS REALIZADAS
                    subTotalizaGrupoSubGrupo(5, clsGrupos.FieldByName("cdGrupoDestinacao").AsInteger, curEmpenhado, 0, 2, parclsRecDespDest, 0, 0)


                    ' Groups with idGrupoDestinacao 14, 16, 18, 25 or 27 also add into their
                    ' matching expense title line, if that line was inserted.
                    If clsGrupos.fieldbyname("idGrupoDestinacao").asinteger = 14 Then
                        If parclsRecDespDest.locate("idGrupoDestinacao", enuGrupoDestinacaoPCA.DespesasVincEducacaoTit) Then
                            subTotalizaGrupoSubGrupo(5, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curEmpenhado, 0, 2, parclsRecDespDest, 0, 0)
                        End If
                    ElseIf clsGrupos.fieldbyname("idGrupoDestinacao").asinteger = 16 Then
                        If parclsRecDespDest.locate("idGrupoDestinacao", enuGrupoDestinacaoPCA.DespesasVincSaudeTit) Then
                            subTotalizaGrupoSubGrupo(5, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curEmpenhado, 0, 2, parclsRecDespDest, 0, 0)
                        End If
                    ElseIf clsGrupos.fieldbyname("idGrupoDestinacao").asinteger = 18 Then
                        If parclsRecDespDest.locate("idGrupoDestinacao", enuGrupoDestinacaoPCA.DespesasOutrasDestTit) Then
                            subTotalizaGrupoSubGrupo(5, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curEmpenhado, 0, 2, parclsRecDespDest, 0, 0)
                        End If
                    ElseIf clsGrupos.fieldbyname("idGrupoDestinacao").asinteger = 25 Then
                        If parclsRecDespDest.locate("idGrupoDestinacao", enuGrupoDestinacaoPCA.DespesasVincPrevidenciaTit) Then
                            subTotalizaGrupoSubGrupo(5, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curEmpenhado, 0, 2, parclsRecDespDest, 0, 0)
                        End If
                    ElseIf clsGrupos.fieldbyname("idGrupoDestinacao").asinteger = 27 Then
                        If parclsRecDespDest.locate("idGrupoDestinacao", enuGrupoDestinacaoPCA.DespesasVincSeguridadeTit) Then
                            subTotalizaGrupoSubGrupo(5, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curEmpenhado, 0, 2, parclsRecDespDest, 0, 0)
                        End If
                    End If

                    ' Every group except idGrupoDestinacao 1 adds into the DespesasVinculadasTit
                    ' line.
                    If clsGrupos.fieldbyname("idGrupoDestinacao").asinteger <> 1 Then
                        If parclsRecDespDest.locate("idGrupoDestinacao", enuGrupoDestinacaoPCA.DespesasVinculadasTit) Then
                            subTotalizaGrupoSubGrupo(5, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curEmpenhado, 0, 2, parclsRecDespDest, 0, 0)
                        End If
                    End If


                    ' Every matched group adds into the line whose idGrupoDestinacao is 1, found
                    ' by that literal value.
                    If parclsRecDespDest.locate("idGrupoDestinacao", 1) Then
                        subTotalizaGrupoSubGrupo(5, parclsRecDespDest.fieldbyname("cdSubGrupo").asinteger, curEmpenhado, 0, 2, parclsRecDespDest, 0, 0)
                    End If

                    'TOTAL DAS DESPESAS ORCAMENTARIAS REALIZADAS
                    subTotalizaGrupoSubGrupo(5, 480, curEmpenhado, 0, 3, parclsRecDespDest, 0, 0)

                End If

                ' Advancing here is what ends the loop at EOF.
                rsGruposAplicacao.MoveNext()
            Loop
            rsGruposAplicacao.Close()

        End If

        ' Releases the in-memory group list. The report container passed in keeps all inserted
        ' lines for the caller.
        clsGrupos = Nothing

    End Sub

End Module
