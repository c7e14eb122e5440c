Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports SUControls

Partial Public Class clrGeraEspecifico
	Inherits SULibrary.SUControlador

#Region "Declarações de variáveis locais"
	Dim snpFilialBanestes As DAORecordset
	Dim locQtde2 As Short
	Dim locContador As Double
#End Region

#Region "Controles"
#End Region
	
	''' <summary>
	''' Writes the CEF header record. The SIACC option changes the agreement field, the record tail
	''' and how the record counter advances.
	''' </summary>
	Private Sub GeraHeaderCEF()
		Dim locCodAgenciaOrig As Short
		Dim locDigitoAgenciaOrig As String = ""
		
		Dim locNumeroContaOrig As String = ""
		Dim locDigitoContaOrig As String = ""
		Dim locNString As String = ""
		
		' Errors do not stop this routine: a failing step is skipped and the record is still
		' written with whatever was built so far.
		On Error Resume Next
'Registro do tipo A

'A1-060  1  1  Tipo de Registro  9  Identifica o registro header de lote  "1"
'A2-170  59  5  Convênio com o Banco  9  Código fornecido pelo banco  "0000000000000073748"
'A3            8  espaços  
'A4-580  151  30  Nome da Empresa  X  Nome da Empresa  "EMPRESA QUALQUER"
'A5-092  08  3  Código Banco  9  104  "104"
'A6-020  03  20  Nome do Banco  X  Nome do Banco  "CAIXA ECON.  FEDERAL"
'A7-015  08  8  Data de geração do arquivo  9  no formato ddmmaaaa  "13012003"
'A8-006  02  6  Número de sequencia de arquivo  9  Somente um arquivo por dia  "000289"
'A9-003  16  3  Indicador de densidade  9  Versão do layout  "04"
'A10            32  espaços  

		locRegistro = "A"
		locRegistro = locRegistro & "1"
		
		' Both branches fill a 20-character agreement field: 12 zero-padded digits plus 8 spaces,
		' or the trimmed text padded with spaces.
		If optSIACC.Value Then
			locRegistro = locRegistro & Format6(txtnrConvenio.Text, "000000000000")
			locRegistro = locRegistro & Space(8)
		Else
			locRegistro = locRegistro & Trim(txtnrConvenio.Text)
			locRegistro = locRegistro & Space(20 - Len6(Trim(txtnrConvenio.Text)))
		End If
		
		' The name is uppercased, cleaned, cut to 20 characters and padded back to 20, so "EMPRESA
		' QUALQUER" (16) gets 4 trailing spaces.
		locNome.Value = UCase(funTiraAcentuacao(CStr(snpEmpresa("naEmpresa").Value)))
		
		locNome.Value = Trim(Left(LimpaDados(locNome.Value, 1), 20))
		
		locRegistro = locRegistro & Mid(locNome.Value, 1, 20) & Space(20 - Len6(Mid(locNome.Value, 1, 20)))
		
		locRegistro = locRegistro & "104"
		locRegistro = locRegistro & "CAIXA ECON.  FEDERAL"
		
		locRegistro = locRegistro & Format6(Now, "yyyymmdd")
		locRegistro = locRegistro & Format6(txtnrArquivo.Text, "000000")
		locRegistro = locRegistro & "04"
		
		locRegistro = locRegistro & "FOLHA PAGAMENTO  "
		
		If optSIACC.Value Then
			
			glbSQL = "Select nrAgenciaContaCorrente, nrBancoContaCorrente, nrContaCorrente"
			glbSQL = glbSQL & " from Filial"
			
			' If the query fails, the header is never written and the record counter is not
			' advanced.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma, snpWork) Then
				Exit Sub
			End If
			
			' Only the first Filial row returned is used.
			If Not snpWork.EOF Then
				locCodAgenciaOrig = CShort(snpWork("nrAgenciaContaCorrente").Value)
				locDigitoAgenciaOrig = ""
				
				' locDigitoAgenciaOrig collects the account characters without the "-". Its last
				' character becomes the account check digit and the rest becomes the account
				' number. For "12345-6" the characters are "123456", the number is "12345" and the
				' digit is "6".
				locNString = CStr(snpWork("NrContaCorrente").Value)
				For locContador = 1 To Len6(CStr(snpWork("NrContaCorrente").Value))
					If Mid(locNString, locContador, 1) = "-" Then
						' Na verdade localiza o "-"
					Else
						locDigitoAgenciaOrig = locDigitoAgenciaOrig & Mid(locNString, locContador, 1)
					End If
				Next locContador
				locDigitoContaOrig = Mid(locDigitoAgenciaOrig, Len6(locDigitoAgenciaOrig), Len6(locDigitoAgenciaOrig))
				locNumeroContaOrig = Mid(locDigitoAgenciaOrig, 1, Len6(locDigitoAgenciaOrig) - 1)
				' A one-character account leaves an empty number, which is written as "0" and then
				' zero-padded to 8.
				If locNumeroContaOrig = "" Then
					locNumeroContaOrig = "0"
				End If
				
			Else
				locCodAgenciaOrig = 0
				
				locNumeroContaOrig = "00000000"
				locDigitoContaOrig = "0"
			End If
			
			snpWork.Close()
			
			locRegistro = locRegistro & Format6(locCodAgenciaOrig, "0000") & Format6(txtcdOperacaoCCFilial.Text, "000") & Format6(locNumeroContaOrig, "00000000") & locDigitoContaOrig
			
			' ListIndex 0 writes "T". Any other index, including no selection (-1), writes "P".
			If cboAmbienteCliente.ListIndex = 0 Then
				locRegistro = locRegistro & "T"
			Else
				locRegistro = locRegistro & "P"
			End If
			If cboAmbienteCaixa.ListIndex = 0 Then
				locRegistro = locRegistro & "T"
			Else
				locRegistro = locRegistro & "P"
			End If
			
			locRegistro = locRegistro & Space(27)
			locRegistro = locRegistro & "000000"
			locRegistro = locRegistro & Space(1)
		Else
			locRegistro = locRegistro & Space(52)
			
			' Without SIACC the counter gets two extra counts on top of the one below.
			' GeraTraillerCEF subtracts 2 in that same mode.
			locQtdeRegistro = locQtdeRegistro + 2
		End If
		
		' Escrevendo registro no arquivo final.
		FilePrintLine6(locNumeroArquivo, locRegistro)
		locQtdeRegistro = locQtdeRegistro + 1
		
	End Sub
	
	
	''' <summary>
	''' The OBN600 header always restarts the record count at 1 and adds that 1 to locQtde1, which
	''' GeraTraillerOBN600 writes and clears.
	''' </summary>
	Private Sub GeraHeaderOBN600()
		
		On Error Resume Next
		
		locRegistro = "00000000000000000000000000000000000"
		locRegistro = locRegistro & Format6(Now, "ddmmyyyy")
		locRegistro = locRegistro & Format6(Now, "hhmm")
		locRegistro = locRegistro & Format6(txtNrRemessaOBN.Text, "00000")
		locRegistro = locRegistro & "10B001"
		locRegistro = locRegistro & Format6(txtNrContratoOBN.Text, "000000000")
		locRegistro = locRegistro & Space(276)
		
		locQtdeRegistro = 0
		
		locQtdeRegistro = locQtdeRegistro + 1
		locRegistro = locRegistro & Format6(locQtdeRegistro, "0000000")
		locQtde1 = locQtde1 + locQtdeRegistro
		
		' TiraEnter works on glbParametro, so the record is copied in and read back before
		' writing.
		glbParametro = locRegistro
		Call TiraEnter()
		locRegistro = glbParametro
		
		FilePrintLine6(locNumeroArquivo, locRegistro)
		
	End Sub
	
	'Gera o cabecalho do arquivo Banestes
	
	Private Sub GeraHeaderBanestes()
		Dim locNumeroVerificador As String = ""
		
		On Error Resume Next
		
		locRegistro = "1"
		' When chkEmitirPorFilial is 0, company code, CNPJ and account come from the screen.
		' Otherwise they come from the current snpFilialBanestes row.
		If chkEmitirPorFilial.Value = 0 Then
			locRegistro = locRegistro & Format6(mskcdEmpresa.Text, "00000")
		Else
			locRegistro = locRegistro & Format6(Val(snpFilialBanestes("cdEmpresabanestes").Value), "00000")
		End If
		
		locNome.Value = UCase(funTiraAcentuacao(CStr(snpEmpresa("naEmpresa").Value)))
		locNome.Value = Trim(Left(LimpaDados(locNome.Value, 1), 30))
		
		locRegistro = locRegistro & Mid(locNome.Value, 1, 30) & Space(30 - Len6(Mid(locNome.Value, 1, 30)))
		If chkEmitirPorFilial.Value = 0 Then
			locRegistro = locRegistro & Format6(Val(mskCNPJBanestes.Text), "00000000000000")
		Else
			' The 14-digit number joins the first 8 characters of the company registration with
			' the branch number padded to 6. "12345678000199" with branch 1 gives
			' "12345678000001".
			locNumeroVerificador = Mid(CStr(snpEmpresa("nrInscricao").Value), 1, 8) & Format6(Val(snpFilialBanestes("NrIncricaoFilial").Value), "000000")
			locRegistro = locRegistro & Format6(Val(locNumeroVerificador), "00000000000000")
		End If
		
		If chkEmitirPorFilial.Value = 0 Then
			locRegistro = locRegistro & Format6(Val(msknrContaCorrBanestes.Text), "00000000000")
		Else
			locRegistro = locRegistro & Format6(Val(snpFilialBanestes("ContaCorrBanestes").Value), "00000000000")
		End If
		
		locRegistro = locRegistro & Format6(Now, "yyyymmdd")
		If OpPagEmp.Value Then
			locRegistro = locRegistro & "1"
		Else
			locRegistro = locRegistro & "7"
		End If
		locRegistro = locRegistro & "FP3"
		
		' "01/" is prepended to make the masked text a full date. Only month and year reach the
		' record.
		locRegistro = locRegistro & Format6("01/" & mskdtMovimento.FormattedText, "mmyyyy")
		locRegistro = locRegistro & Format6(mskDtCredito.Text, "yyyymmdd")
		
		locRegistro = locRegistro & Space(60)
		
		locRegistro = locRegistro & Space(359)
		
		' The file count starts at 1 for this header and is advanced by GeraTraillerBanestes.
		locQtdeRegistro = 1
		locRegistro = locRegistro & Format6(locQtdeRegistro, "000000")
		
		' Ira retirar as quebras de linhas existentes dentro do registro que
		' venha a influir na hora de pocessar o arquivo.
		glbParametro = locRegistro
		Call TiraEnter()
		locRegistro = glbParametro
		
		FilePrintLine6(locNumeroArquivo, locRegistro)
		
	End Sub
	
	
	''' <summary>
	''' Writes the OBM header and restarts the record count, locQtde1 and the running total for a
	''' new file.
	''' </summary>
	Private Sub GeraHeaderBanestesOBM()
		Dim locNomeEmpresa As String = ""
		
		On Error Resume Next
'Registro do tipo 0

'0.01-000  001  001  Tipo do Registro  9  Identifica o registro header do arquivo  "0"
'0.02-001  034  034  Constante  9  "0000000000000000000000000000000000"
'0.03-035  042  008  Data da geração do arquivo  9  ddmmyyyy  "08112004"
'0.04-043  046  004  Hora da geração do arquivo  9  hhmm  "0858"
'0.05-047  051  005  Número da remessa  Z  Nº da remessa  "00050"
'0.06-052  057  006  Constante  9  "10B021"
'0.07-058  066  009  Convênio  9  Nº do convênio  "000055100"
'0.08-067  069  003  Constante  X  Nome do layout ou descrição  "OBM"
'0.09-070  099  030  Razão Social  X  Razão Social da empresa  "EMPRESA QUALQUER"
'0.10-100  129  030  Nome do Banco  X  

		locRegistro = "0"
		locRegistro = locRegistro & String6(34, "0")
		locRegistro = locRegistro & Format6(Now, "ddmmyyyy")
		locRegistro = locRegistro & Format6(Now, "hhmm")
		locRegistro = locRegistro & Format6(Val(txtNumRemessaOBM.Text), "00000")
		' The remittance number on screen advances by one after its current value is written, so
		' the next file from this screen uses the next number.
		txtNumRemessaOBM.Text = Val(txtNumRemessaOBM.Text) + 1
		locRegistro = locRegistro & "10B021"
		locRegistro = locRegistro & Format6(Val(txtNumConvenioOBM.Text), "000000000")
		locRegistro = locRegistro & "OBM"
		
		locNomeEmpresa = UCase(funTiraAcentuacao(CStr(snpEmpresa("naEmpresa").Value)))
		' Left then Trim keeps the name at 30 characters or fewer, so the padding below is never
		' negative.
		locNomeEmpresa = Trim(Left(LimpaDados(locNomeEmpresa, 1), 30))
		locRegistro = locRegistro & locNomeEmpresa & Space(30 - Len6(locNomeEmpresa))
		
		locRegistro = locRegistro & "Banestes S/A"
		
		locRegistro = locRegistro & Format6(Val(snpEmpresa("nrInscricao").Value), "00000000000000")
		locRegistro = locRegistro & Format6(Val(txtCodPrefSistOBM.Text), "00")
		
		locRegistro = locRegistro & Space(215)
		
		locQtdeRegistro = 1
		locQtde1 = locQtdeRegistro
		locTotalModalidade1 = 0
		
		locRegistro = locRegistro & Format6(locQtdeRegistro, "0000000")
		
		glbParametro = locRegistro
		Call TiraEnter()
		locRegistro = glbParametro
		
		FilePrintLine6(locNumeroArquivo, locRegistro)
		
	End Sub
	
	
	''' <summary>
	''' The header is written only after all details have been collected, because it carries their
	''' count and total. The stored details follow it.
	''' </summary>
	Private Sub GeraHeaderSICREDI()
		On Error Resume Next
'E2 - Data da geração arquivo                6     6      9       Registro 1
'E3 - complemento de registro                9     9      X
'E4 - Valor da remessa                      15    15      9(13)V99
'E5 - Complemento de registro                6     6      X
'E6 - Número seqüencial do registro          6     6      9 Registro 1
		
		locRegistro = Format6(mskDtCredito.Text, "yymmdd")
		locRegistro = locRegistro & Format6(locQtdeRegistro, "0000")
		locRegistro = locRegistro & Space(9)
		' Amounts go out in cents with no decimal point: 1234.56 becomes "000000000123456".
		locRegistro = locRegistro & Format6(locTotalModalidade1 * 100, "000000000000000")
		locRegistro = locRegistro & Space(6)
		
		glbParametro = locRegistro
		Call TiraEnter()
		locRegistro = glbParametro
		FilePrintLine6(locNumeroArquivo, locRegistro)
		
		'Grava os registros de detalhe
		
		For locQtde1 = 1 To UBound6(locArrayDetalheSICREDI, 1)
			FilePrintLine6(locNumeroArquivo, locArrayDetalheSICREDI(locQtde1))
		Next locQtde1
		
	End Sub
	
	Private Sub GeraTraillerBANDEPE()
		
		On Error Resume Next
		
'A05            1  1  Tipo do Registro  X  Identifica o ultimo registro do lote  "C9"
'A06            6  6  Número sequêncial de registro  9  Número seqüêncial único  "000050"
'A07            6  6  Quantidade de Registros Detalhe  9  Número de registro detalhe contidos no lote  "000046"
'A08            17  17  Valor total dos pagamentos  9  Valor dos créditos da empresa, se positivo com sinal "+" do contrário com sinal "-".  "-000000523056.66"
'A09            29  60  Espaços  X    "          "
'A10            113  84  Número Seqüêncial de registro  9  Número seqüêncial único  "000110"
'A11            24  113  Complemento de registro  X    "          "
		
		locRegistro = "C9"
		' The C9 record takes the next sequence number. Its detail count is that number minus 2:
		' with 48 records already counted, it writes 49 and 47.
		locQtdeRegistro = locQtdeRegistro + 1
		locRegistro = locRegistro & Format6(locQtdeRegistro, "000000")
		locRegistro = locRegistro & Format6(locQtdeRegistro - 2, "000000")
		locRegistro = locRegistro & Format6(locTotalModalidade1 * 100, "00000000000000000")
		' Totals are cleared once written so the next file starts from zero.
		locTotalModalidade1 = 0
		locRegistro = locRegistro & Space(89)
		
		glbParametro = locRegistro
		Call TiraEnter()
		locRegistro = glbParametro
		
		FilePrintLine6(locNumeroArquivo, locRegistro)
		
		' segundo registro de trailler obrigatorio.
		
		locRegistro = "Z1"
		locQtdeRegistro = locQtdeRegistro + 1
		locRegistro = locRegistro & Format6(locQtdeRegistro, "000000")
		locRegistro = locRegistro & Space(112)
		
		glbParametro = locRegistro
		Call TiraEnter()
		locRegistro = glbParametro
		FilePrintLine6(locNumeroArquivo, locRegistro)
		
	End Sub
	
	Private Sub GeraTraillerBanestado()
		
		On Error Resume Next
'Registro do tipo 9

'9.01-000  001  001  Tipo do Registro  9  Identifica o registro trailer do arquivo  "9"
'9.02-001  006  006  Quantidade de registro tipo 1  9  Total de registros tipo 1 (Detalhe)  "000000"
'9.03-007  012  006  Quantidades de registros tipo 5  9  Total de registros tipo 5 (Detalhe INSS)  "003000"
'9.04-013  027  015  Total das Contas no Arquivo  9    "000000000000000"
'9.05-028  042  015  Total Crédito no Valor do Banco  9    "000000000000000"
'9.06-043  027  015  Total Créditos em outro Valor  9    "000000000000000"
'9.07-058  042  015  Total Montante dos Créditos  9  Montante = Desconto + Débito em CC  "000000000000000"
'9.08-073  087  015  Total dos Débitos  9    "000000000000000"
'9.09-088  102  015  Total dos do Desconto em C.C.  9    "000000000000000"
'9.10-103  117  015  Total das Deduções dos Títulos 9    "000000000000000"
'9.11-118  132  015  Total da Doação Assistencial  9    "000000000000000"
		
		locRegistro = "9"
		' locQtde1 and locQtde2 are written here but not cleared.
		locRegistro = locRegistro & Format6(locQtde1, "000000") ' TOTAL REGISTROS TIPO 1
		locRegistro = locRegistro & Format6(locQtde2, "000000")
		
		'  total das contas no arquivo
		locRegistro = locRegistro & Format6(locTotalModalidade1 * 100, "000000000000000")
		
		locTotalModalidade1 = 0
		'  total dos creditos no banco
		locRegistro = locRegistro & Format6(locTotalModalidade2 * 100, "000000000000000")
		
		locTotalModalidade2 = 0
		
		locRegistro = locRegistro & Format6(locTotalModalidade3 * 100, "000000000000000")
		
		locTotalModalidade3 = 0
		locRegistro = locRegistro & Format6(locTotalModalidade4 * 100, "000000000000000")
		
		locTotalModalidade4 = 0
		locRegistro = locRegistro & Format6(locTotalModalidade5 * 100, "000000000000000")
		
		locTotalModalidade5 = 0
		locRegistro = locRegistro & Format6(locTotalModalidade6 * 100, "000000000000000")
		
		locTotalModalidade6 = 0
		locRegistro = locRegistro & Format6(locTotalModalidade7 * 100, "000000000000000")
		
		
		locTotalModalidade7 = 0
		
		
		locRegistro = locRegistro & Space(26)
		
		' The trailer's own sequence number is the count of all earlier records plus one.
		locQtdeRegistro = locQtdeRegistro + 1
		locRegistro = locRegistro & Format6(locQtdeRegistro, "000000")
		
		glbParametro = locRegistro
		Call TiraEnter()
		locRegistro = glbParametro
		FilePrintLine6(locNumeroArquivo, locRegistro)
		
	End Sub
	
	Private Sub GeraTraillerCEF()
		
		On Error Resume Next
'Registro do Tipo Z

'Z01-000  001  001  Tipo do Registro  9  Identifica o trailer do lote  "Z"
'Z02-001  006  006  Número Seqüencial de Registro  9  Número seqüêncial único do registro por arquivo  "000050"
'Z03-007  012  006  Quantidade de Registros do Lote  9  Número de registro de todo o arquivo (Header + Detalhe + Trailer de Lote + Trailer de Arquivo  "000100"
'Z04            18  18  Valor de Registro  9  Sem expo "000000000000000000"
'Z05            117  126  Complemento de Registro  X    "          "
'Z06            119  126  Número Seqüencial de Registro  9  Número Seqüencial único  "000122"
'Z07          1  127  Complemento de Registro  X    " "
		
		locQtdeRegistro = locQtdeRegistro + 1
		
		If optSIACC.Value Then
			locRegistro = "Z"
			locRegistro = locRegistro & Format6(locQtdeRegistro, "000000")
			locRegistro = locRegistro & Format6(locTotalModalidade1 * 100, "00000000000000000")
			
			locTotalModalidade1 = 0
			locRegistro = locRegistro & Space(119)
			' This field uses locQtRegistro, not locQtdeRegistro.
			locRegistro = locRegistro & Format6(locQtRegistro + 1, "000000")
			locRegistro = locRegistro & Space(1)
			
			glbParametro = locRegistro
			Call TiraEnter()
			locRegistro = glbParametro
			FilePrintLine6(locNumeroArquivo, locRegistro)
		Else
			locRegistro = "Z"
			' Subtracting 2 offsets the extra 2 added by GeraHeaderCEF in non-SIACC mode, after
			' this record's own increment above.
			locRegistro = locRegistro & Format6(locQtdeRegistro - 2, "000000")
			
			locQtde1 = 0
			locRegistro = locRegistro & "00000000000000000"
			
			locRegistro = locRegistro & Format6(locTotalModalidade1 * 100, "00000000000000000")
			
			locTotalModalidade1 = 0
			locRegistro = locRegistro & Space(109)
			
			glbParametro = locRegistro
			Call TiraEnter()
			locRegistro = glbParametro
			FilePrintLine6(locNumeroArquivo, locRegistro)
		End If
		
	End Sub
	
	
	Private Sub GeraTraillerOBN600()
		
		On Error Resume Next
		
		' The trailer starts with 35 nines, matching the 35 zeros that open GeraHeaderOBN600.
		locRegistro = "99999999999999999999999999999999999"
		locRegistro = locRegistro & Space(285)
		
		locRegistro = locRegistro & Format6(locTotalModalidade1 * 100, "00000000000000000")
		locTotalModalidade1 = 0
		' locQtde1 holds the records counted since the header and is cleared for the next file.
		locRegistro = locRegistro & Format6(locQtde1, "0000000000000")
		locQtde1 = 0
		
		glbParametro = locRegistro
		Call TiraEnter()
		locRegistro = glbParametro
		FilePrintLine6(locNumeroArquivo, locRegistro)
		
	End Sub
	
	
	Private Sub GeraTraillerBanestes()
		
		On Error Resume Next
'Registro tipo 9

'9.01-001  001  001  Codigo  9  Código de órgão do Governo  "9"
'9.02-002  007  006  Brancos          
'9.03-008  025  018  Total Valor Remessa           
'9.04-026  085  060  Brancos          
'9.05-086  507  422  Brancos          
'9.06-508  513  006  Total de registros  9  Neste, não computa o código 1 e 9  "000048"

		
		locRegistro = ""
		locRegistro = locRegistro & "9"
		locRegistro = locRegistro & Space(6)
		' The total is written in cents over 17 digits and cleared after use.
		locRegistro = locRegistro & Format6(locTotalModalidade1 * 100, "00000000000000000")
		
		locTotalModalidade1 = 0
		locRegistro = locRegistro & Space(60)
		locRegistro = locRegistro & Space(422)
		
		locQtdeRegistro = locQtdeRegistro + 1
		locRegistro = locRegistro & Format6(locQtdeRegistro, "000000")
		
		locQtde1 = 0
		
		glbParametro = locRegistro
		Call TiraEnter()
		locRegistro = glbParametro
		FilePrintLine6(locNumeroArquivo, locRegistro)
		
	End Sub
End Class
