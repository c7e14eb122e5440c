' Computes revenue sums from the glfValoresReceitas dataset and appends rows to the receitas,
' despesas and metas/dívida consolidada tables of this annex. The totalize and subtract routines
' walk every row of glfValoresReceitas and match its hierarchy columns Nivel1..Nivel6 against the
' given codes. Matching rows add to, or subtract from, the shared accumulators glfVlPrevista,
' glfVlBimestre, glfVlPeriodo and glfVlAnterior. The insert routines write one row each and number
' it with the shared counter glfLinhaXLS. From exercise 2019 on, each insert also takes the next
' entry from locListaAnexo06Linha for its description and checks it against the row id, so inserts
' must be called in the layout's order.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Partial Public Class clsSICONFI_RREO_ANEXO06

    ''' <summary>
    ''' Uses floating division and then Convert.ToInt32, which rounds halves to even. So parBimestre
    ''' 1 gives 0/2=0 and returns 1, 2 gives 0.5, rounded to 0, and returns 1, and 3 gives 1 and
    ''' returns 2.
    ''' </summary>
    Private Function SubRetornaBimestre(parBimestre As Integer)
        Return Convert.ToInt32(((parBimestre - 1) / 2)) + 1
    End Function

    'Sub responsável por totalizar a receita até o nível 1 - Calcula todas as Receitas de Nível 1 igual ao passado para cada Coluna Financeira

    Private Sub subTotalizaReceitasNivelUm(parNivel1 As Short, Optional parManterTotais As Boolean = False)
        ' Passes 0 for the unused levels. That is harmless because subTotalizaReceitasAteNivel
        ' only compares the first parAteNivel levels. The Dois to Seis wrappers below follow the
        ' same pattern.
        subTotalizaReceitasAteNivel(1, parNivel1, 0, 0, 0, 0, 0, parManterTotais)
    End Sub

    'Sub responsável por totalizar a receita até o nível 2 - Calcula todas as Receitas de Nível 1 e 2 igual aos passados para cada Coluna Financeira

    Private Sub subTotalizaReceitasNivelDois(parNivel1 As Short, parNivel2 As Short, Optional parManterTotais As Boolean = False)
        subTotalizaReceitasAteNivel(2, parNivel1, parNivel2, 0, 0, 0, 0, parManterTotais)
    End Sub

    'Sub responsável por totalizar a receita até o nível 3 - Calcula todas as Receitas de Nível 1, 2 e 3 igual aos passados para cada Coluna Financeira

    Private Sub subTotalizaReceitasNivelTres(parNivel1 As Short,
                                    parNivel2 As Short,
                                    parNivel3 As Short,
                                    Optional parManterTotais As Boolean = False)
        subTotalizaReceitasAteNivel(3, parNivel1, parNivel2, parNivel3, 0, 0, 0, parManterTotais)
    End Sub

    'Sub responsável por totalizar a receita até o nível 4 - Calcula todas as Receitas de Nível 1, 2, 3 e 4 igual aos passados para cada Coluna Financeira

    Private Sub SubTotalizaReceitasNivelQuatro(parNivel1 As Short, parNivel2 As Short,
                                      parNivel3 As Short, parNivel4 As Short, Optional parManterTotais As Boolean = False)
        subTotalizaReceitasAteNivel(4, parNivel1, parNivel2, parNivel3, parNivel4, 0, 0, parManterTotais)
    End Sub

    'Sub responsável por totalizar a receita até o nível 5 - Calcula todas as Receitas de Nível 1, 2, 3, 4 e 5 igual aos passados para cada Coluna Financeira

    Private Sub subTotalizaReceitasNivelCinco(parNivel1 As Short, parNivel2 As Short,
                                              parNivel3 As Short, parNivel4 As Short,
                                              parNivel5 As Short, Optional parManterTotais As Boolean = False)
        subTotalizaReceitasAteNivel(5, parNivel1, parNivel2, parNivel3, parNivel4, parNivel5, 0, parManterTotais)
    End Sub

    'Sub responsável por totalizar a receita até o nível 6 - Calcula todas as Receitas de Nível 1, 2, 3, 4, 5 e 6 igual aos passados para cada Coluna Financeira

    Private Sub subTotalizaReceitasNivelSeis(parNivel1 As Short, parNivel2 As Short,
                                            parNivel3 As Short, parNivel4 As Short,
                                            parNivel5 As Short, parNivel6 As Short, Optional parManterTotais As Boolean = False)
        subTotalizaReceitasAteNivel(6, parNivel1, parNivel2, parNivel3, parNivel4, parNivel5, parNivel6, parManterTotais)
    End Sub

    ''' <summary>
    ''' Pattern-based counterpart of subTotalizaReceitasPorNivel that subtracts the matching rows'
    ''' amounts from the accumulators. It never zeroes them first, so the result is whatever a
    ''' previous totalize call left minus these rows.
    ''' </summary>
    Private Sub subSubtrairReceitasPorNivel(parNivel() As String)
        Dim locIndice As Integer = 0
        Dim locNomeCampo As String = ""
        Dim locReceitaValida As Boolean = True
        glfValoresReceitas.MoveFirst()
        While Not glfValoresReceitas.EOF
            locReceitaValida = True
            ' Each array position i is a filter on column Nivel(i+1), and levels past the array's
            ' end are not checked. With an empty array LBound is 0 and UBound is -1, so the loop
            ' does not run and every row matches.
            For locIndice = LBound(parNivel) To UBound(parNivel)
                locNomeCampo = "Nivel" & (locIndice + 1)
                ' "X" or "XX" acts as a wildcard for that level. For example, {"1","X","2"}
                ' matches rows with Nivel1=1 and Nivel3=2, whatever Nivel2 holds.
                If parNivel(locIndice) <> "X" And parNivel(locIndice) <> "XX" Then
                    ' CInt throws on a pattern entry that is neither a wildcard nor numeric. The
                    ' first mismatching level ends the check for this row.
                    If glfValoresReceitas.FieldByName(locNomeCampo).AsInteger <> CInt(parNivel(locIndice)) Then
                        locReceitaValida = False
                        Exit For
                    End If
                End If
            Next locIndice
            ' Subtracts all four amounts together, so the four accumulators stay in step for the
            ' same set of rows.
            If locReceitaValida Then
                glfVlPrevista -= glfValoresReceitas.FieldByName("vlPrevista").AsCurrency
                glfVlBimestre -= glfValoresReceitas.FieldByName("vlArrecadadaBim").AsCurrency
                glfVlPeriodo -= glfValoresReceitas.FieldByName("vlArrecadadaPeriodo").AsCurrency
                glfVlAnterior -= glfValoresReceitas.FieldByName("vlarrecadadaant").AsCurrency
            End If
            glfValoresReceitas.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Sums the four amounts of every glfValoresReceitas row that fits the string pattern, using
    ''' the same wildcard rules as subSubtrairReceitasPorNivel. The loop's local locIndice shadows
    ''' the class field of the same name, so the layout cursor used by getNextAnexo06Linha is not
    ''' touched.
    ''' </summary>
    Private Sub subTotalizaReceitasPorNivel(parNivel() As String, Optional parManterTotais As Boolean = False)
        Dim locReceitaValida As Boolean
        Dim locIndice As Integer = 0
        Dim locNomeCampo As String = ""

        ' With parManterTotais True, the new rows are added on top of the current totals. This
        ' lets several separate branches be summed into one figure. For example, a call with {"1"}
        ' followed by a call with {"2"} and True gives level 1 plus level 2.
        If parManterTotais = False Then
            glfVlPrevista = 0.00
            glfVlBimestre = 0.00
            glfVlPeriodo = 0.00
            glfVlAnterior = 0.00
        End If

        glfValoresReceitas.MoveFirst()
        While Not glfValoresReceitas.EOF
            locReceitaValida = True
            For locIndice = LBound(parNivel) To UBound(parNivel)
                locNomeCampo = "Nivel" & (locIndice + 1)
                If parNivel(locIndice) <> "X" And parNivel(locIndice) <> "XX" Then
                    If glfValoresReceitas.FieldByName(locNomeCampo).AsInteger <> CInt(parNivel(locIndice)) Then
                        locReceitaValida = False
                        Exit For
                    End If
                End If
            Next locIndice
            If locReceitaValida Then
                glfVlPrevista += glfValoresReceitas.FieldByName("vlPrevista").AsCurrency
                glfVlBimestre += glfValoresReceitas.FieldByName("vlArrecadadaBim").AsCurrency
                glfVlPeriodo += glfValoresReceitas.FieldByName("vlArrecadadaPeriodo").AsCurrency
                glfVlAnterior += glfValoresReceitas.FieldByName("vlarrecadadaant").AsCurrency
            End If
            glfValoresReceitas.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Subtracts only the rows whose six levels all equal the arguments. It does not reset the
    ''' accumulators. The conditions are joined with And, so all six fields are read on every row.
    ''' </summary>
    Private Sub subSubtrairReceitasNivelSeis(parNivel1 As Short,
                                                parNivel2 As Short, parNivel3 As Short,
                                                parNivel4 As Short, parNivel5 As Short,
                                                parNivel6 As Short)
        glfValoresReceitas.MoveFirst()
        While Not glfValoresReceitas.EOF
            If glfValoresReceitas.FieldByName("Nivel1").AsInteger = parNivel1 And glfValoresReceitas.FieldByName("Nivel2").AsInteger = parNivel2 And glfValoresReceitas.FieldByName("Nivel3").AsInteger = parNivel3 And glfValoresReceitas.FieldByName("Nivel4").AsInteger = parNivel4 And glfValoresReceitas.FieldByName("Nivel5").AsInteger = parNivel5 And glfValoresReceitas.FieldByName("Nivel6").AsInteger = parNivel6 Then
                glfVlPrevista -= glfValoresReceitas.FieldByName("vlPrevista").AsCurrency
                glfVlBimestre -= glfValoresReceitas.FieldByName("vlArrecadadaBim").AsCurrency
                glfVlPeriodo -= glfValoresReceitas.FieldByName("vlArrecadadaPeriodo").AsCurrency
                glfVlAnterior -= glfValoresReceitas.FieldByName("vlarrecadadaant").AsCurrency
            End If
            glfValoresReceitas.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Exact four-level match, joined with AndAlso so comparison stops at the first differing
    ''' level. Matching amounts are taken from the current accumulators without resetting them
    ''' first.
    ''' </summary>
    Private Sub SubSubtrairReceitasNivelQuatro(parNivel1 As Short,
                                           parNivel2 As Short, parNivel3 As Short,
                                           parNivel4 As Short)
        glfValoresReceitas.MoveFirst()
        While Not glfValoresReceitas.EOF
            If glfValoresReceitas.FieldByName("Nivel1").AsInteger = parNivel1 AndAlso
                glfValoresReceitas.FieldByName("Nivel2").AsInteger = parNivel2 AndAlso
                glfValoresReceitas.FieldByName("Nivel3").AsInteger = parNivel3 AndAlso
                glfValoresReceitas.FieldByName("Nivel4").AsInteger = parNivel4 Then

                glfVlPrevista -= glfValoresReceitas.FieldByName("vlPrevista").AsCurrency
                glfVlBimestre -= glfValoresReceitas.FieldByName("vlArrecadadaBim").AsCurrency
                glfVlPeriodo -= glfValoresReceitas.FieldByName("vlArrecadadaPeriodo").AsCurrency
                glfVlAnterior -= glfValoresReceitas.FieldByName("vlarrecadadaant").AsCurrency
            End If
            glfValoresReceitas.MoveNext()
        End While
    End Sub

    'Sub responsável por subtrair os valores das receitas de nível 5, obedecendo às estruturas do parâmetro

    Private Sub subSubtrairReceitasNivelCinco(parNivel1 As Short,
                                         parNivel2 As Short, parNivel3 As Short,
                                         parNivel4 As Short, parNivel5 As Short)
        ' Walks the whole dataset from the first row, so the call leaves glfValoresReceitas
        ' positioned at EOF, like every other scan here.
        glfValoresReceitas.MoveFirst()
        While Not glfValoresReceitas.EOF
            If glfValoresReceitas.FieldByName("Nivel1").AsInteger = parNivel1 And
                glfValoresReceitas.FieldByName("Nivel2").AsInteger = parNivel2 And
                glfValoresReceitas.FieldByName("Nivel3").AsInteger = parNivel3 And
                glfValoresReceitas.FieldByName("Nivel4").AsInteger = parNivel4 And
                glfValoresReceitas.FieldByName("Nivel5").AsInteger = parNivel5 Then
                glfVlPrevista -= glfValoresReceitas.FieldByName("vlPrevista").AsCurrency
                glfVlBimestre -= glfValoresReceitas.FieldByName("vlArrecadadaBim").AsCurrency
                glfVlPeriodo -= glfValoresReceitas.FieldByName("vlArrecadadaPeriodo").AsCurrency
                glfVlAnterior -= glfValoresReceitas.FieldByName("vlarrecadadaant").AsCurrency
            End If
            glfValoresReceitas.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Runs Inc on the shared counter glfLinhaXLS and returns the counter's value afterwards. Every
    ''' insert routine stores that value in nrLinha, so one numbering sequence runs across the
    ''' receitas, despesas and metas tables.
    ''' </summary>
    Private Function funIncrementaLinha() As Integer
        Inc(glfLinhaXLS)
        Return glfLinhaXLS
    End Function
    ''' <summary>
    ''' Appends one revenue row. The three amounts come from the caller, often read from the
    ''' accumulators after a totalize pass. For exercise 2019 and later, the row consumes the next
    ''' layout entry, and that entry's NumeroLinha must equal parID.
    ''' </summary>
    Private Sub subInsereLinhaReceitas(parDescricao As String, parID As Short, parValorPrevisto As Decimal, parValorPeriodo As Decimal, parValorAnterior As Decimal)
        Dim linhaAnexo06 As Anexo06LinhaViewModel = Nothing
        If glbExercicio >= 2019 Then
            linhaAnexo06 = Me.getNextAnexo06Linha()
            ' The check runs before Insert. On a mismatch, no row is added, but the layout cursor
            ' has already moved one entry forward.
            If Not linhaAnexo06.NumeroLinha = parID Then
                Throw New Exception("Numero de linha difere do parâmetro")
            End If

        End If
        glfReceitasPrimarias.Insert()
        ' parID is a Short stored into a string field through implicit conversion. The same id is
        ' what the layout check compared against.
        glfReceitasPrimarias.FieldByName("chave").AsString = parID
        glfReceitasPrimarias.FieldByName("nrLinha").AsString = funIncrementaLinha()
        glfReceitasPrimarias.FieldByName("vlPrevisaoAtualizada").AsCurrency = parValorPrevisto
        glfReceitasPrimarias.FieldByName("vlReceitaRealizadaAteBimestreAnoCorrente").AsCurrency = parValorPeriodo
        glfReceitasPrimarias.FieldByName("vlReceitaRealizadaAteBimestreAnoAnterior").AsCurrency = parValorAnterior
        ' Repeats the exercise test from above, so linhaAnexo06 is only dereferenced when it was
        ' actually fetched. Before 2019 it stays Nothing, and the caller's text is used instead.
        If glbExercicio >= 2019 Then
            glfReceitasPrimarias.FieldByName("Descricao").AsString = linhaAnexo06.Descricao
        Else
            glfReceitasPrimarias.FieldByName("Descricao").AsString = parDescricao
        End If
    End Sub

    ''' <summary>
    ''' Returns the layout entry at the class-level cursor locIndice and then advances the cursor.
    ''' Nothing here resets the cursor, and ElementAt throws once it passes the end of
    ''' locListaAnexo06Linha. Every insert routine that consumes an entry shifts the pairing for all
    ''' later ones.
    ''' </summary>
    Private Function getNextAnexo06Linha() As Anexo06LinhaViewModel
        Dim anexo06 As Anexo06LinhaViewModel = Me.locListaAnexo06Linha.ElementAt(locIndice)

        locIndice = locIndice + 1
        Return anexo06
    End Function

    ''' <summary>
    ''' Appends one expense row from the seven caller-supplied amounts. For exercise 2019 and later,
    ''' it takes its description from the next layout entry after checking that entry's line number
    ''' against parID, as the revenue insert does.
    ''' </summary>
    Private Sub subInsereLinhaDespesas(parDescricao As String, parID As Short, pvlDotacaoAtualizada As Decimal, parVlEmpenhadaAte As Decimal, parVlLiquidadaAte As Decimal, parVlPagoAte As Decimal, parvlRPProcessadoPago As Decimal, parvlRPNaoProcLiquidado As Decimal, parvlRPNaoProcPago As Decimal)
        Dim linhaAnexo06 As Anexo06LinhaViewModel = Nothing
        If glbExercicio >= 2019 Then
            linhaAnexo06 = Me.getNextAnexo06Linha()
            If linhaAnexo06.NumeroLinha <> parID Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Número de linha difere do parâmetro.")
            End If
        End If

        glfDespesasPrimarias.Insert()
        glfDespesasPrimarias.FieldByName("chave").AsString = parID
        glfDespesasPrimarias.FieldByName("nrLinha").AsString = funIncrementaLinha()
        glfDespesasPrimarias.FieldByName("vlDotacaoAtualizada").AsCurrency = pvlDotacaoAtualizada
        glfDespesasPrimarias.FieldByName("vlDespesaEmpenhadaAteBimestreAnoCorrente").AsCurrency = parVlEmpenhadaAte
        glfDespesasPrimarias.FieldByName("vlDespesaLiquidadaAteBimestreAnoCorrente").AsCurrency = parVlLiquidadaAte
        glfDespesasPrimarias.FieldByName("vlDespesaPagaAteBimestreAnoCorrente").AsCurrency = parVlPagoAte
        glfDespesasPrimarias.FieldByName("vlRPProcessadoPago").AsCurrency = parvlRPProcessadoPago
        glfDespesasPrimarias.FieldByName("vlRPNaoProcLiquidado").AsCurrency = parvlRPNaoProcLiquidado
        glfDespesasPrimarias.FieldByName("vlRPNaoProcPago").AsCurrency = parvlRPNaoProcPago
        If glbExercicio >= 2019 Then
            glfDespesasPrimarias.FieldByName("Descricao").AsString = linhaAnexo06.Descricao
        Else
            glfDespesasPrimarias.FieldByName("Descricao").AsString = parDescricao
        End If
        ' The previous-year and restos-a-pagar inscription columns get no input here and are
        ' always written as zero.
        glfDespesasPrimarias.FieldByName("vlDespesaLiquidadaAteBimestreAnoAnterior").AsCurrency = 0
        glfDespesasPrimarias.FieldByName("vlDespesaInscritaRestosAPagarNaoProcessadoAnoCorrente").AsCurrency = 0
        glfDespesasPrimarias.FieldByName("vlDespesaInscritaRestosAPagarNaoProcessadoAnoAnterior").AsCurrency = 0
        glfDespesasPrimarias.FieldByName("vlDespesaEmpenhadaAteBimestreAnoAnterior").AsCurrency = 0
    End Sub

    ''' <summary>
    ''' Appends one metas row whose two amounts default to zero when omitted. The row goes to
    ''' glfMetasFiscais with QuadroDividaConsolidada False, which separates it from the rows
    ''' subInsereLinhaDC adds to the same table.
    ''' </summary>
    Private Sub subInsereLinhaMetas(parDescricao As String, parID As Short, Optional pvlCorrente As Decimal = 0, Optional parVlAnterior As Decimal = 0)
        Dim linhaAnexo06 As Anexo06LinhaViewModel = Nothing
        ' Only ids up to 390 consume a layout entry. A higher id neither advances the cursor nor
        ' is checked, and it keeps parDescricao even in 2019 and later.
        If glbExercicio >= 2019 AndAlso parID <= 390 Then
            linhaAnexo06 = Me.getNextAnexo06Linha()
            If linhaAnexo06.NumeroLinha <> parID Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Número de linha difere do parâmetro.")
            End If
        End If
        glfMetasFiscais.Insert()
        glfMetasFiscais.FieldByName("chave").AsString = parID
        glfMetasFiscais.FieldByName("nrLinha").AsString = funIncrementaLinha()
        glfMetasFiscais.FieldByName("vlCorrente").AsCurrency = pvlCorrente
        glfMetasFiscais.FieldByName("vlPeriodoAnterior").AsCurrency = parVlAnterior
        ' Same condition as the fetch above, written with And instead of AndAlso. With two Boolean
        ' operands the result is the same, so linhaAnexo06 is set whenever it is read here.
        If glbExercicio >= 2019 And parID <= 390 Then
            glfMetasFiscais.FieldByName("Descricao").AsString = linhaAnexo06.Descricao
        Else
            glfMetasFiscais.FieldByName("Descricao").AsString = parDescricao
        End If
        glfMetasFiscais.FieldByName("QuadroDividaConsolidada").AsBoolean = False
    End Sub

    ''' <summary>
    ''' Appends a dívida consolidada row to the same glfMetasFiscais table used for metas. Unlike
    ''' subInsereLinhaMetas, it consumes a layout entry for every id once the exercise is 2019 or
    ''' later.
    ''' </summary>
    Private Sub subInsereLinhaDC(parDescricao As String, parID As Short, pvlCorrente As Decimal, parVlAnterior As Decimal)
        Dim linhaAnexo06 As Anexo06LinhaViewModel = Nothing
        If glbExercicio >= 2019 Then
            linhaAnexo06 = Me.getNextAnexo06Linha()
            If linhaAnexo06.NumeroLinha <> parID Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Número de linha difere do parâmetro")
            End If
        End If
        glfMetasFiscais.Insert()
        glfMetasFiscais.FieldByName("chave").AsString = parID
        glfMetasFiscais.FieldByName("nrLinha").AsString = funIncrementaLinha()
        glfMetasFiscais.FieldByName("vlCorrente").AsCurrency = pvlCorrente
        glfMetasFiscais.FieldByName("vlPeriodoAnterior").AsCurrency = parVlAnterior
        If glbExercicio >= 2019 Then
            glfMetasFiscais.FieldByName("Descricao").AsString = linhaAnexo06.Descricao
        Else
            glfMetasFiscais.FieldByName("Descricao").AsString = parDescricao
        End If
        ' The True flag is the only field distinguishing these rows from metas rows sharing the
        ' table and the nrLinha sequence.
        glfMetasFiscais.FieldByName("QuadroDividaConsolidada").AsBoolean = True
    End Sub

    ''' <summary>
    ''' Central revenue totalizer used by the Nível wrappers. It zeroes the four accumulators unless
    ''' parManterTotais is True, then adds the amounts of each row whose first parAteNivel levels
    ''' equal the given codes.
    ''' </summary>
    Private Sub subTotalizaReceitasAteNivel(parAteNivel As Short, parNivel1 As Short, parNivel2 As Short,
                                    parNivel3 As Short, parNivel4 As Short,
                                    parNivel5 As Short, parNivel6 As Short, Optional parManterTotais As Boolean = False)


        If parManterTotais = False Then
            glfVlPrevista = 0.00
            glfVlBimestre = 0.00
            glfVlPeriodo = 0.00
            glfVlAnterior = 0.00
        End If

        glfValoresReceitas.MoveFirst()
        While Not glfValoresReceitas.EOF
            Dim locTotalizarConta As Boolean = False

            ' Only Nivel1..Nivel(parAteNivel) are compared, so deeper levels act as wildcards. For
            ' example, parAteNivel 2 with codes 1 and 7 sums every row with Nivel1=1 and Nivel2=7,
            ' whatever Nivel3 to Nivel6 hold. A parAteNivel outside 1..6 matches no row, which
            ' leaves the totals at zero, or unchanged when parManterTotais is True.
            Select Case parAteNivel
                Case 1
                    If glfValoresReceitas.FieldByName("Nivel1").AsInteger = parNivel1 Then
                        locTotalizarConta = True
                    End If
                Case 2
                    If glfValoresReceitas.FieldByName("Nivel1").AsInteger = parNivel1 AndAlso
                        glfValoresReceitas.FieldByName("Nivel2").AsInteger = parNivel2 Then
                        locTotalizarConta = True
                    End If
                Case 3
                    If glfValoresReceitas.FieldByName("Nivel1").AsInteger = parNivel1 AndAlso
                        glfValoresReceitas.FieldByName("Nivel2").AsInteger = parNivel2 AndAlso
                        glfValoresReceitas.FieldByName("Nivel3").AsInteger = parNivel3 Then
                        locTotalizarConta = True
                    End If
                Case 4

                    If glfValoresReceitas.FieldByName("Nivel1").AsInteger = parNivel1 AndAlso
                        glfValoresReceitas.FieldByName("Nivel2").AsInteger = parNivel2 AndAlso
                        glfValoresReceitas.FieldByName("Nivel3").AsInteger = parNivel3 AndAlso
                        glfValoresReceitas.FieldByName("Nivel4").AsInteger = parNivel4 Then
                        locTotalizarConta = True
                    End If

                Case 5
                    If glfValoresReceitas.FieldByName("Nivel1").AsInteger = parNivel1 AndAlso
                        glfValoresReceitas.FieldByName("Nivel2").AsInteger = parNivel2 AndAlso
                        glfValoresReceitas.FieldByName("Nivel3").AsInteger = parNivel3 AndAlso
                        glfValoresReceitas.FieldByName("Nivel4").AsInteger = parNivel4 AndAlso
                        glfValoresReceitas.FieldByName("Nivel5").AsInteger = parNivel5 Then
                        locTotalizarConta = True
                    End If
                Case 6
                    If glfValoresReceitas.FieldByName("Nivel1").AsInteger = parNivel1 AndAlso
                        glfValoresReceitas.FieldByName("Nivel2").AsInteger = parNivel2 AndAlso
                        glfValoresReceitas.FieldByName("Nivel3").AsInteger = parNivel3 AndAlso
                        glfValoresReceitas.FieldByName("Nivel4").AsInteger = parNivel4 AndAlso
                        glfValoresReceitas.FieldByName("Nivel5").AsInteger = parNivel5 AndAlso
                        glfValoresReceitas.FieldByName("Nivel6").AsInteger = parNivel6 Then
                        locTotalizarConta = True
                    End If
            End Select
            ' The flag is recomputed as False for each row, so a match on one row never carries
            ' over to the next.
            If locTotalizarConta Then

                glfVlPrevista += glfValoresReceitas.FieldByName("vlPrevista").AsCurrency
                glfVlBimestre += glfValoresReceitas.FieldByName("vlArrecadadaBim").AsCurrency
                glfVlPeriodo += glfValoresReceitas.FieldByName("vlArrecadadaPeriodo").AsCurrency
                glfVlAnterior += glfValoresReceitas.FieldByName("vlarrecadadaant").AsCurrency
            End If
            glfValoresReceitas.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Expense counterpart of the revenue wrappers. It passes zeros for unused levels and False as
    ''' the last argument, while the Subtrair variants below pass True with otherwise identical
    ''' arguments.
    ''' </summary>
    Private Sub subTotalizaDespesasNivelDois(parNivel1 As Short, parNivel2 As Short,
                                             Optional parManterTotais As Boolean = False)
        subCalcularDespesasAteNivel(2, parNivel1, parNivel2, 0, 0, 0, parManterTotais, False)
    End Sub

    Private Sub subTotalizaDespesasNivelQuatro(parNivel1 As Short, parNivel2 As Short,
                                      parNivel3 As Short, parNivel4 As Short, Optional parManterTotais As Boolean = False)
        subCalcularDespesasAteNivel(4, parNivel1, parNivel2, parNivel3, parNivel4, 0, parManterTotais, False)
    End Sub

    Private Sub subTotalizaDespesasNivelCinco(parNivel1 As Short, parNivel2 As Short,
                                     parNivel3 As Short, parNivel4 As Short,
                                     parNivel5 As Short, Optional parManterTotais As Boolean = False)
        subCalcularDespesasAteNivel(5, parNivel1, parNivel2, parNivel3, parNivel4, parNivel5, parManterTotais, False)

    End Sub


    ''' <summary>
    ''' Same arguments as subTotalizaDespesasNivelDois except that the last flag is True, so this
    ''' pair differs only in that flag.
    ''' </summary>
    Private Sub subSubtrairDespesasNivelDois(parNivel1 As Short, parNivel2 As Short,
                                             Optional parManterTotais As Boolean = False)
        subCalcularDespesasAteNivel(2, parNivel1, parNivel2, 0, 0, 0, parManterTotais, True)
    End Sub

    Private Sub subSubtrairDespesasNivelQuatro(parNivel1 As Short, parNivel2 As Short,
                                      parNivel3 As Short, parNivel4 As Short, Optional parManterTotais As Boolean = False)
        subCalcularDespesasAteNivel(4, parNivel1, parNivel2, parNivel3, parNivel4, 0, parManterTotais, True)
    End Sub

    Private Sub subSubtrairDespesasNivelCinco(parNivel1 As Short, parNivel2 As Short,
                                     parNivel3 As Short, parNivel4 As Short,
                                     parNivel5 As Short, Optional parManterTotais As Boolean = False)
        subCalcularDespesasAteNivel(5, parNivel1, parNivel2, parNivel3, parNivel4, parNivel5, parManterTotais, True)

    End Sub

End Class
