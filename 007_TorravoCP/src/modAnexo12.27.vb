' Builds the explanatory-note block of the sheet and the SQL that feeds the revenue and
' budget-correction figures for this annex. funImprimeNotaExplicativa writes a title row and then
' wraps a free text over merged cells, advancing the shared row counter locLinhaXLS one row per
' printed line. funRetornaValorCorrecao runs an aggregate query on expense movements and returns a
' single sum. The two funMontaSQLModelo2015 functions only assemble query strings for their
' callers. Those strings depend on module-level settings such as glfDataInicial, glfDataFinal,
' glfCdUG, inGrupo, glfModelo, glfNivel and glbExercicio, which must be set before the functions
' are called.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports VBLibrary
Imports SULibrary

Partial Public Module modAnexo12

    'Variável Global

#Region "Funções internas"

    ''' <summary>
    ''' Prints parTitulo on the current row and then consumes parTexto line by line. Each line is
    ''' merged across parColIni..parColFim, printed and followed by a row skip. Because parTexto is
    ''' ByRef, the caller's string is empty when the function returns.
    ''' </summary>
    Private Function funImprimeNotaExplicativa(parTitulo As String, ByRef parTexto As String, _
                                               parColIni As Short, _
                                             parColFim As Short) As Boolean

        Dim locTexto As String = ""
        ' First guess, in characters, of how much text fits on one line. The Do loop below shrinks
        ' or grows this value until the line just fits.
        Dim locPosTextoAux As Short = 270
        Dim locPosTexto As Short
        Dim locPosTexto1 As Short
        Dim locPosTexto2 As Short
        Dim locPosTexto3 As Short
        ' Width budget of the merged cell, in the same units as the per-character estimate used in
        ' the fit test.
        Dim locTamCelula As Short = 18720
        Dim locUltimaLetra As String = ""
        Dim locTextoAux As String = ""

        Dim locTamColETam As Integer
        parTexto = parTexto

        '-------------------------------------
        'Função que imprime notas explicativas.
        '-------------------------------------

        If parColFim = 7 Then
            ' Only the difference from 7 counts in the fit test. With parColFim = 7 each character
            ' costs (10-7)*15 = 45 units, so 45*L+135 <= 18720 allows at most L = 413 characters.
            ' With any other column the cost per character is 0, so the fit test never fails and a
            ' line runs until the next CR+LF or the end of the text.
            locTamColETam = 10
        Else
            locTamColETam = 7
        End If

        ' The title gets its own merged row before any text line is printed.
        subXLSAgrupaCelulas(locLinhaXLS, parColIni, locLinhaXLS, parColFim, 0, False)

        subXLSImprimeCelula(parTitulo, locLinhaXLS, parColIni, "J", 0, 0, "", 0, 0, "S", 0, "", True, 0)

        subXLSPulaLinha(1, locLinhaXLS)


        'Imprime o texto
        While VB6Methods.Len6(parTexto) > 0
            'Definir a posição do texto
            locPosTextoAux = 270
            'Verificando a qtde caracteres contidos no texto da área de impressão.
            Do
                'Preenchendo a variável com os caracteres contidos no texto da área de impressão
                locTexto = Left(parTexto, locPosTextoAux)

                'Verificando se o texto caberá entro do tamanho da célula (deixando uma distância de cerca de 1cm para cada lado) - se não couber, diminui um caracter
                If ((locTamColETam - 7) * 15 * VB6Methods.Len6(locTexto) + 135) > locTamCelula Then
                    ' The candidate is too wide, so one character is dropped and the test runs
                    ' again.
                    locPosTextoAux = locPosTextoAux - 1
                Else
                    'Testa se a última letra + o texto restante cabe na célula. Caso não caiba, o texto deve ser quebrado
                    locTextoAux = Left(parTexto, locPosTextoAux + 1)

                    'Pega o último caracter do texto que será impresso.
                    locUltimaLetra = Mid(parTexto, locPosTextoAux + 1, 1)

                    'Se a última letra + o texto restante não couber na célula ou estiver vazio, quebra o texto...
                    If locUltimaLetra = "" Or ((locTamColETam - 7) * 15 * VB6Methods.Len6(locTextoAux) + 135) > locTamCelula Then
                        ' Exit when the text ends right after the candidate, or when one more
                        ' character would overflow. With the 45-unit cost, 413 characters give
                        ' exactly 18720, which is not greater, while 414 would overflow. So
                        ' locTexto settles at 413 characters.
                        Exit Do
                    Else
                        ' One more character still fits, so the candidate grows and the loop
                        ' repeats.
                        locPosTextoAux = locPosTextoAux + 1
                    End If
                End If
            Loop


            'QUEBRANDO O TEXTO
            'Verifica se existe uma quebra de linha no texto que será impresso.
            locPosTexto = InStr(locTexto, Chr(13) & Chr(10))

            'Se não existir quebra de linha.
            If locPosTexto = 0 Then
                'Verifica se o último caracter é um espaço.
                locUltimaLetra = Right(locTexto, 1)
                locUltimaLetra = LCase(locUltimaLetra)

                'Se o último caracter não for um espaço...
                If Not locUltimaLetra = " " And Not locUltimaLetra = "," And Not locUltimaLetra = "." And Not locUltimaLetra = ":" And Not locUltimaLetra = ";" Then

                    'Verificando se o próximo será espaço ou começo de palavra
                    locUltimaLetra = Mid(parTexto, VB6Methods.Len6(locTexto) + 1, 1)

                    ' The chunk already reaches the end of the text, so the whole chunk is printed
                    ' and parTexto becomes empty, which ends the While.
                    If (locUltimaLetra = "") Then
                        parTexto = Mid(parTexto, VB6Methods.Len6(locTexto) + 1)

                        'Chegar no fim do texto.
                    Else
                        locUltimaLetra = LCase(locUltimaLetra)

                        ' The chunk ends mid-word and the next character is also a letter, so a
                        ' break point inside the chunk is searched for.
                        If Not locUltimaLetra = " " And Not locUltimaLetra = "," And Not locUltimaLetra = "." And Not locUltimaLetra = ":" And Not locUltimaLetra = ";" Then

                            'Procura o último espaço existente.
                            locPosTexto1 = InStrRev(locTexto, " ")
                            ' Of the last space, comma and period, the one furthest right wins.
                            ' InStrRev returns 0 when a character is absent, so 0 remains only
                            ' when none of the three occurs.
                            locPosTexto2 = InStrRev(locTexto, ",")
                            locPosTexto3 = InStrRev(locTexto, ".")
                            If locPosTexto1 < locPosTexto2 Or locPosTexto1 < locPosTexto3 Then
                                If locPosTexto2 < locPosTexto3 Then
                                    locPosTexto1 = locPosTexto3
                                Else
                                    locPosTexto1 = locPosTexto2
                                End If
                            End If

                            ' A break point is used only if it falls within the last 15
                            ' characters. For a 413-character chunk, a separator at 405 is used
                            ' (405 >= 398). A separator at 390, or none at all (0), makes the
                            ' whole chunk print and the word continue on the next row.
                            If locPosTexto1 < VB6Methods.Len6(locTexto) - 15 Then
                                'Não tem espaço, deve-se imprimir a linha inteira e ignorar o resto.
                                parTexto = Mid(parTexto, VB6Methods.Len6(locTexto) + 1)
                            Else
                                'Separa o último espaço para colocar o resto no começo da próxima linha
                                locTexto = Left(parTexto, locPosTexto1 - 1)
                                ' The line ends before position locPosTexto1, and the remainder
                                ' resumes right after that character.
                                parTexto = Mid(parTexto, locPosTexto1 + 1)
                            End If
                        Else
                            ' The next character is itself a separator, so the chunk is cut
                            ' cleanly at its full length.
                            parTexto = Mid(parTexto, VB6Methods.Len6(locTexto) + 1)
                        End If
                    End If
                Else
                    'o último caracter é um espaço. Deve-se imprimir a linha inteira e ignorar o resto.
                    parTexto = Mid(parTexto, VB6Methods.Len6(locTexto) + 1)
                End If
            Else
                'Existe uma quebra de linha no meio do texto. Separa onde tem as quebra de linha para serem impressas separadamente.
                locTexto = Left(parTexto, locPosTexto - 1)
                ' Skips the two characters of the CR+LF pair, so the next line starts with the
                ' text that followed it. A blank line in the source becomes an empty printed row.
                parTexto = Mid(parTexto, locPosTexto + 2)
            End If
            '---------------------------------------------------------------------------------------------------------

            'Imprimindo o texto.
            subXLSAgrupaCelulas(locLinhaXLS, parColIni, locLinhaXLS, parColFim, 0, False)

            ' Each line repeats the same merge, print and row skip as the title, so locLinhaXLS
            ' ends just below the last line printed.
            subXLSImprimeCelula(locTexto, locLinhaXLS, parColIni, "J", 0, 0, "", 0, 0, "S", 0, "", True, 0)

            subXLSPulaLinha(1, locLinhaXLS)
        End While

        ' Always returns True. The result carries no error information.
        funImprimeNotaExplicativa = True

    End Function

    ''' <summary>
    ''' Returns the summed expense movements of history codes 551, 552 and 553, filtered by up to
    ''' three levels of the expense nature. A level argument of 0 or less adds no filter for that
    ''' level. If the query cannot be opened, no value is assigned and the Decimal result stays 0.
    ''' </summary>
    Private Function funRetornaValorCorrecao(ByVal parNivel1 As Short, ByVal parNivel2 As Short, ByVal parNivel3 As Short, parConsideraIntra As Boolean) As Decimal

        Dim locMontaSQL As String
        Dim locSaldoCorrecao As DAORecordset


        '--------------------------------------------------------------------------------
        'Essa função tem o objetivo de retornar a correção orçamentária.
        'Sua utilização mais freqüente é para recuperar a correção orçamentária
        'advinda de uma classificação funcional ou mesmo dentro de uma classificação
        'funcional
        '--------------------------------------------------------------------------------

        locMontaSQL = "SELECT COALESCE(SUM(vlMovimento),0) AS vlCorrecao "
        ' Movements join Despesa on both unit and expense code. Each expense links to the nature
        ' table in the PPA database named by glbPrefixoPPA.
        locMontaSQL = locMontaSQL & " FROM Despesa, Movimento, "
        locMontaSQL = locMontaSQL & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesa ND"
        locMontaSQL = locMontaSQL & " WHERE Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        locMontaSQL = locMontaSQL & " AND Despesa.cdDespesa = Movimento.cdDespesa "
        locMontaSQL = locMontaSQL & " AND cdHistoricoSistema IN (551, 552, 553) "
        ' Only the month of dtMovimento is compared, not the year. With glfDataFinal in June,
        ' movements of months 1 to 6 are summed.
        locMontaSQL = locMontaSQL & " AND Month(dtmovimento) <= " & Month(CDate(glfDataFinal))
        locMontaSQL = locMontaSQL & " AND Despesa.idNaturezaDespesa = ND.idNaturezaDespesa"

        ' parConsideraIntra selects which side of level 3 = 91 is kept: True keeps only that
        ' value, False excludes it.
        locMontaSQL = locMontaSQL & " AND dbo.Funretornanivel (nd.cdNaturezaDespesa, 3) " & IIf(parConsideraIntra, " = 91", " <> 91")


        'Pegando a natureza de despesa de acordo com o modelo selecionado.
        If parNivel1 > 0 Then
            ' Example: parNivel1 = 3, parNivel2 = 0, parNivel3 = 0 adds only the level-1 test, so
            ' the query sums every level-2 and level-3 value under 3.
            locMontaSQL = locMontaSQL & " AND dbo.Funretornanivel (nd.cdNaturezaDespesa, 1) = " & CStr(parNivel1)
        End If
        If parNivel2 > 0 Then
            locMontaSQL = locMontaSQL & " AND dbo.Funretornanivel (nd.cdNaturezaDespesa, 2) = " & CStr(parNivel2)
        End If
        If parNivel3 > 0 Then
            ' This test is combined with the level-3 condition added above. With parConsideraIntra
            ' True, any parNivel3 other than 91 leaves no matching rows and the sum is 0.
            locMontaSQL = locMontaSQL & " AND dbo.Funretornanivel (nd.cdNaturezaDespesa, 3) = " & CStr(parNivel3)
        End If

        ' When glfCdUG is anything other than "9999", the units are limited to the list held in
        ' inGrupo.
        If glfCdUG <> "9999" Then
            locMontaSQL = locMontaSQL & " AND Despesa.cdUnidadeGestora IN " & inGrupo
        End If
        '------------------------------------------------------------------------------------------------------

        If supCreateRecordset(locMontaSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenForwardOnly, glbPlataforma, locSaldoCorrecao) = 0 Then
            'Retornando o valor de uma correção orçamentária.
            funRetornaValorCorrecao = locSaldoCorrecao!vlCorrecao.value
            ' COALESCE makes the single row hold 0 when no movement matches, so the field read
            ' above is never NULL.
            locSaldoCorrecao.close
        End If

    End Function

    ''' <summary>
    ''' Builds a revenue query returning one row per nature up to the chosen depth. Its columns are
    ''' eight level numbers, a label, and initial forecast, updated forecast, period revenue and
    ''' year revenue. Each nature's sums are taken from the values of its hierarchy children.
    ''' </summary>
    Private Function funMontaSQLModelo2015_Receitas() As String

        Dim locMontaSql As String = ""
        Dim locNaturezaReceitaRegra As New NaturezaReceitaRegraSRV

        ' The third argument matches the alias SaldoReceita used in the subquery where the four
        ' exclusion filters from this service are inserted.
        locNaturezaReceitaRegra.Inicializar(VB6Methods.CDate6("01/01/" & glbExercicio), glbPrefixoPPA & "PPA.dbo.", "SaldoReceita", 0)
        ' In Visual Basic, concatenating Nothing with & yields an empty string, so the appends
        ' below start from nothing.
        locMontaSql = Nothing


        ' The eight level columns come first. The fallback row at the end and the ORDER BY 1,2,3
        ' rely on this column order.
        locMontaSql = locMontaSql & " SELECT  dbo.Funretornanivel (cdNaturezaReceita, 1) AS Nivel1"          '--Nat. de Receita
        locMontaSql = locMontaSql & "        ,dbo.Funretornanivel (cdNaturezaReceita, 2) AS Nivel2"          '--Nat. de Receita
        locMontaSql = locMontaSql & "        ,dbo.Funretornanivel (cdNaturezaReceita, 3) AS Nivel3"          '--Nat. de Receita
        locMontaSql = locMontaSql & "        ,dbo.Funretornanivel (cdNaturezaReceita, 4) AS Nivel4"          '--Nat. de Receita
        locMontaSql = locMontaSql & "        ,dbo.Funretornanivel (cdNaturezaReceita, 5) AS Nivel5"          '--Nat. de Receita
        locMontaSql = locMontaSql & "        ,dbo.Funretornanivel (cdNaturezaReceita, 6) AS Nivel6"          '--Nat. de Receita
        locMontaSql = locMontaSql & "        ,dbo.Funretornanivel (cdNaturezaReceita, 7) AS Nivel7"          '--Nat. de Receita
        locMontaSql = locMontaSql & "        ,dbo.Funretornanivel (cdNaturezaReceita, 8) AS Nivel8"          '--Nat. de Receita

        If glfRetornaNivelNoSQL Then
            ' With this flag set, the label is a code built from level 1, level 2 and the nature's
            ' depth. For example, levels 1 and 7 at depth 2 give "172".
            locMontaSql = locMontaSql & "   , cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 1) as varchar) + cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 2) as varchar) + cast(nv.nrNivel as varchar) dsCatEconomica "
        Else
            locMontaSql = locMontaSql & "   , dsNaturezaReceita                          AS dsCatEconomica "          '--Nat de Receita
        End If
        ' The outer sums add up the subquery values of every child nature that the hierarchy links
        ' to the parent row.
        locMontaSql = locMontaSql & "        ,Sum (vlPrevisaoInicial) AS vlPrevisaoInicial "          '--Nat de Receita
        locMontaSql = locMontaSql & "        ,Sum (vlPrevistaAno) AS vlPrevistaAno "          '--Nat de Receita
        locMontaSql = locMontaSql & "        ,Sum (vlArrecadadoBim) AS vlArrecadadoBim "          '--Nat de Receita
        locMontaSql = locMontaSql & "        ,Sum (vlArrecadadoAno) AS vlArrecadadoAno "          '--Nat de Receita
        locMontaSql = locMontaSql & " FROM DATAVIEW_NATUREZA_RECEITA  NR "
        ' The hierarchy join fans each parent nature out to its child natures, so a parent row
        ' totals everything beneath it.
        locMontaSql = locMontaSql & "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita H ON H.idNaturezaReceitaPai = NR.idNaturezaReceita  "
        locMontaSql = locMontaSql & "     LEFT JOIN (  "
        locMontaSql = locMontaSql & "        SELECT  SaldoReceita.idNaturezaReceita, "
        ' Forecast values are cumulative up to glfDataFinal, as is the year-to-date revenue. Only
        ' vlArrecadadoBim is restricted to the period from glfDataInicial to glfDataFinal.
        locMontaSql = locMontaSql & "              Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlReceitaPrevistaInicialmenosDeducoes ELSE 0 END) AS vlPrevisaoInicial, "
        locMontaSql = locMontaSql & "              Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlReceitaPrevistaLiquida ELSE 0 END) AS vlPrevistaAno, "
        locMontaSql = locMontaSql & "              Sum (CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlReceitaArrecadadaLiquida ELSE 0 END) AS vlArrecadadoBim, "
        locMontaSql = locMontaSql & "              Sum (CASE WHEN dtmovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlReceitaArrecadadaLiquida ELSE 0 END) AS vlArrecadadoAno "
        locMontaSql = locMontaSql & "        FROM  Receita  "
        locMontaSql = locMontaSql & "              INNER JOIN DATAVIEW_SALDO_RECEITA SaldoReceita ON Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora AND Receita.cdReceita = SaldoReceita.cdReceita  "
        locMontaSql = locMontaSql & "        WHERE (  "
        ' Natures matched by the four credit-operation filters of NaturezaReceitaRegraSRV are
        ' removed before any value is summed.
        locMontaSql = locMontaSql & "                 NOT " & locNaturezaReceitaRegra.ObterSQLFiltroOPCreditoContratualExterno
        locMontaSql = locMontaSql & "            AND  NOT " & locNaturezaReceitaRegra.ObterSQLFiltroOPCreditoContratualInterno
        locMontaSql = locMontaSql & "            AND  NOT " & locNaturezaReceitaRegra.ObterSQLFiltroOPCreditoMobiliariaExterno
        locMontaSql = locMontaSql & "            AND  NOT " & locNaturezaReceitaRegra.ObterSQLFiltroOPCreditoMobiliariaInterno
        ' Rows whose level 2 is 0 are also left out of the values.
        locMontaSql = locMontaSql & "                 AND dbo.funRetornaNivel(cdNaturezaReceita, 2) > 0 "
        locMontaSql = locMontaSql & "              ) "

        ' The same unit restriction as elsewhere, applied to the balance rows.
        If glfCdUG <> "9999" Then
            locMontaSql = locMontaSql & "              AND SaldoReceita.cdUnidadeGestora IN " & inGrupo
        End If
        locMontaSql = locMontaSql & "        GROUP BY SaldoReceita.idNaturezaReceita "
        ' A LEFT JOIN keeps natures without values at this stage. The HAVING clause below is what
        ' drops them.
        locMontaSql = locMontaSql & "     ) Valor ON Valor.idNaturezaReceita = H.idNaturezaReceita "
        locMontaSql = locMontaSql & "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaNivel NV "
        locMontaSql = locMontaSql & "             ON NV.idNaturezaReceitaNivel = NR.idNaturezaReceitaNivel "
        ' For glbExercicio 2016 or earlier, the list becomes ( 1, 2, 9). From 2017 on it is ( 1,
        ' 2).
        locMontaSql = locMontaSql & " WHERE  dbo.Funretornanivel (cdNaturezaReceita, 1) IN ( 1, 2" & If(glbExercicio <= 2016, ", 9", Nothing) & ")"

        ' The grouped model always stops at depth 3. Otherwise depth glfNivel from the module
        ' settings is used.
        locMontaSql = locMontaSql & "        AND nv.nrNivel <= " & If(glfModelo = enumAnexo12Modelo.anexo12Agrupado, 3, glfNivel)
        ' The grouping repeats the eight level expressions and the same label expression chosen by
        ' glfRetornaNivelNoSQL, so it matches the SELECT list.
        locMontaSql = locMontaSql & " GROUP BY  dbo.Funretornanivel (cdNaturezaReceita, 1)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (cdNaturezaReceita, 2)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (cdNaturezaReceita, 3)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (cdNaturezaReceita, 4)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (cdNaturezaReceita, 5)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (cdNaturezaReceita, 6)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (cdNaturezaReceita, 7)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (cdNaturezaReceita, 8)"
        If glfRetornaNivelNoSQL Then
            locMontaSql = locMontaSql & "   , cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 1) as varchar) + cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 2) as varchar) + cast(nv.nrNivel as varchar)"
        Else
            locMontaSql = locMontaSql & "       , dsNaturezaReceita "
        End If

        ' A group whose four sums are all NULL had no joined values, so the nature is not listed.
        locMontaSql = locMontaSql & " HAVING         "
        locMontaSql = locMontaSql & "     Sum (vlPrevisaoInicial) IS NOT NULL "
        locMontaSql = locMontaSql & "     OR Sum (vlPrevistaAno) IS NOT NULL "
        locMontaSql = locMontaSql & "     OR Sum (vlArrecadadoBim) IS NOT NULL "
        locMontaSql = locMontaSql & "     OR Sum (vlArrecadadoAno) IS NOT NULL "
        locMontaSql = locMontaSql & "      "
        ' Up to 2016, a fixed zero-valued row for 9.9.9 is appended. It has the same thirteen
        ' columns, in the same order, as the main SELECT.
        If glbExercicio <= 2016 Then
            locMontaSql = locMontaSql & " UNION  "
            locMontaSql = locMontaSql & " SELECT 9 AS Nivel1, "
            locMontaSql = locMontaSql & "        9 AS Nivel2, "
            locMontaSql = locMontaSql & "        9 AS Nivel3, "
            locMontaSql = locMontaSql & "        0 AS Nivel4, "
            locMontaSql = locMontaSql & "        0 AS Nivel5, "
            locMontaSql = locMontaSql & "        0 AS Nivel6, "
            locMontaSql = locMontaSql & "        0 AS Nivel7, "
            locMontaSql = locMontaSql & "        0 AS Nivel8, "
            If glfRetornaNivelNoSQL Then
                ' This matches the code format built by the flag branch above: levels 9 and 9 at
                ' depth 2.
                locMontaSql = locMontaSql & "     '992',"
            Else
                locMontaSql = locMontaSql & "     'Recursos Arrecadados em Exercícios Anteriores (III)', "
            End If
            locMontaSql = locMontaSql & "        0 AS vlPrevisaoInicial, "
            locMontaSql = locMontaSql & "        0 AS vlPrevistaAno, "
            locMontaSql = locMontaSql & "        0 AS vlArrecadadoBim, "
            locMontaSql = locMontaSql & "        0 AS vlArrecadadoAno "
            ' The fixed row is added only when no nature with levels 9, 9 and 9 exists, so a real
            ' one is never duplicated.
            locMontaSql = locMontaSql & " WHERE NOT EXISTS (SELECT dbo.Funretornanivel (cdNaturezaReceita, 1)"
            locMontaSql = locMontaSql & "                     FROM DATAVIEW_NATUREZA_RECEITA"
            locMontaSql = locMontaSql & "                    WHERE dbo.Funretornanivel (cdNaturezaReceita, 1) = 9"
            locMontaSql = locMontaSql & "                          AND dbo.Funretornanivel (cdNaturezaReceita, 2) = 9"
            locMontaSql = locMontaSql & "                          AND dbo.Funretornanivel (cdNaturezaReceita, 3) = 9)"
        End If
        ' Sorting by the first three level columns places the fixed row among the real rows.
        locMontaSql = locMontaSql & " ORDER BY 1,2,3 "
        Return locMontaSql

    End Function

    ''' <summary>
    ''' Builds a query that sums the forecast-correction movements per revenue nature up to the
    ''' chosen depth. Each parent row totals its hierarchy children, as in the revenue query. The
    ''' result is two SELECTs with identical column lists joined by UNION, which also discards
    ''' identical rows.
    ''' </summary>
    Private Function funMontaSQLModelo2015_CorrecaoOrcamentaria() As String

        Dim locMontaSql As String = ""
        Dim locNaturezaReceitaRegra As New NaturezaReceitaRegraSRV

        ' The alias VALOR passed here matches the outer subquery alias, because the exclusion
        ' filters in this query are placed in the outer WHERE clauses.
        locNaturezaReceitaRegra.Inicializar(VB6Methods.CDate6("01/01/" & glbExercicio), glbPrefixoPPA & "PPA.dbo.", "VALOR", 0)
        locMontaSql = Nothing

        locMontaSql = locMontaSql & " SELECT  dbo.Funretornanivel (NR.cdNaturezaReceita, 1) AS Nivel1"
        locMontaSql = locMontaSql & "       ,dbo.Funretornanivel (NR.cdNaturezaReceita, 2) AS Nivel2"
        locMontaSql = locMontaSql & "       ,dbo.Funretornanivel (NR.cdNaturezaReceita, 3) AS Nivel3"
        locMontaSql = locMontaSql & "       ,dbo.Funretornanivel (NR.cdNaturezaReceita, 4) AS Nivel4"
        locMontaSql = locMontaSql & "       ,dbo.Funretornanivel (NR.cdNaturezaReceita, 5) AS Nivel5"
        locMontaSql = locMontaSql & "       ,dbo.Funretornanivel (NR.cdNaturezaReceita, 6) AS Nivel6"
        locMontaSql = locMontaSql & "       ,dbo.Funretornanivel (NR.cdNaturezaReceita, 7) AS Nivel7"
        locMontaSql = locMontaSql & "       ,dbo.Funretornanivel (NR.cdNaturezaReceita, 8) AS Nivel8"
        ' Returns eight level columns and one sum, the same shape in both halves of the UNION.
        locMontaSql = locMontaSql & "       ,SUM (vlCorrecao) AS vlCorrecao "
        locMontaSql = locMontaSql & " FROM DATAVIEW_NATUREZA_Receita NR "
        ' As in the revenue query, the hierarchy links each parent nature to the children whose
        ' corrections it totals.
        locMontaSql = locMontaSql & "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita  H ON H.idNaturezaReceitaPai = NR.idNaturezaReceita  "
        locMontaSql = locMontaSql & "     INNER JOIN ( "
        locMontaSql = locMontaSql & "     SELECT  "
        locMontaSql = locMontaSql & "        Receita.idNaturezaReceita, "
        locMontaSql = locMontaSql & "        MOVIMENTO.dtMovimento,  "
        locMontaSql = locMontaSql & "        dnr.cdNaturezaReceita, "
        locMontaSql = locMontaSql & "        MOVIMENTO.cdTipoMovimento,  "
        locMontaSql = locMontaSql & "        MOVIMENTO.cdUnidadeGestora, "
        ' Movements matching the locPrevRec condition add their value, and all others subtract it.
        ' For example, 100 matching and 30 not matching give 70.
        locMontaSql = locMontaSql & "        SUM(IIF(" & locPrevRec.SqlReestimativaReceitaComReestimativaDeducaoEstorno & ", vlMovimento, vlMovimento *-1)) AS vlCorrecao "
        locMontaSql = locMontaSql & "     FROM Receita "
        locMontaSql = locMontaSql & "     INNER JOIN Movimento ON Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora AND Receita.cdReceita = Movimento.cdReceita "
        locMontaSql = locMontaSql & "     INNER JOIN dataview_natureza_receita dnr on dnr.idNaturezaReceita =  receita.idNaturezaReceita "
        locMontaSql = locMontaSql & "     WHERE 1 = 1 "
        If glfCdUG <> "9999" Then
            locMontaSql = locMontaSql & "  AND Receita.CDUNIDADEGESTORA IN " & inGrupo
        End If
        ' locPrevRec.SqlReestimativa limits the movements to those that enter the correction sum.
        locMontaSql = locMontaSql & "        AND " & locPrevRec.SqlReestimativa
        locMontaSql = locMontaSql & "     GROUP BY  "
        locMontaSql = locMontaSql & "        Receita.idNaturezaReceita,  "
        locMontaSql = locMontaSql & "        MOVIMENTO.dtMovimento, "
        locMontaSql = locMontaSql & "        MOVIMENTO.cdTipoMovimento, "
        locMontaSql = locMontaSql & "        MOVIMENTO.cdUnidadeGestora, "
        ' Grouping by dtMovimento keeps each movement date in the subquery, so the outer date cut
        ' below can still be applied.
        locMontaSql = locMontaSql & "        dnr.cdNaturezaReceita "
        locMontaSql = locMontaSql & "     ) VALOR ON VALOR.idNaturezaReceita = H.idNaturezaReceita  "
        locMontaSql = locMontaSql & "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaNivel NV ON NV.idNaturezaReceitaNivel = NR.idNaturezaReceitaNivel  "
        locMontaSql = locMontaSql & "  WHERE 1 = 1  "
        locMontaSql = locMontaSql & "            AND  NOT " & locNaturezaReceitaRegra.ObterSQLFiltroOPCreditoContratualExterno
        locMontaSql = locMontaSql & "            AND  NOT " & locNaturezaReceitaRegra.ObterSQLFiltroOPCreditoContratualInterno
        locMontaSql = locMontaSql & "            AND  NOT " & locNaturezaReceitaRegra.ObterSQLFiltroOPCreditoMobiliariaExterno
        locMontaSql = locMontaSql & "            AND  NOT " & locNaturezaReceitaRegra.ObterSQLFiltroOPCreditoMobiliariaInterno
        ' Corrections are cumulative up to glfDataFinal, with no start date.
        locMontaSql = locMontaSql & "     AND dtMovimento <= " & funSQLAjustaData(glfDataFinal)
        If glfCdUG <> "9999" Then
            ' The unit restriction is applied both inside the subquery and here on its rows.
            locMontaSql = locMontaSql & "        AND VALOR.cdUnidadeGestora IN " & inGrupo
        End If

        ' The same depth rule as the revenue query: 3 for the grouped model, otherwise glfNivel.
        locMontaSql = locMontaSql & "     AND nv.nrNivel <= " & If(glfModelo = enumAnexo12Modelo.anexo12Agrupado, 3, glfNivel)

        locMontaSql = locMontaSql & " GROUP BY  dbo.Funretornanivel (NR.cdNaturezaReceita, 1)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (NR.cdNaturezaReceita, 2)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (NR.cdNaturezaReceita, 3)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (NR.cdNaturezaReceita, 4)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (NR.cdNaturezaReceita, 5)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (NR.cdNaturezaReceita, 6)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (NR.cdNaturezaReceita, 7)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (NR.cdNaturezaReceita, 8)"

        ' The second branch repeats the first one and adds the level-2 <> 0 test on the parent
        ' nature.
        locMontaSql = locMontaSql & " UNION "
        locMontaSql = locMontaSql & " SELECT  dbo.Funretornanivel (NR.cdNaturezaReceita, 1) AS Nivel1"
        locMontaSql = locMontaSql & "       ,dbo.Funretornanivel (NR.cdNaturezaReceita, 2) AS Nivel2"
        locMontaSql = locMontaSql & "       ,dbo.Funretornanivel (NR.cdNaturezaReceita, 3) AS Nivel3"
        locMontaSql = locMontaSql & "       ,dbo.Funretornanivel (NR.cdNaturezaReceita, 4) AS Nivel4"
        locMontaSql = locMontaSql & "       ,dbo.Funretornanivel (NR.cdNaturezaReceita, 5) AS Nivel5"
        locMontaSql = locMontaSql & "       ,dbo.Funretornanivel (NR.cdNaturezaReceita, 6) AS Nivel6"
        locMontaSql = locMontaSql & "       ,dbo.Funretornanivel (NR.cdNaturezaReceita, 7) AS Nivel7"
        locMontaSql = locMontaSql & "       ,dbo.Funretornanivel (NR.cdNaturezaReceita, 8) AS Nivel8"
        locMontaSql = locMontaSql & "       ,Sum (VALOR.vlCorrecao) AS vlCorrecao "
        locMontaSql = locMontaSql & "     FROM DATAVIEW_NATUREZA_Receita NR "
        locMontaSql = locMontaSql & "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita  H ON H.idNaturezaReceitaPai = NR.idNaturezaReceita "
        locMontaSql = locMontaSql & "     INNER JOIN ( "
        locMontaSql = locMontaSql & "        SELECT  "
        locMontaSql = locMontaSql & "           Receita.idNaturezaReceita, "
        locMontaSql = locMontaSql & "           MOVIMENTO.dtMovimento,  "
        locMontaSql = locMontaSql & "           MOVIMENTO.cdTipoMovimento,  "
        locMontaSql = locMontaSql & "           MOVIMENTO.cdUnidadeGestora, "
        locMontaSql = locMontaSql & "           dnr.cdNaturezaReceita, "
        ' The same sign rule as in the first branch, so matching groups produce identical rows
        ' that the UNION merges.
        locMontaSql = locMontaSql & "           SUM(IIF(" & locPrevRec.SqlReestimativaReceitaComReestimativaDeducaoEstorno & ", vlMovimento, vlMovimento *-1)) AS vlCorrecao "
        locMontaSql = locMontaSql & "           FROM Receita "
        locMontaSql = locMontaSql & "        INNER JOIN Movimento ON Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora AND Receita.cdReceita = Movimento.cdReceita "
        locMontaSql = locMontaSql & "        INNER JOIN dataview_natureza_receita dnr on dnr.idNaturezaReceita =Receita.idNaturezaReceita   "

        locMontaSql = locMontaSql & "        WHERE 1 = 1 "
        If glfCdUG <> "9999" Then
            locMontaSql = locMontaSql & " AND Receita.CDUNIDADEGESTORA in " & inGrupo
        End If
        locMontaSql = locMontaSql & "           AND " & locPrevRec.SqlReestimativa
        locMontaSql = locMontaSql & "  GROUP BY  "
        locMontaSql = locMontaSql & "        Receita.idNaturezaReceita,  "
        locMontaSql = locMontaSql & "        MOVIMENTO.dtMovimento, "
        locMontaSql = locMontaSql & "        MOVIMENTO.cdTipoMovimento, "
        locMontaSql = locMontaSql & "        MOVIMENTO.cdUnidadeGestora,dnr.cdNaturezaReceita "
        locMontaSql = locMontaSql & "     ) VALOR ON VALOR.idNaturezaReceita = H.idNaturezaReceita  "
        locMontaSql = locMontaSql & "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaNivel NV ON NV.idNaturezaReceitaNivel = NR.idNaturezaReceitaNivel  "
        locMontaSql = locMontaSql & " WHERE   "
        ' Depth and date cut are applied before the exclusion filters, which does not change the
        ' result because every condition is combined with AND.
        locMontaSql = locMontaSql & "     nv.nrNivel <= " & If(glfModelo = enumAnexo12Modelo.anexo12Agrupado, 3, glfNivel)
        locMontaSql = locMontaSql & "     AND dtMovimento <= " & funSQLAjustaData(glfDataFinal)
        locMontaSql = locMontaSql & "      "
        ' Parent natures whose level 2 is 0 are left out of this branch only.
        locMontaSql = locMontaSql & "     AND dbo.funRetornaNivel(NR.cdNaturezaReceita, 2) <> 0 "
        locMontaSql = locMontaSql & "     AND  NOT " & locNaturezaReceitaRegra.ObterSQLFiltroOPCreditoContratualExterno
        locMontaSql = locMontaSql & "     AND  NOT " & locNaturezaReceitaRegra.ObterSQLFiltroOPCreditoContratualInterno
        locMontaSql = locMontaSql & "     AND  NOT " & locNaturezaReceitaRegra.ObterSQLFiltroOPCreditoMobiliariaExterno
        locMontaSql = locMontaSql & "     AND  NOT " & locNaturezaReceitaRegra.ObterSQLFiltroOPCreditoMobiliariaInterno
        If glfCdUG <> "9999" Then
            locMontaSql = locMontaSql & " AND Valor.cdUnidadeGestora in " & inGrupo
        End If
        locMontaSql = locMontaSql & " GROUP BY  dbo.Funretornanivel (NR.cdNaturezaReceita, 1)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (NR.cdNaturezaReceita, 2)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (NR.cdNaturezaReceita, 3)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (NR.cdNaturezaReceita, 4)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (NR.cdNaturezaReceita, 5)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (NR.cdNaturezaReceita, 6)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (NR.cdNaturezaReceita, 7)"
        locMontaSql = locMontaSql & "          ,dbo.Funretornanivel (NR.cdNaturezaReceita, 8)"
        ' The ORDER BY applies to the combined UNION result, sorted by the first three level
        ' columns.
        locMontaSql = locMontaSql & " ORDER  BY 1, 2, 3 "

        ' Only the string is returned. Running the query and reading vlCorrecao is left to the
        ' caller.
        Return locMontaSql

    End Function

#End Region

End Module
