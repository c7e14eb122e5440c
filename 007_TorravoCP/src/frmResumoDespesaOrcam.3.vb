' Prints the body of the expense summary by economic category, walking the report recordset
' snpRelatorio row by row alongside the category catalogue snpCatEconomica and the movement
' recordset snpMovimento. When the report is split by funding source or by application code, it
' first recreates per-user work tables with SQL for the current platform, and drops them again at
' the end. Each row adds its figures to three sets of accumulators: the per-group array
' locValores, the run totals in the locVl fields, and, when splitting by application, the
' locvlAplic fields. A change of source or application key prints the group totals through the
' ListaTotal helpers, rewinds the catalogue and starts a new page. After the loop, either the last
' group is printed with a source summary or a three-line grand total is printed. Breaks are found
' by comparing each row's key with the last one seen, so rows of one source or application must
' come together.
Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Public Class frmResumoDespesaOrcam
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Reads snpRelatorio from its current row up to EOF, so it must sit on the first row when this
    ''' is called; it reads that row's keys before the loop and leaves the recordset at EOF unless
    ''' the report is cancelled.
    ''' </summary>
    Private Sub CategoriaEconomica()

        'Monta tabelas utilizadas no Relatorio por Fonte de Recurso
        If PorFonteRecurso <> 0 Then
            ' Starts the source group with the first row's source, so the first row does not
            ' trigger a break; locContadorFonte counts the rows seen in the current source.
            locContadorFonte = 0
            locFonteRecurso = snpRelatorio("cdFonteRecurso").Value
            'Monta tabelas utilizadas no Relatorio por Codigo de Aplicacao
            If PorCodigoAplicacao <> 0 Then
                ' The application key is also taken from the first row, so the per-application
                ' break inside the loop fires only on a real change.
                AplicacaoAnterior = 0
                AplicacaoAnterior = snpRelatorio("cdAplicacao").Value
            End If
            ' VB evaluates And before Or, so the work tables are built when there is more than one
            ' source to split by, or when splitting by application with locInAplicacao empty; the
            ' same test guards the drops at the end.
            If PorFonteRecurso And (locQtdeFonte > 1) Or (PorCodigoAplicacao = True And (locInAplicacao = "")) Then
                ' The table name carries the user code, so each user gets separate tables; any
                ' table left from an earlier run is dropped first and the result of that drop is
                ' not checked.
                glbSQL = "DROP TABLE ResumoFonteRecurso" & glbCdUsuario
                supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoResultado_Linha, glbPlataforma)
                ' Clears any error the drop raised when the table did not exist, so it does not
                ' carry into the create that follows.
                Err.Number = 0
                ' Platforms 1 and 3 get DOUBLE and CURRENCY columns with an inline UNIQUE
                ' constraint; platform 2 gets MONEY columns and takes its uniqueness from a
                ' separate CREATE UNIQUE INDEX.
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
                    ' If the create fails, the default mouse pointer is restored and the method
                    ' returns before any report line is printed.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoResultado_Linha, glbPlataforma) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                ElseIf glbPlataforma = 2 Then
                    glbSQL = "CREATE TABLE ResumoFonteRecurso" & glbCdUsuario
                    glbSQL = glbSQL & " (cdFonteRecurso MONEY,"
                    glbSQL = glbSQL & " vlOrcado MONEY, vlSuplementado MONEY, vlReducao MONEY,"
                    glbSQL = glbSQL & " vlReservado MONEY, vlCredito MONEY, vlDisponivel MONEY,"
                    glbSQL = glbSQL & " vlEmpenhadoMes MONEY, vlLiquidadoMes MONEY, vlAnulado MONEY,"
                    glbSQL = glbSQL & " vlReversao MONEY, vlAPagar MONEY, vlAnuladoAno MONEY,"
                    glbSQL = glbSQL & " vlEmpenhadoAno MONEY, vlLiquidadoAno MONEY, vlPagoAno MONEY,"
                    glbSQL = glbSQL & " vlPagoMes MONEY, vlAEfetuar MONEY)"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoResultado_Linha, glbPlataforma) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    ' Gives one row per source, matching the UNIQUE constraint used on the other
                    ' platforms.
                    glbSQL = "CREATE UNIQUE INDEX chResumoFonteRecurso ON ResumoFonteRecurso" & glbCdUsuario
                    glbSQL = glbSQL & " (cdFonteRecurso)"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoResultado_Linha, glbPlataforma) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                End If
                ' The application table is keyed by the pair of source and application, so the
                ' same application code can appear under several sources.
                If PorCodigoAplicacao <> 0 Then
                    glbSQL = "DROP TABLE ResumoCodigoAplicacao" & glbCdUsuario
                    supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoResultado_Linha, glbPlataforma)
                    Err.Number = 0
                    If glbPlataforma = 1 Or glbPlataforma = 3 Then
                        glbSQL = "CREATE TABLE ResumoCodigoAplicacao" & glbCdUsuario
                        glbSQL = glbSQL & " (cdFonteRecurso DOUBLE,"
                        glbSQL = glbSQL & " cdAplicacao LONG,"
                        glbSQL = glbSQL & " vlOrcado CURRENCY, vlSuplementado CURRENCY, vlReducao CURRENCY,"
                        glbSQL = glbSQL & " vlReservado CURRENCY, vlCredito CURRENCY, vlDisponivel CURRENCY,"
                        glbSQL = glbSQL & " vlEmpenhadoMes CURRENCY, vlLiquidadoMes CURRENCY, vlAnulado CURRENCY,"
                        glbSQL = glbSQL & " vlReversao CURRENCY, vlAPagar CURRENCY,"
                        glbSQL = glbSQL & " vlEmpenhadoAno CURRENCY, vlLiquidadoAno CURRENCY, vlPagoAno CURRENCY,"
                        glbSQL = glbSQL & " vlPagoMes CURRENCY, vlAEfetuar CURRENCY,"
                        glbSQL = glbSQL & " CONSTRAINT chResumoCodigoAplicacao UNIQUE (cdFonteRecurso, cdAplicacao))"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoResultado_Linha, glbPlataforma) Then
                            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                    ElseIf glbPlataforma = 2 Then
                        glbSQL = "CREATE TABLE ResumoCodigoAplicacao" & glbCdUsuario
                        glbSQL = glbSQL & " (cdFonteRecurso MONEY,"
                        glbSQL = glbSQL & " cdAplicacao INTEGER,"
                        glbSQL = glbSQL & " vlOrcado MONEY, vlSuplementado MONEY, vlReducao MONEY,"
                        glbSQL = glbSQL & " vlReservado MONEY, vlCredito MONEY, vlDisponivel MONEY,"
                        glbSQL = glbSQL & " vlEmpenhadoMes MONEY, vlLiquidadoMes MONEY, vlAnulado MONEY,"
                        glbSQL = glbSQL & " vlReversao MONEY, vlAPagar MONEY, vlAnuladoAno MONEY,"
                        glbSQL = glbSQL & " vlEmpenhadoAno MONEY, vlLiquidadoAno MONEY, vlPagoAno MONEY,"
                        glbSQL = glbSQL & " vlPagoMes MONEY, vlAEfetuar MONEY)"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoResultado_Linha, glbPlataforma) Then
                            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                        glbSQL = "CREATE UNIQUE INDEX chResumoCodigoAplicacao ON ResumoCodigoAplicacao" & glbCdUsuario
                        glbSQL = glbSQL & " (cdFonteRecurso, cdAplicacao)"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoResultado_Linha, glbPlataforma) Then
                            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If

        ' Per-group state is cleared before the loop; the run totals in the locVl fields and the
        ' per-application locvlAplic fields are not reset in this method.
        locCatEconomica = ""
        locCategoria = ""
        locEmpenhadoMes = 0
        locPagoMes = 0
        locLiquidadoMes = 0
        locvlReservado = 0
        ' locValores holds 16 group totals by index: 1 Orcado, 2 Suplementado, 3 Reducao, 4
        ' Creditos, 5 Disponivel, 6 EmpenhadoMes, 7 annulled from movement, 8 ValorAnuladoAno, 9
        ' LiquidadoMes, 10 APagar, 11 Empenhado, 12 Liquidado, 13 Pago, 14 PagoMes, 15 AEfetuar,
        ' 16 Reserva.
        For locContador = 1 To 16
            locValores(locContador) = 0
        Next
        Do While Not snpRelatorio.EOF
            ' Each printed line starts as 132 blanks that supMontaLinha fills in.
            locLinha = String6(132, " ")
            ' A cancel only leaves the loop; the closing totals and the table drops below still
            ' run.
            If glbRelatorioCancelado Then
                Exit Do
            End If

            'Testa se será impresso por Fonte de Recurso
            If PorFonteRecurso And (locQtdeFonte > 1) Then
                'Se trocou a Fonte de Recurso ou a Aplicacao, imprime os totais
                If locFonteRecurso <> snpRelatorio("cdFonteRecurso").Value Then
                    ' On a source change, the open application group is closed first and then the
                    ' source group, so application totals print inside their source.
                    If PorCodigoAplicacao <> 0 Then
                        Call ListaTotalFonteCategoriaAplicacao()
                        locContadorAplicacao = 0
                        AplicacaoAnterior = snpRelatorio("cdAplicacao").Value
                    End If
                    Call ListaTotalFonteCategoria()
                    locContadorFonte = 0
                    locFonteRecurso = snpRelatorio("cdFonteRecurso").Value
                    ' The catalogue is only searched forward, so each new group rewinds it and
                    ' restarts its category walk from the top.
                    Call snpCatEconomica.MoveFirst()
                    Call supNovaPagina()
                    Call ImprimeCabecalho()
                    locCatEconomica = ""
                    locCategoria = ""
                    For locContador = 1 To 16
                        locValores(locContador) = 0
                    Next
                End If
                ' Counts rows in the current source; the counter was reset just above when the
                ' source changed.
                locContadorFonte = locContadorFonte + 1

                If PorCodigoAplicacao <> 0 Then
                    ' Within one source, an application change closes only that application's
                    ' totals and starts a new page with cleared group values.
                    If AplicacaoAnterior <> snpRelatorio("cdAplicacao").Value Then
                        Call ListaTotalFonteCategoriaAplicacao()
                        locContadorAplicacao = 0
                        AplicacaoAnterior = snpRelatorio("cdAplicacao").Value
                        Call snpCatEconomica.MoveFirst()
                        Call supNovaPagina()
                        Call ImprimeCabecalho()
                        locCatEconomica = ""
                        locCategoria = ""
                        For locContador = 1 To 16
                            locValores(locContador) = 0
                        Next
                    End If
                    locContadorAplicacao = locContadorAplicacao + 1
                End If
            Else
                ' Without a multi-source split, application breaks still apply whenever
                ' locInAplicacao is empty.
                If PorCodigoAplicacao And (locInAplicacao = "") Then
                    If AplicacaoAnterior <> snpRelatorio("cdAplicacao").Value Then
                        Call ListaTotalFonteCategoriaAplicacao()
                        locContadorAplicacao = 0
                        AplicacaoAnterior = snpRelatorio("cdAplicacao").Value
                        Call snpCatEconomica.MoveFirst()
                        Call supNovaPagina()
                        Call ImprimeCabecalho()
                        locCatEconomica = ""
                        locCategoria = ""
                        For locContador = 1 To 16
                            locValores(locContador) = 0
                        Next
                    End If
                    locContadorAplicacao = locContadorAplicacao + 1
                End If
            End If

            ' A set glbSaltouPagina means the last print moved to a new page, so the header is
            ' printed again.
            If glbSaltouPagina Then
                Call ImprimeCabecalho()
            End If

            'Monta o primeiro nível de sintético a ser impresso 
            If Not snpCatEconomica.EOF Then
                ' Both keys are built the same way: levels 1 and 2 are used as they are and levels
                ' 3 to 7 are padded to two digits; for example, levels 3,1,90,11,0,0,0 give
                ' 319011000000.
                locCategoria = snpCatEconomica("Nivel1").Value & snpCatEconomica("Nivel2").Value & Format6(snpCatEconomica("Nivel3").Value, "00", 0, 0) & Format6(snpCatEconomica("Nivel4").Value, "00", 0, 0) & Format6(snpCatEconomica("Nivel5").Value, "00", 0, 0) & Format6(snpCatEconomica("Nivel6").Value, "00", 0, 0) & Format6(snpCatEconomica("Nivel7").Value, "00", 0, 0)
                locCatEconomica = snpRelatorio("cdCategoriaNivel1").Value & snpRelatorio("cdCategoriaNivel2").Value & Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0) & Format6(snpRelatorio("cdCategoriaNivel4").Value, "00", 0, 0) & Format6(snpRelatorio("cdCategoriaNivel5").Value, "00", 0, 0) & Format6(snpRelatorio("cdCategoriaNivel6").Value, "00", 0, 0) & Format6(snpRelatorio("cdCategoriaNivel7").Value, "00", 0, 0)
            End If


            ' Rows whose first level is not 9 are handed to ListaContasTitulo and
            ' testa_se_tem_subNiveis, as long as the catalogue is not at its end.
            If (snpRelatorio("cdCategoriaNivel1").Value <> 9) And (Not snpCatEconomica.EOF) Then
                Call ListaContasTitulo()
                Call testa_se_tem_subNiveis()
            End If
            If (snpRelatorio("cdCategoriaNivel1").Value = 9) And (Not snpCatEconomica.EOF) Then
                ' For first level 9, the catalogue moves forward until all seven levels equal the
                ' row's. It never moves back, so a code before the current catalogue position runs
                ' to EOF and is printed as not registered.
                Do Until (snpRelatorio("cdCategoriaNivel1").Value = snpCatEconomica("Nivel1").Value) And (snpRelatorio("cdCategoriaNivel2").Value = snpCatEconomica("Nivel2").Value) And (snpRelatorio("cdCategoriaNivel3").Value = snpCatEconomica("Nivel3").Value) And (snpRelatorio("cdCategoriaNivel4").Value = snpCatEconomica("Nivel4").Value) And (snpRelatorio("cdCategoriaNivel5").Value = snpCatEconomica("Nivel5").Value) And (snpRelatorio("cdCategoriaNivel6").Value = snpCatEconomica("Nivel6").Value) And (snpRelatorio("cdCategoriaNivel7").Value = snpCatEconomica("Nivel7").Value)
                    Call snpCatEconomica.MoveNext()
                    If snpCatEconomica.EOF Then
                        Exit Do
                    End If
                    locCategoria = snpCatEconomica("Nivel1").Value & snpCatEconomica("Nivel2").Value & Format6(snpCatEconomica("Nivel3").Value, "00", 0, 0) & Format6(snpCatEconomica("Nivel4").Value, "00", 0, 0) & Format6(snpCatEconomica("Nivel5").Value, "00", 0, 0) & Format6(snpCatEconomica("Nivel6").Value, "00", 0, 0) & Format6(snpCatEconomica("Nivel7").Value, "00", 0, 0)
                Loop
            End If

            ' With fewer than 5 lines left, a form feed (Chr 12) starts a new page and the header
            ' is reprinted before the category line.
            If glbLinhasRestantes < 5 Then
                Call supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(CShort(12)), "")
                Call ImprimeCabecalho()
            End If

            ' The 12-character key goes through the mask, so 319011000000 prints as
            ' 3.1.90.11.00.00.00.
            Call supMontaLinha(locLinha, Format6(locCatEconomica, "&.&.&&.&&.&&.&&.&&", 0, 0), 18, "E", 1)
            ' At EOF no catalogue row matched, so the line says so, and the catalogue is rewound
            ' so the next row's search starts from the top.
            If snpCatEconomica.EOF Then
                Call supMontaLinha(locLinha, "Natureza da Despesa não cadastrada", 40, "E", 20)
                Call snpCatEconomica.MoveFirst()
            Else
                If IsNull(snpCatEconomica("dsCategoria").Value) Then
                    Call supMontaLinha(locLinha, "Natureza da Despesa não cadastrada", 40, "E", 20)
                Else
                    ' The description is cut to its first 40 characters by Mid.
                    Call supMontaLinha(locLinha, Mid(snpCatEconomica("dsCategoria").Value, 1, 40), 40, "E", 20)
                End If
            End If
            Call supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                Call ImprimeCabecalho()
            End If

            'Atualiza totalizadores
            locValores(1) = locValores(1) + If(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value)
            ' Every recordset value is added with Null read as 0, so a missing figure never turns
            ' a total into Null.
            locValores(2) = locValores(2) + If(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value)
            locValores(3) = locValores(3) + If(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value)
            locValores(16) = locValores(16) + If(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value)
            locValores(4) = locValores(4) + If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
            locValores(5) = locValores(5) + If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
            locValores(6) = locValores(6) + If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
            locValores(9) = locValores(9) + If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
            locValores(14) = locValores(14) + If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)

            ' The same figures also go into the run totals, which are not cleared on a break and
            ' feed the final total lines.
            locVlOrcado = locVlOrcado + If(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value)
            locVlSuplementado = locVlSuplementado + If(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value)
            locVlReducao = locVlReducao + If(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value)
            locvlReservado = locvlReservado + If(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value)
            locvlCredito = locvlCredito + If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
            locvlDisponivel = locvlDisponivel + If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
            locvlEmpenhadoMes = locvlEmpenhadoMes + If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
            locVlLiquidadoMes = locVlLiquidadoMes + If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
            locvlPagoMes = locvlPagoMes + If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)

            ' Per-application totals are kept only when splitting by application.
            If PorCodigoAplicacao <> 0 Then
                locvlAplicOrcado = locvlAplicOrcado + If(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value)
                locvlAplicSuplementado = locvlAplicSuplementado + If(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value)
                locvlAplicReducao = locvlAplicReducao + If(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value)
                locvlAplicReservado = locvlAplicReservado + If(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value)
                locvlAplicCredito = locvlAplicCredito + If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
                locvlAplicDisponivel = locvlAplicDisponivel + If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
                locvlAplicEmpenhadoMes = locvlAplicEmpenhadoMes + If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                locvlAplicLiquidadoMes = locvlAplicLiquidadoMes + If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                locvlAplicPagoMes = locvlAplicPagoMes + If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
            End If

            ' Cleared for each row so that, when no movement matches this category, nothing is
            ' added to the annulled and reversal totals; between here and their use, only the call
            ' to VerificaMovimento can change them.
            locVlCalculo = 0
            locReversao = 0
            If Not snpMovimento.EOF Then
                ' snpMovimento is looked at only on its current row: the row's key, read as a
                ' number through Val, is compared with the movement's key built the same way; this
                ' method does not move snpMovimento.
                If (Val(locCatEconomica) = (snpMovimento("cdCategoriaNivel1").Value & snpMovimento("cdCategoriaNivel2").Value & Format6(snpMovimento("cdCategoriaNivel3").Value, "00", 0, 0) & Format6(snpMovimento("cdCategoriaNivel4").Value, "00", 0, 0) & Format6(snpMovimento("cdCategoriaNivel5").Value, "00", 0, 0) & Format6(snpMovimento("cdCategoriaNivel6").Value, "00", 0, 0) & Format6(snpMovimento("cdCategoriaNivel7").Value, "00", 0, 0))) Then
                    Call VerificaMovimento()
                End If
            End If

            ' The annulled amount goes into column 7 and into the run and application totals; the
            ' reversal has no locValores column and is kept only in the locVlReversao and
            ' locvlAplicReversao totals.
            locVlAnuladoMes = locVlAnuladoMes + locVlCalculo
            locValores(7) = locValores(7) + locVlCalculo
            locVlReversao = locVlReversao + locReversao
            If PorCodigoAplicacao <> 0 Then
                locvlAplicAnulado = locvlAplicAnulado + locVlCalculo
                locvlAplicReversao = locvlAplicReversao + locReversao
            End If

            'A Pagar anulada ainda
            locValores(10) = locValores(10) + If(IsNull(snpRelatorio("APagar").Value), 0, snpRelatorio("APagar").Value)
            ' APagar feeds column 10 as well as its run and application totals.
            locVlAPagar = locVlAPagar + If(IsNull(snpRelatorio("APagar").Value), 0, snpRelatorio("APagar").Value)
            If PorCodigoAplicacao <> 0 Then
                locvlAplicAPagar = locvlAplicAPagar + If(IsNull(snpRelatorio("APagar").Value), 0, snpRelatorio("APagar").Value)
            End If

            ' Year figures go to columns 8, 11, 12, 13 and 15 and to their run totals just below.
            locValores(8) = locValores(8) + If(IsNull(snpRelatorio("ValorAnuladoAno").Value), 0, snpRelatorio("ValorAnuladoAno").Value)
            locValores(11) = locValores(11) + If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
            locValores(12) = locValores(12) + If(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value)
            locValores(13) = locValores(13) + If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value)
            locValores(15) = locValores(15) + If(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value)

            locVlLiquidadoAno = locVlLiquidadoAno + If(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value)
            locvlPagoAno = locvlPagoAno + If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value)
            locvlAEfetuar = locvlAEfetuar + If(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value)
            locVlAnuladoAno = locVlAnuladoAno + If(IsNull(snpRelatorio("ValorAnuladoAno").Value), 0, snpRelatorio("ValorAnuladoAno").Value)
            locVlEmpenhadoAno = locVlEmpenhadoAno + If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)

            If PorCodigoAplicacao <> 0 Then
                locvlAplicEmpenhadoAno = locvlAplicEmpenhadoAno + If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
                locvlAplicLiquidadoAno = locvlAplicLiquidadoAno + If(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value)
                locvlAplicPagoAno = locvlAplicPagoAno + If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value)
                locvlAplicAEfetuar = locvlAplicAEfetuar + If(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value)
                locvlAplicAnuladoAno = locvlAplicAnuladoAno + If(IsNull(snpRelatorio("ValorAnuladoAno").Value), 0, snpRelatorio("ValorAnuladoAno").Value)
            End If

            ' LinhaCatEconomica is called only after every total for the row has been updated.
            Call LinhaCatEconomica()

            Call snpRelatorio.MoveNext()
        Loop

        ' No break closes the last open groups, so they are closed here, application before
        ' source, and then the source summary is printed.
        If PorFonteRecurso And (locQtdeFonte > 1) Then
            If PorCodigoAplicacao <> 0 Then
                Call ListaTotalFonteCategoriaAplicacao()
                Call ListaTotalFonteCategoria()
                Call ImprimeResumoFonteCategoria()
            Else
                Call ListaTotalFonteCategoria()
                Call ImprimeResumoFonteCategoria()
            End If
        Else
            ' The grand total needs four lines, a title and three value lines; if fewer remain and
            ' no page jump has already happened, a form feed starts a new page.
            If glbLinhasRestantes < 4 Then
                If Not glbSaltouPagina Then
                    Call supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(CShort(12)), "")
                    Call ImprimeCabecalho()
                End If
            End If
            If glbSaltouPagina Then
                Call ImprimeCabecalho()
            End If
            ' The label depends only on PorFonteRecurso; with one source, that source's total is
            ' printed here instead of the summary.
            If PorFonteRecurso Then
                Call supMontaLinha(locLinha, "Total Fonte de Recursos", 32, "E", 1)
            Else
                Call supMontaLinha(locLinha, "Total Geral", 32, "E", 1)
            End If
            Call supImprimeLinha(locLinha, "")
            ' First total line: Orcado to Disponivel, with the position argument stepping by 20
            ' from 14 to 114.
            Call supMontaLinha(locLinha, Format6(locVlOrcado, "####,###,###,##0.00", 0, 0), 19, "D", 14)
            Call supMontaLinha(locLinha, Format6(locVlSuplementado, "####,###,###,###,##0.00", 0, 0), 19, "D", 34)
            Call supMontaLinha(locLinha, Format6(locVlReducao, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
            Call supMontaLinha(locLinha, Format6(locvlReservado, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
            Call supMontaLinha(locLinha, Format6(locvlCredito, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
            Call supMontaLinha(locLinha, Format6(locvlDisponivel, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
            Call supImprimeLinha(locLinha, "")
            ' The second line holds the month figures and APagar, and the third holds the year
            ' figures and AEfetuar; both start at 34, so the slot at 14 stays empty.
            Call supMontaLinha(locLinha, Format6(locvlEmpenhadoMes, "####,###,###,##0.00", 0, 0), 19, "D", 34)
            Call supMontaLinha(locLinha, Format6(locVlLiquidadoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
            Call supMontaLinha(locLinha, Format6(locVlAnuladoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
            Call supMontaLinha(locLinha, Format6(locvlPagoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
            Call supMontaLinha(locLinha, Format6(locVlAPagar, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
            Call supImprimeLinha(locLinha, "")
            Call supMontaLinha(locLinha, Format6(locVlEmpenhadoAno, "####,###,###,##0.00", 0, 0), 19, "D", 34)
            Call supMontaLinha(locLinha, Format6(locVlLiquidadoAno, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
            Call supMontaLinha(locLinha, Format6(locVlAnuladoAno, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
            Call supMontaLinha(locLinha, Format6(locvlPagoAno, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
            Call supMontaLinha(locLinha, Format6(locvlAEfetuar, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
            Call supImprimeLinha(locLinha, "")
        End If

        'Apaga as tabelas do Relatorio por Fonte de Recurso
        If PorFonteRecurso And (locQtdeFonte > 1) Or (PorCodigoAplicacao = True And (locInAplicacao = "")) Then
            If PorCodigoAplicacao <> 0 Then
                glbSQL = "DROP TABLE ResumoCodigoAplicacao" & glbCdUsuario
                supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoResultado_Linha, glbPlataforma)
            End If
            glbSQL = "DROP TABLE ResumoFonteRecurso" & glbCdUsuario
            supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoResultado_Linha, glbPlataforma)
        End If

    End Sub

End Class
