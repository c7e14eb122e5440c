' Two helpers of the form that share class-level state. CalculaValor picks one of ten running
' totals by PTipo and copies it into locValor. It then adds or subtracts the monthly or integral
' amount of the current glbSnapShot row, with a sign set by category and rectification code, and
' writes locValor back into the same total. CarregaEndereco builds an address query from the
' current snpFuncionario row and opens it into snpEndereco. Both read records positioned
' elsewhere, so the caller must first move glbSnapShot or snpFuncionario to the wanted row.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Friend Class frmFuPrGera
	Inherits frmBase
	
	''' <summary>
	''' PValor "M" selects vlMensal and any other value selects vlIntegral. POperacao "+" means add
	''' and any other value means subtract, though the sign can be inverted below. pDecimo is only
	''' consulted when PTipo is 15 under category P or V with rectification "C".
	''' </summary>
	Private Sub CalculaValor(ByVal PTipo As Object, ByVal POperacao As Object, ByVal PValor As Object, ByVal pDecimo As Object)
		
		' Any PTipo outside 9 to 17 falls into Case Else, so it both reads and writes
		' locVlAmortizacao1. For example, PTipo 3 adjusts the amortization total.
		Select Case PTipo
			Case 9 ' Remuneracao Bruta
				locValor = locVlRemBru
				
			Case 10 ' Remuneracao Liquida
				locValor = locVlRemLiq
				
			Case 11 ' Penção Bruta
				locValor = locVlPenBru
				
			Case 12 ' Pensão Liquida
				locValor = locVlPenLiq
				
			Case 13 ' Aposentadoria bruta
				locValor = locVlApoBru
				
			Case 14 ' Aposentadoria liquida
				locValor = locVlApoLiq
				
			Case 15 ' Pensao Conversao
				locValor = locVlConPes
				
			Case 16 ' Pensao Beneficiario
				locValor = locVlConPat
				
			Case 17 ' BENEFICIO 1
				locValor = locVlBeneficio1
				
			Case Else ' Amortizacao Emprestimo
				locValor = locVlAmortizacao1
				
		End Select
		
		' The sign is inverted in three cases: category P or V with rectification "D", category D
		' with "C", and category F with anything but "B". Every other combination applies
		' POperacao as given.
		Select Case glbSnapShot("TpCategoria").Value
			Case "P", "V" ' V-Pensao
				Select Case glbSnapShot("inRetificacao").Value
					Case "C"
						' Under rectification "C", one combination leaves locValor unchanged:
						' PTipo 15, pDecimo true, competence month 12 and locTpCalculo 9. Every
						' other path applies the sign as given.
						If PTipo = 15 Then
							If pDecimo Then
								' Mid takes the first two characters of the formatted competence,
								' so "12/2008" yields 12. Val returns 0 for non-numeric text,
								' which therefore never matches 12.
								If Val(Mid(mskdtCompetencia.FormattedText, 1, 2)) = 12 Then
									' ### DECIMO TERCEIRO
									If locTpCalculo = 9 Then
										' 09.08.1993 - CARREGA O VALOR INTEGRAL QUANDO POSSUI BENEFICIO
										'              ACERTO PARA INTEGRAL
									ElseIf POperacao = "+" Then 
										' The amount is added here because locTpCalculo is not 9.
										locValor = locValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
									Else
										locValor = locValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
									End If
								Else
									If POperacao = "+" Then
										locValor = locValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
									Else
										locValor = locValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
									End If
								End If
							Else
								If POperacao = "+" Then
									locValor = locValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
								Else
									locValor = locValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
								End If
							End If
								
						Else
							If POperacao = "+" Then
								locValor = locValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
							Else
								locValor = locValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
							End If
						End If
					
					' Inverted case. With POperacao "+", vlMensal 150 and locValor 1000, the
					' result is 850.
					Case "D"
						If POperacao = "+" Then
							locValor = locValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
						Else
							locValor = locValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
						End If
					
					Case Else
						If POperacao = "+" Then
							locValor = locValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
						Else
							locValor = locValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
						End If
				End Select
			' For category D the inversion is on "C", the opposite of the P/V branch. "D" and any
			' other code keep the requested sign.
			Case "D" ' PENSIONISTA DIVORCIADO
				Select Case glbSnapShot("inRetificacao").Value 
					Case "C"
						' With POperacao "+", PValor "M", vlMensal 200 and a total of 1000, the
						' total becomes 800.
						If POperacao = "+" Then
							locValor = locValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
						Else
							locValor = locValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
						End If
					
					Case "D"
						If POperacao = "+" Then
							locValor = locValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
						Else
							locValor = locValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
						End If
					
					Case Else
						If POperacao = "+" Then
							locValor = locValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
						Else
							locValor = locValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
						End If
				End Select
			' Only rectification "B" keeps the requested sign. Any other code, including an empty
			' one, inverts it.
			Case "F" ' 26.10.1993 - Desconto diferenciado para Filho Adotivo
				If glbSnapShot("inRetificacao").Value = "B" Then
					If POperacao = "+" Then
						locValor = locValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
					Else
						locValor = locValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
					End If
				Else
					If POperacao = "+" Then
						locValor = locValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
					Else
						locValor = locValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
					End If
				End If
			' Categories other than P, V, D and F always apply POperacao as given, whatever the
			' rectification code.
			Case Else
				If POperacao = "+" Then
					locValor = locValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
				Else
					locValor = locValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
				End If
		End Select
		
		' This write-back must mirror the case list at the top. If a PTipo were added to one
		' Select and not the other, the value would be read from one total and stored into
		' another.
		Select Case PTipo
			Case 9 ' Remuneracao Bruta
				locVlRemBru = locValor
				
			Case 10 ' Remuneracao Liquida
				locVlRemLiq = locValor
				
			Case 11 ' Penção Bruta
				locVlPenBru = locValor
				
			Case 12 ' Pensão Liquida
				locVlPenLiq = locValor
				
			Case 13 ' Aposentadoria bruta
				locVlApoBru = locValor
				
			Case 14 ' Aposentadoria liquida
				locVlApoLiq = locValor
				
			Case 15 ' Pensao Conversao
				locVlConPes = locValor
				
			Case 16 ' Pensao Beneficiario
				locVlConPat = locValor
				
			Case 17 ' BENEFICIO 1
				locVlBeneficio1 = locValor
				
			Case Else ' Amortizacao Emprestimo
				locVlAmortizacao1 = locValor
				
		End Select
		
	End Sub
	
	' 12/11/2008
	Private Sub CarregaEndereco()
		
		
		' A street code of zero selects the free-text address held in EnderecoPessoa. Constant
		' literal columns stand in for the street fields. Both branches alias the street name as
		' nmLogradouro, so readers of snpEndereco find it under that column name.
		If snpFuncionario("cdLogradouro").Value = 0 Then
			glbSQL = "Select Pais.*, EnderecoPessoa.cdBairro, EnderecoPessoa.CdCep as CdCep, EnderecoPessoa.dsEndereco as nmLogradouro, EnderecoPessoa.dsEndereco,"
			glbSQL = glbSQL & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"
			glbSQL = glbSQL & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio,"
			glbSQL = glbSQL & " '0' as cdLogradouro, '0' as nrSegmento, ' ' as dsSegmento, '0' as cdTipoLogradouro, ' ' as NaTipoLogradouro"
			glbSQL = glbSQL & " FROM Pessoa, EnderecoPessoa, Pais, UnidadeFederacao, Municipio"
			' The person key is inserted unquoted into the SQL text, so it is expected to hold a
			' numeric value.
			glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = " & snpFuncionario("Pessoa").Value
			glbSQL = glbSQL & " and Pessoa.cdPessoa = EnderecoPessoa.cdPessoa"
			glbSQL = glbSQL & " and Pessoa.cdPais = Pais.cdPais"
			' The UF and municipality are matched through the person's own country, UF and
			' municipality codes.
			glbSQL = glbSQL & " and (UnidadeFederacao.cdUF = Pessoa.cdUF"
			glbSQL = glbSQL & " and  UnidadeFederacao.cdPais = Pessoa.cdPais)"
			glbSQL = glbSQL & " and (Municipio.cdMunicipio = Pessoa.cdMunicipio"
			glbSQL = glbSQL & " and  Municipio.cdUF = Pessoa.cdUF"
			glbSQL = glbSQL & " and  Municipio.cdPais = Pessoa.cdPais)"
			
		Else
			' This branch locates the exact street segment. It adds the street-type and
			' neighborhood data, which the free-text branch does not return.
			glbSQL = "Select Pais.*, TipoLogradouro.*,"
			glbSQL = glbSQL & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"
			glbSQL = glbSQL & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio,"
            glbSQL = glbSQL & " Logradouro.cdLogradouro, Logradouro.nmLogradouro as nmLogradouro, Logradouro.naLogradouro,"
			glbSQL = glbSQL & " PosicaoLogradouro.nrSegmento, PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP,"
			glbSQL = glbSQL & " Bairro.cdBairro, Bairro.nmBairro "
			glbSQL = glbSQL & " from Pais, UnidadeFederacao, Municipio, Logradouro, PosicaoLogradouro, TipoLogradouro, Bairro"
			' The five keys read from snpFuncionario (country, UF, municipality, street and
			' segment) pick one PosicaoLogradouro row. The joins then tie every lookup table to
			' that row's codes.
			glbSQL = glbSQL & " Where PosicaoLogradouro.cdPais = " & snpFuncionario("cdPais").Value
			glbSQL = glbSQL & " and   PosicaoLogradouro.cdUF = " & snpFuncionario("cdUF").Value
			glbSQL = glbSQL & " and   PosicaoLogradouro.cdMunicipio = " & snpFuncionario("cdMunicipio").Value
			glbSQL = glbSQL & " and   PosicaoLogradouro.cdLogradouro = " & snpFuncionario("cdLogradouro").Value
			glbSQL = glbSQL & " and   PosicaoLogradouro.nrSegmento = " & snpFuncionario("nrSegmento").Value
			glbSQL = glbSQL & " and   Pais.cdPais = PosicaoLogradouro.cdPais"
			glbSQL = glbSQL & " and  (UnidadeFederacao.cdUF = PosicaoLogradouro.cdUF"
			glbSQL = glbSQL & " and   UnidadeFederacao.cdPais = PosicaoLogradouro.cdPais)"
			glbSQL = glbSQL & " and  (Municipio.cdMunicipio = PosicaoLogradouro.cdMunicipio"
			glbSQL = glbSQL & " and   Municipio.cdUF = PosicaoLogradouro.cdUF"
			glbSQL = glbSQL & " and   Municipio.cdPais = PosicaoLogradouro.cdPais)"
			glbSQL = glbSQL & " and  (Logradouro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
			glbSQL = glbSQL & " and   Logradouro.cdUF = PosicaoLogradouro.cdUF"
			glbSQL = glbSQL & " and   Logradouro.cdPais = PosicaoLogradouro.cdPais"
			' The street code is bound again from snpFuncionario, in addition to the join through
			' PosicaoLogradouro.
			glbSQL = glbSQL & " and   Logradouro.cdLogradouro = " & snpFuncionario("cdLogradouro").Value & ")"
			glbSQL = glbSQL & " and   TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro"
			glbSQL = glbSQL & " and  (Bairro.cdBairro = PosicaoLogradouro.cdBairro"
			glbSQL = glbSQL & " and   Bairro.cdUF = PosicaoLogradouro.cdUF"
			glbSQL = glbSQL & " and   Bairro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
			glbSQL = glbSQL & " and   Bairro.cdPais = PosicaoLogradouro.cdPais)"
			
		End If
		
		' The query is opened forward-only into snpEndereco, so callers can read it only in one
		' pass. The early exit on failure is the method's last statement, so it changes nothing
		' else here.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, snpEndereco) Then Exit Sub
		
	End Sub
End Class
