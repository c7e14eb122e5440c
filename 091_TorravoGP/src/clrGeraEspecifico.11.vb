Imports SUDialogs.SUFileDialog
Imports VB = Microsoft.VisualBasic
Imports SU.Fichario.fichIntegracaoContabilConst
Imports SU.Controle.Logs
Imports FuncoesGlobaisBancoBrasil.FebraBan

Imports FuncoesGlobaisBancoBrasil.FebraBan.Enumeradores

Partial Public Class clrGeraEspecifico
	Inherits SULibrary.SUControlador

	Private snpEmpresa As VBLibrary.DAORecordset
	Private locArrayDetalheSICREDI() As Object

	Private Sub GeraDetalheBanestesOBM()
		Dim locTemp As String = ""
		Dim locLogradouro2 As String = ""
		Dim locCmd As String = ""
		Dim locMunicipio As String = ""
		Dim locCEP As String = ""
		Dim locUF As String = ""
		Dim locCep2 As String = ""
		Dim locCpl As New SULibrary.clsContainer

		' Records with no beneficiary, a zero amount or bank 21 are left out and do not advance
		' the order number, total or counter.
		If (snpSelecao.Item("cdBeneficiario").Value = 0) _
		Or (snpSelecao.Item("vlParcela").Value = 0) _
		Or snpSelecao("nrBancoContaCorrente").Value = 21 Then
			Exit Sub
		End If

		' The header is written only while the file is still empty, so it comes out once, just
		' before the first detail record.
		If VBLibrary.VB6FileMethods.LOF6(locNumeroArquivo) = 0 Then
			'Gera Header
			GeraHeaderBanestesOBM()
		End If
		'Gera Detalhe
		On Error Resume Next
		'0 a 1 - Identificação do Registro Detalhe - Fixo: “2”
		locRegistro = "2"
		'2 a 6 - Agência Cedente- Agência Cedente
		locRegistro += VBLibrary.VB6Methods.Format6(Val(txtNumAgOBM.Text), "00000", 0, 0)
		'7 a 17 - Conta Cedente sem o operador ou sem o dígito verificador - Conta Cedente sem o operador ou sem o dígito verificado
		locRegistro += VBLibrary.VB6Methods.Format6(Val(txtNumContaOBM.Text), "00000000000", 0, 0)
		'18 a 28 - Operador da Conta Cedente - Se não possuir o Operador então preencher com ZEROS
		locRegistro += VBLibrary.VB6Methods.String6(11, "0")
		'29 a 39 - Número da Ordem Casada - Campo formado pela Agência (5), Conta (11) e Cheque (7)
		locRegistro += VBLibrary.VB6Methods.Format6(Val(txtNumOBM.Text), "00000000000", 0, 0)
		' The order number is advanced on the form after use, so the next detail record reads the
		' next number. Example: 00000000041 is written and the field then holds 42.
		txtNumOBM.Text = Val(txtNumOBM.Text) + 1
		'40 a 47 - Data do Crédito (DDMMAAAA) - Data do Crédito - Data do Crédito
		locRegistro += VBLibrary.VB6Methods.Format6(mskDtCredito.Text, "ddmmyyyy", 0, 0)
		'48 a 51 - Número do Lote do Credito
		locRegistro += Space(4)
		'52 a 54 - Cód da Divisa
		locRegistro += "31"
		'55 a 55 - Complemento do Código da Divisa
		locRegistro += Space(1)
		'56 a 64 – Valor nominal – 7 inteiros– 2 decimais
		locRegistro += VBLibrary.VB6Methods.String6(9, "0")
		'Valor do salário
		locRegistro += VBLibrary.VB6Methods.Format6(snpSelecao.Item("vlParcela").Value * 100, "00000000000000000", 0, 0)
		' The total is kept in currency units while the field gets cents. Example: 1234.56 is
		' written as 00000000000123456 and adds 1234.56 to the total.
		locTotalModalidade1 = locTotalModalidade1 + snpSelecao.Item("vlParcela").Value
		'72 a 74 - Banco do Banestado - Banco do Banestado – Banco do Banestado
		'75 a 79 - Agência do Banestado - Agência do Banestado - Agência do Banestado
		'80 a 81 - Dot/DV (2 dígitos Banestado) - Dot/DV (2 dígitos Banestado) - Dot/DV (2 dígitos Banestado)
		'82 a 93 - Número da Conta do Banestado (sem Dot/Dv) Informados no item anterior, campo número da conta sem a Divisa
		'- Número da Conta do Banestado
		locRegistro += VBLibrary.VB6Methods.Format6(snpSelecao.Item("nrBancoContaCorrente").Value, "000", 0, 0)
		locRegistro += VBLibrary.VB6Methods.Format6(snpSelecao.Item("nrAgenciaContaCorrente").Value, "00000", 0, 0)
		'2 letras de área de serviço, são 2 a esquerda (zero á direita)
		locTemp = Mid(snpSelecao.Item("dgContaCorrente").Value, 1, 1)
		' A non-numeric first character of the check digit is written as 0.
		If Not VBLibrary.VB6Methods.IsNumeric6(locTemp) Then
			locTemp = "0"
		End If
		' The account and one check digit are joined and then padded to 10 digits. Example:
		' account 12345 with digit 7 gives 0000123457.
		locRegistro += VBLibrary.VB6Methods.Format6(Trim(snpSelecao.Item("NrContaCorrente").Value) & locTemp, "0000000000", 0, 0)

		'94 a 138 - Nome do Beneficiário com até 45 posições. 
		locTemp = Trim(Left(funTiraAcentuacao(snpSelecao.Item("NmPessoa").Value), 45))
		locRegistro += locTemp & Space(45 - VBLibrary.VB6Methods.Len6(locTemp))

		'139 a 203 - Endereço Residencial do Beneficiário - Logradouro. Opcional de acordo com Banestado
		locCmd = Trim(funTiraAcentuacao(snpSelecao.Item("DsEndereco").Value))
		' An address typed on the person wins, together with its own CEP. Otherwise the address
		' and CEP are read from the street tables.
		If locCmd <> "" Then
			locCep2 = VBLibrary.VB6Methods.Format6(snpSelecao.Item("cdCep").Value, "00000000", 0, 0)
		Else
			' A street code of 0 means the address is not linked to a street, so it is read from
			' the person's address row.
			If snpSelecao.Item("cdLogradouro").Value = 0 Then
				'Endereco fora de posicao do logradouro
				locLogradouro2 = "SELECT COALESCE(TLEP.naTipoLogradouro, '') tpLograd, EP.dsEndereco, EP.cdCEP"
				locLogradouro2 += "  FROM Pessoa P"
				locLogradouro2 += "  LEFT JOIN EnderecoPessoa EP ON EP.cdPessoa = P.cdPessoa"
				locLogradouro2 += "  LEFT JOIN TIPOLOGRADOURO TLEP ON TLEP.cdTipoLogradouro = EP.cdTipoLogradouro"
				locLogradouro2 += " WHERE P.cdPessoa = " & snpSelecao.Item("cdPessoa").Value
			Else
				'Endereco no logradouro
				locLogradouro2 = "SELECT COALESCE(TLEP.naTipoLogradouro, '') tpLograd, L.nmLogradouro dsEndereco, PL.cdCEP"
				locLogradouro2 += "  FROM POSICAOLOGRADOURO PL "
				locLogradouro2 += "  LEFT JOIN TIPOLOGRADOURO TLEP ON TLEP.cdTipoLogradouro = PL.cdTipoLogradouro"
				locLogradouro2 += "  LEFT JOIN LOGRADOURO L ON L.cdPais = PL.cdPais"
				locLogradouro2 += "                        AND L.cdUF = PL.cdUF"
				locLogradouro2 += "                        AND L.cdMunicipio = PL.cdMunicipio"
				locLogradouro2 += "                        AND L.cdLogradouro = PL.cdLogradouro"
				locLogradouro2 += " WHERE PL.cdPais = " & snpSelecao.Item("cdPais").Value
				locLogradouro2 += "   AND PL.cdUF = " & snpSelecao.Item("cdUF").Value
				locLogradouro2 += "   AND PL.cdMunicipio = " & snpSelecao.Item("cdMunicipio").Value
				locLogradouro2 += "   AND PL.CdLogradouro = " & snpSelecao.Item("cdLogradouro").Value
				locLogradouro2 += "   AND PL.NrSegmento = " & snpSelecao.Item("nrSegmento").Value
			End If
			locCpl.LoadFromSQL(locLogradouro2, glbDatabaseEmpresaODBC, 0, False)
			' When the query returns no row, the address and CEP stay empty.
			If Not locCpl.EOF Then
				locCmd = (If(locCpl.Fields("tpLograd").AsString <> "", locCpl.Fields("tpLograd").AsString & " ", "")) & funTiraAcentuacao(locCpl.Fields("dsEndereco").AsString)
				locCep2 = VBLibrary.VB6Methods.Format6(locCpl.Fields("cdCep").AsInteger, "00000000", 0, 0)
			End If
		End If

		'numero e complemento
		If snpSelecao.Item("NrEndereco").Value > 0 Then
			'concatena a vírgula
			locCmd = Trim(locCmd) & ", " & snpSelecao.Item("NrEndereco").Value
		End If
		If Trim(snpSelecao.Item("DsComplemento").Value) <> "" Then
			locCmd = Trim(locCmd) & " " & Trim(funTiraAcentuacao(snpSelecao.Item("DsComplemento").Value))
		End If

		' The cut to 65 columns is made after the number and complement are added, so a long
		' complement is the part that gets cut off.
		locTemp = Trim(Left(LimpaDados(locCmd, 1), 65))
		locRegistro += locTemp & Space(65 - VBLibrary.VB6Methods.Len6(locTemp))

		'204 a 231 - Município do Beneficiário - Município onde mora o beneficiário - Conforme tabela FEBRABAN, Município do Beneficiário
		locMunicipio = funTiraAcentuacao(ProcuraMunicipio(snpSelecao.Item("cdPais").Value, snpSelecao.Item("cdUF").Value, snpSelecao.Item("cdMunicipio").Value))
		locTemp = Trim(Left(LimpaDados(locMunicipio, 1), 28))
		locRegistro += locTemp & Space(28 - VBLibrary.VB6Methods.Len6(locTemp))
		'232 a 248 - Campo Reservado reservado banestado
		locRegistro += Space(17)

		'249 a 256 - CEP do Beneficiário – CEP do beneficiário sem o HIFEN na separação final da parte especial
		locRegistro += locCep2
		'257 a 258 - Sigla do Estado do Beneficiário – Sigla do estado, vide documento “Tabela de Siglas de Estado” anexo da FEBRABAN
		locUF = Left(Trim(ProcuraUF(snpSelecao.Item("cdPais").Value, snpSelecao.Item("cdUF").Value)), 2)
		locRegistro += locUF & Space(2 - VBLibrary.VB6Methods.Len6(locUF))
		'259 a 298 - Informações Adicionais -
		locRegistro += Space(40)
		'299 - Indicador do Tipo de CRC = 0
		locRegistro += "0"
		'300 - Código do CRC = 2
		locRegistro += "2"
		'301 a 314 - Número do CRC - CPF do beneficiário
		locRegistro += VBLibrary.VB6Methods.Format6(snpSelecao.Item("nrCPF").Value, "00000000000000", 0, 0)
		'315 a 319 - Agência Recebedora do Crédito - Agência de recebimento do crédito
		locRegistro += VBLibrary.VB6Methods.Format6(Val(txtNumAgOBM.Text), "00000", 0, 0)
		'320 a 329 - Conta Recebedora do Crédito - Conta de recebimento do crédito
		locRegistro += VBLibrary.VB6Methods.Format6(Val(txtNumContaOBM.Text), "0000000000", 0, 0)
		'330 a 336 - Brancos
		locRegistro += Space(7)
		'337 a 338 - Tipo de Moeda – Fixo em 00
		locRegistro += "00"

		'contador de registros
		locQtdeRegistro += 1
		' This adds the current record number, not 1, so it holds a running sum of the record
		' numbers.
		locQtde1 += locQtdeRegistro
		locRegistro += VBLibrary.VB6Methods.Format6(locQtdeRegistro, "0000000", 0, 0)
		' TiraEnter works only on glbParametro, so the record is passed through it and read back.
		glbParametro = locRegistro
		TiraEnter()
		locRegistro = glbParametro
		'Grava no arquivo
		VBLibrary.VB6FileMethods.FilePrintLine6(locNumeroArquivo, locRegistro)

	End Sub


	Private Sub GeraDetalheSICREDI()

		' With On Error Resume Next, a failing step leaves its piece out and the code goes on.
		On Error Resume Next
		'Ignora parcelas sem valor
		If Val(VBLibrary.VB6Methods.Format6(snpSelecao.Item("vlParcela").Value * 100, "000000000000000", 0, 0)) = 0 Then
			Exit Sub
		End If
		'Conta corrente e dígito
		locRegistro = Right(VBLibrary.VB6Methods.Format6(snpSelecao.Item("NrContaCorrente").Value, "00000", 0, 0), 5) & "-" & VBLibrary.VB6Methods.Format6(Mid(snpSelecao.Item("dgContaCorrente").Value, 1, 1), "@", 0, 0)
		'Código do lançamento
		locRegistro += VBLibrary.VB6Methods.Format6(Val(Mid(txtcdLancamento.Text, 1, 3)), "000", 0, 0)
		locRegistro += Space(3)
		'Descrição do documento
		locNome.Value = UCase(funTiraAcentuacao(txtdsDocto.Text))
		locNome.Value = Trim(Left(LimpaDados(locNome.Value, 0), 6))
		' The document text is cut or padded to exactly 6 columns.
		locRegistro += Mid(locNome.Value, 1, 6) & Space(6 - VBLibrary.VB6Methods.Len6(Mid(locNome.Value, 1, 6)))
		'Valor
		locRegistro += VBLibrary.VB6Methods.Format6(snpSelecao.Item("vlParcela").Value * 100, "000000000000000", 0, 0)
		locTotalModalidade1 = locTotalModalidade1 + snpSelecao.Item("vlParcela").Value
		'Data do crédito
		locRegistro += VBLibrary.VB6Methods.Format6(mskDtCredito.Text, "yymmdd", 0, 0)
		glbParametro = locRegistro
		TiraEnter()
		locRegistro = glbParametro
		'Guarda o registro no array de detalhes
		locQtdeRegistro = VBLibrary.VB6ArrayMethods.UBound6(locArrayDetalheSICREDI, 1) + 1
		ReDim Preserve locArrayDetalheSICREDI(locQtdeRegistro)
		locArrayDetalheSICREDI(locQtdeRegistro) = locRegistro

	End Sub
	Private Sub GeraHeaderBANDEPE()

		On Error Resume Next
		'Gera Header
		locRegistro = "A1"
		' The counter is reset, so the header always takes sequence number 000001.
		locQtdeRegistro = 0
		locQtdeRegistro += 1
		locRegistro += VBLibrary.VB6Methods.Format6(locQtdeRegistro, "000000", 0, 0)
		locRegistro += "CSEMOV"
		locRegistro += VBLibrary.VB6Methods.Format6(mskNrConvenioBandepe.Text, "0000", 0, 0)
		locRegistro += VBLibrary.VB6Methods.Format6(Now, "ddmmyy", 0, 0)
		locRegistro += Space(96)
		glbParametro = locRegistro
		TiraEnter()
		locRegistro = glbParametro
		'Grava Linha do Header no Arquivo
		VBLibrary.VB6FileMethods.FilePrintLine6(locNumeroArquivo, locRegistro)

	End Sub
	Private Sub GeraHeaderBANCOOB()

		On Error Resume Next
		'Tipo de Registro... 0
		locRegistro = "0"
		' The counter is reset for the new file. This header takes no sequence number.
		locQtdeRegistro = 0
		'Tipo de Operação... 1
		locRegistro += "1"
		'Código do Banco... 756
		locRegistro += "756"
		'Código da Agência ... CODIGO DA AGENCIA COOPERATIVA...
		locRegistro += VBLibrary.VB6Methods.Format6(mskcdAgencia.Text, "0000", 0, 0)
		'Código de Transmissão... Código de transmissao 'CODIGO DA EMPRESA' - fornecido
		locRegistro += VBLibrary.VB6Methods.Format6(mskcdEmpresaBancoob.Text, "0000000", 0, 0)
		'Identificador do Banco... BANCOOB
		locRegistro += mskdsIdentBancoob.Text & Space(10 - VBLibrary.VB6Methods.Len6(mskdsIdentBancoob.Text))
		'Código da Movimentação...
		locRegistro += VBLibrary.VB6Methods.Format6(mskcdMovBancoob.Text, "00", 0, 0)
		'Identificação do Arquivo... (VOLUME)
		locRegistro += "03"
		'Data do crédito
		locRegistro += VBLibrary.VB6Methods.Format6(mskDataPagamentoDe.Text, "yyyymmdd", 0, 0)
		'Brancos
		locRegistro += Space(162)

		glbParametro = locRegistro
		TiraEnter()
		locRegistro = glbParametro
		'Grava Linha do Header no Arquivo
		VBLibrary.VB6FileMethods.FilePrintLine6(locNumeroArquivo, locRegistro)

	End Sub
	Private Sub GeraHeaderBanestado()

		On Error Resume Next
		'Tipo de Registro... 0
		locRegistro = "0"
		'Codigo do Boleto... PIB
		locRegistro += "PIB"
		'Nome do Sistema... PAGTOS.INTEGR.BANESTADO
		locRegistro += "PAGTOS.INTEGR.BANESTADO"
		'Indicador de Remessa/Manutencao...
		locRegistro += If(optCancela.Value, "04", "01")
		' Both labels are exactly 20 columns long, so the fields after them keep their positions.
		locRegistro += If(optCancela.Value, "REMESSA CANCELAMENTO", "REMESSA PAGTOS      ")
		'Data/Hora da gravacao do Arquivo
		locRegistro += VBLibrary.VB6Methods.Format6(Now, "yyyymmdd", 0, 0)
		locRegistro += VBLibrary.VB6Methods.Format6(Now, "hhmmss", 0, 0)
		'Número da Unidade...
		locRegistro += VBLibrary.VB6Methods.Format6(txtNrAgenciadebito.Text, "000", 0, 0)
		'Numero da Conta...
		locRegistro += VBLibrary.VB6Methods.Format6(txtNrContaDebito.Text, "0000000", 0, 0)
		'Nome da Empresa...
		locNome.Value = UCase(funTiraAcentuacao(snpEmpresa.Item("naEmpresa").Value))
		locNome.Value = Trim(Left(LimpaDados(locNome.Value, 1), 30))
		' The company name is cut or padded to exactly 30 columns.
		locRegistro += Mid(locNome.Value, 1, 30) & Space(30 - VBLibrary.VB6Methods.Len6(Mid(locNome.Value, 1, 30)))
		'Numero do Setor...
		locRegistro += VBLibrary.VB6Methods.Format6(Val(txtNrSetor.Text), "00000000", 0, 0)
		locRegistro += Space(3)
		'Proxima nome da chave atual.
		locRegistro += txtNmChaveAtual.Text & Space(6 - VBLibrary.VB6Methods.Len6(txtNmChaveAtual.Text))
		'Proximo nome da chave futura.
		locRegistro += txtNmChaveFutura.Text & Space(6 - VBLibrary.VB6Methods.Len6(txtNmChaveFutura.Text))
		'Brancos
		locRegistro += Space(11)
		'Identificador de Processamento: 'P' - Normal, 'T' - Teste, 'C' - Cancelamento
		If optNormal.Value = True Then
			locRegistro += "P"
		ElseIf optTeste.Value = True Then
			locRegistro += "T"
		Else
			locRegistro += "C"
		End If
		'Numero da Remessa.
		locRegistro += VBLibrary.VB6Methods.Format6(txtNrRemessa.Text, "000000", 0, 0)
		' The counter is reset, and the header is numbered 000001.
		locQtdeRegistro = 0
		locQtdeRegistro += 1
		locRegistro += VBLibrary.VB6Methods.Format6(locQtdeRegistro, "000000", 0, 0)

		glbParametro = locRegistro
		TiraEnter()
		locRegistro = glbParametro
		'Grava Linha do Header no Arquivo
		VBLibrary.VB6FileMethods.FilePrintLine6(locNumeroArquivo, locRegistro)

	End Sub


End Class
