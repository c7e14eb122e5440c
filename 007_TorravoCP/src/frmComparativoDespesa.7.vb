' Two subtotal routines for the expense comparison report, one at category level 5 and one at
' level 6. Each adds up the budgeted, special and realized amounts of the consecutive snpValores
' rows that share the current category prefix and organizational keys. They then return the cursor
' to where it started, so the caller can still walk the same rows. Finally each flushes any
' pending detail line and starts a new line with the category code and its description from
' snpCategoria.
Imports VBLibrary
Imports SULibrary

Partial Public Class frmComparativoDespesa
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Totals the rows matching the first five category levels, taken from the first eight
    ''' characters of locCategoriaPrincipal, plus the organizational keys.
    ''' </summary>
    Private Sub funTotalizaNivel5()

        ' The accumulators are reset on every call, so when the recordset is at EOF or the first
        ' row doesn't match, the totals stay at zero.
        locVlOrcado = 0
        locVlEspecial = 0
        locVlRealizado = 0

        If snpValores.EOF = False Then
            ' A copy of the current bookmark is kept so the scan below can read ahead and then
            ' return here.
            locChavePrev = VB6Support.CloneArray6(snpValores.Bookmark, False)
            ' Department joins the match only when departments are in use and the current row has
            ' a department above zero. Otherwise the second loop ignores cdDepartamento, so rows
            ' from different departments are summed together.
            If glbUsaDepartamento And snpValores("cdDepartamento").Value > 0 Then
                ' The condition is tested before the first pass, so a non-matching current row
                ' adds nothing. Example: locCategoriaPrincipal "3390300100" splits into Nivel1 3,
                ' Nivel2 3, Nivel3 90, Nivel4 30 and Nivel5 1, since Val turns "01" into 1. The
                ' project key is cdDestino, cdProjetoAtividade and cdSubprojetoSubatividade joined
                ' as text.
                Do Until snpValores("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or _
                    snpValores("Nivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or _
                    snpValores("Nivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 2)) Or _
                    snpValores("Nivel4").Value <> Val(Mid(locCategoriaPrincipal, 5, 2)) Or _
                    snpValores("Nivel5").Value <> Val(Mid(locCategoriaPrincipal, 7, 2)) Or _
                    locOrgao <> snpValores("cdOrgao").Value Or _
                    locUnidade <> snpValores("cdUnidade").Value Or _
                    locDepartamento <> snpValores("cdDepartamento").Value Or _
                    locFuncao <> snpValores("cdFuncao").Value Or _
                    locPrograma <> snpValores("cdPrograma").Value Or _
                    locSubprograma <> snpValores("cdSubprograma").Value Or _
                    locProjetoAtividade <> snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value

                    ' Null amounts count as zero so that one empty field doesn't spoil the running
                    ' total.
                    locVlOrcado = locVlOrcado + If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                    locVlEspecial = locVlEspecial + If(IsNull(snpValores("ValorEspecial").Value), 0, snpValores("ValorEspecial").Value)
                    ' Realized is net of the secondary realized value. Example: ValorRealizado
                    ' 1000 and ValorRealizadoSecund 200 add 800.
                    locVlRealizado = locVlRealizado + (If(IsNull(snpValores("ValorRealizado").Value), 0, snpValores("ValorRealizado").Value) - If(IsNull(snpValores("ValorRealizadoSecund").Value), 0, snpValores("ValorRealizadoSecund").Value))

                    snpValores.MoveNext()

                    ' Leaving here right after MoveNext keeps the Until condition from reading
                    ' fields at EOF.
                    If snpValores.EOF Then Exit Do
                Loop
            Else
                Do Until snpValores("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or _
                    snpValores("Nivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or _
                    snpValores("Nivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 2)) Or _
                    snpValores("Nivel4").Value <> Val(Mid(locCategoriaPrincipal, 5, 2)) Or _
                    snpValores("Nivel5").Value <> Val(Mid(locCategoriaPrincipal, 7, 2)) Or _
                    locOrgao <> snpValores("cdOrgao").Value Or _
                    locUnidade <> snpValores("cdUnidade").Value Or _
                    locFuncao <> snpValores("cdFuncao").Value Or _
                    locPrograma <> snpValores("cdPrograma").Value Or _
                    locSubprograma <> snpValores("cdSubprograma").Value Or _
                    locProjetoAtividade <> snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value

                    locVlOrcado = locVlOrcado + If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                    locVlEspecial = locVlEspecial + If(IsNull(snpValores("ValorEspecial").Value), 0, snpValores("ValorEspecial").Value)
                    locVlRealizado = locVlRealizado + (If(IsNull(snpValores("ValorRealizado").Value), 0, snpValores("ValorRealizado").Value) - If(IsNull(snpValores("ValorRealizadoSecund").Value), 0, snpValores("ValorRealizadoSecund").Value))

                    snpValores.MoveNext()

                    If snpValores.EOF Then Exit Do
                Loop
            End If

            ' Returning to the saved row leaves the recordset where it was on entry, so the
            ' caller's own traversal is unaffected.
            snpValores.Bookmark = VB6Support.CloneArray6(locChavePrev, False)

        End If

        ' A detail line still pending is printed first, and the page header is reprinted if
        ' printing it moved to a new page. The flag is then cleared so the line is not printed
        ' twice.
        If locImprimiuLinhaDetalhe <> 0 Then
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                funImprimeCabecalho()
            End If
            locImprimiuLinhaDetalhe = 0
        End If

        ' Starts the new line with the category code put through the mask. The description is
        ' taken from the current snpCategoria row, so that row must be positioned on this
        ' category.
        supMontaLinha(locLinha, VB6Methods.Format6(locCategoriaPrincipal, "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 1)
        locdsNaturezaDespesa = snpCategoria("dsCategoria").Value

    End Sub

    ''' <summary>
    ''' Same as funTotalizaNivel5, with one more level. Nivel6 must also match characters 9–10 of
    ''' locCategoriaPrincipal, which narrows the group of rows summed.
    ''' </summary>
    Private Sub funTotalizaNivel6()

        locVlOrcado = 0
        locVlEspecial = 0
        locVlRealizado = 0

        If snpValores.EOF = False Then
            locChavePrev = VB6Support.CloneArray6(snpValores.Bookmark, False)
            ' Department is handled as at level 5: it is compared only when in use and above zero
            ' on the starting row.
            If glbUsaDepartamento And snpValores("cdDepartamento").Value > 0 Then
                ' Example: with locCategoriaPrincipal "3390300100", a row also needs Nivel6 0
                ' (from "00") besides the five level-5 values.
                Do Until snpValores("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or _
                    snpValores("Nivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or _
                    snpValores("Nivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 2)) Or _
                    snpValores("Nivel4").Value <> Val(Mid(locCategoriaPrincipal, 5, 2)) Or _
                    snpValores("Nivel5").Value <> Val(Mid(locCategoriaPrincipal, 7, 2)) Or _
                    snpValores("Nivel6").Value <> Val(Mid(locCategoriaPrincipal, 9, 2)) Or _
                    locOrgao <> snpValores("cdOrgao").Value Or _
                    locUnidade <> snpValores("cdUnidade").Value Or _
                    locDepartamento <> snpValores("cdDepartamento").Value Or _
                    locFuncao <> snpValores("cdFuncao").Value Or _
                    locPrograma <> snpValores("cdPrograma").Value Or _
                    locSubprograma <> snpValores("cdSubprograma").Value Or _
                    locProjetoAtividade <> snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value

                    locVlOrcado = locVlOrcado + If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                    locVlEspecial = locVlEspecial + If(IsNull(snpValores("ValorEspecial").Value), 0, snpValores("ValorEspecial").Value)
                    locVlRealizado = locVlRealizado + (If(IsNull(snpValores("ValorRealizado").Value), 0, snpValores("ValorRealizado").Value) - If(IsNull(snpValores("ValorRealizadoSecund").Value), 0, snpValores("ValorRealizadoSecund").Value))

                    snpValores.MoveNext()

                    If snpValores.EOF Then Exit Do
                Loop
            Else
                Do Until snpValores("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or _
                    snpValores("Nivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or _
                    snpValores("Nivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 2)) Or _
                    snpValores("Nivel4").Value <> Val(Mid(locCategoriaPrincipal, 5, 2)) Or _
                    snpValores("Nivel5").Value <> Val(Mid(locCategoriaPrincipal, 7, 2)) Or _
                    snpValores("Nivel6").Value <> Val(Mid(locCategoriaPrincipal, 9, 2)) Or _
                        locOrgao <> snpValores("cdOrgao").Value Or _
                        locUnidade <> snpValores("cdUnidade").Value Or _
                        locFuncao <> snpValores("cdFuncao").Value Or _
                        locPrograma <> snpValores("cdPrograma").Value Or _
                        locSubprograma <> snpValores("cdSubprograma").Value Or _
                        locProjetoAtividade <> snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value

                    locVlOrcado = locVlOrcado + If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                    locVlEspecial = locVlEspecial + If(IsNull(snpValores("ValorEspecial").Value), 0, snpValores("ValorEspecial").Value)
                    locVlRealizado = locVlRealizado + (If(IsNull(snpValores("ValorRealizado").Value), 0, snpValores("ValorRealizado").Value) - If(IsNull(snpValores("ValorRealizadoSecund").Value), 0, snpValores("ValorRealizadoSecund").Value))

                    snpValores.MoveNext()

                    If snpValores.EOF Then Exit Do
                Loop
            End If

            ' Restoring the bookmark keeps this look-ahead from consuming rows the caller still
            ' has to process.
            snpValores.Bookmark = VB6Support.CloneArray6(locChavePrev, False)

        End If

        ' The pending detail line is flushed here as at level 5, with a new header if a page break
        ' occurred.
        If locImprimiuLinhaDetalhe <> 0 Then
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                funImprimeCabecalho()
            End If
            locImprimiuLinhaDetalhe = 0
        End If

        ' Uses the same code mask and description source as level 5.
        supMontaLinha(locLinha, VB6Methods.Format6(locCategoriaPrincipal, "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 1)
        locdsNaturezaDespesa = snpCategoria("dsCategoria").Value

    End Sub

End Class
