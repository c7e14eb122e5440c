' Builds the subtotal line for a third-level category, identified by the first four digits of
' locCategoria. It scans forward through snpRelatorio and adds its money columns into locValores.
' When optOpcao(2) is selected, it also scans snpMovimento and adds movement values into
' locValores(7). Each scan saves the recordset bookmark first and restores it afterwards, so the
' caller's cursor ends where it started. When reporting by funding source with more than one
' source, the scans also stop on a change of source or application code. The category code and
' description are written into locLinha, which this routine prints only when optOpcao(2) is
' selected.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmResumoDespesaOrcam
	Inherits SUControls.SUForm
	
	''' <summary>
	''' Adds the current third-level group into locValores instead of resetting it, so the slots
	''' must hold the starting totals before the call. The record pointers must sit on the group's
	''' first record.
	''' </summary>
	Private Sub TotalNivel3()

		' Makes sure at least five lines remain on the page before the total is written. If not, a
		' form feed (Chr(12)) ejects the page and the header is printed again on the new page.
		If SULibrary.modSUPRINT.glbLinhasRestantes < 5 Then
			SULibrary.modSUPRINT.supImprimeLinha(Chr(12), "")
            ImprimeCabecalho()
		End If
		
		' Source-aware grouping applies only when the report is split by funding source and more
		' than one source exists. Otherwise the plain category branch further down is used.
		If (PorFonteRecurso) And (locQtdeFonte > 1) Then
			locChavePrev = ""
			If Not snpRelatorio.EOF Then
				' The bookmark is copied as a byte array so the position can be restored after the
				' look-ahead loops below move the cursor.
				locChavePrev = VBLibrary.VB6Support.CloneArray6(Of Byte)(snpRelatorio.Bookmark, False)
                ' With application codes on, this relatorio scan breaks on a change of category or
                ' of cdAplicacao against AplicacaoAnterior. The source is not part of its key. The
                ' movement scan further down checks both source and application.
                If PorCodigoAplicacao Then
                    ' The key is split from locCategoria: character 1 is level 1, character 2 is
                    ' level 2, and characters 3–4 are level 3. For "319011…", Val gives 3, 1 and
                    ' 90. The loop runs while the record still matches that key.
                    Do Until snpRelatorio("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) Or snpRelatorio("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) Or snpRelatorio("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) Or snpRelatorio("cdAplicacao").Value <> AplicacaoAnterior
                        ' With optOpcao(5) selected, only slots 1–4 are filled, from the month's
                        ' committed, annulled, liquidated and paid columns. Otherwise slots 1–6
                        ' and 8–16 are filled and slot 7 is left for movement. A Null column
                        ' counts as zero in both layouts.
                        If CType(optOpcao(5), VBLibrary.VB6OptionButton).Value Then
                            locValores(1) = locValores(1) + If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                            locValores(2) = locValores(2) + If(IsNull(snpRelatorio("AnuladoMes").Value), 0, snpRelatorio("AnuladoMes").Value)
                            locValores(3) = locValores(3) + If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                            locValores(4) = locValores(4) + If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                        Else
                            locValores(1) = locValores(1) + If(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value)
                            locValores(2) = locValores(2) + If(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value)
                            locValores(3) = locValores(3) + If(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value)

                            locValores(16) = locValores(16) + If(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value)

                            ' Slot 4 holds Creditos in this layout, but PagoMes in the monthly
                            ' layout above. The meaning of each slot therefore depends on which
                            ' option is selected.
                            locValores(4) = locValores(4) + If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
                            locValores(5) = locValores(5) + If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
                            locValores(6) = locValores(6) + If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                            locValores(8) = locValores(8) + If(IsNull(snpRelatorio("ValorAnuladoAno").Value), 0, snpRelatorio("ValorAnuladoAno").Value)
                            locValores(9) = locValores(9) + If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)

                            locValores(14) = locValores(14) + If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                            locValores(10) = locValores(10) + If(IsNull(snpRelatorio("APagar").Value), 0, snpRelatorio("APagar").Value)
                            locValores(11) = locValores(11) + If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
                            locValores(12) = locValores(12) + If(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value)
                            locValores(13) = locValores(13) + If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value)
                            locValores(15) = locValores(15) + If(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value)
                        End If
                        ' The Do Until condition reads fields of the current record, so it must
                        ' not be evaluated once EOF is reached. Hence the explicit exit right
                        ' after MoveNext.
                        snpRelatorio.MoveNext()
                        If snpRelatorio.EOF Then
                            Exit Do
                        End If
                    Loop
                Else
                    Do Until snpRelatorio("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) Or snpRelatorio("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) Or snpRelatorio("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) Or snpRelatorio("cdFonteRecurso").Value <> locFonteRecurso
                        If CType(optOpcao(5), VBLibrary.VB6OptionButton).Value Then
                            locValores(1) = locValores(1) + If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                            locValores(2) = locValores(2) + If(IsNull(snpRelatorio("AnuladoMes").Value), 0, snpRelatorio("AnuladoMes").Value)
                            locValores(3) = locValores(3) + If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                            locValores(4) = locValores(4) + If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                        Else
                            locValores(1) = locValores(1) + If(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value)
                            locValores(2) = locValores(2) + If(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value)
                            locValores(3) = locValores(3) + If(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value)

                            locValores(16) = locValores(16) + If(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value)

                            locValores(4) = locValores(4) + If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
                            locValores(5) = locValores(5) + If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
                            locValores(6) = locValores(6) + If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                            locValores(8) = locValores(8) + If(IsNull(snpRelatorio("ValorAnuladoAno").Value), 0, snpRelatorio("ValorAnuladoAno").Value)
                            locValores(9) = locValores(9) + If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)

                            locValores(14) = locValores(14) + If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                            locValores(10) = locValores(10) + If(IsNull(snpRelatorio("APagar").Value), 0, snpRelatorio("APagar").Value)
                            locValores(11) = locValores(11) + If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
                            locValores(12) = locValores(12) + If(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value)
                            locValores(13) = locValores(13) + If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value)
                            locValores(15) = locValores(15) + If(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value)
                        End If
                        snpRelatorio.MoveNext()
                        If snpRelatorio.EOF Then
                            Exit Do
                        End If
                    Loop
                End If
				' Puts the cursor back on the group's first record, so the scan leaves the
				' caller's position unchanged.
				snpRelatorio.Bookmark = VBLibrary.VB6Support.CloneArray6(locChavePrev)
			End If
			' Cleared so the movement scan starts without the relatorio bookmark. It is only
			' filled again if snpMovimento has records.
			locChavePrev = ""
			' Movement totals are gathered only with optOpcao(2). Without it, slot 7 keeps
			' whatever it held on entry.
			If CType(optOpcao(2), VBLibrary.VB6OptionButton).Value Then
				If Not snpMovimento.EOF Then
					locChavePrev = VBLibrary.VB6Support.CloneArray6(Of Byte)(snpMovimento.Bookmark, False)
                    If PorCodigoAplicacao Then
                        ' This key adds cdFonteRecurso compared with locFonteRecurso, as well as
                        ' application code. Movement records are therefore matched to one
                        ' category, source and application at a time.
                        Do Until snpMovimento("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) Or snpMovimento("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) Or snpMovimento("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) Or snpMovimento("cdFonteRecurso").Value <> locFonteRecurso Or snpMovimento("cdAplicacao").Value <> AplicacaoAnterior
                            ' Every matching movement row adds its valor, with Null counted as
                            ' zero, into the single slot 7.
                            locValores(7) = locValores(7) + If(IsNull(snpMovimento("valor").Value), 0, snpMovimento("valor").Value)

                            snpMovimento.MoveNext()
                            If snpMovimento.EOF Then
                                Exit Do
                            End If
                        Loop
                    Else
                        ' Same scan without the application code: it stops on a change of category
                        ' or funding source.
                        Do Until snpMovimento("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) Or snpMovimento("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) Or snpMovimento("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) Or snpMovimento("cdFonteRecurso").Value <> locFonteRecurso
                            locValores(7) = locValores(7) + If(IsNull(snpMovimento("valor").Value), 0, snpMovimento("valor").Value)

                            snpMovimento.MoveNext()
                            If snpMovimento.EOF Then
                                Exit Do
                            End If
                        Loop
                    End If
					' Restores the movement cursor so the caller can keep walking snpMovimento
					' from the group start.
					snpMovimento.Bookmark = VBLibrary.VB6Support.CloneArray6(locChavePrev)
				End If
			End If
			' Each "&" in the mask takes one character of the code and the dots are placed between
			' them. For example, "319011000000" becomes "3.1.90.11.00.00.00". The result goes into
			' locLinha with 18 and position 1.
			SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locCategoria, "&.&.&&.&&.&&.&&.&&", 0, 0), 18, "E", 1)
			' A Null description in snpCatEconomica prints a placeholder instead, so the line is
			' never left without text.
			If IsNull(snpCatEconomica("dsCategoria").Value) Then
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Categoria não cadastrada", 40, "E", 20)
			Else
                ' The description is cut to 40 characters by Mid, matching the 40 passed for this
                ' field at position 20.
                SULibrary.modSUPRINT.supMontaLinha(locLinha, Mid(snpCatEconomica("dsCategoria").Value, 1, 40), 40, "E", 20)
			End If
		Else
			' Single-source or non-source reports group by category only. The scans here ignore
			' funding source and application code.
			locChavePrev = ""
			If Not snpRelatorio.EOF Then
				locChavePrev = VBLibrary.VB6Support.CloneArray6(Of Byte)(snpRelatorio.Bookmark, False)
				' Same three-part key as above, taken from the first four characters of
				' locCategoria. All sources and applications within the category are summed
				' together.
				Do Until snpRelatorio("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) Or snpRelatorio("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) Or snpRelatorio("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2))
					' The option decides the slot layout exactly as in the source-aware branch.
					' That keeps the printed columns consistent whichever grouping is used.
					If CType(optOpcao(5), VBLibrary.VB6OptionButton).Value Then 
					    locValores(1) = locValores(1) + If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
					    locValores(2) = locValores(2) + If(IsNull(snpRelatorio("AnuladoMes").Value), 0, snpRelatorio("AnuladoMes").Value)
					    locValores(3) = locValores(3) + If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
					    locValores(4) = locValores(4) + If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
			        Else
                        locValores(1) = locValores(1) + If(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value)
                        locValores(2) = locValores(2) + If(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value)
                        locValores(3) = locValores(3) + If(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value)

                        locValores(16) = locValores(16) + If(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value)

                        locValores(4) = locValores(4) + If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
                        locValores(5) = locValores(5) + If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
                        locValores(6) = locValores(6) + If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                        locValores(8) = locValores(8) + If(IsNull(snpRelatorio("ValorAnuladoAno").Value), 0, snpRelatorio("ValorAnuladoAno").Value)
                        locValores(9) = locValores(9) + If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)

                        locValores(14) = locValores(14) + If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                        locValores(10) = locValores(10) + If(IsNull(snpRelatorio("APagar").Value), 0, snpRelatorio("APagar").Value)
                        locValores(11) = locValores(11) + If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
                        locValores(12) = locValores(12) + If(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value)
                        locValores(13) = locValores(13) + If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value)
                        locValores(15) = locValores(15) + If(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value)
                    End If
                    ' Advance first, then leave at EOF, because the loop condition reads record
                    ' fields.
                    snpRelatorio.MoveNext()
                    If snpRelatorio.EOF Then
                        Exit Do
                    End If
                Loop
                ' Restores the position saved before the scan, leaving snpRelatorio on the group's
                ' first record.
                snpRelatorio.Bookmark = VBLibrary.VB6Support.CloneArray6(locChavePrev)
			End If
            locChavePrev = ""
			If CType(optOpcao(2), VBLibrary.VB6OptionButton).Value Then
				If Not snpMovimento.EOF Then
					locChavePrev = VBLibrary.VB6Support.CloneArray6(Of Byte)(snpMovimento.Bookmark, False)
					' Movement rows are matched on category levels only, so every source's
					' movements fall into slot 7.
					Do Until snpMovimento("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) Or snpMovimento("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) Or snpMovimento("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2))
						locValores(7) = locValores(7) + If(IsNull(snpMovimento("valor").Value), 0, snpMovimento("valor").Value)

					    snpMovimento.MoveNext()
					    ' Single-line form of the same EOF guard. The condition above must not
					    ' read fields once past the last record.
					    If snpMovimento.EOF Then Exit Do
                    Loop
                    ' Restores the saved movement position for the caller.
                    snpMovimento.Bookmark = VBLibrary.VB6Support.CloneArray6(locChavePrev)
				End If
            End If
			' The category code and description are formatted exactly as in the other branch, so
			' both groupings produce the same line layout.
			SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locCategoria, "&.&.&&.&&.&&.&&.&&", 0, 0), 18, "E", 1)
			If IsNull(snpCatEconomica("dsCategoria").Value) Then
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Categoria não cadastrada", 40, "E", 20)
			Else
                SULibrary.modSUPRINT.supMontaLinha(locLinha, Mid(snpCatEconomica("dsCategoria").Value, 1, 40), 40, "E", 20)
			End If
		End If
		' The line is printed here only with optOpcao(2). Otherwise it is only assembled in
		' locLinha.
		If CType(optOpcao(2), VBLibrary.VB6OptionButton).Value Then 
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
			' supImprimeLinha sets glbSaltouPagina when a page break occurred during printing, and
			' the header is then repeated on the new page.
			If SULibrary.modSUPRINT.glbSaltouPagina Then
				ImprimeCabecalho()
			End If
		End If
	End Sub

End Class
