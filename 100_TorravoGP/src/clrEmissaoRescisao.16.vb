' Prints the rescission slip's detail block: earnings, discount and advantage items in two
' columns, then a totals line, and pads the block to a fixed line count. It also grows the row
' array behind the registration grid and looks up bank and agency data. The shared glbSQL field
' holds both the SQL text and the pending print line, so any query overwrites a half-built line.
' locQtVerba counts printed lines across all three sections. A page break goes through
' ImpressaoTilibraContinua and then ImpressaoTilibraCabecalho.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports GP.Dominio

Partial Public Class clrEmissaoRescisao
	Inherits SUControlador

	''' <summary>
	''' Runs the 'P', 'D' and 'V' sections one after another, each nested in the success branch of
	''' the one before. If any query fails, the later sections, the totals and the padding are all
	''' skipped.
	''' </summary>
	Private Sub ImpressaoTilibraVerbas()
		
		glbSQL = "SELECT * from FichaFinanceira "
		glbSQL = glbSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
		glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio("cdMatricula").Value
		glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value
		' The date is sent as a #mm/dd/yyyy# literal, so the month comes before the day whatever
		' the locale.
		glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(locdtFichaRescisao, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
		glbSQL = glbSQL & " and tpCategoria = 'P'"
		glbSQL = glbSQL & " and sqHabilitacao > 0"
		glbSQL = glbSQL & " order by FichaFinanceira.cdVerba"
		
		' Not applied to a True (-1) result gives 0, so the branch runs only when
		' supCreateRecordset reports success.
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpVerba)) = 0 Then
			glbSQL = ""
			locQtVerba = 0
			
			' The four totals are read before any item is printed, for the same registration,
			' contract, date and calculation type. The item code for each comes from
			' funVerbaPersonalizada. They are used only in the totals line at the end.
			LocBruto = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", 155, "V"), " ")

			locDesconto = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", 156, "V"), " ")

			LocLiquido = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", 13, "V"), " ")

			locVantagem = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", 157, "V"), " ")

			' Clears the buffer again after the totals lookups, so the first item always starts a
			' new left column.
			glbSQL = ""
			
			Do While Not snpVerba.EOF()

				' The check runs before every item, but locQtVerba only changes when a line is
				' printed, which also empties glbSQL. So a break never splits a pair. At most 15
				' lines (counts 0 to 14) fit before the next item forces a new page.
				If locQtVerba > 14 Then
					ImpressaoTilibraContinua()
					ImpressaoTilibraCabecalho()
					locQtVerba = 0
				End If

                'calcular máscara de valor
                locComplemento.Value = snpVerba("vlComplemento").Value

                ' A stored flag of "B" prints as a blank, so the R column is empty for those
                ' items.
                LocInRetificacao.Value = If(snpVerba("inRetificacao").Value = "B", " ", snpVerba("inRetificacao").Value)

			    ' Truncates to two decimals, adds thousands grouping, then right-aligns in 13
			    ' characters. For example, 1234.567 becomes 1234.56, shown with grouping and
			    ' padded on the left.
			    locValor.Value = VB6Methods.Format6(VB6Methods.Format6(CStr(TruncaDecimal(snpVerba("vlMensal").Value, 2)), "##,###,##0.00", 0, 0), "@@@@@@@@@@@@@", 0, 0)
				
				' Items are paired two per line. An empty buffer means this item is the left
				' column, and it is only kept. The right one is added after five spaces and the
				' whole line is printed.
				If glbSQL = "" Then
                    '<<< Campo renomeado: de verbaCategoria.DsVerba para DsVerba, conforme tabela Verba: 
                    '<<< Campo renomeado: de e.vlComplemento para vlComplemento, conforme tabela Verba: 
                    glbSQL = Mid(snpVerba("DsVerba").Value, 1, 36) & Space(36 - VB6Methods.Len6(Mid(snpVerba("DsVerba").Value, 1, 36))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
				Else
                    '<<< Campo renomeado: de verbaCategoria.DsVerba para DsVerba, conforme tabela Verba: 
                    '<<< Campo renomeado: de e.vlComplemento para vlComplemento, conforme tabela Verba: 
                    glbSQL = glbSQL & VB6Methods.String6(5, " ") & Mid(snpVerba("DsVerba").Value, 1, 36) & Space(36 - VB6Methods.Len6(Mid(snpVerba("DsVerba").Value, 1, 36))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
					
					supImprimeLinha(glbSQL, "")
					locQtVerba = locQtVerba + 1
					
					glbSQL = ""
				End If
				snpVerba.MoveNext()
			Loop 
			
			' An odd item count leaves a left column unprinted, so it is flushed here as a
			' one-column line.
			If glbSQL <> "" Then
				supImprimeLinha(glbSQL, "")
				locQtVerba = locQtVerba + 1
			End If

            ' This header introduces the 'D' query below, not the items just printed.
            locCabecalho.Value = "DESCRIÇÃO (DESCONTOS) ---------------------- R         VALOR      DESCRIÇÃO (DESCONTOS) ---------------------- R         VALOR"
			
			' The header needs two lines, so 14 or more used lines forces a new page first. In
			' that case this header line itself is not printed.
			If locQtVerba > 13 Then
				ImpressaoTilibraContinua()
				ImpressaoTilibraCabecalho()
				locQtVerba = 0
			Else
				supImprimeLinha("", "")
				
				supImprimeLinha(locCabecalho.Value, "")
				
				locQtVerba = locQtVerba + 2
			End If
			
			glbSQL = "SELECT * from FichaFinanceira "
			glbSQL = glbSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
			glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio("cdMatricula").Value
			glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value
			glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(locdtFichaRescisao, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
			glbSQL = glbSQL & " and tpCategoria = 'D'"
			glbSQL = glbSQL & " and sqHabilitacao > 0"
			glbSQL = glbSQL & " order by FichaFinanceira.cdVerba"
			
			' Reuses snpVerba for the 'D' items. Their pairing, page breaks and line counting
			' match the first section.
			If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpVerba)) = 0 Then
				glbSQL = ""
				Do While Not snpVerba.EOF()
					
					If locQtVerba > 14 Then
						ImpressaoTilibraContinua()
						ImpressaoTilibraCabecalho()
						locQtVerba = 0
					End If

                    'calcular máscara de valor
                    locComplemento.Value = snpVerba("vlComplemento").Value

                    LocInRetificacao.Value = If(snpVerba("inRetificacao").Value = "B", " ", snpVerba("inRetificacao").Value)

				    locValor.Value = VB6Methods.Format6(VB6Methods.Format6(CStr(TruncaDecimal(snpVerba("vlMensal").Value, 2)), "##,###,##0.00", 0, 0), "@@@@@@@@@@@@@", 0, 0)
					
					If glbSQL = "" Then
                        '<<< Campo renomeado: de verbaCategoria.DsVerba para DsVerba, conforme tabela Verba: 
                        '<<< Campo renomeado: de e.vlComplemento para vlComplemento, conforme tabela Verba: 
                        glbSQL = Mid(snpVerba("DsVerba").Value, 1, 36) & Space(36 - VB6Methods.Len6(Mid(snpVerba("DsVerba").Value, 1, 36))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
					Else
                        '<<< Campo renomeado: de verbaCategoria.DsVerba para DsVerba, conforme tabela Verba: 
                        '<<< Campo renomeado: de e.vlComplemento para vlComplemento, conforme tabela Verba: 
                        glbSQL = glbSQL & VB6Methods.String6(5, " ") & Mid(snpVerba("DsVerba").Value, 1, 36) & Space(36 - VB6Methods.Len6(Mid(snpVerba("DsVerba").Value, 1, 36))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
						
						supImprimeLinha(glbSQL, "")
						locQtVerba = locQtVerba + 1
						
						glbSQL = ""
					End If
					snpVerba.MoveNext()
				Loop 
				
				
				' The buffer is cleared here so the next section's header logic starts from an
				' empty line.
				If glbSQL <> "" Then
					supImprimeLinha(glbSQL, "")
					glbSQL = ""
					locQtVerba = locQtVerba + 1
				End If
				
				' Imprimindo as Verbas da Tela de Vantagens
				If locQtVerba > 13 Then
					ImpressaoTilibraContinua()
					ImpressaoTilibraCabecalho()
					locQtVerba = 0
				End If
				
                locCabecalho.Value = "DESCRIÇÃO (VANTAGENS) ---------------------- R         VALOR      DESCRIÇÃO (VANTAGENS) ---------------------- R         VALOR"
				If locQtVerba > 13 Then
					ImpressaoTilibraContinua()
					ImpressaoTilibraCabecalho()
					locQtVerba = 0
				Else
					supImprimeLinha("", "")
					
					supImprimeLinha(locCabecalho.Value, "")
					
					locQtVerba = locQtVerba + 2
				End If
				
				glbSQL = "SELECT * from FichaFinanceira "
				glbSQL = glbSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
				glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio("cdMatricula").Value
				glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value
				glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(locdtFichaRescisao, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
				glbSQL = glbSQL & " and tpCategoria = 'V'"
				glbSQL = glbSQL & " and sqHabilitacao > 0"
				glbSQL = glbSQL & " order by FichaFinanceira.cdVerba"
				
				' The 'V' items go through the same pairing loop. The totals and padding below run
				' only when this query succeeds.
				If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpVerba)) = 0 Then
					glbSQL = ""
					
					Do While Not snpVerba.EOF()
						
						If locQtVerba > 14 Then
							ImpressaoTilibraContinua()
							ImpressaoTilibraCabecalho()
							locQtVerba = 0
						End If
						
                        'calcular máscara de valor
                        locComplemento.Value = snpVerba("vlComplemento").Value
                        LocInRetificacao.Value = If(snpVerba("inRetificacao").Value = "B", " ", snpVerba("inRetificacao").Value)

                        locValor.Value = VB6Methods.Format6(VB6Methods.Format6(CStr(TruncaDecimal(snpVerba("vlMensal").Value, 2)), "##,###,##0.00", 0, 0), "@@@@@@@@@@@@@", 0, 0)
						
						If glbSQL = "" Then
                            '|| 36 VERBA || 10 COMPLEMENTO || 1 INRETIFICACAO || 14 VALOR
                            '<<< Campo renomeado: de verbaCategoria.DsVerba para DsVerba, conforme tabela Verba: 
                            '<<< Campo renomeado: de e.vlComplemento para vlComplemento, conforme tabela Verba: 
                            glbSQL = Mid(snpVerba("DsVerba").Value, 1, 36) & Space(36 - VB6Methods.Len6(Mid(snpVerba("DsVerba").Value, 1, 36))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value

						Else
                            '<<< Campo renomeado: de verbaCategoria.DsVerba para DsVerba, conforme tabela Verba: 
                            '<<< Campo renomeado: de e.vlComplemento para vlComplemento, conforme tabela Verba: 
                            glbSQL = glbSQL & VB6Methods.String6(5, " ") & Mid(snpVerba("DsVerba").Value, 1, 36) & Space(36 - VB6Methods.Len6(Mid(snpVerba("DsVerba").Value, 1, 36))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
							
							supImprimeLinha(glbSQL, "")
							locQtVerba = locQtVerba + 1
							
							glbSQL = ""
						End If
						snpVerba.MoveNext()
					Loop 
					
					If glbSQL <> "" Then
						supImprimeLinha(glbSQL, "")
						glbSQL = ""
						locQtVerba = locQtVerba + 1
					End If
					
					' The totals line needs a blank line before it, so a nearly full page is
					' broken first.
					If locQtVerba > 13 Then
						ImpressaoTilibraContinua()
						ImpressaoTilibraCabecalho()
						locQtVerba = 0
					End If
					
					supImprimeLinha("", "")
	                ' Each total has its own mask and field width. Discounts use a 12-character
	                ' field, and the other three use 16.
	                supImprimeLinha("TOTAL PROVENTOS:" & VB6Methods.Format6(VB6Methods.Format6(LocBruto, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & " TOTAL VANTAGENS: " & VB6Methods.Format6(VB6Methods.Format6(locVantagem, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & " TOTAL DESCONTOS: " & VB6Methods.Format6(VB6Methods.Format6(locDesconto, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & " LÍQUIDO: " & VB6Methods.Format6(VB6Methods.Format6(LocLiquido, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0), "")

					locQtVerba = locQtVerba + 2
					
					' Pads with blank lines until the count reaches 16, so the block always ends
					' at the same height. For example, a count of 10 prints six more lines.
					Do While locQtVerba <= 15
						supImprimeLinha(" ", "")
						
						locQtVerba = locQtVerba + 1
					Loop 
				End If
			End If
		End If
	End Sub
	
	''' <summary>
	''' Adds one empty slot to locEmissao, keeping its contents. The grid's row count is then set to
	''' the new upper bound. For example, an upper bound of 3 becomes 4, and the grid shows 4 rows.
	''' </summary>
	Private Sub IncluiNovaLinha()
		
		ReDim Preserve locEmissao(VB6ArrayMethods.UBound6(locEmissao, 1) + 1)
		
		Me.trgmatricula.Rows = VB6ArrayMethods.UBound6(locEmissao, 1)
        Me.trgmatricula.Refresh(0)

	End Sub
	
	''' <summary>
	''' Returns the DgAgencia field of the first Agencia row matching the bank and agency numbers.
	''' It returns "" when no row matches or the query fails. Both arguments are put into the SQL
	''' without quotes, so they must be numeric.
	''' </summary>
	Private Function LeAgencia(ByVal PBanco As Object, ByVal PAgencia As Object) As String
		
		Dim snpAgencia As DAORecordset
		
		LeAgencia = ""
		
		
		' Overwrites glbSQL, so it must not be called while ImpressaoTilibraVerbas holds a pending
		' line there.
		glbSQL = "SELECT * FROM Agencia where NrBanco = " & PBanco & " And NrAgencia = " & PAgencia
		
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpAgencia)) = 0 Then
			
            '<<< Alterado, considerando 1 tabelas, conforme campos Agencia: NmAgencia, DgAgencia
			
			If Not snpAgencia.EOF Then
				LeAgencia = snpAgencia("DgAgencia").Value
			End If
			
			' Closes only after a successful query, because on failure the local recordset was
			' never opened.
			snpAgencia.Close()
		End If
		
	End Function
	
	''' <summary>
	''' Returns the bank name for the number, or a single space when nothing matches or the query
	''' fails. LeAgencia returns "" in those cases instead. The lookup uses the shared snpWk
	''' recordset and glbSQL, replacing whatever they held.
	''' </summary>
	Private Function LeBanco(ByVal PBanco As Object) As String
		
		LeBanco = " "
		
		glbSQL = "SELECT NmBanco FROM Banco where NrBanco = " & PBanco
		
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWk)) = 0 Then
			
            '<<< Alterado, considerando 1 tabelas, conforme campos Banco: nmBanco
			
			If Not snpWk.EOF Then
				LeBanco = snpWk("NmBanco").Value
			End If
			
		End If
		
	End Function
	
End Class
