' Builds SQL fragments and totals for the current net revenue figure, and keeps the lists of
' revenue-nature codes that count as deductions. The two public totalling routines each run a
' first query for the revenue rows and a second for the Fundeb deduction rows, then subtract the
' second from the first. InicializaConfiguracoesReceita must run before the deduction lists are
' read: it recreates the module-level lists and fills them for the chosen fiscal year. The two
' condition builders at the end turn such a list into a chain of prefix LIKE tests on
' Natureza.cdNaturezaReceita. The SQL fragments here reference an outer table or alias named
' RelLRFBalancoOrcamentario, so they only work when embedded in a query that provides it.
Imports VBLibrary.Utils.VariaveisGlobais

Imports SULibrary
Imports SULibrary.Utils
Imports VBLibrary.Utils

Imports SULibrary.Utils.TiposDeDados

Partial Public Module modAnexo03_RREO

    ''' <summary>
    ''' Returns a correlated scalar subquery, so the outer query must expose
    ''' RelLRFBalancoOrcamentario with dtMes and dtAno. It sums vlRealizado for cdConta 5 rows in
    ''' the same month and year whose cdCategoriaEconomica matches one of two digit patterns. Digits
    ''' 1 to 4 are tested one at a time and digits 5 and 6 as a pair. A code beginning 172138
    ''' matches the first pattern, and one beginning 171808 matches the second. COALESCE returns 0
    ''' when nothing matches.
    ''' </summary>
    Private Function funDeducaoFundebExercicioAnterior172138() As String
        funDeducaoFundebExercicioAnterior172138 =
                        "SELECT COALESCE(SUM(RelLRFRCLDeducao.vlRealizado),0)" & _
                        "  FROM RelLRFRCLDeducao" & _
                        " WHERE RelLRFRCLDeducao.dtMes = RelLRFBalancoOrcamentario.dtMes" & _
                        "   AND RelLRFRCLDeducao.dtAno = RelLRFBalancoOrcamentario.dtAno" & _
                        "   AND RelLRFRCLDeducao.cdConta = 5" & _
                        "   AND ((Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 1, 1)) = 1" & _
                        "   AND Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 2, 1)) = 7" & _
                        "   AND Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 3, 1)) = 2" & _
                        "   AND Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 4, 1)) = 1" & _
                        "   AND Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)) = 38)" & _
                        "   OR (Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 1, 1)) = 1" & _
                        "   AND Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 2, 1)) = 7" & _
                        "   AND Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 3, 1)) = 1" & _
                        "   AND Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 4, 1)) = 8" & _
                        "   AND Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)) = 08))"
    End Function


    ''' <summary>
    ''' Returns a parenthesised derived table aliased RelLRFBalancoOrcamentario, so outer fragments
    ''' that reference that name read these grouped sums instead of raw rows. Rows with a zero
    ''' realised value, a non-positive category or month 0 are dropped before grouping.
    ''' </summary>
    Private Function funSQLRelLRFBalancoOrcamentario(parEntidade As Integer,
                                                     parUtilizaEntidade As Boolean) As String

        funSQLRelLRFBalancoOrcamentario = _
            "	(SELECT "

        ' cdEntidade must be selected only when it is also added to GROUP BY further down; these
        ' two checks on parUtilizaEntidade have to stay in step.
        If parUtilizaEntidade Then
            funSQLRelLRFBalancoOrcamentario = funSQLRelLRFBalancoOrcamentario & _
            "         cdEntidade, "

        End If

        funSQLRelLRFBalancoOrcamentario = funSQLRelLRFBalancoOrcamentario & _
            "         dtMes, dtAno, cdCategoriaEconomica, idNaturezaReceita," & _
            "         SUM(vlRealizado) as vlRealizado, SUM(vlReducao) as vlReducao," & _
            "	        SUM(vlAtualizado) as vlAtualizado" & _
            "    FROM RelLRFBalancoOrcamentario" & _
            "   WHERE cdCategoriaEconomica > 0" & _
            "     AND vlRealizado <> 0 " & _
            "     AND dtMes > 0"

        ' Only the value 300 filters on equality. Any other value selects every entity below it,
        ' so 200 yields cdEntidade < 200.
        If parEntidade = 300 Then
            funSQLRelLRFBalancoOrcamentario = funSQLRelLRFBalancoOrcamentario & _
                                              " AND RelLRFBalancoOrcamentario.cdEntidade = " & parEntidade
        Else
            funSQLRelLRFBalancoOrcamentario = funSQLRelLRFBalancoOrcamentario & _
                                              " AND RelLRFBalancoOrcamentario.cdEntidade < " & parEntidade
        End If

        funSQLRelLRFBalancoOrcamentario = funSQLRelLRFBalancoOrcamentario & _
            "    GROUP BY dtMes, dtAno, cdCategoriaEconomica, idNaturezaReceita "

        If parUtilizaEntidade Then
            funSQLRelLRFBalancoOrcamentario = funSQLRelLRFBalancoOrcamentario & _
            "         ,cdEntidade"
        End If

        funSQLRelLRFBalancoOrcamentario = funSQLRelLRFBalancoOrcamentario & _
            "  ) RelLRFBalancoOrcamentario"

    End Function


    ''' <summary>
    ''' Yields a select-list item ending in a comma, so another column must follow it.
    ''' parPrefixoTabela names the outer alias whose idNaturezaReceita is matched. ISNULL turns a
    ''' month with no cdConta 5 deductions into 0.
    ''' </summary>
    Private Function funSQLRelLRFRCLDeducao(parPrefixoTabela As String) As String
        funSQLRelLRFRCLDeducao = "" & _
            " ISNULL( (SELECT SUM(vlRealizado)" & _
            "            FROM rellrfrcldeducao rd" & _
            "           WHERE rd.dtMes = RelLRFBalancoOrcamentario.dtMes" & _
            "             AND rd.dtAno = RelLRFBalancoOrcamentario.dtAno" & _
            "             AND rd.idNaturezaReceita = " & parPrefixoTabela & ".idNaturezaReceita AND cdConta = 5),0) AS vlArrecadada,"

    End Function

    ''' <summary>
    ''' Computes the totals with both results returned through the ByRef parameters: realised minus
    ''' Fundeb realised, and forecast minus Fundeb forecast. Query 1 supplies the gross figures and
    ''' query 2 the Fundeb figures, and both use the same container.
    ''' </summary>
    Public Sub subRetornaTotaisReceitaCorrenteLiquida(ByVal parCdUG As Short, _
                                                     ByVal parUGRPPS As String, _
                                                     ByVal pardtAnoInicial As Short, _
                                                     ByRef ParVlrTotalUltimos12Meses As Double, _
                                                     ByRef parVlrTotalPrevisaoAtualizada As Double, _
                                                     ByVal parDataBase As VBLibrary.DAODatabase)

        Dim objContainer As SULibrary.clsContainer

        Dim dblRealizado As Double
        Dim dblPrevisto As Double
        Dim dblRealizadoFundeb As Double
        Dim dblPrevistoFundeb As Double

        objContainer = New SULibrary.clsContainer

        ' From 2018 the newer builder is used and whole columns are summed. Earlier years use the
        ' older builder, whose first result must be restricted to Nivel1 = 1 and Nivel2 = 0 rows
        ' and whose forecast column is named vlPrevista.
        If pardtAnoInicial >= 2018 Then

            objContainer.LoadFromSQL(FunMontaSQLAnexo3RREO_2018(1, parCdUG, parUGRPPS, 12, 1, pardtAnoInicial, 0, -1, True, True), parDataBase, 0, False)
            dblRealizado = CDbl(objContainer.FieldByName("vlArrecadada").Sum)
            dblPrevisto = CDbl(objContainer.FieldByName("vlPrevisto").Sum)

        Else

            objContainer.LoadFromSQL(FunMontaSQLAnexo3RREO(1, parCdUG, parUGRPPS, 12, 1, pardtAnoInicial, 0, -1, True, True, True), parDataBase, 0, False)
            dblRealizado = CDbl(objContainer.SumWhere("vlArrecadada", "Nivel1 = 1 and Nivel2 = 0"))
            dblPrevisto = CDbl(objContainer.SumWhere("vlPrevista", "Nivel1 = 1 and Nivel2 = 0"))

        End If

        ' Empties the container before it is reused for the second query.
        objContainer.DeleteAll()

        If pardtAnoInicial >= 2018 Then

            objContainer.LoadFromSQL(FunMontaSQLAnexo3RREO_2018(2, parCdUG, parUGRPPS, 12, 1, pardtAnoInicial, 0, -1, True, True), parDataBase, 0, False)
            dblRealizadoFundeb = CDbl(objContainer.FieldByName("vlArrecadada").Sum)
            dblPrevistoFundeb = CDbl(objContainer.FieldByName("vlPrevisto").Sum)

        Else

            objContainer.LoadFromSQL(FunMontaSQLAnexo3RREO(2, parCdUG, parUGRPPS, 12, 1, pardtAnoInicial, 0, -1, True, True, True), parDataBase, 0, False)
            dblRealizadoFundeb = CDbl(objContainer.FieldByName("vlArrecadada").Sum)
            dblPrevistoFundeb = CDbl(objContainer.FieldByName("vlPrevista").Sum)

        End If

        ' Example: realised 1000 and Fundeb realised 150 give 850.
        ParVlrTotalUltimos12Meses = dblRealizado - dblRealizadoFundeb
        parVlrTotalPrevisaoAtualizada = dblPrevisto - dblPrevistoFundeb

        objContainer = Nothing

    End Sub

    ''' <summary>
    ''' Adds into parglfVlReceitaAtu and parglfVlPrevistoAtu without resetting them, so callers must
    ''' pass zero to get a fresh figure. It takes realised and forecast sums from query 1, then
    ''' subtracts the Fundeb rows of query 2. If a recordset cannot be created, that pass is skipped
    ''' and its values contribute nothing.
    ''' </summary>
    Public Sub subCalculaRCL(ByVal parCdUG As Short, _
                              ByVal parUGRPPS As String, _
                              ByVal pardtMes As Short, _
                              ByVal pardtMesInicial As Short, _
                              ByVal parAnoInicial As Short, _
                              ByRef parglfVlReceitaAtu As Decimal, _
                              ByRef parglfVlPrevistoAtu As Decimal, _
                            Optional ByVal parGeraRelatorio As Boolean = True)

        Dim snpRelatorio As VBLibrary.DAORecordset
        Dim gIfVlDeducaoFundebAtu As Decimal

        gIfVlDeducaoFundebAtu = 0

        glbSQL = FunMontaSQLAnexo3RREO_2018(1, parCdUG, parUGRPPS, pardtMes, pardtMesInicial, parAnoInicial, 0, -1, parGeraRelatorio, False)

        If modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                                      glbDatabaseMvtoODBC, dbOpenSnapshot, _
                                      modSUSQL.glbPlataforma, snpRelatorio) Then

            While Not snpRelatorio.EOF

                parglfVlReceitaAtu = parglfVlReceitaAtu + IIf(IsNull(snpRelatorio("vlArrecadada").Value), 0, snpRelatorio("vlArrecadada").Value)
                parglfVlPrevistoAtu = parglfVlPrevistoAtu + IIf(IsNull(snpRelatorio("vlPrevisto").Value), 0, snpRelatorio("vlPrevisto").Value)

                snpRelatorio.MoveNext()

            End While

            snpRelatorio.Close()

        End If

        glbSQL = FunMontaSQLAnexo3RREO_2018(2, parCdUG, parUGRPPS, pardtMes, pardtMesInicial, parAnoInicial, 0, -1, parGeraRelatorio, False)

        If modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                                      glbDatabaseMvtoODBC, dbOpenSnapshot, _
                                      modSUSQL.glbPlataforma, snpRelatorio) Then

            While Not snpRelatorio.EOF

                ' A non-zero vlInformado takes precedence over the collected value for that row.
                ' Example: informado 0 and arrecadada 40 adds 40, while informado 25 and
                ' arrecadada 40 adds 25.
                If snpRelatorio("vlInformado").Value <> 0 Then
                    gIfVlDeducaoFundebAtu = gIfVlDeducaoFundebAtu + _
                        IIf(IsNull(snpRelatorio("vlInformado").Value), 0, snpRelatorio("vlInformado").Value)
                Else
                    gIfVlDeducaoFundebAtu = gIfVlDeducaoFundebAtu + _
                        IIf(IsNull(snpRelatorio("vlArrecadada").Value), 0, snpRelatorio("vlArrecadada").Value)
                End If

                ' The forecast is reduced row by row here, while the realised deduction is
                ' collected and subtracted once after the loop.
                parglfVlPrevistoAtu = parglfVlPrevistoAtu - _
                    IIf(IsNull(snpRelatorio("vlPrevisto").Value), 0, snpRelatorio("vlPrevisto").Value)

                snpRelatorio.MoveNext()

            End While

            snpRelatorio.Close()

        End If

        ' Example: receipts 900 and deductions 120 leave 780.
        parglfVlReceitaAtu = parglfVlReceitaAtu - gIfVlDeducaoFundebAtu

    End Sub


#Region "Configuração das Receitas que foram alteradas em 2019"

    ''' <summary>
    ''' Appends the pre-2019 code variants to lists that InicializaConfiguracoesReceita has just
    ''' created. Each Format call builds a code such as 1.2.1.0.04.2 from a shared prefix and a
    ''' suffix.
    ''' </summary>
    Public Sub InicializaConfiguracoesReceita_Ate2018()

        ' Contribuição dos Servidores
        DeducoesReceita_ContribuicaoServidor.Add(String.Format("{0}.2", "1.2.1.0.04"))
        DeducoesReceita_ContribuicaoServidor.Add(String.Format("{0}.3", "1.2.1.0.04"))
        DeducoesReceita_ContribuicaoServidor.Add(String.Format("{0}.4", "1.2.1.0.04"))
        DeducoesReceita_ContribuicaoServidor.Add(String.Format("{0}.6", "1.2.1.0.04"))
        DeducoesReceita_ContribuicaoServidor.Add(String.Format("{0}.7", "1.2.1.0.04"))
        DeducoesReceita_ContribuicaoServidor.Add(String.Format("{0}.8", "1.2.1.0.04"))

        ' Compensação
        DeducoesReceita_Compensacao.Add(String.Format("{0}.1", "1.2.1.0.04"))
        DeducoesReceita_Compensacao.Add(String.Format("{0}.5", "1.2.1.0.04"))


    End Sub

    Public Sub InicializaConfiguracoesReceita2019()

        ' Contribuição dos Servidores
        DeducoesReceita_ContribuicaoServidor.Add(String.Format("{0}.01", "1.2.1.8"))
        DeducoesReceita_ContribuicaoServidor.Add(String.Format("{0}.02", "1.2.1.8"))

        ' Compensação
        DeducoesReceita_Compensacao.Add(String.Format("{0}.03", "1.2.1.8"))   ' Receita
        DeducoesReceita_Compensacao.Add(String.Format("{0}.04", "1.2.1.8"))   ' Transferência
        DeducoesReceita_Compensacao.Add(String.Format("{0}.02", "1.2.1.5"))     ' Contribuição - Servidores Inativos e Pensionistas

    End Sub

    Public Sub InicializaConfiguracoesReceita2022()

        ' Contribuição dos Servidores
        DeducoesReceita_ContribuicaoServidor.Add(String.Format("{0}.01", "1.2.1.5")) ' Receita
        DeducoesReceita_ContribuicaoServidor.Add(String.Format("{0}.03", "1.2.1.5")) ' Servidores Inativos e Pensionistas

        ' Compensação
        DeducoesReceita_Compensacao.Add(String.Format("{0}.50", "1.2.1.5"))

        DeducoesReceita_Compensacao.Add(String.Format("{0}.51", "1.2.1.5"))

        ' Demais Deducoes
        ' 1.9.9.9.CC.00
        ' Somatoria dos demais codigos : 08, 09, 12, 15, 16, 17, 18, 19, 20, 22, 25, 26, 27, 28, 29, 30, 31, 32, 34, 35, 36, 37, 38, 39, 40, 41, 42, 43, 44, 45, 46, 48, 49, 50, 51, 53, 54, 55
        DeducoesReceita_Compensacao.Add("1.9.9.9.03")

        DeducoesReceita_Rendimentos_Aplicacao_Financeira.Add("1.3.2.1.04")

    End Sub

    ''' <summary>
    ''' Recreates the contribution, compensation and condition lists on every call, so repeated
    ''' calls do not pile up entries. Because of the ranges, 2019 receives both the pre-2019 and the
    ''' 2019 codes. From 2022 on, only the 2019 and 2022 codes apply.
    ''' </summary>
    Public Sub InicializaConfiguracoesReceita(parExercicio As Int16)

        DeducoesReceita_ContribuicaoServidor = New List(Of String)
        DeducoesReceita_Compensacao = New List(Of String)
        DeducoesReceita_CondicaoSQL = New List(Of String)

        If parExercicio <= 2019 Then
            Call InicializaConfiguracoesReceita_Ate2018()
        End If

        If parExercicio >= 2019 Then
            InicializaConfiguracoesReceita2019()
        End If

        If parExercicio >= 2022 Then
            ' The financial-yield list is recreated only from 2022. In earlier years it keeps
            ' whatever it already held and is left out of the condition list.
            DeducoesReceita_Rendimentos_Aplicacao_Financeira = New List(Of String)
            InicializaConfiguracoesReceita2022()
        End If

        ' This code is added for every year. For 2022, the condition list ends with 4
        ' contribution, 7 compensation and 1 yield entries, 12 in all.
        DeducoesReceita_Compensacao.Add("1.9.9.0.03.1")

        DeducoesReceita_CondicaoSQL.AddRange(DeducoesReceita_ContribuicaoServidor)
        DeducoesReceita_CondicaoSQL.AddRange(DeducoesReceita_Compensacao)

        If parExercicio >= 2022 Then
            DeducoesReceita_CondicaoSQL.AddRange(DeducoesReceita_Rendimentos_Aplicacao_Financeira)
        End If

    End Sub

#End Region
#Region " FUNÇÕES NOVOS NIVEIS -> 2018 "

    ''' <summary>
    ''' Joins the entries with OR as prefix LIKE tests, then cuts the last three characters so that
    ''' the trailing "OR " is removed. Example: a list with 1.2.1.8.01 yields one parenthesised test
    ''' matching codes that start with 1.2.1.8.01. An empty list makes Substring receive a negative
    ''' length and throw.
    ''' </summary>
    Private Function funObterCondicaoDeducaoNaturezaReceita(ByVal parLista As List(Of String)) As String

        Dim lSQL As New VBLibrary.AutoStringBuilder

        For Each resultado In parLista
            lSQL &= String.Format("(Natureza.cdNaturezaReceita Like '{0}%') OR ", resultado)
        Next

        ' Ajuste para remover o último OR ...
        lSQL = lSQL.ToString.Substring(0, lSQL.ToString.Length - 3)

        funObterCondicaoDeducaoNaturezaReceita = lSQL

    End Function

    ''' <summary>
    ''' Mirror image of the builder above: NOT LIKE tests joined by AND, trimmed by four characters
    ''' to drop the trailing "AND ". It likewise needs at least one entry.
    ''' </summary>
    Private Function funObterCondicaoDeducaoNaturezaReceitaDesconsiderar(ByVal parLista As List(Of String)) As String

        Dim lSQL As New VBLibrary.AutoStringBuilder

        For Each resultado In parLista
            lSQL &= String.Format("(Natureza.cdNaturezaReceita Not Like '{0}%') AND ", resultado)
        Next

        ' Ajuste para remover o último AND ...
        lSQL = lSQL.ToString.Substring(0, lSQL.ToString.Length - 4)

        funObterCondicaoDeducaoNaturezaReceitaDesconsiderar = lSQL

    End Function

#End Region

End Module
