' Builds two five-column in-memory tables, each holding one row per exercise year, and ends each
' table with a total row. Each Sub assembles one SQL text that computes a starting balance and a
' funded-expense amount per year, with the final balance as their difference, and loads the result
' into a module-level container through CarregaSQL_Mvto. Both Subs read shared module state: the
' final month glfnrMesFinal, the unit group filter glfGrupoUnidadeGestora, the state code
' glbUFPrefeitura, the output type glfTipoGeracao and the year glbExercicio. Those values must be
' set before either Sub is called. The file also has a helper that cuts a Decimal to a given
' number of places without rounding.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.CP.Dominio.Enumeradores
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao
Imports AutoMapper
Imports Torravo.CP.Filtros.Anexos._12
Imports CP.Extensions
Imports GARMETIX.Financeira.Dominio.Core.Extensions
Imports Torravo.CP.DTO
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Infra.Cross.Cutting.Utils
Imports Microsoft.Office.Interop

Partial Public Module modAnexo12Receitas

    'Variavel para mapear o container Criado na função subAlimentaControleRAPCancelados

    Private Sub subAlimentaControleRAPCancelados()

        ' vMsg accumulates the whole SQL text. vMsgFixa is the row label prefix; it is put into
        ' the SQL and later stripped again to read the year back, so both uses must keep the same
        ' text.
        Dim vMsg As String = ""
        Dim vMsgFixa As String = ""

        Dim liAnoAuxiliar As Short
        Dim lbcomparaanodatado As Boolean

        Try
            ' If this prefix changes, the padding loop still parses the year correctly because it
            ' uses the same variable.
            vMsgFixa = "Restos a Pagar Cancelados ou Prescritos em "

            ' The container is built anew on every call, so earlier rows are dropped and the field
            ' list defines the columns CarregaSQL_Mvto fills by name.
            glfControleRAPCancelados = New clsContainer
            glfControleRAPCancelados.AddField("idTotalGeral", enuContainerDataType.tInt)
            glfControleRAPCancelados.AddField("dsLinha", enuContainerDataType.tString)
            glfControleRAPCancelados.AddField("vlSaldoInicial", enuContainerDataType.tCurrency)
            glfControleRAPCancelados.AddField("vlDespesas", enuContainerDataType.tCurrency)
            glfControleRAPCancelados.AddField("vlSaldoFinal", enuContainerDataType.tCurrency)

            glfControleRAPCancelados.DeleteAll()

            ' Outer query: for each year in TBExercicios it labels the row "prefix + year",
            ' returns the start balance and the expenses, and computes VlSaldoFinal as start minus
            ' expenses.
            vMsg = " SELECT"
            vMsg &= "   " & funSQLAjustaString(vMsgFixa) & " + cast(dtAnoExercicio as varchar(4))               AS dsLinha,"
            vMsg &= "   vlSaldoInicial,"
            vMsg &= "   VlDespesasCusteadas as vlDespesas,"
            vMsg &= "   (vlSaldoInicial - VlDespesasCusteadas) AS VlSaldoFinal"

            vMsg &= " FROM"
            vMsg &= "   (SELECT"
            vMsg &= "      TBExercicios.dtAnoExercicio,"
            ' For the current movement year, the start balance is the sum of cancellations minus
            ' reversed cancellations of rows flagged idGastosSaude = 1, grouped per unit and
            ' movement date. Every other year reads RELLrfSaldoInicialRPCanc. COALESCE turns an
            ' empty sum into 0.
            vMsg &= "      COALESCE(CASE"
            vMsg &= "                 WHEN TBExercicios.dtAnoExercicio = dbo.Fc_dtanomovimento() THEN "
            vMsg &= "                      (SELECT"
            vMsg &= "                         SUM(QuerySaldoRestosAPagarSaude.VlCancelado - QuerySaldoRestosAPagarSaude.VlEstornoCancelado) AS VlCancelamentosRAP"
            vMsg &= "                       FROM"
            vMsg &= "                          (SELECT"
            vMsg &= "                             QuerySaldoRestosAPagar.cdUnidadeGestora,"
            vMsg &= "                             QuerySaldoRestosAPagar.dtMovimento,"
            vMsg &= "                             SUM(QuerySaldoRestosAPagar.vlCanceladoNaoProcessado + QuerySaldoRestosAPagar.vlCanceladoProcessado) as VlCancelado,"
            vMsg &= "                             SUM(QuerySaldoRestosAPagar.vlEstornoCanceladoNaoProcessado + QuerySaldoRestosAPagar.vlEstornoCanceladoProcessado) as VlEstornoCancelado"
            vMsg &= "                           FROM"
            vMsg &= "                              QuerySaldoRestosAPagar"
            vMsg &= "                           WHERE  QuerySaldoRestosAPagar.idGastosSaude = 1"
            vMsg &= "                           GROUP BY "
            vMsg &= "                               QuerySaldoRestosAPagar.cdUnidadeGestora,"
            vMsg &= "                               QuerySaldoRestosAPagar.dtMovimento"
            vMsg &= "                          ) AS QuerySaldoRestosAPagarSaude"

            ' Last day of the final month: the text month + '/01/' + movement year is cast to a
            ' date, one month is added, and one day is subtracted. For example, month 6 gives the
            ' last day of month 6, so all of month 6 is included.
            vMsg &= "                           WHERE QuerySaldoRestosAPagarSaude.dtMovimento <= Dateadd(d, -1, Dateadd(m, 1, Cast(Cast(" & glfnrMesFinal & " AS VARCHAR(2)) + '/01/' +"
            vMsg &= "                                                                                   Cast(dbo.Fc_dtanomovimento() AS VARCHAR(4)) AS"
            vMsg &= "                                                                                   DATETIME))) "

            ' The unit filter applies only when the group is not consolidated and its list is
            ' non-blank. Parentheses are added only when the list lacks them, so "1,2" and "(1,2)"
            ' both become "IN (1,2)". The same rule repeats for each subquery below.
            If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                vMsg &= "                        AND QuerySaldoRestosAPagarSaude.CdUnidadeGestora in "

                If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, "(") = 0 Then
                    vMsg &= "("
                End If

                vMsg &= glfGrupoUnidadeGestora.inGrupoUnidadeGestora

                If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, ")") = 0 Then
                    vMsg &= ")"
                End If
            End If

            ' Closes the current-year subquery. The ELSE branch takes prior-year balances as
            ' stored, with no unit filter.
            vMsg &= "                      )"
            vMsg &= "                 ELSE "

            vMsg &= "                      (SELECT"
            vMsg &= "                         SUM(RELLrfSaldoInicialRPCanc.vlSaldoInicial) AS vlSaldoInicial"
            vMsg &= "                      FROM"
            vMsg &= "                         RELLrfSaldoInicialRPCanc"
            vMsg &= "                         WHERE RELLrfSaldoInicialRPCanc.dtAnoExercicio = TBExercicios.dtAnoExercicio"
            vMsg &= "                      )"
            vMsg &= "                 END, 0)                                                                                        AS vlSaldoInicial,"
            vMsg &= "      " 'Fim qdo vlSaldoFinal
            ' Expenses: commitments listed in RelLRFRAPCanceladosADC for the row's year, joined to
            ' this year's movements. For movements from month 11 on, liquidated plus the
            ' unliquidated remainder is used. For example, 1000 committed, 100 annulled, 0
            ' reversal, and 600 liquidated gives 600 + (900 - 600) = 900. The THEN branch gives
            ' 900 directly.
            vMsg &= "      COALESCE((SELECT"
            vMsg &= "                  SUM("
            vMsg &= "                      CASE WHEN MONTH(DATAVIEW_MOVIMENTO_EMPENHO_ORC.dtMovimento) < 11 THEN"
            vMsg &= "                         (vlEmpenhadoBruto - ( vlAnulado - vlEstornoAnulado ))"
            vMsg &= "                      ELSE"
            vMsg &= "                     " 'Considera o valor inscrito de RAP como o empenhado menos o liquidado
            vMsg &= "                         (vlLiquidado - vlEstornoLiquidado) "
            vMsg &= "                                      +"
            vMsg &= "                     " 'Caso ainda nao tenha liquidado, considera o restante (Empenhado - Anulado) para os RPPs.
            vMsg &= "                         (( vlEmpenhadoBruto - ( vlAnulado - vlEstornoAnulado ) ) - ( vlLiquidado - vlEstornoLiquidado ))               "
            vMsg &= "                      END"
            vMsg &= "                     ) AS vlDespesasCusteadasTemp"
            vMsg &= "                FROM"
            vMsg &= "                  (SELECT"
            vMsg &= "                     *"
            vMsg &= "                   FROM"
            vMsg &= "                     RelLRFRAPCanceladosADC"
            ' The correlation to TBExercicios.dtAnoExercicio makes this subquery run per outer
            ' year. The unit filter below narrows the listed commitments.
            vMsg &= "                   WHERE RelLRFRAPCanceladosADC.dtAnoExercicio = TBExercicios.dtAnoExercicio  "

            If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                vMsg &= "                  AND RelLRFRAPCanceladosADC.cdunidadeGestora IN "

                If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, "(") = 0 Then
                    vMsg &= "("
                End If

                vMsg &= glfGrupoUnidadeGestora.inGrupoUnidadeGestora

                If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, ")") = 0 Then
                    vMsg &= ")"
                End If
            End If
            vMsg &= "                  ) AS RelLRFRAPCanceladosADC"
            vMsg &= "                  INNER JOIN (SELECT"
            vMsg &= "                                *"
            vMsg &= "                              FROM"
            vMsg &= "                                DATAVIEW_MOVIMENTO"
            ' Only movements emitted in the movement year with idEmpenho = 1, a commitment number
            ' not zero when cast to INT, and a month up to the final month count toward expenses.
            vMsg &= "                              WHERE DATAVIEW_MOVIMENTO.dtAnoEmissao = dbo.Fc_dtanomovimento()"
            vMsg &= "                                AND DATAVIEW_MOVIMENTO.idEmpenho = 1"
            vMsg &= "                                AND Cast(DATAVIEW_MOVIMENTO.nrEmpenho AS INT) <> 0"
            vMsg &= "                                AND MONTH(DATAVIEW_MOVIMENTO.dtMovimento) <= " & glfnrMesFinal

            If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                vMsg &= "                             AND DATAVIEW_MOVIMENTO.cdUnidadeGestora in "

                If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, "(") = 0 Then
                    vMsg &= "("
                End If

                vMsg &= glfGrupoUnidadeGestora.inGrupoUnidadeGestora

                If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, ")") = 0 Then
                    vMsg &= ")"
                End If
            End If
            vMsg &= "                              ) AS DATAVIEW_MOVIMENTO_EMPENHO_ORC"
            ' The join matches on unit, emission year and commitment number, so a listed
            ' commitment without matching movements adds nothing. The sum then falls to 0 through
            ' COALESCE.
            vMsg &= "                    ON DATAVIEW_MOVIMENTO_EMPENHO_ORC.cdUnidadeGestora = RelLRFRAPCanceladosADC.cdUnidadeGestora"
            vMsg &= "                       AND DATAVIEW_MOVIMENTO_EMPENHO_ORC.dtAnoEmissao = RelLRFRAPCanceladosADC.dtAnoEmissao"
            vMsg &= "                       AND DATAVIEW_MOVIMENTO_EMPENHO_ORC.nrEmpenho = RelLRFRAPCanceladosADC.nrEmpenho), 0) AS VlDespesasCusteadas"
            vMsg &= "    FROM"
            ' TBExercicios: UNION gives each year once from both sources plus the movement year,
            ' so the current year is always evaluated even when neither table has it.
            vMsg &= "      (SELECT"
            vMsg &= "         RELLrfSaldoInicialRPCanc.dtAnoExercicio AS dtAnoExercicio"
            vMsg &= "       FROM"
            vMsg &= "         RELLrfSaldoInicialRPCanc"

            vMsg &= "       "
            vMsg &= "       UNION"
            vMsg &= "       SELECT"
            vMsg &= "         RelLRFRAPCanceladosADC.dtanoExercicio AS dtAnoExercicio"
            vMsg &= "       FROM"
            vMsg &= "         RelLRFRAPCanceladosADC"

            vMsg &= "       "
            vMsg &= "       UNION"
            vMsg &= "       SELECT"
            vMsg &= "         dbo.Fc_dtanomovimento() AS dtAnoExercicio) AS TBExercicios) RAPCancelados"

            ' Only positive values keep a row. A year whose start balance and expenses are both
            ' zero or negative is dropped, including the current year.
            vMsg &= "      WHERE RAPCancelados.vlSaldoInicial > 0 OR RAPCancelados.VlDespesasCusteadas > 0        " 'Não apresenta 0 a 0
            ' Newest year first. Rows added later by the padding loop are not re-sorted by this
            ' code.
            vMsg &= " ORDER BY dtAnoExercicio DESC"

            ' Fills glfControleRAPCancelados with the query rows, matched to the fields declared
            ' above.
            CarregaSQL_Mvto(vMsg, glfControleRAPCancelados, False)

            ' Padding applies only to MS with XML or IA output, or to RO with XML output, and only
            ' when fewer than 5 rows came back. It then checks the five years from glbExercicio
            ' down to glbExercicio - 4.
            If ((glbUFPrefeitura = "MS" And (glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Or glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoIA)) Or (glbUFPrefeitura = "RO" And glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML)) _
                    And glfControleRAPCancelados.Count < 5 Then
                'Se não obteve resultados suficientes
                For liAnoAuxiliar = (glbExercicio) To (glbExercicio - 4) Step -1
                    'Para as duas linhas faltantes i...exemplo: 2009 e 2011
                    lbcomparaanodatado = True
                    ' The scan restarts from the first row for every year, because rows inserted
                    ' in earlier passes must also be found.
                    glfControleRAPCancelados.MoveFirst()

                    ' The year is read back by removing vMsgFixa from the trimmed label and
                    ' converting the rest with CDbl. For example, "prefix + E" yields E, which is
                    ' then compared with liAnoAuxiliar.
                    While Not glfControleRAPCancelados.EOF  'Verifica se tem a linha do ano

                        'Se é o ano procurado
                        If CDbl(Replace(Trim(glfControleRAPCancelados.fieldbyname("dsLinha").AsString), vMsgFixa, "")) = liAnoAuxiliar Then
                            'Achou. Nao Carrega nada
                            lbcomparaanodatado = False
                            ' A matching year stops the scan and leaves lbcomparaanodatado False,
                            ' so that year gets no zero row.
                            Exit While
                        End If

                        glfControleRAPCancelados.MoveNext()
                    End While

                    ' Only years missing from the container get a row, with all three amounts at 0
                    ' and idTotalGeral 0. A year already returned by the query is never
                    ' duplicated.
                    If lbcomparaanodatado Then
                        'Se não encontrou o ano, inclui a linha zerada
                        glfControleRAPCancelados.Insert()

                        glfControleRAPCancelados.fieldbyname("idTotalGeral").AsInteger = 0
                        glfControleRAPCancelados.fieldbyname("dsLinha").AsString = vMsgFixa & CInt(liAnoAuxiliar)
                        glfControleRAPCancelados.fieldbyname("vlSaldoInicial").AsCurrency = 0
                        glfControleRAPCancelados.fieldbyname("vlDespesas").AsCurrency = 0
                        glfControleRAPCancelados.fieldbyname("vlSaldoFinal").AsCurrency = 0
                    End If
                Next
            End If

            ' The total row is added after padding, so padded rows count in the sums with their
            ' zero values. idTotalGeral -1 marks it apart from the padded rows, which use 0.
            glfControleRAPCancelados.Insert()

            glfControleRAPCancelados.fieldbyname("idTotalGeral").AsInteger = -1
            glfControleRAPCancelados.fieldbyname("dsLinha").AsString = "Total (VIII)"
            ' Each total is the container's Sum over the field, read right after Insert and before
            ' this row's own amount is set.
            glfControleRAPCancelados.fieldbyname("vlSaldoInicial").AsCurrency = glfControleRAPCancelados.fieldbyname("vlSaldoInicial").Sum
            glfControleRAPCancelados.fieldbyname("vlDespesas").AsCurrency = glfControleRAPCancelados.fieldbyname("vlDespesas").Sum
            glfControleRAPCancelados.fieldbyname("vlSaldoFinal").AsCurrency = glfControleRAPCancelados.fieldbyname("vlSaldoFinal").Sum

        Catch ex As Exception
            ' Any failure is shown in a critical message box and not rethrown, so the container
            ' may be left partly filled or without its total row.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Formats pValor with eight decimals, then keeps text up to the first comma plus PDecimais
    ''' characters, and converts that text back to Decimal. For example, if the formatted text is
    ''' "1.234,56789000" and PDecimais is 2, the comma is at position 6 and Mid keeps 8 characters,
    ''' "1.234,56". Later digits are dropped, not rounded.
    ''' </summary>
    Public Function funTruncaDecimal(pValor As Decimal, PDecimais As Byte) As Decimal

        funTruncaDecimal = Mid(VB6Methods.Format6(pValor, "#,##0.00000000", 0, 0), 1, InStr(VB6Methods.Format6(pValor, "#,##0.00000000", 0, 0), ",") + PDecimais)

    End Function

    ''' <summary>
    ''' Same flow as the RAP table, but for glfDifLimiteNaoCumprido: a start balance and expenses
    ''' per year, optional padding to five years, then a "Total (IX)" row.
    ''' </summary>
    Private Sub subAlimentaDifLimiteNaoCumprido()

        Dim vMsg As String = ""
        Dim vMsgFixa As String = ""

        Dim liAnoAuxiliar As Short
        Dim lbcomparaanodatado As Boolean

        Try
            ' Same prefix rule as above: the SQL label and the year parsing both depend on this
            ' exact text.
            vMsgFixa = "Diferença de limite não cumprido em "

            ' The container is recreated on each call with the same five fields as the RAP table,
            ' so both can be read the same way.
            glfDifLimiteNaoCumprido = New clsContainer
            glfDifLimiteNaoCumprido.AddField("idTotalGeral", enuContainerDataType.tInt)
            glfDifLimiteNaoCumprido.AddField("dsLinha", enuContainerDataType.tString)
            glfDifLimiteNaoCumprido.AddField("vlSaldoInicial", enuContainerDataType.tCurrency)
            glfDifLimiteNaoCumprido.AddField("vlDespesas", enuContainerDataType.tCurrency)
            glfDifLimiteNaoCumprido.AddField("vlSaldoFinal", enuContainerDataType.tCurrency)

            glfDifLimiteNaoCumprido.DeleteAll()
            vMsg = "SELECT"
            vMsg &= "   " & funSQLAjustaString(vMsgFixa) & " + cast(dtAnoExercicio as varchar(4))               AS dsLinha,"
            vMsg &= "   vlSaldoInicial,"
            vMsg &= "   VlDespesasCusteadas AS vlDespesas,"
            vMsg &= "   (vlSaldoInicial - VlDespesasCusteadas) AS VlSaldoFinal"

            vMsg &= " FROM"
            vMsg &= "   (SELECT"
            vMsg &= "      TBExercicios.dtAnoExercicio,"
            ' For the current movement year, the start balance comes from the value held in
            ' glfVlDifExecutadoLimiteMinConst when this Sub runs, not from a table. Prior years
            ' sum RELLrfSaldoInicialDifLimNC.
            vMsg &= "      COALESCE(CASE WHEN TBExercicios.dtAnoExercicio = dbo.Fc_dtanomovimento() "
            vMsg &= "               THEN "
            ' If the final month is below 11, the current-year start balance is 0 regardless of
            ' glfVlDifExecutadoLimiteMinConst.
            vMsg &= "                  CASE WHEN " & glfnrMesFinal & " < 11 THEN"
            vMsg &= "                      CAST(0.00 AS MONEY)"
            vMsg &= "                  ELSE"
            ' From month 11 on, only a negative value counts, and it counts as its absolute value.
            ' For example, -150.25 gives 150.25 and 30 gives 0. The number is written in American
            ' format so the SQL literal uses a decimal point.
            vMsg &= "                    CASE WHEN " & supConverteNumeroFormatoAmericano(funArredondarPerc(glfVlDifExecutadoLimiteMinConst, 2)) & " < 0"
            vMsg &= "                    THEN"
            vMsg &= "                       CAST(ABS(" & supConverteNumeroFormatoAmericano(funArredondarPerc(glfVlDifExecutadoLimiteMinConst, 2)) & ") AS MONEY)"
            vMsg &= "                    ELSE"
            vMsg &= "                       CAST(0.00 AS MONEY)"
            vMsg &= "                    END   "
            vMsg &= "                  END                "
            vMsg &= "               ELSE "
            vMsg &= "                  (SELECT"
            vMsg &= "                     SUM(RELLrfSaldoInicialDifLimNC.vlSaldoInicial) AS vlSaldoInicial"
            vMsg &= "                   FROM"
            vMsg &= "                     RELLrfSaldoInicialDifLimNC"
            vMsg &= "                   WHERE RELLrfSaldoInicialDifLimNC.dtAnoExercicio = TBExercicios.dtAnoExercicio"
            vMsg &= "                  )"
            vMsg &= "               END, 0)                                                                                        AS vlSaldoInicial,"
            ' Expenses use the same net-committed rule as the RAP table, but over commitments
            ' listed in RelLRFEmpenhoLimNaoCumprido for the row's year.
            vMsg &= "      COALESCE((SELECT"
            vMsg &= "                  SUM("
            vMsg &= "                      CASE WHEN MONTH(DATAVIEW_MOVIMENTO_EMPENHO_ORC.dtMovimento) < 11 THEN"
            vMsg &= "                         (vlEmpenhadoBruto - ( vlAnulado - vlEstornoAnulado ))"
            vMsg &= "                      ELSE"
            vMsg &= "                      " 'Considera o valor inscrito de RAP como o empenhado menos o liquidado
            vMsg &= "                         (vlLiquidado - vlEstornoLiquidado) "
            vMsg &= "                                      +"
            vMsg &= "                      " 'Caso ainda nao tenha liquidado, considera o restante (Empenhado - Anulado) para os RPPs.
            vMsg &= "                         (( vlEmpenhadoBruto - ( vlAnulado - vlEstornoAnulado ) ) - ( vlLiquidado - vlEstornoLiquidado ))               "
            vMsg &= "                      END"
            vMsg &= "                     ) AS vlDespesasCusteadasTemp"
            vMsg &= "                FROM"
            vMsg &= "                  (SELECT"
            vMsg &= "                     *"
            vMsg &= "                   FROM"
            vMsg &= "                     RelLRFEmpenhoLimNaoCumprido"
            vMsg &= "                   WHERE RelLRFEmpenhoLimNaoCumprido.dtAnoExercicio = TBExercicios.dtAnoExercicio"
            ' Same unit filter rule: used only when not consolidated and the list is non-blank,
            ' with parentheses added only where missing.
            If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                vMsg &= "                AND   RelLRFEmpenhoLimNaoCumprido.cdunidadeGestora IN "

                If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, "(") = 0 Then
                    vMsg &= "("
                End If

                vMsg &= glfGrupoUnidadeGestora.inGrupoUnidadeGestora

                If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, ")") = 0 Then
                    vMsg &= ")"
                End If
            End If
            vMsg &= "                  ) AS RelLRFEmpenhoLimNaoCumprido"
            vMsg &= "                  INNER JOIN (SELECT"
            vMsg &= "                                *"
            vMsg &= "                              FROM"
            vMsg &= "                                DATAVIEW_MOVIMENTO"
            ' The movement filters match the RAP query: the emission year equals the movement
            ' year, idEmpenho = 1, the commitment number is not zero, and the month is up to the
            ' final month.
            vMsg &= "                              WHERE DATAVIEW_MOVIMENTO.dtAnoEmissao = dbo.Fc_dtanomovimento()"
            vMsg &= "                                AND DATAVIEW_MOVIMENTO.idEmpenho = 1"
            vMsg &= "                                AND Cast(DATAVIEW_MOVIMENTO.nrEmpenho AS INT) <> 0"
            vMsg &= "                                AND MONTH(DATAVIEW_MOVIMENTO.dtMovimento) <= " & glfnrMesFinal

            ' This unit filter narrows the movements, separately from the filter on the commitment
            ' list above.
            If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                vMsg &= "                             AND DATAVIEW_MOVIMENTO.cdUnidadeGestora IN "

                If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, "(") = 0 Then
                    vMsg &= "("
                End If

                vMsg &= glfGrupoUnidadeGestora.inGrupoUnidadeGestora

                If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, ")") = 0 Then
                    vMsg &= ")"
                End If
            End If

            vMsg &= "                              ) AS DATAVIEW_MOVIMENTO_EMPENHO_ORC"
            ' A commitment counts only through movements matching on unit, emission year and
            ' commitment number. With no match, the expenses fall to 0 through COALESCE.
            vMsg &= "                    ON DATAVIEW_MOVIMENTO_EMPENHO_ORC.cdUnidadeGestora = RelLRFEmpenhoLimNaoCumprido.cdUnidadeGestora"
            vMsg &= "                       AND DATAVIEW_MOVIMENTO_EMPENHO_ORC.dtAnoEmissao = RelLRFEmpenhoLimNaoCumprido.dtAnoEmissao"
            vMsg &= "                       AND DATAVIEW_MOVIMENTO_EMPENHO_ORC.nrEmpenho = RelLRFEmpenhoLimNaoCumprido.nrEmpenho), 0) AS VlDespesasCusteadas"
            vMsg &= "                       "
            vMsg &= "    FROM"
            ' The year list is the UNION of both tables plus the movement year, so each year
            ' appears once and the current year is always considered.
            vMsg &= "      (SELECT"
            vMsg &= "         RELLrfSaldoInicialDifLimNC.dtAnoExercicio AS dtAnoExercicio"
            vMsg &= "       FROM"
            vMsg &= "         RELLrfSaldoInicialDifLimNC      "
            vMsg &= "       UNION"
            vMsg &= "       SELECT"
            vMsg &= "         RelLRFEmpenhoLimNaoCumprido.dtanoExercicio AS dtAnoExercicio"
            vMsg &= "       FROM"
            vMsg &= "         RelLRFEmpenhoLimNaoCumprido      "
            vMsg &= "       UNION"
            vMsg &= "       SELECT"
            vMsg &= "         dbo.Fc_dtanomovimento() AS dtAnoExercicio) AS TBExercicios) as DifLimiteNaoCumprido"
            ' As in the RAP table, a row stays only when its start balance or its expenses is
            ' above zero.
            vMsg &= "    WHERE DifLimiteNaoCumprido.vlSaldoInicial > 0 OR DifLimiteNaoCumprido.VlDespesasCusteadas > 0 " 'Não apresenta 0 a 0
            vMsg &= " ORDER  BY dtAnoExercicio DESC"

            ' Loads the query rows into glfDifLimiteNaoCumprido before any padding or total is
            ' added.
            CarregaSQL_Mvto(vMsg, glfDifLimiteNaoCumprido, False)

            ' Same state and output-type condition and same five-row threshold as the RAP table.
            If ((glbUFPrefeitura = "MS" And (glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Or glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoIA)) Or (glbUFPrefeitura = "RO" And glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML)) _
                    And glfDifLimiteNaoCumprido.Count < 5 Then
                'Se não obteve resultados suficientes
                For liAnoAuxiliar = (glbExercicio - 1) To (glbExercicio - 1 - 4) Step -1
                    'Para as duas linhas faltantes i...exemplo: 2008 e 2011
                    lbcomparaanodatado = True
                    ' The scan restarts for each year, so rows inserted for earlier years are seen
                    ' as present.
                    glfDifLimiteNaoCumprido.MoveFirst()

                    ' The year is parsed by stripping vMsgFixa from the trimmed label. Any label
                    ' whose remainder is not numeric would make CDbl raise, which ends in the
                    ' Catch below.
                    While Not glfDifLimiteNaoCumprido.EOF  'Verifica se tem a linha do ano

                        'Se é o ano procurado
                        If CDbl(Replace(Trim(glfDifLimiteNaoCumprido.fieldbyname("dsLinha").AsString), vMsgFixa, "")) = liAnoAuxiliar Then
                            'Achou. Nao Carrega nada
                            lbcomparaanodatado = False
                            Exit While
                        End If

                        glfDifLimiteNaoCumprido.MoveNext()
                    End While

                    ' A missing year gets a zero row with idTotalGeral 0. Years found in the query
                    ' result are left as they are.
                    If lbcomparaanodatado Then
                        'Se não encontrou o ano, inclui a linha zerada
                        glfDifLimiteNaoCumprido.Insert()

                        glfDifLimiteNaoCumprido.fieldbyname("idTotalGeral").AsInteger = 0
                        glfDifLimiteNaoCumprido.fieldbyname("dsLinha").AsString = vMsgFixa & CInt(liAnoAuxiliar)
                        glfDifLimiteNaoCumprido.fieldbyname("vlSaldoInicial").AsCurrency = 0
                        glfDifLimiteNaoCumprido.fieldbyname("vlDespesas").AsCurrency = 0
                        glfDifLimiteNaoCumprido.fieldbyname("vlSaldoFinal").AsCurrency = 0
                    End If
                Next
            End If

            ' The total row is appended last with idTotalGeral -1 and label "Total (IX)", summing
            ' every row present at that point, including padded zeros.
            glfDifLimiteNaoCumprido.Insert()

            glfDifLimiteNaoCumprido.fieldbyname("idTotalGeral").AsInteger = -1
            glfDifLimiteNaoCumprido.fieldbyname("dsLinha").AsString = "Total (IX)"
            glfDifLimiteNaoCumprido.fieldbyname("vlSaldoInicial").AsCurrency = glfDifLimiteNaoCumprido.fieldbyname("vlSaldoInicial").Sum
            glfDifLimiteNaoCumprido.fieldbyname("vlDespesas").AsCurrency = glfDifLimiteNaoCumprido.fieldbyname("vlDespesas").Sum
            glfDifLimiteNaoCumprido.fieldbyname("vlSaldoFinal").AsCurrency = glfDifLimiteNaoCumprido.fieldbyname("vlSaldoFinal").Sum

        Catch ex As Exception
            ' Errors go to a critical message box and are swallowed, so callers get no signal
            ' beyond whatever the container holds.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

End Module
