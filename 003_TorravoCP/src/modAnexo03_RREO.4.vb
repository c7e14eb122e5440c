' Builds and returns one SQL Server query string for revenue and deduction figures by
' nature-of-revenue code and month, used by the modAnexo03_RREO reports. parTipo selects the
' query: 1 joins current-year movement from Receita and SaldoReceita with stored monthly history
' from the PPA balance source. 2 stitches many UNION sections over RelLRFRCLDeducao, and first
' runs existence probes through supExisteSQL to choose between stored and recomputed rows. Any
' other parTipo returns an empty string. Both queries read shared globals: glbDtMovimento,
' glbExercicio, glbPrefixoPPA, glbTipoInstituicao and glbidDeducaoReceita.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Module modAnexo03_RREO

    ''' <summary>
    ''' parCdUG 9999 means no single unit; in that case a parUGCamara other than -1 is excluded
    ''' instead. parRel 527 or 540 starts the history window at month 1 of parAnoInicial rather than
    ''' parMesInicial. parGeraRelatorio adds the cdConta &gt; 10 sections to type 2.
    ''' parIsMetasFiscais moves the current year to parAnoInicial.
    ''' </summary>
    Public Function FunMontaSQLAnexo3RREO_2018(parTipo As Short, parCdUG As Integer, parUGRPPS As String, parMes As Short, parMesInicial As Short, parAnoInicial As Short, Optional parRel As Short = 0, Optional parUGCamara As Short = -1, Optional parGeraRelatorio As Boolean = True, Optional parIsMetasFiscais As Boolean = False) As String
        Dim strSQL As String = ""
        Dim R_Recalcula_RCL As Boolean
        Dim R_Adiciona_Anterior As Boolean

        ' Taken from the movement date, not glbExercicio, so the literal year stamped into
        ' movement rows follows glbDtMovimento.
        Dim intAnoAtual As Short = CShort(Year(VariaveisGlobais.glbDtMovimento))

        ' Used only to ask whether the previous exercise's database exists before a cross-database
        ' subquery is written.
        Dim clsBanco As New ConexaoBancoDadosSrv

        ' With equal years, the window (parAnoInicial from parMesInicial) OR (intAnoAtual up to
        ' parMes) collapses onto one year. For example, 2023 with start 7 and end 6 keeps months
        ' >= 7 or <= 6, which is all twelve.
        If parIsMetasFiscais Then
            intAnoAtual = parAnoInicial
        End If

        strSQL = ""
        Select Case parTipo
            Case 1

                ' First section: current-year movement per month and per unit for codes whose
                ' level 1 is 1. dtAno is a literal because SaldoReceita rows carry only a month.
                strSQL = "SELECT Natureza.cdNaturezaReceita as cdCategoriaEconomica, "
                strSQL += " SaldoReceita.cdUnidadeGestora, "
                strSQL += " CAST(0 AS SMALLINT) as CdConta, "
                strSQL += " " & intAnoAtual & " as dtAno, dtMesMovimento AS dtMes, "
                strSQL += " SUM(vlReceitaArrecadada + vlDedFUNDEB) AS vlArrecadada, "
                strSQL += " SUM(vlReceitaPrevista + vlPrevDedFUNDEB) AS vlPrevisto"
                strSQL += " FROM DATAVIEW_NATUREZA_RECEITA Natureza LEFT JOIN (Receita LEFT JOIN SaldoReceita "
                strSQL += " ON Receita.cdReceita = SaldoReceita.cdReceita AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora) "
                strSQL += " ON Natureza.idNaturezaReceita = Receita.idNaturezaReceita "
                strSQL += " WHERE dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = 1 "
                ' A cumulative cutoff: every month up to parMes is returned as its own row because
                ' dtMesMovimento is grouped.
                strSQL += "   AND dtMesMovimento <= " & parMes
                ' Only when the global deduction setting equals unConsidera is the movement
                ' restricted to idContaRedutora = 1. The same switch is repeated in the later
                ' movement blocks.
                If glbidDeducaoReceita = enuidDeducaoReceita.unConsidera Then
                    strSQL += " AND idContaRedutora = 1 "
                End If
                ' This unit filter is repeated in every Receita-based block. Either one unit is
                ' kept, or, for the consolidated 9999 case, the parUGCamara unit is dropped.
                If parCdUG <> 9999 Then
                    strSQL += " AND Receita.cdUnidadeGestora = " & parCdUG
                ElseIf parUGCamara <> -1 Then
                    strSQL += " AND Receita.cdUnidadeGestora <> " & parUGCamara
                End If
                strSQL += " GROUP BY Natureza.cdNaturezaReceita, dtMesMovimento, SaldoReceita.cdUnidadeGestora "
                ' SQL Server LIKE pattern: a literal leading 2, dot-separated single-character
                ' wildcards, a two-character segment, and then one character from the bracket set.
                ' It is shared by the 2019 movement block and the CASE and WHERE of the history
                ' block, so all three select the same codes.
                Dim strLikeDeducoes As String = "LIKE '2._._._.__._.[2|4|5|6|7|8|9]%'"

                ' From 2019 the matching deduction codes are also returned, relabelled by
                ' replacing their first three characters with '1.9'. For example, 2.1.1.2.50.0.2
                ' becomes 1.9.1.2.50.0.2, so the deductions land under the 1.9 branch of the
                ' report.
                If glbExercicio >= 2019 Then
                    strSQL += " UNION ALL " & Environment.NewLine
                    strSQL += " SELECT '1.9' + substring(Natureza.cdNaturezaReceita,4,30) AS cdCategoriaEconomica, "
                    strSQL += " SaldoReceita.cdUnidadeGestora, "
                    strSQL += " CAST(0 AS SMALLINT) as CdConta, "
                    strSQL += " " & intAnoAtual & " as dtAno, dtMesMovimento AS dtMes, "
                    strSQL += " SUM(vlReceitaArrecadada + vlDedFUNDEB) AS vlArrecadada, "
                    strSQL += " SUM(vlReceitaPrevista + vlPrevDedFUNDEB) AS vlPrevisto"
                    strSQL += " FROM DATAVIEW_NATUREZA_RECEITA Natureza LEFT JOIN (Receita LEFT JOIN SaldoReceita "
                    strSQL += " ON Receita.cdReceita = SaldoReceita.cdReceita AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora) "
                    strSQL += " ON Natureza.idNaturezaReceita = Receita.idNaturezaReceita "
                    strSQL += $" WHERE Natureza.cdNaturezaReceita {strLikeDeducoes} "
                    strSQL += "    AND dtMesMovimento <= " & parMes
                    If glbidDeducaoReceita = enuidDeducaoReceita.unConsidera Then
                        strSQL += " AND idContaRedutora = 1 "
                    End If
                    If parCdUG <> 9999 Then
                        strSQL += " AND Receita.cdUnidadeGestora = " & parCdUG
                    ElseIf parUGCamara <> -1 Then
                        strSQL += " AND Receita.cdUnidadeGestora <> " & parUGCamara
                    End If
                    strSQL += " GROUP BY Natureza.cdNaturezaReceita, "
                    strSQL += "          dtMesMovimento, "
                    strSQL += "          SaldoReceita.cdUnidadeGestora "
                End If

                ' Third section: stored history. cdUnidadeGestora is fixed to 0 here, so these
                ' rows stay distinguishable from the per-unit movement rows above.
                strSQL += " UNION ALL " & Environment.NewLine

                strSQL += " SELECT cdCategoriaEconomica,"
                strSQL += "        0 cdUnidadeGestora, "
                strSQL += "        cdConta, dtAno, dtMes,"
                strSQL += "        SUM(vlArrecadada) AS vlArrecadada,"
                strSQL += "        SUM(vlPrevisto) AS vlPrevisto"
                strSQL += " FROM ( "
                strSQL += "     SELECT "
                ' Applies the same '1.9' relabel as the movement block, so history and
                ' current-year rows of one deduction share a code.
                strSQL += $"        CASE 
		                                WHEN Natureza.cdNaturezaReceita {strLikeDeducoes} THEN '1.9' + SUBSTRING(Natureza.cdNaturezaReceita,4,30)
		                                ELSE Natureza.cdNaturezaReceita		   
		                            END AS cdCategoriaEconomica, "

                strSQL += "         CAST(0 AS SMALLINT) AS CdConta, "
                strSQL += "         dtAno, dtMes, "
                ' The trailing plus is completed by the text from funSQLRelLRFRCLDeducao, spliced
                ' just before vlPrevisto. No other piece defines vlArrecadada, so that text has to
                ' finish the expression and supply the alias the outer SUM reads.
                strSQL += "         (vlRealizado - vlReducao) + "
                strSQL += funSQLRelLRFRCLDeducao("Natureza")
                strSQL += "         (vlAtualizado) AS vlPrevisto"
                ' The PPA database name is glbPrefixoPPA followed by PPA.
                strSQL += $"    FROM {glbPrefixoPPA}PPA.dbo.PPANaturezaReceita Natureza"
                strSQL += "     LEFT JOIN "
                ' The returned source must expose the alias RelLRFBalancoOrcamentario, because the
                ' ON clause and the outer filters refer to it by that name.
                strSQL += funSQLRelLRFBalancoOrcamentario(100, False)
                strSQL += "            ON Natureza.idNaturezaReceita = RelLRFBalancoOrcamentario.idNaturezaReceita "
                ' The join to QueryEntidadeLRF and the unit filter further down use the same
                ' condition. Changing one without the other either filters on a table that was
                ' never joined or joins without filtering.
                If parCdUG <> 9999 And glbTipoInstituicao = 1 Then
                    strSQL += " LEFT JOIN QueryEntidadeLRF "
                    strSQL += "        ON RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
                End If
                strSQL += "     WHERE "
                strSQL += "       (  dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = 1"
                ' Deduction codes enter the history only for years from 2019, matching the
                ' movement branch above.
                strSQL += $"       OR  (dtAno >= 2019 AND Natureza.cdNaturezaReceita {strLikeDeducoes}) "
                strSQL += "       )"
                ' For example, parAnoInicial 2022, parMesInicial 8, current year 2023 and parMes 7
                ' give months 8–12 of 2022 plus 1–7 of 2023. With parRel 527 or 540, all of 2022
                ' plus 1–7 of 2023 is returned.
                If parRel = 527 Or parRel = 540 Then
                    strSQL += "   AND ((dtAno = " & parAnoInicial & " And dtMes >= 1)"
                Else
                    strSQL += "   AND ((dtAno = " & parAnoInicial & " And dtMes >= " & parMesInicial & ")"
                End If

                strSQL += "        OR (dtAno = " & intAnoAtual & " And dtMes <= " & parMes & "))"
                If parCdUG <> 9999 And glbTipoInstituicao = 1 Then
                    strSQL += "   AND QueryEntidadeLRF.cdUnidadeGestora = " & parCdUG
                End If

                ' Grouping without the unit merges every entity into one row per code, account and
                ' month.
                strSQL += " ) NivelInterno "
                strSQL += " GROUP BY cdConta,cdCategoriaEconomica, "
                strSQL += "          dtAno, dtMes "

            Case 2
                ' Both flags start true, and the probes below can turn them off. strSQL is
                ' borrowed for the probe text and fully overwritten before the real query is
                ' built.
                R_Recalcula_RCL = True
                R_Adiciona_Anterior = True

                'Recalcula_RCL
                strSQL = " SELECT TOP 1 dtAno"
                strSQL += "  FROM RelLRFRCLDeducao"
                ' Outside metas fiscais, this probe asks for the previous year's cdConta 5,
                ' category 0 row; in metas fiscais, it asks for the current row. If such a row
                ' exists, the history need not be recomputed. In metas fiscais the current section
                ' is then also taken from storage.
                strSQL += " WHERE dtAno = " & If(parIsMetasFiscais, intAnoAtual, Year(VariaveisGlobais.glbDtMovimento) - 1)
                strSQL += "   AND cdConta = 5 AND cdCategoriaEconomica = 0"
                ' supExisteSQL is taken as reporting whether the probe returned a row, which is
                ' how the branches read it.
                If supExisteSQL(strSQL, 512, glbDatabaseMvtoODBC) Then
                    R_Recalcula_RCL = False
                    If parIsMetasFiscais Then
                        R_Adiciona_Anterior = False
                    End If
                End If
                ' A stored current-year cdConta 5 row means the current-year section is read from
                ' RelLRFRCLDeducao rather than derived from movement.
                If Not parIsMetasFiscais Then
                    strSQL = " SELECT TOP 1 dtAno"
                    strSQL += "  FROM RelLRFRCLDeducao"
                    strSQL += " WHERE dtAno = " & intAnoAtual
                    strSQL += "   AND cdConta = 5 AND cdCategoriaEconomica = 0"
                    If supExisteSQL(strSQL, 512, glbDatabaseMvtoODBC) Then
                        R_Adiciona_Anterior = False
                    End If
                End If

                Dim strUGsRPSS As String

                strUGsRPSS = funRetornaUGsRPPS()
                VB6Methods.Len6(strUGsRPSS)

                ' First section: cdConta 5 for the current year. It comes either from the stored
                ' rows or, when none exist, from the sum of vlDedFUNDEB and vlPrevDedFUNDEB over
                ' current movement, labelled cdConta 5 and category '0'.
                strSQL = " SELECT "
                If Not R_Adiciona_Anterior Then
                    strSQL += "  '0' as cdCategoriaEconomica,"
                    strSQL += " cdConta, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.dtMes, "
                    strSQL += " SUM(vlRealizado) AS vlArrecadada, SUM(vlMeta) AS vlPrevisto, "
                    strSQL += "  0 AS vlInformado "
                    strSQL += " FROM RelLRFRCLDeducao "
                    strSQL += "  LEFT JOIN QueryEntidadeLRF "
                    strSQL += " ON RelLRFRCLDeducao.cdEntidade = QueryEntidadeLRF.cdEntidade "
                    strSQL += " WHERE (dtAno = " & intAnoAtual & " AND dtMes <= " & parMes & ")"
                    If parCdUG <> 9999 And glbTipoInstituicao = 1 Then
                        strSQL += " AND QueryEntidadeLRF.cdUnidadeGestora = " & parCdUG
                    End If
                    strSQL += " AND cdConta = 5 AND dtMes <> 0 AND cdCategoriaEconomica = 0"
                    ' Grouping by idNaturezaReceita without selecting it keeps one row per nature,
                    ' so the caller can receive several rows with identical visible columns.
                    strSQL += " GROUP BY cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.idNaturezaReceita"
                Else
                    strSQL += " '0' AS cdCategoriaEconomica, 5 AS cdConta, " & intAnoAtual & " AS dtAno, dtMesMovimento AS dtMes,  "
                    strSQL += " SUM(vlDedFUNDEB) AS vlArrecadada, "
                    strSQL += " SUM(vlPrevDedFUNDEB) AS vlPrevisto, "
                    strSQL += " 0 AS vlInformado"
                    strSQL += " FROM Receita, SaldoReceita "
                    strSQL += " WHERE Receita.cdReceita = SaldoReceita.cdReceita "
                    strSQL += " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                    strSQL += " AND dtMesMovimento <= " & parMes
                    If parCdUG <> 9999 Then
                        strSQL += " AND Receita.cdUnidadeGestora = " & parCdUG
                    ElseIf parUGCamara <> -1 Then
                        strSQL += " AND Receita.cdUnidadeGestora <> " & parUGCamara
                    End If
                    strSQL += " GROUP BY dtMesMovimento"
                End If

                ' Second section, over the whole window. When the prior-year total exists, stored
                ' cdConta 5 rows are read. Otherwise they are rebuilt from balance figures paired
                ' with category > 0 deduction rows.
                If Not R_Recalcula_RCL Then
                    strSQL += " UNION ALL "
                    strSQL += " SELECT "
                    ' The previous year's database name is glbPrefixoPPA without its last
                    ' character, the last two digits of the previous year, then _cpe and the year.
                    ' For example, a prefix ABC in 2024 gives AB23_cpe2023. The code is looked up
                    ' there, or '0' is used when that database is absent. The same expression
                    ' appears four times.
                    If clsBanco.ExisteBancoDadosOutroExercicio(glbExercicio - 1) Then
                        strSQL += $" (select cdNaturezaReceita from {Mid(glbPrefixoPPA, 1, VB6Methods.Len6(glbPrefixoPPA) - 1) & Mid(glbExercicio - 1, 3, 2)}_cpe{glbExercicio - 1}.dbo.dataview_natureza_receita dnr where dnr.idNaturezaReceita = RelLRFRCLDeducao.idNaturezaReceita) as cdCategoriaEconomica, "
                    Else
                        strSQL += "  '0' as cdCategoriaEconomica,"
                    End If
                    strSQL += "  cdConta, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.dtMes,   "
                    strSQL += " SUM(vlRealizado) AS vlArrecadada, SUM(vlMeta) AS vlPrevisto, "
                    strSQL += "  0 AS vlInformado "
                    strSQL += " FROM RelLRFRCLDeducao "
                    strSQL += "  LEFT JOIN QueryEntidadeLRF "
                    strSQL += " ON RelLRFRCLDeducao.cdEntidade = QueryEntidadeLRF.cdEntidade "
                    If parRel = 527 Or parRel = 540 Then
                        strSQL += " WHERE ((dtAno = " & parAnoInicial & " AND dtMes >= 1)"
                    Else
                        strSQL += " WHERE ((dtAno = " & parAnoInicial & " AND dtMes >= " & parMesInicial & ")"
                    End If
                    strSQL += " OR (dtAno = " & intAnoAtual & " AND dtMes <= " & parMes & "))"
                    strSQL += " AND cdConta = 5 AND dtMes <> 0 AND cdCategoriaEconomica = 0"
                    If parCdUG <> 9999 And glbTipoInstituicao = 1 Then
                        strSQL += " AND QueryEntidadeLRF.cdUnidadeGestora = " & parCdUG
                    End If
                    strSQL += " GROUP BY cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.idNaturezaReceita"
                Else
                    strSQL += " UNION ALL "
                    ' vlInformado is in the GROUP BY, so rows sharing code and month but with
                    ' different informed values are not summed together.
                    strSQL += " SELECT cdCategoriaEconomica, cdConta,  dtAno,dtMes, sum(vlArrecadada) as vlArrecadada, sum(vlPrevisto)as vlPrevisto, vlInformado "
                    strSQL += " FROM("
                    strSQL += " SELECT cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, "
                    If clsBanco.ExisteBancoDadosOutroExercicio(glbExercicio - 1) Then
                        strSQL += $" (select cdNaturezaReceita from {Mid(glbPrefixoPPA, 1, VB6Methods.Len6(glbPrefixoPPA) - 1) & Mid(glbExercicio - 1, 3, 2)}_cpe{glbExercicio - 1}.dbo.dataview_natureza_receita dnr where dnr.idNaturezaReceita = RelLRFRCLDeducao.idNaturezaReceita) as cdCategoriaEconomica, "
                    Else
                        strSQL += "  '0' as cdCategoriaEconomica,"
                    End If
                    strSQL += " (RelLRFBalancoOrcamentario.vlAtualizado) AS vlPrevisto, "
                    strSQL += " (RelLRFBalancoOrcamentario.vlRealizado - RelLRFBalancoOrcamentario.vlReducao) + "
                    strSQL += funSQLRelLRFRCLDeducao("RelLRFBalancoOrcamentario")
                    strSQL += " RelLRFRCLDeducao.vlRealizado AS vlInformado"
                    strSQL += " FROM "
                    strSQL += funSQLRelLRFBalancoOrcamentario(100, True)
                    strSQL += " , RelLRFRCLDeducao "
                    strSQL += "  LEFT JOIN QueryEntidadeLRF "
                    strSQL += " ON RelLRFRCLDeducao.cdEntidade = QueryEntidadeLRF.cdEntidade "
                    strSQL += " WHERE RelLRFRCLDeducao.dtMes = RelLRFBalancoOrcamentario.dtMes "
                    strSQL += " AND RelLRFRCLDeducao.dtAno = RelLRFBalancoOrcamentario.dtAno "
                    strSQL += " AND ((RelLRFBalancoOrcamentario.dtAno = " & parAnoInicial
                    If parRel = 527 Or parRel = 540 Then
                        strSQL += " AND RelLRFBalancoOrcamentario.dtMes >= 1)"
                    Else
                        strSQL += " AND RelLRFBalancoOrcamentario.dtMes >= " & parMesInicial & ")"
                    End If
                    strSQL += " OR (RelLRFBalancoOrcamentario.dtAno = " & intAnoAtual
                    strSQL += " AND RelLRFBalancoOrcamentario.dtMes <= " & parMes & "))"
                    ' Only detailed deductions are used here. The IN subquery pairs each deduction
                    ' row with balance rows for its own nature or for natures listed in the
                    ' hierarchy with it as parent.
                    strSQL += " AND RelLRFRCLDeducao.cdCategoriaEconomica > 0 "
                    strSQL += " AND RelLRFBalancoOrcamentario.idNaturezaReceita IN "
                    strSQL += "             (SELECT HIE.idNaturezareceita "
                    strSQL += $"                FROM {glbPrefixoPPA}PPA.dbo.PPAHierarquiaNaturezaReceita HIE "
                    strSQL += "               WHERE HIE.idNaturezaReceitaPai = RelLRFRCLDeducao.idNaturezaReceita"
                    strSQL += "                  OR HIE.idNaturezaReceita = RelLRFRCLDeducao.idNaturezaReceita) "

                    strSQL += " AND cdConta = 5 "
                    If parCdUG <> 9999 And glbTipoInstituicao = 1 Then
                        strSQL += " AND QueryEntidadeLRF.cdUnidadeGestora = " & parCdUG
                    End If
                    strSQL += " ) NivelInterno "
                    strSQL += " GROUP BY cdConta, dtMes, dtAno, cdCategoriaEconomica, vlInformado"
                End If

                ' Report-only sections for accounts above 10: current movement matched by month
                ' and nature, hierarchy-based balance history, and stored category 0 rows.
                If parGeraRelatorio Then
                    strSQL += " UNION ALL "
                    strSQL += " SELECT "
                    strSQL += " '0' as cdCategoriaEconomica,"
                    strSQL += " cdConta, " & intAnoAtual & " AS dtAno, dtMesMovimento AS dtMes,   "
                    strSQL += " SUM(vlReceitaArrecadada) AS vlArrecadada, "
                    strSQL += " SUM(vlReceitaPrevista) AS vlPrevisto, "
                    strSQL += " vlRealizado AS vlInformado"
                    strSQL += " FROM Receita, SaldoReceita, RelLRFRCLDeducao "
                    strSQL += " WHERE Receita.cdReceita = SaldoReceita.cdReceita "
                    strSQL += "   AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                    strSQL += "   AND dtMesMovimento <= " & parMes
                    strSQL += "   AND RelLRFRCLDeducao.dtMes = SaldoReceita.dtMesMovimento"
                    strSQL += "   AND RelLRFRCLDeducao.dtAno = " & intAnoAtual
                    ' Category > 0 rows are matched one-to-one with Receita through
                    ' idNaturezaReceita, and dtAno is pinned to the current year.
                    strSQL += "   AND cdCategoriaEconomica > 0 "
                    strSQL += "   AND RelLRFRCLDeducao.idNaturezaReceita = Receita.idNaturezaReceita"
                    strSQL += "   AND cdConta > 10"
                    If parCdUG <> 9999 Then
                        strSQL += " AND Receita.cdUnidadeGestora = " & parCdUG
                    ElseIf parUGCamara <> -1 Then
                        strSQL += " AND Receita.cdUnidadeGestora <> " & parUGCamara
                    End If
                    strSQL += " GROUP BY cdConta, dtMesMovimento, RelLRFRCLDeducao.idNaturezaReceita, vlRealizado "
                    strSQL += " UNION ALL "
                    strSQL += " SELECT "
                    If clsBanco.ExisteBancoDadosOutroExercicio(glbExercicio - 1) Then
                        strSQL += $" (SELECT CDNATUREZARECEITA FROM {Mid(glbPrefixoPPA, 1, VB6Methods.Len6(glbPrefixoPPA) - 1) & Mid(glbExercicio - 1, 3, 2)}_cpe{glbExercicio - 1}.dbo.dataview_natureza_receita dnr where dnr.idNaturezaReceita = RelLRFRCLDeducao.idNaturezaReceita) as cdCategoriaEconomica, "
                    Else
                        strSQL += " '0' as cdCategoriaEconomica,"
                    End If
                    strSQL += " cdConta, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.dtMes,  "
                    ' COALESCE counts a missing realized or reduction value as zero, instead of
                    ' letting a single NULL void the row's difference.
                    strSQL += " SUM(COALESCE(RelLRFBalancoOrcamentario.vlRealizado,0) - COALESCE(RelLRFBalancoOrcamentario.vlReducao,0)) AS vlArrecadada, "
                    strSQL += " SUM(RelLRFBalancoOrcamentario.vlAtualizado) AS vlPrevisto, "
                    strSQL += " RelLRFRCLDeducao.vlRealizado AS vlInformado"
                    strSQL += " FROM "
                    strSQL += funSQLRelLRFBalancoOrcamentario(100, True)
                    strSQL += " , RelLRFRCLDeducao "
                    strSQL += " LEFT JOIN QueryEntidadeLRF "
                    strSQL += "        ON RelLRFRCLDeducao.cdEntidade = QueryEntidadeLRF.cdEntidade "
                    strSQL += " WHERE RelLRFRCLDeducao.dtMes = RelLRFBalancoOrcamentario.dtMes "
                    strSQL += " AND RelLRFRCLDeducao.dtAno = RelLRFBalancoOrcamentario.dtAno "
                    If parCdUG <> 9999 And glbTipoInstituicao = 1 Then
                        strSQL += " AND QueryEntidadeLRF.cdUnidadeGestora = " & parCdUG
                    End If
                    strSQL += " AND ((RelLRFBalancoOrcamentario.dtAno = " & parAnoInicial
                    If parRel = 527 Or parRel = 540 Then
                        strSQL += " AND RelLRFBalancoOrcamentario.dtMes >= 1)"
                    Else
                        strSQL += " AND RelLRFBalancoOrcamentario.dtMes >= " & parMesInicial & ")"
                    End If
                    strSQL += "  OR (RelLRFBalancoOrcamentario.dtAno = " & intAnoAtual
                    strSQL += " AND RelLRFBalancoOrcamentario.dtMes <= " & parMes & "))"
                    strSQL += " AND RelLRFRCLDeducao.cdCategoriaEconomica > 0 "
                    strSQL += " AND cdConta > 10 "
                    strSQL += " AND RelLRFBalancoOrcamentario.idNaturezaReceita IN "
                    strSQL += "     (SELECT HIE.idNaturezareceita "
                    strSQL += $"      FROM {glbPrefixoPPA}PPA.dbo.PPAHierarquiaNaturezaReceita HIE "
                    strSQL += "      WHERE (HIE.idNaturezaReceitaPai = RelLRFRCLDeducao.idNaturezaReceita) "
                    strSQL += "         OR  HIE.idNaturezaReceita = RelLRFRCLDeducao.idNaturezaReceita) "
                    strSQL += " GROUP BY cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.idNaturezaReceita, RelLRFRCLDeducao.vlRealizado "
                    strSQL += "UNION ALL "
                    strSQL += "SELECT "
                    strSQL += " '0' AS cdCategoriaEconomica,"
                    strSQL += " cdConta, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.dtMes, "
                    strSQL += " SUM(vlRealizado) AS vlArrecadada, "
                    strSQL += " SUM(vlMeta) AS vlPrevisto, "
                    strSQL += " SUM(RelLRFRCLDeducao.vlRealizado) AS vlInformado"
                    strSQL += " FROM RelLRFRCLDeducao "
                    strSQL += " LEFT JOIN QueryEntidadeLRF "
                    strSQL += "        ON RelLRFRCLDeducao.cdEntidade = QueryEntidadeLRF.cdEntidade "
                    strSQL += " WHERE ((RelLRFRCLDeducao.dtAno = " & parAnoInicial
                    If parRel = 527 Or parRel = 540 Then
                        strSQL += " AND RelLRFRCLDeducao.dtMes >= 1)"
                    Else
                        strSQL += " AND RelLRFRCLDeducao.dtMes >= " & parMesInicial & ")"
                    End If
                    strSQL += " OR (RelLRFRCLDeducao.dtAno = " & intAnoAtual
                    strSQL += " AND RelLRFRCLDeducao.dtMes <= " & parMes & "))"
                    strSQL += " AND RelLRFRCLDeducao.cdCategoriaEconomica = 0 "
                    strSQL += " AND cdConta > 10 "
                    If parCdUG <> 9999 And glbTipoInstituicao = 1 Then
                        strSQL += " AND QueryEntidadeLRF.cdUnidadeGestora = " & parCdUG
                    End If
                    strSQL += " GROUP BY cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.idNaturezaReceita"
                End If

                ' Always-present section of stored category 0 rows. With parGeraRelatorio,
                ' accounts up to 10 except 3 and 5 are kept, since cdConta 5 already comes from
                ' the first two sections. Without it, only accounts 2 and 4 are kept.
                strSQL += " UNION ALL "
                strSQL += " SELECT '0' AS cdCategoriaEconomica,"
                strSQL += " cdConta, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.dtMes,"
                strSQL += " SUM(vlRealizado) AS vlArrecadada, "
                strSQL += " SUM(vlMeta) AS vlPrevisto, "
                strSQL += " SUM(RelLRFRCLDeducao.vlRealizado) AS vlInformado"
                strSQL += " FROM RelLRFRCLDeducao "
                strSQL += " LEFT JOIN QueryEntidadeLRF "
                strSQL += "        ON RelLRFRCLDeducao.cdEntidade = QueryEntidadeLRF.cdEntidade "
                strSQL += " WHERE ((RelLRFRCLDeducao.dtAno = " & parAnoInicial
                If parRel = 527 Or parRel = 540 Then
                    strSQL += " AND RelLRFRCLDeducao.dtMes >= 1)"
                Else
                    strSQL += " AND RelLRFRCLDeducao.dtMes >= " & parMesInicial & ")"
                End If
                strSQL += " OR (RelLRFRCLDeducao.dtAno = " & intAnoAtual
                strSQL += " AND RelLRFRCLDeducao.dtMes <= " & parMes & "))"
                strSQL += " AND RelLRFRCLDeducao.cdCategoriaEconomica = 0 "
                If parGeraRelatorio Then
                    strSQL += " AND cdConta NOT IN (3,5) AND cdConta <= 10 "
                Else
                    strSQL += " AND cdConta IN (2,4)  "
                End If

                If parCdUG <> 9999 And glbTipoInstituicao = 1 Then
                    strSQL += " AND QueryEntidadeLRF.cdUnidadeGestora = " & parCdUG
                End If
                strSQL += " GROUP BY cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.idNaturezaReceita"

                ' Detailed rows for accounts 2 and 4, built from the balance source requested with
                ' 300 instead of 100. This section has no QueryEntidadeLRF join, so parCdUG does
                ' not narrow it.
                strSQL += " UNION ALL "
                strSQL += " SELECT cdCategoriaEconomica, cdConta, dtAno, dtMes,  sum(vlArrecadada) as vlArrecadada, sum(vlPrevisto)as vlPrevisto, vlInformado "
                strSQL += " FROM("
                strSQL += " SELECT cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, "
                If clsBanco.ExisteBancoDadosOutroExercicio(glbExercicio - 1) Then
                    strSQL += $" (select cdNaturezaReceita from {Mid(glbPrefixoPPA, 1, VB6Methods.Len6(glbPrefixoPPA) - 1) & Mid(glbExercicio - 1, 3, 2)}_cpe{glbExercicio - 1}.dbo.dataview_natureza_receita dnr where dnr.idNaturezaReceita = RelLRFRCLDeducao.idNaturezaReceita) as cdCategoriaEconomica, "
                Else
                    strSQL += "  '0' as cdCategoriaEconomica,"
                End If
                strSQL += " (RelLRFBalancoOrcamentario.vlAtualizado) AS vlPrevisto, "
                strSQL += " (RelLRFBalancoOrcamentario.vlRealizado - RelLRFBalancoOrcamentario.vlReducao) + "
                strSQL += funSQLRelLRFRCLDeducao("RelLRFBalancoOrcamentario")
                strSQL += " RelLRFRCLDeducao.vlRealizado AS vlInformado"
                strSQL += " FROM "
                strSQL += funSQLRelLRFBalancoOrcamentario(300, True)
                strSQL += " , RelLRFRCLDeducao "
                strSQL += " WHERE RelLRFRCLDeducao.dtMes = RelLRFBalancoOrcamentario.dtMes "
                strSQL += " AND RelLRFRCLDeducao.dtAno = RelLRFBalancoOrcamentario.dtAno "
                strSQL += " AND ((RelLRFBalancoOrcamentario.dtAno = " & parAnoInicial
                If parRel = 527 Or parRel = 540 Then
                    strSQL += " AND RelLRFBalancoOrcamentario.dtMes >= 1)"
                Else
                    strSQL += " AND RelLRFBalancoOrcamentario.dtMes >= " & parMesInicial & ")"
                End If
                strSQL += " OR (RelLRFBalancoOrcamentario.dtAno = " & intAnoAtual
                strSQL += " AND RelLRFBalancoOrcamentario.dtMes <= " & parMes & "))"
                strSQL += " AND RelLRFRCLDeducao.cdCategoriaEconomica > 0"
                strSQL += "  AND RelLRFBalancoOrcamentario.idNaturezaReceita IN "
                strSQL += "             (SELECT HIE.idNaturezareceita"
                strSQL += $"                FROM {glbPrefixoPPA}PPA.dbo.PPAHierarquiaNaturezaReceita HIE "
                strSQL += "               WHERE HIE.idNaturezaReceitaPai = RelLRFRCLDeducao.idNaturezaReceita "
                strSQL += "                  OR HIE.idNaturezaReceita = RelLRFRCLDeducao.idNaturezaReceita) "
                strSQL += "  AND cdConta IN (2,4)"

                strSQL += " ) NivelInterno "
                strSQL += " GROUP BY cdConta, dtMes, dtAno, cdCategoriaEconomica, vlInformado"

                ' Skipped for parRel 524. Otherwise, rows for the deduction nature codes are
                ' added: up to 2018 by a fixed per-level code pattern, and from 2019 by the
                ' condition from funObterCondicaoDeducaoNaturezaReceita. strWhereSined starts with
                ' WHERE and is reused twice, so every condition appended after it must start with
                ' AND.
                If parRel <> 524 Then
                    Dim strWhereSined As String = String.Empty
                    If glbExercicio <= 2018 Then
                        strWhereSined += " WHERE ((dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = 1 "
                        strWhereSined += "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) = 2 "
                        strWhereSined += "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) = 1 "
                        strWhereSined += "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) = 0 "
                        strWhereSined += "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5) = 4 "
                        strWhereSined += "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,6) IN (1,2,3,4,5,6,7,8)) "
                        strWhereSined += " OR (dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = 1 "
                        strWhereSined += "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) = 9 "
                        strWhereSined += "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) = 9 "
                        strWhereSined += "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) = 0 "
                        strWhereSined += "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5) = 3 "
                        strWhereSined += "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,6) = 1)) "
                    Else
                        strWhereSined += " WHERE ( "
                        strWhereSined += funObterCondicaoDeducaoNaturezaReceita(DeducoesReceita_CondicaoSQL)
                        strWhereSined += " ) "
                    End If

                    ' Set operators run left to right, so this plain UNION removes duplicate rows
                    ' from everything assembled before it, not just from this block. Switching it
                    ' to UNION ALL changes row counts. Every section must keep the same
                    ' seven-column order, because a union matches columns by position.
                    strSQL += " UNION "
                    strSQL += "SELECT Natureza.cdNaturezaReceita AS cdCategoriaEconomica, CAST(0 AS SMALLINT) as CdConta, "
                    strSQL += intAnoAtual & " as dtAno, " & " dtMesMovimento AS dtMes, "
                    strSQL += " SUM(vlReceitaArrecadada + vlDedFUNDEB) AS vlArrecadada, "
                    strSQL += " SUM(vlReceitaPrevista + vlPrevDedFUNDEB) AS vlPrevisto,"
                    strSQL += " 0 As vlInformado "
                    strSQL += " FROM DATAVIEW_NATUREZA_RECEITA Natureza LEFT JOIN (Receita LEFT JOIN SaldoReceita "
                    strSQL += " ON Receita.cdReceita = SaldoReceita.cdReceita And Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora) "
                    strSQL += " ON Natureza.idNaturezaReceita = Receita.idNaturezaReceita "
                    strSQL += strWhereSined
                    strSQL += "   And dtMesMovimento <= " & parMes
                    If glbidDeducaoReceita = enuidDeducaoReceita.unConsidera Then
                        strSQL += " And idContaRedutora = 1 "
                    End If
                    If parCdUG <> 9999 Then
                        strSQL += " And Receita.cdUnidadeGestora = " & parCdUG
                    ElseIf parUGCamara <> -1 Then
                        strSQL += " And Receita.cdUnidadeGestora <> " & parUGCamara
                    End If
                    strSQL += " GROUP BY Natureza.cdNaturezaReceita, "
                    strSQL += "          dtMesMovimento "

                    strSQL += " UNION  "
                    strSQL += " SELECT cdCategoriaEconomica, cdConta, dtAno, dtMes, sum(vlArrecadada) as vlArrecadada, sum(vlPrevisto)as vlPrevisto, vlInformado  "
                    strSQL += " FROM ("
                    ' The inner column order differs, but the outer SELECT above restores the
                    ' order the union expects.
                    strSQL += " SELECT CAST(0 AS SMALLINT) as CdConta, "
                    strSQL += " dtMes,dtAno, "
                    strSQL += " '0' AS cdCategoriaEconomica, "
                    strSQL += " (vlAtualizado) AS vlPrevisto, "
                    strSQL += " (vlRealizado - vlReducao) + "
                    ' The same fragment contract as in the history block: it must close the
                    ' vlArrecadada expression before vlInformado.
                    strSQL += funSQLRelLRFRCLDeducao("Natureza")
                    strSQL += " 0 As vlInformado "
                    strSQL += " FROM "
                    strSQL += " (SELECT cdNaturezaReceita,"
                    strSQL += "         idNaturezaReceita"
                    strSQL += $"  FROM {glbPrefixoPPA}PPA.dbo.PPANaturezaReceita) Natureza "
                    ' For a single unit under glbTipoInstituicao 1, QueryEntidadeLRF is joined
                    ' inside the parenthesised source, so the cdUnidadeGestora filter below has a
                    ' column to test.
                    If parCdUG <> 9999 And glbTipoInstituicao = 1 Then
                        strSQL += $" LEFT JOIN ({funSQLRelLRFBalancoOrcamentario(100, True)}"
                        strSQL += "      LEFT JOIN QueryEntidadeLRF"
                        strSQL += " ON RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade)"
                    Else
                        strSQL += " LEFT JOIN "
                        strSQL += funSQLRelLRFBalancoOrcamentario(100, True)
                    End If
                    strSQL += " ON Natureza.idNaturezaReceita = RelLRFBalancoOrcamentario.idNaturezaReceita "
                    strSQL += strWhereSined
                    If parRel = 527 Or parRel = 540 Then
                        strSQL += " AND ((dtAno = " & parAnoInicial & " AND dtMes >= 1)"
                    Else
                        strSQL += " AND ((dtAno = " & parAnoInicial & " AND dtMes >= " & parMesInicial & ")"
                    End If

                    strSQL += " OR (dtAno = " & intAnoAtual & " AND dtMes <= " & parMes & "))"
                    If parCdUG <> 9999 And glbTipoInstituicao = 1 Then
                        strSQL += " AND QueryEntidadeLRF.cdUnidadeGestora = " & parCdUG
                    End If
                    strSQL += " ) NivelInterno "
                    strSQL += " GROUP BY cdConta, dtMes, dtAno,cdCategoriaEconomica,vlInformado "
                End If
                ' Sorts the whole combined type 2 result. The type 1 query has no ORDER BY.
                strSQL += " ORDER BY cdConta, dtAno, dtMes, cdCategoriaEconomica"
        End Select

        ' An empty string comes back for any parTipo other than 1 or 2.
        Return strSQL
    End Function

End Module
