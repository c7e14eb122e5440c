' Builds the expense section of an annex spreadsheet: a fixed skeleton of economic categories
' (Nivel1/Nivel2 pairs with descriptions), padding of the loaded data with missing categories,
' row-by-row printing with column and indent chosen by hierarchy depth, and sums of selected
' debt-amortization rows. ImprimeDespesaXLS loads snpDespesa into a container and, for XML
' generation or the RPPS model, pads it through subInsereDespesaNaoEncontrada, which takes its
' rows from subCarregaEstruturaDespesas. It then walks the rows, setting the shared locColuna and
' glfNivelImpressao that the printing calls read, calling TotalizaNivelDespesa and
' ImprimeLinhaTituloXLS, and drawing borders. The amortization routines add filtered snpDespesa46
' rows into the same locVl* fields that subZeraValores clears. subTotalizaValoresAno rolls nine
' amounts into the locTotal* running totals.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSUIntegraPCO
Imports VBLibrary.ConstantesDeTeclado
Imports VBLibrary.modVB
Imports GARMETIX.Financeira.Dominio


Partial Public Module modAnexo12

#Region "Variaveis"

#End Region

#Region "Despesa"

    ''' <summary>
    ''' Defines three fields, then inserts eight category rows: head 3/0 with children 3/1 to 3/3,
    ''' and head 4/0 with children 4/4 to 4/6. A ninth row, 9/0, is added only outside XML
    ''' generation and the RPPS model, so the result holds eight or nine rows.
    ''' </summary>
    Private Sub subCarregaEstruturaDespesas(
       parTemp As clsContainer)

        parTemp.AddField("Nivel1", enuContainerDataType.DT_INTEGER)
        parTemp.AddField("Nivel2", enuContainerDataType.DT_INTEGER)
        parTemp.AddField("dsCatEconomica", enuContainerDataType.DT_STRING)

        parTemp.Insert()
        parTemp.FieldByName("Nivel1").AsInteger = 3
        parTemp.FieldByName("Nivel2").AsInteger = 0
        parTemp.FieldByName("dsCatEconomica").AsString = "DESPESAS CORRENTES"

        parTemp.Insert()
        parTemp.FieldByName("Nivel1").AsInteger = 3
        parTemp.FieldByName("Nivel2").AsInteger = 1
        parTemp.FieldByName("dsCatEconomica").AsString = "PESSOAL E ENCARGOS SOCIAIS"

        parTemp.Insert()
        parTemp.FieldByName("Nivel1").AsInteger = 3
        parTemp.FieldByName("Nivel2").AsInteger = 2
        parTemp.FieldByName("dsCatEconomica").AsString = "JUROS E ENCARGOS DA DÍVIDA"

        parTemp.Insert()
        parTemp.FieldByName("Nivel1").AsInteger = 3
        parTemp.FieldByName("Nivel2").AsInteger = 3
        parTemp.FieldByName("dsCatEconomica").AsString = "OUTRAS DESPESAS CORRENTES"

        parTemp.Insert()
        parTemp.FieldByName("Nivel1").AsInteger = 4
        parTemp.FieldByName("Nivel2").AsInteger = 0
        parTemp.FieldByName("dsCatEconomica").AsString = "DESPESAS DE CAPITAL"

        parTemp.Insert()
        parTemp.FieldByName("Nivel1").AsInteger = 4
        parTemp.FieldByName("Nivel2").AsInteger = 4
        parTemp.FieldByName("dsCatEconomica").AsString = "INVESTIMENTOS"

        parTemp.Insert()
        parTemp.FieldByName("Nivel1").AsInteger = 4
        parTemp.FieldByName("Nivel2").AsInteger = 5
        parTemp.FieldByName("dsCatEconomica").AsString = "INVERSÕES FINANCEIRAS"

        parTemp.Insert()
        parTemp.FieldByName("Nivel1").AsInteger = 4
        parTemp.FieldByName("Nivel2").AsInteger = 6
        parTemp.FieldByName("dsCatEconomica").AsString = "AMORTIZAÇÃO DA DÍVIDA"

        ' In XML generation or the RPPS model the reserve row 9/0 is not added, so padding in
        ' those modes never creates it.
        If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Or glfModelo = enumAnexo12Modelo.eRR_RPPS Then Exit Sub

        parTemp.Insert()
        parTemp.FieldByName("Nivel1").AsInteger = 9
        parTemp.FieldByName("Nivel2").AsInteger = 0
        parTemp.FieldByName("dsCatEconomica").AsString = "RESERVA DE CONTINGÊNCIA"

    End Sub

    ''' <summary>
    ''' Used on skeleton rows, which carry only Nivel1/Nivel2. Heads (Nivel1 3, 4 or 9 with Nivel2
    ''' 0) print in column 1 at level 0 with the funCalculaIndice suffix. Every other row prints in
    ''' column 2 at level 1. Both choices are left in the shared locColuna and glfNivelImpressao for
    ''' the calls that follow.
    ''' </summary>
    Private Sub subImprimeDescricaoDespesa(parContainer As clsContainer)
        Dim strDescricao As String

        strDescricao = ""

        If (parContainer.FieldByName("Nivel1").AsInteger = 3 Or parContainer.FieldByName("Nivel1").AsInteger = 4 Or parContainer.FieldByName("Nivel1").AsInteger = 9) And parContainer.FieldByName("Nivel2").AsInteger = 0 Then
            locColuna = 1
            glfNivelImpressao = 0

            strDescricao = parContainer.FieldByName("dsCatEconomica").AsString & funCalculaIndice(False, 0)

        Else
            locColuna = 2
            glfNivelImpressao = 1

            strDescricao = parContainer.FieldByName("dsCatEconomica").AsString
        End If

        ' The text is prefixed by funQuebraNivel for the chosen level. The last argument is 1 only
        ' for column 1.
        subXLSImprimeCelula(funQuebraNivel(glfNivelImpressao) & strDescricao, locLinhaXLS, locColuna, "E", locFonteXLS, If(locColuna = 1, 1, 0))

        ' Columns 1 to 3 of the current row are always merged, whatever column the text went to.
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0)

    End Sub

    ''' <summary>
    ''' Adds every skeleton pair that is absent from the container, then sorts it. Example: a
    ''' container holding only 3/1 and 4/4 gains 3/0, 3/2, 3/3, 4/0, 4/5 and 4/6 (plus 9/0 when the
    ''' skeleton includes it). A container that already has nine or more rows is not padded at all,
    ''' even if some pairs are absent.
    ''' </summary>
    Private Sub subInsereDespesaNaoEncontrada(
       parContainer As clsContainer)

        If parContainer.Count < 9 Then
            Dim objTemp As New clsContainer

            subCarregaEstruturaDespesas(objTemp)

            objTemp.MoveFirst()
            While Not objTemp.EOF
                ' The match uses only Nivel1 and Nivel2, so any existing row with that pair counts
                ' as present, even when it has deeper levels.
                If parContainer.LocateWhere("Nivel1 = " & objTemp.FieldByName("Nivel1").AsInteger & _
                                            " AND Nivel2 = " & objTemp.FieldByName("Nivel2").AsInteger, True) = False Then
                    parContainer.Insert()
                    ' The new row receives the skeleton row's Nivel1, Nivel2 and dsCatEconomica.
                    ' Nothing else is set here.
                    parContainer.LoadRecordFromContainer(objTemp)
                End If
                objTemp.MoveNext()
            End While
        End If

        ' XML and RPPS data are sorted on two levels, while other data use all eight. In both
        ' cases Nivel1 = 9 sorts last, which ImprimeDespesaXLS relies on when it stops at the
        ' reserve row.
        If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Or glfModelo = enumAnexo12Modelo.eRR_RPPS Then

            parContainer.OrderBy("Nivel1,Nivel2")
        Else

            parContainer.OrderBy("Nivel1,Nivel2,Nivel3,Nivel4,Nivel5,Nivel6,Nivel7,Nivel8")
        End If
    End Sub

    ''' <summary>
    ''' Prints every expense row of snpDespesa to the spreadsheet, starting at locLinhaXLS.
    ''' parInstituicao is only passed on to TotalizaNivelDespesa.
    ''' </summary>
    Private Sub ImprimeDespesaXLS(parInstituicao As Short)
        Dim objTemp As New clsContainer, locDescMesAno As String, sqlCatEconomica As String
        Dim locCdCatEconomica As New VBLibrary.VB6FixedString(2)

        locCdCatEconomica.Value = "00"

        objTemp.LoadFromRecordset(snpDespesa)

        ' Padding happens before the EOF test, so in these modes the skeleton categories are
        ' present in the container before the empty-data branch is considered.
        If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Or glfModelo = enumAnexo12Modelo.eRR_RPPS Then
            subInsereDespesaNaoEncontrada(objTemp)
        End If

        locNivel = 0
        locVlOrcadoIni = 0
        locVlOrcadoAno = 0

        locVlEmpenhadoBim = 0
        locVlEmpenhadoAno = 0
        locVlLiquidadoBim = 0
        locVlLiquidadoAno = 0
        locVlCalculo = 0
        locPercen = 0

        locVlOrcadoIniR = 0
        locVlOrcadoAnoR = 0

        locVlEmpenhadoBimR = 0
        locVlEmpenhadoAnoR = 0
        locVlLiquidadoBimR = 0
        locVlLiquidadoAnoR = 0
        locVlDespesaPagaAno = 0
        locVlDespesaPagaBim = 0

        locVlDespesaPagaAnoR = 0
        locVlDespesaPagaBimR = 0
        ' This flag is cleared before each run and set again only when a Nivel1 = 9 row is
        ' printed.
        glfReservaContingenciaRPPS = False

        ' With no data rows, only the skeleton is printed: a description, the amount columns from
        ' ImprimeLinhaTituloXLS, and borders for every row.
        If objTemp.EOF Then

            subInsereDespesaNaoEncontrada(objTemp)

            objTemp.MoveFirst()
            While Not objTemp.EOF
                subImprimeDescricaoDespesa(objTemp)
                ImprimeLinhaTituloXLS()
                If glfPercentual Then
                    ' The grid is 13 columns wide when percentages are shown and 9 otherwise.
                    ' Inner thin lines are drawn from column 3, then an outline across columns 1
                    ' onward.
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 13, XL_BORDASAINDO, , , XL_BORDASDENTRO, XL_LINHAFINA)

                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 13, XL_BORDAS_CIMA_BAIXO_ESQ_DIR, XL_LINHAFINA)
                Else
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDASAINDO, , , XL_BORDASDENTRO, XL_LINHAFINA)

                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAS_CIMA_BAIXO_ESQ_DIR, XL_LINHAFINA)
                End If
                subXLSPulaLinha(1, locLinhaXLS)

                objTemp.MoveNext()
            End While

        Else
            Dim strDescricao As String

            objTemp.MoveFirst()
            While Not objTemp.EOF
                ' On cancellation, locCancelado becomes -1 and the routine returns at once,
                ' leaving the rest of the rows unprinted.
                If glbRelatorioCancelado Then
                    locCancelado = -1
                    Exit Sub
                End If
                ' The first pair of consecutive zero levels sets the depth. Example:
                ' 3,1,90,11,5,0,0,0 fails the first four tests (Nivel2, Nivel3 and Nivel4 are
                ' nonzero, and Nivel5 is nonzero), then matches Nivel6 = 0 and Nivel7 = 0, giving
                ' column 3 and level 2. Columns 1 and 2 are used only for the two shallowest
                ' depths.
                If objTemp.FieldByName("Nivel2").AsInteger = 0 And objTemp.FieldByName("Nivel3").AsInteger = 0 Then
                    locColuna = 1
                    glfNivelImpressao = 0
                ElseIf objTemp.FieldByName("Nivel3").AsInteger = 0 And objTemp.FieldByName("Nivel4").AsInteger = 0 Then
                    locColuna = 2
                    glfNivelImpressao = 0
                ElseIf objTemp.FieldByName("Nivel4").AsInteger = 0 And objTemp.FieldByName("Nivel5").AsInteger = 0 Then
                    locColuna = 3
                    glfNivelImpressao = 0
                ElseIf objTemp.FieldByName("Nivel5").AsInteger = 0 And objTemp.FieldByName("Nivel6").AsInteger = 0 Then
                    locColuna = 3
                    glfNivelImpressao = 1
                ElseIf objTemp.FieldByName("Nivel6").AsInteger = 0 And objTemp.FieldByName("Nivel7").AsInteger = 0 Then
                    locColuna = 3
                    glfNivelImpressao = 2
                ElseIf objTemp.FieldByName("Nivel7").AsInteger = 0 And objTemp.FieldByName("Nivel8").AsInteger = 0 Then
                    locColuna = 3
                    glfNivelImpressao = 3
                ElseIf objTemp.FieldByName("Nivel8").AsInteger = 0 Then
                    locColuna = 3
                    glfNivelImpressao = 4
                Else
                    locColuna = 3
                    glfNivelImpressao = 5
                End If

                ' The eight levels are joined as text with no padding. For example,
                ' 3,1,90,0,0,0,0,0 gives "319000000".
                locNivel = objTemp.FieldByName("Nivel1").AsInteger & objTemp.FieldByName("Nivel2").AsInteger & objTemp.FieldByName("Nivel3").AsInteger & objTemp.FieldByName("Nivel4").AsInteger & objTemp.FieldByName("Nivel5").AsInteger & objTemp.FieldByName("Nivel6").AsInteger & objTemp.FieldByName("Nivel7").AsInteger & objTemp.FieldByName("Nivel8").AsInteger

                TotalizaNivelDespesa(parInstituicao, objTemp)

                ' The reserve row prints its stored description across merged columns 1 to 3, with
                ' no lookup and no index suffix.
                If objTemp.FieldByName("Nivel1").AsInteger = 9 Then
                    'Reserva de Contingencia
                    subXLSImprimeCelula(objTemp.FieldByName("dsCatEconomica").AsString, locLinhaXLS, locColuna, "E", locFonteXLS, If(locColuna = 1, 1, 0))

                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0)

                    glfReservaContingenciaRPPS = True
                Else
                    ' The description comes either from the query's own dsCatEconomica or from
                    ' modUnificacao.funBuscaCatEconomica keyed by all eight levels.
                    If glfRetornaNivelNoSQL Then
                        strDescricao = objTemp.FieldByName("dsCatEconomica").AsString
                    Else
                        strDescricao = modUnificacao.funBuscaCatEconomica(objTemp.FieldByName("Nivel1").AsInteger,
                                                                          objTemp.FieldByName("Nivel2").AsInteger,
                                                                          objTemp.FieldByName("Nivel3").AsInteger,
                                                                          objTemp.FieldByName("Nivel4").AsInteger,
                                                                          objTemp.FieldByName("Nivel5").AsInteger,
                                                                          objTemp.FieldByName("Nivel6").AsInteger,
                                                                          objTemp.FieldByName("Nivel7").AsInteger,
                                                                          objTemp.FieldByName("Nivel8").AsInteger)
                    End If

                    ' Only the heads 3/0 and 4/0 get the funCalculaIndice suffix. Deeper rows
                    ' under them do not, because Nivel2 is nonzero there.
                    If (objTemp.FieldByName("Nivel1").AsInteger = 3 And objTemp.FieldByName("Nivel2").AsInteger = 0) Then
                        strDescricao = strDescricao & funCalculaIndice(False, 0)
                    ElseIf (objTemp.FieldByName("Nivel1").AsInteger = 4 And objTemp.FieldByName("Nivel2").AsInteger = 0) Then
                        strDescricao = strDescricao & funCalculaIndice(False, 0)
                    End If

                    ' In columns 1 and 2, or when a container is in use, the row merges up to
                    ' column 3 and indents with a funQuebraNivel prefix. Otherwise the level is
                    ' passed as the last argument of subXLSImprimeCelula instead.
                    If locColuna <= 2 Or glfUtilizaContainer Then
                        subXLSAgrupaCelulas(locLinhaXLS, locColuna, locLinhaXLS, 3, 0)

                        subXLSImprimeCelula(funQuebraNivel(glfNivelImpressao) & strDescricao, locLinhaXLS, locColuna, "E", locFonteXLS, If(locColuna = 1, 1, 0))
                    Else
                        subXLSImprimeCelula(strDescricao, locLinhaXLS, locColuna, "E", locFonteXLS, If(locColuna = 1, 1, 0), , , , "J", , , , glfNivelImpressao)
                    End If
                End If

                ImprimeLinhaTituloXLS()

                ' The loop ends right after the reserve row, without borders or a row advance for
                ' it. Because the sort puts Nivel1 = 9 last, no later rows are skipped.
                If objTemp.FieldByName("Nivel1").AsInteger = 9 Then Exit Sub    'Reserva de Contingencia

                objTemp.MoveNext()

                ' Borders and the row advance happen only when locImprimeLinha is nonzero. It is
                ' reset to 0 after every row, so it must be set again for each row that should be
                ' closed.
                If locImprimeLinha <> 0 Then
                    If glfPercentual Then
                        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 13, XL_BORDASAINDO, , , XL_BORDASDENTRO, XL_LINHAFINA)

                        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 13, XL_BORDAS_CIMA_BAIXO_ESQ_DIR, XL_LINHAFINA)
                    Else
                        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDASAINDO, , , XL_BORDASDENTRO, XL_LINHAFINA)

                        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAS_CIMA_BAIXO_ESQ_DIR, XL_LINHAFINA)
                    End If
                    subXLSPulaLinha(1, locLinhaXLS)
                End If
                locImprimeLinha = 0
            End While
        End If
        objTemp = Nothing
    End Sub

    ''' <summary>
    ''' Clears the nine amounts that the amortization routines add to, together with locVlCalculo
    ''' and locPercen. Unlike the reset in ImprimeDespesaXLS, it also clears locVlCredAdic, but it
    ''' does not touch the R-suffixed fields.
    ''' </summary>
    Private Sub subZeraValores()
        locVlOrcadoIni = 0
        locVlCredAdic = 0
        locVlOrcadoAno = 0
        locVlEmpenhadoBim = 0
        locVlEmpenhadoAno = 0
        locVlLiquidadoBim = 0
        locVlLiquidadoAno = 0
        locVlDespesaPagaBim = 0
        locVlDespesaPagaAno = 0
        locVlCalculo = 0
        locPercen = 0
    End Sub

#Region "Calculos"

#Region "Cálculos com Valores do Ano"

#Region "Dívida Interna"

    ''' <summary>
    ''' Adds to the locVl* fields every snpDespesa46 row with Nivel4 76 or 77, cdFuncao 28 and
    ''' cdSubFuncao 841 or 843, counting null amounts as 0. The sums build on the fields' current
    ''' values instead of replacing them.
    ''' </summary>
    Private Sub subCalculaAmortizacaoDividaInterna()
        ' The rewind is skipped on an empty recordset. The loop then ends at once because the
        ' recordset is already at EOF.
        If snpDespesa46.RecordCount > 0 Then snpDespesa46.MoveFirst()

        While Not (snpDespesa46.EOF)
            If (snpDespesa46("Nivel4").Value = 76 OrElse snpDespesa46("Nivel4").Value = 77) Then
                If (snpDespesa46("cdFuncao").Value = 28) Then
                    If (snpDespesa46("cdSubFuncao").Value = 841 OrElse snpDespesa46("cdSubFuncao").Value = 843) Then
                        locVlOrcadoIni = locVlOrcadoIni + If(IsNull(snpDespesa46("vlOrcadoInicial").Value), 0, snpDespesa46("vlOrcadoInicial").Value)
                        locVlCredAdic = locVlCredAdic + If(IsNull(snpDespesa46("vlCredAdic").Value), 0, snpDespesa46("vlCredAdic").Value)
                        locVlOrcadoAno = locVlOrcadoAno + If(IsNull(snpDespesa46("VlOrcadoAno").Value), 0, snpDespesa46("VlOrcadoAno").Value)

                        locVlEmpenhadoBim = locVlEmpenhadoBim + If(IsNull(snpDespesa46("vlEmpenhadoBim").Value), 0, snpDespesa46("vlEmpenhadoBim").Value)
                        locVlEmpenhadoAno = locVlEmpenhadoAno + If(IsNull(snpDespesa46("vlEmpenhadoAno").Value), 0, snpDespesa46("vlEmpenhadoAno").Value)
                        locVlLiquidadoBim = locVlLiquidadoBim + If(IsNull(snpDespesa46("vlLiquidadoBim").Value), 0, snpDespesa46("vlLiquidadoBim").Value)
                        locVlLiquidadoAno = locVlLiquidadoAno + If(IsNull(snpDespesa46("vlLiquidadoAno").Value), 0, snpDespesa46("vlLiquidadoAno").Value)

                        locVlDespesaPagaBim = locVlDespesaPagaBim + If(IsNull(snpDespesa46("vlDespesaPagaBim").Value), 0, snpDespesa46("vlDespesaPagaBim").Value)
                        locVlDespesaPagaAno = locVlDespesaPagaAno + If(IsNull(snpDespesa46("vlDespesaPagaAno").Value), 0, snpDespesa46("vlDespesaPagaAno").Value)
                    End If
                End If
            End If
            snpDespesa46.MoveNext()
        End While
    End Sub

#End Region

#Region "Dívida Externa"

    ''' <summary>
    ''' Same accumulation as the internal-debt routine, but selects subfunctions 842 and 844, plus
    ''' 846 when glbExercicio is 2020 or later and Nivel4 is 77. Example: a row with Nivel4 77,
    ''' cdFuncao 28, cdSubFuncao 846 and year 2021 is summed; the same row with Nivel4 76 is not.
    ''' </summary>
    Private Sub subCalculaAmortizacaoDividaExterna()
        Dim AMORTIZAEXT As Boolean

        If snpDespesa46.RecordCount > 0 Then snpDespesa46.MoveFirst()

        While Not (snpDespesa46.EOF)
            If (snpDespesa46("Nivel4").Value = 76 OrElse snpDespesa46("Nivel4").Value = 77) Then
                If (snpDespesa46("cdFuncao").Value = 28) Then
                    ' Or evaluates both sides, so the 846 test runs even when 842 or 844 already
                    ' matched. The result is the same either way.
                    AMORTIZAEXT = (snpDespesa46("cdSubFuncao").Value = 842 OrElse snpDespesa46("cdSubFuncao").Value = 844) Or _
                                  (snpDespesa46("cdSubFuncao").Value = 846 AndAlso glbExercicio >= 2020 AndAlso snpDespesa46("Nivel4").Value = 77)
                Else
                    ' The flag is reassigned on every branch, so a match from the previous row
                    ' never carries over.
                    AMORTIZAEXT = False
                End If
            Else
                AMORTIZAEXT = False
            End If
            If (AMORTIZAEXT) Then
                locVlOrcadoIni = locVlOrcadoIni + If(IsNull(snpDespesa46("vlOrcadoInicial").Value), 0, snpDespesa46("vlOrcadoInicial").Value)
                locVlCredAdic = locVlCredAdic + If(IsNull(snpDespesa46("vlCredAdic").Value), 0, snpDespesa46("vlCredAdic").Value)
                locVlOrcadoAno = locVlOrcadoAno + If(IsNull(snpDespesa46("VlOrcadoAno").Value), 0, snpDespesa46("VlOrcadoAno").Value)

                locVlEmpenhadoBim = locVlEmpenhadoBim + If(IsNull(snpDespesa46("vlEmpenhadoBim").Value), 0, snpDespesa46("vlEmpenhadoBim").Value)
                locVlEmpenhadoAno = locVlEmpenhadoAno + If(IsNull(snpDespesa46("vlEmpenhadoAno").Value), 0, snpDespesa46("vlEmpenhadoAno").Value)
                locVlLiquidadoBim = locVlLiquidadoBim + If(IsNull(snpDespesa46("vlLiquidadoBim").Value), 0, snpDespesa46("vlLiquidadoBim").Value)
                locVlLiquidadoAno = locVlLiquidadoAno + If(IsNull(snpDespesa46("vlLiquidadoAno").Value), 0, snpDespesa46("vlLiquidadoAno").Value)

                locVlDespesaPagaBim = locVlDespesaPagaBim + If(IsNull(snpDespesa46("vlDespesaPagaBim").Value), 0, snpDespesa46("vlDespesaPagaBim").Value)
                locVlDespesaPagaAno = locVlDespesaPagaAno + If(IsNull(snpDespesa46("vlDespesaPagaAno").Value), 0, snpDespesa46("vlDespesaPagaAno").Value)
            End If

            snpDespesa46.MoveNext()
        End While
    End Sub

#End Region

#End Region

#End Region

    ''' <summary>
    ''' Adds one line's nine amounts into the locTotal* running totals. Nothing here resets them, so
    ''' the totals cover every call since they were last cleared.
    ''' </summary>
    Private Sub subTotalizaValoresAno(
                     ByVal parvlOrcadoIni As Decimal,
                     ByVal parVlCredAdic As Decimal,
                     ByVal parVlOrcadoAno As Decimal,
                     ByVal parVlEmpenhadoBim As Decimal,
                     ByVal parVlEmpenhadoAno As Decimal,
                     ByVal parVlLiquidadoBim As Decimal,
                     ByVal parVlLiquidadoAno As Decimal,
                     ByVal parVlDespesaPagaBim As Decimal,
                     ByVal parVlDespesaPagaAno As Decimal)

        locTotalOrcadoIni = locTotalOrcadoIni + parvlOrcadoIni
        locTotalCredAdic = locTotalCredAdic + parVlCredAdic
        locTotalOrcadoAno = locTotalOrcadoAno + parVlOrcadoAno

        locTotalEmpenhadoBim = locTotalEmpenhadoBim + parVlEmpenhadoBim
        locTotalEmpenhadoAno = locTotalEmpenhadoAno + parVlEmpenhadoAno

        locTotalLiquidadoBim = locTotalLiquidadoBim + parVlLiquidadoBim
        locTotalLiquidadoAno = locTotalLiquidadoAno + parVlLiquidadoAno

        locTotalDespesaPagaBim = locTotalDespesaPagaBim + parVlDespesaPagaBim
        locTotalDespesaPagaAno = locTotalDespesaPagaAno + parVlDespesaPagaAno
    End Sub


#End Region

End Module
