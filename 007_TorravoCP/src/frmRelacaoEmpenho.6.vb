' Works out how much of the current snpRelatorio row's liquidated value is still unpaid up to the
' month typed in mskdtMes, and prints it as one report line. ImprimeLiquidadosNPagos nets related
' Movimento rows through several nested queries and skips the row when nothing is left open. It
' then handles page, special-grouping, month and day breaks before building the line with
' supMontaLinha. The open amount is added to the form's running totals; locvlDia and locvlMes
' decide, when nonzero, whether ImprimeTotalDia and ImprimeTotalMes are called. locDia, locMes and
' the stored contract keys decide when the other breaks fire.
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.RF.Dominio
Imports JALVIVIK.Xbrl.App
Imports CP.CPNE
Imports GARMETIX.Financeira.CP.Dominio
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Public Class frmRelacaoEmpenho
	Inherits SUControls.SUForm

	Private Sub ImprimeLiquidadosNPagos()
		' snpMovto walks the 445 rows (marked PAGAMENTO below) and snpMovto1 the 446 rows tied to
		' each of them. snpMovto2 holds the 445/513 rows tied to a counted 446 row, snpMovto3 the
		' 445/455 rows and snpMovto4 their 446/456 rows.
		Dim snpMovto, snpMovto1, snpMovto3, snpMovto4, snpMovto2 As DAORecordset
		Dim locLiquidado As Decimal = 0

		' The first pass sums the 441 and 444 movements linked to this report row through
		' nrSequenciaSistema. SUM yields NULL when no row matches, and the IsNull check below
		' turns that into 0.
		glbSQL = "SELECT SUM(vlMovimento) AS vlLiquidado"
		glbSQL &= " FROM Movimento"
		glbSQL &= " WHERE dtAnoEmissao = " & snpRelatorio("dtAnoEmissao").Value
		glbSQL &= " AND nrEmpenho = '" & snpRelatorio("nrEmpenho").Value & "'"
		glbSQL &= " AND idEmpenho = 1"
		glbSQL &= " AND nrSequenciaSubempenho >= 0"
		glbSQL &= " AND cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value
		glbSQL &= " AND cdTipoMovimento IN (441,444)"
		glbSQL &= " AND nrSequenciaSistema = " & snpRelatorio("nrSequencia").Value
		'-- Relat rio por Mes
		glbSQL &= " AND Month(dtMovimento) <= " & Val(mskdtMes.Text)
		If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpMovto) Then Exit Sub
		If Not snpMovto.EOF Then
			locLiquidado = If(IsNull(snpMovto("vlLiquidado").Value), 0, snpMovto("vlLiquidado").Value)
		End If
		snpMovto.Close()


		' When the 441/444 total equals the liquidated value, the row is skipped entirely.
		' Otherwise locLiquidado is not reset and keeps that total as the starting point for the
		' netting below.
		If snpRelatorio("vlLiquidado").Value = locLiquidado Then
			locLiquidado = 0
			Exit Sub
		End If
		'---- Verifica se os itens j  foram pagos -----'
		'-- PAGAMENTO
		glbSQL = "SELECT nrSequencia, vlMovimento"
		glbSQL &= " FROM Movimento"
		glbSQL &= " WHERE dtAnoEmissao = " & snpRelatorio("dtAnoEmissao").Value
		glbSQL &= " AND nrEmpenho = '" & snpRelatorio("nrEmpenho").Value & "'"
		glbSQL &= " AND idEmpenho = 1"
		glbSQL &= " AND nrSequenciaSubempenho >= 0"
		glbSQL &= " AND cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value
		glbSQL &= " AND cdTipoMovimento = 445"
		glbSQL &= " AND nrSequenciaSistema = " & snpRelatorio("nrSequencia").Value
		'-- Relat rio por Mes
		glbSQL &= " AND Month(dtMovimento) <= " & Val(mskdtMes.Text)
		If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpMovto) Then Exit Sub
		Do Until snpMovto.EOF
			' Worked example: vlLiquidado is 1000, the 441/444 total is 200, and there is one 445
			' row of 600 with one 446 row of 100 whose history is not 512. That gives 200 + 600 -
			' 100 = 700, so 300 is printed as open.
			locLiquidado = locLiquidado + snpMovto("vlMovimento").Value

			'------ A BAIXA NAUM CONTA EM LIQUID ------'
			glbSQL = "SELECT nrSequencia, cdHistoricoSistema, vlMovimento"
			glbSQL &= " FROM Movimento"
			glbSQL &= " WHERE dtAnoEmissao = " & snpRelatorio("dtAnoEmissao").Value
			glbSQL &= " AND nrEmpenho = '" & snpRelatorio("nrEmpenho").Value & "'"
			glbSQL &= " AND idEmpenho = 1"
			glbSQL &= " AND nrSequenciaSubempenho >= 0"
			glbSQL &= " AND cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value
			glbSQL &= " AND cdTipoMovimento = 446"
			glbSQL &= " AND nrSequenciaSistema = " & snpMovto("nrSequencia").Value
			'-- Relat rio por Mes
			glbSQL &= " AND Month(dtMovimento) <= " & Val(mskdtMes.Text)
			If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpMovto1) Then Exit Sub
			Do Until snpMovto1.EOF
				If Not ((glbUsaVencimento And Val(glbExercicio) > 2006) And (snpMovto1("cdhistoricosistema").Value = 512)) Then
					locLiquidado = locLiquidado - snpMovto1("vlMovimento").Value
				End If

				' This repeats the test above, so only a 446 row that was subtracted gets its
				' linked 445/513 rows added back. A 512 row under the vencimento rule changes
				' nothing.
				If Not ((glbUsaVencimento And Val(glbExercicio) > 2006) And (snpMovto1("cdhistoricosistema").Value = 512)) Then

					' glbSQL is overwritten at each level, which does not disturb the outer loops
					' because their recordsets were already opened from earlier text.
					glbSQL = "SELECT nrSequencia, cdHistoricoSistema, vlMovimento"
					glbSQL &= " FROM Movimento"
					glbSQL &= " WHERE dtAnoEmissao = " & snpRelatorio("dtAnoEmissao").Value
					glbSQL &= " AND nrEmpenho = '" & snpRelatorio("nrEmpenho").Value & "'"
					glbSQL &= " AND idEmpenho = 1"
					glbSQL &= " AND nrSequenciaSubempenho >= 0"
					glbSQL &= " AND cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value
					glbSQL &= " AND cdTipoMovimento = 445 AND cdHistoricoSistema = 513"
					glbSQL &= " AND nrSequenciaSistema = " & snpMovto1("nrSequencia").Value
					'-- Relat rio por Mes
					glbSQL &= " AND Month(dtMovimento) <= " & Val(mskdtMes.Text)
					If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpMovto2) Then Exit Sub
					Do Until snpMovto2.EOF
						locLiquidado = locLiquidado + snpMovto2("vlMovimento").Value
						snpMovto2.MoveNext()
					Loop
					snpMovto2.Close()
				End If
				snpMovto1.MoveNext()
			Loop
			snpMovto1.Close()

			'-- A BAIXA NAUM CONTA EM PAGO ------'
			glbSQL = "SELECT nrSequencia, vlMovimento"
			glbSQL &= " FROM Movimento"
			glbSQL &= " WHERE dtAnoEmissao = " & snpRelatorio("dtAnoEmissao").Value
			glbSQL &= " AND nrEmpenho = '" & snpRelatorio("nrEmpenho").Value & "'"
			glbSQL &= " AND idEmpenho = 1"
			glbSQL &= " AND nrSequenciaSubempenho >= 0"
			glbSQL &= " AND cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value
			glbSQL &= " AND cdTipoMovimento = 445"
			glbSQL &= " AND cdHistoricoSistema = 455"
			glbSQL &= " AND nrSequenciaSistema = " & snpMovto("nrSequencia").Value
			'-- Relat rio por Mes
			glbSQL &= " AND Month(dtMovimento) <= " & Val(mskdtMes.Text)
			If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpMovto3) Then Exit Sub
			Do Until snpMovto3.EOF
				locLiquidado = locLiquidado + snpMovto3("vlMovimento").Value
				'------ Verifica Se a Baixa de LP Nao Existe (512) -------
				'------ e Caso Nao Dore Baixa (512) Inclui o Historico (455) ------
				'------ da Baixa da Liquida‡Æo -------
				glbSQL = "SELECT nrSequencia, vlMovimento"
				glbSQL &= " FROM Movimento"
				glbSQL &= " WHERE dtAnoEmissao = " & snpRelatorio("dtAnoEmissao").Value
				glbSQL &= " AND nrEmpenho = '" & snpRelatorio("nrEmpenho").Value & "'"
				glbSQL &= " AND idEmpenho = 1"
				glbSQL &= " AND nrSequenciaSubempenho >= 0"
				glbSQL &= " AND cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value
				glbSQL &= " AND cdTipoMovimento = 446"
				glbSQL &= " AND cdHistoricoSistema = 456"
				glbSQL &= " AND nrSequenciaSistema = " & snpMovto3("nrSequencia").Value
				'-- Relat rio por Mes
				glbSQL &= " AND Month(dtMovimento) <= " & Val(mskdtMes.Text)
				If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpMovto4) Then Exit Sub
				Do Until snpMovto4.EOF
					locLiquidado = locLiquidado - snpMovto4("vlMovimento").Value
					snpMovto4.MoveNext()
				Loop
				snpMovto4.Close()
				snpMovto3.MoveNext()
			Loop
			snpMovto3.Close()
			snpMovto.MoveNext()
		Loop
		snpMovto.Close()
		' After netting, an equal value means nothing is left open for this empenho. No line is
		' printed and no total changes.
		If snpRelatorio("vlLiquidado").Value = locLiquidado Then
			locLiquidado = 0
			Exit Sub
		End If

		'----
		If glbSaltouPagina Then
			If (fugHabilitaContrato() Or fugHabilitaConvenio()) Then
				If FiltroPorContrato() Then
					locAnoContrato = snpRelatorio("DtAnoContrato").Value
					locNroContrato = Trim(snpRelatorio("nrContrato").Value)
					locNroAditivo = Trim(snpRelatorio("nrContratoSuperior").Value)
				ElseIf FiltroPorConvenio() Then
					locAnoContrato = snpRelatorio("dtAnoConvenio").Value
					locNroContrato = Trim(snpRelatorio("cdConvenio").Value)
					locNroAditivo = Trim(snpRelatorio("nrConvenioSuperior").Value)
				End If
			End If
			Call ImprimeCabecalho()
			' The date heading is repeated on the new page only when the row belongs to the day
			' and month already open.
			If (locDia = Day(snpRelatorio("DataMovto").Value) And locMes = Month(snpRelatorio("DataMovto").Value)) Then
				ImprimeDataEmissao()
			End If
		End If

		'--
		Dim pLinha As String
		' A special grouping break needs at least five free lines. Otherwise a form feed (Chr 12)
		' is emitted unless the page just turned, and the header, any changed contract or convenio
		' heading and the date are reprinted before the nonzero day and month totals.
		If funVerificaQuebraPorAgrupamentoEspecial() Then
			If (glbLinhasRestantes < 5) Then
				If Not glbSaltouPagina Then
					pLinha = VB6VariantMethods.Chr6(12S)
					supImprimeLinha(pLinha, "")
				End If
				Call ImprimeCabecalho()
				If ((fugHabilitaContrato() OrElse fugHabilitaConvenio()) And (FiltroPorContrato() Or FiltroPorConvenio())) Then
					If FiltroPorContrato() And (locAnoContrato <> snpRelatorio("DtAnoContrato").Value Or Trim(locNroContrato) <> Trim(snpRelatorio("nrContrato").Value) Or Trim(locNroAditivo) <> Trim(snpRelatorio("nrContratoSuperior").Value)) Then
						Call ImprimeContratoConvenio()
					ElseIf FiltroPorConvenio() And (locAnoContrato <> snpRelatorio("dtAnoConvenio").Value Or Trim(locNroContrato) <> Trim(snpRelatorio("cdConvenio").Value) Or Trim(locNroAditivo) <> Trim(snpRelatorio("nrConvenioSuperior").Value)) Then
						Call ImprimeContratoConvenio()
					End If
				End If
				ImprimeDataEmissao()
			End If
			If locvlDia <> 0 Then
				ImprimeTotalDia()
			End If
			If locvlMes <> 0 Then
				ImprimeTotalMes()
			End If
			subQuebraPorAgrupamentoEspecial()
		End If

		' On a month change, the pending day and month totals are printed only when locvlMes is
		' not zero, again keeping five lines free. A dashed separator follows only when no
		' contract or convenio filter is active.
		If locMes <> Month(snpRelatorio("DataMovto").Value) Then
			If locvlMes <> 0 Then
				If glbLinhasRestantes < 5 Then
					If Not glbSaltouPagina Then
						pLinha = VB6VariantMethods.Chr6(12S)
						supImprimeLinha(pLinha, "")
					End If
					Call ImprimeCabecalho()
				End If
				ImprimeTotalDia()
				ImprimeTotalMes()
				If Not ((fugHabilitaContrato() OrElse fugHabilitaConvenio()) And (FiltroPorContrato() Or FiltroPorConvenio())) Then
					pLinha = "------------------------------------------------------------------------------------------------------------------------------------"
					supImprimeLinha(pLinha, "")
				End If
			ElseIf (fugHabilitaContrato() OrElse fugHabilitaConvenio()) And (FiltroPorContrato() Or FiltroPorConvenio()) AndAlso locMes = Month(snpRelatorio("DataMovto").Value) Then
				subVerificaSeTotalizaContrato()
			End If
			'-- Caso o Relatario seja por Contrato
			If ((fugHabilitaContrato() OrElse fugHabilitaConvenio()) And (FiltroPorContrato() Or FiltroPorConvenio())) Then
				If FiltroPorContrato() And (locAnoContrato <> snpRelatorio("DtAnoContrato").Value Or Trim(locNroContrato) <> Trim(snpRelatorio("nrContrato").Value) Or Trim(locNroAditivo) <> Trim(snpRelatorio("nrContratoSuperior").Value)) Then
					Call ImprimeContratoConvenio()
				ElseIf FiltroPorConvenio() And (locAnoContrato <> snpRelatorio("dtAnoConvenio").Value Or Trim(locNroContrato) <> Trim(snpRelatorio("cdConvenio").Value) Or Trim(locNroAditivo) <> Trim(snpRelatorio("nrConvenioSuperior").Value)) Then
					Call ImprimeContratoConvenio()
				End If
			End If
			ImprimeDataEmissao()
		End If
		' A day change follows the same pattern with a four-line margin. After a page break here,
		' the contract or convenio heading is printed without comparing keys.
		If locDia <> Day(snpRelatorio("DataMovto").Value) Then
			If locvlDia <> 0 Then
				If glbLinhasRestantes < 4 Then
					If Not glbSaltouPagina Then
						pLinha = VB6VariantMethods.Chr6(12S)
						supImprimeLinha(pLinha, "")
					End If
					Call ImprimeCabecalho()
					If ((fugHabilitaContrato() OrElse fugHabilitaConvenio()) And (FiltroPorContrato() Or FiltroPorConvenio())) Then
						Call ImprimeContratoConvenio()
					End If
				End If
				ImprimeTotalDia()
			ElseIf (fugHabilitaContrato() OrElse fugHabilitaConvenio()) And (FiltroPorContrato() Or FiltroPorConvenio()) AndAlso locMes = Month(snpRelatorio("DataMovto").Value) Then
				subVerificaSeTotalizaContrato()
			End If
			If Not ((fugHabilitaContrato() OrElse fugHabilitaConvenio()) And (FiltroPorContrato() Or FiltroPorConvenio())) Then
				pLinha = "------------------------------------------------------------------------------------------------------------------------------------"
				supImprimeLinha(pLinha, "")
			End If
			If ((fugHabilitaContrato() OrElse fugHabilitaConvenio()) And (FiltroPorContrato() Or FiltroPorConvenio())) Then
				'-- Caso o Relatario seja por Contrato
				If FiltroPorContrato() And (locAnoContrato <> snpRelatorio("DtAnoContrato").Value Or Trim(locNroContrato) <> Trim(snpRelatorio("nrContrato").Value) Or Trim(locNroAditivo) <> Trim(snpRelatorio("nrContratoSuperior").Value)) Then
					Call ImprimeContratoConvenio()
				ElseIf FiltroPorConvenio() And (locAnoContrato <> snpRelatorio("dtAnoConvenio").Value Or Trim(locNroContrato) <> Trim(snpRelatorio("cdConvenio").Value) Or Trim(locNroAditivo) <> Trim(snpRelatorio("nrConvenioSuperior").Value)) Then
					Call ImprimeContratoConvenio()
				End If
			End If
			ImprimeDataEmissao()
		End If
		' With a contract or convenio filter active, subVerificaSeTotalizaContrato runs for every
		' printed row, after the break handling and before this row's value is added to any total.
		If (fugHabilitaContrato() OrElse fugHabilitaConvenio()) And (FiltroPorContrato() Or FiltroPorConvenio()) Then
			subVerificaSeTotalizaContrato()
		End If
		' The unit code is printed only when the unit typed in mskcdUG is 9000 or above.
		If Val(mskcdUG.Text) >= 9000 Then
			supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdUnidadeGestora").Value, "###0", 0, 0), 4, "D", 5)
		End If
		supMontaLinha(locLinha, snpRelatorio("dtAnoEmissao").Value, 4, "D", 10)
		supMontaLinha(locLinha, "/", 1, "E", 14)
		supMontaLinha(locLinha, snpRelatorio("nrEmpenho").Value, 6, "E", 15)
		supMontaLinha(locLinha, snpRelatorio("cdDespesa").Value, 5, "D", 22)
		supMontaLinha(locLinha, Mid(snpRelatorio("nrProcessoCompra").Value, 1, 9), 9, "E", 28)
		' A process year of 0 or less leaves its place blank.
		If snpRelatorio("dtAnoProcessoCompra").Value > 0 Then
			supMontaLinha(locLinha, snpRelatorio("dtAnoProcessoCompra").Value, 4, "E", 38)
		End If

		supMontaLinha(locLinha, snpRelatorio("cdFornecedor").Value, 5, "D", 43)
		supMontaLinha(locLinha, Mid(snpRelatorio("nmFornecedor").Value, 1, 38), 38, "E", 49)
		' The printed value is vlLiquidado minus the net computed above. The same difference is
		' added to each running total below, so the totals always match the sum of the printed
		' lines.
		supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("vlLiquidado").Value - locLiquidado, "##,###,###,##0.00", 0, 0), 17, "D", 89)
		locvlDia = locvlDia + (snpRelatorio("vlLiquidado").Value - locLiquidado)
		locvlMes = locvlMes + (snpRelatorio("vlLiquidado").Value - locLiquidado)
		' The contract and aditivo totals and their counters grow only when fugHabilitaContrato is
		' true, even though the break logic above also reacts to convenios.
		If fugHabilitaContrato() Then
			locVlContrato = locVlContrato + (snpRelatorio("vlLiquidado").Value - locLiquidado)
			locVlAditivo = locVlAditivo + (snpRelatorio("vlLiquidado").Value - locLiquidado)
			locContadorAditivo += 1
			locContadorContrato += 1
		End If
		If PorContrapartidaFonte Then
			locvlContrapartidaFonte += (snpRelatorio("vlLiquidado").Value - locLiquidado)
		End If
		If PorCaracteristicaPeculiar Then
			locvlCaracteristicaPeculiar += (snpRelatorio("vlLiquidado").Value - locLiquidado)
		End If
		' The category is printed when resource advance is in use, glbUFPrefeitura is SC, or the
		' CampoCor filter field is empty. A stored category of 0 is printed as 1.
		If glbidAntecipacaoRecurso = enuidAntecipacaoRecurso.enuUsaAntecipacaoRecurso Or glbUFPrefeitura = "SC" Or glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.CampoCor, True) = "" Then
			If snpRelatorio("cdCatEmpenho").Value <> 0 Then
				supMontaLinha(locLinha, snpRelatorio("cdCatEmpenho").Value, 2, "D", 106)
			Else
				supMontaLinha(locLinha, "1", 1, "D", 106)
			End If
		End If


		' In the one-to-one cost center mode, the objeto despesa and cost center codes are printed
		' as numbers, with 0 or less left blank. Without objeto despesa, the cost center takes the
		' earlier position 110. Other modes print up to 23 characters of the description from
		' funBuscaObjetoDespesa instead.
		If glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
			If glbidUtilizaObjetoDespesa = enuidUtilizaObjetoDespesa.enuUsaObjetoDespesa And glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
				supMontaLinha(locLinha, If(snpRelatorio("cdObjetoDespesa").Value > 0, snpRelatorio("cdObjetoDespesa").Value, ""), 6, "D", 112)
				supMontaLinha(locLinha, If(snpRelatorio("cdCentroCusto").Value > 0, snpRelatorio("cdCentroCusto").Value, ""), 5, "D", 125)
			ElseIf glbidUtilizaObjetoDespesa = enuidUtilizaObjetoDespesa.enuNaoUsaObjetoDespesa And glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
				supMontaLinha(locLinha, If(snpRelatorio("cdCentroCusto").Value > 0, snpRelatorio("cdCentroCusto").Value, ""), 5, "D", 110)
			End If
		Else
			If (glbidUtilizaObjetoDespesa = enuidUtilizaObjetoDespesa.enuUsaObjetoDespesa) And snpRelatorio("cdObjetoDespesa").Value <> 0 Then
				supMontaLinha(locLinha, Mid(funBuscaObjetoDespesa(CInt(snpRelatorio("cdObjetoDespesa").Value), False), 1, 23), 23, "E", 110)
			End If
		End If

		supImprimeLinha(locLinha, "")
		' If printing the line turned the page, the header is reprinted, plus the date for the
		' same day and month, so the next line starts under headings.
		If glbSaltouPagina Then
			ImprimeCabecalho()
			If (locDia = Day(snpRelatorio("DataMovto").Value) And locMes = Month(snpRelatorio("DataMovto").Value)) Then
				ImprimeDataEmissao()
			End If
		End If

		' The item listing excludes idItem 9 and nrItem 100000 and is ordered by nrSequenciaItens.
		' snpItensEmpenho is a form-level recordset that stays open until ListaItensEmpenho
		' returns.
		If chkListaItens.Value = CheckBoxConstants.vbChecked Then
			glbSQL = "SELECT dsItem FROM ItensEmpenho"
			glbSQL = glbSQL & " WHERE idEmpenho = 1 And dtAnoEmissao = " & snpRelatorio("dtAnoEmissao").Value
			glbSQL = glbSQL & " AND nrEmpenho ='" & snpRelatorio("nrEmpenho").Value & "'"
			glbSQL = glbSQL & " AND nrSequenciaSubempenho = 0 And idItem <> 9 And nrItem <> " & 100000
			glbSQL = glbSQL & " AND ItensEmpenho.cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value
			glbSQL = glbSQL & " ORDER BY nrSequenciaItens"
			' When the query fails, the mouse pointer is reset to default before leaving, and no
			' item label is printed.
			If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpItensEmpenho) Then
				VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
				Exit Sub
			End If

			' The "Itens de Empenho :" label is printed only when at least one item row exists, so
			' empenhos without items add no extra line.
			If Not snpItensEmpenho.EOF Then
				supMontaLinha(locLinha, "Itens de Empenho :", 18, "E", 21)
				supImprimeLinha(locLinha, "<CR>")
				ListaItensEmpenho()
			End If

			snpItensEmpenho.Close()
		End If

	End Sub

End Class
