' Writes the opening block of a delimited text file: a 0000 header with the company's identity,
' period and parameters, one 0050 line per accountant and one 0100 line per responsible person
' whose service period overlaps the selected dates, and a 0990 line that closes the block. Each
' method builds one line at a time in locRegistro, puts LocSeparador.Value between fields, and
' prints it to file number 1. All of them share the counters locTotLinhasBloco0 and
' LocTotLinhasArquivo, adding one for each record. GeraRegistro0990 must therefore run after the
' other block records so that its count includes them.
Imports SU
Imports VBLibrary
Imports SULibrary

Partial Friend Class frmMANADGeracao
	Inherits GP.frmBase
	
	
	''' <summary>
	''' When parInscricaoTomador is positive, the line takes its name from parNmEntidade and puts
	''' the tomador number in the third identity slot. Otherwise the name and identity come from
	''' Empresa and the slot depends on tpInscricao.
	''' </summary>
	Private Sub GeraRegistro0(ByVal parInscricaoTomador As Double, ByVal parNmEntidade As String)
		
		Dim lclsEmpresa As DAORecordset
		
		' The counters go up before any query runs, one for the block, one for the whole file and
		' one for 0000 lines.
		locTotLinhasBloco0 = locTotLinhasBloco0 + 1
		LocTotLinhasArquivo = LocTotLinhasArquivo + 1
		locTot0000 = locTot0000 + 1
		locRegistro = "0000" & LocSeparador.Value
		
		' Joins Empresa to Filial. Only the first row returned is read.
		glbSQL = "SELECT  Empresa.nmEmpresa, Empresa.tpInscricao,  Empresa.nrInscricao, Filial.NrInscricaoEstadual, " & " Filial.cdPais, Filial.cdUf, Filial.cdMunicipio"
		glbSQL = glbSQL & " FROM Empresa, Filial "
		glbSQL = glbSQL & " Where Empresa.cdFilial = Filial.cdFilial"
		
		' UPGRADE_NOTE: O objeto lclsEmpresa não foi destruído. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSOpenForwardOnly, glbPlataforma, lclsEmpresa)) = 0 Then
			If parInscricaoTomador > 0 Then
				locRegistro = locRegistro & parNmEntidade & LocSeparador.Value
			Else
				locRegistro = locRegistro & lclsEmpresa("nmEmpresa").Value & LocSeparador.Value
			End If
			If parInscricaoTomador > 0 Then
				' The tomador case always writes the company number as 14 digits, an 11-space
				' blank, and the tomador number padded to 12 digits.
				locRegistro = locRegistro & Format6(lclsEmpresa("nrInscricao").Value, "00000000000000") & LocSeparador.Value
				locRegistro = locRegistro & Space(11) & LocSeparador.Value
				locRegistro = locRegistro & Format6(parInscricaoTomador, "000000000000") & LocSeparador.Value
			Else
				' Each case fills one of three fixed-width slots (14, 11, 12) and blanks the other
				' two. For example, tpInscricao 2 with nrInscricao 12345 gives 14 spaces, 11
				' spaces, then "000000012345".
				Select Case lclsEmpresa("tpInscricao").Value
					Case 1 'CNPJ
						locRegistro = locRegistro & Format6(lclsEmpresa("nrInscricao").Value, "00000000000000") & LocSeparador.Value
						locRegistro = locRegistro & Space(11) & LocSeparador.Value
						locRegistro = locRegistro & Space(12) & LocSeparador.Value
					Case 4 'CNO
						locRegistro = locRegistro & Space(14) & LocSeparador.Value
						locRegistro = locRegistro & Format6(lclsEmpresa("nrInscricao").Value, "00000000000") & LocSeparador.Value
						locRegistro = locRegistro & Space(12) & LocSeparador.Value
					Case 2 'CPF
						locRegistro = locRegistro & Space(14) & LocSeparador.Value
						locRegistro = locRegistro & Space(11) & LocSeparador.Value
						locRegistro = locRegistro & Format6(lclsEmpresa("nrInscricao").Value, "000000000000") & LocSeparador.Value
				End Select
			End If
			' Always an 11-space blank field.
			locRegistro = locRegistro & Space(11) & LocSeparador.Value
			' The state abbreviation is looked up in glbDatabase, not the company database, using
			' the Filial's cdPais and cdUf.
			glbSQL = "SELECT  sgUf "
			glbSQL = glbSQL & " FROM UnidadeFederacao"
			glbSQL = glbSQL & " Where cdPais = " & lclsEmpresa("cdPais").Value
			glbSQL = glbSQL & " And cdUf = " & lclsEmpresa("cdUF").Value
			
			' The rest of the line, and the print, happen only inside this branch, so both queries
			' must succeed for a 0000 line to be written.
			If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RSOpenForwardOnly, glbPlataforma, snpWork)) = 0 Then
				locRegistro = locRegistro & Format6(snpWork("sgUF").Value, "@@") & LocSeparador.Value
				
				' snpWork is closed as soon as sgUF has been read, because the other methods here
				' reopen the same recordset.
				snpWork.Close()
				locRegistro = locRegistro & Format6(lclsEmpresa("NrInscricaoEstadual").Value, "@@@@@@@@@@@@@@") & LocSeparador.Value
				locRegistro = locRegistro & Format6(lclsEmpresa("cdMunicipio").Value, "00000") & LocSeparador.Value
				' Reads snpParametros at its current row, so that recordset must already be open
				' and positioned. When it is at EOF, fixed defaults are written: blanks, indicator
				' 0, zero dates, version "000", purpose "00" and entry indicator "2".
				If Not snpParametros.EOF Then
					' A zero municipal registration becomes 14 spaces so the field keeps its
					' width.
					If snpParametros("InscricaoMunicipal").Value <> 0 Then
						locRegistro = locRegistro & Format6(snpParametros("InscricaoMunicipal").Value, "@@@@@@@@@@@@@@") & LocSeparador.Value
					Else
						locRegistro = locRegistro & Space(14) & LocSeparador.Value
					End If
					locRegistro = locRegistro & Format6(snpParametros("InscricaoSuframa").Value, "@@@@@@@@@") & LocSeparador.Value
					locRegistro = locRegistro & snpParametros("cdIndCentralizacao").Value & LocSeparador.Value
					' The period dates are written as day, month and four-digit year with no
					' separators.
					locRegistro = locRegistro & Format6(LocDtDe, "ddmmyyyy") & LocSeparador.Value
					locRegistro = locRegistro & Format6(locDtAte, "ddmmyyyy") & LocSeparador.Value
					locRegistro = locRegistro & Format6(snpParametros("cdVercao").Value, "000") & LocSeparador.Value
					locRegistro = locRegistro & Format6(snpParametros("cdFinalidade").Value, "00") & LocSeparador.Value
					' The last field has no trailing separator.
					locRegistro = locRegistro & snpParametros("cdIndEntradaDados").Value
				Else
					locRegistro = locRegistro & Space(14) & LocSeparador.Value
					locRegistro = locRegistro & Space(9) & LocSeparador.Value
					locRegistro = locRegistro & 0 & LocSeparador.Value
					locRegistro = locRegistro & "00000000" & LocSeparador.Value
					locRegistro = locRegistro & "00000000" & LocSeparador.Value
					locRegistro = locRegistro & "000" & LocSeparador.Value
					locRegistro = locRegistro & "00" & LocSeparador.Value
					locRegistro = locRegistro & "2"
				End If
				' Prints the whole 0000 line to file number 1.
				VB6FileMethods.FilePrintLine6(1, locRegistro)
			End If
		End If
		
	End Sub
	
	Private Sub GeraRegistro0050()
		
		Dim lLink As String
		
		lLink = ""
		
		' Called with glbCdEmpresa before the query against the company database.
		TrocaEmpresa(glbCdEmpresa)
		
		glbSQL = "SELECT  * "
		glbSQL = glbSQL & " FROM manardContabilista "
		' A row is selected if its start date falls in the range, its end date falls in the range,
		' or it starts on or before dtDe and ends on or after dtAte. Together these cover every
		' overlap. The dates are written as mm/dd/yyyy between # signs, the date literal form this
		' SQL expects.
		glbSQL = glbSQL & " Where ((dtInicioPrestServico Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"
		glbSQL = glbSQL & "  or (dtFimPrestServico Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"
		glbSQL = glbSQL & "  or ("
		glbSQL = glbSQL & "  dtInicioPrestServico <= #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#"
		glbSQL = glbSQL & "  And dtFimPrestServico >=  #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"
		glbSQL = glbSQL & "))"
		
		glbSQL = glbSQL & "    Order By dtInicioPrestServico"
		
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSOpenForwardOnly, glbPlataforma, snpWork)) = 0 Then
			Do While Not snpWork.EOF
				
				locTotLinhasBloco0 = locTotLinhasBloco0 + 1
				LocTotLinhasArquivo = LocTotLinhasArquivo + 1
				locTotContabilistas = locTotContabilistas + 1
				locRegistro = "0050" & LocSeparador.Value
				locRegistro = locRegistro & snpWork("nmContabilista").Value & LocSeparador.Value
				' A CNPJ or CPF that is not positive becomes spaces of the same width (14 or 11),
				' so the field positions stay aligned.
				If snpWork("nrInscricaoCNPJ").Value > 0 Then
					locRegistro = locRegistro & Format6(snpWork("nrInscricaoCNPJ").Value, "00000000000000") & LocSeparador.Value
				Else
					locRegistro = locRegistro & Space(14) & LocSeparador.Value
				End If
				If snpWork("nrInscricaoCPF").Value > 0 Then
					locRegistro = locRegistro & Format6(snpWork("nrInscricaoCPF").Value, "00000000000") & LocSeparador.Value
				Else
					locRegistro = locRegistro & Space(11) & LocSeparador.Value
				End If
				locRegistro = locRegistro & Format6(snpWork("nrIncricaoConselho").Value, "@@@@@@@@@@@") & LocSeparador.Value
				locRegistro = locRegistro & Format6(snpWork("dtInicioPrestServico").Value, "ddmmyyyy") & LocSeparador.Value
				locRegistro = locRegistro & Format6(snpWork("dtFimPrestServico").Value, "ddmmyyyy") & LocSeparador.Value
				locRegistro = locRegistro & snpWork("DsEndereco").Value & LocSeparador.Value
				locRegistro = locRegistro & snpWork("NrEndereco").Value & LocSeparador.Value
				locRegistro = locRegistro & snpWork("DsComplemento").Value & LocSeparador.Value
				' The neighbourhood description is looked up from the country, state, municipality
				' and neighbourhood codes.
				lLink = BuscaDescricaoBairro(snpWork("cdPais").Value, snpWork("cdUF").Value, snpWork("cdMunicipio").Value, snpWork("cdBairro").Value)
				locRegistro = locRegistro & lLink & LocSeparador.Value
				locRegistro = locRegistro & Format6(snpWork("cdCep").Value, "00000000") & LocSeparador.Value
				locRegistro = locRegistro & snpWork("sgUF").Value & LocSeparador.Value
				locRegistro = locRegistro & snpWork("nrCaixaPostal").Value & LocSeparador.Value
				' Unlike the CNPJ and CPF fields, a non-positive value here leaves an empty field
				' (only the separator) rather than padded spaces.
				If snpWork("nrCaixaPostalEnderecamento").Value > 0 Then
					locRegistro = locRegistro & Format6(snpWork("nrCaixaPostalEnderecamento").Value, "@@@@@@@@") & LocSeparador.Value
				Else
					locRegistro = locRegistro & LocSeparador.Value
				End If
				locRegistro = locRegistro & snpWork("NrFone").Value & LocSeparador.Value
				locRegistro = locRegistro & snpWork("NrFoneFax").Value & LocSeparador.Value
				' The email is the last field and has no trailing separator.
				locRegistro = locRegistro & snpWork("email").Value
				
				
				VB6FileMethods.FilePrintLine6(1, locRegistro)
				
				' Moves to the next row. Without this the loop would never end.
				snpWork.MoveNext()
			Loop 
			snpWork.Close()
		End If
	End Sub
	
	''' <summary>
	''' Writes one 0100 line for each responsible person whose service period overlaps the range,
	''' using the same three-part date filter as the 0050 query.
	''' </summary>
	Private Sub GeraRegistro0100()
		
		Dim LocGrauInstrucao As String
		
		' The company code is taken from the current row of snpFuncionario, so that recordset must
		' be positioned on a valid row before this call.
		TrocaEmpresa(CShort(snpFuncionario("cdEmpresa").Value))
		
		glbSQL = "SELECT  * "
		glbSQL = glbSQL & " FROM manardResponsavel "
		glbSQL = glbSQL & " Where ((dtInicioPrestServico Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"
		glbSQL = glbSQL & "  or (dtFimPrestServico Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"
		glbSQL = glbSQL & "  or ("
		glbSQL = glbSQL & "  dtInicioPrestServico <= #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#"
		glbSQL = glbSQL & "  And dtFimPrestServico >=  #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"
		glbSQL = glbSQL & "))"
		
		glbSQL = glbSQL & "    Order By dtInicioPrestServico"
		
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSOpenForwardOnly, glbPlataforma, snpWork)) = 0 Then
			Do While Not snpWork.EOF
				
				locTotLinhasBloco0 = locTotLinhasBloco0 + 1
				LocTotLinhasArquivo = LocTotLinhasArquivo + 1
				locTotResponsaveis = locTotResponsaveis + 1
				
				locRegistro = "0100" & LocSeparador.Value
				locRegistro = locRegistro & snpWork("nmResponsavel").Value & LocSeparador.Value
				' Holds dsCargo from the Cargo table, matched on the row's cdCargo.
				LocGrauInstrucao = BuscaDescricao("Cargo", CStr(snpWork("cdCargo").Value), "cdCargo", "dsCargo", "")
				locRegistro = locRegistro & LocGrauInstrucao & LocSeparador.Value
				locRegistro = locRegistro & Format6(snpWork("dtInicioPrestServico").Value, "ddmmyyyy") & LocSeparador.Value
				locRegistro = locRegistro & Format6(snpWork("dtFimPrestServico").Value, "ddmmyyyy") & LocSeparador.Value
				If snpWork("nrInscricaoCNPJ").Value > 0 Then
					locRegistro = locRegistro & Format6(snpWork("nrInscricaoCNPJ").Value, "00000000000000") & LocSeparador.Value
				Else
					locRegistro = locRegistro & Space(14) & LocSeparador.Value
				End If
				If snpWork("nrInscricaoCPF").Value > 0 Then
					locRegistro = locRegistro & Format6(snpWork("nrInscricaoCPF").Value, "00000000000") & LocSeparador.Value
				Else
					locRegistro = locRegistro & Space(11) & LocSeparador.Value
				End If
				locRegistro = locRegistro & snpWork("NrFone").Value & LocSeparador.Value
				locRegistro = locRegistro & snpWork("NrFoneFax").Value & LocSeparador.Value
				locRegistro = locRegistro & snpWork("email").Value
				
				
				' Each responsible person gives one line, and locTotResponsaveis counts them.
				VB6FileMethods.FilePrintLine6(1, locRegistro)
				
				snpWork.MoveNext()
			Loop 
			snpWork.Close()
		End If
	End Sub
	
	''' <summary>
	''' Writes the line that closes block 0. The counter goes up before it is printed, so the total
	''' includes this line too. For example, one 0000, two 0050 and one 0100 give 4, and this line
	''' raises it to 5 and writes "0990", the separator, then "5".
	''' </summary>
	Private Sub GeraRegistro0990()
		locTotLinhasBloco0 = locTotLinhasBloco0 + 1
		LocTotLinhasArquivo = LocTotLinhasArquivo + 1
		locTot0990 = locTot0990 + 1
		
		locRegistro = "0990" & LocSeparador.Value
		locRegistro = locRegistro & locTotLinhasBloco0
		VB6FileMethods.FilePrintLine6(1, locRegistro)
	End Sub
End Class
