' Builds the SIPREV functional-history XML for either the RGPS or the RPPS regime. It checks that
' lotação and cargo configuration exist, then validates the employees already selected in snpWork,
' logging every problem to the error log before it writes anything. It then walks snpWork and adds
' one vínculo element per employee. Each vínculo carries órgão, servidor and, for RPPS, cargo
' data, followed by a history or movement element. The document is written to the folder typed in
' txtNMArquivo only when the error log stayed empty. The shared recordset glbSnapShot is reused by
' almost every lookup, so each query replaces the previous result.
Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Friend Class frmSiprevGeraXML
	Inherits frmBase
	
	''' <summary>
	''' parOpcao 1 produces the RGPS file, and any other value produces RPPS element names. The
	''' cargo block and the movement block, however, test for exactly 2. Returns False after any
	''' jump to bye or any exception, and True once the loop ends, even when errors were logged and
	''' no file was saved.
	''' </summary>
	Private Function GeraHistoricoFuncionalRGPS_RPPSXML(ByVal parOpcao As Short) As Boolean
		Dim locXML As SULibrary.clsXML
		Dim Matricula As System.Xml.XmlElement
		Dim locXMLNode As System.Xml.XmlElement
		Dim locXMLNodeServidor As System.Xml.XmlElement
		Dim locXMLNodeBase As System.Xml.XmlElement
		Dim locXMLNodeSiprev As System.Xml.XmlElement
		
		Dim locXMLNodeCargo As System.Xml.XmlElement
		Dim locXMLNodeCarreira As System.Xml.XmlElement
		Dim locXMLNodeOrgao As System.Xml.XmlElement
		Dim locXMLNodeHistoricoRGPS As System.Xml.XmlElement
		Dim locXMLNodeMovimentoRPPS As System.Xml.XmlElement
		
		' Holds the siprevcargos row for the current cargo; the órgão name and poder are read from
		' it, in the órgão block and again in the RPPS cargo block.
		Dim locSNPSituaFunc As VBLibrary.DAORecordset
		Dim locSNPFichaFinanceira As VBLibrary.DAORecordset
		' Receives the verba 2200 row of FICHAFINANCEIRA for the competence typed on the form; its
		' quantity feeds descricaoDuracaoJornada.
		Dim locSNAlterou As VBLibrary.DAORecordset
		Dim locSNAlterou2 As VBLibrary.DAORecordset
		
		Dim locXMLSiprev As Boolean
		Dim locdsMascara As String
		Dim locNumero As Short
		Dim locsqContrato As String
		
		locXML = New SULibrary.clsXML
		' Set to True here and never changed, so the situação funcional validation below runs on
		' every call.
		locXMLSiprev = True
		locdsMascara = ""
		locsqContrato = ""
		
		Try
			pnlAviso.Caption = "Aguarde... Gerando " & If(parOpcao = 1, "HISTORICOFUNCIONALRGPS", "HISTORICOFUNCIONALRPPS") & ".XML "
			
			' Preset to False so that every jump to bye returns failure; only the final assignment
			' after the save step flips it.
			GeraHistoricoFuncionalRGPS_RPPSXML = False
			locCancela = 0
			LocTotalReg = 0
			
			'cria um documento XML
			locXML.CriaDocumento()
			' The declared ISO-8859-1 encoding is written into the processing instruction of the
			' saved file.
			locXML.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1"" standalone=""yes""")
			locXMLNodeSiprev = locXML.CriaElemento("ns2:siprev", vbNullString, Matricula)
			locXML.CriaAtributo(locXMLNodeSiprev, "xmlns:ns2", "http://www.dataprev.gov.br/siprev")
			' The ente element carries the SIAFI code and CNPJ, and it is a sibling of the vínculo
			' elements: each vínculo is appended directly under ns2:siprev.
			locXMLNodeBase = locXML.CriaElemento("ente", vbNullString, locXMLNodeSiprev)
			locXML.CriaAtributo(locXMLNodeBase, "siafi", CStr(locCdSiafi))
			locXML.CriaAtributo(locXMLNodeBase, "cnpj", LocCNPJ)
			
			' Seleciona os registros
			If Not funSelecionaSIPREV(True, parOpcao) Then
				' When the selection fails, the cancel flag decides whether an error is logged and
				' the function leaves; a successful selection is recorded in locSelecionou.
				If Not locCancela Then
					log.AddMemError(arqHistoricoRGPS_RPPS, "Ocorreu erro na seleção Siprev.")
					GoTo bye
				End If
			Else
				locSelecionou = True
			End If
			
			' An empty selection is logged as an error, so no file is produced for it.
			If snpWork.EOF Then
				log.AddMemError(arqHistoricoRGPS_RPPS, "Não há históricos funcionais " & If(parOpcao = 1, " do RGPS ", " do RPPS ") & "a gerar.")
				GoTo bye
			End If
			
			'----------------------------------------------------------------------------------------------------
			'Pede para configuração alguma tabela necessária do arquivo, para qualquer empresa
			glbSQL = "select top 1 * from SiprevOrgaoLotacao where cdPoder = 0 "
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then GoTo bye
			' Finding any row with cdPoder 0 means a lotação still lacks its poder. The error is
			' only logged here, and processing continues so that more problems can be reported;
			' the log check further down stops the run.
			If Not glbSnapShot.EOF Then
				log.AddMemError(arqHistoricoRGPS_RPPS, "Existem Órgãos por Lotação que não foram configurados. Processo cancelado.")
				glbSnapShot.Close()
			End If
			'----------------------------------------------------------------------------------------------------
			
			'VERIFICAÇÃO SE EXISTE CAARGO E SE O CARGO ESTA CONFIGURADO
			glbSQL = "select top 1 * from SiprevOrgaoLotacao  "
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then GoTo bye
			' The opposite check: a completely empty SiprevOrgaoLotacao table is also logged as a
			' blocking error.
			If glbSnapShot.EOF Then
				log.AddMemError(arqHistoricoRGPS_RPPS, "Não há Órgãos por Lotação configurados. Processo cancelado.")
				glbSnapShot.Close()
			End If
			
			' First pass over snpWork: reports every employee whose cargo has no siprevcargos row.
			' Because all of them are reported here, the later GoTo bye on a missing cargo row is
			' normally not reached.
			Do While Not snpWork.EOF
				
				glbSQL = "select * from siprevcargos WHERE cdCargo = " & snpWork("cdCargo").Value
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then GoTo bye
				If glbSnapShot.EOF Then
					log.AddMemError(arqHistoricoRGPS_RPPS, "Não foram configurados os dados do Cargo Siprev para o cargo " & snpWork("cdCargo").Value & " - " & BuscaDescricao(arqCargo, CStr(snpWork("cdCargo").Value), "cdCArgo", "dscargo"))
				End If
				
				snpWork.MoveNext()
			Loop 
			
			' Rewinds the selection, since the validation pass left it at EOF.
			snpWork.MoveFirst()
			
			'****************************************************************************************************************************
			' Se o parâmetro de possui histórico funcional for igual a não, valida situação funcional.
			If locXMLSiprev = True Then
				Do While Not snpWork.EOF
					' Second pass: each matrícula/contrato must have SIPREV situação funcional
					' indicator 1002 filled in. Every failure is logged, and processing continues
					' so that the whole list appears in one run.
					If funVerificaPreenchimentoSituacaoFuncional1002(snpWork("cdMatricula").Value, snpWork("Sqcontrato").Value) = False Then
						log.AddMemError(arqHistoricoRGPS_RPPS, snpWork("cdMatricula").Value & "-" & snpWork("Sqcontrato").Value & "- A Situação Funcional SIPREV não está configurado no registro de contrato do funcionário " & snpWork("NmPessoa").Value & ". Processo cancelado.")
					End If
					snpWork.MoveNext()
				Loop 
			End If
			
			' Rewinds again before the generation pass.
			snpWork.MoveFirst()
			
			'****************************************************************************************************************************
			
			If log.AquivoPossuiLogErro(arqHistoricoRGPS_RPPS) Then GoTo bye
			
			' Processa os registros
			Do While Not snpWork.EOF
				DoEvents6()
				
				' RGPS vínculo: regime is fixed at 1, and descricaoFuncao is the cargo description
				' cut to 25 characters.
				If parOpcao = 1 Then
					locXMLNode = locXML.CriaElemento("vinculosFuncionaisRgps", vbNullString, locXMLNodeSiprev)
					If IsDate6(snpWork("dtAdmissao").Value) Then
						locXML.CriaAtributo(locXMLNode, "dataInicioFuncao", Format6(snpWork("dtAdmissao").Value, "YYYY-MM-DD"))
					End If
					locXML.CriaAtributo(locXMLNode, "descricaoFuncao", Strings.Left(BuscaDescricao(arqCargo, CStr(snpWork("cdCargo").Value), "cdCargo", "dsCargo"), 25))
					locXML.CriaAtributo(locXMLNode, "operacao", "I")
					locXML.CriaAtributo(locXMLNode, "matricula", Strings.Left(Trim(snpWork("cdMatricula").Value), 20))
					' The mapped SIPREV code is looked up through SiprevVinculoEmpregaticio; Val
					' turns a missing or non-numeric mapping into 0.
					locNumero = Val(BuscaDescricao("SiprevVinculoEmpregaticio", CStr(snpWork("cdVinculoEmpregaticio").Value), "cdVinculoEmpregaticio", "cdvinculoEmpregaticioSiprev"))
					locXML.CriaAtributo(locXMLNode, "regime", CStr(1))
					locXML.CriaAtributo(locXMLNode, "tipoVinculo", CStr(Val(BuscaDescricao("SiprevVinculoEmpregaticio", CStr(snpWork("cdVinculoEmpregaticio").Value), "cdVinculoEmpregaticio", "cdvinculoEmpregaticioSiprev"))))
				Else
					' RPPS vínculo: regime is fixed at 2. The admission date fills all three date
					' attributes, which are written only when it is a valid date.
					locXMLNode = locXML.CriaElemento("vinculosFuncionaisRpps", vbNullString, locXMLNodeSiprev)
					If IsDate6(snpWork("dtAdmissao").Value) Then
						locXML.CriaAtributo(locXMLNode, "dataExercicioCargo", Format6(snpWork("dtAdmissao").Value, "YYYY-MM-DD"))
					End If
					If IsDate6(snpWork("dtAdmissao").Value) Then
						locXML.CriaAtributo(locXMLNode, "dataIngressoCarreira", Format6(snpWork("dtAdmissao").Value, "YYYY-MM-DD"))
					End If
					
					If IsDate6(snpWork("dtAdmissao").Value) Then
						locXML.CriaAtributo(locXMLNode, "dataIngressoOrgao", Format6(snpWork("dtAdmissao").Value, "YYYY-MM-DD"))
					End If
					locXML.CriaAtributo(locXMLNode, "matricula", Strings.Left(Trim(snpWork("cdMatricula").Value), 20))
					locXML.CriaAtributo(locXMLNode, "operacao", "I")
					locNumero = Val(BuscaDescricao("SiprevVinculoEmpregaticio", CStr(snpWork("cdVinculoEmpregaticio").Value), "cdVinculoEmpregaticio", "cdvinculoEmpregaticioSiprev"))
					locXML.CriaAtributo(locXMLNode, "regime", CStr(2))
					
					' situacaoFuncional comes from nrSequencia of indicator 1002 for this
					' contract. It is omitted when no row exists, although the earlier validation
					' should already have logged that case.
					glbSQL = "select nrsequencia from indicadorfuncionalfuncionario where cdindicador = 1002 "
					glbSQL = glbSQL & " AND cdMatricula =  " & snpWork("cdMatricula").Value & " and sqcontrato = " & snpWork("Sqcontrato").Value
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then GoTo bye
					If Not glbSnapShot.EOF Then
						locXML.CriaAtributo(locXMLNode, "situacaoFuncional", glbSnapShot("nrSequencia").Value)
					End If
					glbSnapShot.Close()
					
					locXML.CriaAtributo(locXMLNode, "tipoServidor", CStr(1))
					locXML.CriaAtributo(locXMLNode, "tipoVinculo", CStr(Val(BuscaDescricao("SiprevVinculoEmpregaticio", CStr(snpWork("cdVinculoEmpregaticio").Value), "cdVinculoEmpregaticio", "cdvinculoEmpregaticioSiprev"))))
					
				End If
				
				'----------------------------------------------------
				glbSQL = "select * from siprevcargos WHERE cdCargo = " & snpWork("cdCargo").Value
				' An absent cargo configuration ends the whole run at this point, without saving.
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locSNPSituaFunc) Then GoTo bye
				If locSNPSituaFunc.EOF Then GoTo bye
				
				glbSQL = "select *  from SiprevOrgaoLotacao"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then GoTo bye
				If Not glbSnapShot.EOF Then
					' A single row with lotação 0 means one órgão for the whole entity, so the
					' órgão comes from the cargo's siprevcargos row. Any other layout derives the
					' órgão from the employee's lotação via the main organogram mask.
					If Val(glbSnapShot("cdLotacao").Value) = 0 And glbSnapShot.RecordCount = 1 Then
						locXMLNodeOrgao = locXML.CriaElemento("orgao", vbNullString, locXMLNode)
						locXML.CriaAtributo(locXMLNodeOrgao, "nome", Strings.Left(Trim(locSNPSituaFunc("dsOrgao").Value), 100))
						locXML.CriaAtributo(locXMLNodeOrgao, "poder", CStr(locSNPSituaFunc("cdPoderOrgao").Value))
					Else
						' 1 seta esse tamanho antes
						locdsMascara = BuscaDescricao("Organograma", CStr(glbcdOrganogramaPrincipal), "cdOrganograma", "dsMascara")
						' 2 faz o calculo - acha o total de digitos - 1 (tira o ponto)
						locNumero = InStr(1, locdsMascara, ".")
						If locNumero > 0 Then
							glbSQL = "select *  from Lotacao where cdlotacao = "
							' 3 passaa essa conta pra essa linha dentro do left()
							glbSQL = glbSQL & "( select " & "LEFT(cdlotacao, " & locNumero - 1 & ")  from Lotacao where cdlocal = " & snpWork("cdlocal").Value
							glbSQL = glbSQL & " and Lotacao.CdOrganograma = " & glbcdOrganogramaPrincipal
							glbSQL = glbSQL & ") and Lotacao.CdOrganograma = " & glbcdOrganogramaPrincipal
							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then GoTo bye
							If Not glbSnapShot.EOF Then
								locXMLNodeOrgao = locXML.CriaElemento("orgao", vbNullString, locXMLNode)
								locXML.CriaAtributo(locXMLNodeOrgao, "nome", Strings.Left(Trim(glbSnapShot("nmLotacao").Value), 100))
								locXML.CriaAtributo(locXMLNodeOrgao, "poder", BuscaDescricao("SiprevOrgaoLotacao", CStr(glbSnapShot("cdLotacao").Value), "cdLotacao", "cdPoder"))
							End If
						End If
					End If
				End If
				locSNPSituaFunc.Close()
				'----------------------------------------------------
				
				locXMLNodeServidor = locXML.CriaElemento("servidor", vbNullString, locXMLNode)
				If IsDate6(snpWork("DtNascimento").Value) Then
					locXML.CriaAtributo(locXMLNodeServidor, "dataNascimento", Format6(snpWork("DtNascimento").Value, "YYYY-MM-DD"))
				End If
				locXML.CriaAtributo(locXMLNodeServidor, "nome", Strings.Left(Trim(snpWork("NmPessoa").Value), 80))
				locString = snpWork("nmMae").Value
				' Only the first "€" in the mother's name is replaced with "C"; any later
				' occurrence stays. The indices are recomputed on the original field, not on
				' locString.
				If InStr(1, locString, "€", CompareMethod.Binary) Then
					locString = Strings.Left(snpWork("nmMae").Value, InStr(1, snpWork("nmMae").Value, "€", CompareMethod.Binary) - 1) & "C" & Mid(snpWork("nmMae").Value, InStr(1, snpWork("nmMae").Value, "€", CompareMethod.Binary) + 1)
				End If
				locXML.CriaAtributo(locXMLNodeServidor, "nomeMae", Strings.Left(Trim(locString), 50))
				locXML.CriaAtributo(locXMLNodeServidor, "numeroCPF", CStr(snpWork("nrCPF").Value))
				locXML.CriaAtributo(locXMLNodeServidor, "numeroNIT", CStr(snpWork("nrPis").Value))
				locXML.CriaAtributo(locXMLNodeServidor, "numeroRG", Strings.Left(Trim(snpWork("nrIdentidade").Value), 20))
				
				If parOpcao = 2 Then
					'        ------------------------
					locXMLNodeCargo = locXML.CriaElemento("cargo", vbNullString, locXMLNode)
					locXML.CriaAtributo(locXMLNodeCargo, "nome", Strings.Left(Trim(BuscaDescricao(arqCargo, CStr(snpWork("cdCargo").Value), "cdCargo", "dsCargo")), 60))
					glbSQL = "select * from siprevcargos WHERE cdCargo = " & snpWork("cdCargo").Value
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locSNPSituaFunc) Then GoTo bye
					If locSNPSituaFunc.EOF Then GoTo bye
					locXMLNodeCarreira = locXML.CriaElemento("carreira", vbNullString, locXMLNodeCargo)
					locXML.CriaAtributo(locXMLNodeCarreira, "nome", Strings.Left(Trim(BuscaDescricao(arqCargo, CStr(snpWork("cdCargo").Value), "cdCargo", "dsCargo")), 60))
					locXMLNodeOrgao = locXML.CriaElemento("orgao", vbNullString, locXMLNodeCarreira)
					locXML.CriaAtributo(locXMLNodeOrgao, "nome", Strings.Left(Trim(locSNPSituaFunc("dsOrgao").Value), 100))
					locXML.CriaAtributo(locXMLNodeOrgao, "poder", CStr(locSNPSituaFunc("cdPoderOrgao").Value))
					'        -------------------------------
				End If
				
				If parOpcao = 1 Then
					' GeraHistoricoFuncionalRGPS.XML -- começo
					locXMLNodeHistoricoRGPS = locXML.CriaElemento("historicosFuncionaisRgps", vbNullString, locXMLNode)
					' RGPS history: dataFimFuncao appears only for employees with a valid
					' termination date.
					If IsDate6(snpWork("dtRescisao").Value) Then
						locXML.CriaAtributo(locXMLNodeHistoricoRGPS, "dataFimFuncao", Format6(snpWork("dtRescisao").Value, "YYYY-MM-DD"))
					End If
					locXML.CriaAtributo(locXMLNodeHistoricoRGPS, "descricaoFuncao", Strings.Left(BuscaDescricao(arqCargo, CStr(snpWork("cdCargo").Value), "cdCargo", "dsCargo"), 25))
					
					' Se o parâmetro 'possui histórico funcional' for igual a não, dataMovimentacao = mesma data de início da função.
					If IsDate6(snpWork("dtAdmissao").Value) Then
						' dataMovimentacao uses the admission date, and falls back to the
						' reference date glbDtRef when admission is not a valid date.
						locXML.CriaAtributo(locXMLNodeHistoricoRGPS, "dataMovimentacao", Format6(snpWork("dtAdmissao").Value, "YYYY-MM-DD"))
					Else
						locXML.CriaAtributo(locXMLNodeHistoricoRGPS, "dataMovimentacao", Format6(glbDtRef, "YYYY-MM-DD"))
					End If
					' GeraHistoricoFuncionalRGPS.XML - FIM
					
				ElseIf parOpcao = 2 Then
					
					' GeraHistoricoFuncionalRPPS.XML - começo
					locXMLNodeMovimentoRPPS = locXML.CriaElemento("movimentacoesFuncionaisRpps", vbNullString, locXMLNode)
					
					' descobre data da primeira competencia do servidor
					glbSQL = "SELECT cdverba,dtCompetencia FROM FICHAFINANCEIRA"
					glbSQL = glbSQL & " WHERE cdMatricula  = " & snpWork("cdMatricula").Value
					glbSQL = glbSQL & " and sqcontrato = " & snpWork("Sqcontrato").Value
					glbSQL = glbSQL & " and dtCompetencia = (select MIN(dtCompetencia) from FICHAFINANCEIRA"
					glbSQL = glbSQL & " Where cdMatricula  = " & snpWork("cdMatricula").Value
					glbSQL = glbSQL & " and sqcontrato = " & snpWork("Sqcontrato").Value & ")"
					glbSQL = glbSQL & " ORDER BY DtCompetencia"
					
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locSNPFichaFinanceira) Then GoTo bye
					
					'-----------------------------------
					
					Do While Not locSNPFichaFinanceira.EOF
						glbSQL = "SELECT cdverba FROM SiprevAbonoPermanencia"
						glbSQL = glbSQL & " WHERE cdVerba  = " & locSNPFichaFinanceira("cdVerba").Value
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then GoTo bye
						If Not glbSnapShot.EOF Then
							locXML.CriaAtributo(locXMLNodeHistoricoRGPS, "abonoPermanencia", CStr(1))
							If IsDate6(snpWork("dtRescisao").Value) And IsDate6(locSNPFichaFinanceira("DtCompetencia").Value) Then
								locXML.CriaAtributo(locXMLNodeHistoricoRGPS, "dataInicioAbonoPermanencia", Format6(snpWork("dtRescisao").Value, "YYYY-MM-DD"))
							End If
							Exit Do
						End If
						locSNPFichaFinanceira.MoveNext()
					Loop 
					'-----------------------------------
					
					If IsDate6(snpWork("dtRescisao").Value) Then
						locXML.CriaAtributo(locXMLNodeMovimentoRPPS, "dataSaidaCargo", Format6(snpWork("dtRescisao").Value, "YYYY-MM-DD"))
					Else
						If IsDate6(snpWork("dtaposentadoria").Value) Then
							'Inseriddo via delphi casos em Situacao Funcional 2-Exoneração, 9-Falecimento, 11-Vacância, 12-Readaptação diferente do histórico funcional, se possui, deve ser informado.
							' Comparacao feita com o indicador 1002 situacao funcional do registro de contrato do sispes, pois o exemplo desqcrito acima é dele, pois esta gerando o HISTORICOFUNCIONARIORPPS que é uma continuacao do HISTORICOFUCIONALRPPS
							glbSQL = "select nrsequencia from indicadorfuncionalfuncionario where cdindicador = 1002 "
							glbSQL = glbSQL & " AND cdMatricula =  " & snpWork("cdMatricula").Value & " and sqcontrato = " & snpWork("Sqcontrato").Value
							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then GoTo bye
							If Not glbSnapShot.EOF Then
								If (glbSnapShot("nrSequencia").Value = 2 Or glbSnapShot("nrSequencia").Value = 9 Or glbSnapShot("nrSequencia").Value = 11 Or glbSnapShot("nrSequencia").Value = 12) Then
									If IsDate6(snpWork("dtaposentadoria").Value) Then
										locXML.CriaAtributo(locXMLNodeMovimentoRPPS, "dataSaidaCargo", Format6(snpWork("dtaposentadoria").Value, "YYYY-MM-DD"))
									Else
										' The message identifies the contract as
										' matrícula/contrato before the text, and it is logged so
										' that the save step is skipped.
										locsqContrato = snpWork("cdMatricula").Value & "/" & snpWork("Sqcontrato").Value & " -Data de saída do cargo é obrigatório para Situação Funcional " & glbSnapShot("nrSequencia").Value
										log.AddMemError(arqHistoricoRGPS_RPPS, locsqContrato)
									End If
								End If
								' The shared snapshot is closed only when a row was found;
								' otherwise it remains open until the next query replaces it.
								glbSnapShot.Close()
							End If
						End If
					End If
					
					glbSQL = "select QTINTEGRAL from FICHAFINANCEIRA "
					glbSQL = glbSQL & " Where cdMatricula = " & snpWork("cdMatricula").Value
					glbSQL = glbSQL & " and sqContrato = " & snpWork("Sqcontrato").Value
					glbSQL = glbSQL & " and cdVerba = 2200"
					' The competence comes from the form's mask with day 01 prepended. It is
					' formatted month-first inside # delimiters as a date literal, and only rows
					' with tpCalculo 9 are considered.
					glbSQL = glbSQL & " and dtCompetencia = #" & Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy") & "#"
					glbSQL = glbSQL & " and tpCalculo = 9"
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locSNAlterou) Then GoTo bye
					If Not locSNAlterou.EOF Then
						' The stored quantity is divided by 5 for the attribute, so 40 becomes
						' "8". An empty result omits the attribute.
						locXML.CriaAtributo(locXMLNodeMovimentoRPPS, "descricaoDuracaoJornada", CStr(locSNAlterou("qtIntegral").Value / 5))
					End If
					locSNAlterou.Close()
					
					
					' The local description is cut to 60 characters; periodoRgps below is always
					' written as 0.
					locXML.CriaAtributo(locXMLNodeMovimentoRPPS, "descricaoLocalTrabalho", Strings.Left(Trim(BuscaDescricao("Local", CStr(snpWork("cdlocal").Value), "cdLocal", "dsLocal")), 60))
					
					locXML.CriaAtributo(locXMLNodeMovimentoRPPS, "periodoRgps", CStr(0))
					
					glbSQL = "select nrsequencia from indicadorfuncionalfuncionario where cdindicador = 1002 "
					glbSQL = glbSQL & " AND cdMatricula =  " & snpWork("cdMatricula").Value & " and sqcontrato = " & snpWork("Sqcontrato").Value
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then GoTo bye
					If Not glbSnapShot.EOF Then
						' The same indicator 1002 sequence used for the vínculo is repeated on the
						' movement, and the movement date is always glbDtRef.
						locXML.CriaAtributo(locXMLNodeMovimentoRPPS, "situacaoFuncional", glbSnapShot("nrSequencia").Value)
					End If
					glbSnapShot.Close()
					
					locXML.CriaAtributo(locXMLNodeMovimentoRPPS, "dataMovimentacao", Format6(glbDtRef, "YYYY-MM-DD"))
					
					glbSQL = "select * from siprevcargos WHERE cdCargo = " & snpWork("cdCargo").Value
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locSNAlterou2) Then GoTo bye
					If Not locSNAlterou2.EOF Then
						' tipoMagisterio comes from the cargo's siprevcargos row and is skipped
						' when that row is absent.
						locXML.CriaAtributo(locXMLNodeMovimentoRPPS, "tipoMagisterio", CStr(locSNAlterou2("cdTpMagisterio").Value))
					End If
					locSNAlterou2.Close()
					
					' CInt on matrícula and contrato throws for values outside the Short/Integer
					' range, and the Catch below turns that into an error message. The destination
					' CNPJ is written only when non-empty, while the destination name is always
					' written.
					With GetDadosFundoPrevidenciaRPPSColaborador(CInt(snpWork("cdMatricula").Value), CInt(snpWork("Sqcontrato").Value))
						locXML.CriaAtributo(locXMLNodeMovimentoRPPS, "nomeOrgaoDestino", .Descricao)
						If .NumeroCNPJ <> "" Then locXML.CriaAtributo(locXMLNodeMovimentoRPPS, "cnpjOrgaoDestino", .NumeroCNPJ)
					End With
					
					'****************
					
					locXML.CriaAtributo(locXMLNodeMovimentoRPPS, "operacao", "I")
					' GeraHistoricoFuncionalRPPS.XML - FIM
					
				End If
				
				' The counter in the caption is padded to five digits, so the seventh record shows
				' 00007.
				LocTotalReg = LocTotalReg + 1
				pnlAviso.Caption = "Aguarde...Gerando " & If(parOpcao = 1, "HISTORICOFUNCIONALRGPS", "HISTORICOFUNCIONALRPPS") & " XML " & Format6(LocTotalReg, "00000")
				snpWork.MoveNext()
			Loop 
			
			' Any error logged during generation suppresses the file. The function still reaches
			' the True assignment below.
			If log.AquivoPossuiLogErro(arqHistoricoRGPS_RPPS) = False Then
				' Adds a backslash only when the folder typed by the user does not already end
				' with one.
				If Strings.Right(txtNMArquivo.Text, 1) = "\" Then
					locXML.SalvaDocumento(txtNMArquivo.Text & If(parOpcao = 1, "HISTORICOFUNCIONALRGPS", "HISTORICOFUNCIONALRPPS") & ".XML")
				Else
					locXML.SalvaDocumento(txtNMArquivo.Text & "\" & If(parOpcao = 1, "HISTORICOFUNCIONALRGPS", "HISTORICOFUNCIONALRPPS") & ".XML")
				End If
			End If
			
			' Libera a memória usada pelo objeto clsXML
			locXML.DestroiDocumento()
			' Reached only after the full loop; early jumps to bye leave the document and
			' recordsets as they are.
			locXML = Nothing
			
			GeraHistoricoFuncionalRGPS_RPPSXML = True
			
		Catch ex As Exception
			' Any runtime failure is shown as a translated message with style 16, and the result
			' keeps its preset False.
			supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try
bye: 
	End Function
	
End Class
