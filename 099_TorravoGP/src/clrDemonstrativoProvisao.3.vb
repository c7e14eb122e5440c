' Drives a provision statement form that resets its selection fields on load, clear and unload,
' and prints header-aware detail lines for job titles and organisation levels. Its main
' calculation, Leitura13sPagtos, walks month by month from January to the month of a given date.
' For each month it totals advance and 13th-salary amounts from installment, provision and
' financial-record tables. It appends one row per month with a positive total to the shared
' LocAdto13s array. Queries run one at a time through the shared glbSQL text and glbSnapShot
' recordset, so each recordset is closed before the next query is built.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrDemonstrativoProvisao
	Inherits SUControlador

	Public Sub sbbButtonBar_Limpa()
		
		Try
			' The cancel flag is set to False here and to True in Form_Unload, so a cleared form
			' counts as active again.
			glbRelatorioCancelado = False
			
			chkAdto13Slr.Value = System.Windows.Forms.CheckState.Unchecked
			
			mskDtDe.Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub Form_Load()
		
		' ficha 1660
		Try
			'Escolhe cores, fontes e cor do form de acordo com o monitor
			ajustaPropriedadesPadrao(Me.Form)
			
			' Adding one month and then subtracting one day gives the month's last day; if
			' glbDtRef is the first of April, this yields 30 April.
			dadosSelecaoFuncionario.dtDe = CStr(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)))
			
			mskDtDe.Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
			
			dadosSelecaoFuncionario.nrNivelTotalizacao = 1
			
			glbNomeEmpresa = LeNomeEmpresa("Empresa")
			
			' -1 is the Visual Basic True value; Form_Unload sets this back to 0.
			dadosSelecaoFuncionario.inOrganogramaQuebra = CShort(-1)
			
			locInConsMesFerias = zzzLeituraInstalacaoProvisaoFerias()
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	
	Public Sub Leitura13sPagtos(ByVal PMatricula As Object, ByVal PContrato As Object, ByVal PVinculo As Object, ByVal PData As Object, ByVal PVlAdto13sTransferido As Object)
		
		Dim LocVerba As Short
		Dim LocVerba13 As Short
		Dim locVerbaAdtoSlr As Short
		Dim locVerbaAdtoSlr13 As Short
		Dim LocDtCalculoUltimo As String
		Dim LocDataCalculo As String
		Dim locVlAdto13s As Double
		Dim locAdtoSlr13 As Double
		Dim locAdtoSlr As Double
		Dim locDtCalculo As Short
		
		' Four item codes are resolved from PVinculo with fixed numeric keys; the financial-record
		' queries below filter on them.
		LocVerba = BuscaVerbaVinculo(PVinculo, 1136)
		LocVerba13 = BuscaVerbaVinculo(PVinculo, 1137)
		locVerbaAdtoSlr = BuscaVerbaVinculo(PVinculo, 1118)
		locVerbaAdtoSlr13 = BuscaVerbaVinculo(PVinculo, 1130)
		
		LocDtCalculoUltimo = ""
		' The loop starts on 1 January of PData's year and advances one month per pass, so a PData
		' in March gives three passes: January, February and March.
		LocDataCalculo = "01/01/" & Year(PData)
		

		For modComum.x = 1 To CShort(Month(PData))

			locVlAdto13s = CDbl(0)
			locAdtoSlr13 = CDbl(0)
			locAdtoSlr = CDbl(0)
			' The installment and provision lookups run only when a transferred value is supplied;
			' with Null, the month's totals come from the financial records alone.
			If Not IsNull(PVlAdto13sTransferido) Then
				glbSQL = "Select * from Periodo13sParcelas"
				glbSQL = glbSQL & " where Periodo13sParcelas.cdMatricula = " & PMatricula
				locSQL = glbSQL & " and Periodo13sParcelas.sqContrato = " & PContrato
				' Dates are written as mm/dd/yyyy inside # delimiters, the form this SQL dialect
				' expects for date literals.
				glbSQL = glbSQL & " and dtParcela = #" & VB6Methods.Format6(LocDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & " and tp13Salario = 'A'"

				' If any query fails, control jumps to Saida and the method ends quietly, keeping
				' the rows already appended for earlier months.
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
					GoTo Saida
				End If

				If Not glbSnapShot.EOF Then
					locVlAdto13s = CDbl(glbSnapShot("vlCalculado").Value)
				End If

				glbSnapShot.Close()

				If locVlAdto13s > 0 Then
					glbSQL = "Select * from Periodo13sAquisicaoProvisao"
					glbSQL = glbSQL & " where cdMatricula = " & PMatricula
					locSQL = glbSQL & " and sqContrato = " & PContrato
					locSQL = glbSQL & " and nrAnoPeriodo = " & Year(CDate(LocDataCalculo))
					glbSQL = glbSQL & " and dtProvisao = #" & VB6Methods.Format6(LocDataCalculo, "mm/dd/yyyy", 0, 0) & "#"

					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
						GoTo Saida
					End If

					If Not glbSnapShot.EOF Then
						locAdtoSlr = CDbl(glbSnapShot("vlProv13sPagoAdqFGTS").Value)
					End If

					glbSnapShot.Close()
				End If
			End If

			glbSQL = "Select cdVerba, inRetificacao, vlMensal from FichaFinanceira "
			glbSQL = glbSQL & " Where (cdMatricula = " & PMatricula
			glbSQL = glbSQL & "   and sqContrato = " & PContrato & ")"
			glbSQL = glbSQL & "   and dtCompetencia = #" & VB6Methods.Format6(LocDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & "   and tpCalculo = 9 and sqHabilitacao = 1"
			glbSQL = glbSQL & "   and (cdVerba = " & LocVerba
			glbSQL = glbSQL & "    or  cdVerba = " & LocVerba13 & ")"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
				GoTo Saida
			End If

			' The flag becomes -1 once any row with calculation type 9 is read, and the type 3 or
			' 5 query below then runs only when none was found.
			locDtCalculo = CShort(0)

			Do While Not glbSnapShot.EOF
				If glbSnapShot("cdVerba").Value = LocVerba Then
					' Rows marked B or C add to the total and any other mark subtracts, so one row
					' marked B for 100 and one unmarked row for 30 give 70.
					If glbSnapShot("inRetificacao").Value = "B" Or glbSnapShot("inRetificacao").Value = "C" Then
						locVlAdto13s = locVlAdto13s + glbSnapShot("vlMensal").Value
					Else
						locVlAdto13s = locVlAdto13s - glbSnapShot("vlMensal").Value
					End If
				Else
					If glbSnapShot("inRetificacao").Value = "B" Or glbSnapShot("inRetificacao").Value = "C" Then
						locAdtoSlr13 = locAdtoSlr13 + glbSnapShot("vlMensal").Value
					Else
						locAdtoSlr13 = locAdtoSlr13 - glbSnapShot("vlMensal").Value
					End If
				End If
				locDtCalculo = CShort(-1)
				glbSnapShot.MoveNext()
			Loop 

			glbSnapShot.Close()

			If Not locDtCalculo Then
				glbSQL = "Select cdVerba, inRetificacao, vlMensal from FichaFinanceira "
				glbSQL = glbSQL & " Where (cdMatricula = " & PMatricula
				glbSQL = glbSQL & "   and sqContrato = " & PContrato & ")"
				glbSQL = glbSQL & "   and dtCompetencia = #" & VB6Methods.Format6(LocDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & "   and (tpCalculo = 3 or tpCalculo = 5) "
				glbSQL = glbSQL & "   and (cdVerba = " & LocVerba
				glbSQL = glbSQL & "    or  cdVerba = " & LocVerba13 & ")"

				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
					GoTo Saida
				End If

				Do While Not glbSnapShot.EOF
					If glbSnapShot("cdVerba").Value = LocVerba Then
						If glbSnapShot("inRetificacao").Value = "B" Or glbSnapShot("inRetificacao").Value = "C" Then
							locVlAdto13s = locVlAdto13s + glbSnapShot("vlMensal").Value
						Else
							locVlAdto13s = locVlAdto13s - glbSnapShot("vlMensal").Value
						End If
					Else
						If glbSnapShot("inRetificacao").Value = "B" Or glbSnapShot("inRetificacao").Value = "C" Then
							locAdtoSlr13 = locAdtoSlr13 + glbSnapShot("vlMensal").Value
						Else
							locAdtoSlr13 = locAdtoSlr13 - glbSnapShot("vlMensal").Value
						End If
					End If
					glbSnapShot.MoveNext()
				Loop 
				glbSnapShot.Close()
			End If

			glbSQL = "Select cdVerba, dtCompetencia, inRetificacao, vlMensal from FichaFinanceira "
			glbSQL = glbSQL & " Where (cdMatricula = " & PMatricula
			glbSQL = glbSQL & "   and sqContrato = " & PContrato & ")"
			glbSQL = glbSQL & "   and dtCompetencia = #" & VB6Methods.Format6(LocDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & "   and (tpCalculo = 5 or tpCalculo = 3)"
			glbSQL = glbSQL & "   and (cdVerba = " & locVerbaAdtoSlr
			glbSQL = glbSQL & "    or  cdVerba = " & locVerbaAdtoSlr13 & ")"
			glbSQL = glbSQL & "    order by dtCompetencia Desc"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
				GoTo Saida
			End If

			Do While Not glbSnapShot.EOF
				' Only competences up to the current month count; the first matching row sets
				' LocDtCalculoUltimo, which then stays fixed for all later months.
				If VB6Methods.Format6(LocDataCalculo, "yyyy/mm", 0, 0) >= VB6Methods.Format6(glbSnapShot("DtCompetencia").Value, "yyyy/mm", 0, 0) Then
					If Not VB6Methods.IsDate6(LocDtCalculoUltimo) Then
						LocDtCalculoUltimo = CStr(glbSnapShot("DtCompetencia").Value)
					End If
					If glbSnapShot("cdVerba").Value = locVerbaAdtoSlr Or glbSnapShot("cdVerba").Value = locVerbaAdtoSlr13 Then
						If glbSnapShot("inRetificacao").Value = "B" Or glbSnapShot("inRetificacao").Value = "C" Then
							locAdtoSlr = locAdtoSlr + glbSnapShot("vlMensal").Value
						Else
							locAdtoSlr = locAdtoSlr - glbSnapShot("vlMensal").Value
						End If
					End If
				End If
				glbSnapShot.MoveNext()
			Loop 

			glbSnapShot.Close()

			' A row is kept when any one of the three totals is positive, so a month with every
			' value zero or negative adds nothing.
			If locVlAdto13s > 0 Or locAdtoSlr13 > 0 Or locAdtoSlr > 0 Then
				' The array grows by one and keeps its contents; UBound6 then points at the new
				' last slot, which receives the month, the combined 13th total and the salary
				' advance total.
				ReDim Preserve LocAdto13s(VB6ArrayMethods.UBound6(LocAdto13s, 1) + 1)
				LocAdto13s(VB6ArrayMethods.UBound6(LocAdto13s, 1)).campo1 = LocDataCalculo
				' The 13th total and its salary part are stored as one sum, so 100 and -20 give
				' "80".
				LocAdto13s(VB6ArrayMethods.UBound6(LocAdto13s, 1)).campo2 = CStr(locVlAdto13s + locAdtoSlr13)
				LocAdto13s(VB6ArrayMethods.UBound6(LocAdto13s, 1)).campo3 = CStr(locAdtoSlr)
			End If

			LocDataCalculo = CStr(VB6VariantMethods.DateAdd6("m", 1, LocDataCalculo))
		Next

		Exit Sub

Saida:

	End Sub
	
	Public Sub Form_Unload(ByRef Cancel As Short)
		
		Try
			glbRelatorioCancelado = True
			
			dadosSelecaoFuncionario.inOrganogramaQuebra = 0
			' Restores the shared selection to the whole reference month before the form closes,
			' with dtAte at the month's last day.
			dadosSelecaoFuncionario.dtDe = glbDtRef
			dadosSelecaoFuncionario.dtAte = CStr(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)))
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Private Sub ImprimeDetalhe(ByRef pLinha As String)
		
		supImprimeLinha(pLinha, "")
		' When printing the line started a new page, the header is printed again before any
		' further detail.
		If glbSaltouPagina Then
			Cabecalho()
		End If
		
	End Sub
	
	Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)
		
		' glbSQL is reused here as a text buffer for the "code - description" line.
		glbSQL = CStr(parCdCargo) & " - " & parDsCargo
		supImprimeLinha(glbSQL, "<N>")
		ImprimeDetalhe("")
		' Clears the title-break flag once the title has been printed.
		locQuebrouCargo = 0
		
	End Sub
	
	Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
		Dim x As Short
		
		' A level of zero prints nothing, and the level names print only in analytic mode.
		If parNivel Then
			If dadosSelecaoFuncionario.inAnalitico Then
				For x = 1 To parNivel
					' Each level name is indented by as many spaces as its Nivel value.
					glbSQL = VB6Methods.String6(LocTabNiveis13(x).Nivel, " ") & LocTabNiveis13(x).nome
					supImprimeLinha(glbSQL, "<N>")
				Next x
				
				ImprimeDetalhe("")
			End If
		End If
		
	End Sub
End Class
