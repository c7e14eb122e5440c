' Within the expense comparison form, these routines total one group of consecutive records in
' snpValores and then prepare the report lines that label that group. Each one saves the recordset
' bookmark and scans forward while the grouping key still matches. That key is held in shared loc
' fields: organ, unit, optional department and function, plus program, subprogram,
' project-activity and category digits for the Nivel routines. The bookmark is then restored so
' the caller can walk the same records again, and the sums are left in locVlOrcado, locVlEspecial
' and locVlRealizado.
Imports SULibrary
Imports VBLibrary

Partial Class frmComparativoDespesa
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Only locFuncao is taken from the current record; locOrgao, locUnidade and locDepartamento
    ''' must already be set by the caller, otherwise the Do Until condition is true on entry and the
    ''' totals stay zero.
    ''' </summary>
    Private Sub funTotalizaFuncao()

        ' Totals are reset on every call, so a recordset already at EOF leaves all three at zero.
        locVlOrcado = 0
        locVlEspecial = 0
        locVlRealizado = 0

        If Not snpValores.EOF Then

            ' The bookmark is copied so the position can be restored after the look-ahead scan has
            ' moved the cursor.
            locChavePrev = VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)

            locFuncao = snpValores!cdFuncao.Value

            ' The loop is chosen by the department of the record at the start of the group; when
            ' departments are in use and cdDepartamento is above 0, the department also becomes
            ' part of the group key.
            If glbUsaDepartamento And snpValores!cdDepartamento.Value > 0 Then

                Do Until locOrgao <> snpValores!cdOrgao.Value Or
                         locUnidade <> snpValores!cdUnidade.Value Or
                         locDepartamento <> snpValores!cdDepartamento.Value Or
                         locFuncao <> snpValores!cdFuncao.Value
                    ' Null amounts are counted as zero.
                    locVlOrcado = locVlOrcado + If(IsNull(snpValores!ValorOrcado.Value), 0, snpValores!ValorOrcado.Value)
                    locVlEspecial = locVlEspecial + If(IsNull(snpValores!ValorEspecial.Value), 0, snpValores!ValorEspecial.Value)
                    ' The realized amount is net of the secondary value: with ValorRealizado 100
                    ' and ValorRealizadoSecund 30 the row adds 70, and a Null secondary adds the
                    ' full 100.
                    locVlRealizado = locVlRealizado + (If(IsNull(snpValores!ValorRealizado.Value), 0, snpValores!ValorRealizado.Value) - If(IsNull(snpValores!ValorRealizadoSecund.Value), 0, snpValores!ValorRealizadoSecund.Value))

                    snpValores.MoveNext()

                    ' The Do Until condition is tested at the top, so leaving here keeps it from
                    ' reading fields once the cursor is past the last record.
                    If snpValores.EOF Then Exit Do
                Loop

            Else

                Do Until locOrgao <> snpValores!cdOrgao.Value Or
                         locUnidade <> snpValores!cdUnidade.Value Or
                         locFuncao <> snpValores!cdFuncao.Value
                    locVlOrcado = locVlOrcado + If(IsNull(snpValores!ValorOrcado.Value), 0, snpValores!ValorOrcado.Value)
                    locVlEspecial = locVlEspecial + If(IsNull(snpValores!ValorEspecial.Value), 0, snpValores!ValorEspecial.Value)
                    locVlRealizado = locVlRealizado + (If(IsNull(snpValores!ValorRealizado.Value), 0, snpValores!ValorRealizado.Value) - If(IsNull(snpValores!ValorRealizadoSecund.Value), 0, snpValores!ValorRealizadoSecund.Value))
                    snpValores.MoveNext()

                    If snpValores.EOF Then Exit Do
                Loop

            End If

            ' Restoring the position makes the heading below use the first record of the group and
            ' lets the caller resume from it.
            snpValores.Bookmark = VB6Support.CloneArray6(Of Byte)(locChavePrev, False)

        End If

        ' After the restore this is false only when the recordset was already at EOF on entry, and
        ' then no heading is built.
        If Not snpValores.EOF Then

            Call supMontaLinha(locLinha, VB6Methods.Format6(snpValores!cdOrgao.Value, "00", 0, 0), 2, "D", 1)
            ' The unit code is padded to 2 digits when the mask size is 2 and to 3 otherwise,
            ' while the field width passed is the mask size itself.
            Call supMontaLinha(locLinha, VB6Methods.Format6(snpValores!cdUnidade.Value, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "D", 3)
            If glbUsaDepartamento And snpValores!cdDepartamento.Value > 0 Then
                ' Columns shift by how far each mask exceeds 2 digits: with unit mask 3 and
                ' department mask 4 the department starts at column 6, the dot at 7+1+2 = 10 and
                ' the function at 11.
                Call supMontaLinha(locLinha, VB6Methods.Format6(snpValores!cdDepartamento.Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), glbTamMascaraDepartamento, "E", 5 + (glbTamMascaraUnidade - 2))
                Call supMontaLinha(locLinha, ".", 1, "D", 7 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2))
                Call supMontaLinha(locLinha, VB6Methods.Format6(snpValores!cdFuncao.Value, "00", 0, 0), 2, "D", 8 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2))
            Else
                ' Without a department, unit mask 2 puts the dot at column 5 and the function at
                ' 6, and mask 3 moves them to 6 and 7.
                Call supMontaLinha(locLinha, ".", 1, "D", 5 + (glbTamMascaraUnidade - 2))
                Call supMontaLinha(locLinha, VB6Methods.Format6(snpValores!cdFuncao.Value, "00", 0, 0), 2, "D", 6 + (glbTamMascaraUnidade - 2))
            End If

            ' The code line is printed before the page-break check, so a fresh header is printed
            ' ahead of the description line that follows.
            Call supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then Call funImprimeCabecalho()

            ' The description is cut to 30 characters to fit the 30-wide field.
            Call supMontaLinha(locLinha, Mid(funBuscaFuncao(snpValores!cdFuncao.Value, False), 1, 30), 30, "E", 1)

            Call funImprimeLinha("")

            ' Clearing the flag stops the Nivel routines from flushing a line again before a new
            ' detail line is printed.
            locImprimiuLinhaDetalhe = 0

        End If

    End Sub

    ''' <summary>
    ''' Sums the records that share the first category digit within the current organ, unit,
    ''' department, function, program, subprogram and project-activity; unlike funTotalizaFuncao it
    ''' sets none of the key fields itself.
    ''' </summary>
    Private Sub funTotalizaNivel1()

        locVlOrcado = 0
        locVlEspecial = 0
        locVlRealizado = 0

        If Not snpValores.EOF Then

            locChavePrev = VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)

            If glbUsaDepartamento And snpValores!cdDepartamento.Value > 0 Then

                ' Nivel1 is compared with the first character of locCategoriaPrincipal read as a
                ' number, so for "3190..." it must equal 3; the project-activity key joins
                ' cdDestino, cdProjetoAtividade and cdSubprojetoSubatividade as text, so values 1,
                ' 2 and 5 must match "125".
                Do Until snpValores!Nivel1.Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or
                         locOrgao <> snpValores!cdOrgao.Value Or
                         locUnidade <> snpValores!cdUnidade.Value Or
                         locDepartamento <> snpValores!cdDepartamento.Value Or
                         locFuncao <> snpValores!cdFuncao.Value Or
                         locPrograma <> snpValores!cdPrograma.Value Or
                         locSubprograma <> snpValores!cdSubprograma.Value Or
                         locProjetoAtividade <> snpValores!cdDestino.Value & snpValores!cdProjetoAtividade.Value & snpValores!cdSubprojetoSubatividade.Value
                    locVlOrcado = locVlOrcado + If(IsNull(snpValores!ValorOrcado.Value), 0, snpValores!ValorOrcado.Value)
                    locVlEspecial = locVlEspecial + If(IsNull(snpValores!ValorEspecial.Value), 0, snpValores!ValorEspecial.Value)
                    locVlRealizado = locVlRealizado + (If(IsNull(snpValores!ValorRealizado.Value), 0, snpValores!ValorRealizado.Value) - If(IsNull(snpValores!ValorRealizadoSecund.Value), 0, snpValores!ValorRealizadoSecund.Value))

                    snpValores.MoveNext()

                    If snpValores.EOF Then Exit Do
                Loop

            Else

                Do Until snpValores!Nivel1.Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or
                         locOrgao <> snpValores!cdOrgao.Value Or
                         locUnidade <> snpValores!cdUnidade.Value Or
                         locFuncao <> snpValores!cdFuncao.Value Or
                         locPrograma <> snpValores!cdPrograma.Value Or
                         locSubprograma <> snpValores!cdSubprograma.Value Or
                         locProjetoAtividade <> snpValores!cdDestino.Value & snpValores!cdProjetoAtividade.Value & snpValores!cdSubprojetoSubatividade.Value
                    locVlOrcado = locVlOrcado + If(IsNull(snpValores!ValorOrcado.Value), 0, snpValores!ValorOrcado.Value)
                    locVlEspecial = locVlEspecial + If(IsNull(snpValores!ValorEspecial.Value), 0, snpValores!ValorEspecial.Value)
                    locVlRealizado = locVlRealizado + (If(IsNull(snpValores!ValorRealizado.Value), 0, snpValores!ValorRealizado.Value) - If(IsNull(snpValores!ValorRealizadoSecund.Value), 0, snpValores!ValorRealizadoSecund.Value))
                    snpValores.MoveNext()

                    If snpValores.EOF Then Exit Do
                Loop

            End If

            snpValores.Bookmark = VB6Support.CloneArray6(Of Byte)(locChavePrev, False)

        End If

        ' Any pending detail line is flushed first, so locLinha is free for the category line.
        If locImprimiuLinhaDetalhe Then

            Call supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then Call funImprimeCabecalho()

            locImprimiuLinhaDetalhe = 0

        End If

        ' Twelve & placeholders plus three dots give the 15 characters of the field; the line is
        ' only built here, not printed, and the description is read from the current snpCategoria
        ' record, which must not be at EOF.
        Call supMontaLinha(locLinha, VB6Methods.Format6(locCategoriaPrincipal, "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 1)
        locdsNaturezaDespesa = snpCategoria!dsCategoria.Value

    End Sub

    ''' <summary>
    ''' Works like funTotalizaNivel1, but the group is also narrowed by the second category digit.
    ''' </summary>
    Private Sub funTotalizaNivel2()

        locVlOrcado = 0
        locVlEspecial = 0
        locVlRealizado = 0

        If Not snpValores.EOF Then

            locChavePrev = VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)

            If glbUsaDepartamento And snpValores!cdDepartamento.Value > 0 Then

                ' For "3190..." Nivel1 must be 3 and Nivel2 must be 1; a change in either digit or
                ' in any other key field ends the group.
                Do Until snpValores!Nivel1.Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or
                         snpValores!Nivel2.Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or
                         locOrgao <> snpValores!cdOrgao.Value Or
                         locUnidade <> snpValores!cdUnidade.Value Or
                         locDepartamento <> snpValores!cdDepartamento.Value Or
                         locFuncao <> snpValores!cdFuncao.Value Or
                         locPrograma <> snpValores!cdPrograma.Value Or
                         locSubprograma <> snpValores!cdSubprograma.Value Or
                         locProjetoAtividade <> snpValores!cdDestino.Value & snpValores!cdProjetoAtividade.Value & snpValores!cdSubprojetoSubatividade.Value
                    locVlOrcado = locVlOrcado + If(IsNull(snpValores!ValorOrcado.Value), 0, snpValores!ValorOrcado.Value)
                    locVlEspecial = locVlEspecial + If(IsNull(snpValores!ValorEspecial.Value), 0, snpValores!ValorEspecial.Value)
                    locVlRealizado = locVlRealizado + (If(IsNull(snpValores!ValorRealizado.Value), 0, snpValores!ValorRealizado.Value) - If(IsNull(snpValores!ValorRealizadoSecund.Value), 0, snpValores!ValorRealizadoSecund.Value))
                    snpValores.MoveNext()

                    If snpValores.EOF Then Exit Do
                Loop

            Else

                Do Until snpValores!Nivel1.Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or
                         snpValores!Nivel2.Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or
                         locOrgao <> snpValores!cdOrgao.Value Or
                         locUnidade <> snpValores!cdUnidade.Value Or
                         locFuncao <> snpValores!cdFuncao.Value Or
                         locPrograma <> snpValores!cdPrograma.Value Or
                         locSubprograma <> snpValores!cdSubprograma.Value Or
                         locProjetoAtividade <> snpValores!cdDestino.Value & snpValores!cdProjetoAtividade.Value & snpValores!cdSubprojetoSubatividade.Value
                    locVlOrcado = locVlOrcado + If(IsNull(snpValores!ValorOrcado.Value), 0, snpValores!ValorOrcado.Value)
                    locVlEspecial = locVlEspecial + If(IsNull(snpValores!ValorEspecial.Value), 0, snpValores!ValorEspecial.Value)
                    locVlRealizado = locVlRealizado + (If(IsNull(snpValores!ValorRealizado.Value), 0, snpValores!ValorRealizado.Value) - If(IsNull(snpValores!ValorRealizadoSecund.Value), 0, snpValores!ValorRealizadoSecund.Value))
                    snpValores.MoveNext()

                    If snpValores.EOF Then Exit Do
                Loop

            End If

            snpValores.Bookmark = VB6Support.CloneArray6(Of Byte)(locChavePrev, False)

        End If

        ' Any pending detail line is flushed before the category line replaces locLinha's
        ' contents.
        If locImprimiuLinhaDetalhe Then

            Call supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then Call funImprimeCabecalho()

            locImprimiuLinhaDetalhe = 0

        End If

        ' As in funTotalizaNivel1, the category line is prepared but left for later printing,
        ' together with the description kept in locdsNaturezaDespesa.
        Call supMontaLinha(locLinha, VB6Methods.Format6(locCategoriaPrincipal, "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 1)
        locdsNaturezaDespesa = snpCategoria!dsCategoria.Value

    End Sub

End Class
