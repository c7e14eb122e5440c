' Prints the subtotal line for a second-level expense category in this form's budget expense
' summary report. It adds up the values of every report row from the current position that shares
' the category's first two digits, and also the matching movement rows when option 2 is selected.
' The totals go into the shared locValores array. Both recordsets are scanned ahead from saved
' bookmarks and then moved back, so the caller's position is not changed by the look-ahead. The
' code and description are written into locLinha, and the line is printed only when option 2 is
' selected.
Imports GARMETIX.Financeira.Dados.EntidadeSQL
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports SU.Basico
Imports SU.Basico.Impressao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.App
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary

Partial Public Class frmResumoDespesaOrcam
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Expects locCategoria, locFonteRecurso, AplicacaoAnterior and both recordsets to sit on the
    ''' group being closed. Sums are added to whatever locValores already holds, because nothing
    ''' here resets it.
    ''' </summary>
    Private Sub TotalNivel2()

        ' A subtotal needs a few lines, so with fewer than 5 lines left the method sends character
        ' code 12 and reprints the header instead of splitting the block across pages.
        If glbLinhasRestantes < 5 Then
            supImprimeLinha(VB6VariantMethods.Chr6(12), "")
            ImprimeCabecalho()
        End If

        ' Splitting by funding source is only used when there is more than one source. With a
        ' single source the group is matched by category levels alone (the Else branch).
        If (PorFonteRecurso) And (locQtdeFonte > 1) Then
            ' The saved position is cleared before each recordset so an old bookmark is never
            ' restored by mistake.
            locChavePrev = ""
            If Not snpRelatorio.EOF Then
                locChavePrev = VB6Support.CloneArray6(snpRelatorio.Bookmark, False)
                ' When grouping by application code, rows must also match AplicacaoAnterior.
                ' Otherwise only category levels and funding source count.
                If PorCodigoAplicacao Then
                    Do While Not snpRelatorio.EOF
                        ' Level 1 and level 2 come from the first and second characters of
                        ' locCategoria. For "3190…", Val("3")=3 and Val("1")=1, so only rows with
                        ' cdCategoriaNivel1=3 and cdCategoriaNivel2=1 are summed. The first row
                        ' that differs ends the group.
                        If (snpRelatorio("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1))) Or
                               (snpRelatorio("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1))) Or
                               (snpRelatorio("cdFonteRecurso").Value <> locFonteRecurso) Or
                               (snpRelatorio("cdAplicacao").Value <> AplicacaoAnterior) Then
                            Exit Do
                        End If

                        ' With option 5 set, only the four monthly columns are summed into slots
                        ' 1–4. Otherwise the full column set fills slots 1–6 and 8–16. Slot 7 is
                        ' left for the movement total.
                        If CType(optOpcao(5), VB6OptionButton).Value Then
                            ' A Null column counts as 0, so a missing value never breaks the
                            ' running sum.
                            locValores(1) += If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                            locValores(2) += If(IsNull(snpRelatorio("AnuladoMes").Value), 0, snpRelatorio("AnuladoMes").Value)
                            locValores(3) += If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                            locValores(4) += If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                        Else
                            locValores(1) += If(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value)
                            locValores(2) += If(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value)
                            locValores(3) += If(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value)
                            locValores(16) += If(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value)
                            locValores(4) += If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
                            locValores(5) += If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
                            locValores(6) += If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                            locValores(8) += If(IsNull(snpRelatorio("ValorAnuladoAno").Value), 0, snpRelatorio("ValorAnuladoAno").Value)
                            locValores(9) += If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                            locValores(14) += If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                            locValores(10) += If(IsNull(snpRelatorio("APagar").Value), 0, snpRelatorio("APagar").Value)
                            locValores(11) += If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
                            locValores(12) += If(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value)
                            locValores(13) += If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value)
                            locValores(15) += If(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value)
                        End If
                        ' The EOF test after MoveNext stops the loop before the next pass reads
                        ' fields from a row past the end.
                        snpRelatorio.MoveNext()
                        If snpRelatorio.EOF Then Exit Do
                    Loop
                Else
                    ' Same group test written as a loop condition. It reads fields before any EOF
                    ' check in the loop, which relies on the outer Not EOF test for the first
                    ' pass.
                    Do While Not ((snpRelatorio("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1))) Or
                                (snpRelatorio("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1))) Or
                                (snpRelatorio("cdFonteRecurso").Value <> locFonteRecurso))
                        If CType(optOpcao(5), VB6OptionButton).Value Then
                            locValores(1) += If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                            locValores(2) += If(IsNull(snpRelatorio("AnuladoMes").Value), 0, snpRelatorio("AnuladoMes").Value)
                            locValores(3) += If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                            locValores(4) += If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                        Else
                            locValores(1) += If(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value)
                            locValores(2) += If(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value)
                            locValores(3) += If(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value)
                            locValores(16) += If(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value)
                            locValores(4) += If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
                            locValores(5) += If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
                            locValores(6) += If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                            locValores(8) += If(IsNull(snpRelatorio("ValorAnuladoAno").Value), 0, snpRelatorio("ValorAnuladoAno").Value)
                            locValores(9) += If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                            locValores(14) += If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                            locValores(10) += If(IsNull(snpRelatorio("APagar").Value), 0, snpRelatorio("APagar").Value)
                            locValores(11) += If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
                            locValores(12) += If(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value)
                            locValores(13) += If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value)
                            locValores(15) += If(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value)
                        End If
                        snpRelatorio.MoveNext()
                        If snpRelatorio.EOF Then Exit Do
                    Loop
                End If
                ' Moves the report recordset back to where it was, so the caller continues from
                ' the first row of the group.
                snpRelatorio.Bookmark = VB6Support.CloneArray6(locChavePrev)
            End If
            locChavePrev = ""
            ' Movement amounts are gathered only when option 2 is selected, and they all go into
            ' slot 7.
            If (CType(optOpcao(2), VB6OptionButton).Value) Then
                If Not snpMovimento.EOF Then
                    ' Same save-and-restore pattern as the report recordset, applied to
                    ' snpMovimento.
                    locChavePrev = VB6Support.CloneArray6(snpMovimento.Bookmark, False)

                    If PorCodigoAplicacao Then
                        Do While Not snpMovimento.EOF
                            If (snpMovimento("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1))) Or
                                   (snpMovimento("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1))) Or
                                   (snpMovimento("cdFonteRecurso").Value <> locFonteRecurso) Or
                                   (snpMovimento("cdAplicacao").Value <> AplicacaoAnterior) Then
                                Exit Do
                            End If
                            ' Each matching movement's valor is added to slot 7, with Null
                            ' counting as 0.
                            locValores(7) += If(IsNull(snpMovimento("valor").Value), 0, snpMovimento("valor").Value)
                            snpMovimento.MoveNext()
                            If snpMovimento.EOF Then Exit Do
                        Loop
                    Else
                        Do While Not ((snpMovimento("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1))) Or
                               (snpMovimento("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1))) Or
                               (snpMovimento("cdFonteRecurso").Value <> locFonteRecurso))
                            locValores(7) += If(IsNull(snpMovimento("valor").Value), 0, snpMovimento("valor").Value)
                            snpMovimento.MoveNext()
                            If snpMovimento.EOF Then Exit Do
                        Loop
                    End If
                    snpMovimento.Bookmark = VB6Support.CloneArray6(locChavePrev)
                End If
            End If
            ' The mask has 18 characters, the same as the 18 passed with it, so the formatted code
            ' fills its field exactly.
            supMontaLinha(locLinha, VB6Methods.Format6(locCategoria, "&.&.&&.&&.&&.&&.&&", 0, 0), 18, "E", 1)
            ' A category with no description still gets a line, labelled as not registered,
            ' instead of failing on a Null value.
            If IsNull(snpCatEconomica("dsCategoria").Value) Then
                supMontaLinha(locLinha, "Categoria não cadastrada", 40, "E", 20)
            Else
                ' Only the first 40 characters of the description are used, which matches the 40
                ' passed with it.
                supMontaLinha(locLinha, Mid(snpCatEconomica("dsCategoria").Value, 1, 40), 40, "E", 20)
            End If
        Else
            ' Single-source or non-split case: groups are defined by the two category levels
            ' alone, with no funding-source or application test.
            locChavePrev = ""
            If Not snpRelatorio.EOF Then
                locChavePrev = VB6Support.CloneArray6(snpRelatorio.Bookmark, False)
                ' For locCategoria "3190…" this keeps summing while rows have level 1 = 3 and
                ' level 2 = 1, whatever their funding source.
                Do While Not ((snpRelatorio("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1))) Or
                            (snpRelatorio("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1))))
                    ' Monthly option 5 versus full column set, with the same slots as the split
                    ' branches.
                    If CType(optOpcao(5), VB6OptionButton).Value Then
                        locValores(1) += If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                        locValores(2) += If(IsNull(snpRelatorio("AnuladoMes").Value), 0, snpRelatorio("AnuladoMes").Value)
                        locValores(3) += If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                        locValores(4) += If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                    Else
                        locValores(1) += If(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value)
                        locValores(2) += If(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value)
                        locValores(3) += If(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value)
                        locValores(16) += If(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value)
                        locValores(4) += If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
                        locValores(5) += If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
                        locValores(6) += If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                        locValores(8) += If(IsNull(snpRelatorio("ValorAnuladoAno").Value), 0, snpRelatorio("ValorAnuladoAno").Value)
                        locValores(9) += If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                        locValores(14) += If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                        locValores(10) += If(IsNull(snpRelatorio("APagar").Value), 0, snpRelatorio("APagar").Value)
                        locValores(11) += If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
                        locValores(12) += If(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value)
                        locValores(13) += If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value)
                        locValores(15) += If(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value)
                    End If
                    snpRelatorio.MoveNext()
                    If snpRelatorio.EOF Then Exit Do
                Loop
                ' Restores the report position so this look-ahead does not consume the group's
                ' rows.
                snpRelatorio.Bookmark = VB6Support.CloneArray6(locChavePrev)
            End If
            locChavePrev = ""
            ' Movement totals for the whole category pair, again only under option 2.
            If (CType(optOpcao(2), VB6OptionButton).Value) Then
                If Not snpMovimento.EOF Then
                    locChavePrev = VB6Support.CloneArray6(snpMovimento.Bookmark, False)
                    ' Group test on the two category levels only, consistent with the report loop
                    ' above.
                    Do While Not ((snpMovimento("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1))) Or
                        (snpMovimento("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1))))
                        ' Accumulates into slot 7, the same slot used by the split branches.
                        locValores(7) += If(IsNull(snpMovimento("valor").Value), 0, snpMovimento("valor").Value)
                        snpMovimento.MoveNext()
                        If snpMovimento.EOF Then Exit Do
                    Loop
                    snpMovimento.Bookmark = VB6Support.CloneArray6(locChavePrev)
                End If
            End If
            ' Same code and description layout as the split branch, so both paths produce an
            ' identical line prefix.
            supMontaLinha(locLinha, VB6Methods.Format6(locCategoria, "&.&.&&.&&.&&.&&.&&", 0, 0), 18, "E", 1)
            If IsNull(snpCatEconomica("dsCategoria").Value) Then
                supMontaLinha(locLinha, "Categoria não cadastrada", 40, "E", 20)
            Else
                supMontaLinha(locLinha, Mid(snpCatEconomica("dsCategoria").Value, 1, 40), 40, "E", 20)
            End If
        End If

        ' The line is only printed here under option 2. Otherwise the assembled locLinha is left
        ' as it is.
        If CType(optOpcao(2), VB6OptionButton).Value Then
            supImprimeLinha(locLinha, "")
            ' If printing the line moved to a new page, the header is printed there so the next
            ' rows are not left without column titles.
            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
        End If
    End Sub

End Class
