' Builds one fixed-width detail line (starting with "2") for the Banestes file from the current
' row of snpSelecao and appends it to the open file locNumeroArquivo. It writes the header first
' when the file is still empty. Each field is padded or zero-filled to a fixed width, and some
' values come from extra lookups: birthplace, the mother's name and the address. The routine also
' updates the shared counters locQtdeRegistro, locQtde1 and locTotalModalidade1 before writing the
' line.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports SULibrary

Partial Public Class clrGeraEspecifico
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Rows whose parcel is zero are skipped, so they neither write a line nor move any counter.
	''' For example, vlParcela 0 formats as fifteen zeros and Val gives 0.
	''' </summary>
	Private Sub GeraDetalheBanestes()
		
		'Verifica se o valor da parcela esta zerado
		If Val(Format6(snpSelecao("vlParcela").Value * 100, "000000000000000")) = 0 Then Exit Sub
		
		'Verifica se ja existe informacao no arquivo Header
		If LOF6(locNumeroArquivo) = 0 Then
			' Runs only while the file has length 0, so the header is written once and always
			' comes before the first detail line.
			GeraHeaderBanestes()
		End If
		
		' From here on, a runtime error in any statement does not stop the routine; execution
		' carries on at the next statement.
		On Error Resume Next
		
		locRegistro = "2"
		
		'Informar matricula do Servidor
		If snpSelecao("cdBeneficiario").Value = 0 Then
			' With no beneficiary the registration number alone is zero-filled to 9 digits, e.g.
			' 1234 becomes "000001234".
			locRegistro = locRegistro & Format6(snpSelecao("cdMatricula").Value, "000000000")
		Else 
			' The beneficiary code is concatenated as text after the registration number before
			' formatting, e.g. 1234 and 5 become "12345", written as "000012345".
			locRegistro = locRegistro & Format6(snpSelecao("cdMatricula").Value & snpSelecao("cdBeneficiario").Value, "000000000")
		End If
		
		
		'Informar Nome do funcionario
		glbParametro = funTiraAcentuacao(snpSelecao("NmPessoa").Value)
		' The name is padded with spaces to a width of 100.
		locRegistro = locRegistro & glbParametro & Space(100 - Len6(glbParametro))
		
		'Informar Tipo de C/C
		locRegistro = locRegistro & Mid(snpSelecao("cdTipoContaCorrente").Value, 1, 1)
		
		'Informar Agencia e Conta Corrente
		locRegistro = locRegistro & Format6(snpSelecao("nrAgenciaContaCorrente").Value, "0000")
		
		' The account number is zero-filled to 11 digits. If the formatted result is not numeric,
		' 11 zeros are written instead.
		glbParametro = Format6(Trim(snpSelecao("NrContaCorrente").Value), "00000000000")
		If Not IsNumeric6(glbParametro) Then
			glbParametro = "00000000000"
		End If
		locRegistro = locRegistro & glbParametro
		
		'Informar Documento de Indentificacao do beneficiario
		locRegistro = locRegistro & Format6(snpSelecao("nrCPF").Value, "00000000000000")
		
		'Informar Valor da Parcela
		locRegistro = locRegistro & Format6(snpSelecao("vlParcela").Value * 100, "00000000000")
		
		'Informar Valor Total
		locTotalModalidade1 = locTotalModalidade1 + snpSelecao("vlParcela").Value
		
		'Informar Registro Geral do Beneficiario
		If OptCI.Value = True Then
			' The two branches, chosen by OptCI, each write a document-type digit. Each then adds
			' a 15-char number, a 10-char issuer, a 2-char state and an 8-char ddmmyyyy date, with
			' "00000000" when the date is invalid.
			locRegistro = locRegistro & "1"
			locRegistro = locRegistro & Mid(Trim(snpSelecao("NrIdentidade").Value), 1, 15) & Space(15 - Len6(Trim(snpSelecao("NrIdentidade").Value)))
			
			glbParametro = funTiraAcentuacao(snpSelecao("NmOrgaoIdentidade").Value)
			locRegistro = locRegistro & Mid(Trim(glbParametro), 1, 10) & Space(10 - Len6(Mid(Trim(glbParametro), 1, 10)))
			locRegistro = locRegistro & snpSelecao("SgEstadoIdentidade").Value & Space(2 - Len6(Mid(snpSelecao("SgEstadoIdentidade").Value, 1, 2)))
			If IsDate6(snpSelecao("DtExpedicaoIdentidade").Value) Then
				locRegistro = locRegistro & Format6(snpSelecao("DtExpedicaoIdentidade").Value, "ddmmyyyy")
			Else
				locRegistro = locRegistro & "00000000"
			End If
		Else
			locRegistro = locRegistro & "5"
			' The number and series are joined with "/" and padded to 15, e.g. "12345/001" plus 6
			' spaces.
			locRegistro = locRegistro & Trim(snpSelecao("NrCarteiraProf").Value) & "/" & Trim(snpSelecao("nrseriecarteiraprof").Value) & Space(15 - Len6(Trim(snpSelecao("NrCarteiraProf").Value) & "/" & Trim(snpSelecao("nrseriecarteiraprof").Value)))
			' This branch has no issuing body, so 10 spaces keep the same width.
			locRegistro = locRegistro & Space(10)
			locRegistro = locRegistro & snpSelecao("SgEstadoCarteira").Value & Space(2 - Len6(Mid(snpSelecao("SgEstadoCarteira").Value, 1, 2)))
			If IsDate6(snpSelecao("DTEXPEDICAOCARTPROF").Value) Then
				locRegistro = locRegistro & Format6(snpSelecao("DTEXPEDICAOCARTPROF").Value, "ddmmyyyy")
			Else
				locRegistro = locRegistro & "00000000"
			End If
		End If
		
		'Informar  a Data de Nascimento
		locRegistro = locRegistro & Format6(snpSelecao("DtNascimento").Value, "yyyymmdd")
		
		'Informar Nacionalidade ( Pais )
		glbSQL = "Select * from UnidadeFederacao,Municipio"
		glbSQL = glbSQL & " where Municipio.cdPais = " & snpSelecao("cdPaisNascimento").Value
		glbSQL = glbSQL & " and Municipio.cdMunicipio = " & snpSelecao("cdCidadeNascimento").Value
		glbSQL = glbSQL & " and Municipio.cdUF = UnidadeFederacao.cdUf"
		glbSQL = glbSQL & " and UnidadeFederacao.cdPais = Municipio.cdPais"
		' Any single quote in the state abbreviation is doubled so the SQL literal stays closed.
		' The numeric codes are concatenated unquoted.
		glbSQL = glbSQL & " and UnidadeFederacao.sgUF = '" & Replace(snpSelecao("SgEstadoNascimento").Value & "", "'", "''") & "'"
		
		' The result is read from glbSnapShot below. With no matching row the birthplace is
		' written as 30 spaces.
		supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cTipoClienteServidorSomenteLeitura, glbPlataforma)
		
		glbParametro = ""
		If Not glbSnapShot.EOF Then
			glbParametro = funTiraAcentuacao(glbSnapShot("nmMunicipio").Value)
			
		End If
		glbSnapShot.Close()
		locRegistro = locRegistro & Mid(glbParametro, 1, 30) & Space(30 - Len6(Mid(glbParametro, 1, 30)))
		' The state of birth is padded to 2 characters.
		locRegistro = locRegistro & snpSelecao("SgEstadoNascimento").Value & Space(2 - Len6(snpSelecao("SgEstadoNascimento").Value))
		
		'Informar Sexo do servidor
		If snpSelecao("tpSexo").Value = "F" Then
			' "F" maps to "2". Any other value, empty included, maps to "1".
			locRegistro = locRegistro & "2"
		Else
			locRegistro = locRegistro & "1"
		End If
		
		Dim snpPessoa As DAORecordset = Nothing
		' This takes the mother's name from the newest Pessoa row (highest CdPessoa) with the same
		' CPF.
		glbSQL = "Select top 1 nmMae from Pessoa where nrCPF = " & snpSelecao("nrCPF").Value
		glbSQL = glbSQL & " order by CdPessoa desc "
		
		supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cTipoClienteServidorSomenteLeitura, glbPlataforma, snpPessoa)
		
		' The lookup result is used only when a row exists and the CPF is positive. Otherwise the
		' name comes from snpSelecao itself. Either way it is cut or padded to 40.
		If Not snpPessoa.EOF And snpSelecao("nrCPF").Value > 0 Then
			glbParametro = funTiraAcentuacao(snpPessoa("nmMae").Value)
		Else
			glbParametro = funTiraAcentuacao(snpSelecao("nmMae").Value)
		End If
		
		snpPessoa.Close()
		
		'Informar nome da Mae
		locRegistro = locRegistro & Mid(glbParametro, 1, 40) & Space(40 - Len6(Mid(glbParametro, 1, 40)))
		
		'Informar Estado Civil
		locRegistro = locRegistro & snpSelecao("CdEstadoCivil").Value
		
		'Informar Regime casamento
		locRegistro = locRegistro & snpSelecao("cdregimecasamento").Value
		
		'Informar Logradouro, Bairro, Cidade e UF
		Dim cMunicipio As New VB6FixedString(30)
		' cMunicipio holds the street text and cEndereco holds the city name, despite their names.
		Dim cLogradouro As String = ""
		Dim cEndereco As New VB6FixedString(45)
		Dim cComplemento As New VB6FixedString(30)
		Dim cBairro As New VB6FixedString(20)
		Dim cEstado As New VB6FixedString(2)
		Dim snpEnderecoPessoa As DAORecordset = Nothing
		Dim snpPosicao As DAORecordset = Nothing
		
		' A zero cdLogradouro means the street text is free text: DsEndereco if filled, otherwise
		' EnderecoPessoa. A nonzero code means the street is built from the street tables.
		If snpSelecao("cdLogradouro").Value = 0 Then
			If Trim(snpSelecao("DsEndereco").Value) <> "" Then
				cMunicipio.Value = funTiraAcentuacao(snpSelecao("DsEndereco").Value)
			Else
				glbSQL = "SELECT * FROM EnderecoPessoa WHERE cdPessoa = " & snpSelecao("cdPessoa").Value
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cTipoClienteServidorSomenteLeitura, glbPlataforma, snpEnderecoPessoa) Then
					' If the query fails, the routine leaves without writing the line or moving
					' the counters.
					Exit Sub
				End If
				
				' Only the first EnderecoPessoa row for the person is read.
				If Not IsNull(snpEnderecoPessoa("DsEndereco").Value) Then
					cMunicipio.Value = funTiraAcentuacao(snpEnderecoPessoa("DsEndereco").Value)
				End If
			End If
			
			cMunicipio.Value = Trim(Left(LimpaDados(cMunicipio.Value, 1), 30))
			' The street text is cleaned, trimmed, limited to 30 characters and padded to 30. The
			' house number follows as 6 zero-filled digits.
			locRegistro = locRegistro & Mid(cMunicipio.Value, 1, 30) & Space(30 - Len6(Mid(cMunicipio.Value, 1, 30)))
			locRegistro = locRegistro & Format6(snpSelecao("NrEndereco").Value, "000000")
			cComplemento.Value = funTiraAcentuacao(snpSelecao("DsComplemento").Value)
			cComplemento.Value = Trim(Left(LimpaDados(cComplemento.Value, 1), 30))
			locRegistro = locRegistro & Mid(cComplemento.Value, 1, 30) & Space(30 - Len6(Mid(cComplemento.Value, 1, 30)))
			
			If Trim(snpSelecao("DsEndereco").Value) <> "" Then
				' The neighbourhood code comes from snpSelecao when DsEndereco is filled,
				' otherwise from the EnderecoPessoa row. The same test picks the CEP source below.
				cBairro.Value = ProcuraBairro(snpSelecao("cdPais").Value, snpSelecao("cdUF").Value, snpSelecao("cdMunicipio").Value, snpSelecao("cdBairro").Value)
			Else
				cBairro.Value = ProcuraBairro(snpSelecao("cdPais").Value, snpSelecao("cdUF").Value, snpSelecao("cdMunicipio").Value, snpEnderecoPessoa("cdBairro").Value)
			End If
			cBairro.Value = funTiraAcentuacao(cBairro.Value)
			
			' The neighbourhood is appended with no Space padding, unlike the fields around it.
			locRegistro = locRegistro & cBairro.Value
			
			' The city name is cut to 45 characters, then cleaned and limited to 30, then padded
			' to 30.
			cEndereco.Value = funTiraAcentuacao(Mid(ProcuraMunicipio(snpSelecao("cdPais").Value, snpSelecao("cdUF").Value, snpSelecao("cdMunicipio").Value), 1, 45))
			cEndereco.Value = Trim(Left(LimpaDados(cEndereco.Value, 1), 30))
			locRegistro = locRegistro & Mid(cEndereco.Value, 1, 30) & Space(30 - Len6(Mid(cEndereco.Value, 1, 30)))
			
			glbItemSelect = ProcuraUF(snpSelecao("cdPais").Value, snpSelecao("cdUF").Value)
			' The state written is taken from supRetiraRetorno after the ProcuraUF call, so these
			' two calls must stay in this order.
			cEstado.Value = supRetiraRetorno()
			locRegistro = locRegistro & cEstado.Value & Space(2 - Len6(cEstado.Value))
			
			If Trim(snpSelecao("DsEndereco").Value) <> "" Then
				locRegistro = locRegistro & Format6(snpSelecao("cdCep").Value, "00000000")
			Else
				If IsNullOrZero(snpEnderecoPessoa("cdCep").Value) Then
					' A null or zero CEP is written as "00000000".
					locRegistro = locRegistro & Format6(0, "00000000")
				Else
					locRegistro = locRegistro & Format6(snpEnderecoPessoa("cdCep").Value, "00000000")
				End If
			End If
			
			snpEnderecoPessoa.Close()
		Else
			'Informar Logradouro, Bairro, Cidade e UF
			
			If Trim(snpSelecao("DsEndereco").Value) <> "" Then
				cMunicipio.Value = funTiraAcentuacao(snpSelecao("DsEndereco").Value)
			Else
				cLogradouro = ProcuraLogradouro(snpSelecao("cdPais").Value, snpSelecao("cdUF").Value, snpSelecao("cdMunicipio").Value, snpSelecao("cdLogradouro").Value)
				glbSQL = "SELECT * FROM PosicaoLogradouro "
				glbSQL = glbSQL & "WHERE CdPais = " & snpSelecao("cdPais").Value
				glbSQL = glbSQL & " and cdUf = " & snpSelecao("cdUF").Value
				glbSQL = glbSQL & " and cdMunicipio = " & snpSelecao("cdMunicipio").Value
				glbSQL = glbSQL & " and CdLogradouro = " & snpSelecao("cdLogradouro").Value
				glbSQL = glbSQL & " and NrSegmento =" & snpSelecao("nrSegmento").Value
				
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cTipoClienteServidorSomenteLeitura, glbPlataforma, snpPosicao) Then
					Exit Sub
				End If
				
				' The street is written as type, a space, then name, e.g. type "AV" and name
				' "BRASIL" give "AV BRASIL".
				cMunicipio.Value = funTiraAcentuacao(RTrim(ProcuraTpLogradouro(snpPosicao("CdTipoLogradouro").Value))) & " " & RTrim(funTiraAcentuacao(cLogradouro))
			End If
			cMunicipio.Value = Trim(Left(LimpaDados(cMunicipio.Value, 1), 30))
			
			locRegistro = locRegistro & Mid(cMunicipio.Value, 1, 30) & Space(30 - Len6(Mid(cMunicipio.Value, 1, 30)))
			
			glbParametro = Format6(snpSelecao("NrEndereco").Value, "000000")
			' The house number is written as 6 zero-filled digits.
			locRegistro = locRegistro & Mid(glbParametro, 1, 6)
			cComplemento.Value = funTiraAcentuacao(snpSelecao("DsComplemento").Value)
			cComplemento.Value = Trim(Left(LimpaDados(cComplemento.Value, 1), 30))
			locRegistro = locRegistro & Mid(cComplemento.Value, 1, 30) & Space(30 - Len6(Mid(cComplemento.Value, 1, 30)))
			
			cBairro.Value = ""
			If Trim(snpSelecao("DsEndereco").Value) <> "" Then
				cBairro.Value = ProcuraBairro(snpSelecao("cdPais").Value, snpSelecao("cdUF").Value, snpSelecao("cdMunicipio").Value, snpSelecao("cdBairro").Value)
			Else
				' Without DsEndereco, the neighbourhood code comes from the PosicaoLogradouro row.
				cBairro.Value = ProcuraBairro(snpSelecao("cdPais").Value, snpSelecao("cdUF").Value, snpSelecao("cdMunicipio").Value, snpPosicao("cdBairro").Value)
				
			End If
			
			cBairro.Value = funTiraAcentuacao(cBairro.Value)
			locRegistro = locRegistro & cBairro.Value
			
			cEndereco.Value = funTiraAcentuacao(Mid(ProcuraMunicipio(snpSelecao("cdPais").Value, snpSelecao("cdUF").Value, snpSelecao("cdMunicipio").Value), 1, 45))
			cEndereco.Value = Trim(Left(LimpaDados(cEndereco.Value, 1), 30))
			locRegistro = locRegistro & Mid(cEndereco.Value, 1, 30) & Space(30 - Len6(Mid(cEndereco.Value, 1, 30)))
			
			glbItemSelect = ProcuraUF(snpSelecao("cdPais").Value, snpSelecao("cdUF").Value)
			cEstado.Value = supRetiraRetorno()
			locRegistro = locRegistro & cEstado.Value & Space(2 - Len6(cEstado.Value))
			
			If Trim(snpSelecao("DsEndereco").Value) <> "" Then
				locRegistro = locRegistro & Format6(snpSelecao("cdCep").Value, "00000000")
			Else
				
				glbParametro = snpPosicao("cdCep").Value
				' A non-numeric CEP from PosicaoLogradouro is replaced by "0", which is written as
				' "00000000".
				If Not IsNumeric6(glbParametro) Then
					glbParametro = "0"
				End If
				locRegistro = locRegistro & Format6(glbParametro, "00000000")
			End If
			
			snpPosicao.Close()
		End If
		
		'Informar DDD
		glbParametro = Format6(LimpaDados(snpSelecao("NrDDD").Value, 2), "0000")
		' The area code is cleaned, then zero-filled to 4 digits, with "0000" when the result is
		' not numeric. The phone number below follows the same pattern with 8 digits.
		If Not IsNumeric6(glbParametro) Then
			glbParametro = "0000"
		End If
		locRegistro = locRegistro & Mid(glbParametro, 1, 4)
		
		'Informar Telefone
		glbParametro = Format6(LimpaDados(snpSelecao("NrFone").Value, 2), "00000000")
		If Not IsNumeric6(glbParametro) Then
			glbParametro = "00000000"
		End If
		locRegistro = locRegistro & Mid(glbParametro, 1, 8)
		
		'Fax nao informado no sevidor
		locRegistro = locRegistro & Space(2)
		
		'Soma Desconto
		locRegistro = locRegistro & Space(60)
		
		'Filler
		locRegistro = locRegistro & Space(36)
		
		' The shared counter is incremented before it is formatted, so a count of 41 writes
		' "000042" as this line's 6-digit sequence number.
		locQtdeRegistro = locQtdeRegistro + 1
		locRegistro = locRegistro & Format6(locQtdeRegistro, "000000")
		locQtde1 = locQtde1 + locQtdeRegistro
		
		glbParametro = locRegistro
		' TiraEnter works on glbParametro, so the record is copied in and back out around the
		' call.
		TiraEnter()
		locRegistro = glbParametro
		
		' The finished record is written as one line to the file opened under locNumeroArquivo.
		FilePrintLine6(locNumeroArquivo, locRegistro)
		
	End Sub
End Class
