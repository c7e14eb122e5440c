' Builds the data for the Anexo 13 financial balance by filling a caller-supplied container with
' current-period rows and, optionally, merging in the previous exercise's rows, so each line
' carries a current and a previous value. sugBuscaDadosBalancoFinanceiro stores the currency rates
' in module-level fields and may clear duplicate destination-group links. It then hands each
' year's collection to sugBuscaDadosBalancoFinanceiroEx with its own database handle, reconciles
' the two sets of rows and removes a few fixed lines. The private SQL builder returns a query that
' totals revenue and its deductions per destination group through the same link table. The
' database helpers report through shared globals such as glbSQL and glbSnapShot, so these steps
' must run one after another.
Imports Torravo.CP.Modelos.Anexo13
Imports Torravo.FMDominio.modConstantesReceita
Imports Torravo.FMDominio.Orcamento
Imports Torravo.FMAplicacao.Orcamento
Imports Torravo.Dominio.DadosAuxiliares
Imports Torravo.Dominio.DadosAuxiliares.Exercicio
Imports Torravo.Dominio.Validacao
Imports Torravo.Dominio.Exceptions
Imports Torravo.CPDominio.Anexo13.Modelos
Imports Torravo.CPDominio.Anexo13.Modelos.DAOs
Imports Torravo.Contabil.Dados
Imports Torravo.CP.Modelos.Anexo13.Modelos
Imports Torravo.Geral.Dados


Partial Public Module modAnexo13

    'SOLICITAÇÂO 25/11/2020 -- FIPH000354
    Public Sub sugBuscaDadosBalancoFinanceiro(ByVal parBalanco As Boolean,
                                              ByVal pardtMesInicial As Date,
                                              ByVal pardtMesFinal As Date,
                                              ByVal parCdUnidadeGestora As String,
                                              ByVal parinGrupoUnidadeGestora As String,
                                              ByVal parAgrupaDespesa As EnuAgrupaDespesa,
                                              ByVal parImprimeContasSemSaldo As Boolean,
                                              ByVal parTotalizarAnoAnterior As Boolean,
                                              ByVal parConsideraValAnualAnoAnt As Boolean,
                                              ByVal parConsideraEstornoMovtoExtra As Boolean,
                                              ByVal parListarQuadro02Ded As Boolean,
                                              ByVal parContainerDados As SULibrary.clsContainer,
                                              ByVal parDatabaseMovto As DAODatabase,
                                              ByVal parDatabaseMovtoAnt As DAODatabase,
                                              Optional ByVal parTipoGeracao As enuAnexosTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela,
                                              Optional ByVal parModeloAnexo As enumModeloAnexo13 = enumModeloAnexo13.enuModeloPCASP,
                                              Optional ByVal parCotacaoMoedaMedia As Double = 1,
                                              Optional ByVal parCotacaoMoedaFechamento As Double = 1)

        ' Holds the previous-year rows apart from the current ones, so each can be matched against
        ' what parContainerDados already holds before anything is merged.
        Dim nContainerDadosAnoAnt As New SULibrary.clsContainer
        ' Stays empty unless previous-year totals are requested and a group is found; for codes of
        ' 9999 and above the lookup below sets it to Nothing instead.
        Dim strUGAnoAnterior As String = ""

        'Cotação Moeda 06/03/2019
        CotacaoMoedaMedia = parCotacaoMoedaMedia
        ' Both rates go into module-level fields rather than being passed on, so they must be set
        ' before either collection call; the defaults of 1 apply when the caller gives no rates.
        CotacaoMoedaFechamento = parCotacaoMoedaFechamento

        ' The link-table cleanup runs only for destination grouping; other groupings leave
        ' RELGRUPODESTINACAO_APLICACAO untouched.
        If parAgrupaDespesa = enuAgrupaDespesa.AgrupaDestinacao Then
            'Necessário apagar o agrupamento duplicado, antes de criar o RecordSet
            glbSQL = ""
            ' Keeps only the link row with the lowest cdSequencia for each group, application and
            ' generation type. Example: rows with sequences 3, 7 and 9 for the same triple pass
            ' COUNT > 1, the TOP 1 subquery ordered by cdSequencia yields 3, and rows 7 and 9 are
            ' deleted. Triples with a single row are left alone.
            glbSQL = glbSQL & " DELETE FROM RELGRUPODESTINACAO_APLICACAO "
            glbSQL = glbSQL & "  WHERE EXISTS (SELECT 1 FROM  RELGRUPODESTINACAO_APLICACAO X "
            glbSQL = glbSQL & "                 WHERE RELGRUPODESTINACAO_APLICACAO.cdGrupoDestinacao = X.cdGrupoDestinacao "
            glbSQL = glbSQL & "                   AND RELGRUPODESTINACAO_APLICACAO.cdAplicacao = X.cdAplicacao "
            glbSQL = glbSQL & "                   AND RELGRUPODESTINACAO_APLICACAO.TipoGeracao = X.TipoGeracao "
            glbSQL = glbSQL & "                 GROUP BY X.cdGrupoDestinacao, X.cdAplicacao, X.TipoGeracao "
            glbSQL = glbSQL & "                HAVING COUNT(X.TipoGeracao) > 1) "
            glbSQL = glbSQL & "    AND RELGRUPODESTINACAO_APLICACAO.cdSequencia <> (SELECT TOP 1 Z.cdSequencia FROM RELGRUPODESTINACAO_APLICACAO Z "
            glbSQL = glbSQL & "                                                      WHERE RELGRUPODESTINACAO_APLICACAO.cdGrupoDestinacao = Z.cdGrupoDestinacao "
            glbSQL = glbSQL & "                                                        AND RELGRUPODESTINACAO_APLICACAO.cdAplicacao = Z.cdAplicacao "
            glbSQL = glbSQL & "                                                        AND RELGRUPODESTINACAO_APLICACAO.TipoGeracao = Z.TipoGeracao "
            glbSQL = glbSQL & "                                                        ORDER BY Z.cdSequencia) "
            ' The DELETE goes through the recordset helper against the movement database; if it
            ' fails the pointer is restored and the sub returns before any data is collected,
            ' leaving the container as the caller passed it.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If

        '01 - Coleta de Dados do Ano Corrente
        sugBuscaDadosBalancoFinanceiroEx(parBalanco, pardtMesInicial, pardtMesFinal, parinGrupoUnidadeGestora, parAgrupaDespesa,
                                         parImprimeContasSemSaldo, False, parConsideraEstornoMovtoExtra, parListarQuadro02Ded,
                                         parContainerDados, parDatabaseMovto, parTipoGeracao, parModeloAnexo)

        '02 - Coleta de Dados do Ano Anterior
        If parTotalizarAnoAnterior = True Then
            ' Val turns an empty or non-numeric code into 0, which takes this branch. Codes below
            ' 9000 are mapped through fugRetornaUGExercicioAnterior, while higher codes are looked
            ' up as group codes in GrupoUnidadeGestora.
            If Val(parCdUnidadeGestora) < 9000 Then
                ' The returned string replaces the current group filter as the unit argument of
                ' the previous-year collection below.
                strUGAnoAnterior = fugRetornaUGExercicioAnterior(0, parinGrupoUnidadeGestora)
            Else
                glbSQL = "SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora   " &
                         " WHERE cdGrupoUnidadegestora = " & Val(parCdUnidadeGestora)

                ' The lookup uses the previous-year database handle; a failure exits after the
                ' current-year data is already in the container, so the caller gets current values
                ' without previous ones.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, parDatabaseMovtoAnt, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' supCreateRecordset leaves its result in glbSnapShot; EOF means no group with
                ' that code exists there, so the empty string is kept.
                If Not glbSnapShot.EOF Then
                    ' Example: code 9500 with a matching row takes inGrupoUnidadeGestora; code
                    ' 9999 still runs the query but yields Nothing.
                    strUGAnoAnterior = If(CDbl(parCdUnidadeGestora) < 9999, glbSnapShot("inGrupoUnidadeGestora").Value, Nothing)
                End If
            End If

            'Só foi considerado a data para o ano anterior menor ou igual que o atual, pois ao fechamento do mês feira 
            'do ano posterior, os valores da receita passam para o ano atual
            sugBuscaDadosBalancoFinanceiroEx(parBalanco,
                                             funRetornaDataValidaAnoAnterior(If(parConsideraValAnualAnoAnt, VBLibrary.VB6Methods.CDate6("01/01/" & glbExercicio - 1), pardtMesInicial)),
                                             funRetornaDataValidaAnoAnterior(If(parConsideraValAnualAnoAnt, VBLibrary.VB6Methods.CDate6("31/12/" & glbExercicio - 1), pardtMesFinal)),
                                             strUGAnoAnterior, parAgrupaDespesa, parImprimeContasSemSaldo, True, parConsideraEstornoMovtoExtra,
                                             parListarQuadro02Ded,
                                             nContainerDadosAnoAnt, parDatabaseMovtoAnt, parTipoGeracao, parModeloAnexo)

            'Converte os dados no container auxiliar para o container passado por parâmetro
            nContainerDadosAnoAnt.MoveFirst()

            ' Each previous-year row is matched against the current container. Rows with text
            ' match on group, trimmed text and line type, and rows without text match on group,
            ' subgroup and line type. cdCategoriaFuncao joins the key when the row has one.
            ' LocateWhere leaves parContainerDados positioned on the match, and the assignments
            ' that follow update that row.
            Do While nContainerDadosAnoAnt.EOF = False
                If nContainerDadosAnoAnt.Fields("cdCategoriaFuncao").AsString <> vbNullString Then
                    If (nContainerDadosAnoAnt.Fields("Texto").AsString <> vbNullString AndAlso parContainerDados.LocateWhere("CDGRUPO = " & nContainerDadosAnoAnt.Fields("cdGrupo").AsString & " AND Texto = '" & nContainerDadosAnoAnt.Fields("Texto").AsString.Trim & "' AND TipoLinha = " & nContainerDadosAnoAnt.Fields("TipoLinha").AsString & " AND cdCategoriaFuncao = '" & nContainerDadosAnoAnt.Fields("cdCategoriaFuncao").AsString & "'", True)) OrElse
                        (nContainerDadosAnoAnt.Fields("Texto").AsString = vbNullString AndAlso parContainerDados.LocateWhere("CDGRUPO = " & nContainerDadosAnoAnt.Fields("cdGrupo").AsString & " AND CdSubGrupo = " & nContainerDadosAnoAnt.Fields("CdSubGrupo").AsString & " AND TipoLinha = " & nContainerDadosAnoAnt.Fields("TipoLinha").AsString & " AND cdCategoriaFuncao = '" & nContainerDadosAnoAnt.Fields("cdCategoriaFuncao").AsString & "'", True)) Then
                        ' A match keeps this year's amounts and fills only the previous-year
                        ' columns, taken from the other container's current-year columns.
                        parContainerDados.FieldByName("ValorAnterior").AsCurrency = nContainerDadosAnoAnt.FieldByName("ValorAtual").AsCurrency
                        parContainerDados.FieldByName("ValorAnteriorTaxaMedia").AsCurrency = nContainerDadosAnoAnt.FieldByName("ValorAtualTaxaMedia").AsCurrency
                    Else
                        ' No counterpart this year: a row is appended with the key fields and
                        ' previous-year amounts only, so it can still appear on the report.
                        parContainerDados.Insert()
                        parContainerDados.FieldByName("cdGrupo").AsInteger = nContainerDadosAnoAnt.FieldByName("cdGrupo").AsInteger
                        parContainerDados.FieldByName("cdSubGrupo").AsInteger = nContainerDadosAnoAnt.FieldByName("cdSubGrupo").AsInteger
                        parContainerDados.FieldByName("TipoLinha").AsInteger = nContainerDadosAnoAnt.FieldByName("TipoLinha").AsInteger
                        parContainerDados.FieldByName("Texto").AsString = nContainerDadosAnoAnt.FieldByName("Texto").AsString
                        parContainerDados.FieldByName("ValorAnterior").AsCurrency = nContainerDadosAnoAnt.FieldByName("ValorAtual").AsCurrency
                        parContainerDados.FieldByName("ValorAnteriorTaxaMedia").AsCurrency = nContainerDadosAnoAnt.FieldByName("ValorAtualTaxaMedia").AsCurrency
                        parContainerDados.FieldByName("cdCategoriaFuncao").AsString = nContainerDadosAnoAnt.FieldByName("cdCategoriaFuncao").AsString
                    End If
                Else
                    If (nContainerDadosAnoAnt.Fields("Texto").AsString <> vbNullString AndAlso parContainerDados.LocateWhere("CDGRUPO = " & nContainerDadosAnoAnt.Fields("cdGrupo").AsString & " AND Texto = '" & nContainerDadosAnoAnt.Fields("Texto").AsString.Trim & "' AND TipoLinha = " & nContainerDadosAnoAnt.Fields("TipoLinha").AsString, True)) OrElse
                        (nContainerDadosAnoAnt.Fields("Texto").AsString = vbNullString AndAlso parContainerDados.LocateWhere("CDGRUPO = " & nContainerDadosAnoAnt.Fields("cdGrupo").AsString & " AND CdSubGrupo = " & nContainerDadosAnoAnt.Fields("CdSubGrupo").AsString & " AND TipoLinha = " & nContainerDadosAnoAnt.Fields("TipoLinha").AsString, True)) Then
                        ' Rows without a category also carry the revenue-deduction amount across,
                        ' which the category branch above does not.
                        parContainerDados.FieldByName("ValorAnterior").AsCurrency = nContainerDadosAnoAnt.FieldByName("ValorAtual").AsCurrency
                        ' #145907 - Gravando o valor de deduções da receita no anexo 13 (valor anterior)
                        parContainerDados.FieldByName("VlQDDeducaoAnt").AsCurrency = nContainerDadosAnoAnt.FieldByName("VlQDDeducaoAtual").AsCurrency
                        parContainerDados.FieldByName("ValorAnteriorTaxaMedia").AsCurrency = nContainerDadosAnoAnt.FieldByName("ValorAtualTaxaMedia").AsCurrency
                    Else
                        ' Here the whole previous-year record is copied, so its current-year
                        ' amounts must be zeroed and moved to the previous-year columns; without
                        ' this, last year's totals would show as this year's.
                        parContainerDados.Insert()
                        parContainerDados.LoadRecordFromContainer(nContainerDadosAnoAnt)
                        parContainerDados.FieldByName("ValorAtual").AsCurrency = 0
                        parContainerDados.FieldByName("ValorAtualTaxaMedia").AsCurrency = 0
                        parContainerDados.FieldByName("ValorAnterior").AsCurrency = nContainerDadosAnoAnt.FieldByName("ValorAtual").AsCurrency
                        parContainerDados.FieldByName("ValorAnteriorTaxaMedia").AsCurrency = nContainerDadosAnoAnt.FieldByName("ValorAtualTaxaMedia").AsCurrency
                    End If
                End If
                ' Only the auxiliary cursor advances here; locating and inserting move
                ' parContainerDados, not this loop's position.
                nContainerDadosAnoAnt.MoveNext()
            Loop

            'Reordena o Container geral com todos os dados (ano atual e anterior)
            If parAgrupaDespesa = enuAgrupaDespesa.AgrupaDestinacao Then
                'IMP 84937 - 02/05/2013 - Reordenação que faltou do impedimento #73261
                parContainerDados.OrderBy("CdGrupo,idordenacao, cdSubGrupo,TipoLinha,cdCategoriaFuncao")
            Else
                ' Inserted rows sit at the end of the container, so it is re-sorted on the key
                ' fields. Destination grouping places idordenacao right after the group so that it
                ' decides the order within each group.
                parContainerDados.OrderBy("CdGrupo,cdSubGrupo,TipoLinha,cdCategoriaFuncao")
            End If
        End If

        'Elimina a subtração para a RPPS por ser uma subtração ao Plano Orçamentário
        'Conforme chamado #82459
        If parContainerDados.LocateWhere("CdGrupo = 1 AND CdSubGrupo = 70 AND TipoLinha = 2", True) Then
            ' Only the first row matching group 1, subgroup 70, line type 2 is removed, and this
            ' runs whether or not previous-year data was merged.
            parContainerDados.Delete()
        End If

        'Elimina a soma do FUNDEB a receita pois o valor está sendo lançado indevidamente a receita
        'Conforme chamado #82459
        If glbExercicio >= 2017 And glbUFPrefeitura = "ES" Then
            ' And does not short-circuit, so both conditions are always evaluated; the removal
            ' applies only from exercise 2017 when the state is ES.
            If parContainerDados.LocateWhere("CdGrupo = 65 AND CdSubGrupo = 66 AND TipoLinha = 2", True) Then
                parContainerDados.Delete()
            End If
        End If

        ' Repeats until Locate finds no row with this exact text, so every copy is removed,
        ' including rows added from either year.
        While parContainerDados.Locate("Texto", "Recursos Destinados a Seguridade Social")
            parContainerDados.Delete()
        End While
    End Sub

    ''' <summary>
    ''' Returns the query text without running it: one row per destination group with each deduction
    ''' type summed and net collected revenue. parIsAnual True drops the date filter.
    ''' parGrupoUnidadeGestora is appended right after IN, so it must already include its
    ''' parentheses; parINGrupoDestinacao is placed inside parentheses, so it is a bare
    ''' comma-separated list.
    ''' </summary>
    Private Function funGetSQLValorReceitasPorDestinacaoRecursos(parIsAnual As Boolean,
                                                                 pardtMesInicial As Date, pardtMesFinal As Date,
                                                                 parGrupoUnidadeGestora As String, parINGrupoDestinacao As String) As String
        ' The outer SELECT re-sums the inner query's totals, so each amount is grouped first by
        ' source and application and then by destination group.
        funGetSQLValorReceitasPorDestinacaoRecursos = "SELECT cdGrupoDestinacao,"
        '  Está somando para as deduções da receita o valor Bruto de cada dedução e o líquido da receita
        '  Em última análise, está somando a dedução com ela mesma (duas vezes)

        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & " SUM(vlDedRenuncia) AS vlDedRenuncia, SUM(vlDedRestituicao) AS vlDedRestituicao,"
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & " SUM(vlDedDescontoConcedido) AS vlDedDescontoConcedido, SUM(vlDedCompensacao) AS vlDedCompensacao, "
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & " SUM(vlDedOutrasDeducoes) as vlDedOutrasDeducoes, SUM(vlDedFUNDEB) AS vlDedFUNDEB,"
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & " SUM(vlDedRetificacao) AS vlDedRetificacao, "
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & " SUM(vlReceitaArrecadada) As vlReceitaArrecadada "

        ' The inner query aliases vlReceitaArrecadadaLiquida as vlReceitaArrecadada, so the outer
        ' sum reports net revenue under that column name.
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & " FROM (SELECT Receita.cdFonteRecurso, CA.cdAplicacao, "

        '  08/05/2015 - INC156774 - Redução nas Deduções da Receita
        '  Retirada da redução das Deduções da Receita do Líquido de Receitas Arrecadadas
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & "              SUM(vlDedRenuncia) AS vlDedRenuncia, SUM(vlDedRestituicao) AS vlDedRestituicao,"
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & "              SUM(vlDedDescontoConcedido) AS vlDedDescontoConcedido, SUM(vlDedCompensacao) AS vlDedCompensacao, "
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & "              SUM(vlDedOutrasDeducoes) as vlDedOutrasDeducoes, SUM(vlDedFUNDEB) AS vlDedFUNDEB,"
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & "              SUM(vlDedRetificacao) AS vlDedRetificacao, "
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & "              SUM(vlReceitaArrecadadaLiquida) As vlReceitaArrecadada "

        ' #86739 - Tirar a consideração das Deduções da Receita separando os itens por Grupos de Destinação de Recursos
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & "        FROM Receita, DATAVIEW_SALDO_RECEITA AS SaldoReceita, CodigoAplicacao CA "
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & "        WHERE Receita.cdReceita = SaldoReceita.cdReceita"
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & "          AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & "          AND CA.idCodigoAplicacao  = Receita.cdAplicacao"
        ' Outside annual mode the period limits pass through funSQLAjustaData before going into
        ' the SQL text; in annual mode every movement in the saldo view that meets the other
        ' filters is summed.
        If parIsAnual = False Then
            funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & "       AND dtMovimento Between " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal)
        End If

        ' An empty group string adds no unit filter, so all units in the view are summed.
        If parGrupoUnidadeGestora <> "" Then
            funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & "       AND SaldoReceita.cdUnidadeGestora IN " & parGrupoUnidadeGestora
        End If
        '#78866
        If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
            ' When revenue deductions are not in use, receitas with idContaRedutora 2 are left out
            ' of every total.
            funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & "       AND Receita.idContaRedutora <> 2 "
        End If
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & "  GROUP BY Receita.cdFonteRecurso, CA.cdAplicacao "
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & " ) AS FONTE"

        ' Each source row joins every link for its application in the chosen groups. An
        ' application linked to two groups counts in both, and a link stored twice would repeat
        ' the row and inflate the sums; the duplicate cleanup at the start of
        ' sugBuscaDadosBalancoFinanceiro removes such repeats.
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & " INNER JOIN RELGRUPODESTINACAO_APLICACAO "
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & "       ON (RELGRUPODESTINACAO_APLICACAO.cdAplicacao= FONTE.cdAplicacao AND "
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & "           EXISTS (SELECT cdGrupoDestinacao FROM RELGRUPODESTINACAO "
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & "                   WHERE RELGRUPODESTINACAO.cdGrupoDestinacao = RELGRUPODESTINACAO_APLICACAO.cdGrupoDestinacao AND"
        ' Both the group and the link row must carry TipoGeracao 2; links of any other generation
        ' type are ignored.
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & "                         RELGRUPODESTINACAO.TipoGeracao = " & 2 & " AND "
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & "                         RELGRUPODESTINACAO_APLICACAO.TipoGeracao = " & 2 & " AND "
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & "                   RELGRUPODESTINACAO.cdGrupoDestinacao IN (" & parINGrupoDestinacao & ")))"

        ' No space precedes GROUP BY here, which still parses after the closing parentheses; any
        ' clause appended later needs its own leading space.
        funGetSQLValorReceitasPorDestinacaoRecursos = funGetSQLValorReceitasPorDestinacaoRecursos & "GROUP BY cdGrupoDestinacao "

    End Function

End Module
