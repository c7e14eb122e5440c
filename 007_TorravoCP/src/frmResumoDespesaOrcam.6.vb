' Prints the simplified monthly expense report from the snpRelatorio rows, lining each row up
' against the snpCatEconomica catalogue of expense natures and adding up committed, cancelled,
' settled and paid amounts for the month. When the report is split by funding source or by
' application code, a change of that key closes the group's totals, starts a new page and rewinds
' the catalogue. Per-user work tables ResumoFonteRecurso/ResumoCodigoAplicacao are created before
' the loop and dropped at the end. The routine expects both recordsets to be open, and
' snpRelatorio to sit on its first row and be ordered by the grouping keys.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support

Imports SUControls


Partial Public Class frmResumoDespesaOrcam
    Inherits SUForm

#Region "Imprime Simplificado"
    Private Sub subImprimeSimplificado()

        'Impressão das Fontes de Recursos encontradas
        If PorFonteRecurso Then
            ' Seeds the group keys from the current row, so snpRelatorio must not be at EOF here.
            ' Later rows are compared against these keys to detect a group break.
            locContadorFonte = 0
            locFonteRecurso = CInt(snpRelatorio("cdFonteRecurso").Value)

            If PorCodigoAplicacao Then
                AplicacaoAnterior = 0
                AplicacaoAnterior = CInt(snpRelatorio("cdAplicacao").Value)
            End If

            ' In VB `And` binds tighter than `Or`, so this reads as (several sources) Or (by
            ' application with no fixed application filter). The whole block is nested in `If
            ' PorFonteRecurso`, so the tables are only created when that flag is set.
            If PorFonteRecurso And locQtdeFonte > 1 Or (PorCodigoAplicacao = True And locInAplicacao = "") Then
                'cria tabela para gravar resumo por fonte e categoria
                glbSQL = "DROP TABLE ResumoFonteRecurso" & glbCdUsuario
                ' Removes any table left from an earlier run under the same user suffix. The drop
                ' can fail when no such table exists, and the next line clears that error so later
                ' checks don't see it.
                supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma)
                Err.Number = 0
                ' Platforms 1 and 3 use DOUBLE/CURRENCY columns with an inline UNIQUE constraint.
                ' Platform 2 uses MONEY columns, adds vlAnuladoAno and builds the uniqueness as a
                ' separate index. Any other platform value creates no table.
                If glbPlataforma = 1 Or glbPlataforma = 3 Then
                    glbSQL = "CREATE TABLE ResumoFonteRecurso" & glbCdUsuario
                    glbSQL = glbSQL & " (cdFonteRecurso DOUBLE,"
                    glbSQL = glbSQL & " vlOrcado CURRENCY, vlSuplementado CURRENCY, vlReducao CURRENCY,"
                    glbSQL = glbSQL & " vlReservado CURRENCY, vlCredito CURRENCY, vlDisponivel CURRENCY,"
                    glbSQL = glbSQL & " vlEmpenhadoMes CURRENCY, vlLiquidadoMes CURRENCY, vlAnulado CURRENCY,"
                    glbSQL = glbSQL & " vlReversao CURRENCY, vlAPagar CURRENCY,"
                    glbSQL = glbSQL & " vlEmpenhadoAno CURRENCY, vlLiquidadoAno CURRENCY, vlPagoAno CURRENCY,"
                    glbSQL = glbSQL & " vlPagoMes CURRENCY, vlAEfetuar CURRENCY,"
                    glbSQL = glbSQL & " CONSTRAINT chResumoFonteRecurso UNIQUE (cdFonteRecurso))"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        ' If the table can't be created, the routine restores the mouse pointer
                        ' and abandons the report before printing anything.
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                ElseIf glbPlataforma = 2 Then
                    glbSQL = "CREATE TABLE ResumoFonteRecurso" & glbCdUsuario
                    glbSQL = glbSQL & " (cdFonteRecurso MONEY,"
                    glbSQL = glbSQL & " vlOrcado MONEY, vlSuplementado MONEY, vlReducao MONEY,"
                    glbSQL = glbSQL & " vlReservado MONEY, vlCredito MONEY, vlDisponivel MONEY,"
                    glbSQL = glbSQL & " vlEmpenhadoMes MONEY, vlLiquidadoMes MONEY, vlAnulado MONEY,vlAnuladoAno MONEY,"
                    glbSQL = glbSQL & " vlReversao MONEY, vlAPagar MONEY,"
                    glbSQL = glbSQL & " vlEmpenhadoAno MONEY, vlLiquidadoAno MONEY, vlPagoAno MONEY,"
                    glbSQL = glbSQL & " vlPagoMes MONEY, vlAEfetuar MONEY)"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    ' The unique index holds one row per funding source in the summary table.
                    glbSQL = "CREATE UNIQUE INDEX chResumoFonteRecurso ON ResumoFonteRecurso" & glbCdUsuario
                    glbSQL = glbSQL & " (cdFonteRecurso)"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                End If

                If PorCodigoAplicacao Then
                    ' The per-application table is built with MONEY columns whatever the platform.
                    ' It is keyed uniquely by the pair (cdFonteRecurso, cdAplicacao).
                    glbSQL = "DROP TABLE ResumoCodigoAplicacao" & glbCdUsuario
                    supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma)
                    Err.Number = 0
                    glbSQL = "CREATE TABLE ResumoCodigoAplicacao" & glbCdUsuario
                    glbSQL = glbSQL & " (cdFonteRecurso MONEY,"
                    glbSQL = glbSQL & " cdAplicacao INTEGER,"
                    glbSQL = glbSQL & " vlOrcado MONEY, vlSuplementado MONEY, vlReducao MONEY,"
                    glbSQL = glbSQL & " vlReservado MONEY, vlCredito MONEY, vlDisponivel MONEY,"
                    glbSQL = glbSQL & " vlEmpenhadoMes MONEY, vlLiquidadoMes MONEY, vlAnulado MONEY, vlAnuladoAno MONEY, "
                    glbSQL = glbSQL & " vlReversao MONEY, vlAPagar MONEY,"
                    glbSQL = glbSQL & " vlEmpenhadoAno MONEY, vlLiquidadoAno MONEY, vlPagoAno MONEY,"
                    glbSQL = glbSQL & " vlPagoMes MONEY, vlAEfetuar MONEY)"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    glbSQL = "CREATE UNIQUE INDEX chResumoCodigoAplicacao ON ResumoCodigoAplicacao" & glbCdUsuario
                    glbSQL = glbSQL & " (cdFonteRecurso, cdAplicacao)"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' Clears the current category codes and the four group accumulators. locValores(1..4) hold
        ' committed, cancelled, settled and paid amounts for the current group.
        locCatEconomica = ""
        locCategoria = ""

        locEmpenhadoMes = 0
        locPagoMes = 0
        locLiquidadoMes = 0
        locVlReducao = 0

        For locContador = 1 To 4
            locValores(locContador) = 0
        Next locContador

        Do While Not snpRelatorio.EOF

            ' Each printed line starts as 132 blanks and is filled in by supMontaLinha at fixed
            ' columns.
            locLinha = VB6Methods.String6(132, " ")
            If glbRelatorioCancelado Then Exit Do 'Termina a impressão do relatório
            ' On a funding-source change, the open application group is closed before the source
            ' group, because applications nest inside a source. The catalogue is then rewound and
            ' a new page is started with zeroed group totals.
            If PorFonteRecurso And locQtdeFonte > 1 Then
                If locFonteRecurso <> snpRelatorio("cdFonteRecurso").Value Then
                    If PorCodigoAplicacao Then
                        ListaTotalFonteCategoriaAplicacao()
                        locContadorAplicacao = 0
                        AplicacaoAnterior = CInt(snpRelatorio("cdAplicacao").Value)
                    End If

                    ListaTotalFonteCategoria()
                    locContadorFonte = 0
                    locFonteRecurso = CInt(snpRelatorio("cdFonteRecurso").Value)
                    snpCatEconomica.MoveFirst()
                    supNovaPagina()
                    ImprimeCabecalho()
                    locCatEconomica = ""
                    locCategoria = ""
                    For locContador = 1 To 4
                        locValores(locContador) = 0
                    Next locContador
                End If
                ' Counts the rows in the current source; the counter is reset at each source
                ' break.
                locContadorFonte += 1
                If PorCodigoAplicacao Then
                    ' A change of application code within the same source closes only the
                    ' application group. It reuses the same new-page and reset sequence.
                    If AplicacaoAnterior <> snpRelatorio("cdAplicacao").Value Then
                        ListaTotalFonteCategoriaAplicacao()
                        locContadorAplicacao = 0
                        AplicacaoAnterior = CInt(snpRelatorio("cdAplicacao").Value)

                        snpCatEconomica.MoveFirst()
                        supNovaPagina()
                        ImprimeCabecalho()
                        locCatEconomica = ""
                        locCategoria = ""
                        For locContador = 1 To 4
                            locValores(locContador) = 0
                        Next locContador
                    End If
                    locContadorAplicacao += 1
                End If
            Else
                ' Without source grouping, application groups are only broken when no single
                ' application was chosen (locInAplicacao empty).
                If PorCodigoAplicacao And locInAplicacao = "" Then
                    If AplicacaoAnterior <> snpRelatorio("cdAplicacao").Value Then
                        ListaTotalFonteCategoriaAplicacao()
                        locContadorAplicacao = 0
                        AplicacaoAnterior = CInt(snpRelatorio("cdAplicacao").Value)
                        snpCatEconomica.MoveFirst()
                        supNovaPagina()
                        ImprimeCabecalho()
                        locCatEconomica = ""
                        locCategoria = ""
                        For locContador = 1 To 4
                            locValores(locContador) = 0
                        Next locContador
                    End If
                    locContadorAplicacao += 1
                End If
            End If

            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If

            If Not snpCatEconomica.EOF Then
                ' Builds 14-digit codes: levels 1 and 2 are used raw and levels 3–7 are padded to
                ' two digits. Example: levels 3,3,90,30,0,0,0 give "33903000000000". locCategoria
                ' comes from the catalogue and locCatEconomica from the report row.
                locCategoria = snpCatEconomica("Nivel1").Value & snpCatEconomica("Nivel2").Value & VB6Methods.Format6(snpCatEconomica("Nivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpCatEconomica("Nivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpCatEconomica("Nivel5").Value, "00", 0, 0) & VB6Methods.Format6(snpCatEconomica("Nivel6").Value, "00", 0, 0) & VB6Methods.Format6(snpCatEconomica("Nivel7").Value, "00", 0, 0)
                locCatEconomica = snpRelatorio("cdCategoriaNivel1").Value & snpRelatorio("cdCategoriaNivel2").Value & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel5").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel6").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel7").Value, "00", 0, 0)

            End If

            ' Rows whose first level isn't 9 are handed to ListaContasTitulo and
            ' testa_se_tem_subNiveis.
            If snpRelatorio("cdCategoriaNivel1").Value <> 9 And Not snpCatEconomica.EOF Then
                ListaContasTitulo()
                testa_se_tem_subNiveis()
            End If

            ' For first-level-9 rows, the catalogue cursor is advanced until all seven levels
            ' match the report row. It stops at EOF, which is then handled as "not registered"
            ' below.
            If snpRelatorio("cdCategoriaNivel1").Value = 9 And Not snpCatEconomica.EOF Then
                Do Until snpRelatorio("cdCategoriaNivel1").Value = snpCatEconomica("Nivel1").Value And snpRelatorio("cdCategoriaNivel2").Value = snpCatEconomica("Nivel2").Value And snpRelatorio("cdCategoriaNivel3").Value = snpCatEconomica("Nivel3").Value And snpRelatorio("cdCategoriaNivel4").Value = snpCatEconomica("Nivel4").Value And snpRelatorio("cdCategoriaNivel5").Value = snpCatEconomica("Nivel5").Value And snpRelatorio("cdCategoriaNivel6").Value = snpCatEconomica("Nivel6").Value And snpRelatorio("cdCategoriaNivel7").Value = snpCatEconomica("Nivel7").Value
                    snpCatEconomica.MoveNext()
                    If snpCatEconomica.EOF Then Exit Do

                    locCategoria = snpCatEconomica("Nivel1").Value & snpCatEconomica("Nivel2").Value & VB6Methods.Format6(snpCatEconomica("Nivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpCatEconomica("Nivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpCatEconomica("Nivel5").Value, "00", 0, 0) & VB6Methods.Format6(snpCatEconomica("Nivel6").Value, "00", 0, 0) & VB6Methods.Format6(snpCatEconomica("Nivel7").Value, "00", 0, 0)
                Loop
            End If

            ' Fewer than five lines left on the page triggers a form feed (character 12) and a
            ' fresh header, so a row isn't split from its context.
            If glbLinhasRestantes < 5 Then
                supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                ImprimeCabecalho()
            End If

            ' Prints the code with dots at column 1, width 18. For example, "33903000000000"
            ' becomes "3.3.90.30.00.00.00".
            supMontaLinha(locLinha, VB6Methods.Format6(locCatEconomica, "&.&.&&.&&.&&.&&.&&", 0, 0), 18, "E", 1)

            ' A catalogue at EOF means no matching nature was found. The row is labelled "not
            ' registered" and the cursor is rewound so the next row searches from the start.
            If snpCatEconomica.EOF Then
                supMontaLinha(locLinha, "Natureza da Despesa não cadastrada", 40, "E", 20)
                snpCatEconomica.MoveFirst()
            Else
                If IsNull(snpCatEconomica("dsCategoria").Value) Then
                    supMontaLinha(locLinha, "Natureza da Despesa não cadastrada", 40, "E", 20)
                Else
                    ' Descriptions are cut to 40 characters to fit the field that starts at column
                    ' 20.
                    supMontaLinha(locLinha, Mid(snpCatEconomica("dsCategoria").Value, 1, 40), 40, "E", 20)
                End If
            End If

            ' Group totals treat null amounts as zero and are zeroed at each group break.
            locValores(1) = locValores(1) + If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
            locValores(2) = locValores(2) + If(IsNull(snpRelatorio("AnuladoMes").Value), 0, snpRelatorio("AnuladoMes").Value)
            locValores(3) = locValores(3) + If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
            locValores(4) = locValores(4) + If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)

            ' Report-wide totals are not reset inside the loop, so they keep adding across every
            ' group and feed the final "Total" line.
            locvlEmpenhadoMes = locvlEmpenhadoMes + If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
            locVlAnuladoMes = locVlAnuladoMes + If(IsNull(snpRelatorio("AnuladoMes").Value), 0, snpRelatorio("AnuladoMes").Value)
            locVlLiquidadoMes = locVlLiquidadoMes + If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
            locvlPagoMes = locvlPagoMes + If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)

            ' Application totals grow only when grouping by application code; the unseen
            ' ListaTotalFonteCategoriaAplicacao reads them at each break.
            If PorCodigoAplicacao Then
                locvlAplicEmpenhadoMes = locvlAplicEmpenhadoMes + If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                locvlAplicAnulado = locvlAplicAnulado + If(IsNull(snpRelatorio("AnuladoMes").Value), 0, snpRelatorio("AnuladoMes").Value)
                locvlAplicLiquidadoMes = locvlAplicLiquidadoMes + If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                locvlAplicPagoMes = locvlAplicPagoMes + If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
            End If

            ' Prints or stores the row's line before moving on. The cursor must advance after this
            ' call, since the call reads the current row.
            LinhaCatEconomica()
            snpRelatorio.MoveNext()
        Loop

        ' Writes out locLinha once more after the last row has been processed.
        supImprimeLinha(locLinha, "")

        ' With several sources, the last open groups are closed in nesting order (application,
        ' then source). The source/category summary is then printed instead of a single total
        ' line.
        If PorFonteRecurso And locQtdeFonte > 1 Then
            If PorCodigoAplicacao Then
                ListaTotalFonteCategoriaAplicacao()
            End If
            ListaTotalFonteCategoria()
            'Atualiza dados no resumo por fonte e categoria
            ImprimeResumoFonteCategoria()
        Else
            ' Needs four free lines for the total. The form feed is skipped when a page jump has
            ' already happened, because the next check prints the header.
            If glbLinhasRestantes < 4 Then
                If Not glbSaltouPagina Then
                    supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                    ImprimeCabecalho()
                End If
            End If

            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If

            ' A single-source report labels its total as the source total; otherwise it is the
            ' grand total.
            If PorFonteRecurso Then
                supMontaLinha(locLinha, "Total Fonte de Recursos", 32, "E", 1)
            Else
                supMontaLinha(locLinha, "Total Geral", 32, "E", 1)
            End If

            ' The four totals are right-aligned in 19-character fields starting at columns 54, 74,
            ' 94 and 114.
            supMontaLinha(locLinha, VB6Methods.Format6(locvlEmpenhadoMes, "####,###,###,##0.00", 0, 0), 19, "D", 54)
            supMontaLinha(locLinha, VB6Methods.Format6(locVlAnuladoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
            supMontaLinha(locLinha, VB6Methods.Format6(locVlLiquidadoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlPagoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
            supImprimeLinha(locLinha, "")
        End If

        ' Drops the work tables under the same condition used to create them. The application
        ' table is dropped first, and errors from missing tables are not checked.
        If (PorFonteRecurso And locQtdeFonte > 1) Or (PorCodigoAplicacao = True And locInAplicacao = "") Then
            If PorCodigoAplicacao Then
                glbSQL = "DROP TABLE ResumoCodigoAplicacao" & glbCdUsuario
                supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma)
            End If
            glbSQL = "DROP TABLE ResumoFonteRecurso" & glbCdUsuario
            supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma)
        End If

    End Sub
#End Region

End Class
