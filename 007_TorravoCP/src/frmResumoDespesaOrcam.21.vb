' Computes the level-4 category subtotal for the budget expense summary and, when option 2 is
' selected, prints its line. It scans forward from the current row of snpRelatorio, and of
' snpMovimento when option 2 is set, while rows still belong to the category in locCategoria. When
' grouping by funding source with more than one source, rows must also match locFonteRecurso, and
' AplicacaoAnterior too under PorCodigoAplicacao. Matching amounts are added into the shared
' locValores array, and each recordset is then moved back to its saved bookmark. Because each scan
' stops at the first row that differs, rows of one group must be contiguous in both recordsets.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.CP.Dominio
Imports CP.ExportadorStimulsoft
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.FM.Aplicacao
Imports JALVIVIK.Xbrl.App
Imports VBLibrary
Imports SULibrary

Partial Public Class frmResumoDespesaOrcam
	Inherits SUControls.SUForm
	
	'+-------------------------------------------------------------------------------+
	'| Descrição: Totaliza o nível 4                                                 |
	'|                                                                               |
	'| Parâmetros: Nenhum                                                            |
	'|                                                                               |
	'| Retorno: Nenhum                                                               |
	'+-------------------------------------------------------------------------------+
	Private Sub TotalNivel4()
		
		' Starts a new page when fewer than 5 lines are left, so the total is not printed at the
		' very bottom of a page.
		If glbLinhasRestantes < 5 Then
			' Chr(12) is the form-feed character; the header is reprinted right after so the new
			' page starts with column titles.
			supImprimeLinha(Chr(12), "")
			ImprimeCabecalho()
		End If
		
		' Funding-source grouping only narrows the scan when more than one source is present; with
		' a single source the category-only branch below gives the same rows with fewer
		' comparisons.
		If PorFonteRecurso And (locQtdeFonte > 1) Then
			locChavePrev = ""
			' An empty recordset skips the scan entirely, leaving locChavePrev as "" and
			' locValores unchanged.
			If Not snpRelatorio.EOF Then
				' The current position is saved before scanning so it can be restored afterwards;
				' the scan itself moves the cursor past the whole group.
				locChavePrev = VB6Support.CloneArray6(snpRelatorio.Bookmark, False)
				If PorCodigoAplicacao Then
					' locCategoria is split by position: character 1 is level 1, character 2 is
					' level 2, characters 3-4 are level 3, characters 5-6 are level 4. For example
					' "319011..." gives levels 3, 1, 90 and 11. Val turns each slice into a number
					' so it compares with the numeric columns. The test runs before the first
					' pass, so a current row outside the group adds nothing.
					Do Until snpRelatorio("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) Or snpRelatorio("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) Or snpRelatorio("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) Or snpRelatorio("cdCategoriaNivel4").Value <> Val(Mid(locCategoria, 5, 2)) Or snpRelatorio("cdFonteRecurso").Value <> locFonteRecurso Or snpRelatorio("cdAplicacao").Value <> AplicacaoAnterior
						' With option 5 only four monthly columns are summed into slots 1-4;
						' otherwise slots 1-4 hold different fields, so the meaning of those slots
						' depends on which option was active.
						If CType(optOpcao(5), VB6OptionButton).Value Then
							' Null columns count as zero so a missing amount does not make the
							' running total Null.
							locValores(1) = locValores(1) + (If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value))
							locValores(2) = locValores(2) + (If(IsNull(snpRelatorio("AnuladoMes").Value), 0, snpRelatorio("AnuladoMes").Value))
							locValores(3) = locValores(3) + (If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value))
							locValores(4) = locValores(4) + (If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value))
						Else
							' Slot 7 is skipped here because it is filled only from snpMovimento,
							' and slot 16 holds Reserva. Slot 6 receives EmpenhadoMes and slot 14
							' receives PagoMes.
							locValores(1) = locValores(1) + (If(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value))
							locValores(2) = locValores(2) + (If(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value))
							locValores(3) = locValores(3) + (If(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value))
							locValores(16) = locValores(16) + (If(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value))
							locValores(4) = locValores(4) + (If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value))
							locValores(5) = locValores(5) + (If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value))
							locValores(6) = locValores(6) + (If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value))
							locValores(8) = locValores(8) + (If(IsNull(snpRelatorio("ValorAnuladoAno").Value), 0, snpRelatorio("ValorAnuladoAno").Value))
							locValores(9) = locValores(9) + (If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value))
							locValores(14) = locValores(14) + (If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value))
							locValores(10) = locValores(10) + (If(IsNull(snpRelatorio("APagar").Value), 0, snpRelatorio("APagar").Value))
							locValores(11) = locValores(11) + (If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value))
							locValores(12) = locValores(12) + (If(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value))
							locValores(13) = locValores(13) + (If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value))
							locValores(15) = locValores(15) + (If(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value))
						End If
						
						' EOF is checked right after MoveNext so the Until condition never reads
						' fields past the last row.
						snpRelatorio.MoveNext()
						If snpRelatorio.EOF Then Exit Do
					Loop 
				Else
					' Same scan without the AplicacaoAnterior test, so all application codes
					' within one category and source are summed together.
					Do Until snpRelatorio("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) Or snpRelatorio("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) Or snpRelatorio("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) Or snpRelatorio("cdCategoriaNivel4").Value <> Val(Mid(locCategoria, 5, 2)) Or snpRelatorio("cdFonteRecurso").Value <> locFonteRecurso
						If CType(optOpcao(5), VB6OptionButton).Value Then
							locValores(1) = locValores(1) + (If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value))
							locValores(2) = locValores(2) + (If(IsNull(snpRelatorio("AnuladoMes").Value), 0, snpRelatorio("AnuladoMes").Value))
							locValores(3) = locValores(3) + (If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value))
							locValores(4) = locValores(4) + (If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value))
						Else
							locValores(1) = locValores(1) + (If(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value))
							locValores(2) = locValores(2) + (If(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value))
							locValores(3) = locValores(3) + (If(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value))
							locValores(16) = locValores(16) + (If(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value))
							locValores(4) = locValores(4) + (If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value))
							locValores(5) = locValores(5) + (If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value))
							locValores(6) = locValores(6) + (If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value))
							locValores(8) = locValores(8) + (If(IsNull(snpRelatorio("ValorAnuladoAno").Value), 0, snpRelatorio("ValorAnuladoAno").Value))
							locValores(9) = locValores(9) + (If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value))
							locValores(14) = locValores(14) + (If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value))
							locValores(10) = locValores(10) + (If(IsNull(snpRelatorio("APagar").Value), 0, snpRelatorio("APagar").Value))
							locValores(11) = locValores(11) + (If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value))
							locValores(12) = locValores(12) + (If(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value))
							locValores(13) = locValores(13) + (If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value))
							locValores(15) = locValores(15) + (If(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value))
						End If
						
						snpRelatorio.MoveNext()
						If snpRelatorio.EOF Then Exit Do
					Loop 
				End If
				' Returning to the saved bookmark leaves snpRelatorio on the first row of the
				' group, as it was on entry.
				snpRelatorio.Bookmark = VB6Support.CloneArray6(locChavePrev)
			End If
			
			locChavePrev = ""
			' Movement values are gathered only when option 2 is selected and snpMovimento still
			' has rows.
			If CType(optOpcao(2), VB6OptionButton).Value AndAlso Not snpMovimento.EOF Then
				locChavePrev = VB6Support.CloneArray6(snpMovimento.Bookmark, False)
				If PorCodigoAplicacao Then
					' Uses the same category, source and application boundaries as the
					' snpRelatorio scan, so both totals cover the same group.
					Do Until snpMovimento("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) Or snpMovimento("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) Or snpMovimento("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) Or snpMovimento("cdCategoriaNivel4").Value <> Val(Mid(locCategoria, 5, 2)) Or snpMovimento("cdFonteRecurso").Value <> locFonteRecurso Or snpMovimento("cdAplicacao").Value <> AplicacaoAnterior
						' Every matching movement row adds its "valor" into slot 7; Null counts as
						' zero.
						locValores(7) = locValores(7) + (If(IsNull(snpMovimento("valor").Value), 0, snpMovimento("valor").Value))
						snpMovimento.MoveNext()
						If snpMovimento.EOF Then Exit Do
					Loop 
				Else
					Do Until snpMovimento("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) Or snpMovimento("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) Or snpMovimento("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) Or snpMovimento("cdCategoriaNivel4").Value <> Val(Mid(locCategoria, 5, 2)) Or snpMovimento("cdFonteRecurso").Value <> locFonteRecurso
						locValores(7) = locValores(7) + (If(IsNull(snpMovimento("valor").Value), 0, snpMovimento("valor").Value))
						snpMovimento.MoveNext()
						If snpMovimento.EOF Then Exit Do
					Loop 
				End If
				' Restores snpMovimento to the row it was on before the scan.
				snpMovimento.Bookmark = VB6Support.CloneArray6(locChavePrev)
			End If
			
			' The mask has 12 character placeholders and 6 dots, which matches the width of 18.
			' For example "319011000000" is shown as 3.1.90.11.00.00.00.
			supMontaLinha(locLinha, VB6Methods.Format6(locCategoria, "&.&.&&.&&.&&.&&.&&", 0, 0), 18, "E", 1)
			' A Null description in snpCatEconomica means the category has no description, so a
			' fixed text is shown instead.
			If IsNull(snpCatEconomica("dsCategoria").Value) Then
				supMontaLinha(locLinha, "Categoria não cadastrada", 40, "E", 20)
			Else
				' The description is cut to 40 characters to match the width of 40 given for that
				' field.
				supMontaLinha(locLinha, Mid(snpCatEconomica("dsCategoria").Value, 1, 40), 40, "E", 20)
			End If
		Else
			' Category-only branch: rows are grouped by the four category levels alone, ignoring
			' funding source and application.
			locChavePrev = ""
            If Not snpRelatorio.EOF Then
                locChavePrev = VB6Support.CloneArray6(snpRelatorio.Bookmark, False)
                ' Stops at the first row whose level 1-4 codes differ from locCategoria. Rows with
                ' the same category but different sources are summed into one total.
                Do Until snpRelatorio("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) Or snpRelatorio("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) Or snpRelatorio("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) Or snpRelatorio("cdCategoriaNivel4").Value <> Val(Mid(locCategoria, 5, 2))
                    If CType(optOpcao(5), VB6OptionButton).Value Then
                        locValores(1) = locValores(1) + (If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value))
                        locValores(2) = locValores(2) + (If(IsNull(snpRelatorio("AnuladoMes").Value), 0, snpRelatorio("AnuladoMes").Value))
                        locValores(3) = locValores(3) + (If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value))
                        locValores(4) = locValores(4) + (If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value))
                    Else
                        locValores(1) = locValores(1) + (If(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value))
                        locValores(2) = locValores(2) + (If(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value))
                        locValores(3) = locValores(3) + (If(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value))
                        locValores(16) = locValores(16) + (If(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value))
                        locValores(4) = locValores(4) + (If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value))
                        locValores(5) = locValores(5) + (If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value))
                        locValores(6) = locValores(6) + (If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value))
                        locValores(8) = locValores(8) + (If(IsNull(snpRelatorio("ValorAnuladoAno").Value), 0, snpRelatorio("ValorAnuladoAno").Value))
                        locValores(9) = locValores(9) + (If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value))
                        locValores(14) = locValores(14) + (If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value))
                        locValores(10) = locValores(10) + (If(IsNull(snpRelatorio("APagar").Value), 0, snpRelatorio("APagar").Value))
                        locValores(11) = locValores(11) + (If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value))
                        locValores(12) = locValores(12) + (If(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value))
                        locValores(13) = locValores(13) + (If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value))
                        locValores(15) = locValores(15) + (If(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value))
                    End If

                    snpRelatorio.MoveNext()
                    If snpRelatorio.EOF Then Exit Do
                Loop
                ' Puts snpRelatorio back on the row that was current before the totals were
                ' gathered.
                snpRelatorio.Bookmark = VB6Support.CloneArray6(locChavePrev)
            End If

			locChavePrev = ""
            ' The EOF check is nested here, unlike the first branch, but it has the same effect:
            ' no scan when there are no movement rows.
            If CType(optOpcao(2), VB6OptionButton).Value Then
                If Not snpMovimento.EOF Then
                    locChavePrev = VB6Support.CloneArray6(snpMovimento.Bookmark, False)
                    ' Sums "valor" into slot 7 for every contiguous movement row of the same
                    ' level-4 category.
                    Do Until snpMovimento("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) Or snpMovimento("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) Or snpMovimento("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) Or snpMovimento("cdCategoriaNivel4").Value <> Val(Mid(locCategoria, 5, 2))
                        locValores(7) = locValores(7) + (If(IsNull(snpMovimento("valor").Value), 0, snpMovimento("valor").Value))
                        snpMovimento.MoveNext()
                        If snpMovimento.EOF Then Exit Do
                    Loop
                    snpMovimento.Bookmark = VB6Support.CloneArray6(locChavePrev)
                End If
            End If

            ' Builds the same category code and description cells as the funding-source branch, so
            ' the line looks the same in both modes.
            supMontaLinha(locLinha, VB6Methods.Format6(locCategoria, "&.&.&&.&&.&&.&&.&&", 0, 0), 18, "E", 1)
			If IsNull(snpCatEconomica("dsCategoria").Value) Then
				supMontaLinha(locLinha, "Categoria não cadastrada", 40, "E", 20)
			Else
				supMontaLinha(locLinha, Mid(snpCatEconomica("dsCategoria").Value, 1, 40), 40, "E", 20)
			End If
		End If
		
		' The assembled line is printed only when option 2 is selected; otherwise locLinha is left
		' filled but not printed here.
		If CType(optOpcao(2), VB6OptionButton).Value = True Then
			supImprimeLinha(locLinha, "")
			' When printing the line moved output to a new page, glbSaltouPagina triggers a header
			' reprint for that page.
			If glbSaltouPagina Then ImprimeCabecalho()
		End If
		
	End Sub
End Class
