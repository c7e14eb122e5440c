' Prints a summary report of committed budget expenses by walking the rows of snpRelatorio once
' and grouping them by economic category, and optionally by funding source and application code.
' Each row adds its committed, credit and available amounts to the locValores slots and to running
' totals held in form fields. A month figure from the matching snpDespesa row, obtained through
' VerificaDespesaMes, is added the same way. A category change flushes the pending line through
' ImprimeSintetico, while a source or application change also prints that group's totals and
' starts a new page with ImprimeCabecalho. Per-user scratch tables are rebuilt before the walk,
' and one of them is dropped after the final totals.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmResumoDespesaOrcam
    Inherits SUControls.SUForm
    ''' <summary>
    ''' Breaks are found only by comparing each row with the previous one, so snpRelatorio must
    ''' deliver the rows of one source, application and category together. When PorFonteRecurso is
    ''' set, the current row is read before any EOF check, so the recordset must not be empty.
    ''' </summary>
    Private Sub SinteticoEmpenhado()
        If PorFonteRecurso Then
            locContadorFonte = 0
            ' Seeds the previous source and application from the first row, so the loop does not
            ' treat that row as a break.
            locFonteRecurso = snpRelatorio("cdFonteRecurso").Value
            If PorCodigoAplicacao Then
                AplicacaoAnterior = 0
                AplicacaoAnterior = snpRelatorio("cdAplicacao").Value
            End If
            ' And binds tighter than Or, so this reads (PorFonteRecurso And locQtdeFonte > 1) Or
            ' (PorCodigoAplicacao And locInAplicacao empty). The scratch tables are built only for
            ' multi-source runs or for application grouping with no application set.
            If PorFonteRecurso And locQtdeFonte > 1 Or (PorCodigoAplicacao = True And locInAplicacao = "") Then
                ' Appending glbCdUsuario gives each user a separate table. The DROP runs first so
                ' a table left from an earlier run does not block the CREATE, and its result is
                ' ignored because the table may not exist.
                glbSQL = "DROP TABLE ResumoFonteRecurso" & glbCdUsuario
                If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tsDynaset, glbPlataforma) Then
                End If
                ' Clears the error left by a failed DROP so it does not carry into the steps that
                ' follow.
                Err.Number = 0
                ' Platforms 1 and 3 take DOUBLE/CURRENCY columns with an inline UNIQUE constraint,
                ' and platform 2 takes MONEY columns with a separate unique index. On any failed
                ' CREATE, the mouse pointer is restored and the report stops before printing
                ' anything.
                If glbPlataforma = 1 Or glbPlataforma = 3 Then
                    glbSQL = "CREATE TABLE ResumoFonteRecurso" & glbCdUsuario
                    glbSQL = glbSQL & " (cdFonteRecurso DOUBLE,"
                    glbSQL = glbSQL & " vlValor1 CURRENCY, vlValor2 CURRENCY, vlValor3 CURRENCY, vlValor4 CURRENCY,"
                    glbSQL = glbSQL & " CONSTRAINT chResumoFonteRecurso UNIQUE (cdFonteRecurso))"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tsDynaset, glbPlataforma) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                ElseIf glbPlataforma = 2 Then
                    glbSQL = "CREATE TABLE ResumoFonteRecurso" & glbCdUsuario
                    glbSQL = glbSQL & " (cdFonteRecurso MONEY,"
                    glbSQL = glbSQL & " vlValor1 MONEY, vlValor2 MONEY, vlValor3 MONEY, vlValor4 MONEY)"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tsDynaset, glbPlataforma) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    ' On platform 2, the one-row-per-source key is an index, which can only be
                    ' created after the table exists.
                    glbSQL = "CREATE UNIQUE INDEX chResumoFonteRecurso ON ResumoFonteRecurso" & glbCdUsuario
                    glbSQL = glbSQL & " (cdFonteRecurso)"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tsDynaset, glbPlataforma) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                End If
                ' The application table is keyed on the (source, application) pair, so it holds
                ' one row per application within each source.
                If PorCodigoAplicacao Then
                    glbSQL = "DROP TABLE ResumoCodigoAplicacao" & glbCdUsuario
                    If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tsDynaset, glbPlataforma) Then
                    End If
                    Err.Number = 0
                    If glbPlataforma = 1 Or glbPlataforma = 3 Then
                        glbSQL = "CREATE TABLE ResumoCodigoAplicacao" & glbCdUsuario
                        glbSQL = glbSQL & " (cdFonteRecurso DOUBLE,"
                        glbSQL = glbSQL & " cdAplicacao LONG,"
                        glbSQL = glbSQL & " vlValor1 CURRENCY, vlValor2 CURRENCY, vlValor3 CURRENCY, vlValor4 CURRENCY,"
                        glbSQL = glbSQL & " CONSTRAINT chResumoFonteRecurso UNIQUE (cdFonteRecurso, cdAplicacao))"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tsDynaset, glbPlataforma) Then
                            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                    ElseIf glbPlataforma = 2 Then
                        glbSQL = "CREATE TABLE ResumoCodigoAplicacao" & glbCdUsuario
                        glbSQL = glbSQL & " (cdFonteRecurso MONEY,"
                        glbSQL = glbSQL & " cdAplicacao INTEGER,"
                        glbSQL = glbSQL & " vlValor1 MONEY, vlValor2 MONEY, vlValor3 MONEY, vlValor4 MONEY)"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tsDynaset, glbPlataforma) Then
                            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                        glbSQL = "CREATE UNIQUE INDEX chResumoCodigoAplicacao ON ResumoCodigoAplicacao" & glbCdUsuario
                        glbSQL = glbSQL & " (cdFonteRecurso, cdAplicacao)"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tsDynaset, glbPlataforma) Then
                            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If
        ' An empty locCatEconomica means no category is pending, which suppresses the
        ' category-change print on the first row.
        locCatEconomica = ""
        locCatEconomicaAnt = "000000000000"
        locEmpenhadoMes = 0
        locPagoMes = 0
        locLiquidadoMes = 0
        locQuebroufonte = False
        locQuebrouAplicacao = False
        ' Slots 1–4, 6–9 and 12–15 each receive the same four figures, in order: month commitment,
        ' committed, credits and available. Slots 6–9 and 12–15 are printed as the closing totals.
        For locContador = 1 To 15
            locValores(locContador) = 0
        Next
        Dim imprime As String
        Do While Not snpRelatorio.EOF
            ' Each row starts from a blank 132-column print line, which supMontaLinha fills by
            ' column.
            locLinha = VB6Methods.String6(132, " ")
            If glbRelatorioCancelado Then Exit Do
            ' On a source change, the pending category is flushed, the application and source
            ' totals are printed, and a new page starts with category state and all fifteen slots
            ' cleared. locQuebroufonte is True only while those flush calls run.
            If PorFonteRecurso And locQtdeFonte > 1 Then
                If locFonteRecurso <> snpRelatorio("cdFonteRecurso").Value Then
                    locQuebroufonte = True
                    ImprimeSintetico()
                    If PorCodigoAplicacao Then
                        ListaTotalFonteEmpenhadoPagoAplicacao()
                        locContadorAplicacao = 0
                        ' Takes the new row's application code so the application check below does
                        ' not fire a second break for the same row.
                        AplicacaoAnterior = snpRelatorio("cdAplicacao").Value
                    End If
                    ListaTotalFonteEmpenhadoPago()
                    locContadorFonte = 0
                    locFonteRecurso = snpRelatorio("cdFonteRecurso").Value
                    locQuebroufonte = False
                    supNovaPagina()
                    ImprimeCabecalho()
                    locCatEconomica = ""
                    locCatEconomicaAnt = "000000000000"
                    locEmpenhadoMes = 0
                    locPagoMes = 0
                    locLiquidadoMes = 0
                    For locContador = 1 To 15
                        locValores(locContador) = 0
                    Next
                End If
                ' locContadorFonte and locContadorAplicacao count the rows read for the current
                ' source and application, and each is zeroed at its own break.
                locContadorFonte += 1
                If PorCodigoAplicacao Then
                    ' An application change within a source is handled like a source break, but
                    ' only the application total is printed.
                    If AplicacaoAnterior <> snpRelatorio("cdAplicacao").Value Then
                        locQuebroufonte = True
                        ImprimeSintetico()
                        ListaTotalFonteEmpenhadoPagoAplicacao()
                        locContadorAplicacao = 0
                        AplicacaoAnterior = snpRelatorio("cdAplicacao").Value
                        locQuebroufonte = False
                        supNovaPagina()
                        ImprimeCabecalho()
                        locCatEconomica = ""
                        locCatEconomicaAnt = "000000000000"
                        locEmpenhadoMes = 0
                        locPagoMes = 0
                        locLiquidadoMes = 0
                        For locContador = 1 To 15
                            locValores(locContador) = 0
                        Next
                    End If
                    locContadorAplicacao += 1
                End If
            ElseIf PorCodigoAplicacao And locInAplicacao = "" Then
                If AplicacaoAnterior <> snpRelatorio("cdAplicacao").Value Then
                    locQuebroufonte = True
                    ImprimeSintetico()
                    ListaTotalFonteEmpenhadoPagoAplicacao()
                    locContadorAplicacao = 0
                    AplicacaoAnterior = snpRelatorio("cdAplicacao").Value
                    locQuebroufonte = False
                    supNovaPagina()
                    ImprimeCabecalho()
                    locCatEconomica = ""
                    locCatEconomicaAnt = "000000000000"
                    locEmpenhadoMes = 0
                    locPagoMes = 0
                    locLiquidadoMes = 0
                    For locContador = 1 To 15
                        locValores(locContador) = 0
                    Next
                End If
                locContadorAplicacao += 1
            End If
            ' When glbSaltouPagina is set, the header is printed again before more lines go out.
            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
            ' Val turns the previous key into a number, and the comparison converts the new key
            ' string too, so leading zeros do not count. This runs before locCatEconomica and
            ' locDescricao are overwritten, so ImprimeSintetico still sees the previous category's
            ' key and description.
            If locCatEconomica <> "" Then
                If Val(locCatEconomica) <> snpRelatorio("cdCategoriaNivel1").Value & snpRelatorio("cdCategoriaNivel2").Value & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel5").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel6").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel7").Value, "00", 0, 0) Then
                    ImprimeSintetico()
                    ' locCatEconomicaAnt keeps the key of the category just printed.
                    locCatEconomicaAnt = locCatEconomica
                End If
            End If
            ' The key joins levels 1 and 2 as stored with levels 3–7 padded to two digits. For
            ' example, levels 3, 3, 90, 30, 0, 0, 0 give "33903000000000".
            locCatEconomica = snpRelatorio("cdCategoriaNivel1").Value & snpRelatorio("cdCategoriaNivel2").Value & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel5").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel6").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel7").Value, "00", 0, 0)
            ' Cleared for each row, so only a value produced by VerificaDespesaMes for this row is
            ' added below.
            locEmpenhadoMes = 0
            ' snpDespesa is read at its current position and is not moved in this method. Its
            ' month value counts only when it sits on the same source (and application, when
            ' grouped) and the same category as this row.
            If Not snpDespesa.EOF Then
                If PorFonteRecurso Then
                    If PorCodigoAplicacao Then
                        ' In the fully grouped case, the month value also goes to
                        ' locvlAplicEmpenhadoMes, the application running total.
                        If AplicacaoAnterior = snpDespesa("cdAplicacao").Value And locFonteRecurso = snpDespesa("cdFonteRecurso").Value And Val(locCatEconomica) = snpDespesa("cdCategoriaNivel1").Value & snpDespesa("cdCategoriaNivel2").Value & VB6Methods.Format6(snpDespesa("cdCategoriaNivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesa("cdCategoriaNivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesa("cdCategoriaNivel5").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesa("cdCategoriaNivel6").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesa("cdCategoriaNivel7").Value, "00", 0, 0) Then
                            VerificaDespesaMes()
                            locvlEmpenhadoMes += locEmpenhadoMes
                            locvlAplicEmpenhadoMes += locEmpenhadoMes
                            locValores(1) += locEmpenhadoMes
                            locValores(6) += locEmpenhadoMes
                            locValores(12) += locEmpenhadoMes
                        End If
                    ElseIf locFonteRecurso = snpDespesa("cdFonteRecurso").Value And Val(locCatEconomica) = snpDespesa("cdCategoriaNivel1").Value & snpDespesa("cdCategoriaNivel2").Value & VB6Methods.Format6(snpDespesa("cdCategoriaNivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesa("cdCategoriaNivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesa("cdCategoriaNivel5").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesa("cdCategoriaNivel6").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesa("cdCategoriaNivel7").Value, "00", 0, 0) Then
                        VerificaDespesaMes()
                        locvlEmpenhadoMes += locEmpenhadoMes
                        locValores(1) += locEmpenhadoMes
                        locValores(6) += locEmpenhadoMes
                        locValores(12) += locEmpenhadoMes
                    End If
                ElseIf Val(locCatEconomica) = snpDespesa("cdCategoriaNivel1").Value & snpDespesa("cdCategoriaNivel2").Value & VB6Methods.Format6(snpDespesa("cdCategoriaNivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesa("cdCategoriaNivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesa("cdCategoriaNivel5").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesa("cdCategoriaNivel6").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesa("cdCategoriaNivel7").Value, "00", 0, 0) Then
                    VerificaDespesaMes()
                    locvlEmpenhadoMes += locEmpenhadoMes
                    locValores(1) += locEmpenhadoMes
                    locValores(6) += locEmpenhadoMes
                    locValores(12) += locEmpenhadoMes
                End If
            End If
            ' Null amounts count as zero. Each of Empenhado, Creditos and Disponivel is added into
            ' three locValores slots and into the locvl running totals, which this method never
            ' resets.
            locValores(2) += If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
            locValores(7) += If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
            locValores(13) += If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
            locValores(3) += If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
            locValores(8) += If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
            locValores(14) += If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
            locValores(4) += If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
            locValores(9) += If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
            locValores(15) += If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
            locVlEmpenhadoAno += If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
            locvlCredito += If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
            locvlDisponivel += If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
            If PorCodigoAplicacao Then
                locvlAplicEmpenhadoAno += If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
                locvlAplicCredito += If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
                locvlAplicDisponivel += If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
            End If
            ' The row's description is kept for the next category print, and a missing description
            ' prints a fixed "not registered" text.
            If IsNull(snpRelatorio("dsCatEconomica").Value) Then
                locDescricao = "Natureza da Despesa não cadastrada"
            Else
                locDescricao = snpRelatorio("dsCatEconomica").Value
            End If
            snpRelatorio.MoveNext()
        Loop
        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If
        ' Flushes the last category, which no break printed.
        ImprimeSintetico()
        ' The "Total" line prints slots 6–9 right-aligned in 19-wide columns starting at 54, 74,
        ' 94 and 114.
        supMontaLinha(locLinha, "Total", 5, "E", 1)
        supMontaLinha(locLinha, VB6Methods.Format6(locValores(6), "####,###,###,##0.00", 0, 0), 19, "D", 54)
        supMontaLinha(locLinha, VB6Methods.Format6(locValores(7), "####,###,###,##0.00", 0, 0), 19, "D", 74)
        supMontaLinha(locLinha, VB6Methods.Format6(locValores(8), "####,###,###,##0.00", 0, 0), 19, "D", 94)
        supMontaLinha(locLinha, VB6Methods.Format6(locValores(9), "####,###,###,##0.00", 0, 0), 19, "D", 114)
        supImprimeLinha(locLinha, "")
        If PorFonteRecurso And locQtdeFonte > 1 Then
            supMontaLinha(locLinha, "Total", 5, "E", 1)
            ' The label comes from the first digit of the last row's category key. The digits 3, 4
            ' and 7 get a name, and any other digit leaves the label blank.
            If Mid(locCatEconomica, 1, 1) = "3" Then
                supMontaLinha(locLinha, "Despesas Correntes", 35, "E", 20)
            End If
            If Mid(locCatEconomica, 1, 1) = "4" Then
                supMontaLinha(locLinha, "Despesas de Capital", 35, "E", 20)
            End If
            If Mid(locCatEconomica, 1, 1) = "7" Then
                supMontaLinha(locLinha, "RESERVA DO RPPS", 35, "E", 20)
            End If
            supMontaLinha(locLinha, VB6Methods.Format6(locValores(12), "####,###,###,##0.00", 0, 0), 19, "D", 54)
            supMontaLinha(locLinha, VB6Methods.Format6(locValores(13), "####,###,###,##0.00", 0, 0), 19, "D", 74)
            supMontaLinha(locLinha, VB6Methods.Format6(locValores(14), "####,###,###,##0.00", 0, 0), 19, "D", 94)
            supMontaLinha(locLinha, VB6Methods.Format6(locValores(15), "####,###,###,##0.00", 0, 0), 19, "D", 114)
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
            ' Prints the closing totals for the last application and source, which no break
            ' printed, followed by the per-source summary from ImprimeResumoFonteEmpenhadoPago.
            If PorCodigoAplicacao Then
                Call ListaTotalFonteEmpenhadoPagoAplicacao()
                If glbSaltouPagina Then ImprimeCabecalho()
            End If
            ListaTotalFonteEmpenhadoPago()
            ImprimeResumoFonteEmpenhadoPago()
        Else
            ' With fewer than 4 lines left and no page just started, a form feed (character 12)
            ' starts a new page and header, so the total line prints with room to spare.
            If glbLinhasRestantes < 4 AndAlso Not glbSaltouPagina Then
                imprime = VB6VariantMethods.Chr6(CShort(12))
                supImprimeLinha(imprime, "")
                ImprimeCabecalho()
            End If
            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
            locLinha = VB6Methods.String6(132, " ")
            ' This total uses the locvl running sums, which include every row read in this call.
            If PorFonteRecurso Then
                supMontaLinha(locLinha, "Total Fonte Recurso", 30, "E", 1)
            Else
                supMontaLinha(locLinha, "Total Geral", 30, "E", 1)
            End If
            supMontaLinha(locLinha, VB6Methods.Format6(locvlEmpenhadoMes, "####,###,###,##0.00", 0, 0), 19, "D", 54)
            supMontaLinha(locLinha, VB6Methods.Format6(locVlEmpenhadoAno, "####,###,###,##0.00", 0, 0), 19, "D", 74)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlCredito, "####,###,###,##0.00", 0, 0), 19, "D", 94)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlDisponivel, "####,###,###,##0.00", 0, 0), 19, "D", 114)
            supImprimeLinha(locLinha, "")
        End If
        ' This is the same condition as the build step, but without the outer PorFonteRecurso
        ' test. ResumoFonteRecurso is dropped with the same option as the first DROP, and the
        ' result is ignored.
        If PorFonteRecurso And locQtdeFonte > 1 Or (PorCodigoAplicacao = True And locInAplicacao = "") Then
            glbSQL = "DROP TABLE ResumoFonteRecurso" & glbCdUsuario
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tsDynaset, glbPlataforma) Then
            End If
        End If
    End Sub
End Class
