' Writes an XML file listing, for each political-agent cargo in TCSPAgentesPoliticosCargos, the
' salary adjustments granted in the competence year, built through clsXML.
' GeraArquivoConcessaoReajustesXML drives the work: it writes a descriptor, walks the cargos, then
' the employees holding each cargo, then the concession acts for that cargo, and calls
' funRetornaValorAnoAnterior to fetch the subsidy in force before each act. The methods share
' class state (locTabelaWork, dadosSelecaoFuncionario, the two natureza codes and the shared
' modComum.snpWork recordset), so the value lookup must run only after the caller has set
' locTabelaWork and the organograma. The loccancela flag, checked after each DoEvents, ends the
' loops early, and the document is saved on both normal completion and cancel.
Imports VB = Microsoft.VisualBasic

Imports System.Xml
Imports SULibrary

Partial Public Class clrGeraTCESPXML
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Exercise year; its raw text names the XSD in schemaLocation and its formatted text fills
	''' gen:AnoExercicio.
	''' </summary>
	Public WithEvents mskExercicio As SUControls.ISUMask
	''' <summary>
	''' Shown while the employee loop runs, next to the progress panel.
	''' </summary>
	Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
	''' <summary>
	''' Its text is copied to locUltimoGerado once at least one employee has passed the situation
	''' filter.
	''' </summary>
	Public WithEvents txtNMArquivoIntegracao As SUControls.ISUMask

	
	''' <summary>
	''' Returns the vlSubsidio of a subsidy act for the cargo whose start date falls strictly before
	''' parDtInicioValidade, or 0 when the query fails or finds nothing. It reads locTabelaWork and
	''' dadosSelecaoFuncionario.cdOrganograma as the caller left them, and it reuses
	''' modComum.snpWork, which it closes before returning.
	''' </summary>
	Function funRetornaValorAnoAnterior(ParCargo As Short, parDtInicioValidade As Date) As Double
		Dim SQL As String
		
		' Default result, kept when the recordset cannot be opened or is empty.
		funRetornaValorAnoAnterior = 0
		
		SQL = "  SELECT MovimentoAtoLegalTabela.cdChave, MovimentoAtoLegalTabela.pcSubsidio, MovimentoAtoLegalTabela.dtInicioValidade, "
		SQL = SQL & " MovimentoAtoLegalTabela.vlSubsidio,"
		SQL = SQL & " DocumentoLegal.DtAnoDocumentoLegal, DocumentoLegal.NrDocumentoLegal"
		SQL = SQL & " FROM Funcionario, Pessoa , Lotacao, TCSPAgentesPoliticosCargos, MovimentoAtoLegalTabela, DocumentoLegal,  TipoPublicacao "
		
		SQL = SQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa"
		SQL = SQL & " AND Funcionario.CdLocal = Lotacao.cdLocal "
		SQL = SQL & " AND Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
		
		SQL = SQL & " AND MovimentoAtoLegalTabela.cdTabela = 1 "
		SQL = SQL & " AND MovimentoAtoLegalTabela.cdChave  =  " & CStr(ParCargo)
		' Start date goes in as a #mm/dd/yyyy# literal, the date syntax this SQL uses. The strict
		' "<" keeps out the act being reported, so only earlier values qualify.
		SQL = SQL & " AND MovimentoAtoLegalTabela.DtInicioValidade  < #" & VBLibrary.VB6Methods.Format6(parDtInicioValidade, "mm/dd/yyyy", 0, 0) & "#"
		
		SQL = SQL & " AND DocumentoLegal.CdTipoDocumentoLegal =  MovimentoAtoLegalTabela.CdTipoDocumentoLegal "
		SQL = SQL & " AND DocumentoLegal.NrDocumentoLegal =  MovimentoAtoLegalTabela.NrDocumentoLegal "
		SQL = SQL & " AND DocumentoLegal.DTAnoDocumentoLegal =  MovimentoAtoLegalTabela.DTAnoDocumentoLegal "
		' Unlike the concession query in the caller, earlier values may come from either fixation
		' or concession acts.
		SQL = SQL & " AND DocumentoLegal.cdNaturezaDocumentoLegal IN (" & CStr(locCdNaturezaDocLegalFixacao) & "," & CStr(locCdNaturezaDocLegalConcessao) & ")"
		SQL = SQL & " AND TipoPublicacao.CdTipoPublicacao =  DocumentoLegal.CdTipoPublicacao "
		SQL = SQL & " AND Funcionario.cdCargo = " & ParCargo
		SQL = SQL & ")"
		
		' Appends the user's employee-selection criteria, written against locTabelaWork.
		SQL = SQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
		
		' Grouping on every selected column collapses the repeated rows the multi-table join
		' yields per employee, so each act appears once.
		SQL = SQL & " GROUP BY MovimentoAtoLegalTabela.cdChave, MovimentoAtoLegalTabela.pcSubsidio, MovimentoAtoLegalTabela.dtInicioValidade, MovimentoAtoLegalTabela.vlSubsidio,DocumentoLegal.DtAnoDocumentoLegal,DocumentoLegal.NrDocumentoLegal  "
		
		' When a work table replaced Funcionario, the table references in the finished SQL are
		' rewritten to point at it.
		If locTabelaWork <> "Funcionario" Then
			SQL = modGPLIB.subTabWorkFuncionarioSubstituicao(locTabelaWork, SQL)
		End If
		
		If SULibrary.modSUSQL.supCreateRecordset(SQL, snapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, modComum.snpWork) = True Then
			If Not modComum.snpWork.EOF Then
				' Only the first row returned is used.
				funRetornaValorAnoAnterior = modComum.snpWork("VlSubsidio").Value
			End If
			modComum.snpWork.Close()
		End If
		
	End Function
	
	
	''' <summary>
	''' Returns False only when the query succeeds and TCSPAgentesPoliticosCargos has no rows. If
	''' the recordset cannot be opened, bln stays True.
	''' </summary>
	Private Function funVerificaDEPARAAgentesPoliticos() As Boolean
		
		Dim SQL As String
		SQL = "SELECT *  " & " FROM TCSPAgentesPoliticosCargos "
		Dim bln As Boolean
		bln = True
		If SULibrary.modSUSQL.supCreateRecordset(SQL, snapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, modComum.snpWork) = True Then
			
			If modComum.snpWork.EOF Then
				bln = False
			End If
			modComum.snpWork.Close()
		End If
		funVerificaDEPARAAgentesPoliticos = bln
		
	End Function

	
	''' <summary>
	''' Builds and saves the concession XML. Returns Nothing when a natureza code is missing, False
	''' when a query fails or the run is cancelled, and True otherwise. A failed query leaves at
	''' once, so no file is written in that case.
	''' </summary>
	Private Function GeraArquivoConcessaoReajustesXML()
		
		Dim docXML As clsXML = New clsXML
		
		Dim xmlElemento As XmlElement
		Dim SQL As String
		Dim snpQuinqueniosaux As VBLibrary.DAORecordset
		
		Dim locCargos As Short
		Dim locValorAnterior As Double

           ' Both natureza codes feed the SQL below, so a zero code stops the run before any XML
           ' is created.
           If locCdNaturezaDocLegalFixacao = 0 Or locCdNaturezaDocLegalConcessao = 0 Then
               SULibrary.modSULIB.supSMsgBox("Natureza do Documento Legal não parametrizada, processo cancelado!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
               Exit Function
           End If
		
		pnlAviso.Caption = "Aguarde... Gerando Concessão de Reajuste de Agentes Políticos."
		
		' The result stays False until the end, so every early Exit Function reports failure.
		GeraArquivoConcessaoReajustesXML = False
		loccancela = False
		LocTotalReg = 0
		locTotalGerado = 0
		
		locCargos = 0

		' ######## CRIA XML ######## 
		
		docXML.CriaDocumento()

           'Cria a Declaração 
		docXML.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1""")
		
		'Cria o Elemento Raiz 
		xmlElemento = docXML.CriaElemento("reaj:ConcessaoReajusteAgentesPoliticos", vbNullString, Nothing)
		
		docXML.CriaAtributo(xmlElemento, "xmlns:gen", "http://www.tce.sp.gov.br/audesp/xml/generico")
		docXML.CriaAtributo(xmlElemento, "xmlns:reaj", "http://www.tce.sp.gov.br/audesp/xml/concessaoreajuste")
		docXML.CriaAtributo(xmlElemento, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")


           ' The exercise year becomes part of the schema file name in schemaLocation.
           docXML.CriaAtributo(xmlElemento, "xsi:schemaLocation", "http://www.tce.sp.gov.br/audesp/xml/concessaoreajuste ../concessaoreajuste/AUDESP_CONCESSAOREAJUSTE_AP_" & mskExercicio.Text & "_A.XSD")
		
		'Cria o Sub Elemento - Descritor
		xmlElemento = docXML.CriaElemento("reaj:Descritor", vbNullString, xmlElemento)
		
		' Ano de Exercício
		xmlElemento = docXML.CriaElemento("gen:AnoExercicio", mskExercicio.FormattedText, xmlElemento)
		
		' Each descriptor field after the first is added as a sibling by passing the parent of the
		' element just created.
		xmlElemento = docXML.CriaElemento("gen:TipoDocumento", "Concessão de Reajuste de Agentes Políticos", xmlElemento.ParentNode)
		
		' Takes the numeric prefix of the entity combo: "012 - x" gives Mid "012", Val 12 and the
		' text "12".
		xmlElemento = docXML.CriaElemento("gen:Entidade", CStr(Val(Mid(cboEntidade.Text, 1, 3))), xmlElemento.ParentNode)
		
		' Pads the municipality code to four digits, so 45 becomes "0045".
		xmlElemento = docXML.CriaElemento("gen:Municipio", VBLibrary.VB6Methods.Format6(locCdMunicipio, "0000", 0, 0), xmlElemento.ParentNode)
		
		xmlElemento = docXML.CriaElemento("gen:DataCriacaoXML", VBLibrary.VB6Methods.Format6(Today, "YYYY-MM-DD", 0, 0), xmlElemento.ParentNode)
		
		' Ano de Referência
		xmlElemento = docXML.CriaElemento("gen:AnoReferencia", mskdtCompetencia.FormattedText, xmlElemento.ParentNode)


           ' Holds the gen:AnoReferencia element. Its grandparent is the root, which is where each
           ' reaj:ReajusteCargo is attached below.
           Dim xmlElementRaiz As XmlElement
           xmlElementRaiz = xmlElemento

		'############################### Localiza Cargos de agentes Políticos Conforme COD Quinquenio ###################
		
		SQL = "SELECT cdCargo FROM TCSPAgentesPoliticosCargos ORDER BY cdAgente"
		
		If Not SULibrary.modSUSQL.supCreateRecordset(SQL, snapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, snpCargosAgentesPoliticos) Then Exit Function
		
		While Not snpCargosAgentesPoliticos.EOF
			
			' The reaj:Cargo value is this running sequence (1, 2, 3…) in cdAgente order, not
			' cdCargo.
			locCargos = locCargos + 1
			
			xmlElemento = docXML.CriaElemento("reaj:ReajusteCargo", vbNullString, xmlElementRaiz.ParentNode.ParentNode)
               xmlElemento = docXML.CriaElemento("reaj:Cargo", CStr(locCargos), xmlElemento)

               ' A zero organograma is replaced by the main one, and the change persists in
               ' dadosSelecaoFuncionario for later queries.
               If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = CShort(modComum.BuscaOrganogramaPrincipal())
			LocMascara = modComum.ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
			' The header level is the larger of the totalling and page-break levels, and the mask
			' length is measured only when that level is above zero.
			locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
			LocTamanhoMascara = 0
			If locNivelCabecalho > 0 Then
				LocTamanhoMascara = VBLibrary.VB6Methods.Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
			End If
			
			pnlAviso.Caption = "Aguarde... Gerando Cargo " & snpCargosAgentesPoliticos("cdCargo").Value & "."
			
			locTabelaWork = "Funcionario"
			
			' A work table is needed when the selection's end month/year differs from the
			' reference date or when cedência or função is selected. Otherwise Funcionario is
			' queried directly.
			If VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
				
				' The name comes from Timer (seconds since midnight) rounded to six digits, so
				' 3723.4 gives "Work003723".
				locTabelaWork = "Work" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000", 0, 0)
				
				modGPLIB.subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
				
			End If
			
			' Monta Select
			SQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
			SQL = SQL & "Funcionario.*, "
			SQL = SQL & " Lotacao.cdOrganograma, "
			SQL = SQL & " Lotacao.CdLotacao, "
			SQL = SQL & " Lotacao.NrNivel "
			SQL = SQL & " FROM Funcionario, Pessoa , Lotacao "
			SQL = SQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa"
			SQL = SQL & " AND Funcionario.CdLocal = Lotacao.cdLocal"
			SQL = SQL & " AND (Funcionario.dtRescisao IS NULL  "
			' Keeps active employees and those whose termination year equals the competence year.
			SQL = SQL & "  OR YEAR(dtRescisao) = " & CStr(Val(mskdtCompetencia.FormattedText)) & ")"
			
               SQL = SQL & " AND Funcionario.cdCargo = " & snpCargosAgentesPoliticos("cdCargo").Value
			SQL = SQL & ") "
			SQL = SQL & " AND Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)


               SQL = SQL & modSELECAO.funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)


               ' Orders the rows by CPF, registration and contract.
               SQL = SQL & " order by NrCPF, cdMatricula, sqcontrato "

			If locTabelaWork <> "Funcionario" Then
				SQL = modGPLIB.subTabWorkFuncionarioSubstituicao(locTabelaWork, SQL)
			End If
			
			If Not SULibrary.modSUSQL.supCreateRecordset(SQL, snapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, snpProcesso) Then Exit Function
				
			If snpProcesso.EOF Then
				
                   ' With no employee for the cargo, reaj:ReajusteNaoConcedido goes under
                   ' reaj:ReajusteCargo, the parent of reaj:Cargo.
                   xmlElemento = docXML.CriaElemento("reaj:ReajusteNaoConcedido", "Nenhum reajuste concedido", xmlElemento.ParentNode)

			Else
				
				While Not snpProcesso.EOF
					
					LocTotalReg = LocTotalReg + 1
					
					' Yields to the UI so a cancel click can set loccancela before the check
					' below.
					VBLibrary.VB6Methods.DoEvents6()
					
					pnlAviso.Caption = "Aguarde...Gerando Atos de Areajtes Políticos " & LocTotalReg & " de " & snpProcesso.RecordCount
					
					pnlAviso.Visible = True
					cmdCancelaProcesso.Visible = True
					
					' Jumps to the save step, so a cancelled run still writes what was built so
					' far but does not return True.
					If loccancela Then GoTo GeraArquivoConcessaoReajustesXML_Exit

                       'Tipo de Processo
                       If dadosSelecaoFuncionario.inSituacaoFuncional(1) = True OrElse snpProcesso("inSituacaoFuncional").Value <> 1 Then
                           If dadosSelecaoFuncionario.inSituacaoFuncional(2) = True OrElse snpProcesso("inSituacaoFuncional").Value <> 2 Then
                               If dadosSelecaoFuncionario.inSituacaoFuncional(3) = True OrElse snpProcesso("inSituacaoFuncional").Value <> 3 Then
                                   If dadosSelecaoFuncionario.inSituacaoFuncional(4) = True OrElse snpProcesso("inSituacaoFuncional").Value <> 4 Then
                                       If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = CShort(modComum.BuscaOrganogramaPrincipal())
                                       LocMascara = modComum.ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
                                       locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
                                       LocTamanhoMascara = 0
                                       If locNivelCabecalho > 0 Then
                                           LocTamanhoMascara = VBLibrary.VB6Methods.Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
                                       End If


                                       pnlAviso.Caption = "Aguarde... Selecionando Funcionários."

                                       locTabelaWork = "Funcionario"

                                       ' Same work-table test as for the cargo, repeated per
                                       ' qualifying employee. When it holds, a new Timer-named
                                       ' table is created.
                                       If VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then

                                           locTabelaWork = "Work" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000", 0, 0)

                                           modGPLIB.subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)

                                       End If

                                       ' Monta Select
                                       SQL = "  SELECT MovimentoAtoLegalTabela.cdChave, MovimentoAtoLegalTabela.pcSubsidio, MovimentoAtoLegalTabela.dtInicioValidade, "
                                       SQL = SQL & " MovimentoAtoLegalTabela.vlSubsidio,"
                                       SQL = SQL & " DocumentoLegal.DtAnoDocumentoLegal, DocumentoLegal.NrDocumentoLegal"

                                       SQL = SQL & " FROM Funcionario, Pessoa , Lotacao, TCSPAgentesPoliticosCargos, MovimentoAtoLegalTabela, DocumentoLegal,  TipoPublicacao "

                                       SQL = SQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa"
                                       SQL = SQL & " AND Funcionario.CdLocal = Lotacao.cdLocal "
                                       SQL = SQL & " AND Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)

                                       SQL = SQL & " AND MovimentoAtoLegalTabela.cdTabela = 1 "
                                       SQL = SQL & " AND MovimentoAtoLegalTabela.cdChave  =  " & snpProcesso("cdCargo").Value
                                       ' Takes only acts whose validity starts in the competence
                                       ' year and, below, only concession acts.
                                       SQL = SQL & " AND year(MovimentoAtoLegalTabela.DtInicioValidade)  = " & CStr(Val(mskdtCompetencia.FormattedText))

                                       SQL = SQL & " AND DocumentoLegal.CdTipoDocumentoLegal =  MovimentoAtoLegalTabela.CdTipoDocumentoLegal "
                                       SQL = SQL & " AND DocumentoLegal.NrDocumentoLegal =  MovimentoAtoLegalTabela.NrDocumentoLegal "
                                       SQL = SQL & " AND DocumentoLegal.DTAnoDocumentoLegal =  MovimentoAtoLegalTabela.DTAnoDocumentoLegal "
                                       SQL = SQL & " AND DocumentoLegal.cdNaturezaDocumentoLegal = " & CStr(locCdNaturezaDocLegalConcessao)
                                       SQL = SQL & " AND TipoPublicacao.CdTipoPublicacao =  DocumentoLegal.CdTipoPublicacao "
                                       SQL = SQL & " AND Funcionario.cdCargo = " & snpCargosAgentesPoliticos("cdCargo").Value
                                       SQL = SQL & ")"

                                       SQL = SQL & modSELECAO.funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

                                       SQL = SQL & " GROUP BY MovimentoAtoLegalTabela.cdChave, MovimentoAtoLegalTabela.pcSubsidio, MovimentoAtoLegalTabela.dtInicioValidade, MovimentoAtoLegalTabela.vlSubsidio,DocumentoLegal.DtAnoDocumentoLegal,DocumentoLegal.NrDocumentoLegal  "

                                       If locTabelaWork <> "Funcionario" Then
                                           SQL = modGPLIB.subTabWorkFuncionarioSubstituicao(locTabelaWork, SQL)
                                       End If

                                       ' A failed query leaves without saving or closing the open
                                       ' recordsets.
                                       If Not SULibrary.modSUSQL.supCreateRecordset(SQL, snapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, snpQuinqueniosaux) Then
                                           Exit Function
                                       End If

                                       If snpQuinqueniosaux.EOF Then

                                           ' An employee without concession acts gets
                                           ' reaj:ReajusteNaoConcedido, attached to the parent of
                                           ' the element written last.
                                           xmlElemento = docXML.CriaElemento("reaj:ReajusteNaoConcedido", "Nenhum Reajuste Concedido", xmlElemento.ParentNode)
                                           
                                       End If

                                       While Not snpQuinqueniosaux.EOF

                                           ' Each act opens a reaj:ReajusteConcedido under the
                                           ' parent of the last element written. Its fields follow
                                           ' as children, then as siblings through ParentNode.
                                           xmlElemento = docXML.CriaElemento("reaj:ReajusteConcedido", vbNullString, xmlElemento.ParentNode)

                                           ' Indice Concedido
                                           xmlElemento = docXML.CriaElemento("reaj:IndiceConcedido", snpQuinqueniosaux("PcSubsidio").Value, xmlElemento)

                                           ' Mês do Reajuste
                                           xmlElemento = docXML.CriaElemento("reaj:MesReajuste", Month(snpQuinqueniosaux("DtInicioValidade").Value), xmlElemento.ParentNode)

                                           ' Valor Anterior
                                           locValorAnterior = funRetornaValorAnoAnterior(snpProcesso("cdCargo").Value, snpQuinqueniosaux("DtInicioValidade").Value)
                                           ' Value before the act, or 0 when no earlier act
                                           ' exists, passed through the American-number converter
                                           ' as the current value is.
                                           xmlElemento = docXML.CriaElemento("reaj:ValorAnterior", modSUSQL.supConverteNumeroFormatoAmericano(locValorAnterior), xmlElemento.ParentNode)

                                           ' Valor Atual
                                           xmlElemento = docXML.CriaElemento("reaj:ValorAtual", modSUSQL.supConverteNumeroFormatoAmericano(snpQuinqueniosaux("VlSubsidio").Value), xmlElemento.ParentNode)

                                           ' Identificação do Ato 
                                           xmlElemento = docXML.CriaElemento("reaj:IdentificacaoAto", VBLibrary.VB6Methods.Format6(snpQuinqueniosaux("DtAnoDocumentoLegal").Value, "0000", 0, 0) & "/" & snpQuinqueniosaux("NrDocumentoLegal").Value, xmlElemento.ParentNode)

                                           ' The recordset is not closed after this loop.
                                           snpQuinqueniosaux.MoveNext()

                                       End While

                                       ' Counts employees that passed the situation filter,
                                       ' whether or not they had concession acts.
                                       locTotalGerado = locTotalGerado + 1

                                   End If

                               End If
                           End If
                       End If
					
					' Advances to the next employee, whether or not this one passed the situation
					' filter.
					snpProcesso.MoveNext()
					
				End While
			End If
			
			' Moves to the next cargo. The employee and act recordsets opened for it are reused on
			' the next pass.
			snpCargosAgentesPoliticos.MoveNext()
			
		End While
		
		' Reached only when every cargo is processed. A cancel jumps past it to the label.
		snpCargosAgentesPoliticos.Close()
		
' Shared end point for normal completion and cancellation. The partial or complete document is
' saved under locTxtNomeArqFixacaoConcessao with ".XML" appended.
GeraArquivoConcessaoReajustesXML_Exit: 
		
		'  GERA O DOCUMENTO .......................... 
		docXML.SalvaDocumento(locTxtNomeArqFixacaoConcessao & ".XML")
		
		'  Destroi o documento do XML 
		docXML.DestroiDocumento()
		' Clears the reference once the document is saved and destroyed.
		docXML = Nothing
		
		' locUltimoGerado is updated only when at least one employee was processed.
		If locTotalGerado > 0 Then
			locUltimoGerado = txtNMArquivoIntegracao.Text
		End If
		
		' A cancelled run keeps the False set at the start, even though the file was saved.
		If loccancela = False Then
			GeraArquivoConcessaoReajustesXML = True
		End If
		
	End Function
	
End Class
