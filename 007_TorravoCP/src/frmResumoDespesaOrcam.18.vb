' Totals the current level-1 expense category for a printed budget summary, then builds its report
' line with the formatted category code and description. TotalNivel1 reads ahead in snpRelatorio,
' and in snpMovimento when optOpcao(2) is checked, adding each row of the current group into the
' shared locValores array. Before each look-ahead it saves the recordset bookmark, and it restores
' it afterwards, so the caller's cursor is left on the group's first row. The group key comes from
' form-level state: the first digit of locCategoria, plus locFonteRecurso and optionally
' AplicacaoAnterior when the report is split by resource source.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Framework
Imports VBLibrary.VB6Support
Imports VBLibrary.FileSystemSupport
Imports VBLibrary.VB6Data
Imports VBLibrary.VB6Compatibility
Imports VBLibrary.VB6Constants
Imports VBLibrary.VB6ErrHandler
Imports VBLibrary.VB6Design
Imports VBLibrary.VB6Misc
Imports VBLibrary.VB6Forms
Imports VBLibrary.VB6Enums
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SU
Imports SUConsts
Imports SUFormatacaoStrings
Imports SUMensagens
Imports GARMETIX.Financeira.Dominio.FabricaRepositorio
Imports SUControls
Imports System.Windows.Forms
Imports GARMETIX.Financeira.Dominio.Fornecedor
Imports GARMETIX.Financeira.Dominio.TipoFornecedor
Imports GARMETIX.Financeira.Dominio.TipoCalculoImposto
Imports GARMETIX.Financeira.Dominio.Interfaces.Repositorios
Imports GARMETIX.Financeira.Dominio.Aplicacoes
Imports GARMETIX.Financeira.Aplicacao.Bus
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Interfaces.Servicos
Imports GARMETIX.Financeira.Dominio.Entidades
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao.Bus
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao.Bus
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio.Entidades
Imports System
Imports GARMETIX.Financeira.Aplicacao.FabricaOperacao
Imports GARMETIX.Financeira.REINF.Aplicacao.Bus
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.CP.Dominio.Entidades

Partial Public Class frmResumoDespesaOrcam
    Inherits SUForm

    ''' <summary>
    ''' Sums rows ahead of the cursor into locValores with +=, so it adds to whatever the slots
    ''' already hold. It relies on both recordsets being ordered so that every row of one group sits
    ''' contiguously from the current position.
    ''' </summary>
    Private Sub TotalNivel1()

        ' With fewer than 5 lines left, it prints the character-code-12 line and reprints the
        ' header, so the total line starts on a fresh page.
        If glbLinhasRestantes < 5 Then
            supImprimeLinha(Chr6(12), "")
            ImprimeCabecalho()
        End If

        ' The group is narrowed by resource source only when per-source output is on and more than
        ' one source exists. With a single source, the category digit alone gives the same rows.
        If PorFonteRecurso And locQtdeFonte > 1 Then

            ' Cleared first so that a stale bookmark from an earlier call is never kept when the
            ' recordset is already at EOF.
            locChavePrev = ""
            If Not snpRelatorio.EOF Then
                ' The bookmark is copied as a byte array so that the cursor can be put back after
                ' the scan below moves it.
                locChavePrev = CloneArray6(Of Byte)(snpRelatorio.Bookmark, False)
                ' When PorCodigoAplicacao is 0, the key is category digit plus source. Otherwise
                ' cdAplicacao must also equal AplicacaoAnterior.
                If PorCodigoAplicacao = 0 Then
                    ' Do Until tests before the first pass, so a current row already outside the
                    ' group adds nothing. Example: locCategoria "31901100" gives Val("3") = 3, and
                    ' rows are summed until cdCategoriaNivel1 is no longer 3 or the source
                    ' changes.
                    Do Until snpRelatorio("cdCategoriaNivel1").Value <> Val(Mid$(locCategoria, 1, 1)) _
                            Or snpRelatorio("cdFonteRecurso").Value <> locFonteRecurso
                        ' The optOpcao(5) layout fills only slots 1–4, and slot 4 then holds
                        ' PagoMes rather than Creditos. The other layout fills slots 1–6 and 8–16.
                        ' Slot 7 is left for the snpMovimento total.
                        If CType(optOpcao(5), VB6OptionButton).Value Then
                            ' Null amounts count as 0, so one empty field neither breaks nor nulls
                            ' the running sum.
                            locValores(1) += If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                            locValores(2) += If(IsNull(snpRelatorio("AnuladoMes").Value), 0, snpRelatorio("AnuladoMes").Value)
                            locValores(3) += If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                            locValores(4) += If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                        Else
                            locValores(1) += If(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value)
                            locValores(2) += If(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value)
                            locValores(3) += If(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value)
                            ' Slot numbers don't follow field order: Reserva lands in 16 and
                            ' PagoMes in 14. Any reader of locValores must go by index, not by the
                            ' order of these lines.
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
                        ' The loop condition reads fields of the current row, so leaving at EOF
                        ' stops it from being evaluated past the last record.
                        snpRelatorio.MoveNext()
                        If snpRelatorio.EOF Then Exit Do
                    Loop
                Else
                    ' Same accumulation as above, with cdAplicacao added to the key. A change in
                    ' any of the three fields ends the group.
                    Do Until snpRelatorio("cdCategoriaNivel1").Value <> Val(Mid$(locCategoria, 1, 1)) _
                            Or snpRelatorio("cdFonteRecurso").Value <> locFonteRecurso _
                            Or snpRelatorio("cdAplicacao").Value <> AplicacaoAnterior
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
                ' Returns snpRelatorio to the group's first row, so this method only peeks and the
                ' caller still walks the same rows.
                snpRelatorio.Bookmark = CloneArray6(locChavePrev)
            End If

            ' Reset again so the movement scan uses its own bookmark, never the one taken from
            ' snpRelatorio.
            locChavePrev = ""
            ' Movement amounts are gathered only when optOpcao(2) is checked. Otherwise slot 7
            ' keeps its prior value.
            If CType(optOpcao(2), VB6OptionButton).Value Then
                If Not snpMovimento.EOF Then
                    locChavePrev = CloneArray6(Of Byte)(snpMovimento.Bookmark, False)
                    If PorCodigoAplicacao = 0 Then
                        ' The group test mirrors the one used on snpRelatorio, so both recordsets
                        ' must be sorted by the same keys for the two totals to cover the same
                        ' group.
                        Do Until snpMovimento("cdCategoriaNivel1").Value <> Val(Mid$(locCategoria, 1, 1)) _
                                Or snpMovimento("cdFonteRecurso").Value <> locFonteRecurso
                            ' Every matching movement row adds its valor into slot 7 alone.
                            locValores(7) += If(IsNull(snpMovimento("valor").Value), 0, snpMovimento("valor").Value)
                            snpMovimento.MoveNext()
                            If snpMovimento.EOF Then Exit Do
                        Loop
                    Else
                        Do Until snpMovimento("cdCategoriaNivel1").Value <> Val(Mid$(locCategoria, 1, 1)) _
                                Or snpMovimento("cdFonteRecurso").Value <> locFonteRecurso _
                                Or snpMovimento("cdAplicacao").Value <> AplicacaoAnterior
                            locValores(7) += If(IsNull(snpMovimento("valor").Value), 0, snpMovimento("valor").Value)
                            snpMovimento.MoveNext()
                            If snpMovimento.EOF Then Exit Do
                        Loop
                    End If
                    ' Restores snpMovimento to where the caller left it.
                    snpMovimento.Bookmark = CloneArray6(locChavePrev)
                End If
            End If
            ' The &-mask inserts a dot between the digit groups of locCategoria. The description
            ' is cut with Mid$ to 40 characters, matching the 40 passed for its field.
            Call supMontaLinha(locLinha, Format6(locCategoria, "&.&.&&.&&.&&.&&.&&", 0, 0), 18, "E", 1)
            ' A null description prints a fixed placeholder. The text comes from whichever row
            ' snpCatEconomica is on when this runs.
            If IsNull(snpCatEconomica("dsCategoria").Value) Then
                Call supMontaLinha(locLinha, "Categoria não cadastrada", 40, "E", 20)
            Else
                ' Only the first 40 characters are kept, so a longer description can't push past
                ' its field.
                Call supMontaLinha(locLinha, Mid$(snpCatEconomica("dsCategoria").Value, 1, 40), 40, "E", 20)
            End If

        Else
            ' Without the per-source split, the group is just every following row with the same
            ' level-1 digit.
            locChavePrev = ""
            If Not snpRelatorio.EOF Then
                locChavePrev = CloneArray6(Of Byte)(snpRelatorio.Bookmark, False)
                ' Only cdCategoriaNivel1 is compared here. Source and application changes inside
                ' the category are summed together.
                Do Until snpRelatorio("cdCategoriaNivel1").Value <> Val(Mid$(locCategoria, 1, 1))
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
                ' Puts snpRelatorio back on the saved row after the category scan.
                snpRelatorio.Bookmark = CloneArray6(locChavePrev)
            End If

            locChavePrev = ""
            If CType(optOpcao(2), VB6OptionButton).Value Then
                ' Skipped at EOF, so locChavePrev stays empty and no bookmark is restored.
                If Not snpMovimento.EOF Then
                    locChavePrev = CloneArray6(Of Byte)(snpMovimento.Bookmark, False)
                    ' Sums movement values for the whole category digit into slot 7, ignoring
                    ' source.
                    Do Until snpMovimento("cdCategoriaNivel1").Value <> Val(Mid$(locCategoria, 1, 1))
                        locValores(7) += If(IsNull(snpMovimento("valor").Value), 0, snpMovimento("valor").Value)
                        snpMovimento.MoveNext()
                        If snpMovimento.EOF Then Exit Do
                    Loop
                    ' Restores snpMovimento to its position before the scan.
                    snpMovimento.Bookmark = CloneArray6(locChavePrev)
                End If
            End If

            ' Builds the same code-and-description line as the per-source branch, so both paths
            ' produce identical layout.
            Call supMontaLinha(locLinha, Format6(locCategoria, "&.&.&&.&&.&&.&&.&&", 0, 0), 18, "E", 1)
            If IsNull(snpCatEconomica("dsCategoria").Value) Then
                Call supMontaLinha(locLinha, "Categoria não cadastrada", 40, "E", 20)
            Else
                Call supMontaLinha(locLinha, Mid$(snpCatEconomica("dsCategoria").Value, 1, 40), 40, "E", 20)
            End If

        End If

        ' The line is printed only under optOpcao(2). Otherwise it stays built in locLinha and is
        ' not printed by this method.
        If CType(optOpcao(2), VB6OptionButton).Value Then
            Call supImprimeLinha(locLinha, "")
            ' If printing the line set glbSaltouPagina, the header is reprinted so the new page
            ' starts with column titles.
            If glbSaltouPagina Then ImprimeCabecalho()
        End If
    End Sub


End Class
