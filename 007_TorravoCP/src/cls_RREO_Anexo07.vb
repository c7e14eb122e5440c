' Builds SQL text for budget report queries over revenue natures, expense categories, carried-over
' commitments and ledger balances, and returns it as a string for the caller to run. Each method
' assembles its statement by string concatenation, splicing month, year, unit and flag values
' directly into the text. FunMontaSQLAnexo7RREO writes through the global glbSQL and reads
' glbDtMovimento and glbPrefixoPPA; the other methods build local strings and read glbExercicio or
' glbPrefixoPPA instead. In every method that takes a unit code, the value 9999 drops the unit
' filter so all units are summed. The two Orderby methods return ORDER BY clauses whose names
' match the level aliases of the all-levels revenue and expense queries.
Imports System.Text.RegularExpressions
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods

''' <summary>
''' Declares no fields. FunMontaSQLAnexo7RREO keeps its statement in the global glbSQL, so it leaves
''' that global holding the last statement it built; the other methods keep their text in locals.
''' </summary>
Public Class cls_RREO_Anexo07

    ''' <summary>
    ''' parTipo picks one of five statements. Any other value matches no Case, so glbSQL keeps
    ''' whatever it already held and that old text is returned. The current year is
    ''' Year(glbDtMovimento) and the prior year is that minus 1. Columns ending in "bim" sum months
    ''' parMesInicial through parMesFinal, and columns ending in "periodo" sum every month up to
    ''' parMesFinal: with 5 and 6, bim covers May and June, periodo covers January to June.
    ''' parUGRPPS is read only in Case 5 and parGeracaoRelatorio only in Case 4.
    ''' </summary>
    Public Function FunMontaSQLAnexo7RREO(parTipo As Short, parCdUG As Integer, parUGRPPS As String, parMesInicial As Short, parMesFinal As Short, Optional parGeracaoRelatorio As Boolean = True) As String

        ' The natures helper is set up for January 1 of the movement year with the PPA database
        ' prefix. It is created on every call, but only Case 5 reads from it.
        Dim consNat As New NaturezaReceitaRegraSRV
        consNat.Inicializar(CDate6("01/01/" & CStr(Year(glbDtMovimento))), glbPrefixoPPA & "PPA.dbo.", "", 0)

        Select Case parTipo
            Case 1 ' Demonstrativo das Receitas
                ' Case 1 reports revenue natures whose first level is 1 or 7, showing 7 as 1, with
                ' amounts from the DATAVIEW_RECEITA and saldoreceita tables. vlarrecadadaant is a
                ' constant 0 because this source holds only the current year.
                glbSQL = " SELECT CASE"
                glbSQL = glbSQL & " WHEN dbo.Funretornanivel(nat.cdnaturezareceita,"
                glbSQL = glbSQL & "                          1) = 7 THEN 1"
                glbSQL = glbSQL & " ELSE dbo.Funretornanivel(nat.cdnaturezareceita,"
                glbSQL = glbSQL & "                          1)"
                glbSQL = glbSQL & " END                    AS nivel1,"
                glbSQL = glbSQL & " dbo.Funretornanivel(nat.cdnaturezareceita,"
                glbSQL = glbSQL & "                   2) AS nivel2,"
                glbSQL = glbSQL & " sum(vlprevista) AS vlprevista,"
                glbSQL = glbSQL & " sum(vlarrecadadabim) as vlarrecadadabim,"
                glbSQL = glbSQL & " sum(vlarrecadadaperiodo) as vlarrecadadaperiodo,"
                glbSQL = glbSQL & " 0                      AS vlarrecadadaant"
                glbSQL = glbSQL & " FROM   dataview_natureza_receita nat"
                ' The nature row plays the parent role in the hierarchy table. Each child id
                ' listed for it pulls in that child's saldo totals, so a parent collects the
                ' amounts of its children.
                glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "ppa.dbo.ppahierarquianaturezareceita hie"
                glbSQL = glbSQL & "       ON nat.idnaturezareceita = hie.idnaturezareceitapai"
                ' The derived table saldo gives one row per idnaturezareceita with three
                ' month-filtered sums. The LEFT JOIN keeps natures that have no saldo rows; their
                ' sums come out NULL.
                glbSQL = glbSQL & " LEFT JOIN (SELECT r.idnaturezareceita,"
                glbSQL = glbSQL & "                 SUM (CASE"
                glbSQL = glbSQL & "                       WHEN dtmesmovimento <= " & parMesFinal & " THEN vlreceitaprevista"
                glbSQL = glbSQL & "                       ELSE 0"
                glbSQL = glbSQL & "                    END) AS vlprevista,"
                glbSQL = glbSQL & "                  Sum (CASE"
                glbSQL = glbSQL & "                         WHEN dtmesmovimento BETWEEN " & parMesInicial & " AND " & parMesFinal & " THEN vlreceitaarrecadada"
                glbSQL = glbSQL & "                         ELSE 0"
                glbSQL = glbSQL & "                       END)               AS vlarrecadadabim,"
                glbSQL = glbSQL & "                  Sum (CASE"
                glbSQL = glbSQL & "                         WHEN dtmesmovimento <= " & parMesFinal & " THEN vlreceitaarrecadada"
                glbSQL = glbSQL & "                         ELSE 0"
                glbSQL = glbSQL & "                       END)               AS vlarrecadadaperiodo"
                glbSQL = glbSQL & "           FROM   dataview_receita r"
                glbSQL = glbSQL & "                  LEFT JOIN saldoreceita"
                glbSQL = glbSQL & "                         ON r.cdreceita = saldoreceita.cdreceita"
                glbSQL = glbSQL & "                            AND r.cdunidadegestora = saldoreceita.cdunidadegestora"
                ' The unit filter goes inside the derived table, before its GROUP BY, so only that
                ' unit's revenue is summed. With 9999 the totals span all units.
                If parCdUG <> 9999 Then
                    glbSQL = glbSQL & " WHERE r.cdUnidadeGestora = " & parCdUG
                End If
                glbSQL = glbSQL & "           GROUP  BY r.idnaturezareceita) saldo"
                glbSQL = glbSQL & "       ON saldo.idnaturezareceita = hie.idnaturezareceita"
                ' Both the outer level filter and the GROUP BY use the raw first level. Groups for
                ' 1 and 7 therefore stay apart, even though both show nivel1 = 1.
                glbSQL = glbSQL & " WHERE  dbo.Funretornanivel(nat.cdnaturezareceita,1) in (1,7) "
                glbSQL = glbSQL & " AND nrNivelReceita = 1 "
                glbSQL = glbSQL & " GROUP  BY dbo.Funretornanivel(nat.cdnaturezareceita,"
                glbSQL = glbSQL & "                      1),"
                glbSQL = glbSQL & "  dbo.Funretornanivel(nat.cdnaturezareceita,"
                glbSQL = glbSQL & "                      2)"
                ' The second half repeats the first, but it accepts natures with nrNivelReceita up
                ' to 2 instead of exactly 1. UNION, unlike UNION ALL, removes rows that are
                ' identical in every column, so a group both halves produce with the same sums
                ' appears once.
                glbSQL = glbSQL & " UNION"
                glbSQL = glbSQL & " SELECT CASE"
                glbSQL = glbSQL & " WHEN dbo.funRetornaNivel(nat.cdNaturezaReceita,1)  = 7 THEN 1"
                glbSQL = glbSQL & " ELSE dbo.funRetornaNivel(nat.cdNaturezaReceita,1)"
                glbSQL = glbSQL & " END                                 AS nivel1,"
                glbSQL = glbSQL & " dbo.funRetornaNivel(nat.cdNaturezaReceita,2)  AS nivel2,"
                glbSQL = glbSQL & " sum(vlprevista) as vlprevista,"
                glbSQL = glbSQL & " sum(vlarrecadadabim) as vlarrecadadabim,"
                glbSQL = glbSQL & " sum(vlarrecadadaperiodo) as vlarrecadadaperiodo,"
                glbSQL = glbSQL & " 0                                   AS vlarrecadadaant"
                glbSQL = glbSQL & " FROM   dataview_natureza_receita nat"
                glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "ppa.dbo.ppahierarquianaturezareceita hie"
                glbSQL = glbSQL & "       ON ( hie.idnaturezareceitapai = nat.idnaturezareceita )"
                glbSQL = glbSQL & " LEFT JOIN (SELECT r.idNaturezaReceita,"
                glbSQL = glbSQL & "                 SUM (CASE"
                glbSQL = glbSQL & "                       WHEN dtmesmovimento <= " & parMesFinal & " THEN vlreceitaprevista"
                glbSQL = glbSQL & "                       ELSE 0"
                glbSQL = glbSQL & "                    END) AS vlprevista,"
                glbSQL = glbSQL & "                 Sum (CASE"
                glbSQL = glbSQL & "                         WHEN dtmesmovimento BETWEEN " & parMesInicial & " AND " & parMesFinal & " THEN vlreceitaarrecadada"
                glbSQL = glbSQL & "                        ELSE 0"
                glbSQL = glbSQL & "                      END)               AS vlarrecadadabim,"
                glbSQL = glbSQL & "                 Sum (CASE"
                glbSQL = glbSQL & "                        WHEN dtmesmovimento <= " & parMesFinal & " THEN vlreceitaarrecadada"
                glbSQL = glbSQL & "                        ELSE 0"
                glbSQL = glbSQL & "                      END)               AS vlarrecadadaperiodo"
                glbSQL = glbSQL & "          FROM   dataview_receita r"
                glbSQL = glbSQL & "                 LEFT JOIN saldoreceita"
                glbSQL = glbSQL & "                        ON r.cdreceita = saldoreceita.cdreceita"
                glbSQL = glbSQL & "                           AND r.cdunidadegestora = saldoreceita.cdunidadegestora"
                If parCdUG <> 9999 Then
                    glbSQL = glbSQL & " WHERE r.cdUnidadeGestora = " & parCdUG
                End If
                glbSQL = glbSQL & "       group by r.idNaturezaReceita) saldo"
                glbSQL = glbSQL & "      ON hie.idnaturezareceita = saldo.idnaturezareceita"
                glbSQL = glbSQL & " Where dbo.funRetornaNivel(nat.cdNaturezaReceita, 1) in(1,7) "
                glbSQL = glbSQL & " AND nrNivelReceita <= 2 "
                glbSQL = glbSQL & " GROUP  BY dbo.funRetornaNivel(nat.cdNaturezaReceita,1) ,"
                glbSQL = glbSQL & "  dbo.funRetornaNivel(nat.cdNaturezaReceita,2)"
                ' This ORDER BY sorts the combined UNION result, not only the second SELECT.
                glbSQL = glbSQL & " ORDER  BY nivel1,"
                glbSQL = glbSQL & "           nivel2"
            ' Case 2 reads yearly and monthly figures from rellrfbalancoorcamentario. vlprevista
            ' sums vlinicial for the current year over all months. vlarrecadadaant sums prior-year
            ' vlrealizado minus vlreducao up to parMesFinal. Example: for a movement year of 2016
            ' with parMesFinal 4, that column covers 2015 months 1 to 4.
            Case 2 'Demonstrativo das Receitas
                glbSQL = " SELECT CASE"
                glbSQL = glbSQL & " WHEN dbo.funRetornaNivel(nat.cdNaturezaReceita,1)  = 7 THEN 1"
                glbSQL = glbSQL & " ELSE dbo.funRetornaNivel(nat.cdNaturezaReceita,1)"
                glbSQL = glbSQL & " END                                 AS nivel1,"
                glbSQL = glbSQL & " dbo.funRetornaNivel(nat.cdNaturezaReceita,2) AS nivel2,"
                glbSQL = glbSQL & " Sum (CASE"
                ' The year is spliced in as a number, so each CASE compares dtano with a fixed
                ' literal. The prior-year column at 127 uses that literal minus 1.
                glbSQL = glbSQL & "      WHEN dtano = " & Year(glbDtMovimento) & " THEN vlinicial"
                glbSQL = glbSQL & "      ELSE 0"
                glbSQL = glbSQL & "    END)                           AS vlprevista,"
                glbSQL = glbSQL & " Sum (CASE"
                glbSQL = glbSQL & "        WHEN dtano = " & Year(glbDtMovimento) & " THEN"
                glbSQL = glbSQL & "        CASE"
                glbSQL = glbSQL & "          WHEN dtmes BETWEEN " & parMesInicial & " AND " & parMesFinal & " THEN vlrealizado"
                glbSQL = glbSQL & "          ELSE 0"
                glbSQL = glbSQL & "        End"
                glbSQL = glbSQL & "      ELSE 0"
                glbSQL = glbSQL & "    END)                           AS vlarrecadadabim,"
                glbSQL = glbSQL & " Sum (CASE"
                glbSQL = glbSQL & "      WHEN dtano = " & Year(glbDtMovimento) & " THEN"
                glbSQL = glbSQL & "        CASE"
                glbSQL = glbSQL & "          WHEN dtmes <= " & parMesFinal & " THEN vlrealizado"
                glbSQL = glbSQL & "          ELSE 0"
                glbSQL = glbSQL & "        End"
                glbSQL = glbSQL & "      ELSE 0"
                glbSQL = glbSQL & "    END)                           AS vlarrecadadaperiodo,"
                glbSQL = glbSQL & " Sum (CASE"
                glbSQL = glbSQL & "      WHEN dtano = " & Year(glbDtMovimento) - 1 & " THEN"
                glbSQL = glbSQL & "        CASE"
                glbSQL = glbSQL & "          WHEN dtmes <= " & parMesFinal & " THEN vlrealizado - vlreducao"
                glbSQL = glbSQL & "          ELSE 0"
                glbSQL = glbSQL & "        End"
                glbSQL = glbSQL & "      ELSE 0"
                glbSQL = glbSQL & "    END)                           AS vlarrecadadaant"
                ' nat and h are joined by a comma, and their pairing comes from the WHERE test at
                ' 142. The LEFT JOIN that follows binds to h, which is why its ON clause can refer
                ' to h.
                glbSQL = glbSQL & "  FROM dataview_natureza_receita nat, " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita h"
                glbSQL = glbSQL & "    LEFT JOIN rellrfbalancoorcamentario "
                glbSQL = glbSQL & "           ON h.idNaturezaReceita = rellrfbalancoorcamentario.idnaturezareceita "
                ' QueryEntidadeLRF is joined only when a single unit is requested. The WHERE test
                ' at 144 then keeps only entities that belong to that unit.
                If parCdUG <> 9999 Then
                    glbSQL = glbSQL & " LEFT JOIN QueryEntidadeLRF "
                    glbSQL = glbSQL & "  ON RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
                End If
                glbSQL = glbSQL & " Where dbo.funRetornaNivel(nat.cdNaturezaReceita, 1)  in (1,7) "
                glbSQL = glbSQL & " AND nat.idNaturezaReceita = h.idNaturezaReceitaPai "
                glbSQL = glbSQL & " AND nrNivelReceita = 1 "
                If parCdUG <> 9999 Then
                    glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & parCdUG
                End If
                ' This test sits in WHERE, so only entity codes below 100 are counted. Natures
                ' with no matching balance row have a NULL cdentidade and drop out.
                glbSQL = glbSQL & " AND rellrfbalancoorcamentario.cdentidade < 100"
                glbSQL = glbSQL & " GROUP  BY dbo.funRetornaNivel(nat.cdNaturezaReceita,1) ,"
                glbSQL = glbSQL & "           dbo.funRetornaNivel(nat.cdNaturezaReceita,2)"
                ' The second half repeats the first with nrNivelReceita up to 2. UNION merges rows
                ' that are identical in every column across the two halves.
                glbSQL = glbSQL & " UNION"
                glbSQL = glbSQL & " SELECT CASE"
                glbSQL = glbSQL & " WHEN dbo.funRetornaNivel(nat.cdNaturezaReceita, 1) = 7 THEN 1"
                glbSQL = glbSQL & " ELSE dbo.funRetornaNivel(nat.cdNaturezaReceita, 1)"
                glbSQL = glbSQL & " END                                 AS nivel1,"
                glbSQL = glbSQL & " dbo.funRetornaNivel(nat.cdNaturezaReceita, 2) AS nivel2,"
                glbSQL = glbSQL & " Sum (CASE"
                glbSQL = glbSQL & "      WHEN dtano = " & Year(glbDtMovimento) & " THEN vlinicial"
                glbSQL = glbSQL & "      ELSE 0"
                glbSQL = glbSQL & "    END)                           AS vlprevista,"
                glbSQL = glbSQL & " Sum (CASE"
                glbSQL = glbSQL & "      WHEN dtano = " & Year(glbDtMovimento) & " THEN"
                glbSQL = glbSQL & "        CASE"
                glbSQL = glbSQL & "          WHEN dtmes BETWEEN " & parMesInicial & " AND " & parMesFinal & " THEN vlrealizado"
                glbSQL = glbSQL & "          ELSE 0"
                glbSQL = glbSQL & "        End"
                glbSQL = glbSQL & "      ELSE 0"
                glbSQL = glbSQL & "    END)                           AS vlarrecadadabim,"
                glbSQL = glbSQL & " Sum (CASE"
                glbSQL = glbSQL & "      WHEN dtano = " & Year(glbDtMovimento) & " THEN"
                glbSQL = glbSQL & "        CASE"
                glbSQL = glbSQL & "          WHEN dtmes <= " & parMesFinal & " THEN vlrealizado"
                glbSQL = glbSQL & "          ELSE 0"
                glbSQL = glbSQL & "        End"
                glbSQL = glbSQL & "      ELSE 0"
                glbSQL = glbSQL & "    END)                           AS vlarrecadadaperiodo,"
                glbSQL = glbSQL & " Sum (CASE"
                glbSQL = glbSQL & "      WHEN dtano = " & Year(glbDtMovimento) - 1 & " THEN"
                glbSQL = glbSQL & "        CASE"
                glbSQL = glbSQL & "          WHEN dtmes <= " & parMesFinal & " THEN vlrealizado - vlreducao"
                glbSQL = glbSQL & "          ELSE 0"
                glbSQL = glbSQL & "        End"
                glbSQL = glbSQL & "      ELSE 0"
                glbSQL = glbSQL & "    END)                           AS vlarrecadadaant"
                glbSQL = glbSQL & "  FROM dataview_natureza_receita nat, " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita h"
                glbSQL = glbSQL & "    LEFT JOIN rellrfbalancoorcamentario "
                glbSQL = glbSQL & "           ON h.idNaturezaReceita = rellrfbalancoorcamentario.idnaturezareceita "
                If parCdUG <> 9999 Then
                    glbSQL = glbSQL & " LEFT JOIN QueryEntidadeLRF "
                    glbSQL = glbSQL & "  ON RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
                End If
                glbSQL = glbSQL & " Where dbo.funRetornaNivel(nat.cdNaturezaReceita, 1)  in (1,7) "
                glbSQL = glbSQL & " AND nat.idNaturezaReceita = h.idNaturezaReceitaPai "
                glbSQL = glbSQL & " AND nrNivelReceita <= 2 "
                If parCdUG <> 9999 Then
                    glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & parCdUG
                End If
                glbSQL = glbSQL & " AND rellrfbalancoorcamentario.cdentidade < 100"
                glbSQL = glbSQL & " GROUP  BY dbo.funRetornaNivel(nat.cdNaturezaReceita, 1),"
                glbSQL = glbSQL & "           dbo.funRetornaNivel(nat.cdNaturezaReceita, 2)"
                glbSQL = glbSQL & " ORDER  BY nivel1,"
                glbSQL = glbSQL & "           nivel2"
            ' Case 3 covers natures whose first level is 2 or 8, showing 8 as 2 and splitting into
            ' four levels. The first half reads Receita and SaldoReceita with nrNivelReceita up to
            ' 5. The second half reads rellrfbalancoorcamentario with nrNivelReceita up to 4. Both
            ' halves yield the same eight columns in the same order, which UNION needs.
            Case 3 ' Demonstrativo das Despesas
                ' The grouping at 220 repeats the underlying level expressions rather than the
                ' Nivel aliases, because SQL Server does not allow select-list aliases in GROUP
                ' BY.
                glbSQL = "SELECT IIF(dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = 8, 2, dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1)) Nivel1, "
                glbSQL = glbSQL & " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) Nivel2, "
                glbSQL = glbSQL & " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) Nivel3, "
                glbSQL = glbSQL & " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) Nivel4,  "
                glbSQL = glbSQL & "SUM(iif(dtMesMovimento <= " & parMesFinal & " ,VlReceitaPrevista,0)) AS vlPrevista, "
                glbSQL = glbSQL & "SUM(iif(dtMesMovimento Between " & parMesInicial & " And " & parMesFinal & " ,VlReceitaArrecadada,0)) AS vlArrecadadaBim, "
                glbSQL = glbSQL & "SUM(iif(dtMesMovimento <= " & parMesFinal & ",VlReceitaArrecadada,0)) AS vlArrecadadaPeriodo, 0 AS vlArrecadadaAnt "
                glbSQL = glbSQL & "FROM DATAVIEW_NATUREZA_RECEITA Natureza,"
                ' The parentheses make the Receita and SaldoReceita pairing a single unit, which
                ' is then left-joined to the hierarchy child id.
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.ppahierarquianaturezareceita h  LEFT JOIN (Receita LEFT JOIN SaldoReceita "
                glbSQL = glbSQL & "ON Receita.cdReceita = SaldoReceita.cdReceita AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora) "
                glbSQL = glbSQL & " ON h.idNaturezaReceita = Receita.idNaturezaReceita "
                glbSQL = glbSQL & "WHERE dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) in (2,8) "
                glbSQL = glbSQL & " AND  Natureza.idnaturezareceita = h.idnaturezareceitapai "
                glbSQL = glbSQL & "  AND nrNivelReceita <= 5 "
                ' Here the unit test is in the outer WHERE on Receita. Natures without Receita
                ' rows have a NULL unit code and are excluded whenever a unit is given.
                If parCdUG <> 9999 Then
                    glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & parCdUG
                End If
                glbSQL = glbSQL & " GROUP BY dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1), "
                glbSQL = glbSQL & "          dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2), "
                glbSQL = glbSQL & "          dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3), "
                glbSQL = glbSQL & "          dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) "
                glbSQL = glbSQL & " UNION "
                glbSQL = glbSQL & " SELECT IIF(dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = 8, 2, dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1)) Nivel1, "
                glbSQL = glbSQL & "        dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) Nivel2, "
                glbSQL = glbSQL & "        dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) Nivel3, "
                glbSQL = glbSQL & "        dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) Nivel4,  "
                ' Unlike Case 2, vlPrevista here sums vlInicial only for months inside the
                ' bimester. With months 3 to 4, only months 3 and 4 of the current year count
                ' toward it.
                glbSQL = glbSQL & "SUM(iif(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes between " & parMesInicial & " and " & parMesFinal & ",vlInicial,0),0)) As vlPrevista, "
                glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes between " & parMesInicial & " and " & parMesFinal & ", vlRealizado,0),0)) AS vlArrecadadaBim, "
                glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & parMesFinal & ",vlRealizado,0),0)) As vlArrecadadaPeriodo, "
                ' From a movement year of 2009 on, the prior-year figure is net of vlReducao. For
                ' earlier years the raw vlRealizado is used. Example: in 2010, 2009 rows
                ' contribute vlRealizado minus vlReducao.
                If Year(glbDtMovimento) >= 2009 Then
                    glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) - 1 & ",IIF(dtMes <= " & parMesFinal & ", vlRealizado-vlReducao,0),0)) AS vlArrecadadaAnt "
                Else
                    glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) - 1 & ",IIF(dtMes <= " & parMesFinal & ", vlRealizado,0),0)) AS vlArrecadadaAnt "
                End If
                ''P/2007 não tem Renúncia  - reduzia a receita do ano anterior, indevidamente
                glbSQL = glbSQL & "  FROM dataview_natureza_receita Natureza, " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita h"
                glbSQL = glbSQL & "    LEFT JOIN rellrfbalancoorcamentario "
                glbSQL = glbSQL & "           ON h.idNaturezaReceita = rellrfbalancoorcamentario.idnaturezareceita "
                If parCdUG <> 9999 Then
                    glbSQL = glbSQL & " LEFT JOIN QueryEntidadeLRF "
                    glbSQL = glbSQL & "  ON RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
                End If
                glbSQL = glbSQL & " Where dbo.funRetornaNivel(Natureza.cdNaturezaReceita, 1)  in (2,8) "
                glbSQL = glbSQL & " AND Natureza.idNaturezaReceita = h.idNaturezaReceitaPai "
                glbSQL = glbSQL & " AND nrNivelReceita <= 4 "
                ' The entity pairing is stated again in WHERE in addition to the LEFT JOIN ON
                ' clause. This keeps only balance rows whose entity belongs to the requested unit.
                If parCdUG <> 9999 Then
                    glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
                    glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & parCdUG
                End If
                glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
                glbSQL = glbSQL & " GROUP BY dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1), "
                glbSQL = glbSQL & "          dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2), "
                glbSQL = glbSQL & "          dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3), "
                glbSQL = glbSQL & "          dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4)"
                glbSQL = glbSQL & "ORDER BY Nivel1, Nivel2, Nivel3, Nivel4"
            ' Case 4 builds expense totals by four category levels. Nivel1 becomes 7 for category
            ' 7, and also for category 9 when cdPrograma is 997. Orcado adds the budgeted amount,
            ' supplements and special and extraordinary credits, minus reductions: 1000 + 200 - 50
            ' + 30 + 0 gives 1180.
            Case 4 ' Demonstrativo das Despesas
                glbSQL = "SELECT IIF(cdCategoriaNivel1=7 or (cdCategoriaNivel1=9 and cdPrograma=997), 7, cdCategoriaNivel1) Nivel1, cdCategoriaNivel2 as Nivel2, cdCategoriaNivel3 AS Nivel3, cdCategoriaNivel4 AS Nivel4, "
                glbSQL = glbSQL & "SUM(vlOrcado + vlSuplementado - vlReducao + vlCreditoEspecial + vlCreditoExtraord) AS Orcado, "
                ' The branch depends on the final month and the year. Example: parMesFinal 10 uses
                ' vlLiquidado. parMesFinal 12 in 2010 uses vlLiquidado and adds the two
                ' non-processed columns. parMesFinal 12 in 2006, or any parMesFinal above 12,
                ' measures execution as vlEmpenhado minus vlAnulado.
                If parMesFinal < 12 Then
                    glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN " & parMesInicial & " AND " & parMesFinal & ",vlLiquidado,0)) AS vlLiquidadoBim, "
                    glbSQL = glbSQL & "SUM(IIF(dtMesMovimento <= " & parMesFinal & ",vlLiquidado,0)) AS vlLiquidadoPeriodo, 0 AS vlLiquidadoAnt "
                ElseIf parMesFinal = 12 And Year(glbDtMovimento) >= 2007 Then
                    glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN " & parMesInicial & " AND " & parMesFinal & ",vlLiquidado,0)) AS vlLiquidadoBim, "
                    glbSQL = glbSQL & "SUM(IIF(dtMesMovimento <= " & parMesFinal & ",vlLiquidado,0)) AS vlLiquidadoPeriodo, 0 AS vlLiquidadoAnt "
                    ' Non-processed means committed minus annulled and liquidated. Example:
                    ' vlEmpenhado 100, vlAnulado 10 and vlLiquidado 60 give 30.
                    glbSQL = glbSQL & ", SUM(vlEmpenhado - (vlAnulado + vlLiquidado)) AS vlNaoProcessadoAtu, 0 AS vlNaoProcessadoAnt"
                Else ' até 2006 utiliza a fórmula pelo empenhado
                    glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN " & parMesInicial & " AND " & parMesFinal & ",(vlEmpenhado - vlAnulado),0)) AS vlLiquidadoBim, "
                    glbSQL = glbSQL & "SUM(IIF(dtMesMovimento <= " & parMesFinal & ",(vlEmpenhado - vlAnulado),0)) AS vlLiquidadoPeriodo, 0 AS vlLiquidadoAnt "
                End If
                ' The committed columns appear for years from 2015 on, or whenever the query is
                ' not built for the report. The second half tests the same condition at 295, so
                ' both halves keep the same column count.
                If Year(glbDtMovimento) >= 2015 Or Not parGeracaoRelatorio Then
                    glbSQL = glbSQL & ",SUM(IIF(dtMesMovimento BETWEEN " & parMesInicial & " AND " & parMesFinal & ",(vlEmpenhado - vlAnulado),0)) AS vlEmpenhadoBim "
                    glbSQL = glbSQL & ",SUM(IIF(dtMesMovimento <= " & parMesFinal & ",(vlEmpenhado - vlAnulado),0)) AS vlEmpenhadoPeriodo, 0 AS vlEmpenhadoAnt "
                End If
                ' The WHERE limit on dtMesMovimento applies to every sum. Orcado and the periodo
                ' columns therefore count only months up to parMesFinal, and the bim IIF narrows
                ' further to the bimester.
                glbSQL = glbSQL & " FROM Despesa, SaldoDespesa "
                glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
                glbSQL = glbSQL & " AND dtMesMovimento <= " & parMesFinal & " "
                If parCdUG <> 9999 Then
                    glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = " & parCdUG
                End If
                glbSQL = glbSQL & " GROUP BY IIF(cdCategoriaNivel1=7 or (cdCategoriaNivel1=9 and cdPrograma=997), 7, cdCategoriaNivel1), cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4 "
                ' The second half reads RelLRFBalancoOrcamentario and cuts its levels out of
                ' cdCategoriaEconomica: character 1, character 2, characters 3 to 4 and characters
                ' 5 to 6, each passed through val. Example: "449052" gives 4, 4, 90, 52. Result
                ' column names come from the first SELECT, so this half's vlOrcado lands in
                ' Orcado.
                glbSQL = glbSQL & " UNION "
                glbSQL = glbSQL & " SELECT IIF(val(mid(cdCategoriaEconomica,1,1))=7 or (val(mid(cdCategoriaEconomica,1,1))=9 and cdPrograma=997), 7, val(mid(cdCategoriaEconomica,1,1))) AS Nivel1, val(mid(cdCategoriaEconomica,2,1)) AS Nivel2, "
                glbSQL = glbSQL & "val(mid(cdCategoriaEconomica,3,2)) AS Nivel3, val(mid(cdCategoriaEconomica,5,2)) AS Nivel4, "
                glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & parMesFinal & ", vlInicial,0),0)) As vlOrcado, "
                glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & parMesInicial & " AND " & parMesFinal & ",vlRealizado,0),0)) As vlLiquidadoBim, "
                glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & parMesFinal & ", vlRealizado,0),0)) AS vlLiquidadoPeriodo, "
                ' The prior-year liquidated figure is not reduced by any other column here.
                glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) - 1 & ",IIF(dtMes <= " & parMesFinal & ", vlRealizado,0),0)) AS vlLiquidadoAnt "
                ' This condition is the same as the ElseIf at 264, so the two non-processed
                ' columns are added to both halves or to neither.
                If parMesFinal = 12 And Year(glbDtMovimento) >= 2007 Then
                    glbSQL = glbSQL & ", SUM(IIF(dtAno = " & Year(glbDtMovimento) & ", (vlEmpenhado - vlRealizado),0)) AS vlNaoProcessadoAtual, "
                    glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) - 1 & ", (vlEmpenhado - vlRealizado),0)) AS vlNaoProcessadoAnt"
                End If
                If Year(glbDtMovimento) >= 2015 Or Not parGeracaoRelatorio Then
                    ' This source has no bimester figure for committed amounts, so vlEmpenhadoBim
                    ' is a constant 0 that keeps the columns aligned with the first half.
                    glbSQL = glbSQL & ", 0 as vlEmpenhadoBim"
                    glbSQL = glbSQL & ", SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & parMesFinal & ", vlEmpenhado,0),0)) AS vlEmpenhadoPeriodo "
                    glbSQL = glbSQL & ", SUM(IIF(dtAno = " & Year(glbDtMovimento) - 1 & ",IIF(dtMes <= " & parMesFinal & ", vlEmpenhado,0),0)) AS vlEmpenhadoAnt "
                End If
                ' QueryEntidadeLRF is added by comma only when filtering by unit. Its join
                ' condition is supplied at 308.
                glbSQL = glbSQL & " FROM RelLRFBalancoOrcamentario "
                If parCdUG <> 9999 Then
                    glbSQL = glbSQL & ", QueryEntidadeLRF "
                End If
                ' Rows are kept when the first character is 3 or 4, when the code starts 7, 7, 99,
                ' or when the first two characters are 99. The outer parentheses group all the
                ' ORs, so the entity and unit ANDs that follow apply to every branch.
                glbSQL = glbSQL & " WHERE (val(mid(cdCategoriaEconomica,1,1)) = 3 OR val(mid(cdCategoriaEconomica,1,1)) = 4 "
                glbSQL = glbSQL & " OR (val(mid(cdCategoriaEconomica,1,1)) = 7 AND val(mid(cdCategoriaEconomica,2,1)) = 7 AND val(mid(cdCategoriaEconomica,3,2)) = 99) "
                glbSQL = glbSQL & " OR val(mid(cdCategoriaEconomica,1,2)) = 99) "
                If parCdUG <> 9999 Then
                    glbSQL = glbSQL & " AND relLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
                    glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & parCdUG
                End If
                glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
                glbSQL = glbSQL & " GROUP BY IIF(val(mid(cdCategoriaEconomica,1,1))=7 or (val(mid(cdCategoriaEconomica,1,1))=9 and cdPrograma=997), 7, val(mid(cdCategoriaEconomica,1,1))), val(mid(cdCategoriaEconomica,2,1)), "
                glbSQL = glbSQL & "val(mid(cdCategoriaEconomica,3,2)), val(mid(cdCategoriaEconomica,5,2)) "
                glbSQL = glbSQL & "ORDER BY Nivel1, Nivel2, Nivel3, Nivel4"
            ' Case 5 returns a month-by-month series for the natures listed by the helper. The
            ' first half gives prior-year totals per month from entity 300. The second half gives
            ' current-year totals per month. Result columns take their names from the first
            ' SELECT, so the third column is named Prevista.
            Case 5
                glbSQL = "SELECT dtAno, dtMes,0 AS Prevista, 0 AS vlArrecadadaBim, 0 AS vlArrecadadaPeriodo,  "
                ' The 2009 threshold works the same way as in Case 3: from that year on, the
                ' prior-year total is net of vlReducao.
                If Year(glbDtMovimento) >= 2009 Then
                    glbSQL = glbSQL & " SUM(vlRealizado-vlReducao) AS vlArrecadadaAnt "
                Else
                    glbSQL = glbSQL & " SUM(vlRealizado) AS vlArrecadadaAnt "
                End If
                glbSQL = glbSQL & " FROM RelLRFBalancoOrcamentario "
                glbSQL = glbSQL & " WHERE dtMes <= " & parMesFinal
                glbSQL = glbSQL & " AND dtAno = " & Year(glbDtMovimento) - 1
                ' The helper's text is placed inside IN ( ), so it must yield idNaturezaReceita
                ' values. The same text is used again at 337 for the current-year half.
                glbSQL = glbSQL & " AND idNaturezaReceita in (" & consNat.ObterSQLBaseConfinsOrcIntra & ")"
                glbSQL = glbSQL & " AND cdEntidade = 300"
                glbSQL = glbSQL & " GROUP BY dtAno, dtMes "
                glbSQL = glbSQL & " UNION "
                ' dtAno is written in as a literal year, so every current-year row carries it
                ' while grouping uses only dtMesMovimento.
                glbSQL = glbSQL & "SELECT " & Year(glbDtMovimento) & " AS dtAno, dtMesMovimento AS dtMes, "
                ' There is no month test inside this sum, but the WHERE at 336 already limits rows
                ' to months up to parMesFinal.
                glbSQL = glbSQL & " SUM(VlReceitaPrevista) AS vlPrevista, "
                glbSQL = glbSQL & " SUM(iif(dtMesMovimento Between " & parMesInicial & " And " & parMesFinal & " ,VlReceitaArrecadada,0)) AS vlArrecadadaBim, "
                glbSQL = glbSQL & " SUM(iif(dtMesMovimento <= " & parMesFinal & ",VlReceitaArrecadada,0)) AS vlArrecadadaPeriodo, 0 AS vlArrecadadaAnt "
                glbSQL = glbSQL & " FROM Receita, SaldoReceita "
                glbSQL = glbSQL & " WHERE Receita.cdReceita = SaldoReceita.cdReceita "
                glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
                glbSQL = glbSQL & " AND dtMesMovimento <= " & parMesFinal
                glbSQL = glbSQL & " AND idNaturezaReceita in (" & consNat.ObterSQLBaseConfinsOrcIntra & ")"
                ' A single unit takes priority. Only when 9999 is passed can parUGRPPS narrow the
                ' current-year half to a list of units. The prior-year half at 322 gets no unit
                ' filter in either case.
                If parCdUG <> 9999 Then
                    glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & parCdUG
                Else
                    If Len6(parUGRPPS) > 0 And Not InInt(0, parUGRPPS) Then
                        ' Apenas lista de códigos numéricos separados por vírgula
                        If Regex.IsMatch(parUGRPPS, "^[0-9,\s]+$") Then
                            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN (" & parUGRPPS & ") "
                        End If
                    End If
                End If
                glbSQL = glbSQL & " GROUP BY dtMesMovimento"
                ' Sorting by dtAno then dtMes places all prior-year months before the current-year
                ' months.
                glbSQL = glbSQL & " ORDER BY dtAno, dtMes"

        End Select

        ' Returns the global buffer. Callers receive the same text that glbSQL now holds.
        FunMontaSQLAnexo7RREO = glbSQL

    End Function

    ''' <summary>
    ''' Sums current-year revenue for every nature split into eight levels, with no ORDER BY. Append
    ''' MontaSQLReceitasTodosNiveisOrderby to sort it. saldo is joined directly on the nature's own
    ''' id, with no hierarchy table, so each nature shows only amounts booked on it. The outer query
    ''' has no WHERE, so natures without saldo rows still appear, with NULL sums. Its twelve columns
    ''' match MontaSQLReceitasTodosNiveis_AnoAnterior in order.
    ''' </summary>
    Public Function MontaSQLReceitasTodosNiveis(parCdUG As Integer, parUGRPPS As String, parMesInicial As Short, parMesFinal As Short) As String
        Dim strSQL As String

        strSQL = "                      SELECT dbo.Funretornanivel(nat.cdnaturezareceita, 1) as Nivel1, "
        strSQL = strSQL & vbNewLine & "        dbo.Funretornanivel(nat.cdnaturezareceita, 2) AS nivel2, "
        strSQL = strSQL & vbNewLine & "        dbo.Funretornanivel(nat.cdnaturezareceita, 3) AS nivel3, "
        strSQL = strSQL & vbNewLine & "        dbo.Funretornanivel(nat.cdnaturezareceita, 4) AS nivel4, "
        strSQL = strSQL & vbNewLine & "        dbo.Funretornanivel(nat.cdnaturezareceita, 5) AS nivel5, "
        strSQL = strSQL & vbNewLine & "        dbo.Funretornanivel(nat.cdnaturezareceita, 6) AS nivel6, "
        strSQL = strSQL & vbNewLine & "        dbo.Funretornanivel(nat.cdnaturezareceita, 7) AS nivel7, "
        strSQL = strSQL & vbNewLine & "        dbo.Funretornanivel(nat.cdnaturezareceita, 8) AS nivel8, "
        strSQL = strSQL & vbNewLine & "        SUM(vlprevista) AS vlprevista, "
        strSQL = strSQL & vbNewLine & "        SUM(vlarrecadadabim) AS vlarrecadadabim, "
        strSQL = strSQL & vbNewLine & "        SUM(vlarrecadadaperiodo) AS vlarrecadadaperiodo, "
        strSQL = strSQL & vbNewLine & "        0 AS vlarrecadadaant "
        strSQL = strSQL & vbNewLine & " FROM DATAVIEW_NATUREZA_RECEITA nat "
        strSQL = strSQL & vbNewLine & "      LEFT JOIN "
        strSQL = strSQL & vbNewLine & " ( "
        strSQL = strSQL & vbNewLine & "     SELECT r.idnaturezareceita, "
        strSQL = strSQL & vbNewLine & "            SUM(CASE "
        ' The month value is followed by vbNewLine before THEN, which still forms a valid CASE
        ' because line breaks count as whitespace in SQL.
        strSQL = strSQL & vbNewLine & "                    WHEN dtmesmovimento <= " & parMesFinal
        strSQL = strSQL & vbNewLine & "                    THEN vlreceitaprevista "
        strSQL = strSQL & vbNewLine & "                    ELSE 0 "
        strSQL = strSQL & vbNewLine & "                END) AS vlprevista, "
        strSQL = strSQL & vbNewLine & "            SUM(CASE "
        strSQL = strSQL & vbNewLine & "                    WHEN dtmesmovimento BETWEEN " & parMesInicial & " AND " & parMesFinal
        strSQL = strSQL & vbNewLine & "                    THEN vlreceitaarrecadada "
        strSQL = strSQL & vbNewLine & "                    ELSE 0 "
        strSQL = strSQL & vbNewLine & "                END) AS vlarrecadadabim, "
        strSQL = strSQL & vbNewLine & "            SUM(CASE "
        strSQL = strSQL & vbNewLine & "                    WHEN dtmesmovimento <= " & parMesFinal
        strSQL = strSQL & vbNewLine & "                    THEN vlreceitaarrecadada "
        strSQL = strSQL & vbNewLine & "                    ELSE 0 "
        strSQL = strSQL & vbNewLine & "                END) AS vlarrecadadaperiodo "
        strSQL = strSQL & vbNewLine & "     FROM DATAVIEW_RECEITA r "
        strSQL = strSQL & vbNewLine & "          LEFT JOIN saldoreceita ON r.cdreceita = saldoreceita.cdreceita "
        strSQL = strSQL & vbNewLine & "                                    AND r.cdunidadegestora = saldoreceita.cdunidadegestora "
        ' The unit filter sits inside the derived table, so it limits which revenue is summed but
        ' not which natures are listed.
        If parCdUG <> 9999 Then
            strSQL = strSQL & vbNewLine & "       WHERE r.cdUnidadeGestora = " & parCdUG
        End If
        strSQL = strSQL & vbNewLine & "     GROUP BY r.idnaturezareceita "
        strSQL = strSQL & vbNewLine & " ) saldo ON saldo.idnaturezareceita = nat.idnaturezareceita "
        strSQL = strSQL & vbNewLine & " GROUP BY dbo.Funretornanivel(nat.cdnaturezareceita, 1), "
        strSQL = strSQL & vbNewLine & "          dbo.Funretornanivel(nat.cdnaturezareceita, 2), "
        strSQL = strSQL & vbNewLine & "          dbo.Funretornanivel(nat.cdnaturezareceita, 3), "
        strSQL = strSQL & vbNewLine & "          dbo.Funretornanivel(nat.cdnaturezareceita, 4), "
        strSQL = strSQL & vbNewLine & "          dbo.Funretornanivel(nat.cdnaturezareceita, 5), "
        strSQL = strSQL & vbNewLine & "          dbo.Funretornanivel(nat.cdnaturezareceita, 6), "
        strSQL = strSQL & vbNewLine & "          dbo.Funretornanivel(nat.cdnaturezareceita, 7), "
        strSQL = strSQL & vbNewLine & "          dbo.Funretornanivel(nat.cdnaturezareceita, 8) "
        MontaSQLReceitasTodosNiveis = strSQL
    End Function

    ''' <summary>
    ''' The clause starts with vbNewLine, so it can be concatenated straight onto a statement
    ''' without running into its last token. Its eight names match the level aliases of the
    ''' all-levels revenue queries.
    ''' </summary>
    Public Function MontaSQLReceitasTodosNiveisOrderby()
        Dim strSQL As String = ""

        strSQL = strSQL & vbNewLine & " ORDER BY Nivel1, Nivel2, Nivel3, Nivel4, Nivel5, Nivel6, Nivel7, Nivel8 "
        Return strSQL
    End Function

    ''' <summary>
    ''' Its five names match the Nivel1 to Nivel5 aliases of FunMontaSQLDespesas and
    ''' FunMontaSQLDespesasAnoAnt.
    ''' </summary>
    Public Function MontaSQLDespesasNiveisOrderby()
        Dim strSQL As String = ""

        strSQL = strSQL & vbNewLine & " ORDER BY Nivel1, Nivel2, Nivel3, Nivel4, Nivel5"
        Return strSQL
    End Function

    ''' <summary>
    ''' Like MontaSQLReceitasTodosNiveis, it returns twelve columns in the same order, but reads
    ''' RELLRFBALANCOORCAMENTARIO and takes the year from glbExercicio. Example: with glbExercicio
    ''' 2021 and months 3 to 4, vlprevista is all 2021 vlinicial, bim is 2021 months 3 to 4, periodo
    ''' is 2021 months 1 to 4, and ant is 2020 months 1 to 4 of vlrealizado minus vlreducao.
    ''' </summary>
    Public Function MontaSQLReceitasTodosNiveis_AnoAnterior(parCdUG As Integer, parUGRPPS As String, parMesInicial As Short, parMesFinal As Short) As String
        Dim strSQL As String

        strSQL = "                      SELECT dbo.funRetornaNivel(nat.cdNaturezaReceita,1) as Nivel1, "
        strSQL = strSQL & vbNewLine & " dbo.funRetornaNivel(nat.cdNaturezaReceita,2) AS nivel2,"
        strSQL = strSQL & vbNewLine & " dbo.funRetornaNivel(nat.cdNaturezaReceita,3) AS nivel3,"
        strSQL = strSQL & vbNewLine & " dbo.funRetornaNivel(nat.cdNaturezaReceita,4) AS nivel4,"
        strSQL = strSQL & vbNewLine & " dbo.funRetornaNivel(nat.cdNaturezaReceita,5) AS nivel5,"
        strSQL = strSQL & vbNewLine & " dbo.funRetornaNivel(nat.cdNaturezaReceita,6) AS nivel6,"
        strSQL = strSQL & vbNewLine & " dbo.funRetornaNivel(nat.cdNaturezaReceita,7) AS nivel7,"
        strSQL = strSQL & vbNewLine & " dbo.funRetornaNivel(nat.cdNaturezaReceita,8) AS nivel8,"
        strSQL = strSQL & vbNewLine & " Sum (CASE"
        strSQL = strSQL & vbNewLine & "      WHEN dtano = " & glbExercicio & " THEN vlinicial"
        strSQL = strSQL & vbNewLine & "      ELSE 0"
        strSQL = strSQL & vbNewLine & "    END)  AS vlprevista,"
        strSQL = strSQL & vbNewLine & " Sum (CASE"
        strSQL = strSQL & vbNewLine & "        WHEN dtano = " & glbExercicio & " THEN"
        strSQL = strSQL & vbNewLine & "        CASE"
        strSQL = strSQL & vbNewLine & "          WHEN dtmes BETWEEN " & parMesInicial & " AND " & parMesFinal & " THEN vlrealizado"
        strSQL = strSQL & vbNewLine & "          ELSE 0"
        strSQL = strSQL & vbNewLine & "        End"
        strSQL = strSQL & vbNewLine & "      ELSE 0"
        strSQL = strSQL & vbNewLine & "    END)  AS vlarrecadadabim,"
        strSQL = strSQL & vbNewLine & " Sum (CASE"
        strSQL = strSQL & vbNewLine & "      WHEN dtano = " & glbExercicio & " THEN"
        strSQL = strSQL & vbNewLine & "        CASE"
        strSQL = strSQL & vbNewLine & "          WHEN dtmes <= " & parMesFinal & " THEN vlrealizado"
        strSQL = strSQL & vbNewLine & "          ELSE 0"
        strSQL = strSQL & vbNewLine & "        End"
        strSQL = strSQL & vbNewLine & "      ELSE 0"
        strSQL = strSQL & vbNewLine & "    END) AS vlarrecadadaperiodo,"
        strSQL = strSQL & vbNewLine & " Sum (CASE"
        strSQL = strSQL & vbNewLine & "      WHEN dtano = " & glbExercicio - 1 & " THEN"
        strSQL = strSQL & vbNewLine & "        CASE"
        strSQL = strSQL & vbNewLine & "          WHEN dtmes <= " & parMesFinal & " THEN vlrealizado - vlreducao"
        strSQL = strSQL & vbNewLine & "          ELSE 0"
        strSQL = strSQL & vbNewLine & "        End"
        strSQL = strSQL & vbNewLine & "      ELSE 0"
        strSQL = strSQL & vbNewLine & "    END) AS vlarrecadadaant"
        strSQL = strSQL & vbNewLine & " FROM DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO nat "
        ' The balance rows are joined directly to the nature id. Because the entity test at 470 is
        ' in WHERE, natures with no balance row drop out, unlike the current-year all-levels
        ' query.
        strSQL = strSQL & vbNewLine & "  LEFT JOIN RELLRFBALANCOORCAMENTARIO "
        strSQL = strSQL & vbNewLine & "         ON nat.idNaturezaReceita = RELLRFBALANCOORCAMENTARIO.idnaturezareceita "
        If parCdUG <> 9999 Then
            strSQL = strSQL & vbNewLine & " LEFT JOIN QueryEntidadeLRF "
            strSQL = strSQL & vbNewLine & "  ON RELLRFBALANCOORCAMENTARIO.cdEntidade = QueryEntidadeLRF.cdEntidade "
        End If
        strSQL = strSQL & vbNewLine & " WHERE RELLRFBALANCOORCAMENTARIO.cdentidade < 100"
        If parCdUG <> 9999 Then
            strSQL = strSQL & vbNewLine & " AND QueryEntidadeLRF.cdUnidadeGestora = " & parCdUG
        End If
        strSQL = strSQL & vbNewLine & " GROUP  BY dbo.funRetornaNivel(nat.cdNaturezaReceita,1),"
        strSQL = strSQL & vbNewLine & "           dbo.funRetornaNivel(nat.cdNaturezaReceita,2),"
        strSQL = strSQL & vbNewLine & "           dbo.funRetornaNivel(nat.cdNaturezaReceita,3),"
        strSQL = strSQL & vbNewLine & "           dbo.funRetornaNivel(nat.cdNaturezaReceita,4),"
        strSQL = strSQL & vbNewLine & "           dbo.funRetornaNivel(nat.cdNaturezaReceita,5),"
        strSQL = strSQL & vbNewLine & "           dbo.funRetornaNivel(nat.cdNaturezaReceita,6),"
        strSQL = strSQL & vbNewLine & "           dbo.funRetornaNivel(nat.cdNaturezaReceita,7),"
        strSQL = strSQL & vbNewLine & "           dbo.funRetornaNivel(nat.cdNaturezaReceita,8)"
        MontaSQLReceitasTodosNiveis_AnoAnterior = strSQL
    End Function

    ''' <summary>
    ''' Sums current-year expense from Despesa and SaldoDespesa by five category levels plus
    ''' cdPrograma. Every prior-year column is a constant 0. Its seventeen columns line up by
    ''' position with FunMontaSQLDespesasAnoAnt, but the non-processed column is named
    ''' vlNaoProcessadoAtu here and vlNaoProcessadoAtual there.
    ''' </summary>
    Public Function FunMontaSQLDespesas(parCdUG As Integer, parUGRPPS As String, parMesInicial As Short, parMesFinal As Short) As String
        Dim strSQL As String

        strSQL = "SELECT IIF(cdCategoriaNivel1=7 or (cdCategoriaNivel1=9 and cdPrograma=997), 7, cdCategoriaNivel1) Nivel1, "
        strSQL = strSQL & " cdCategoriaNivel2 as Nivel2, "
        strSQL = strSQL & " cdCategoriaNivel3 AS Nivel3, "
        strSQL = strSQL & " cdCategoriaNivel4 AS Nivel4, "
        strSQL = strSQL & " cdCategoriaNivel5 AS Nivel5, "
        strSQL = strSQL & " cdPrograma,  "
        ' Example: vlOrcado 1000, vlSuplementado 200, vlReducao 50, vlCreditoEspecial 30 and
        ' vlCreditoExtraord 0 give 1180. Only months up to parMesFinal count because of the WHERE
        ' at 505.
        strSQL = strSQL & " SUM(vlOrcado + vlSuplementado - vlReducao + vlCreditoEspecial + vlCreditoExtraord) AS vlOrcado, "
        strSQL = strSQL & "SUM(IIF(dtMesMovimento BETWEEN " & parMesInicial & " AND " & parMesFinal & ",vlLiquidado,0)) AS vlLiquidadoBim, "
        strSQL = strSQL & "SUM(IIF(dtMesMovimento <= " & parMesFinal & ",vlLiquidado,0)) AS vlLiquidadoPeriodo, 0 AS vlLiquidadoAnt "
        ' The non-processed amount is vlEmpenhado minus (vlAnulado plus vlLiquidado): 100 - (10 +
        ' 60) = 30.
        strSQL = strSQL & ", SUM(vlEmpenhado - (vlAnulado + vlLiquidado)) AS vlNaoProcessadoAtu, 0 AS vlNaoProcessadoAnt"
        strSQL = strSQL & ",SUM(IIF(dtMesMovimento BETWEEN " & parMesInicial & " AND " & parMesFinal & ",(vlEmpenhado - vlAnulado),0)) AS vlEmpenhadoBim "
        strSQL = strSQL & ",SUM(IIF(dtMesMovimento <= " & parMesFinal & ",(vlEmpenhado - vlAnulado),0)) AS vlEmpenhadoPeriodo, 0 AS vlEmpenhadoAnt "
        ' vlPagoPeriodo sums vlPago through parMesFinal. There is no bimester paid column.
        strSQL = strSQL & ",SUM(IIF(dtMesMovimento <= " & parMesFinal & ",(vlPago),0)) AS vlPagoPeriodo, 0 AS vlPagoAnt "

        strSQL = strSQL & " FROM Despesa, SaldoDespesa "
        strSQL = strSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "
        strSQL = strSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
        strSQL = strSQL & " AND dtMesMovimento <= " & parMesFinal & " "
        If parCdUG <> 9999 Then
            strSQL = strSQL & " AND Despesa.cdUnidadeGestora = " & parCdUG
        End If
        ' Grouping repeats the Nivel1 expression and includes cdPrograma, so each program gets its
        ' own row even when two programs share all five levels.
        strSQL = strSQL & " GROUP BY IIF(cdCategoriaNivel1=7 or (cdCategoriaNivel1=9 and cdPrograma=997), 7, cdCategoriaNivel1), "
        strSQL = strSQL & " cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdPrograma "

        FunMontaSQLDespesas = strSQL

    End Function


    ''' <summary>
    ''' Reads RelLRFBalancoOrcamentario joined to the expense nature view and splits each row into
    ''' five nature levels plus cdPrograma. Current-year and prior-year figures come from
    ''' glbExercicio and glbExercicio - 1. Example: with glbExercicio 2021 and parMesFinal 6,
    ''' vlLiquidadoAnt sums 2020 months 1 to 6.
    ''' </summary>
    Public Function FunMontaSQLDespesasAnoAnt(parCdUG As Integer, parUGRPPS As String, parMesInicial As Short, parMesFinal As Short) As String
        Dim strSQL As String

        strSQL = ""
        strSQL = strSQL & " SELECT "
        strSQL = strSQL & "    CASE"
        ' Nivel1 becomes 7 for level 1 = 7, or for level 2 = 9 with cdPrograma 997. Here the 9 is
        ' tested on level 2, not level 1. The GROUP BY at 566 repeats this same rule.
        strSQL = strSQL & "       WHEN dbo.funRetornaNivel(ND.cdNaturezaDespesa, 1) = 7"
        strSQL = strSQL & "            OR (dbo.Funretornanivel(ND.cdNaturezaDespesa, 2) = 9 AND cdPrograma = 997)"
        strSQL = strSQL & "       THEN 7"
        strSQL = strSQL & "       ELSE dbo.Funretornanivel(ND.cdNaturezaDespesa, 1)"
        strSQL = strSQL & "    END AS Nivel1,"
        strSQL = strSQL & "    dbo.Funretornanivel(ND.cdNaturezaDespesa, 2) AS Nivel2,"
        strSQL = strSQL & "    dbo.Funretornanivel(ND.cdNaturezaDespesa, 3) AS Nivel3,"
        strSQL = strSQL & "    dbo.Funretornanivel(ND.cdNaturezaDespesa, 4) AS Nivel4,"
        strSQL = strSQL & "    dbo.Funretornanivel(ND.cdNaturezaDespesa, 5) AS Nivel5,"
        strSQL = strSQL & "    cdPrograma,"
        strSQL = strSQL & "SUM(IIF(dtAno = " & glbExercicio & ",IIF(dtMes <= " & parMesFinal & ", vlInicial,0),0)) As vlOrcado, "
        strSQL = strSQL & "SUM(IIF(dtAno = " & glbExercicio & ",IIF(dtMes BETWEEN " & parMesInicial & " AND " & parMesFinal & ",vlRealizado,0),0)) As vlLiquidadoBim, "
        strSQL = strSQL & "SUM(IIF(dtAno = " & glbExercicio & ",IIF(dtMes <= " & parMesFinal & ", vlRealizado,0),0)) AS vlLiquidadoPeriodo, "
        strSQL = strSQL & "SUM(IIF(dtAno = " & glbExercicio - 1 & ",IIF(dtMes <= " & parMesFinal & ", vlRealizado,0),0)) AS vlLiquidadoAnt "
        ' The non-processed columns take vlEmpenhado minus vlRealizado over the whole year, with
        ' no month limit. Example: 2021 rows with 500 committed and 420 realized add 80.
        strSQL = strSQL & ", SUM(IIF(dtAno = " & glbExercicio & ", (vlEmpenhado - vlRealizado),0)) AS vlNaoProcessadoAtual, "
        strSQL = strSQL & " SUM(IIF(dtAno = " & glbExercicio - 1 & ", (vlEmpenhado - vlRealizado),0)) AS vlNaoProcessadoAnt"
        strSQL = strSQL & ", 0 as vlEmpenhadoBim"
        strSQL = strSQL & ", SUM(IIF(dtAno = " & glbExercicio & ",IIF(dtMes <= " & parMesFinal & ", vlEmpenhado,0),0)) AS vlEmpenhadoPeriodo "
        strSQL = strSQL & ", SUM(IIF(dtAno = " & glbExercicio - 1 & ",IIF(dtMes <= " & parMesFinal & ", vlEmpenhado,0),0)) AS vlEmpenhadoAnt "
        strSQL = strSQL & ", SUM(IIF(dtAno = " & glbExercicio & ",IIF(dtMes <= " & parMesFinal & ", vlPago,0),0)) AS vlPagoPeriodo "
        strSQL = strSQL & ", SUM(IIF(dtAno = " & glbExercicio - 1 & ",IIF(dtMes <= " & parMesFinal & ", vlPago,0),0)) AS vlPagoAnt "
        strSQL = strSQL & " FROM RelLRFBalancoOrcamentario "
        ' The INNER JOIN drops balance rows whose idNaturezaDespesa has no match in the nature
        ' view. QueryEntidadeLRF is then added by comma, with its pairing supplied at 561.
        strSQL = strSQL & " INNER JOIN DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO ND ON nd.idNaturezaDespesa = RelLRFBalancoOrcamentario.idNaturezaDespesa "
        If parCdUG <> 9999 Then
            strSQL = strSQL & ", QueryEntidadeLRF "
        End If

        strSQL = strSQL & " WHERE"
        ' Keeps level 1 = 3 or 4, the 7/7/99 pattern, and level 1 = 9 with level 2 = 9. The
        ' parentheses keep the entity and unit ANDs applying to every branch.
        strSQL = strSQL & "(  dbo.Funretornanivel(cdNaturezaDespesa, 1) = 3"
        strSQL = strSQL & "       OR dbo.Funretornanivel(cdNaturezaDespesa, 1) = 4"
        strSQL = strSQL & "       OR"
        strSQL = strSQL & "       ( dbo.Funretornanivel(cdNaturezaDespesa, 1) = 7"
        strSQL = strSQL & "           AND dbo.Funretornanivel(cdNaturezaDespesa, 2) = 7"
        strSQL = strSQL & "           AND dbo.Funretornanivel(cdNaturezaDespesa, 3) = 99"
        strSQL = strSQL & "       )"
        strSQL = strSQL & "       OR (dbo.Funretornanivel(cdNaturezaDespesa, 1) = 9 and dbo.Funretornanivel(cdNaturezaDespesa, 2) = 9)"
        strSQL = strSQL & "     )"
        If parCdUG <> 9999 Then
            strSQL = strSQL & " AND relLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
            strSQL = strSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & parCdUG
        End If
        strSQL = strSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
        strSQL = strSQL & " GROUP BY "
        strSQL = strSQL & "       CASE"
        strSQL = strSQL & "             WHEN dbo.funRetornaNivel(cdNaturezaDespesa, 1) = 7"
        strSQL = strSQL & "                  OR (dbo.Funretornanivel(cdNaturezaDespesa, 2) = 9 AND cdPrograma = 997)"
        strSQL = strSQL & "             THEN 7"
        strSQL = strSQL & "             ELSE dbo.Funretornanivel(cdNaturezaDespesa, 1)"
        strSQL = strSQL & "       END,"
        strSQL = strSQL & "       dbo.Funretornanivel(cdNaturezaDespesa, 2),"
        strSQL = strSQL & "       dbo.Funretornanivel(cdNaturezaDespesa, 3),"
        strSQL = strSQL & "       dbo.Funretornanivel(cdNaturezaDespesa, 4),"
        strSQL = strSQL & "       dbo.Funretornanivel(cdNaturezaDespesa, 5),"
        strSQL = strSQL & "       cdPrograma "

        FunMontaSQLDespesasAnoAnt = strSQL

    End Function

    ''' <summary>
    ''' Totals carried-over commitment movements by five levels of the restos expense nature. The
    ''' derived table A holds one row per restos nature and emission year, and the outer SELECT sums
    ''' its eight movement columns by level. Only commitments issued before glbExercicio count, and
    ''' only movements whose calendar month is at most pardtMesFinal.
    ''' </summary>
    Function funMontaSQL_RestosAPagar(parCdUG As Short, pardtMesFinal As Short, parImprimirIntra As Boolean) As String
        Dim sql As String = ""

        sql = ""
        sql = sql & "SELECT "
        ' The level function is called through the PPA database prefix, because cdcategoriarestos
        ' is itself computed there from idNaturezaDespesaRestos.
        sql = sql & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdcategoriarestos,1) as Nivel1,"
        sql = sql & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdcategoriarestos,2) as Nivel2,"
        sql = sql & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdcategoriarestos,3) as Nivel3,"
        sql = sql & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdcategoriarestos,4) as Nivel4,"
        sql = sql & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdcategoriarestos,5) as Nivel5,"
        sql = sql & "       Sum (vlliquidado)       vlliquidado,"
        sql = sql & "       Sum (canceladoproc)     canceladoproc,"
        sql = sql & "       Sum (canceladonaoproc)  canceladonaoproc,"
        sql = sql & "       Sum (estornoliqrestos)  estornoliqrestos,"
        sql = sql & "       Sum (pagoproc)          pagoproc,"
        sql = sql & "       Sum (pagonaoproc)       pagonaoproc,"
        sql = sql & "       Sum (retidoproc)        retidoproc,"
        sql = sql & "       Sum (retidonaoproc)     retidonaoproc "
        sql = sql & "FROM  ( "
        sql = sql & " SELECT " & glbPrefixoPPA & "PPA.dbo.funRetornaCdNaturezaDespesa(Empenho.idNaturezaDespesaRestos) as cdcategoriarestos "
        sql = sql & "      , ValoresEmpenho.dtAnoEmissao "
        ' For emission years before the prior year, a correlated subquery adds up
        ' liquidated-minus-paid restos balances recorded before glbExercicio for the same nature
        ' and year. Example: with glbExercicio 2020, 2018 and earlier use this subquery, 2019 uses
        ' the vlInicial columns at 619, and any other year gets 0.
        sql = sql & "      , CASE WHEN ValoresEmpenho.dtAnoEmissao < " & glbExercicio - 1
        sql = sql & "             THEN COALESCE((SELECT SUM(vlLiquidadoMenosEstorno - vlPagoMenosEstorno) "
        sql = sql & "                              FROM DATAVIEW_SALDO_EMPENHO_RESTOS AS SALDO"
        sql = sql & "                             INNER JOIN EMPENHO E ON E.dtAnoEmissao = SALDO.dtAnoEmissao "
        sql = sql & "                                                 AND E.nrEmpenho = SALDO.nrEmpenho "
        sql = sql & "                                                 AND E.cdUnidadeGestora = SALDO.cdUnidadeGestora "
        sql = sql & "                                                 AND E.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao "
        sql = sql & "                                                 AND Saldo.dtAnoMovimento < " & glbExercicio
        sql = sql & "                                                 AND E.idNaturezaDespesaRestos = Empenho.idNaturezaDespesaRestos "

        ' The unit filter is added inside each correlated subquery as well. When one unit is
        ' requested, these balances cover only that unit.
        If parCdUG <> 9999 Then
            sql = sql & "                                              AND Saldo.cdUnidadeGestora = " & parCdUG
        End If

        sql = sql & "                           ),0) "
        sql = sql & "             ELSE 0 END AS InscrProcExercAnt "
        sql = sql & "      , SUM(IIF(ValoresEmpenho.dtAnoEmissao = " & glbExercicio - 1 & ", vlInicialProcessado,0)) as InscrProcExercRef "
        sql = sql & "      , SUM(IIF(ValoresEmpenho.dtAnoEmissao = " & glbExercicio - 1 & ", vlInicialNaoProcessado,0)) as InscrNaoProc "
        sql = sql & "      , CASE WHEN ValoresEmpenho.dtAnoEmissao < " & glbExercicio - 1
        sql = sql & "             THEN COALESCE((SELECT SUM(vlEmpenhadoLiquido - vlLiquidadoMenosEstorno) "
        sql = sql & "                              FROM DATAVIEW_SALDO_EMPENHO_RESTOS SALDO "
        sql = sql & "                             INNER JOIN EMPENHO E ON E.dtAnoEmissao = SALDO.dtAnoEmissao "
        sql = sql & "                                                 AND E.nrEmpenho = SALDO.nrEmpenho "
        sql = sql & "                                                 AND E.cdUnidadeGestora = SALDO.cdUnidadeGestora "
        sql = sql & "                                                 AND Saldo.dtAnoMovimento < " & glbExercicio
        sql = sql & "                                                 AND E.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao "

        If parCdUG <> 9999 Then
            sql = sql & "                                              AND Saldo.cdUnidadeGestora = " & parCdUG
        End If

        sql = sql & "                                                 AND E.idNaturezaDespesaRestos = Empenho.idNaturezaDespesaRestos "
        sql = sql & "                          ),0) "
        sql = sql & "             ELSE 0 END AS InscrNaoProcAnt"
        ' COALESCE turns into 0 the sums of commitments whose LEFT JOIN to Valores found no
        ' movements.
        sql = sql & "      , COALESCE(SUM(vlLiquidadoMenosEstorno), 0) AS vlLiquidado "
        sql = sql & "      , COALESCE(SUM(vlCanceladoProcessadoMenosEstorno), 0) AS CanceladoProc "
        sql = sql & "      , COALESCE(SUM(vlCanceladoNaoProcessadoMenosEstorno), 0) AS CanceladoNaoProc "
        sql = sql & "      , COALESCE(SUM(vlEstornoLiquidado), 0) AS EstornoLiqRestos "
        sql = sql & "      , COALESCE(SUM(vlPagoProcessadoMenosEstorno), 0) AS PagoProc "
        sql = sql & "      , COALESCE(SUM(vlPagoNaoProcessadoMenosEstorno), 0) AS PagoNaoProc "
        sql = sql & "      , COALESCE(SUM(vlRetidoProcessadoMenosEstorno), 0) AS RetidoProc "
        sql = sql & "      , COALESCE(SUM(vlRetidoNaoProcessadoMenosEstorno), 0) AS RetidoNaoProc "
        ' Empenho, UnidadeGestora and ValoresEmpenho are joined by comma with conditions at 693 to
        ' 699. The LEFT JOIN binds only to ValoresEmpenho.
        sql = sql & "   FROM Empenho"
        sql = sql & "      , UnidadeGestora "
        sql = sql & "      , ValoresEmpenho "
        sql = sql & " LEFT JOIN "
        ' Valores computes net movement amounts per unit, emission year and commitment number,
        ' each as the sum of one set of movement types minus its reversal set.
        sql = sql & "   ( SELECT Movimento.cdUnidadeGestora "
        sql = sql & "          , Movimento.dtAnoEmissao "
        sql = sql & "          , Movimento.nrEmpenho "
        ' Example: 500 in types 440, 443 or 828 and 100 in types 441, 444 or 825 give
        ' vlLiquidadoMenosEstorno 400 and vlEstornoLiquidado 100.
        sql = sql & "          , SUM(CASE WHEN cdTipoMovimento in (440,443,828) THEN vlMovimento ELSE 0 END) "
        sql = sql & "            - SUM(CASE WHEN cdTipoMovimento in (441,444,825) THEN vlMovimento ELSE 0 END) vlLiquidadoMenosEstorno,"
        sql = sql & "      SUM(CASE WHEN cdTipoMovimento in (441,444,825) THEN vlMovimento ELSE 0 END) vlEstornoLiquidado,"
        ' A payment counts as processed when the movement has inprocessado = -1, or has
        ' inprocessado = 0 with inMovimentoRestos = -1. Reversals test the same flags on Pai
        ' instead. Example: a Pai row from MovimentoRestos always carries inMovimentoRestos 0, so
        ' with inprocessado 0 its reversal falls into the non-processed bucket.
        sql = sql & "      SUM(CASE WHEN cdTipoMovimento = 453        AND cdHistoricoSistema NOT IN (455) AND cdHistoricoPadrao NOT IN (576,582) AND (movimento.inprocessado = -1 OR (movimento.inprocessado = 0 AND movimento.inMovimentoRestos = -1)) THEN vlMovimento ELSE 0 END)"
        sql = sql & "    - SUM(CASE WHEN cdTipoMovimento = 454        AND cdHistoricoSistema NOT IN (456) AND cdHistoricoPadrao NOT IN (577,583) AND (pai.inprocessado = -1 OR (pai.inprocessado = 0 AND pai.inMovimentoRestos = -1)) THEN vlMovimento ELSE 0 END) vlPagoProcessadoMenosEstorno,"
        ' Non-processed payments need both flags at 0 on the movement itself. Their reversals are
        ' those where Pai fails the processed test and the listed history codes are excluded.
        sql = sql & "      SUM(CASE WHEN cdTipoMovimento = 453        AND (movimento.inprocessado = 0 AND movimento.inMovimentoRestos = 0) THEN vlMovimento ELSE 0 END)"
        sql = sql & "    - SUM(CASE WHEN cdTipoMovimento = 454        AND cdHistoricoSistema <> 512 And cdHistoricoPadrao <> 836 AND NOT ( pai.inprocessado = -1 OR ( pai.inprocessado = 0 AND pai.inmovimentorestos = -1 )) THEN vlMovimento ELSE 0 END) vlPagoNaoProcessadoMenosEstorno,"
        ' Non-processed cancellations use movement types 433 and 434 with the listed system
        ' histories. Processed cancellations at 661 sum vlReservado, not vlMovimento.
        sql = sql & "      SUM(CASE WHEN cdTipoMovimento = 433        AND cdHistoricoSistema     IN (576) THEN vlMovimento ELSE 0 END)"
        sql = sql & "    - SUM(CASE WHEN cdTipoMovimento = 434        AND cdHistoricoSistema     IN (577) THEN vlMovimento ELSE 0 END) vlCanceladoNaoProcessadoMenosEstorno,"
        sql = sql & "      SUM(CASE WHEN cdTipoMovimento = 453        AND cdHistoricoSistema     IN (536) AND cdHistoricoPadrao     IN (576) THEN vlReservado ELSE 0 END)"
        sql = sql & "    - SUM(CASE WHEN cdTipoMovimento = 454        AND cdHistoricoSistema     IN (537) AND cdHistoricoPadrao     IN (577) THEN vlReservado ELSE 0 END) vlCanceladoProcessadoMenosEstorno,"
        ' Retained amounts net types 453 or 472 against 454 or 473, split by Pai's flags for the
        ' additions and Avo's flags for the reversals. Coalesce treats a missing Avo row as flags
        ' of 0.
        sql = sql & "      SUM(CASE WHEN cdTipoMovimento in (453,472) AND cdHistoricoSistema IN (455) AND (pai.inprocessado = -1 OR (pai.inprocessado = 0 AND pai.inMovimentoRestos = -1)) THEN vlMovimento ELSE 0 END)"
        sql = sql & "    - SUM(CASE WHEN cdTipoMovimento in (454,473) AND cdHistoricoSistema IN (456) AND (Coalesce (avo.inprocessado,0) = -1 OR (Coalesce (avo.inprocessado,0) = 0 AND Coalesce (avo.inmovimentorestos, 0) = -1)) THEN vlMovimento ELSE 0 END) vlRetidoProcessadoMenosEstorno,"
        sql = sql & "      SUM(CASE WHEN cdTipoMovimento in (453,472) AND cdHistoricoSistema IN (455) AND NOT (pai.inprocessado = -1 OR (pai.inprocessado = 0 AND pai.inMovimentoRestos = -1))  THEN vlMovimento ELSE 0 END)"
        sql = sql & "    - SUM(CASE WHEN cdTipoMovimento in (454,473) AND cdHistoricoSistema IN (456) AND NOT (Coalesce (avo.inprocessado,0) = -1 OR (Coalesce (avo.inprocessado,0) = 0 AND Coalesce (avo.inmovimentorestos, 0) = -1)) THEN vlMovimento ELSE 0 END) vlRetidoNaoProcessadoMenosEstorno"
        ' Pai combines Movimento and MovimentoRestos rows, except types 464 and 465, and pairs
        ' each movement with the row whose nrSequencia equals its nrSequenciaSistema (the join at
        ' 685 to 688). MovimentoRestos rows get inMovimentoRestos 0.
        sql = sql & "     FROM Movimento,"
        sql = sql & "      (SELECT cdUnidadeGestora, nrSequencia, inProcessado, dtAnoEmissao, nrEmpenho, inMovimentoRestos FROM Movimento WHERE cdTipoMovimento NOT IN (464,465)"
        sql = sql & "        UNION"
        sql = sql & "       SELECT cdUnidadeGestora, nrSequencia, inProcessado, dtAnoEmissao, nrEmpenho, 0 inMovimentoRestos FROM MovimentoRestos WHERE cdTipoMovimento NOT IN (464,465)"
        sql = sql & "      ) Pai"
        ' Avo is built the same way as Pai and left-joined on the same four keys, so missing
        ' matches come through as NULL flags.
        sql = sql & "      LEFT JOIN"
        sql = sql & "      (SELECT cdUnidadeGestora, nrSequencia, inProcessado, dtAnoEmissao, nrEmpenho, inMovimentoRestos FROM Movimento WHERE cdTipoMovimento NOT IN (464,465)"
        sql = sql & "        UNION"
        sql = sql & "       SELECT cdUnidadeGestora, nrSequencia, inProcessado, dtAnoEmissao, nrEmpenho, 0 inMovimentoRestos FROM MovimentoRestos WHERE cdTipoMovimento NOT IN (464,465)"
        sql = sql & "      ) Avo ON Avo.cdUnidadeGestora = Pai.cdUnidadeGestora "
        sql = sql & "           AND Avo.nrSequencia = Pai.nrSequencia "
        sql = sql & "           AND Avo.dtAnoEmissao = Pai.dtAnoEmissao "
        sql = sql & "           AND Avo.nrEmpenho = Pai.nrEmpenho "
        sql = sql & " WHERE Movimento.dtAnoEmissao < " & glbExercicio
        ' Only the month of dtMovimento is compared, not its year. Movements from any earlier year
        ' with a month up to pardtMesFinal pass this test.
        sql = sql & "   AND MONTH(Movimento.dtMovimento) <= " & pardtMesFinal
        sql = sql & "   AND Movimento.idEmpenho = 1"
        sql = sql & "   AND Movimento.cdTipoMovimento in (433,434,440,441,444,443,825,828,453,454,472,473)"
        sql = sql & "   AND Movimento.cdHistoricoSistema not in (512,513)"
        sql = sql & "  AND Pai.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        sql = sql & "  AND Pai.nrSequencia = Movimento.nrSequenciaSistema"
        sql = sql & "  AND Pai.dtAnoEmissao = Movimento.dtAnoEmissao"
        sql = sql & "  AND Pai.nrEmpenho = Movimento.nrEmpenho"
        sql = sql & " GROUP BY Movimento.cdUnidadeGestora, Movimento.dtAnoEmissao, Movimento.nrEmpenho)  Valores"
        sql = sql & "       ON (ValoresEmpenho.cdunidadegestora = Valores.cdunidadegestora"
        sql = sql & "           AND ValoresEmpenho.dtanoemissao = Valores.dtanoemissao"
        sql = sql & "           AND ValoresEmpenho.nrempenho = Valores.nrempenho)"
        sql = sql & " WHERE Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
        sql = sql & " AND Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
        sql = sql & " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
        ' Only rows with nrSequenciaSubempenho 0 are used, so each commitment is counted once in
        ' ValoresEmpenho.
        sql = sql & " AND ValoresEmpenho.nrSequenciaSubempenho = 0"
        sql = sql & " AND ValoresEmpenho.dtAnoEmissao < " & glbExercicio
        sql = sql & " AND Empenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
        sql = sql & " AND ValoresEmpenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
        If parCdUG <> 9999 Then
            sql = sql & " AND ValoresEmpenho.cdUnidadeGestora = " & parCdUG
        End If
        sql = sql & " GROUP BY empenho.idnaturezadespesarestos,"
        sql = sql & "          valoresempenho.dtanoemissao "
        sql = sql & " ) A "
        ' Unless intra rows are requested, natures whose third level is '91' are dropped. The
        ' comparison is against text, so the level value is compared as a string.
        If parImprimirIntra = False Then
            sql = sql & " WHERE " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdcategoriarestos,3) <> '91' "
        End If
        ' The outer grouping folds every emission year together into one row per five-level
        ' nature.
        sql = sql & " GROUP BY "
        sql = sql & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdcategoriarestos,1),"
        sql = sql & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdcategoriarestos,2),"
        sql = sql & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdcategoriarestos,3),"
        sql = sql & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdcategoriarestos,4),"
        sql = sql & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdcategoriarestos,5)"

        Return sql
    End Function


    ''' <summary>
    ''' Builds a trial-balance style query for a date range. The inner SALDOCONTABIL sums each
    ''' unit's account movements into opening balance, debits, credits and closing balance. The
    ''' hierarchy view then rolls each account up to every parent listed for it, giving one row per
    ''' parent account and unit. parNivelAnalitico = False removes accounts of type 'A'.
    ''' </summary>
    Function funMontaSQL_SaldosContabeis(parCodigoUnidadeGestora As Integer, pardtInicial As Date, pardtFinal As Date, parNivelAnalitico As Boolean) As String
        Dim sql As String = ""

        sql = "SELECT SaldoContabil.cdUnidadeGestora, nrNivel,"
        sql = sql & " dbo.funRetornaNivel(cdNivelContabil,1) as Nivel1, "
        sql = sql & " dbo.funRetornaNivel(cdNivelContabil,2) as Nivel2, "
        sql = sql & " dbo.funRetornaNivel(cdNivelContabil,3) as Nivel3, "
        sql = sql & " dbo.funRetornaNivel(cdNivelContabil,4) as Nivel4, "
        sql = sql & " dbo.funRetornaNivel(cdNivelContabil,5) as Nivel5, "
        sql = sql & " dbo.funRetornaNivel(cdNivelContabil,6) as Nivel6, "
        sql = sql & " dbo.funRetornaNivel(cdNivelContabil,7) as Nivel7, "
        sql = sql & " DATAVIEW_CONTA_CONTABIL.cdContaContabil, cdNivelContabil, dsConta, idTipoConta,"
        sql = sql & " SUM(vlSaldoAnterior) vlSaldoAnterior,"
        ' The sign gives the side: a negative sum is shown as 'C', and zero or positive as 'D'.
        ' The same rule applies to the current balance at 736.
        sql = sql & " CASE WHEN SUM(vlSaldoAnterior) < 0 THEN 'C' ELSE 'D' END AS inDCSaldoAnterior,"
        sql = sql & " SUM(vlDebito) vlDebito, SUM(vlCredito) vlCredito,"
        sql = sql & " SUM(vlSaldoAtual) vlSaldoAtual,"
        sql = sql & " CASE WHEN SUM(VLSALDOATUAL) < 0 THEN 'C' ELSE 'D' END AS inDCSaldoAtual"
        sql = sql & " FROM (SELECT CDUNIDADEGESTORA, CDCONTACONTABIL,"
        ' Dates are formatted through Format6 as mm/dd/yyyy inside # delimiters. The opening
        ' balance takes month-0 rows plus anything dated before pardtInicial. Example: 03/01/2020
        ' to 03/31/2020 puts month-0 rows and January to February into vlSaldoAnterior, March into
        ' debits and credits, and everything through March 31 into vlSaldoAtual.
        sql = sql & "       SUM(CASE WHEN DTMESMOVIMENTO = 0 OR DTMOVIMENTO < #" & Format6(pardtInicial, "mm/dd/yyyy", 0, 0) & "# THEN vlSaldoMenosEstorno ELSE 0 END) VLSALDOANTERIOR,"
        sql = sql & "       SUM(CASE WHEN DTMESMOVIMENTO > 0 AND DTMOVIMENTO BETWEEN #" & Format6(pardtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "# THEN VLDEBITOLIQUIDO ELSE 0 END) VLDEBITO,"
        sql = sql & "       SUM(CASE WHEN DTMESMOVIMENTO > 0 AND DTMOVIMENTO BETWEEN #" & Format6(pardtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "# THEN VLCREDITOLIQUIDO ELSE 0 END) VLCREDITO,"
        sql = sql & "       SUM(CASE WHEN DTMOVIMENTO <= #" & Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "# THEN vlSaldoMenosEstorno ELSE 0 END) VLSALDOATUAL"
        sql = sql & "       FROM DATAVIEW_SALDO_CONTA_CONTABIL"
        ' Rows are read from January 1 of the start date's year, so month-0 rows must carry a date
        ' inside this range to reach the opening balance.
        sql = sql & "       WHERE DTMOVIMENTO BETWEEN #01/01/" & Year(pardtInicial) & "# AND #" & Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "#"

        If Not parCodigoUnidadeGestora = 9999 Then
            sql = sql & "       AND cdUnidadeGestora = " & parCodigoUnidadeGestora
        End If

        ' Only rows whose idBCTEFinanceiro equals the adjusted "N" value are summed.
        sql = sql & "          AND idBCTEFinanceiro = " & funSQLAjustaString("N")
        ' Each hierarchy row links the account to one parent, and the join to
        ' DATAVIEW_CONTA_CONTABIL on the parent code is what shows the balance under that
        ' ancestor.
        sql = sql & "       GROUP BY CDUNIDADEGESTORA, CDCONTACONTABIL) SALDOCONTABIL INNER JOIN DATAVIEW_HIERARQUIA_PLANO_CONTA"
        sql = sql & " ON SALDOCONTABIL.CDCONTACONTABIL = DATAVIEW_HIERARQUIA_PLANO_CONTA.CDCONTACONTABIL"
        sql = sql & " INNER JOIN DATAVIEW_CONTA_CONTABIL"
        sql = sql & " ON DATAVIEW_CONTA_CONTABIL.CDCONTACONTABIL = DATAVIEW_HIERARQUIA_PLANO_CONTA.CDCONTACONTABILPAI"
        ' DATAVIEW_PLANO_CONTA_NIVEL supplies nrNivel, which is part of the grouping.
        sql = sql & " INNER JOIN DATAVIEW_PLANO_CONTA_NIVEL"
        sql = sql & " ON DATAVIEW_CONTA_CONTABIL.idPlanoContaNivel=DATAVIEW_PLANO_CONTA_NIVEL.idPlanoContaNivel"

        If parNivelAnalitico = False Then
            sql = sql & " WHERE idTipoConta <> 'A' "
        End If

        sql = sql & " GROUP BY "
        sql = sql & " nrNivel,"
        sql = sql & " SaldoContabil.cdUnidadeGestora, "
        sql = sql & " dbo.funRetornaNivel(cdNivelContabil,1), "
        sql = sql & " dbo.funRetornaNivel(cdNivelContabil,2), "
        sql = sql & " dbo.funRetornaNivel(cdNivelContabil,3), "
        sql = sql & " dbo.funRetornaNivel(cdNivelContabil,4), "
        sql = sql & " dbo.funRetornaNivel(cdNivelContabil,5), "
        sql = sql & " dbo.funRetornaNivel(cdNivelContabil,6), "
        sql = sql & " dbo.funRetornaNivel(cdNivelContabil,7), "
        sql = sql & " DATAVIEW_CONTA_CONTABIL.cdContaContabil, cdNivelContabil, dsConta, idTipoConta"
        ' HAVING drops parent accounts whose opening, debit, credit and closing sums are all zero
        ' or NULL.
        sql = sql & " HAVING COALESCE(SUM(vlSaldoAnterior),0) <> 0 OR"
        sql = sql & "        COALESCE(SUM(vlDebito),0) <> 0 OR"
        sql = sql & "        COALESCE(SUM(vlCredito),0) <> 0 OR"
        sql = sql & "        COALESCE(SUM(vlSaldoAtual),0) <> 0"

        Return sql
    End Function
End Class
