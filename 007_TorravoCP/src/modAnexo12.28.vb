' Builds the SQL text behind one part of the annex 12 report: revenue forecast and collection
' totals for nature codes starting with 2.1.1, and correction totals for the same report lines.
' Both functions read the same module-level globals: the report period, model, level limit,
' unit-group filter, PPA database prefix and a description mode. Both return a query string
' without running it, and neither changes any shared state. Each query joins every nature row in
' NR to the balances of the natures the PPA hierarchy table lists under it, so amounts roll up to
' each listed parent. Each query then groups the rows by the eight funRetornaNivel columns and
' orders them by the first five.
Partial Public Module modAnexo12

#Region "SQL"

    ''' <summary>
    ''' Returns the query for the 2.1.1 forecast and collection columns. Four sums are taken per
    ''' child nature in a derived table, then added up again for each parent row.
    ''' </summary>
    Private Function funMontaSQLModelo2015_Receita211() As String

        Dim strSQL As String

        strSQL = ""
        strSQL = strSQL & " SELECT dbo.funRetornaNivel(NR.cdNaturezaReceita, 1) AS Nivel1, "
        strSQL = strSQL & "        dbo.funRetornaNivel(NR.cdNaturezaReceita, 2) AS Nivel2, "
        strSQL = strSQL & "        dbo.funRetornaNivel(NR.cdNaturezaReceita, 3) AS Nivel3, "
        strSQL = strSQL & "        dbo.funRetornaNivel(NR.cdNaturezaReceita, 4) AS Nivel4, "
        strSQL = strSQL & "        dbo.funRetornaNivel(NR.cdNaturezaReceita, 5) AS Nivel5, "
        strSQL = strSQL & "        dbo.funRetornaNivel(NR.cdNaturezaReceita, 6) AS Nivel6, "
        strSQL = strSQL & "        dbo.funRetornaNivel(NR.cdNaturezaReceita, 7) AS Nivel7, "
        strSQL = strSQL & "        dbo.funRetornaNivel(NR.cdNaturezaReceita, 8) AS Nivel8, "
        ' When glfRetornaNivelNoSQL is set, dsCatEconomica is not a description but a key made by
        ' joining the level 1 and level 2 values to nrNivel. The GROUP BY branch further down must
        ' build the same expression, or the query will not compile.
        If glfRetornaNivelNoSQL Then
            strSQL &= "    cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 1) as varchar) + cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 2) as varchar) + cast(nv.nrNivel as varchar) dsCatEconomica, "
        Else
            strSQL &= "     dsNaturezaReceita AS dsCatEconomica, "
        End If
        strSQL = strSQL & "     Sum (vlPrevisaoInicial) AS vlPrevisaoInicial, "
        strSQL = strSQL & "     Sum (vlPrevistaAno) AS vlPrevistaAno, "
        strSQL = strSQL & "     Sum (vlArrecadadoBim) AS vlArrecadadoBim, "
        strSQL = strSQL & "     Sum (vlArrecadadoAno) AS vlArrecadadoAno "
        strSQL = strSQL & " FROM   DATAVIEW_NATUREZA_RECEITA NR "
        ' H links each parent (idNaturezaReceitaPai) to a descendant (idNaturezaReceita). A child
        ' listed under several parents adds its amounts to each of them.
        strSQL = strSQL & "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita H ON H.idNaturezaReceitaPai = NR.idNaturezaReceita  "
        strSQL = strSQL & "     INNER JOIN (  "
        strSQL = strSQL & "        SELECT SaldoReceita.idNaturezaReceita, "
        ' All four sums read the same rows and differ only in the date window. For example, with
        ' glfDataInicial 01/03 and glfDataFinal 30/04, a 50 collected on 10/02 counts in
        ' vlArrecadadoAno but not in vlArrecadadoBim.
        strSQL = strSQL & "           Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlReceitaPrevistaInicialmenosDeducoes ELSE 0 END) AS vlPrevisaoInicial, "
        strSQL = strSQL & "           Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlReceitaPrevistaLiquida ELSE 0 END) AS vlPrevistaAno, "
        strSQL = strSQL & "           Sum (CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlReceitaArrecadadaLiquida ELSE 0 END) AS vlArrecadadoBim, "
        strSQL = strSQL & "           Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlReceitaArrecadadaLiquida ELSE 0 END) AS vlArrecadadoAno "
        strSQL = strSQL & "        FROM Receita  "
        strSQL = strSQL & "        INNER JOIN DATAVIEW_SALDO_RECEITA SaldoReceita ON  "
        strSQL = strSQL & "           Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora AND Receita.cdReceita = SaldoReceita.cdReceita "
        strSQL = strSQL & "        WHERE 1 = 1 "
        ' The code "9999" means no unit filter. Any other value limits the balances to the units
        ' in inGrupo, which is appended as ready-made SQL text.
        If glfCdUG <> "9999" Then
            strSQL = strSQL & " AND SaldoReceita.cdUnidadeGestora IN " & inGrupo
        End If
        strSQL = strSQL & "           AND cdNaturezaReceita like '2.1.1%' "
        ' A nature passes if its level 4 value is above zero, or if level 4 is zero and level 5 is
        ' above zero. The outer query repeats this filter on the parent rows.
        strSQL = strSQL & "           AND ((dbo.funRetornaNivel(cdNaturezaReceita, 4) = 0 AND dbo.funRetornaNivel(cdNaturezaReceita, 5) > 0) OR dbo.funRetornaNivel(cdNaturezaReceita, 4) > 0) "
        strSQL = strSQL & "        Group By SaldoReceita.idNaturezaReceita  "
        strSQL = strSQL & "           ) SaldoReceita ON SaldoReceita.idNaturezaReceita = H.idNaturezaReceita  "
        strSQL = strSQL & "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaNivel NV ON NV.idNaturezaReceitaNivel = NR.idNaturezaReceitaNivel "
        ' Model _3_a always cuts the tree at level 3. Other models use glfNivel, so with glfNivel
        ' 5, parents down to nrNivel 5 are returned.
        strSQL = strSQL & " WHERE  NV.nrNivel <= " & If(glfModelo = GARMETIX.Financeira.Dominio.enumAnexo12Modelo._3_a, 3, glfNivel)
        strSQL = strSQL & "     AND NR.cdNaturezaReceita like '2.1.1%' "
        strSQL = strSQL & "     AND ((dbo.funRetornaNivel(NR.cdNaturezaReceita, 4) = 0 AND dbo.funRetornaNivel(NR.cdNaturezaReceita, 5) > 0) OR dbo.funRetornaNivel(NR.cdNaturezaReceita, 4) > 0) "
        ' This applies only to the parent rows, so the parents returned need a level 5 value above
        ' zero, even when level 4 alone would satisfy the previous condition.
        strSQL = strSQL & "     AND dbo.funRetornaNivel(NR.cdNaturezaReceita, 5) > 0 "
        strSQL = strSQL & " GROUP  BY dbo.funRetornaNivel(NR.cdNaturezaReceita, 1), "
        strSQL = strSQL & "        dbo.funRetornaNivel(NR.cdNaturezaReceita, 2), "
        strSQL = strSQL & "        dbo.funRetornaNivel(NR.cdNaturezaReceita, 3), "
        strSQL = strSQL & "        dbo.funRetornaNivel(NR.cdNaturezaReceita, 4), "
        strSQL = strSQL & "        dbo.funRetornaNivel(NR.cdNaturezaReceita, 5), "
        strSQL = strSQL & "        dbo.funRetornaNivel(NR.cdNaturezaReceita, 6), "
        strSQL = strSQL & "        dbo.funRetornaNivel(NR.cdNaturezaReceita, 7), "
        strSQL = strSQL & "        dbo.funRetornaNivel(NR.cdNaturezaReceita, 8), "
        If glfRetornaNivelNoSQL Then
            strSQL &= "    cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 1) as varchar) + cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 2) as varchar) + cast(nv.nrNivel as varchar)"
        Else
            strSQL &= "     dsNaturezaReceita "
        End If
        ' The ORDER BY uses positions, so it sorts by Nivel1 to Nivel5. Reordering the SELECT list
        ' changes the sort.
        strSQL = strSQL & " ORDER  BY 1, 2, 3, 4, 5"

        Return strSQL

    End Function

    ''' <summary>
    ''' Returns the query for the correction amounts of the same report. It sums movement values by
    ''' history code, using nature filters supplied by NaturezaReceitaRegraSRV.
    ''' </summary>
    Private Function funMontaSQLModelo2015_Receita211Correcao() As String

        Dim strSQL As String = ""

        ' This VB object shares its name with the SQL alias NR but is separate from it. It only
        ' supplies the filter text inserted below.
        Dim NR As New NaturezaReceitaRegraSRV
        ' The rule service is set up for 1 January of glbExercicio, the PPA prefix and the alias
        ' SaldoReceita, which is the name the derived table takes in this query.
        NR.Inicializar(VBLibrary.VB6Methods.CDate6("01/01/" & glbExercicio), glbPrefixoPPA & "PPA.dbo.", "SaldoReceita", 0)

        strSQL = Nothing     'Valoriza o buffer a partir do zero
        ' Unlike the first query, the level columns here come from the child code in SaldoReceita,
        ' not from NR.
        strSQL &= " SELECT  dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 1) AS Nivel1"
        strSQL &= "       ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 2) AS Nivel2"
        strSQL &= "       ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 3) AS Nivel3"
        strSQL &= "       ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 4) AS Nivel4"
        strSQL &= "       ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 5) AS Nivel5"
        strSQL &= "       ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 6) AS Nivel6"
        strSQL &= "       ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 7) AS Nivel7"
        strSQL &= "       ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 8) AS Nivel8"
        If glfRetornaNivelNoSQL Then
            strSQL &= "   ,cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 1) as varchar) + cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 2) as varchar) + cast(nv.nrNivel as varchar) dsCatEconomica "
        Else
            strSQL &= "   ,dsNaturezaReceita                          AS dsCatEconomica"
        End If
        strSQL &= "      ,Sum (SaldoReceita.vlCorrecao) AS vlCorrecao "
        strSQL &= " FROM DATAVIEW_NATUREZA_RECEITA NR"
        strSQL = strSQL & "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita H ON H.idNaturezaReceitaPai = NR.idNaturezaReceita  "
        strSQL = strSQL & "     INNER JOIN ( "
        strSQL = strSQL & "        SELECT  "
        strSQL = strSQL & "        Receita.idNaturezaReceita, "
        strSQL = strSQL & "        Movimento.cdHistoricoSistema, "
        strSQL = strSQL & "        Movimento.dtMovimento, "
        strSQL = strSQL & "        dnr.cdNaturezaReceita, "
        strSQL = strSQL & "        Receita.cdUnidadeGestora, "
        ' Codes 551 and 552 add their value and any other code subtracts it. Because the outer
        ' WHERE keeps only 551, 552 and 553, a 551 of 100 and a 553 of 30 give a vlCorrecao of 70.
        strSQL = strSQL & "        Sum (CASE WHEN Movimento.cdHistoricoSistema IN ( 551, 552 ) THEN Movimento.vlMovimento ELSE Movimento.vlMovimento * -1 END) AS vlCorrecao "
        strSQL = strSQL & "        FROM Receita "
        strSQL = strSQL & "        INNER JOIN Movimento ON Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora AND Receita.cdReceita = Movimento.cdReceita "
        strSQL = strSQL & "        INNER JOIN dataview_natureza_receita dnr on dnr.idNaturezaReceita = Receita.idNaturezaReceita "
        ' The subquery groups by history code and date so that both columns stay visible to the
        ' outer WHERE, which filters on them after the join.
        strSQL = strSQL & "        Group by     "
        strSQL = strSQL & "           Receita.idNaturezaReceita, "
        strSQL = strSQL & "           Movimento.cdHistoricoSistema, "
        strSQL = strSQL & "           Movimento.dtMovimento, "
        strSQL = strSQL & "           dnr.cdNaturezaReceita, "
        strSQL = strSQL & "           Receita.cdUnidadeGestora "
        strSQL = strSQL & "     ) SaldoReceita On SaldoReceita.idNaturezaReceita = h.idNaturezaReceita  "
        strSQL = strSQL & "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaNivel NV ON NV.idNaturezaReceitaNivel = NR.idNaturezaReceitaNivel "
        strSQL = strSQL & " WHERE  Nv.nrNivel <= " & If(glfModelo = GARMETIX.Financeira.Dominio.enumAnexo12Modelo._3_a, 3, glfNivel)
        ' The four filter fragments are combined with OR, so a row passes if any one of them
        ' matches. The parentheses keep that OR apart from the AND conditions that follow.
        strSQL = strSQL & "     AND("
        strSQL = strSQL & "       " & NR.ObterSQLFiltroOPCreditoMobiliariaInterno
        strSQL = strSQL & "     OR" & NR.ObterSQLFiltroOPCreditoMobiliariaExterno
        strSQL = strSQL & "     OR" & NR.ObterSQLFiltroOPCreditoContratualInterno
        strSQL = strSQL & "     OR" & NR.ObterSQLFiltroOPCreditoContratualExterno
        strSQL = strSQL & "        ) "
        ' Only the end date limits this query. Corrections are taken from every movement up to
        ' glfDataFinal, with no start date.
        strSQL = strSQL & "     AND dtMovimento <= " & funSQLAjustaData(glfDataFinal)
        strSQL = strSQL & "     AND cdHistoricoSistema IN ( 551, 552, 553 ) "
        If glfCdUG <> "9999" Then
            strSQL = strSQL & " AND SaldoReceita.cdUnidadeGestora IN " & inGrupo
        End If
        strSQL = strSQL & " GROUP BY  dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 1)"
        strSQL = strSQL & "          ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 2)"
        strSQL = strSQL & "          ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 3)"
        strSQL = strSQL & "          ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 4)"
        strSQL = strSQL & "          ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 5)"
        strSQL = strSQL & "          ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 6)"
        strSQL = strSQL & "          ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 7)"
        strSQL = strSQL & "          ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 8)"
        ' This branch must match the dsCatEconomica expression in the SELECT, because that column
        ' is not aggregated.
        If glfRetornaNivelNoSQL Then
            strSQL &= " , cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 1) as varchar) + cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 2) as varchar) + cast(nv.nrNivel as varchar)"
        Else
            strSQL &= "    , dsNaturezaReceita "
        End If
        strSQL = strSQL & " ORDER  BY 1,2,3,4,5"

        Return strSQL

    End Function

#End Region

End Module
