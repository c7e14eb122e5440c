' Checks accounting data for inconsistencies and writes each finding as a fixed-width report line
' through sugGravaLogStatusRel. The checks cover carried-over commitment balances, commitments and
' subcommitments without item or history rows, and suppliers with an invalid person type. Each
' routine sets the shared flag locPrimeiraCritica to True at its start, prints a header block
' before its first finding, then clears the flag and sets locImprimiuCabecalho. Queries fill the
' shared snpArquivo recordset through supConsultaSQL or supCreateRecordset, and a failed query
' ends the routine without writing anything further. Every line starts as 132 spaces, and
' supMontaLinha places each field at a fixed position.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports Torravo.CP
Imports GARMETIX.Financeira
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP
Imports GARMETIX.Financeira.CP.Dominio
Partial Module modValidacaoTCE_RS

    ''' <summary>
    ''' Runs two passes over commitments issued before the current year. The first compares each
    ''' commitment's committed value with its carried-over balance, and the second compares its
    ''' liquidated value with the liquidated balance. Both passes share one header and the
    ''' snpArquivo recordset.
    ''' </summary>
    Private Sub ImprimeCriticaMovimentoRestos()

        'Critica de Restos a Pagar
        'UG-Ano-Empenho
        'Com Valor que nao fecha com o Total a pagar quando a emissao e menor que
        'o ano de exercicio

        Dim dBRestos As DAORecordset
        ' Holds the second pass's per-commitment liquidated value net of the movement subquery. It
        ' is recomputed on every row.
        Dim curValorTotalLiquidado As Decimal = 0
        Dim strSQL As String

        ' Reset once for both passes, so a call prints at most one header, even when both passes
        ' find mismatches.
        locPrimeiraCritica = True

        strSQL = "  SELECT Empenho.dtAnoEmissao, Empenho.nrEmpenho,"
        strSQL = strSQL & "        Empenho.cdUnidadeGestora,"
        strSQL = strSQL & "        ValoresEmpenho.vlEmpenhado AS Valor"
        strSQL = strSQL & "   FROM Empenho, ValoresEmpenho"
        ' With Exercicio N, only commitments whose emission year is below N are selected, meaning
        ' those carried into the current year.
        strSQL = strSQL & String.Format(" WHERE Empenho.dtAnoEmissao < {0}", ParametrosSistema.Exercicio)
        strSQL = strSQL & "    AND Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
        strSQL = strSQL & "    AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
        strSQL = strSQL & "    AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
        ' Keeps only the value row with subcommitment sequence 0, so each commitment contributes
        ' one row. The next condition drops zero-valued commitments.
        strSQL = strSQL & "    AND ValoresEmpenho.nrSequenciaSubempenho = 0"
        strSQL = strSQL & "    AND ValoresEmpenho.vlEmpenhado > 0"
        strSQL = strSQL & " ORDER BY Empenho.dtAnoEmissao, Empenho.nrEmpenho"

        ' On failure the routine ends here, so the second pass is not run either.
        If Not supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, snpArquivo) Then Exit Sub

        Do Until snpArquivo.EOF

            'UG-Ano-Empenho COM Movimento de Estorno de Restos a Pagar
            '- Critica do valor
            strSQL = "  SELECT COALESCE(Sum(vlempenhadoliquido - vlpagomenosestorno), 0) as vlEmpenhadoInicial"
            ' COALESCE turns an empty sum into 0, so the query always returns one row, and a
            ' commitment with no movement before year N is compared against 0. Example: 1,000.00
            ' committed against a balance sum of 800.00 produces a report line.
            strSQL = strSQL & "   FROM DATAVIEW_SALDO_EMPENHO_RESTOS"
            strSQL = strSQL & String.Format(" WHERE cdUnidadeGestora = {0}", snpArquivo("cdUnidadeGestora").Value)
            strSQL = strSQL & String.Format("   AND dtAnoEmissao = {0}", snpArquivo("dtAnoEmissao").Value)
            ' The commitment number is formatted through ToSqlComString, while the unit and year
            ' are inserted as they are.
            strSQL = strSQL & String.Format("   AND nrEmpenho = {0}", snpArquivo("nrEmpenho").Value.ToString().ToSqlComString())
            strSQL = strSQL & String.Format("   AND YEAR(dtMovimento) < {0}", ParametrosSistema.Exercicio)

            ' A failure here ends the routine partway through the loop, so the remaining
            ' commitments and the second pass are not checked.
            If Not supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, dBRestos) Then Exit Sub

            If Not dBRestos.EOF Then

                ' With Option Strict Off, the two field values are compared late-bound.
                If snpArquivo("Valor").Value <> dBRestos("vlEmpenhadoInicial").Value Then

                    ' A fresh 132-space line for each finding keeps text from an earlier line out
                    ' of this one.
                    locLinha = String6(132, " ")

                    ' The header is written only before the first mismatch, so a run with no
                    ' discrepancies writes nothing.
                    If locPrimeiraCritica Then
                        locImprimiuCabecalho = True
                        sugGravaLogStatusRel(String6(132, "="), False)
                        sugGravaLogStatusRel("                      Crítica dos Empenhos Informados no Movimento de Restos: ", False)
                        sugGravaLogStatusRel("", False)
                        sugGravaLogStatusRel(" UG   Ano  Empenho  Descrição      ", False)
                        locPrimeiraCritica = False
                    End If

                    ' The unit code is padded to four digits, for example 7 becomes "0007".
                    supMontaLinha(locLinha, Format6(snpArquivo("cdUnidadeGestora").Value, "0000", 0, 0), 4, "D", 1)

                    supMontaLinha(locLinha, snpArquivo("dtAnoEmissao").Value, 4, "D", 7)

                    supMontaLinha(locLinha, snpArquivo("nrEmpenho").Value, 6, "D", 13)

                    supMontaLinha(locLinha, "Valor Empenhado Inicial ", 24, "E", 21)

                    supMontaLinha(locLinha, Format6(snpArquivo("Valor").Value, "##,###,###,##0.00", 0, 0), 17, "D", 45)

                    supMontaLinha(locLinha, " não fecha c/Total a Pagar de Exercícios Anteriores ", 52, "E", 62)

                    supMontaLinha(locLinha, Format6(dBRestos("vlEmpenhadoInicial").Value, "##,###,###,##0.00", 0, 0), 17, "D", 115)

                    Call sugGravaLogStatusRel(locLinha, False)
                End If
            End If

            ' Closed on every iteration because the next row reopens dBRestos with a new query.
            dBRestos.Close()

            snpArquivo.MoveNext()

        Loop

        ' Closed before the second pass reuses snpArquivo.
        snpArquivo.Close()

        'Critica de Restos a Liquidar
        'UG-Ano-Empenho
        'Com Valor que nao fecha com o Total a liquidar quando a emissao e menor que
        'o ano de exercicio

        strSQL = "  SELECT ValoresEmpenho.dtAnoEmissao, ValoresEmpenho.nrEmpenho, ValoresEmpenho.cdUnidadeGestora,"
        strSQL = strSQL & "        ValoresEmpenho.vlEmpenhado AS TotalEmpenhado,"
        strSQL = strSQL & "        ValoresEmpenho.vlLiquidado AS TotalLiquidado,"
        ' LiquidadoMvto nets movement types 440 to 444 for this commitment: types 440 and 443 add
        ' their value and 441, 442 and 444 subtract it. It only counts movements with an emission
        ' year before N and idEmpenho = 1. With no matching movement the SUM is null.
        strSQL = strSQL & "       (SELECT SUM(IIF(cdTipoMovimento IN (440,443), vlMovimento, -vlMovimento)) AS MovimentoPeriodo"
        strSQL = strSQL & "          FROM Movimento, UnidadeGestora"
        strSQL = strSQL & "         WHERE ValoresEmpenho.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        strSQL = strSQL & "           AND ValoresEmpenho.dtAnoEmissao = Movimento.dtAnoEmissao"
        strSQL = strSQL & "           AND ValoresEmpenho.nrEmpenho = Movimento.nrEmpenho"
        ' For an institution of type UnidadeGestora, both the subquery and the outer query are
        ' limited to units with the Orcamento accounting form. GetHashCode yields the enum's
        ' integer value.
        If glbTipoInstituicao = tpInstituicao.UnidadeGestora Then
            strSQL = strSQL & String.Format(" AND UnidadeGestora.idFormaContabilizacao = {0}", enuTipoBaseDados.Orcamento.GetHashCode())
        End If
        strSQL = strSQL & "           AND ValoresEmpenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
        strSQL = strSQL & "           AND cdTipoMovimento BETWEEN 440 AND 444"
        strSQL = strSQL & String.Format("          AND Movimento.dtAnoEmissao < {0}", ParametrosSistema.Exercicio)
        strSQL = strSQL & "           AND Movimento.idEmpenho = 1) AS LiquidadoMvto"
        ' UnidadeGestora is joined to ValoresEmpenho by the condition added after the optional
        ' filter.
        strSQL = strSQL & "   FROM ValoresEmpenho, Empenho, UnidadeGestora"
        strSQL = strSQL & String.Format(" WHERE ValoresEmpenho.dtAnoEmissao < {0}", ParametrosSistema.Exercicio)
        strSQL = strSQL & "    AND ValoresEmpenho.nrSequenciaSubempenho = 0"
        strSQL = strSQL & "    AND ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"
        strSQL = strSQL & "    AND ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho"
        strSQL = strSQL & "    AND ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        strSQL = strSQL & "    AND ValoresEmpenho.vlEmpenhado > 0"
        If glbTipoInstituicao = tpInstituicao.UnidadeGestora Then
            strSQL = strSQL & String.Format(" AND UnidadeGestora.idFormaContabilizacao = {0}", enuTipoBaseDados.Orcamento.GetHashCode())
        End If
        strSQL = strSQL & "    AND ValoresEmpenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
        strSQL = strSQL & " ORDER BY ValoresEmpenho.dtAnoEmissao, ValoresEmpenho.nrEmpenho"

        ' If the query fails, the Else branch leaves without writing anything for this pass.
        If supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, snpArquivo) Then

            Do Until snpArquivo.EOF

                ' A null total or null movement sum counts as 0. Example: TotalLiquidado 500 with
                ' movements 440 = 300 and 441 = 100 gives LiquidadoMvto 200 and a value of 300,
                ' which is then compared with the view.
                curValorTotalLiquidado = If(IsNull(snpArquivo("TotalLiquidado").Value), 0, snpArquivo("TotalLiquidado").Value) - If(IsNull(snpArquivo("LiquidadoMvto").Value), 0, snpArquivo("LiquidadoMvto").Value)

                'UG-Ano-Empenho COM Movimento de Estorno de Restos a Pagar, Pagamento e Anulacao de Restos a Pagar
                '- Critica do valor
                strSQL = "  SELECT COALESCE(Sum(vlLiquidadoMenosEstorno - vlpagomenosestorno), 0) as vlLiquidado"
                ' Sums liquidated-minus-reversal less paid-minus-reversal over movements dated
                ' before year N. COALESCE again guarantees a row.
                strSQL = strSQL & "   FROM DATAVIEW_SALDO_EMPENHO_RESTOS"
                strSQL = strSQL & String.Format(" WHERE cdUnidadeGestora = {0}", snpArquivo("cdUnidadeGestora").Value)
                strSQL = strSQL & String.Format("   AND dtAnoEmissao = {0}", snpArquivo("dtAnoEmissao").Value)
                strSQL = strSQL & String.Format("   AND nrEmpenho = {0}", snpArquivo("nrEmpenho").Value.ToString().ToSqlComString())
                strSQL = strSQL & String.Format("   AND YEAR(dtMovimento) < {0}", ParametrosSistema.Exercicio)

                If Not supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, dBRestos) Then Exit Sub

                If Not dBRestos.EOF Then

                    ' Any difference from the view's balance produces a report line.
                    If curValorTotalLiquidado <> dBRestos("vlLiquidado").Value Then

                        locLinha = String6(132, " ")

                        ' Shares the flag with the first pass, so this header appears only when
                        ' the first pass printed nothing.
                        If locPrimeiraCritica Then
                            locImprimiuCabecalho = True
                            sugGravaLogStatusRel(String6(132, "="), False)
                            sugGravaLogStatusRel("                      Crítica dos Empenhos Informados no Movimento de Restos: ", False)
                            sugGravaLogStatusRel("", False)
                            'cabecalho
                            sugGravaLogStatusRel(" UG   Ano  Empenho  Descrição      ", False)
                            locPrimeiraCritica = False
                        End If

                        supMontaLinha(locLinha, Format6(snpArquivo("cdUnidadeGestora").Value, "0000", 0, 0), 4, "D", 1)

                        supMontaLinha(locLinha, snpArquivo("dtAnoEmissao").Value, 4, "D", 7)

                        supMontaLinha(locLinha, snpArquivo("nrEmpenho").Value, 6, "D", 13)

                        supMontaLinha(locLinha, "Valor Liquidado Inicial ", 24, "E", 21)

                        supMontaLinha(locLinha, Format6(curValorTotalLiquidado, "##,###,###,##0.00", 0, 0), 17, "D", 45)

                        ' Width 53 fills positions 62 to 114, just before the balance that starts
                        ' at 115. The first pass uses width 52 for its shorter message.
                        supMontaLinha(locLinha, " não fecha c/A Pagar Liquidado Exercícios Anteriores ", 53, "E", 62)

                        supMontaLinha(locLinha, Format6(dBRestos("vlLiquidado").Value, "##,###,###,##0.00", 0, 0), 17, "D", 115)

                        Call sugGravaLogStatusRel(locLinha, False)
                    End If

                End If

                dBRestos.Close()

                snpArquivo.MoveNext()

            Loop

        Else

            Exit Sub

        End If

        snpArquivo.Close()

    End Sub

    ''' <summary>
    ''' Runs three checks on commitments of the current year glbExercicio: commitments with no
    ''' items, commitments or movements with no history items, and subcommitments with no history
    ''' items. Each check runs its own query, and all three share one header flag.
    ''' </summary>
    Private Sub ImprimeCriticaEmpenho()
        '------------------------------------
        'Critica de Empenhos
        '------------------------------------
        locPrimeiraCritica = True

        'Empenho sem Item
        glbSQL = "SELECT DISTINCT cdUnidadeGestora, dtAnoEmissao AS AnoEmissao, nrEmpenho AS Empenho"
        glbSQL = glbSQL & " FROM Empenho "
        ' The year comes from glbExercicio here, whereas the restos check uses
        ' ParametrosSistema.Exercicio.
        glbSQL = glbSQL & " WHERE dtAnoEmissao = " & glbExercicio
        glbSQL = glbSQL & " AND Not Exists (SELECT nrEmpenho FROM QueryItensEmpenho"
        glbSQL = glbSQL & " WHERE Empenho.cdUnidadeGestora = QueryItensEmpenho.cdUnidadeGestora"
        glbSQL = glbSQL & " AND EMPENHO.dtAnoEmissao = QueryItensEmpenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND EMPENHO.nrEmpenho = QueryItensEmpenho.nrEmpenho"
        glbSQL = glbSQL & " AND QueryItensEmpenho.nrSequenciaSubempenho = 0)"
        glbSQL = glbSQL & " ORDER BY AnoEmissao, Empenho"

        ' A failed query ends the routine, so the two history checks below are skipped.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.AdOpenDynamic, glbPlataforma, snpArquivo) Then Exit Sub

        While Not snpArquivo.EOF
            If locPrimeiraCritica Then
                locImprimiuCabecalho = True
                sugGravaLogStatusRel(String6(132, "="), False)
                sugGravaLogStatusRel("                               Crítica dos Empenhos: ", False)
                sugGravaLogStatusRel("", False)
                sugGravaLogStatusRel(" UG   Ano  Empenho   Descrição      ", False)
                locPrimeiraCritica = False
            End If

            locLinha = String6(132, " ")

            Call supMontaLinha(locLinha, Format6(snpArquivo("cdUnidadeGestora").Value, "0000", 0, 0), 4, "D", 1)
            Call supMontaLinha(locLinha, snpArquivo("AnoEmissao").Value, 4, "D", 7)
            Call supMontaLinha(locLinha, snpArquivo("Empenho").Value, 6, "D", 13)
            Call supMontaLinha(locLinha, "Empenho sem Itens.", 50, "E", 22)

            Call sugGravaLogStatusRel(locLinha, False)

            snpArquivo.MoveNext()
        End While
        snpArquivo.Close()

        'Historico do Empenho/Anulação/Estorno Anulação
        glbSQL = "SELECT DISTINCT 430 AS TipoMovimento, Empenho.dtAnoEmissao AS AnoEmissao, Empenho.nrEmpenho as Empenho"
        glbSQL = glbSQL & " FROM Empenho LEFT JOIN QueryItensEmpenho"
        glbSQL = glbSQL & " ON Empenho.dtAnoEmissao = QueryItensEmpenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND Empenho.nrEmpenho = QueryItensEmpenho.nrEmpenho"
        glbSQL = glbSQL & " WHERE Empenho.dtAnoEmissao = " & glbExercicio
        ' After the LEFT JOIN, a null nrSequenciaItens means the commitment has no matching item
        ' in the joined query.
        glbSQL = glbSQL & " AND nrSequenciaItens IS Null"
        glbSQL = glbSQL & " UNION"
        glbSQL = glbSQL & " SELECT DISTINCT 433 AS TipoMovimento, Movimento.dtAnoEmissao AS AnoEmissao, Movimento.nrEmpenho as Empenho"
        glbSQL = glbSQL & " FROM Movimento LEFT JOIN QueryItensAnulacao"
        glbSQL = glbSQL & " ON Movimento.dtAnoEmissao = QueryItensAnulacao.dtAnoEmissao"
        glbSQL = glbSQL & " AND Movimento.nrEmpenho = QueryItensAnulacao.nrEmpenho"
        glbSQL = glbSQL & " WHERE Movimento.dtAnoEmissao = " & glbExercicio
        glbSQL = glbSQL & " AND nrSequenciaItens IS Null"
        ' Only movements of type 433 are checked against QueryItensAnulacao. The next branch does
        ' the same for type 434 against QueryItensEstAnul.
        glbSQL = glbSQL & " AND cdTipoMovimento = 433"
        glbSQL = glbSQL & " UNION"
        glbSQL = glbSQL & " SELECT DISTINCT 434 AS TipoMovimento, Movimento.dtAnoEmissao AS AnoEmissao, Movimento.nrEmpenho as Empenho"
        glbSQL = glbSQL & " FROM Movimento LEFT JOIN QueryItensEstAnul"
        glbSQL = glbSQL & " ON Movimento.dtAnoEmissao = QueryItensEstAnul.dtAnoEmissao"
        glbSQL = glbSQL & " AND Movimento.nrEmpenho = QueryItensEstAnul.nrEmpenho"
        glbSQL = glbSQL & " WHERE Movimento.dtAnoEmissao = " & glbExercicio
        glbSQL = glbSQL & " AND nrSequenciaItens IS Null"
        glbSQL = glbSQL & " AND cdTipoMovimento = 434"
        glbSQL = glbSQL & " ORDER BY AnoEmissao, Empenho"

        ' On failure the subcommitment check below is also skipped.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.AdOpenDynamic, glbPlataforma, snpArquivo) Then Exit Sub

        While Not snpArquivo.EOF
            If locPrimeiraCritica Then
                locImprimiuCabecalho = True
                sugGravaLogStatusRel(String6(132, "="), False)
                sugGravaLogStatusRel("                               Crítica dos Empenhos: ", False)
                sugGravaLogStatusRel("", False)
                ' This header has no UG column. Because the flag is shared, it prints only when
                ' the first check found nothing; otherwise these rows appear under the earlier
                ' header.
                sugGravaLogStatusRel("   Ano  Empenho    Descrição      ", False)
                locPrimeiraCritica = False
            End If

            locLinha = String6(132, " ")

            Call supMontaLinha(locLinha, snpArquivo("AnoEmissao").Value, 4, "D", 4)
            Call supMontaLinha(locLinha, snpArquivo("Empenho").Value, 6, "D", 10)
            If snpArquivo("TipoMovimento").Value = 430 Then
                Call supMontaLinha(locLinha, "Histórico do Empenho Inválido.", 50, "E", 20)
            ElseIf snpArquivo("TipoMovimento").Value = 433 Then
                Call supMontaLinha(locLinha, "Histórico da Anulação do Empenho Inválido.", 50, "E", 20)
            Else
                Call supMontaLinha(locLinha, "Histórico do Estorno Anulação do Empenho Inválido.", 50, "E", 20)
            End If

            Call sugGravaLogStatusRel(locLinha, False)

            snpArquivo.MoveNext()
        End While
        snpArquivo.Close()

        'Historico do Subempenho
        glbSQL = "SELECT Subempenho.dtAnoEmissao AS AnoEmissao, Subempenho.nrEmpenho as Empenho,"
        glbSQL = glbSQL & " Subempenho.nrSequenciaSubempenho as nrSubempenho, nrSequenciaItens"
        glbSQL = glbSQL & " FROM Subempenho LEFT JOIN QueryItensEmpenho"
        glbSQL = glbSQL & " ON Subempenho.dtAnoEmissao = QueryItensEmpenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND Subempenho.nrEmpenho = QueryItensEmpenho.nrEmpenho"
        glbSQL = glbSQL & " AND Subempenho.nrSequenciaSubempenho = QueryItensEmpenho.nrSequenciaSubempenho"
        glbSQL = glbSQL & " WHERE Subempenho.dtAnoEmissao = " & glbExercicio
        glbSQL = glbSQL & " AND nrSequenciaItens IS Null"
        glbSQL = glbSQL & " ORDER BY Subempenho.dtAnoEmissao, Subempenho.nrEmpenho, Subempenho.nrSequenciaSubempenho"

        ' A failed query ends the routine without writing anything for this check.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.AdOpenDynamic, glbPlataforma, snpArquivo) Then Exit Sub

        While Not snpArquivo.EOF
            If locPrimeiraCritica Then
                locImprimiuCabecalho = True
                sugGravaLogStatusRel(String6(132, "="), False)
                sugGravaLogStatusRel("                               Crítica dos Empenhos: ", False)
                sugGravaLogStatusRel("", False)
                sugGravaLogStatusRel("   Ano  Empenho    Descrição      ", False)
                locPrimeiraCritica = False
            End If

            locLinha = String6(132, " ")

            Call supMontaLinha(locLinha, snpArquivo("AnoEmissao").Value, 4, "D", 4)
            Call supMontaLinha(locLinha, snpArquivo("Empenho").Value, 6, "D", 10)
            ' The subcommitment number is padded to four digits and prefixed to the message, for
            ' example 3 becomes "0003  Histórico do Subempenho Inválido.".
            Call supMontaLinha(locLinha, Format6(snpArquivo("nrSubempenho").Value, "0000", 0, 0) & "  Histórico do Subempenho Inválido.", 50, "E", 18)

            Call sugGravaLogStatusRel(locLinha, False)

            snpArquivo.MoveNext()
        End While
        snpArquivo.Close()

    End Sub

    ''' <summary>
    ''' Lists the suppliers returned by fugRetornaCredorPessoaFisicaJuridicaInvalida into rst. If
    ''' that function returns False, nothing is printed and the header flag simply stays True.
    ''' </summary>
    Private Sub ImprimeCriticaCredor()

        '---------------------------------------------
        'Pessoa Fisica/Juridica Invalida
        '---------------------------------------------
        Dim rst As New clsContainer
        ' This local shadows the locLinha used by the other routines, so lines built here leave
        ' that shared value untouched.
        Dim locLinha As String = ""

        locPrimeiraCritica = True

        If (fugRetornaCredorPessoaFisicaJuridicaInvalida(rst)) Then

            ' MoveFirst is called only when the container has rows, so an empty result skips the
            ' loop without moving.
            If Not rst.EOF Then rst.MoveFirst()

            While (Not rst.EOF)

                locLinha = String6(132, " ")

                If locPrimeiraCritica Then
                    locImprimiuCabecalho = True
                    Call sugGravaLogStatusRel(String6(132, "="), False)
                    Call sugGravaLogStatusRel("                               Crítica dos Credores: ", False)
                    Call sugGravaLogStatusRel("", False)
                    Call sugGravaLogStatusRel("Código   Nome Fornecedor                         Descrição", False)
                    locPrimeiraCritica = False
                End If

                ' Code, name and description occupy widths 6, 40 and 82 starting at positions 1,
                ' 10 and 50. The description therefore ends at position 131, inside the
                ' 132-character line.
                supMontaLinha(locLinha, rst.FieldByName("cdFornecedor").AsInteger, 6, "D", 1)
                supMontaLinha(locLinha, rst.FieldByName("nmFornecedor").AsString, 40, "E", 10)
                supMontaLinha(locLinha, rst.FieldByName("descricao").AsString, 82, "E", 50)

                Call sugGravaLogStatusRel(locLinha, False)

                ' Advancing here is what ends the loop once rst reaches EOF.
                rst.MoveNext()

            End While

        End If


    End Sub

End Module
