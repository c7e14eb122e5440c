' Builds the type-10 company header record of a GFIP file as one fixed-width string, appending
' each field to locRegistro in layout order. Values come from the current rows of the employee,
' company, FPAS and GFIP installation recordsets and from the form's competence, collection-code
' and 13th-salary controls. Many fields depend on the collection code and on whether the
' competence falls before or after fixed cutoff dates, and later rules override earlier ones. The
' finished line is passed through TiraEnter by way of glbParametro and kept in LocRegistro10.
Option Strict Off
Option Explicit On

Partial Public Class clrGeracaoGfip
	Inherits SULibrary.SUControlador
	
	'VARIÁVEIS PARA A CRIAÇÃO DO ARQUIVO
	
	
	Private Sub GravaHeaderEmpresaReg10()
		
		
		' Any failing step is skipped and execution continues with the next statement, so a
		' missing or null field leaves that part of the record unwritten instead of stopping the
		' routine.
		On Error Resume Next
		
		' Copies the inscription type and number from the employee row the recordset is positioned
		' on when this is called.
		locTpInscricaoQuebra = snpFuncionario("tpInscricao").Value
		locInscricaoQuebra = snpFuncionario("NrInscricaoFilial").Value
		
		
		'TIPO DE REGISTRO
		locRegistro = "10"
		
		'TIPO DE INSCRICAO DA EMPRESA
		locRegistro = locRegistro & Trim(VBLibrary.VB6Methods.Str6(locTpInscricao))
		
		
		'NUMERO DE INSCRICAO DA EMPRESA
		If Not LocTotalizaFilial Then
			' Without branch totalling, the single company inscription is written, zero-padded to
			' 14 digits.
			locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(locInscricao, "00000000000000", 0, 0)
		Else
			' With branch totalling, the company data is reloaded for this employee's branch
			' first, and that branch's own inscription number is written.
			BuscaDadosEmpresa(snpFuncionario("cdFilial").Value)
			locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(snpFuncionario("NrInscricaoFilial").Value, "00000000000000", 0, 0)
		End If
		
		
		'35 ESPACOS + ( BRANCOS / ZEROS )
		locRegistro = locRegistro & VBLibrary.VB6Methods.String6(36, "0")
		
		
		'NOME DA EMPRESA
		locNome = funTiraAcentuacao(locNmEmpresa)
		' Each text field is cut to its width after trimming and then padded with spaces, so it
		' always takes exactly its width; a 12-character name becomes 12 characters plus 28
		' spaces.
		locNome = Trim(Microsoft.VisualBasic.Left(LimpaDados(locNome, 1), 40))
		locRegistro = locRegistro & Mid(locNome, 1, 40) & Space(40 - VBLibrary.VB6Methods.Len6(Mid(locNome, 1, 40)))
		
		'LOGRADOURO
		locNome = funTiraAcentuacao(LocEndereco)
		locNome = Trim(Microsoft.VisualBasic.Left(LimpaDados(locNome, 0), 50))
		locRegistro = locRegistro & Mid(locNome, 1, 50) & Space(50 - VBLibrary.VB6Methods.Len6(Mid(locNome, 1, 50)))
		
		'BAIRRO
		locNome = funTiraAcentuacao(LocBairro)
		locNome = Trim(Microsoft.VisualBasic.Left(LimpaDados(locNome, 1), 20))
		locRegistro = locRegistro & Mid(locNome, 1, 20) & Space(20 - VBLibrary.VB6Methods.Len6(Mid(locNome, 1, 20)))
		
		'CEP
		locString = LocCep
		CompletaComZero(locString, 8)
		
		'CIDADE
		locNome = funTiraAcentuacao(LocCidade)
		locNome = Trim(Microsoft.VisualBasic.Left(LimpaDados(locNome, 1), 20))
		locRegistro = locRegistro & Mid(locNome, 1, 20) & Space(20 - VBLibrary.VB6Methods.Len6(Mid(locNome, 1, 20)))
		
		'ESTADO
		locRegistro = locRegistro & Trim(locUF)
		
		'DDD DO FONE/FAX
		locString = LocDDD
		CompletaComZero(locString, 4)
		
		'NUMERO DO FONE/FAX
		locString = LocFone
		CompletaComZero(locString, 8)
		
		' For a 13th-salary competence the address-change indicator is always "N".
		If chkCompetencia13.Value Then
			locRegistro = locRegistro & "N"
		Else
			'INDICADOR DE ALTERACAO DE ENDERECO
			locRegistro = locRegistro + SnpInstalacaoGfip("InMudancaEndereco").Value
		End If
		
		'CODIGO DE ATIVIDADE ECONOMICA
		CompletaComZero(Trim(LocCdAtividade.Value), 7)
		
		'INDICADOR DE ALTERACAO DE CODIGO DE ATIVIDADE ECONOMICA
		If chkCompetencia13.Value Then
			locRegistro = locRegistro & "N"
		Else
			'20001 - NOVA TABELA FP DO MP - 03/10/2005
			Select Case Val(MskCdRecolhimento.Text)
				' For these collection codes a stored CNAE change of "A" or "P" is written as "N";
				' any other stored value is written as it is.
				Case 145, 307, 317, 327, 337, 345, 660
					If SnpInstalacaoGfip("InMudancaCnae").Value = "A" Or SnpInstalacaoGfip("InMudancaCnae").Value = "P" Then
						locRegistro = locRegistro & "N"
					Else
						locRegistro = locRegistro + SnpInstalacaoGfip("InMudancaCnae").Value
					End If
				Case Else
					' Day 01 is prefixed to the competence text so it can be compared as a date;
					' after May 2008 the stored indicator is written unchanged.
					If VBLibrary.VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText) > VBLibrary.VB6Methods.CDate6("01/05/2008") Then
						locRegistro = locRegistro + SnpInstalacaoGfip("InMudancaCnae").Value
					Else
						If SnpInstalacaoGfip("InMudancaCnae").Value = "A" Or SnpInstalacaoGfip("InMudancaCnae").Value = "P" Then
							locRegistro = locRegistro & "N"
						Else
							locRegistro = locRegistro + SnpInstalacaoGfip("InMudancaCnae").Value
						End If
					End If
			End Select
		End If
		
		'INDICADOR DO CODIGO DE SAT
		locAliquotaSat.Value = "  "
		
		' The SAT code stays two spaces before October 1998. From then on it starts as the
		' company's code and each later rule overrides it, so the Simples check at the end has the
		' last word.
		If VBLibrary.VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText) >= VBLibrary.VB6Methods.CDate6("01/10/1998") Then
			
			'CODIGO DA SAT
			locAliquotaSat.Value = VBLibrary.VB6Methods.Format6(SnpFPASEmpresa("CdSat").Value, "00", 0, 0)
			
			Select Case SnpFPASEmpresa("CdFpas").Value
				Case 604, 647, 825, 833, 868
					locAliquotaSat.Value = "00"
			End Select
			
			'20030725 NAO OBRIGA A INFORMAR AL AUTONOMO N BOBINA- PERGUNTADO PELO CLIENTE
			If SnpFPASEmpresa("CdFpas").Value = 604 And Val(MskCdRecolhimento.Text) = 150 Then locAliquotaSat.Value = "  "
			
			'20001 - NOVA TABELA FP DO MP - 03/10/2005
			Select Case Val(MskCdRecolhimento.Text)
				Case 145, 307, 317, 327, 337, 345, 640, 660
					locAliquotaSat.Value = "  "
			End Select
			
			'26/08/2011 TRATAMENTO CODIGO SAT PARA EMPRESAS OPTANTES PELO SIMPLES
			Select Case CStr(snpEmpresa("inOptanteSimples").Value)
				' Simples options 2, 3 and 6 force "00" even when an earlier rule blanked the
				' field.
				Case "2", "3", "6"
					locAliquotaSat.Value = "00"
			End Select
			
		End If
		
		locRegistro = locRegistro & locAliquotaSat.Value
		
		'CODIGO DE PAGAMENTO DESTA EMPRESA
		Select Case Val(MskCdRecolhimento.Text)
			' These collection codes, or inscription type 2, force centralization "0"; otherwise
			' the value already held is kept.
			Case 130, 150, 155, 317, 337, 608, 903, 904, 907, 908, 909, 910, 911
				LocCdCentralizacao.Value = "0"
			Case Else
				If locTpInscricao = 2 Then
					LocCdCentralizacao.Value = "0"
				End If
		End Select
		
		'TIPO DE RECOLHIMENTO
		'TP. COLETA
		If LocTpRecolhimento = 1 Then '1 = FGTS
			' For FGTS collection this overrides the above: "0" when no FGTS branch is set, "1"
			' when this employee's branch is that branch, "2" otherwise.
			If snpEmpresa("CdFilialRecFGTS").Value = 0 Then
				LocCdCentralizacao.Value = "0"
			Else
				If snpFuncionario("cdFilial").Value = snpEmpresa("CdFilialRecFGTS").Value Then
					LocCdCentralizacao.Value = "1"
				Else
					LocCdCentralizacao.Value = "2"
				End If
			End If
		End If
		
		'IDENTIFICACAO DE EMPRESA (CENTRALIZADORA)
		locRegistro = locRegistro & LocCdCentralizacao.Value
		
		'CODIGO DO SIMPLES
		LoccdSimples.Value = snpEmpresa("inOptanteSimples").Value
		
		' Before December 1996 the Simples code is blank; after that, code 903 forces "1", code
		' 640 forces a blank, and any other code keeps the company's option.
		If VBLibrary.VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText) < VBLibrary.VB6Methods.CDate6("01/12/1996") Then
			LoccdSimples.Value = " "
		Else
			Select Case Val(MskCdRecolhimento.Text)
				Case 903
					LoccdSimples.Value = "1"
				Case 640 'GRARVAR BRANCO SEM DAR TILT
					LoccdSimples.Value = " "
			End Select
		End If
		locRegistro = locRegistro & LoccdSimples.Value
		
		'CODIGO DO FPAS
		locRegistro = locRegistro & CStr(SnpFPASEmpresa("CdFpas").Value)
		
		'CODIGO TERCEIROS
		loccdTerceiros.Value = VBLibrary.VB6Methods.String6(4, " ")
		
		' FPAS 582 from October 1998 gets four zeros, except for the listed codes, which stay
		' blank.
		If SnpFPASEmpresa("CdFpas").Value = 582 Then
			If VBLibrary.VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText) >= VBLibrary.VB6Methods.CDate6("01/10/1998") Then
				
				Select Case Val(MskCdRecolhimento.Text)
					Case 145, 307, 317, 327, 337, 345, 640, 660
						loccdTerceiros.Value = VBLibrary.VB6Methods.String6(4, " ")
					Case Else
						loccdTerceiros.Value = VBLibrary.VB6Methods.String6(4, "0000")
				End Select
			End If
		End If
		
		If LoccdSimples.Value = "2" Then loccdTerceiros.Value = VBLibrary.VB6Methods.String6(4, " ")
		
		If VBLibrary.VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText) >= VBLibrary.VB6Methods.CDate6("01/10/1998") Then
			
			Select Case Val(MskCdRecolhimento.Text)
				Case 115, 130, 150, 155, 608, 650, 903, 904, 905, 907, 908, 909, 910, 911
					' For these codes from October 1998 the third-party code is replaced by the
					' FPAS third-party code, zero-padded to four digits.
					loccdTerceiros.Value = VBLibrary.VB6Methods.Format6(SnpFPASEmpresa("CdTerceiro").Value, "0000", 0, 0)
			End Select
		End If
		
		' Simples options 2, 3 and 6 blank the third-party code after all the rules above, so they
		' take precedence.
		If LoccdSimples.Value = "2" Or LoccdSimples.Value = "3" Or LoccdSimples.Value = "6" Then loccdTerceiros.Value = VBLibrary.VB6Methods.String6(4, " ")
		
		locRegistro = locRegistro & loccdTerceiros.Value
		
		
		'CODIGO DE PAGAMENTO DE GPS
		Select Case Val(MskCdRecolhimento.Text)
			' The GPS payment code is written only for these codes from October 1998; every other
			' case writes four spaces.
			Case 115, 150, 211, 650
				If VBLibrary.VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText) >= VBLibrary.VB6Methods.CDate6("01/10/1998") Then
					locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(SnpFPASEmpresa("cdPagamentoGps").Value, "0000", 0, 0)
				Else
					locRegistro = locRegistro & VBLibrary.VB6Methods.String6(4, " ")
				End If
			Case Else
				locRegistro = locRegistro & VBLibrary.VB6Methods.String6(4, " ")
		End Select
		
		' Writes the five-character philanthropy exemption field. Only FPAS 639 with a positive
		' percentage after April 1999 writes a number: 12.5 becomes Fix(1250) and is written as
		' "01250".
		If Val(MskCdRecolhimento.Text) = 327 Then
			locRegistro = locRegistro & Space(5)
		ElseIf SnpFPASEmpresa("CdFpas").Value = 639 Then
			If Val(SnpInstalacaoGfip("PcIsencaoFilantropia").Value) > 0 Then
				If VBLibrary.VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText) > VBLibrary.VB6Methods.CDate6("01/04/1999") Then
					locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(Fix(SnpInstalacaoGfip("PcIsencaoFilantropia").Value * 100), "00000", 0, 0)
				Else
					locRegistro = locRegistro & Space(5)
				End If
			Else
				locRegistro = locRegistro & Space(5)
			End If
		Else
			locRegistro = locRegistro & Space(5)
		End If
		
		' Fixed filler fields follow: three 15-digit zero fields, then the remaining zero and
		' blank blocks in layout order.
		locRegistro = locRegistro & VBLibrary.VB6Methods.String6(15, "0")
		locRegistro = locRegistro & VBLibrary.VB6Methods.String6(15, "0")
		locRegistro = locRegistro & VBLibrary.VB6Methods.String6(15, "0")
		
		locRegistro = locRegistro & "0"
		locRegistro = locRegistro & VBLibrary.VB6Methods.String6(14, "0")
		locRegistro = locRegistro & VBLibrary.VB6Methods.String6(3, " ")
		locRegistro = locRegistro & VBLibrary.VB6Methods.String6(4, " ")
		locRegistro = locRegistro & VBLibrary.VB6Methods.String6(9, " ")
		locRegistro = locRegistro & VBLibrary.VB6Methods.String6(45, "0")
		
		locRegistro = locRegistro & Space(4)
		' The record ends with "*".
		locRegistro = locRegistro & "*"
		
		' TiraEnter works on the shared glbParametro, so the record goes through that variable and
		' is read back before it is stored in LocRegistro10.
		glbParametro = locRegistro
		TiraEnter()
		locRegistro = glbParametro
		LocRegistro10 = locRegistro
		
	End Sub


End Class
