' Builds the SQL text for the revenue queries behind Annex 3 of the RREO and returns it as one
' string. parTipo 1 yields revenue totals by nature level, and parTipo 2 yields per-account,
' per-month figures from the deduction and budget-balance tables. Each query is a chain of SELECT
' blocks joined with UNION, so every block in a chain must return the same columns in the same
' order, and one ORDER BY at the end sorts the combined rows. Filters come from the parameters and
' from module globals such as glbDtMovimento, glbTipoInstituicao and glbidDeducaoReceita. Only the
' parTipo 2 path reads the database while building: it runs two probe queries through
' supCreateRecordset and glbSnapShot to choose which blocks to emit.
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Module modAnexo03_RREO

    ''' <summary>
    ''' Any parTipo other than 1 or 2 returns the empty string set below. In parTipo 2 a failed
    ''' probe leaves through Exit Function before the result is assigned, so the caller receives
    ''' Nothing instead of SQL. parCdUG 9999 applies no single-UG equality filter, and parUGCamara
    ''' -1 excludes no UG. Parameters are concatenated straight into the SQL text, so parUGRPPS has
    ''' to be a comma-separated list that fits inside IN (...).
    ''' </summary>
    Public Function FunMontaSQLAnexo3RREO(ByVal parTipo As Short, ByVal parCdUG As Integer, ByVal parUGRPPS As String, ByVal parMes As Short, ByVal parMesInicial As Short, ByVal parAnoInicial As Short, Optional ByVal parRel As Short = 0, Optional ByVal parUGCamara As Short = -1, Optional ByVal parGeraRelatorio As Boolean = True, Optional ByVal parIsMetasFiscais As Boolean = False, Optional parContainerRF As Boolean = True) As String
        Dim mvarSQL As String = ""

        ' Stays True when no RelLRFRCLDeducao row with cdConta 5 and category 0 exists for the
        ' comparison year. It chooses between the deduction table and the budget-balance table as
        ' the source of that year's account-5 block in parTipo 2.
        Dim natureza_zerada As Boolean
        ' Set in parTipo 2 when funRetornaUGsRPPS returns a non-empty string. When set, a leading
        ' Receita/SaldoReceita block filtered by parUGRPPS is added.
        Dim tem_valor_meta_fiscal As Boolean
        Dim anoMovimentacao As Short

        ' This year fills the current-period half of every date window. It is also the literal
        ' dtAno of blocks read from SaldoReceita, which are grouped by month only.
        anoMovimentacao = Year(glbDtMovimento)
        ' With parIsMetasFiscais both halves of each window use the same year. For parAnoInicial =
        ' A, parMesInicial = 1 and parMes = 12 the filter becomes (dtAno = A AND dtMes >= 1) OR
        ' (dtAno = A AND dtMes <= 12), which covers all twelve months of A.
        If parIsMetasFiscais Then anoMovimentacao = parAnoInicial

        mvarSQL = ""

        Select Case parTipo

            ' Every block here returns Nivel1, Nivel2, dsCatEconomica, dtAno, dtMes, vlArrecadada
            ' and vlPrevista. Natures are limited to first level 1, with separate blocks for the
            ' level-1 row (Nivel2 = 0) and the level-2 rows (Nivel2 > 0).
            Case 1

                ' Only for glbTipoInstituicao 1 are current-year figures read from Receita and
                ' SaldoReceita first. The UNION appended at the end of this If hands over to the
                ' balance block below, so the block and that UNION must stay paired.
                If modConstantesGerais.glbTipoInstituicao = 1 Then

                    mvarSQL = "SELECT    dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) Nivel1, "
                    mvarSQL = mvarSQL + " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) Nivel2, "
                    ' With anoMovimentacao = A, each row of this block reports dtAno = A, because
                    ' SaldoReceita supplies only the month.
                    mvarSQL = mvarSQL + " dsNaturezaReceita dsCatEconomica, " & anoMovimentacao & " as dtAno, dtMesMovimento AS dtMes, "
                    ' Each sum adds the FUNDEB deduction column to its base value, so a row with
                    ' vlReceitaArrecadada 100 and vlDedFUNDEB 20 contributes 120 to vlArrecadada.
                    mvarSQL = mvarSQL + " SUM(vlReceitaArrecadada + vlDedFUNDEB) AS vlArrecadada, "
                    mvarSQL = mvarSQL + " SUM(vlReceitaPrevista + vlPrevDedFUNDEB) AS vlPrevista"
                    ' Because the WHERE clause below tests dtMesMovimento, natures without
                    ' matching SaldoReceita rows drop out. Only natures with movement up to parMes
                    ' produce rows.
                    mvarSQL = mvarSQL + " FROM DATAVIEW_NATUREZA_RECEITA Natureza LEFT JOIN (Receita LEFT JOIN SaldoReceita "
                    mvarSQL = mvarSQL + " ON Receita.cdReceita = SaldoReceita.cdReceita AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora) "
                    mvarSQL = mvarSQL + " ON dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = Receita.cdCategoriaNivel1 "
                    ' Requiring levels 2 through 8 to be zero keeps only the top-level nature row.
                    ' Together with the level-1 = 1 test, this block reads only nature 1 at its
                    ' first level.
                    mvarSQL = mvarSQL + " WHERE dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) = 0 "
                    mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) = 0 "
                    mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) = 0 "
                    mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5) = 0 "
                    mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,6) = 0 "
                    mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,7) = 0 "
                    mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,8) = 0 "
                    mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = 1 "

                    'ATUALIZADO PC_10465_2016_01
                    mvarSQL = mvarSQL & "   AND dtMesMovimento <= " & parMes

                    'Identifica as contas redutoras nas deducoes
                    If glbidDeducaoReceita = 1 Then
                        ' Applied only when the global glbidDeducaoReceita is 1; otherwise
                        ' reducing and non-reducing accounts are summed together.
                        mvarSQL = mvarSQL & " AND idContaRedutora = 1 "
                    End If

                    'Verifica o tipo de relatório. No consolidado nós devemos descosiderar as retificacoes da prefeitura
                    If parCdUG <> 9999 Then
                        ' A specific UG filters by equality. For 9999, the Receita rows of every
                        ' UG are kept, except parUGCamara when it is not -1.
                        mvarSQL = mvarSQL & " AND Receita.cdUnidadeGestora = " & parCdUG
                    Else
                        If parUGCamara <> -1 Then
                            mvarSQL = mvarSQL & " AND Receita.cdUnidadeGestora <> " & parUGCamara
                        End If
                    End If

                    ' Grouping by month yields one row per nature and month, up to parMes.
                    mvarSQL = mvarSQL + " GROUP BY dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1), "
                    mvarSQL = mvarSQL + "          dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2), dsNaturezaReceita, dtMesMovimento "

                    'Tratamento para não gerar o Nível 4 nos anexos


                    Select Case parRel
                        'Caso o relatório seja Relação de Deduções FUNDEB, não vamos mostrar as linhas Nível 4
                        Case 527, 540

                        ' Same empty branch as 527 and 540, so these four report codes get no
                        ' level-2 block and output only level-1 rows.
                        Case 528, 539

                        Case Else
                            ' Level-2 block with the same sums and filters as the one above. Its
                            ' join also matches Receita.cdCategoriaNivel2, so amounts are split
                            ' per second-level nature.
                            mvarSQL = mvarSQL + " UNION "

                            mvarSQL = mvarSQL + " SELECT dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) Nivel1, "
                            mvarSQL = mvarSQL + "        dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) Nivel2, "
                            mvarSQL = mvarSQL + "        dsNaturezaReceita dsCatEconomica, " & anoMovimentacao & " as dtAno, dtMesMovimento AS dtMes, "
                            mvarSQL = mvarSQL + " SUM(vlReceitaArrecadada + vlDedFUNDEB) AS vlArrecadada, "
                            mvarSQL = mvarSQL + " SUM(vlReceitaPrevista + vlPrevDedFUNDEB) AS vlPrevista"
                            mvarSQL = mvarSQL + " FROM DATAVIEW_NATUREZA_RECEITA Natureza LEFT JOIN (Receita LEFT JOIN SaldoReceita "
                            mvarSQL = mvarSQL + "   ON Receita.cdReceita = SaldoReceita.cdReceita AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora) "

                            mvarSQL = mvarSQL + "   ON dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = Receita.cdCategoriaNivel1 "
                            mvarSQL = mvarSQL + "  AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) = Receita.cdCategoriaNivel2 "
                            mvarSQL = mvarSQL + " WHERE dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) = 0 "
                            mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) = 0 "
                            mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5) = 0 "
                            mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,6) = 0 "
                            mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,7) = 0 "
                            mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,8) = 0 "

                            mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = 1 "
                            ' Nivel2 > 0 keeps these rows apart from the level-1 rows, which all
                            ' have Nivel2 = 0.
                            mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) > 0 "

                            'ATUALIZADO PC_10465_2016_01
                            mvarSQL = mvarSQL & "   AND dtMesMovimento <= " & parMes
                            'Identifica as contas redutoras nas deducoes
                            If glbidDeducaoReceita = 1 Then
                                mvarSQL = mvarSQL & " AND idContaRedutora = 1 "
                            End If
                            'Verifica o tipo de relatório. No consolidado nós devemos descosiderar as retificacoes da prefeitura
                            If parCdUG <> 9999 Then
                                mvarSQL = mvarSQL & " AND Receita.cdUnidadeGestora = " & parCdUG
                            Else
                                If parUGCamara <> -1 Then
                                    mvarSQL = mvarSQL & " AND Receita.cdUnidadeGestora <> " & parUGCamara
                                End If
                            End If

                            mvarSQL = mvarSQL + " GROUP BY dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1), "
                            mvarSQL = mvarSQL + "          dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2), dsNaturezaReceita, dtMesMovimento "

                    End Select

                    ' Joins the Receita blocks above to the balance block that follows, whose
                    ' SELECT must keep the same seven columns in the same order.
                    mvarSQL = mvarSQL + " UNION "

                End If

                'Receitas
                mvarSQL = mvarSQL + " SELECT    dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) Nivel1, "
                mvarSQL = mvarSQL + " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) Nivel2, "
                mvarSQL = mvarSQL + " dsNaturezaReceita dsCatEconomica, dtAno, dtMes, "
                ' Takes realized minus reduction per row and adds the text returned by
                ' funDeducaoFundebExercicioAnterior(1). That text is wrapped in parentheses so it
                ' is added as one term.
                mvarSQL = mvarSQL & " SUM(vlRealizado-vlReducao) + ("
                mvarSQL = mvarSQL & funDeducaoFundebExercicioAnterior(1)
                mvarSQL = mvarSQL & ") AS vlArrecadada, "
                mvarSQL = mvarSQL + " SUM(vlAtualizado) AS vlPrevista "

                ' QueryEntidadeLRF is joined only under the same condition that later filters on
                ' QueryEntidadeLRF.cdUnidadeGestora. Both conditions have to change together, or
                ' the filter refers to a table that is not in the FROM clause.
                If parCdUG <> 9999 AndAlso modConstantesGerais.glbTipoInstituicao = 1 Then
                    mvarSQL = mvarSQL & " FROM DATAVIEW_NATUREZA_RECEITA Natureza LEFT JOIN (RelLRFBalancoOrcamentario LEFT JOIN QueryEntidadeLRF "
                    mvarSQL = mvarSQL & " ON RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade) "
                Else
                    mvarSQL = mvarSQL & " FROM DATAVIEW_NATUREZA_RECEITA Natureza LEFT JOIN RelLRFBalancoOrcamentario "
                End If

                ' Balance rows are matched by the first digit of cdCategoriaEconomica, so a code
                ' starting with 1 joins nature level 1.
                mvarSQL = mvarSQL + " ON dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1,1)) "

                mvarSQL = mvarSQL + " WHERE dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) = 0 "
                mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) = 0 "
                mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) = 0 "
                mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5) = 0 "
                mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,6) = 0 "
                mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,7) = 0"
                mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,8) = 0"
                mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = 1"

                'ATUALIZADO PC_10465_2016_01


                'Verifica o tipo de relatório. O Relatório de Deduçoes FUNDEB = 527 e a Relação de Deduções FUNDEB consolidado = 540, deve mostrar todos os meses desde o mês 1.
                If parRel = 527 OrElse parRel = 540 Then
                    ' Reports 527 and 540 start the first-year half of the window at month 1
                    ' instead of parMesInicial.
                    mvarSQL = mvarSQL & " AND ((dtAno = " & parAnoInicial & " AND dtMes >= 1)"
                Else
                    mvarSQL = mvarSQL & " AND ((dtAno = " & parAnoInicial & " AND dtMes >= " & parMesInicial & ")"
                End If

                ' For parAnoInicial = A-1, parMesInicial = 6, anoMovimentacao = A and parMes = 5,
                ' rows qualify from month 6 of A-1 through month 5 of A, twelve months in all. The
                ' double parenthesis opened above closes here, which keeps the OR inside the AND
                ' chain.
                mvarSQL = mvarSQL & " OR (dtAno = " & anoMovimentacao & " AND dtMes <= " & parMes & "))"

                ' Rows with category 0 or month 0 are left out.
                mvarSQL = mvarSQL + " AND cdCategoriaEconomica > 0 AND dtMes > 0"
                ' Only entities numbered below 100 are summed in this block.
                mvarSQL = mvarSQL + " AND RelLRFBalancoOrcamentario.cdEntidade < 100 " 'PC-U-25 10/05/2019
                ' Same condition as the join above, so QueryEntidadeLRF is present whenever this
                ' filter is added.
                If parCdUG <> 9999 AndAlso modConstantesGerais.glbTipoInstituicao = 1 Then mvarSQL = mvarSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & parCdUG

                ' Here dtAno and dtMes come from the balance table, so grouping by both keeps the
                ' two years of the window apart.
                mvarSQL = mvarSQL + " GROUP BY dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1), "
                mvarSQL = mvarSQL + "          dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2), dsNaturezaReceita, dtAno, dtMes "

                'Tratamento para não gerar o Nível 4 nos anexos
                Select Case parRel
                    'Caso o relatório seja Relação de Deduções FUNDEB, não vamos mostrar as linhas Nível 4
                    Case 527, 540

                    Case 528, 539

                    Case Else
                        ' Level-2 balance block, skipped for the same four report codes as the
                        ' Receita level-2 block.
                        mvarSQL = mvarSQL + " UNION "
                        mvarSQL = mvarSQL + " SELECT dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) Nivel1, "
                        mvarSQL = mvarSQL + "        dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) Nivel2, "
                        mvarSQL = mvarSQL + " dsNaturezaReceita dsCatEconomica, dtAno, dtMes, "
                        mvarSQL = mvarSQL & " SUM(vlRealizado-vlReducao) + ("
                        ' Called with 2 here and with 1 in the level-1 block. The returned text is
                        ' again added inside parentheses to the realized sum.
                        mvarSQL = mvarSQL & funDeducaoFundebExercicioAnterior(2)
                        mvarSQL = mvarSQL & ") AS vlArrecadada, "
                        mvarSQL = mvarSQL + " SUM(vlAtualizado) AS vlPrevista "

                        If parCdUG <> 9999 AndAlso modConstantesGerais.glbTipoInstituicao = 1 Then
                            mvarSQL = mvarSQL & " FROM DATAVIEW_NATUREZA_RECEITA Natureza LEFT JOIN (RelLRFBalancoOrcamentario LEFT JOIN QueryEntidadeLRF "
                            mvarSQL = mvarSQL & " ON RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade) "
                        Else
                            mvarSQL = mvarSQL & " FROM DATAVIEW_NATUREZA_RECEITA Natureza LEFT JOIN RelLRFBalancoOrcamentario "
                        End If

                        mvarSQL = mvarSQL + "  ON dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1,1)) "
                        ' The second digit also joins, so a code beginning 17 matches Nivel1 = 1
                        ' and Nivel2 = 7.
                        mvarSQL = mvarSQL + " AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2,1)) "

                        mvarSQL = mvarSQL + " WHERE dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) = 0 "
                        mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) = 0 "
                        mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5) = 0 "
                        mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,6) = 0 "
                        mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,7) = 0 "
                        mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,8) = 0"

                        mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = 1"
                        mvarSQL = mvarSQL + "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) > 0 AND dtMes > 0"

                        ' This window always starts at parMesInicial, because codes 527 and 540
                        ' never reach this block.
                        mvarSQL = mvarSQL & " AND ((dtAno = " & parAnoInicial & " AND dtMes >= " & parMesInicial & ")"
                        mvarSQL = mvarSQL & " OR (dtAno = " & anoMovimentacao & " AND dtMes <= " & parMes & "))"

                        mvarSQL = mvarSQL + " AND cdCategoriaEconomica > 0"

                        mvarSQL = mvarSQL + " AND RelLRFBalancoOrcamentario.cdEntidade < 100 " 'PC-U-25 10052019

                        If parCdUG <> 9999 AndAlso modConstantesGerais.glbTipoInstituicao = 1 Then mvarSQL = mvarSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & parCdUG

                        mvarSQL = mvarSQL + " GROUP BY dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1), "
                        mvarSQL = mvarSQL + "          dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2), dsNaturezaReceita, dtAno, dtMes"


                End Select

                ' The ORDER BY sorts the whole union. UNION also collapses rows that are identical
                ' across blocks.
                mvarSQL = mvarSQL + " ORDER BY Nivel1, Nivel2, dtAno, dtMes"

            ' Every block in this case returns cdConta, dtMes, dtAno, cdCategoriaEconomica,
            ' vlPrevista, vlArrecadada and vlInformado. The two probes below decide where each
            ' year's account-5 rows come from.
            Case 2

                'RCL
                Dim natureza_receita_zerada As Boolean

                ' Both flags start as if no deduction rows exist, and each probe sets its flag to
                ' False only when it finds a row.
                natureza_zerada = True
                natureza_receita_zerada = True
                tem_valor_meta_fiscal = False

                ' The comparison year is anoMovimentacao when parIsMetasFiscais is set, and
                ' otherwise the year before glbDtMovimento. TOP 1 suffices because only the
                ' existence of a row matters.
                mvarSQL = "SELECT TOP 1 * FROM RelLRFRCLDeducao WHERE dtAno = " & If(parIsMetasFiscais, anoMovimentacao, Year(glbDtMovimento) - 1) & " And cdConta = 5"
                mvarSQL = mvarSQL & " AND cdCategoriaEconomica = 0"
                ' supCreateRecordset fills the shared glbSnapShot. On failure the function exits
                ' without assigning its result.
                If Not supCreateRecordset(mvarSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.cp_OpenSnapshot, glbPlataforma) Then Exit Function

                If Not glbSnapShot.EOF Then natureza_zerada = False
                ' Closing glbSnapShot here is required before the next probe reuses it.
                glbSnapShot.Close()

                ' The second probe always checks anoMovimentacao, and its result feeds
                ' natureza_receita_zerada.
                mvarSQL = "SELECT TOP 1 * FROM RelLRFRCLDeducao WHERE dtAno = " & anoMovimentacao & " And cdConta = 5"
                mvarSQL = mvarSQL & " AND cdCategoriaEconomica = 0"
                If Not supCreateRecordset(mvarSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.cp_OpenSnapshot, glbPlataforma) Then Exit Function

                If Not glbSnapShot.EOF Then natureza_receita_zerada = False
                glbSnapShot.Close()

                'saber se a unidade não é RPPS PC-10944-2017-6
                If VB6Methods.Len6(funRetornaUGsRPPS()) > 0 Then tem_valor_meta_fiscal = True

                'Caso tenha valor de meta fiscal, procurar primeiro valores de metas e previsao na SaldoReceita, depois em LRFRCLDeducao e por fim na Receita
                If tem_valor_meta_fiscal Then
                    'Meta Fiscal deve buscar os valores do Saldo de Receita
                    mvarSQL = "SELECT cdConta, dtMesMovimento AS dtMes, "
                    ' A literal year again, because this block groups SaldoReceita by month only.
                    mvarSQL = mvarSQL & anoMovimentacao
                    mvarSQL = mvarSQL & " AS dtAno, cdCategoriaEconomica, "
                    mvarSQL = mvarSQL & " SUM(vlReceitaPrevista) AS vlPrevista, "
                    mvarSQL = mvarSQL & " SUM(vlReceitaArrecadada) AS vlArrecadada, "
                    mvarSQL = mvarSQL & " SUM(vlRealizado) AS vlInformado"
                    ' FROM lists the tables with commas and the joins sit in WHERE.
                    ' RelLRFRCLDeducao is tied by month and year, and the Receita row must match
                    ' its category code digit by digit.
                    mvarSQL = mvarSQL & " FROM Receita, SaldoReceita, RelLRFRCLDeducao "
                    mvarSQL = mvarSQL & " WHERE Receita.cdReceita = SaldoReceita.cdReceita "
                    mvarSQL = mvarSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                    mvarSQL = mvarSQL & " AND dtMesMovimento <= " & parMes

                    mvarSQL = mvarSQL & " AND RelLRFRCLDeducao.dtMes = SaldoReceita.dtMesMovimento"
                    mvarSQL = mvarSQL & " AND RelLRFRCLDeducao.dtAno = " & anoMovimentacao
                    mvarSQL = mvarSQL & " AND cdCategoriaEconomica > 0 "
                    ' Positions 1 to 4 of cdCategoriaEconomica are single digits compared with
                    ' levels 1 to 4, so code 1718 requires levels 1, 7, 1 and 8.
                    mvarSQL = mvarSQL & " AND cdCategoriaNivel1 = Val(Mid(cdCategoriaEconomica, 1, 1))"
                    mvarSQL = mvarSQL & " AND cdCategoriaNivel2 = Val(Mid(cdCategoriaEconomica, 2, 1))"
                    mvarSQL = mvarSQL & " AND cdCategoriaNivel3 = Val(Mid(cdCategoriaEconomica, 3, 1))"
                    mvarSQL = mvarSQL & " AND cdCategoriaNivel4 = Val(Mid(cdCategoriaEconomica, 4, 1))"

                    'Nivel 5, 6 e 7
                    mvarSQL = mvarSQL & " AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)) > 0, "
                    ' Each IIF pair makes a two-digit slice optional. If positions 5-6 of the
                    ' deduction code are 0, the test is 1 = 1 and passes; otherwise it yields 1
                    ' only when cdCategoriaNivel5 equals the slice, and 2 (row rejected) when it
                    ' differs. Positions 7-8 and 9-10 repeat the pattern for levels 6 and 7.
                    mvarSQL = mvarSQL & "IIF(cdCategoriaNivel5 = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)), 1, 2), 1) "
                    mvarSQL = mvarSQL & " AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 7, 2)) > 0, "
                    mvarSQL = mvarSQL & "IIF(cdCategoriaNivel6 = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 7, 2)), 1, 2), 1) "
                    mvarSQL = mvarSQL & " AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 9, 2)) > 0, "
                    mvarSQL = mvarSQL & "IIF(cdCategoriaNivel7 = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 9, 2)), 1, 2), 1) "

                    ' This RPPS block takes only accounts 2 and 4.
                    mvarSQL = mvarSQL & " AND cdConta IN(2,4)"
                    ' parUGRPPS is inserted as given inside IN (...).
                    mvarSQL = mvarSQL & " AND Receita.cdUnidadeGestora IN (" & parUGRPPS & ") "

                    mvarSQL = mvarSQL & " GROUP BY cdConta, dtMesMovimento, cdCategoriaEconomica"
                    ' Ends with an open SELECT, so the next branch appends only its column list.
                    ' The Else branch starts the same way, so the following code builds from the
                    ' same point in both cases.
                    mvarSQL = mvarSQL & " UNION SELECT "
                Else
                    'Se nao tiver valor de meta fiscal somar com a receita das demais linhas
                    mvarSQL = " SELECT "
                End If

                'Captação
                If Not natureza_receita_zerada Then

                    ' When the current year has account-5, category-0 deduction rows, they are
                    ' read directly, with vlMeta as the forecast and vlInformado fixed at 0.
                    mvarSQL = mvarSQL & " cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.cdCategoriaEconomica, "
                    mvarSQL = mvarSQL & " SUM(vlMeta) AS vlPrevista, "
                    mvarSQL = mvarSQL & " SUM(vlRealizado) AS vlArrecadada, 0 AS vlInformado "
                    mvarSQL = mvarSQL & " FROM RelLRFRCLDeducao "
                    mvarSQL = mvarSQL & " WHERE (dtAno = " & anoMovimentacao & " AND dtMes <= " & parMes & ")"
                    ' Month-0 rows are skipped, so only monthly rows enter the sums.
                    mvarSQL = mvarSQL & " AND cdConta = 5 AND dtMes <> 0 AND cdCategoriaEconomica = 0"
                    mvarSQL = mvarSQL & " GROUP BY cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.cdCategoriaEconomica"
                Else

                    ' When the probe found nothing, account-5 rows are built from the FUNDEB
                    ' deduction columns of SaldoReceita. The category is fixed at 0 so these rows
                    ' line up with the direct-read branch.
                    mvarSQL = mvarSQL & " 5 AS cdConta, dtMesMovimento AS dtMes, "
                    mvarSQL = mvarSQL & anoMovimentacao
                    mvarSQL = mvarSQL & " AS dtAno, 0 AS cdCategoriaEconomica, "
                    mvarSQL = mvarSQL & " SUM(vlPrevDedFUNDEB) AS vlPrevista, "
                    mvarSQL = mvarSQL & " SUM(vlDedFUNDEB) AS vlArrecadada, "
                    mvarSQL = mvarSQL & " 0 AS vlInformado"
                    mvarSQL = mvarSQL & " FROM Receita, SaldoReceita "
                    mvarSQL = mvarSQL & " WHERE Receita.cdReceita = SaldoReceita.cdReceita "
                    mvarSQL = mvarSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                    ' The window is months up to parMes of the current year only, with the same UG
                    ' rule as parTipo 1 below.
                    mvarSQL = mvarSQL & " AND dtMesMovimento <= " & parMes

                    'PC-10822 2014 09 19
                    If parCdUG <> 9999 Then
                        mvarSQL = mvarSQL & " AND Receita.cdUnidadeGestora = " & parCdUG
                    Else
                        If parUGCamara <> -1 Then
                            mvarSQL = mvarSQL & " AND Receita.cdUnidadeGestora <> " & parUGCamara
                        End If
                    End If

                    ' Grouped by month only, because the other key columns are literals.
                    mvarSQL = mvarSQL & " GROUP BY dtMesMovimento"
                End If

                'Captaçao - Realizado Atualziado ano atual
                mvarSQL = mvarSQL & " UNION SELECT cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.cdCategoriaEconomica, "
                ' This block is always emitted. It matches budget-balance totals for entity 300 to
                ' deduction rows of accounts 2 and 4 by category code, over the same two-year
                ' window used in parTipo 1.
                mvarSQL = mvarSQL & " SUM(RelLRFBalancoOrcamentario.vlAtualizado) AS vlPrevista, "
                mvarSQL = mvarSQL & " SUM(RelLRFBalancoOrcamentario.vlRealizado - RelLRFBalancoOrcamentario.vlReducao) AS vlArrecadada, "
                ' vlInformado is the deduction row's own vlRealizado, not a sum, which is why it
                ' also appears in GROUP BY.
                mvarSQL = mvarSQL & " RelLRFRCLDeducao.vlRealizado AS vlInformado" 'parametros do Estado de SC
                mvarSQL = mvarSQL & " FROM RelLRFBalancoOrcamentario, RelLRFRCLDeducao "
                ' The balance and deduction rows must share both month and year.
                mvarSQL = mvarSQL & " WHERE RelLRFRCLDeducao.dtMes = RelLRFBalancoOrcamentario.dtMes "
                mvarSQL = mvarSQL & " AND RelLRFRCLDeducao.dtAno = RelLRFBalancoOrcamentario.dtAno "

                mvarSQL = mvarSQL & " AND ((RelLRFBalancoOrcamentario.dtAno = " & parAnoInicial

                If parRel = 527 OrElse parRel = 540 Then
                    mvarSQL = mvarSQL & " AND RelLRFBalancoOrcamentario.dtMes >= 1)"
                Else
                    mvarSQL = mvarSQL & " AND RelLRFBalancoOrcamentario.dtMes >= " & parMesInicial & ")"
                End If

                mvarSQL = mvarSQL & " OR (RelLRFBalancoOrcamentario.dtAno = " & anoMovimentacao
                mvarSQL = mvarSQL & " AND RelLRFBalancoOrcamentario.dtMes <= " & parMes & "))"

                'PC-530 2013 03 19
                mvarSQL = mvarSQL & " AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0 AND RelLRFBalancoOrcamentario.dtMes > 0"
                mvarSQL = mvarSQL & " AND RelLRFRCLDeducao.cdCategoriaEconomica > 0"
                ' Levels 1 to 4 must match exactly; levels 5 to 7 use the optional-slice test
                ' described above.
                mvarSQL = mvarSQL & " AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 1, 1))"
                mvarSQL = mvarSQL & " AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 2, 1))"
                'Nivel 3, 4 e 5
                mvarSQL = mvarSQL & " AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 3, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 3, 1))"
                mvarSQL = mvarSQL & " AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 4, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 4, 1))"

                'Nivel 5, 6 e 7
                mvarSQL = mvarSQL & " AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)) > 0, "
                mvarSQL = mvarSQL & " IIF(Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 5, 2)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)), 1, 2), 1) "
                mvarSQL = mvarSQL & " AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 7, 2)) > 0, "
                mvarSQL = mvarSQL & " IIF(Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 7, 2)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 7, 2)), 1, 2), 1) "
                mvarSQL = mvarSQL & " AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 9, 2)) > 0, "
                mvarSQL = mvarSQL & " IIF(Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 9, 2)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 9, 2)), 1, 2), 1) "

                mvarSQL = mvarSQL & " AND cdConta IN(2,4)"

                'o estado usa a entidade 300
                mvarSQL = mvarSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = 300 "

                ' Grouping also by the deduction row's vlRealizado keeps one output row per
                ' distinct informed value.
                mvarSQL = mvarSQL & " GROUP BY cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.cdCategoriaEconomica, RelLRFRCLDeducao.vlRealizado"

                'Captaçao - Realizado Atualziado ano anterior

                If natureza_zerada = False Then
                    ' Comparison-year deduction rows exist, so account 5 is read directly from
                    ' RelLRFRCLDeducao over the window.
                    mvarSQL = mvarSQL & " UNION SELECT cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.cdCategoriaEconomica, "
                    mvarSQL = mvarSQL & " SUM(vlMeta) AS vlPrevista, "
                    mvarSQL = mvarSQL & " SUM(vlRealizado) AS vlArrecadada, 0 AS vlInformado "
                    mvarSQL = mvarSQL & " FROM RelLRFRCLDeducao "

                    If parRel = 527 OrElse parRel = 540 Then
                        mvarSQL = mvarSQL & " WHERE ((dtAno = " & parAnoInicial & " AND dtMes >= 1)"
                    Else
                        mvarSQL = mvarSQL & " WHERE ((dtAno = " & parAnoInicial & " AND dtMes >= " & parMesInicial & ")"
                    End If

                    mvarSQL = mvarSQL & " OR (dtAno = " & anoMovimentacao & " AND dtMes <= " & parMes & "))"

                    ' Same account-5, category-0 and nonzero-month restriction as the current-year
                    ' direct read.
                    mvarSQL = mvarSQL & " AND cdConta = 5 AND dtMes <> 0 AND cdCategoriaEconomica = 0"
                    mvarSQL = mvarSQL & " GROUP BY cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.cdCategoriaEconomica"
                Else
                    ' With no comparison-year deduction rows, account 5 is derived instead from
                    ' the balance data of entities below 100.
                    mvarSQL = mvarSQL & " UNION SELECT cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.cdCategoriaEconomica, "
                    mvarSQL = mvarSQL & " SUM(RelLRFBalancoOrcamentario.vlAtualizado) AS vlPrevista, "
                    mvarSQL = mvarSQL & " SUM(RelLRFBalancoOrcamentario.vlRealizado - RelLRFBalancoOrcamentario.vlReducao) AS vlArrecadada, "
                    mvarSQL = mvarSQL & " RelLRFRCLDeducao.vlRealizado AS vlInformado" 'parametros do Estado de SC
                    mvarSQL = mvarSQL & " FROM RelLRFBalancoOrcamentario, RelLRFRCLDeducao "
                    mvarSQL = mvarSQL & " WHERE RelLRFRCLDeducao.dtMes = RelLRFBalancoOrcamentario.dtMes "
                    mvarSQL = mvarSQL & " AND RelLRFRCLDeducao.dtAno = RelLRFBalancoOrcamentario.dtAno "

                    mvarSQL = mvarSQL & " AND ((RelLRFBalancoOrcamentario.dtAno = " & parAnoInicial

                    If parRel = 527 OrElse parRel = 540 Then
                        mvarSQL = mvarSQL & " AND RelLRFBalancoOrcamentario.dtMes >= 1)"
                    Else
                        mvarSQL = mvarSQL & " AND RelLRFBalancoOrcamentario.dtMes >= " & parMesInicial & ")"
                    End If

                    mvarSQL = mvarSQL & " OR (RelLRFBalancoOrcamentario.dtAno = " & anoMovimentacao
                    mvarSQL = mvarSQL & " AND RelLRFBalancoOrcamentario.dtMes <= " & parMes & "))"

                    'PC-530 2013 03 19
                    mvarSQL = mvarSQL & " AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0 AND RelLRFBalancoOrcamentario.dtMes > 0"
                    mvarSQL = mvarSQL & " AND RelLRFRCLDeducao.cdCategoriaEconomica > 0 "
                    mvarSQL = mvarSQL & " AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 1, 1))"
                    mvarSQL = mvarSQL & " AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 2, 1))"
                    ' In this branch every level from 3 onward is optional. A deduction code with
                    ' zero at positions 3 and 4 accepts any third and fourth digit of the balance
                    ' code.
                    mvarSQL = mvarSQL & " AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 3, 1)) > 0, "
                    mvarSQL = mvarSQL & " IIF(Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 3, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 3, 1)), 1, 2), 1) "
                    mvarSQL = mvarSQL & " AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 4, 1)) > 0, "
                    mvarSQL = mvarSQL & " IIF(Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 4, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 4, 1)), 1, 2), 1) "
                    mvarSQL = mvarSQL & " AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)) > 0, "
                    mvarSQL = mvarSQL & " IIF(Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 5, 2)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)), 1, 2), 1) "
                    mvarSQL = mvarSQL & " AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 7, 2)) > 0, "
                    mvarSQL = mvarSQL & " IIF(Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 7, 2)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 7, 2)), 1, 2), 1) "
                    mvarSQL = mvarSQL & " AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 9, 2)) > 0, "
                    mvarSQL = mvarSQL & " IIF(Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 9, 2)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 9, 2)), 1, 2), 1) "

                    ' Only account 5 rows of the deduction table pair with balance rows here.
                    mvarSQL = mvarSQL & " AND cdConta = 5 "

                    mvarSQL = mvarSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100 "

                    mvarSQL = mvarSQL & " GROUP BY cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.cdCategoriaEconomica, RelLRFRCLDeducao.vlRealizado"
                End If

                ' Both flags default to True, so the two blocks below are included unless the
                ' caller clears both.
                If parGeraRelatorio OrElse parContainerRF Then
                    'parametros do Estado de SC

                    'Receita

                    mvarSQL = mvarSQL & " UNION SELECT cdConta, dtMesMovimento AS dtMes, "
                    ' Receita/SaldoReceita side for accounts above 10, with a literal year as in
                    ' the other SaldoReceita blocks.
                    mvarSQL = mvarSQL & anoMovimentacao
                    mvarSQL = mvarSQL & " AS dtAno, cdCategoriaEconomica, "
                    mvarSQL = mvarSQL & " SUM(vlReceitaPrevista) AS vlPrevista, "
                    mvarSQL = mvarSQL & " SUM(vlReceitaArrecadada) AS vlArrecadada, "
                    ' vlRealizado is not aggregated here, so it is added to the GROUP BY below.
                    mvarSQL = mvarSQL & " vlRealizado AS vlInformado"
                    mvarSQL = mvarSQL & " FROM Receita, SaldoReceita, RelLRFRCLDeducao "
                    mvarSQL = mvarSQL & " WHERE Receita.cdReceita = SaldoReceita.cdReceita "
                    mvarSQL = mvarSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                    mvarSQL = mvarSQL & " AND dtMesMovimento <= " & parMes

                    mvarSQL = mvarSQL & " AND RelLRFRCLDeducao.dtMes = SaldoReceita.dtMesMovimento"
                    mvarSQL = mvarSQL & " AND RelLRFRCLDeducao.dtAno = " & anoMovimentacao
                    mvarSQL = mvarSQL & " AND cdCategoriaEconomica > 0 "
                    mvarSQL = mvarSQL & " AND cdCategoriaNivel1 = Val(Mid(cdCategoriaEconomica, 1, 1))"
                    mvarSQL = mvarSQL & " AND cdCategoriaNivel2 = Val(Mid(cdCategoriaEconomica, 2, 1))"
                    mvarSQL = mvarSQL & " AND cdCategoriaNivel3 = Val(Mid(cdCategoriaEconomica, 3, 1))"
                    mvarSQL = mvarSQL & " AND cdCategoriaNivel4 = Val(Mid(cdCategoriaEconomica, 4, 1))"

                    'Nivel 5, 6 e 7
                    mvarSQL = mvarSQL & " AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)) > 0, "
                    mvarSQL = mvarSQL & "IIF(cdCategoriaNivel5 = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)), 1, 2), 1) "
                    mvarSQL = mvarSQL & " AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 7, 2)) > 0, "
                    mvarSQL = mvarSQL & "IIF(cdCategoriaNivel6 = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 7, 2)), 1, 2), 1) "
                    mvarSQL = mvarSQL & " AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 9, 2)) > 0, "
                    mvarSQL = mvarSQL & "IIF(cdCategoriaNivel7 = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 9, 2)), 1, 2), 1) "


                    ' Only accounts numbered above 10 pass.
                    mvarSQL = mvarSQL & " AND cdConta > 10"

                    'PC-10822 2014 09 19
                    If parCdUG <> 9999 Then
                        mvarSQL = mvarSQL & " AND Receita.cdUnidadeGestora = " & parCdUG
                    Else
                        If parUGCamara <> -1 Then
                            mvarSQL = mvarSQL & " AND Receita.cdUnidadeGestora <> " & parUGCamara
                        End If
                    End If

                    mvarSQL = mvarSQL & " GROUP BY cdConta, dtMesMovimento, cdCategoriaEconomica, vlRealizado"

                    mvarSQL = mvarSQL & " UNION SELECT cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.cdCategoriaEconomica, "
                    mvarSQL = mvarSQL & " SUM(RelLRFBalancoOrcamentario.vlAtualizado) AS vlPrevista, "
                    ' Per row, a nonzero vlReducao replaces vlRealizado. Reduction 30 with
                    ' realized 100 contributes 30, while reduction 0 with realized 100 contributes
                    ' 100.
                    mvarSQL = mvarSQL & " SUM(IIF(RelLRFBalancoOrcamentario.vlReducao <> 0, RelLRFBalancoOrcamentario.vlReducao, RelLRFBalancoOrcamentario.vlRealizado)) AS vlArrecadada, "
                    mvarSQL = mvarSQL & " RelLRFRCLDeducao.vlRealizado AS vlInformado" 'parametros do Estado de SC
                    mvarSQL = mvarSQL & " FROM RelLRFBalancoOrcamentario, RelLRFRCLDeducao "
                    mvarSQL = mvarSQL & " WHERE RelLRFRCLDeducao.dtMes = RelLRFBalancoOrcamentario.dtMes "
                    mvarSQL = mvarSQL & " AND RelLRFRCLDeducao.dtAno = RelLRFBalancoOrcamentario.dtAno "

                    ' The window follows the same rule as the other balance blocks, including the
                    ' month-1 start for reports 527 and 540.
                    mvarSQL = mvarSQL & " AND ((RelLRFBalancoOrcamentario.dtAno = " & parAnoInicial

                    If parRel = 527 OrElse parRel = 540 Then
                        mvarSQL = mvarSQL & " AND RelLRFBalancoOrcamentario.dtMes >= 1)"
                    Else
                        mvarSQL = mvarSQL & " AND RelLRFBalancoOrcamentario.dtMes >= " & parMesInicial & ")"
                    End If

                    mvarSQL = mvarSQL & " OR (RelLRFBalancoOrcamentario.dtAno = " & anoMovimentacao
                    mvarSQL = mvarSQL & " AND RelLRFBalancoOrcamentario.dtMes <= " & parMes & "))"

                    'PC-530 2013 03 19
                    mvarSQL = mvarSQL & " AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0 AND RelLRFBalancoOrcamentario.dtMes > 0"
                    mvarSQL = mvarSQL & " AND RelLRFRCLDeducao.cdCategoriaEconomica > 0 "
                    mvarSQL = mvarSQL & " AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 1, 1))"
                    mvarSQL = mvarSQL & " AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 2, 1))"
                    mvarSQL = mvarSQL & " AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 3, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 3, 1))"
                    mvarSQL = mvarSQL & " AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 4, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 4, 1))"
                    'Nivel 5, 6 e 7
                    mvarSQL = mvarSQL & " AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)) > 0, "
                    mvarSQL = mvarSQL & " IIF(Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 5, 2)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)), 1, 2), 1) "
                    mvarSQL = mvarSQL & " AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 7, 2)) > 0, "
                    mvarSQL = mvarSQL & " IIF(Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 7, 2)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 7, 2)), 1, 2), 1) "
                    mvarSQL = mvarSQL & " AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 9, 2)) > 0, "
                    mvarSQL = mvarSQL & " IIF(Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 9, 2)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 9, 2)), 1, 2), 1) "

                    ' Balance side of the accounts above 10, restricted to entities below 100.
                    mvarSQL = mvarSQL & " AND cdConta > 10 "

                    mvarSQL = mvarSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100 "

                    mvarSQL = mvarSQL & " GROUP BY cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.cdCategoriaEconomica, RelLRFRCLDeducao.vlRealizado"
                End If

                'Dedução - Informado Atualziado
                'parametros do Estado de SC
                mvarSQL = mvarSQL & " UNION SELECT cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.cdCategoriaEconomica, "
                ' Category-0 deduction rows over the window; vlRealizado is summed both as
                ' vlArrecadada and as vlInformado.
                mvarSQL = mvarSQL & " SUM(vlMeta) AS vlPrevista, "
                mvarSQL = mvarSQL & " SUM(vlRealizado) AS vlArrecadada, "
                mvarSQL = mvarSQL & " SUM(RelLRFRCLDeducao.vlRealizado) AS vlInformado"
                mvarSQL = mvarSQL & " FROM RelLRFRCLDeducao "
                mvarSQL = mvarSQL & " WHERE ((RelLRFRCLDeducao.dtAno = " & parAnoInicial
                If parRel = 527 OrElse parRel = 540 Then
                    mvarSQL = mvarSQL & " AND RelLRFRCLDeducao.dtMes >= 1)"
                Else
                    mvarSQL = mvarSQL & " AND RelLRFRCLDeducao.dtMes >= " & parMesInicial & ")"
                End If
                mvarSQL = mvarSQL & " OR (RelLRFRCLDeducao.dtAno = " & anoMovimentacao
                mvarSQL = mvarSQL & " AND RelLRFRCLDeducao.dtMes <= " & parMes & "))"
                ' Only category-0 rows here, the counterpart of the category-coded rows matched
                ' above.
                mvarSQL = mvarSQL & " AND RelLRFRCLDeducao.cdCategoriaEconomica = 0 "

                'parametros do Estado de SC
                If parGeraRelatorio OrElse parContainerRF Then
                    ' With the extra blocks on, every account except 3 and 5 is kept; account-5
                    ' rows come from the earlier account-5 blocks.
                    mvarSQL = mvarSQL & " AND cdConta NOT IN (3,5)" 'parametro do Estado de SC
                Else
                    ' Without them, only accounts 2 and 4 are kept.
                    mvarSQL = mvarSQL & " AND cdConta IN (2,4) "
                End If

                ' Grouped by account, month, year and category, matching the key columns of the
                ' other blocks.
                mvarSQL = mvarSQL & " GROUP BY cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.cdCategoriaEconomica"

                ' The sort keys are column names shared by every block, so this ORDER BY is valid
                ' for the whole union.
                mvarSQL = mvarSQL & " ORDER BY cdConta, dtAno, dtMes, cdCategoriaEconomica"

        End Select

        ' Assigning to the function name sets the result. For an unmatched parTipo the result is
        ' the empty string.
        FunMontaSQLAnexo3RREO = mvarSQL

    End Function

End Module
