''' <summary>
''' Builds and runs one dynamic SELECT against MovimentoCC_TCE for a single management unit,
''' sequence number and current account, and returns the rows in a new container. The columns come
''' from the element rows passed in. Each row's dsCampoElementoComum either names a MovimentoCC_TCE
''' column that is copied as is, or matches a known case that swaps in an expression and usually a
''' LEFT JOIN that turns a stored id into its readable code. Columns come out in the same order as
''' the element rows, which lets ContaCorrenteServico.ObterMovimentacao pair each column with its
''' element by position. If the element list is empty, no query runs and the function returns
''' Nothing.
''' </summary>
Public Class ContaCorrenteDAO
	Public Function ObterMovimentacao(parCdUnidadeGestora As Short, parNrSequencia As Integer, parcdContaCorrente As Short, parElementos As SULibrary.clsContainer) As SULibrary.clsContainer
		Dim vsql As String = ""
		Dim vcampos As String = ""
		Dim vLeftJoin As String = ""
		Dim vinclui As Boolean
		Dim vCursor As New SULibrary.clsContainer

		'Elementos Financeiros
		parElementos.MoveFirst()
		' With no element rows the return value is never assigned, so the caller gets Nothing;
		' ContaCorrenteServico.ObterMovimentacao checks for this.
		If Not parElementos.EOF Then
			vLeftJoin = ""
			Do While Not parElementos.EOF
				' Starts true for every element, and each mapped case below clears it, so the raw
				' MovimentoCC_TCE column is appended only for names that match no case.
				vinclui = True
				' No comma is written while Index is 1 or less, so the column list never starts
				' with a separator.
				If parElementos.Index > 1 Then
					vcampos += ","
				End If

				' The name is compared upper-cased, so the stored name's letter case does not
				' matter here; the raw-column branch below still uses the name as stored.
				Select Case UCase(parElementos.FieldByName("dsCampoElementoComum").AsString)
					Case "IDNATUREZARECEITAORIGINAL"
						vcampos += "DATAVIEW_NATUREZA_RECEITA_ORIGINAL.cdNaturezaReceita as idNaturezaReceitaOriginal"
						' The same view is joined twice under different aliases, once for the
						' original revenue nature and once for the current one, so both can be
						' selected in one row.
						vLeftJoin += " LEFT JOIN DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO DATAVIEW_NATUREZA_RECEITA_ORIGINAL ON DATAVIEW_NATUREZA_RECEITA_ORIGINAL.idNaturezaReceita = MovimentoCC_TCE.idNaturezaReceitaOriginal "
						vinclui = False

					Case "IDNATUREZARECEITA"
						vcampos += "DATAVIEW_NATUREZA_RECEITA.cdNaturezaReceita as idNaturezaReceita"
						vLeftJoin += " LEFT JOIN DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO DATAVIEW_NATUREZA_RECEITA ON DATAVIEW_NATUREZA_RECEITA.idNaturezaReceita = MovimentoCC_TCE.idNaturezaReceita "
						vinclui = False

					Case "IDNATUREZADESPESA"
						vcampos += "DATAVIEW_NATUREZA_DESPESA.cdNaturezaDespesa as idNaturezaDespesa"
						vLeftJoin += " LEFT JOIN DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO DATAVIEW_NATUREZA_DESPESA ON DATAVIEW_NATUREZA_DESPESA.idNaturezaDespesa = MovimentoCC_TCE.idNaturezaDespesa "
						vinclui = False

					Case "CDAPLICACAO"
						' COALESCE yields 0 when the application id has no matching row in the PPA
						' database, whose name is built from glbPrefixoPPA.
						vcampos += "COALESCE(DATAVIEW_CODIGO_APLICACAO.cdAplicacao, 0) as cdAplicacao"
						vLeftJoin += " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao DATAVIEW_CODIGO_APLICACAO "
						vLeftJoin += "   ON DATAVIEW_CODIGO_APLICACAO.idCodigoAplicacao = MovimentoCC_TCE.cdAplicacao "
						vinclui = False

					Case "NREMPENHO"
						' An empty or '000000' commitment number becomes a single space; otherwise
						' the result is the number, a slash and the four-character issue year.
						vcampos += "IIF(MovimentoCC_TCE.nrEmpenho <> '' AND MovimentoCC_TCE.nrEmpenho <> '000000', MovimentoCC_TCE.NrEmpenho + '/' + STR(MovimentoCC_TCE.dtAnoEmissao, 4, 0), space(1)) as nrEmpenho "
						vinclui = False

					Case "IDRECEITAORIGINAL"
						vcampos += "idNaturezaReceitaOriginal"
						vinclui = False

					Case "ID_FONTEDESTINACAO"
						' Dots are stripped from the SICONFI code, so '1.500' becomes '1500'; a
						' movement with no match in the join gives 0.
						vcampos += "COALESCE(REPLACE(CODIGO_FONTEDESTINACAO_SICONFI, '.', '' ), 0) as ID_FONTEDESTINACAO"
						vLeftJoin += fugRetornaSQLJOIN_FonteDestinacaoSICONFI("CODIGO_FONTEDESTINACAO_SICONFI", "MOVIMENTOCC_TCE.ID_FONTEDESTINACAO", 12)
						vinclui = False

					Case "ID_NATUREZA_RECEITA"
						vcampos += "COALESCE(REPLACE(CODIGO, '.', '' ), 0) as ID_NATUREZA_RECEITA"
						vLeftJoin += fugRetornaSQLJOIN_NaturezasSICONFI(enuTipoNatureza.Receita, "CODIGO", "MOVIMENTOCC_TCE.ID_NATUREZA_RECEITA", 12)
						vinclui = False

					Case "ID_NATUREZA_DESPESA"
						vcampos += "COALESCE(REPLACE(CODIGO, '.', '' ), 0) as ID_NATUREZA_DESPESA"
						vLeftJoin += fugRetornaSQLJOIN_NaturezasSICONFI(enuTipoNatureza.Despesa, "CODIGO", "MOVIMENTOCC_TCE.ID_NATUREZA_DESPESA", 12)
						vinclui = False
				End Select
				If vinclui Then
					vcampos += "MovimentoCC_TCE." & parElementos.FieldByName("dsCampoElementoComum").AsString
				End If
				parElementos.MoveNext()
			Loop

			vsql = "SELECT " & vcampos
			vsql += "  FROM MovimentoCC_TCE"
			If vLeftJoin <> "" Then
				vsql += vLeftJoin
			End If
			' The filter values are numeric parameters concatenated straight into the text, so the
			' SQL gets bare numbers with no quotes.
			vsql += " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
			vsql += "   AND nrSequencia = " & parNrSequencia
			vsql += "   AND cdContaCorrenteTCE = " & parcdContaCorrente
			carregaSQL_Mvto(vsql, vCursor, False)

			ObterMovimentacao = vCursor
			' Clears only the local variable; the container has already been assigned to the
			' function result.
			vCursor = Nothing
		End If
	End Function

End Class
