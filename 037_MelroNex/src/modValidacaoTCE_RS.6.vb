' Prints the revenue-category critique section of a validation report, writing every line through
' sugGravaLogStatusRel. ImprimeCriticaRelacReceita first walks the module recordset snpArquivo
' from its current position. For each row it queries Receita for entries under that row's
' category, flagging categories that still need to be split and revenues registered with levels
' 3–8 all zero. It then runs its own grouped query over Receita joined with SaldoReceita and flags
' those same shallow categories when they have collected revenue up to glbMesFinal. The
' module-level flags locPrimeiraCritica and locImprimiuCabecalho make the column header print only
' once, just before the first critique, and record that it was printed.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6StandardModule
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls.modSUControls
Imports SULibrary.modSUTaskScheduler
Imports CP.Geral.modDTLocaliza
Imports SULibrary.modSUTipoObjeto
Imports SULibrary
Imports Torravo.CP.modConstantesGerais
Imports Torravo.CP
Imports SULibrary.CadTipoTemplate
Imports System.Windows.Forms
Partial Module modValidacaoTCE_RS


    ''' <summary>
    ''' Expects snpArquivo to be open with the columns Nivel1–Nivel8, idContaRedutora,
    ''' cdUnidadeGestora and Receita. The routine moves that recordset forward in place and never
    ''' rewinds it. If a query cannot be created, it returns at once.
    ''' </summary>
    Private Sub ImprimeCriticaRelacReceita()
        Dim locRsCatEconomica As DAORecordset
        Dim locRsExecucao As DAORecordset
        Dim locLinhaCat As String = ""
        ' Reset on every call, so each call prints its own header before its first critique,
        ' whichever of the three checks produces that critique.
        locPrimeiraCritica = True

        ' locNivelN is the lower bound and locNivelNB the upper bound of level N in the
        ' child-category query below. Both start as copies of the current row, so any level the
        ' nested tests leave alone must match exactly.
        Dim locNivel1 As Object = 0
        Dim locNivel2 As Object = 0
        Dim locNivel3 As Object = 0
        Dim locNivel4 As Object = 0
        Dim locNivel5 As Object = 0
        Dim locNivel6 As Object = 0
        Dim locNivel7 As Object = 0
        Dim locNivel8 As Short = 0
        Dim locNivel1B As Object = 0
        Dim locNivel2B As Object = 0
        Dim locNivel3B As Object = 0
        Dim locNivel4B As Object = 0
        Dim locNivel5B As Object = 0
        Dim locNivel6B As Object = 0
        Dim locNivel7B As Object = 0
        Dim locNivel8B As Short = 0

        ' Rows are read in the order snpArquivo supplies them. The loop ends at EOF or at the
        ' first row whose Nivel8 is non-zero (see the final Else), so rows after that row are
        ' never checked.
        While Not snpArquivo.EOF
            locNivel1 = snpArquivo("Nivel1").Value
            locNivel1B = snpArquivo("Nivel1").Value
            locNivel2 = snpArquivo("Nivel2").Value
            locNivel2B = snpArquivo("Nivel2").Value
            locNivel3 = snpArquivo("Nivel3").Value
            locNivel3B = snpArquivo("Nivel3").Value
            locNivel4 = snpArquivo("Nivel4").Value
            locNivel4B = snpArquivo("Nivel4").Value
            locNivel5 = snpArquivo("Nivel5").Value
            locNivel5B = snpArquivo("Nivel5").Value
            locNivel6 = snpArquivo("Nivel6").Value
            locNivel6B = snpArquivo("Nivel6").Value
            locNivel7 = snpArquivo("Nivel7").Value
            locNivel7B = snpArquivo("Nivel7").Value
            locNivel8 = snpArquivo("Nivel8").Value
            locNivel8B = snpArquivo("Nivel8").Value

            ' The nested tests find the deepest non-zero level of the row's category. The level
            ' just below it gets lower bound 1 (its value 0 plus 1), and every deeper level is
            ' opened to its full range: 9 for levels 2–4 and 99 for levels 5–8. Example: for
            ' 4.1.2.0.0.0.0.0 the deepest non-zero level is Nivel3. The query then accepts Nivel4
            ' from 1 to 9 and Nivel5–Nivel8 from 0 to 99, which is any category beneath 4.1.2 but
            ' not 4.1.2 itself.
            If snpArquivo("Nivel8").Value = 0 Then    'Código besta, mas pq sopre a necessidade de trocar a sintax
                If snpArquivo("Nivel7").Value = 0 Then
                    If snpArquivo("Nivel6").Value = 0 Then
                        If snpArquivo("Nivel5").Value = 0 Then
                            If snpArquivo("Nivel4").Value = 0 Then
                                If snpArquivo("Nivel3").Value = 0 Then
                                    ' Only level 1 is set here, so any level-2 value from 1 to 9
                                    ' counts as a subdivision.
                                    If snpArquivo("Nivel2").Value = 0 Then
                                        locNivel2 = snpArquivo("Nivel2").Value + 1
                                        locNivel2B = 9
                                        locNivel3B = 9    'Código besta, mas pq sopre a necessidade de trocar a sintax
                                        locNivel4B = 9    'Código besta, mas pq sopre a necessidade de trocar a sintax
                                        locNivel5B = 99     'Código besta, mas pq sopre a necessidade de trocar a sintax
                                        locNivel6B = 99   'Código besta, mas pq sopre a necessidade de trocar a sintax
                                        locNivel7B = 99   'Código besta, mas pq sopre a necessidade de trocar a sintax
                                        locNivel8B = 99  'Código besta, mas pq sopre a necessidade de trocar a sintax
                                    Else
                                        locNivel3 = snpArquivo("Nivel3").Value + 1
                                        locNivel3B = 9
                                        locNivel4B = 9    'Código besta, mas pq sopre a necessidade de trocar a sintax
                                        locNivel5B = 99     'Código besta, mas pq sopre a necessidade de trocar a sintax
                                        locNivel6B = 99   'Código besta, mas pq sopre a necessidade de trocar a sintax
                                        locNivel7B = 99   'Código besta, mas pq sopre a necessidade de trocar a sintax
                                        locNivel8B = 99  'Código besta, mas pq sopre a necessidade de trocar a sintax
                                    End If
                                Else
                                    locNivel4 = snpArquivo("Nivel4").Value + 1
                                    locNivel4B = 9
                                    locNivel5B = 99     'Código besta, mas pq sopre a necessidade de trocar a sintax
                                    locNivel6B = 99   'Código besta, mas pq sopre a necessidade de trocar a sintax
                                    locNivel7B = 99   'Código besta, mas pq sopre a necessidade de trocar a sintax
                                    locNivel8B = 99  'Código besta, mas pq sopre a necessidade de trocar a sintax
                                End If
                            Else
                                locNivel5 = snpArquivo("Nivel5").Value + 1
                                locNivel5B = 99     'Código besta, mas pq sopre a necessidade de trocar a sintax
                                locNivel6B = 99   'Código besta, mas pq sopre a necessidade de trocar a sintax
                                locNivel7B = 99   'Código besta, mas pq sopre a necessidade de trocar a sintax
                                locNivel8B = 99  'Código besta, mas pq sopre a necessidade de trocar a sintax
                            End If
                        Else
                            locNivel6 = snpArquivo("Nivel6").Value + 1
                            locNivel6B = 99   'Código besta, mas pq sopre a necessidade de trocar a sintax
                            locNivel7B = 99   'Código besta, mas pq sopre a necessidade de trocar a sintax
                            locNivel8B = 99  'Código besta, mas pq sopre a necessidade de trocar a sintax
                        End If
                    Else
                        locNivel7 = snpArquivo("Nivel7").Value + 1
                        locNivel7B = 99   'Código besta, mas pq sopre a necessidade de trocar a sintax
                        locNivel8B = 99  'Código besta, mas pq sopre a necessidade de trocar a sintax
                    End If
                Else
                    locNivel8 = snpArquivo("Nivel8").Value + 1
                    locNivel8B = 99  'Código besta, mas pq sopre a necessidade de trocar a sintax
                End If

                locLinhaCat = locNivel1 & locNivel2 & locNivel3 & locNivel4 & Format6(locNivel5, "00") & Format6(locNivel6, "00") & Format6(locNivel7, "00") & Format6(locNivel8, "00")

                '**** Busca Saldos de Execução ****
                glbSQL = "SELECT * FROM Receita"
                glbSQL = glbSQL & " WHERE"
                ' Rows with idContaRedutora = 2 are searched under level-1 category 9 instead of
                ' their own Nivel1. Every other row matches its Nivel1 exactly, because locNivel1
                ' and locNivel1B both hold it.
                If snpArquivo("idContaRedutora").Value = 2 Then
                    glbSQL = glbSQL & " (cdCategoriaNivel1 >= 9 And cdCategoriaNivel1 <= 9)"
                Else
                    glbSQL = glbSQL & " (cdCategoriaNivel1 >= " & locNivel1 & " And cdCategoriaNivel1 <= " & locNivel1B & ")"
                End If
                glbSQL = glbSQL & " AND (cdCategoriaNivel2 >= " & locNivel2 & " And cdCategoriaNivel2 <= " & locNivel2B & ")"
                glbSQL = glbSQL & " AND (cdCategoriaNivel3 >= " & locNivel3 & " And cdCategoriaNivel3 <= " & locNivel3B & ")"
                glbSQL = glbSQL & " AND (cdCategoriaNivel4 >= " & locNivel4 & " And cdCategoriaNivel4 <= " & locNivel4B & ")"
                glbSQL = glbSQL & " AND (cdCategoriaNivel5 >= " & locNivel5 & " And cdCategoriaNivel5 <= " & locNivel5B & ")"
                glbSQL = glbSQL & " AND (cdCategoriaNivel6 >= " & locNivel6 & " And cdCategoriaNivel6 <= " & locNivel6B & ")"
                glbSQL = glbSQL & " AND (cdCategoriaNivel7 >= " & locNivel7 & " And cdCategoriaNivel7 <= " & locNivel7B & ")"
                glbSQL = glbSQL & " AND (cdCategoriaNivel8 >= " & locNivel8 & " And cdCategoriaNivel8 <= " & locNivel8B & ")"
                ' If the recordset cannot be created, the routine returns here and skips the
                ' remaining rows and the collected-revenue check.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Leitura, glbPlataforma, locRsExecucao) Then Exit Sub
                ' Any Receita row inside the range means the category still has subdivisions. Only
                ' one critique line is printed for the row, however many subdivisions exist.
                If Not locRsExecucao.EOF Then
                    ' The header goes out only before the first critique of this call. The same
                    ' block is repeated in the other two checks so that whichever check fires
                    ' first prints it.
                    If locPrimeiraCritica Then
                        locImprimiuCabecalho = True
                        sugGravaLogStatusRel("====================================================================================================================================", False)
                        sugGravaLogStatusRel("  UG  Receita  Categoria Econômica  Descrição da Categoria Econômica           Observação                                           ", False)
                        sugGravaLogStatusRel("", False)
                        locPrimeiraCritica = False
                    End If
                    ' Built from the row's own levels rather than from the adjusted search bounds,
                    ' so the printed code is the row's category. Levels 1–4 are concatenated as
                    ' they stand and levels 5–8 are zero-padded to two digits, giving the 12
                    ' characters the mask expects. Example: 4,1,2,0,0,0,0,0 becomes 412000000000,
                    ' printed as 4.1.2.0.00.00.00.00.
                    locLinhaCat = snpArquivo("Nivel1").Value & snpArquivo("Nivel2").Value & snpArquivo("Nivel3").Value & snpArquivo("Nivel4").Value & Format6(snpArquivo("Nivel5").Value, "00") & Format6(snpArquivo("Nivel6").Value, "00") & Format6(snpArquivo("Nivel7").Value, "00") & Format6(snpArquivo("Nivel8").Value, "00")

                    ' Builds fixed-width columns that line up under the header. The UG is
                    ' zero-padded to four digits (5 becomes 0005) and the revenue code is padded
                    ' with spaces to eight characters.
                    locLinha = (Format6(snpArquivo("cdUnidadeGestora").Value, "0000")) & Space(1)
                    locLinha = locLinha & Format6(snpArquivo("Receita").Value, "@@@@@@@@") & Space(2)
                    locLinha = locLinha & Format6(locLinhaCat, "&.&.&.&.&&.&&.&&.&&") & Space(2)
                    ' For rows with idContaRedutora = 2, the description is looked up with level 1
                    ' forced to 9, the same substitution the query used. The printed code above
                    ' still shows the row's own Nivel1.
                    If (snpArquivo("idContaRedutora").Value = 2) Then
                        locdsCatEconomica = funBuscaCatEconomica(9, snpArquivo("Nivel2").Value, snpArquivo("Nivel3").Value,
                                             snpArquivo("Nivel4").Value, snpArquivo("Nivel5").Value, snpArquivo("Nivel6").Value,
                                             snpArquivo("Nivel7").Value, snpArquivo("Nivel8").Value, False, #12/30/1899#, 0, False)
                    Else
                        locdsCatEconomica = funBuscaCatEconomica(snpArquivo("Nivel1").Value, snpArquivo("Nivel2").Value, snpArquivo("Nivel3").Value,
                                             snpArquivo("Nivel4").Value, snpArquivo("Nivel5").Value, snpArquivo("Nivel6").Value,
                                             snpArquivo("Nivel7").Value, snpArquivo("Nivel8").Value, False, #12/30/1899#, 0, False)
                    End If
                    ' Pads the description with spaces and then cuts it to exactly 43 characters,
                    ' so the observation column starts at the same position on every line. Longer
                    ' descriptions are truncated.
                    locLinha = locLinha & Mid((locdsCatEconomica & Space(43)), 1, 43)
                    locLinha = locLinha & "Categoria Econômica Invalida, Deverá ser Desdobrada"

                    sugGravaLogStatusRel(locLinha, False)
                End If
                ' Closed on each pass so that only one child-search recordset is open at a time.
                locRsExecucao.Close()

                ' Levels 3–8 all zero means the revenue sits at level two or above; a row with
                ' only level 1 set also matches. This test runs whether or not subdivisions were
                ' found, so one row can produce both critiques.
                If snpArquivo("Nivel3").Value = 0 And snpArquivo("Nivel4").Value = 0 And snpArquivo("Nivel5").Value = 0 And snpArquivo("Nivel6").Value = 0 _
                 And snpArquivo("Nivel7").Value = 0 And snpArquivo("Nivel8").Value = 0 Then
                    If locPrimeiraCritica Then
                        locImprimiuCabecalho = True
                        sugGravaLogStatusRel("====================================================================================================================================", False)
                        sugGravaLogStatusRel("  UG  Receita  Categoria Econômica  Descrição da Categoria Econômica           Observação                                           ", False)
                        sugGravaLogStatusRel("", False)
                        locPrimeiraCritica = False
                    End If
                    ' Uses the same 12-character code layout and masking as the first critique.
                    locLinhaCat = snpArquivo("Nivel1").Value & snpArquivo("Nivel2").Value & snpArquivo("Nivel3").Value & snpArquivo("Nivel4").Value & Format6(snpArquivo("Nivel5").Value, "00") & Format6(snpArquivo("Nivel6").Value, "00") & Format6(snpArquivo("Nivel7").Value, "00") & Format6(snpArquivo("Nivel8").Value, "00")

                    locLinha = (Format6(snpArquivo("cdUnidadeGestora").Value, "0000")) & Space(1)
                    locLinha = locLinha & Format6(snpArquivo("Receita").Value, "@@@@@@@@") & Space(2)
                    locLinha = locLinha & Format6(locLinhaCat, "&.&.&.&.&&.&&.&&.&&") & Space(2)

                    ' Applies the same level-1 substitution for idContaRedutora = 2 as the first
                    ' critique.
                    If (snpArquivo("idContaRedutora").Value = 2) Then
                        locdsCatEconomica = funBuscaCatEconomica(9, snpArquivo("Nivel2").Value, snpArquivo("Nivel3").Value,
                                                 snpArquivo("Nivel4").Value, snpArquivo("Nivel5").Value, snpArquivo("Nivel6").Value,
                                                 snpArquivo("Nivel7").Value, snpArquivo("Nivel8").Value, False, #12/30/1899#, 0, False)
                    Else
                        locdsCatEconomica = funBuscaCatEconomica(snpArquivo("Nivel1").Value, snpArquivo("Nivel2").Value, snpArquivo("Nivel3").Value,
                                                 snpArquivo("Nivel4").Value, snpArquivo("Nivel5").Value, snpArquivo("Nivel6").Value,
                                                 snpArquivo("Nivel7").Value, snpArquivo("Nivel8").Value, False, #12/30/1899#, 0, False)
                    End If
                    locLinha = locLinha & Mid((locdsCatEconomica & Space(43)), 1, 43)
                    ' Uses the same line layout as the first critique; only the observation text
                    ' differs.
                    locLinha = locLinha & "Receita não pode estar cadastrada no segundo nível"

                    sugGravaLogStatusRel(locLinha, False)
                End If
            Else
                ' A non-zero Nivel8 ends the whole scan, not just the processing of this row.
                Exit While
            End If
            ' Advances the caller's recordset. Because it is never repositioned afterwards, it is
            ' left at EOF or at the row that stopped the loop.
            snpArquivo.MoveNext()
        End While


        ' Independent of snpArquivo. Totals each revenue's budgeted and collected amounts and
        ' keeps only categories whose levels 3–8 are zero. The grouping also includes
        ' cdFonteRecurso, so a revenue with several resource sources yields one row, and possibly
        ' one critique, per source.
        glbSQL = "SELECT Receita.cdUnidadeGestora, Receita.cdReceita as Receita, cdCategoriaNivel1 AS Nivel1, cdCategoriaNivel2 AS Nivel2,"
        glbSQL = glbSQL & " cdCategoriaNivel3 AS Nivel3, cdCategoriaNivel4 AS Nivel4,"
        glbSQL = glbSQL & " cdCategoriaNivel5 AS Nivel5, cdCategoriaNivel6 AS Nivel6,"
        glbSQL = glbSQL & " cdCategoriaNivel7 AS Nivel7, cdCategoriaNivel8 AS Nivel8, cdFonteRecurso,"
        ' The IIf inside SUM counts a month's amount only when dtMesMovimento is at or before
        ' glbMesFinal. Later months add 0, but their rows still join the group.
        glbSQL = glbSQL & " SUM(iif(dtMesMovimento <= " & glbMesFinal & ",vlReceitaPrevista,0)) AS Orcada,"
        glbSQL = glbSQL & " SUM(iif(dtMesMovimento <= " & glbMesFinal & ",vlReceitaArrecadada,0)) AS Arrecadada"
        glbSQL = glbSQL & " FROM SaldoReceita, Receita"
        ' The join matches on both cdReceita and cdUnidadeGestora, so balances are attributed only
        ' to the same revenue within the same UG.
        glbSQL = glbSQL & " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
        glbSQL = glbSQL & " AND SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND cdCategoriaNivel3 = 0 AND cdCategoriaNivel4 = 0"
        glbSQL = glbSQL & " AND cdCategoriaNivel5 = 0 AND cdCategoriaNivel6 = 0"
        glbSQL = glbSQL & " AND cdCategoriaNivel7 = 0 AND cdCategoriaNivel8 = 0"
        glbSQL = glbSQL & " GROUP BY Receita.cdUnidadeGestora, Receita.cdReceita, cdCategoriaNivel1, cdCategoriaNivel2,"
        glbSQL = glbSQL & " cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5,"
        glbSQL = glbSQL & " cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8, cdFonteRecurso"
        ' Ordered by category levels, so critiques for the same category come out together across
        ' UGs.
        glbSQL = glbSQL & " ORDER BY cdCategoriaNivel1, cdCategoriaNivel2,"
        glbSQL = glbSQL & " cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5,"
        glbSQL = glbSQL & " cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8"
        ' On failure the routine returns without printing any collected-revenue critique. The
        ' first loop's output has already been written.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Leitura, glbPlataforma, locRsCatEconomica) Then Exit Sub
        While Not locRsCatEconomica.EOF
            ' Only a positive collected total triggers this critique. A category with a budget but
            ' nothing collected, or with a negative total, is not reported.
            If locRsCatEconomica("Arrecadada").Value() > 0 Then
                If locPrimeiraCritica Then
                    locImprimiuCabecalho = True
                    sugGravaLogStatusRel("====================================================================================================================================", False)
                    sugGravaLogStatusRel("  UG  Receita  Categoria Econômica  Descrição da Categoria Econômica           Observação                                           ", False)
                    sugGravaLogStatusRel("", False)
                    locPrimeiraCritica = False
                End If
                ' Uses the same code layout as the first loop: levels 1–4 as they stand and levels
                ' 5–8 zero-padded, for 12 characters in total.
                locLinhaCat = locRsCatEconomica("Nivel1").Value & locRsCatEconomica("Nivel2").Value & locRsCatEconomica("Nivel3").Value & locRsCatEconomica("Nivel4").Value & Format6(locRsCatEconomica("Nivel5").Value, "00") & Format6(locRsCatEconomica("Nivel6").Value, "00") & Format6(locRsCatEconomica("Nivel7").Value, "00") & Format6(locRsCatEconomica("Nivel8").Value, "00")

                locLinha = (Format6(locRsCatEconomica("cdUnidadeGestora").Value, "0000")) & Space(1)
                locLinha = locLinha & Format6(locRsCatEconomica("Receita").Value, "@@@@@@@@") & Space(2)
                locLinha = locLinha & Format6(locLinhaCat, "&.&.&.&.&&.&&.&&.&&") & Space(2)
                ' Unlike the first loop, this query does not read idContaRedutora, so the
                ' description always uses the row's own Nivel1.
                locdsCatEconomica = funBuscaCatEconomica(locRsCatEconomica("Nivel1").Value, locRsCatEconomica("Nivel2").Value, locRsCatEconomica("Nivel3").Value,
                                                         locRsCatEconomica("Nivel4").Value, locRsCatEconomica("Nivel5").Value, locRsCatEconomica("Nivel6").Value,
                                                         locRsCatEconomica("Nivel7").Value, locRsCatEconomica("Nivel8").Value, False, #12/30/1899#, 0, False)
                ' Uses the same fixed 43-character description column as the earlier critiques,
                ' keeping all three kinds of line aligned under one header.
                locLinha = locLinha & Mid((locdsCatEconomica & Space(43)), 1, 43)
                locLinha = locLinha & "Categoria Econômica Inválida."
                sugGravaLogStatusRel(locLinha, False)
            End If

            locRsCatEconomica.MoveNext()
        End While
        locRsCatEconomica.Close()

    End Sub

End Module
