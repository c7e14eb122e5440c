' Prints the detail sections of an empenho position report for the current row of snpRelatorio:
' retentions, cost-centre movements and the repeated heading blocks. Each listing builds its SQL
' in the shared glbSQL, opens a main recordset through supCreateRecordset and lays out each row
' with supMontaLinha into locLinha before emitting it with supImprimeLinha. Lookups opened without
' a recordset argument are read from the shared glbSnapShot, so each one is closed before the next
' lookup reuses it. Before each row, glbSaltouPagina is checked and, when set, the report heading
' and the section heading are printed again.
Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.RF
Imports GARMETIX.Financeira.RF.Repositorio

Partial Public Class frmPosicaoEmpenho
    Inherits SUForm


	''' <summary>
	''' Lists the retentions of the current empenho or subempenho in account order and totals
	''' vlRetencao. Returns True when the listing completes; if a query cannot be opened it exits
	''' early with the Short default of 0.
	''' </summary>
	Public Function funListaRetencoes() As Short
		
		
		Dim snpETNomeVar As VBLibrary.DAORecordset
		Dim locFimLista As Short
		Dim locImprimeCabecalho As Short
		Dim locNomeConta As String
		Dim locDescricaoHistorico As String
		Dim locTotalRetencao As Decimal
		
		locFimLista = False
		locImprimeCabecalho = False
		
		locTotalRetencao = 0
		
		
		' The LEFT JOIN keeps rows whose cdConta has no match in QueryContaContabil, such as
		' revenue codes, while the comma join to QueryHistoricoPadrao acts as an inner join
		' through the WHERE clause.
		glbSQL = "SELECT idConta, cdConta, dsContaContabil, vlRetencao, dsHistoricoRelato, dsComplHistorico"
		glbSQL = glbSQL & "  FROM RETENCAOEMPENHO R"
		glbSQL = glbSQL & "  LEFT JOIN QueryContaContabil CC on R.cdConta = CC.cdContaContabil, QueryHistoricoPadrao HP"
		glbSQL = glbSQL & " WHERE R.cdHistoricoPadrao = HP.cdHistoricoPadrao"
		glbSQL = glbSQL & "   AND R.idEmpenho = 1"
		glbSQL = glbSQL & "   AND R.dtAnoEmissao = " & snpRelatorio("dtAnoEmissao").value
		' Only nrEmpenho goes through funSQLAjustaString; the year and the unit list are
		' concatenated as they are.
		glbSQL = glbSQL & "   AND R.nrEmpenho = " & funSQLAjustaString(snpRelatorio("nrEmpenho").value)
		glbSQL = glbSQL & "   AND R.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
		
		' Sequence 0 selects the retentions of the empenho itself; the subempenho option selects
		' those of the sequence in the current report row.
		If txtTipoOpcao.Text = "Posição Subempenho" Then
			glbSQL = glbSQL & " AND R.nrSequenciaSubempenho = " & snpRelatorio("nrSequenciaSubEmpenho").value
		Else
			glbSQL = glbSQL & " AND R.nrSequenciaSubempenho = 0"
		End If
		
		glbSQL = glbSQL & " ORDER BY cdConta"
		
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsOpenSnapshot, glbPlataforma, snpETNomeVar) Then
			Exit Function
		End If
		
		' The section heading is printed only when there is at least one row, and
		' locImprimeCabecalho then decides whether the closing separator is printed.
		If Not snpETNomeVar.EOF Then
			locImprimeCabecalho = True
			subImprimeCabecalhoRetencoes()
		End If
		
		Do While Not snpETNomeVar.eof
			
			If glbSaltouPagina Then
				subImprimeCabecalho()
				subImprimeCabecalhoRetencoes()
			End If
			
			' An idConta of 1 is labelled as an accounting account; any other value is labelled as
			' revenue.
			If snpETNomeVar("idConta").value = 1 Then
				
				supMontaLinha(locLinha, "Conta Contábil", 14, "E", 3)
				
			Else
				
				supMontaLinha(locLinha, "Receita", 14, "E", 3)
				
			End If
			
			supMontaLinha(locLinha, snpETNomeVar("cdConta").value, 5, "D", 19)
			
			' Accounting accounts take their description from the join, and revenues are looked up
			' separately.
			If snpETNomeVar("idConta").value = 1 Then
				supMontaLinha(locLinha, Mid(snpETNomeVar("dsContaContabil").value, 1, 22), 22, "E", 25)
			Else
				
				' This lookup passes no recordset, so its result is read from glbSnapShot, which
				' is closed before the next row.
				glbSQL = "SELECT dsNaturezaReceita FROM DATAVIEW_RECEITA "
				glbSQL = glbSQL & " WHERE cdReceita = " & snpETNomeVar("cdConta").value
				glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
				
				' On failure the main recordset is closed before leaving, so no recordset stays
				' open.
				If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsOpenSnapshot, glbPlataforma) Then
					snpETNomeVar.close()
					Exit Function
				End If
				
				If Not glbSnapShot.EOF Then
					supMontaLinha(locLinha, VB.Left(glbSnapShot("dsNaturezaReceita").value, 22), 22, "E", 25)
				Else
					' When the revenue code is not found, the joined account description is
					' printed instead.
					supMontaLinha(locLinha, Mid(snpETNomeVar("dsContaContabil").value, 1, 22), 22, "E", 25)
				End If
				
				glbSnapShot.Close()
				
			End If
			
			' The value is formatted with group separators and two decimals, for example 1234.5
			' becomes 1,234.50 under the current culture, while the total adds the raw value.
			supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpETNomeVar("vlRetencao").value, "####,###,###,##0.00", 0, 0), 11, "D", 50)
			locTotalRetencao = locTotalRetencao + snpETNomeVar("vlRetencao").value
			supMontaLinha(locLinha, Mid(snpETNomeVar("dsHistoricoRelato").value, 1, 25), 25, "E", 63)
			supMontaLinha(locLinha, Mid(snpETNomeVar("dsComplHistorico").value, 1, 25), 25, "E", 89)
			
			supImprimeLinha(locLinha, "")
			
			snpETNomeVar.movenext()
			
			If snpETNomeVar.eof Then
				Exit Do
			End If
			
		loop 
		
		snpETNomeVar.close()
		
		' The total line appears only for a positive sum, so retentions summing to 0 print rows
		' without a total.
		If locTotalRetencao > 0 Then supMontaLinha(locLinha, "Total", 5, "E", 25)
		If locTotalRetencao > 0 Then supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotalRetencao, "####,###,###,##0.00", 0, 0), 11, "D", 50)
		If locTotalRetencao > 0 Then supImprimeLinha(locLinha, "")
		
		If locImprimeCabecalho Then supImprimeLinha("--------------------------------------------------------------------------------------------------------------------------------------", "")
		
		funListaRetencoes = True
		
	End Function
	
	
	''' <summary>
	''' Lists the cost-centre movements of the current empenho or subempenho, grouped by centre and
	''' flagged as posting (L) or reversal (E). Returns True at once when cost centres are not in
	''' use, and returns 0 if a query fails.
	''' </summary>
	Public Function funListaMovimentoCentroCusto() As Short
		
        
		Dim snpMovimentoCCusto As VBLibrary.DAORecordset
		Dim locFimLista As Short
		Dim locDaCentroCusto As String
		Dim locLancEstorno As New VBLibrary.VB6FixedString(1)
		Dim locCentroCusto As Integer
		Dim locImprimeCCusto As Short
		
		If glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoNaoUsa Then
			funListaMovimentoCentroCusto = True
			Exit Function
		End If
		
		locFimLista = False
		locDaCentroCusto = ""
		locCentroCusto = 0
		locImprimeCCusto = False
		' A month value other than 99 joins Movimento to filter by month and to bring the movement
		' type and history into each row; 99 lists every month and fetches those two fields row by
		' row.
		If Val(mskdtMes.Text) <> 99 Then
			glbSQL = "SELECT MovimentoCentroCusto.*, cdTipoMovimento, cdHistoricoSistema FROM MovimentoCentroCusto"
			glbSQL = glbSQL & ", Movimento"
		Else
			glbSQL = "SELECT * FROM MovimentoCentroCusto"
		End If
		
		glbSQL = glbSQL & " WHERE MovimentoCentroCusto.dtAnoEmissao = " & snpRelatorio("dtAnoEmissao").value & " And MovimentoCentroCusto.nrEmpenho = " & funSQLAjustaString(snpRelatorio("nrEmpenho").value)
		glbSQL = glbSQL & " AND MovimentoCentroCusto.idEmpenho = 1"
		glbSQL = glbSQL & " AND MovimentoCentroCusto.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

		If txtTipoOpcao.Text = "Posição Subempenho" Then
			glbSQL = glbSQL & " AND MovimentoCentroCusto.nrSequenciaSubempenho = " & snpRelatorio("nrSequenciaSubEmpenho").value
		Else
			glbSQL = glbSQL & " AND MovimentoCentroCusto.nrSequenciaSubempenho = 0"
		End If
		
		If Val(mskdtMes.Text) <> 99 Then
			glbSQL = glbSQL & " AND MovimentoCentroCusto.cdUnidadeGestora = Movimento.cdUnidadeGestora"
			glbSQL = glbSQL & " AND MovimentoCentroCusto.nrSequencia = Movimento.nrSequencia"
			glbSQL = glbSQL & " AND Month(dtMovimento) = " & Val(mskdtMes.Text)
		End If
		
		' Ordering by cdCentroCusto keeps each centre's rows together, which the change test on
		' locCentroCusto depends on.
		glbSQL = glbSQL & " ORDER BY cdCentroCusto, MovimentoCentroCusto.nrSequencia"
		
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsOpenSnapshot, glbPlataforma, snpMovimentoCCusto) Then
			Exit Function
		End If
		
		' The headings and the closing separator are printed only when the query returned rows.
		If Not snpMovimentoCCusto.EOF Then
			locImprimeCCusto = True
			supImprimeLinha("", "")
			supImprimeLinha("----------------------------------------------- Movimentação de Centro de Custos ---------------------------------------------------", "")
			supImprimeLinha("                                                                                                            L-Lançamento   E-Estorno", "<N>")
			supImprimeLinha("                     Código  Descrição                                                                                       Valor  ", "<N>")
			supImprimeLinha("", "")
		End If
		
        Do While Not snpMovimentoCCusto.eof
			
			If glbSaltouPagina Then
				ImprimeCabecalhoCCusto()
			End If
			
			' The description is fetched only when the centre changes; if the lookup finds
			' nothing, locDaCentroCusto keeps the previous centre's text.
			If locCentroCusto <> snpMovimentoCCusto("cdCentroCusto").value Then
				
				glbSQL = "Select daCentroCusto From CentroCusto "
				glbSQL = glbSQL & "Where cdCentroCusto = " & snpMovimentoCCusto("cdCentroCusto").value
				
				If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsOpenSnapshot, glbPlataforma) Then
					snpMovimentoCCusto.close()
					Exit Function
				End If
				
				If Not glbSnapShot.EOF Then
					locDaCentroCusto = glbSnapShot("daCentroCusto").value
				End If
				
				glbSnapShot.close()
				
			End If
			
			If Val(mskdtMes.Text) <> 99 Then
				' And binds tighter than Or, so types 433, 441 and 444 are always reversals and
				' 446 is a reversal only with history 512; for example type 446 with history 100
				' prints L.
				If snpMovimentoCCusto("cdTipoMovimento").value = 433 Or snpMovimentoCCusto("cdTipoMovimento").value = 441 Or snpMovimentoCCusto("cdTipoMovimento").value = 444 Or snpMovimentoCCusto("cdTipoMovimento").value = 446 And snpMovimentoCCusto("cdhistoricosistema").value = 512 Then
					locLancEstorno.Value = "E"
				Else
					locLancEstorno.Value = "L"
				End If
			Else
				
				' If no Movimento row matches, locLancEstorno keeps the flag of the previous row.
				glbSQL = "Select cdTipoMovimento, cdHistoricoSistema From Movimento "
				glbSQL = glbSQL & "Where cdUnidadeGestora = " & snpMovimentoCCusto("cdUnidadeGestora").value
				glbSQL = glbSQL & " AND nrSequencia = " & snpMovimentoCCusto("nrSequencia").value
				
				If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsOpenSnapshot, glbPlataforma) Then
					snpMovimentoCCusto.close()
					Exit Function
				End If
				
				If Not glbSnapShot.EOF Then
					If glbSnapShot("cdTipoMovimento").value = 433 Or glbSnapShot("cdTipoMovimento").value = 441 Or glbSnapShot("cdTipoMovimento").value = 444 Or glbSnapShot("cdTipoMovimento").value = 446 And glbSnapShot("cdhistoricosistema").value = 512 Then
						locLancEstorno.Value = "E"
					Else
						locLancEstorno.Value = "L"
					End If
				End If
				
				glbSnapShot.close()
				
			End If
			
			' The first row of a centre prints its code and description; the following rows of the
			' same centre print only the value and the flag. locCentroCusto is updated here, after
			' the lookup above has made the same comparison.
			If locCentroCusto <> snpMovimentoCCusto("cdCentroCusto").value Then
				locCentroCusto = snpMovimentoCCusto("cdCentroCusto").value
				supMontaLinha(locLinha, snpMovimentoCCusto("cdCentroCusto").value, 5, "D", 23)
				supMontaLinha(locLinha, locDaCentroCusto, 40, "E", 30)
				supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpMovimentoCCusto("vlMovimento").value, "####,###,###,##0.00", 0, 0), 19, "D", 112)
                supMontaLinha(locLinha, locLancEstorno.Value, 1, "D", 132)
            Else
				supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpMovimentoCCusto("vlMovimento").value, "####,###,###,##0.00", 0, 0), 19, "D", 112)
                supMontaLinha(locLinha, locLancEstorno.Value, 1, "D", 132)
            End If
			
			supImprimeLinha(locLinha, "")
			
			snpMovimentoCCusto.movenext()
			
			If snpMovimentoCCusto.eof Then
				Exit Do
			End If
			
        Loop 
        
        snpMovimentoCCusto.close()
		
		If locImprimeCCusto Then supImprimeLinha("--------------------------------------------------------------------------------------------------------------------------------------", "")
		
		funListaMovimentoCentroCusto = True
		
	End Function
	
	''' <summary>
	''' Prints two heading lines: the management unit with its name, then the empenho number with
	''' its type, resource and category. It also copies nrEmpenho into locnrEmpenho. If a lookup
	''' fails it restores the mouse pointer and returns without printing the second line.
	''' </summary>
	Private Sub subImprimeCabecalho()
		
		supMontaLinha(locLinha, "U.G.  ......: ", 14, "E", 10)
		supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("cdUnidadeGestora").value, "0000", 0, 0), 4, "D", 25)
		supMontaLinha(locLinha, funBuscaUG(snpRelatorio("cdUnidadeGestora").value, False, ""), 50, "E", 31)
		supImprimeLinha(locLinha, "")
		supMontaLinha(locLinha, "Nº Empenho .: ", 14, "E", 10)
		' The part before "/" is the year for an empenho and the subempenho sequence otherwise,
		' padded to four digits, for example 7 becomes 0007.
		If txtTipoOpcao.Text = "Posição Empenho" Then
			supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("dtAnoEmissao").value, "0000", 0, 0), 4, "D", 24)
		Else
			supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("nrSequenciaSubEmpenho").value, "0000", 0, 0), 4, "D", 24)
		End If
		supMontaLinha(locLinha, "/", 1, "E", 28)
		supMontaLinha(locLinha, snpRelatorio("nrEmpenho").value, 6, "E", 29)
		
		locnrEmpenho = snpRelatorio("nrEmpenho").value
		
		If txtTipoOpcao.Text = "Posição Subempenho" Then
			supMontaLinha(locLinha, "Subempenho", 10, "E", 40)
		Else
			
			' The type description is read through the form-level snpTipoEmpenho from the CP
			' database, not from the movement database.
			glbSQL = "Select * From TipoEmpenho Where cdTipoEmpenho =" & snpRelatorio("cdTipoEmpenho").value
			
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.trsOpenSnapshot, glbPlataforma, snpTipoEmpenho) Then
				VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			If Not snpTipoEmpenho.EOF Then
				supMontaLinha(locLinha, snpTipoEmpenho("dsTipoEmpenho").value, 10, "E", 40)
			End If
			
			snpTipoEmpenho.Close()
			
		End If
		
		' Codes 1 and 4, 2 and 5, and 3 and 6 share labels; any other code leaves the column
		' blank, and the longer label gets width 22.
		If snpRelatorio("idRecurso").value = 1 Then supMontaLinha(locLinha, "Recurso Orçamentário", 20, "E", 55)
		If snpRelatorio("idRecurso").value = 2 Then supMontaLinha(locLinha, "Recurso Especial", 20, "E", 55)
		If snpRelatorio("idRecurso").value = 3 Then supMontaLinha(locLinha, "Recurso Extraordinário", 22, "E", 55)
		If snpRelatorio("idRecurso").value = 4 Then supMontaLinha(locLinha, "Recurso Orçamentário", 20, "E", 55)
		If snpRelatorio("idRecurso").value = 5 Then supMontaLinha(locLinha, "Recurso Especial", 20, "E", 55)
		If snpRelatorio("idRecurso").value = 6 Then supMontaLinha(locLinha, "Recurso Extraordinário", 22, "E", 55)
		
		' The category is printed only when it is non-zero: a two-character code at column 91 and
		' up to 35 characters of description.
		If snpRelatorio("cdCatEmpenho").value <> 0 Then
			supMontaLinha(locLinha, "Categoria:", 10, "E", 80)
			supMontaLinha(locLinha, snpRelatorio("cdCatEmpenho").value, 2, "D", 91)
			
			' Buscando a descrição da categoria de empenho
			glbSQL = "Select dsCatEmpenho From CategoriaEmpenho Where cdCatEmpenho = " & snpRelatorio("cdCatEmpenho").value
			
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.trsOpenSnapshot, glbPlataforma) Then
				VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			If Not glbSnapShot.EOF Then
				supMontaLinha(locLinha, Mid(glbSnapShot("dsCatEmpenho").value, 1, 35), 35, "E", 94)
			End If
			
			glbSnapShot.Close()
			
		End If
		
		
		supImprimeLinha(locLinha, "")
		
	End Sub
	
	''' <summary>
	''' The column titles line up with the positions used by funListaRetencoes for its rows.
	''' </summary>
	Public Sub subImprimeCabecalhoRetencoes()
		supImprimeLinha("------------------------------------------------------------ Retenções -------------------------------------------------------------", "")
		supImprimeLinha("   Tipo de Conta  Conta Descrição                      Valor  Historico                 Complemento Histórico                       ", "<N>")
		supImprimeLinha("", "")
	End Sub
	
	''' <summary>
	''' Used after a page break to repeat the report heading together with the cost-centre section
	''' heading.
	''' </summary>
	Public Sub ImprimeCabecalhoCCusto()
		subImprimeCabecalho()
		supImprimeLinha("-------------------------------------- Movimentação de Centro de Custos ------------------------------------------------------------", "")
		supImprimeLinha("                                                                                                            L-Lançamento   E-Estorno", "<N>")
		
		supImprimeLinha("                     Código  Descrição                                                                                     Valor    ", "<N>")
		supImprimeLinha("", "")
	End Sub
	
	''' <summary>
	''' Prints the report heading followed by the title and the column headings of the disbursement
	''' schedule.
	''' </summary>
	Public Sub ImprimeCabecalhoCronogramaDesembolso()
		subImprimeCabecalho()
		supMontaLinha(locLinha, "Cronograma de Desembolso", 24, "D", 20)
		supImprimeLinha(locLinha, "")
		supMontaLinha(locLinha, "Mês          Valor", 18, "D", 22)
		supImprimeLinha(locLinha, "")
	End Sub
	
	Private Function funBuscaCaracteristicaPeculiar(ByVal parCaracteristicaPeculiar As Integer) As String
		
		' Delegates to FugObterDescricaoCaracteristicaPeculiar and returns its text unchanged.
		funBuscaCaracteristicaPeculiar = FugObterDescricaoCaracteristicaPeculiar(parCaracteristicaPeculiar)
		
	End Function
	
End Class
