' Generates the personnel XML files for the state audit schema: lotação (assignment) records,
' assignment history, public agents, pay items, staff table, jobs and functions. It also records
' what was sent, so that a later run can suppress or undo it. Each mGeraCabecalho* method starts a
' fresh document in glfXml. The mGera* list builders then append child elements to whatever
' document glfXml currently holds, so a header call must come before its list calls.
' GerarEncerramentoLotacoes drives the closing of assignments. It builds the lotação document on
' this instance and the history document on a second instance passed in, and ties both to one new
' baixa lógica record.
Option Strict Off
Option Explicit On

Imports GP.Dao
Imports GP.Dominio
Imports System.Xml
Imports GP.Comum
Imports VBLibrary
Imports SULibrary

Partial Friend Class clsGeraAtosPessoal
	
	Implements IDisposable
	
    ''' <summary>
    ''' Undoes an assignment-closing run. Detail rows are deleted before their parent
    ''' TCE_BAIXA_LOGICA row because they reference it by FK_BAIXA_LOGICA. The initial-load table is
    ''' emptied completely, and every imported closing row gets XMLGerado = 0, so the next
    ''' GerarEncerramentoLotacoes run sees all of them as not yet generated.
    ''' </summary>
    Private Sub DesfazerEncerramentoLotacoes(idBaixaLogica As Integer)
        funExecutaSQLEx(String.Format("delete From TCE_BAIXA_LOGICA_DADOS WHERE FK_BAIXA_LOGICA = {0}", idBaixaLogica), 128, glbDatabaseEmpresaODBC)
        funExecutaSQLEx(String.Format("delete From TCE_BAIXA_LOGICA WHERE ID = {0}", idBaixaLogica), 128, glbDatabaseEmpresaODBC)
        funExecutaSQLEx("delete from TCSPCargaInicialLotAgentePublico", 128, glbDatabaseEmpresaODBC)
        funExecutaSQLEx("UPDATE TCSPImportacaoCsvLotacaoEncerrar SET XMLGerado = 0", 128, glbDatabaseEmpresaODBC)
    End Sub

	''' <summary>
	''' Closes each assignment in lotacoesEncerrar. It writes one LotacaoAgentePublico entry through
	''' GeraLotacaoAgentePublico into the first document and one history entry with situation "6"
	''' into the second. The ByRef elements let the caller keep building on the same lists, and
	''' houveMovimento becomes True once any record is accepted. idBaixaLogica is overwritten with
	''' the newly inserted baixa lógica id.
	''' </summary>
	Private Sub GerarEncerramentoLotacoes(exercicio As Short, mes As Short, ByRef geraAtosPessoal2 As clsGeraAtosPessoal, ByRef elemento1 As System.Xml.XmlElement, elementoCabecalho1 As System.Xml.XmlElement, ByRef elementoListaLotacaoAgentePublico1 As System.Xml.XmlElement, ByRef elemento2 As System.Xml.XmlElement, ByRef elementoCabecalho2 As System.Xml.XmlElement, ByRef elementoListaHistoricoLotacaoAgentePublico2 As System.Xml.XmlElement, ByRef idBaixaLogica As Short, ByRef houveMovimento As Boolean, competencia As Date, lotacoesEncerrar As System.Collections.Generic.List(Of TceSpImportacaoCsvLotacaoEncerrar), organograma As Integer)

        Dim daoTceSpImportacaoCsvCargoFuncao = New TceSpImportacaoCsvCargoFuncaoDAO(glbDatabaseEmpresaODBC)
        Dim daoCargo = New CargoDAO(glbDatabaseEmpresaODBC)

	
		' Starting the header on geraAtosPessoal2 gives the history file its own document, kept
		' apart from the lotação document rooted at elementoCabecalho1.
		elementoCabecalho2 = geraAtosPessoal2.mGeraCabecalhoLotacaoAgentePublico(exercicio)
        ' The second instance must share this instance's entity, criticism, baixa lógica and
        ' grouped-company state. Without this, its EnviaDadoParaArquivo and InsertBaixaLogicaDados
        ' calls would use different state from the lotação side.
        geraAtosPessoal2.Entidade = Entidade
        geraAtosPessoal2.Critica = Critica
        geraAtosPessoal2.BaixaLogica = BaixaLogica
        geraAtosPessoal2.EmpresaAgrupada = EmpresaAgrupada
        elemento2 = geraAtosPessoal2.mGeraDescritor(elementoCabecalho2, "Lotação Agente Público", exercicio, 0, "")

        ' A single baixa lógica record is created for the whole batch, and every detail row
        ' written in the loop is filed under this id.
        idBaixaLogica = BaixaLogica.InsertBaixaLogica(competencia, True, BaixaLogica.LOTACAO_AGENTES_PUBLICOS, True)

        ' glbDtRef is the reference date for looking up each employee's current unit of
        ' assignment.
        Dim dataAtualizacao = CType(glbDtRef, Date)

	
		Dim daoFuncionario = New FuncionarioDAO(glbDatabaseEmpresaODBC)

        ' The grouped-company list is loaded once and reused by every lookup in the loop, to map
        ' lotacao.Empresa to its company record and database name.
        Dim razoesSociais = EmpresaAgrupada.ObterListaEmpresasAgrupadas()

		
		' contador and totalRegistros only feed the progress message; for example, the third of
		' ten rows shows "3 de 10".
		Dim contador = 1
        Dim totalRegistros = lotacoesEncerrar.Count

        For Each lotacao In lotacoesEncerrar

            Dim funcionario = daoFuncionario.ObterParaBaixaLogicaTceSp(lotacao.Matricula, lotacao.Contrato, razoesSociais, lotacao.Empresa)
            Dim cpfAgente = daoFuncionario.ObterCpfBaixaLogicaTceSp(lotacao.Matricula, lotacao.Contrato, razoesSociais, lotacao.Empresa)

            ' A cargo code takes precedence. The function code is used only when CodigoCargo is
            ' empty, and tipoCargoFuncao records which case applied ("C" or "F").
            Dim cdCargoFuncaoGp = If(Not String.IsNullOrEmpty(lotacao.CodigoCargo), lotacao.CodigoCargo, lotacao.CodigoFuncao)
            Dim tipoCargoFuncao = If(Not String.IsNullOrEmpty(lotacao.CodigoCargo), "C", "F")

            ' Translates the imported cargo/função code into the system's own code. CodigoGp is
            ' what the XML and the cargo lookup use, while cdCargoFuncaoGp is kept as the imported
            ' code reported to the audit.
            Dim cargoFuncaoGp = daoTceSpImportacaoCsvCargoFuncao.ObterCodigoCargoFuncaoGP(cdCargoFuncaoGp, tipoCargoFuncao, lotacao.Empresa)

            Dim idTipoCargoFuncao = cargoFuncaoGp.CodigoGp

            Dim cargoDataEntradaExercicio = daoCargo.ObterTipoCargoBaixaLogicaTceSp(idTipoCargoFuncao, lotacao.Empresa, razoesSociais)
            
            ' Picks the company record whose Codigo matches the row's company, so that the unit
            ' name is read from that company's database (NomeFisicoDb).
            Dim empresaSelecionada = (From r In razoesSociais Where r.Codigo = lotacao.Empresa).FirstOrDefault
            Dim razaoSocial = empresaSelecionada.NomeFisicoDb

            Dim nmUnidadeDeLotacao = daoFuncionario.ObterNomeUnidadeDeLotacaoTceSP(funcionario.CdMatricula, funcionario.SqContrato, organograma, dataAtualizacao, razaoSocial)

			zzzNotifica("Gerando Encerramento de Lotação" & System.Environment.NewLine & contador & " de " & totalRegistros)
		
			' The Short conversions throw OverflowException if the company, cargo code or contract
			' number is outside the Short range. cdCargoFuncaoGp is passed last, so the imported
			' code is the one written to the file.
			GeraLotacaoAgentePublico(elemento1, elementoListaLotacaoAgentePublico1, CShort(lotacao.Empresa), CShort(idTipoCargoFuncao), cpfAgente, lotacao.DataLotacao, cargoDataEntradaExercicio, CShort("0"), nmUnidadeDeLotacao, lotacao.FuncaoGoverno, lotacao.FormaProvimento, lotacao.DataExercicio, lotacao.Matricula, CShort(lotacao.Contrato), idBaixaLogica, elementoCabecalho1, houveMovimento, cdCargoFuncaoGp, False)
			' Fixed history values for a closing: situation "6", municipality and entity 0,
			' retirement type "0". The date of the history entry is the closing competence. The
			' return value is Nothing whenever the entry was not appended, so elemento2 reflects
			' only the last row.
			elemento2 = geraAtosPessoal2.GerarXMLHistoricoLotacaoAgentePublico(elementoListaHistoricoLotacaoAgentePublico2, lotacao.Empresa, lotacao.Matricula, lotacao.Contrato, cpfAgente, lotacao.DataExercicio, lotacao.DataLotacao, idTipoCargoFuncao, cargoDataEntradaExercicio, lotacao.CompetenciaEncerramento, "6", 0, 0, "0", idBaixaLogica, houveMovimento, elementoCabecalho2, cdCargoFuncaoGp)
            contador += 1
		Next 'lotacao
	
		' The history list element exists only after at least one entry was appended (or the
		' caller passed one in), so no file is saved when nothing was accepted.
		If Not (elementoListaHistoricoLotacaoAgentePublico2 Is Nothing) Then
			geraAtosPessoal2.Diretorio = glfDiretorio
            geraAtosPessoal2.mSalvaXML("AUDESP_LOTACAOAGENTEPUBLICO_", exercicio, mes, 0, 0, "", "_SEQ2_ENCERRAMENTO")
		End If
	End Sub
	
	''' <summary>
	''' Builds a deduplication key, from the concatenated fields without separators, and a
	''' semicolon-separated data line. BaixaLogica.EnviaDadoParaArquivo decides whether the entry
	''' must go to the file. If so, the entry is recorded and the XML element appended. If not, only
	''' the record is stored. The function returns the list element when an entry is appended and
	''' Nothing otherwise.
	''' </summary>
	Public Function GerarXMLHistoricoLotacaoAgentePublico(ByRef parElementoListaHistoricoLotacaoAgentePublico As System.Xml.XmlElement, ByVal parcdEmpresa As String, ByVal parCdMatricula As String, ByVal parSqContrato As String, ByVal parNrCPF As String, ByVal parDataExercicio As String, ByVal parDataLotacao As String, ByVal parcodigoCargo As String, ByVal parTipoCargoFuncao As String, ByVal pardataHistoricoLotacao As String, ByVal parsituacao As String, ByVal parcodigoMunicipioLotacao As String, ByVal parcodigoEntidadeLotacao As String, ByVal partipoAposentadoria As String, ByVal parIDBaixaLogica As Short, ByRef parHouveMovimento As Boolean, ByVal parElementoCabecalho As System.Xml.XmlElement, Optional cdCargoImpTce As String = "") As System.Xml.XmlElement
		Dim lvarChave As String
		Dim lvarDados As String
		lvarDados = parNrCPF & ";"
		' The key order (company, CPF, history date, situation, matrícula, contract, cargo, type)
		' differs from the data order, so changing either string changes which past entries are
		' treated as matching.
		lvarChave = parcdEmpresa & parNrCPF & pardataHistoricoLotacao & parsituacao & parCdMatricula & parSqContrato & parcodigoCargo & parTipoCargoFuncao
		lvarDados = lvarDados & parDataExercicio & ";"
		lvarDados = lvarDados & parDataLotacao & ";"
		lvarDados = lvarDados & parcodigoCargo & ";"
		lvarDados = lvarDados & parTipoCargoFuncao & ";"
		lvarDados = lvarDados & pardataHistoricoLotacao & ";"
		lvarDados = lvarDados & parsituacao & ";"
		lvarDados = lvarDados & parcodigoMunicipioLotacao & ";"
		lvarDados = lvarDados & parcodigoEntidadeLotacao & ";"
		lvarDados = lvarDados & partipoAposentadoria
		
        GerarXMLHistoricoLotacaoAgentePublico = Nothing
		
        ' The file entry is produced only when both the send check and the detail insert succeed.
        ' A failed insert leaves houveMovimento and the XML untouched.
        If Me.BaixaLogica.EnviaDadoParaArquivo(lvarChave, Me.BaixaLogica.TIPO_DADO_HISTORICO, lvarDados) Then
            If Me.BaixaLogica.InsertBaixaLogicaDados(parIDBaixaLogica, Me.BaixaLogica.TIPO_DADO_HISTORICO, lvarChave, lvarDados) Then
                parHouveMovimento = True
            
                ' The list is created lazily under the header on the first accepted entry. Callers
                ' can therefore pass Nothing and test it afterwards to see whether anything was
                ' written.
                If parElementoListaHistoricoLotacaoAgentePublico Is Nothing Then
                    parElementoListaHistoricoLotacaoAgentePublico = glfXml.CriaElemento("ListaHistoricoLotacaoAgentePublico", Nothing, parElementoCabecalho)
                End If

                ' An imported TCE code, when supplied, replaces the internal cargo code in the XML
                ' only. The key and data line above still use parcodigoCargo.
                Dim codigoCargoInformar = parcodigoCargo
                If Not String.IsNullOrEmpty(cdCargoImpTce) Then
                    codigoCargoInformar = cdCargoImpTce
                End If
                GerarXMLHistoricoLotacaoAgentePublico = mGeraListaHistoricoLotacaoAgentePublico(parElementoListaHistoricoLotacaoAgentePublico, parNrCPF, parDataExercicio, parDataLotacao, codigoCargoInformar, parTipoCargoFuncao, pardataHistoricoLotacao, parsituacao, parcodigoMunicipioLotacao, parcodigoEntidadeLotacao, partipoAposentadoria)
            
            End If
        Else
            ' Entries that need not be sent are still stored under the same baixa lógica id, so
            ' later runs compare against them too.
            Me.BaixaLogica.InsertBaixaLogicaDados(parIDBaixaLogica, Me.BaixaLogica.TIPO_DADO_HISTORICO, lvarChave, lvarDados)
        End If
        
	End Function
	
	''' <summary>
	''' Reads a single column (parCampo, returned under the alias retorno) from
	''' FichaFinanceiraHeader for one employee, contract, record type and competence. parData and
	''' partpRegistro are pasted into the SQL as-is, so the caller must pass them already in SQL
	''' literal form. The result is "" when the query fails (supCreateRecordset not 0) or returns no
	''' row.
	''' </summary>
	Private Function zzzFichaFinanceiraHeader(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short, ByVal parData As String, ByVal partpRegistro As Object, ByVal parCampo As String) As String
		Dim lvarComando As String
		Dim rsFichaFinanceiraHeader As VBLibrary.DAORecordset
		lvarComando = "Select " & parCampo & " as retorno From FichaFinanceiraHeader "
		zzzFichaFinanceiraHeader = ""
		If supCreateRecordset(lvarComando & " Where cdMatricula = " & parCdMatricula & " And sqContrato = " & parSqContrato & " And tpRegistro = " & partpRegistro & " And DtCompetencia = " & parData, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, modSUSQL.glbPlataforma, rsFichaFinanceiraHeader) = 0 Then
			If Not rsFichaFinanceiraHeader.EOF Then zzzFichaFinanceiraHeader = rsFichaFinanceiraHeader("Retorno").Value
		End If
	End Function
	
	
	''' <summary>
	''' Appends one LotacaoAgentePublico entry and returns the list it was added to, not the new
	''' entry.
	''' </summary>
	Public Function mGeraLotacaoAgentePublico(ByVal parListaLotacaoAgentePublico As System.Xml.XmlElement, ByVal parNumero As String, ByVal parDataLotacao As Date, ByVal parExercicioAtividade As String, ByVal parTipoCargoFuncao As String, ByVal parCodigoCargoFuncao As String, ByVal parCargoRemunerado As String, ByVal parUnidadeLotacao As String, ByVal parFuncaoGoverno As Short, ByVal parFormaProvimento As String, ByVal parDataExercicio As Date) As System.Xml.XmlElement
		Dim lvarElemento As System.Xml.XmlElement
		Dim lvarElementoCPF As System.Xml.XmlElement
		
		 lvarElemento = glfXml.CriaElemento("LotacaoAgentePublico", vbNullString, parListaLotacaoAgentePublico)
		
		 lvarElementoCPF = glfXml.CriaElemento("cpf", vbNullString, lvarElemento)
		 glfXml.CriaAtributo(lvarElementoCPF, "Tipo", "02")
		
		 ' Left-pads the CPF to 11 characters. For example, "123" becomes "00000000123"; a value
		 ' longer than 11 characters keeps only its last 11.
		 glfXml.CriaElemento("gen:Numero", Right("00000000000000" & parNumero, 11), lvarElementoCPF)
		
		
		 glfXml.CriaElemento("dataLotacao", VB6Methods.Format6(parDataLotacao, "yyyy-mm-dd", 0, 0), lvarElemento)
		
		 glfXml.CriaElemento("exercicioAtividade", parExercicioAtividade, lvarElemento)
		
		' Type "3" reports the code as a function, with the Funcao element names. Any other type
		' reports it as a cargo. Municipio and Entidade come from the instance.
		If parTipoCargoFuncao = "3" Then
			glfXml.CriaElemento("codigoMunicipioFuncao", Municipio, lvarElemento)
			glfXml.CriaElemento("codigoEntidadeFuncao", Entidade, lvarElemento)
			glfXml.CriaElemento("codigoFuncao", parCodigoCargoFuncao, lvarElemento)
		Else
			glfXml.CriaElemento("codigoMunicipioCargo", Municipio, lvarElemento)
			glfXml.CriaElemento("codigoEntidadeCargo", Entidade, lvarElemento)
			glfXml.CriaElemento("codigoCargo", parCodigoCargoFuncao, lvarElemento)
		End If
		
		' The empty cargoRemunerado flag is written only when parCargoRemunerado is not found
		' inside "123". Values such as "1", "23" or "" (InStr returns 1 for an empty search
		' string) omit it, while "4" emits it.
		If InStr("123", parCargoRemunerado) = 0 Then
			glfXml.CriaElemento("cargoRemunerado", "", lvarElemento)
		End If
		
		 glfXml.CriaElemento("unidadeLotacao", parUnidadeLotacao, lvarElemento)
		
		 ' funcaoGoverno is zero-padded to two digits; for example, 5 becomes "05".
		 glfXml.CriaElemento("funcaoGoverno", VB6Methods.Format6(parFuncaoGoverno, "00", 0, 0), lvarElemento)
		
		 glfXml.CriaElemento("formaProvimento", parFormaProvimento, lvarElemento)
		
		 glfXml.CriaElemento("dataExercicio", VB6Methods.Format6(parDataExercicio, "yyyy-mm-dd", 0, 0), lvarElemento)
		
		mGeraLotacaoAgentePublico = parListaLotacaoAgentePublico
	End Function
	
	''' <summary>
	''' Replaces glfXml with a new document and creates the root element with the namespaces and the
	''' schema location for the given fiscal year. Any document previously held in glfXml on this
	''' instance is no longer referenced here.
	''' </summary>
	Public Function mGeraCabecalhoLotacaoAgentePublico(ByVal parExercicio As Short) As System.Xml.XmlElement
		glfXml = New SULibrary.clsXML
		 'Caracteristicas do arquivo
		 glfXml.CriaDocumento()
		 glfXml.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1""")
		
		Dim lvarElementoEntidade As System.Xml.XmlElement
		 lvarElementoEntidade = glfXml.CriaElemento("LotacaoAgentePublico", Nothing, Nothing)
		 glfXml.CriaAtributo(lvarElementoEntidade, "xmlns:gen", "http://www.tce.sp.gov.br/audesp/xml/generico")
		 glfXml.CriaAtributo(lvarElementoEntidade, "xmlns:ap", "http://www.tce.sp.gov.br/audesp/xml/atospessoal")
		 glfXml.CriaAtributo(lvarElementoEntidade, "xmlns:qpla", "http://www.tce.sp.gov.br/audesp/xml/quadrofuncional-lotacaoagentepublico")
		 glfXml.CriaAtributo(lvarElementoEntidade, "xmlns", "http://www.tce.sp.gov.br/audesp/xml/quadrofuncional-lotacaoagentepublico")
		 glfXml.CriaAtributo(lvarElementoEntidade, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
		 glfXml.CriaAtributo(lvarElementoEntidade, "xsi:schemaLocation", "http://www.tce.sp.gov.br/audesp/xml/quadrofuncional-lotacaoagentepublico ../quadrofuncional/AUDESP_LOTACAOAGENTEPUBLICO_" & parExercicio & "_A.XSD")
		
		mGeraCabecalhoLotacaoAgentePublico = lvarElementoEntidade
	End Function
	
	''' <summary>
	''' Appends one AgentePublico entry. CPF and PIS/PASEP are zero-padded to 11 digits, and because
	''' these parameters are ByRef, the caller's variables also receive the padded values.
	''' </summary>
	Public Function mGeraAgentesPublicos(ByVal parListaAgentesPublicos As System.Xml.XmlElement, ByVal parNome As String, ByRef parNumero As String, ByRef parPis_pasep As String, ByVal parDataNascimento As String, ByVal parSexo As String, ByVal parNacionalidade As String, ByVal parEscolaridade As Object, ByVal parEspecialidade As Object) As System.Xml.XmlElement
		Dim lvarElemento As System.Xml.XmlElement
		Dim lvarElementoCPF As System.Xml.XmlElement
		
		 lvarElemento = glfXml.CriaElemento("AgentePublico", vbNullString, parListaAgentesPublicos)
		
		 glfXml.CriaElemento("nome", parNome, lvarElemento)
		
		 lvarElementoCPF = glfXml.CriaElemento("cpf", vbNullString, lvarElemento)
		 glfXml.CriaAtributo(lvarElementoCPF, "Tipo", "02")
		
		parNumero = VB6Methods.Format6(parNumero, "00000000000", 0, 0)
		 glfXml.CriaElemento("gen:Numero", parNumero, lvarElementoCPF)
		
		parPis_pasep = VB6Methods.Format6(parPis_pasep, "00000000000", 0, 0)
		 glfXml.CriaElemento("pis_pasep", parPis_pasep, lvarElemento)
		
		 glfXml.CriaElemento("dataNascimento", VB6Methods.Format6(parDataNascimento, "yyyy-mm-dd", 0, 0), lvarElemento)
		
		 ' Sex "M" maps to 1 and every other value to 2. Nationality "S" maps to 1 and any other
		 ' value to 3.
		 glfXml.CriaElemento("sexo", If(parSexo = "M", 1, 2), lvarElemento)
		
		 glfXml.CriaElemento("nacionalidade", If(parNacionalidade = "S", 1, 3), lvarElemento)
		
		 glfXml.CriaElemento("escolaridade", parEscolaridade, lvarElemento)
		
		 glfXml.CriaElemento("especialidade", parEspecialidade, lvarElemento)
		
		mGeraAgentesPublicos = parListaAgentesPublicos
	End Function
	
	''' <summary>
	''' Starts a fresh AgentesPublicos document in glfXml, with the root namespaces and a schema
	''' location that includes the exercise year.
	''' </summary>
	Public Function mGeraCabecalhoAgentesPublicos(ByVal parExercicio As Short) As System.Xml.XmlElement
		glfXml = New SULibrary.clsXML
		 'Caracteristicas do arquivo
		 glfXml.CriaDocumento()
		 glfXml.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1""")
		
		Dim lvarElementoEntidade As System.Xml.XmlElement
		 lvarElementoEntidade = glfXml.CriaElemento("AgentesPublicos", Nothing, Nothing)
		 glfXml.CriaAtributo(lvarElementoEntidade, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
		 glfXml.CriaAtributo(lvarElementoEntidade, "xmlns", "http://www.tce.sp.gov.br/audesp/xml/quadrofuncional-agentepublico")
		 glfXml.CriaAtributo(lvarElementoEntidade, "xmlns:gen", "http://www.tce.sp.gov.br/audesp/xml/generico")
		 glfXml.CriaAtributo(lvarElementoEntidade, "xmlns:qpap", "http://www.tce.sp.gov.br/audesp/xml/quadrofuncional-agentepublico")
		 glfXml.CriaAtributo(lvarElementoEntidade, "xsi:schemaLocation", "http://www.tce.sp.gov.br/audesp/xml/quadrofuncional-agentepublico ../quadrofuncional/AUDESP_AGENTEPUBLICO_" & parExercicio & "_A.XSD")
		
		mGeraCabecalhoAgentesPublicos = lvarElementoEntidade
	End Function
	
	''' <summary>
	''' Same element as mGeraVerba but with the cap: prefix, matching the root built by
	''' mGeraCabecalhoCadastroVerbasRemuneratorias. parinCalculo is written as given.
	''' </summary>
	Public Function mGeraVerbasRemuneratorias(ByVal parListaVerbasRemuneratorias As System.Xml.XmlElement, ByVal parcdVerba As String, ByVal parDsVerba As String, ByVal parinCalculo As Short) As System.Xml.XmlElement
		Dim lvarElemento As System.Xml.XmlElement
		
		 lvarElemento = glfXml.CriaElemento("cap:VerbasRemuneratorias", vbNullString, parListaVerbasRemuneratorias)
		
		 glfXml.CriaElemento("cap:Codigo", parcdVerba, lvarElemento)
		
		 glfXml.CriaElemento("cap:Nome", parDsVerba, lvarElemento)
		
		 glfXml.CriaElemento("cap:EntraNoCalculoDoTetoConstitucional", parinCalculo, lvarElemento)
		
		mGeraVerbasRemuneratorias = parListaVerbasRemuneratorias
	End Function
	
	''' <summary>
	''' Appends one QuadroPessoal entry with the qp: prefix. The vacancy counts are written as
	''' given, so this method does not check that total equals filled plus unfilled.
	''' </summary>
	Public Function mGeraQuadroPessoal(ByVal parListaQuadroPessoal As System.Xml.XmlElement, ByVal parcodigoCargo As String, ByVal parQuantidadeTotalVagas As Short, ByVal parQuantidadeVagasProvidas As Short, ByVal parQuantidadeVagasNaoProvidas As Short) As System.Xml.XmlElement
		Dim elemento As System.Xml.XmlElement
		
		 elemento = glfXml.CriaElemento("qp:QuadroPessoal", vbNullString, parListaQuadroPessoal)
		
		 glfXml.CriaElemento("qp:codigoMunicipioCargo", Municipio, elemento)
		
		 glfXml.CriaElemento("qp:codigoEntidadeCargo", Entidade, elemento)
		
		 glfXml.CriaElemento("qp:codigoCargo", parcodigoCargo, elemento)
		
		 glfXml.CriaElemento("qp:quantidadeTotalVagas", parQuantidadeTotalVagas, elemento)
		
		 glfXml.CriaElemento("qp:quantidadeVagasProvidas", parQuantidadeVagasProvidas, elemento)
		
		 glfXml.CriaElemento("qp:quantidadeVagasNaoProvidas", parQuantidadeVagasNaoProvidas, elemento)
		
		mGeraQuadroPessoal = parListaQuadroPessoal
	End Function
	
	''' <summary>
	''' Starts a fresh pay-items document whose root uses the cap: prefix. Use it with
	''' mGeraVerbasRemuneratorias, which emits prefixed children.
	''' </summary>
	Public Function mGeraCabecalhoCadastroVerbasRemuneratorias(ByVal parExercicio As Short) As System.Xml.XmlElement
		glfXml = New SULibrary.clsXML
		 'Caracteristicas do arquivo
		 glfXml.CriaDocumento()
		 glfXml.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1""")
		
		Dim lvarElementoEntidade As System.Xml.XmlElement
		 lvarElementoEntidade = glfXml.CriaElemento("cap:CadastroVerbasRemuneratorias", Nothing, Nothing)
		 glfXml.CriaAtributo(lvarElementoEntidade, "xmlns:gen", "http://www.tce.sp.gov.br/audesp/xml/generico")
		 glfXml.CriaAtributo(lvarElementoEntidade, "xmlns:ap", "http://www.tce.sp.gov.br/audesp/xml/atospessoal")
		 glfXml.CriaAtributo(lvarElementoEntidade, "xmlns:aux", "http://www.tce.sp.gov.br/audesp/xml/auxiliar")
		 glfXml.CriaAtributo(lvarElementoEntidade, "xmlns:cap", "http://www.tce.sp.gov.br/audesp/xml/remuneracao")
		 glfXml.CriaAtributo(lvarElementoEntidade, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
		 glfXml.CriaAtributo(lvarElementoEntidade, "xsi:schemaLocation", "http://www.tce.sp.gov.br/audesp/xml/remuneracao ../verbasremuneratorias/AUDESP_VERBAS_REMUNERATORIAS_" & parExercicio & "_A.XSD")
		
		mGeraCabecalhoCadastroVerbasRemuneratorias = lvarElementoEntidade
	End Function
	
	''' <summary>
	''' Starts a fresh staff-table document whose root is qp:QuadroPessoal, for use with
	''' mGeraQuadroPessoal.
	''' </summary>
	Public Function mGeraCabecalhoQuadroPessoal(ByVal parExercicio As Short) As System.Xml.XmlElement
		glfXml = New SULibrary.clsXML
		 'Caracteristicas do arquivo
		 glfXml.CriaDocumento()
		 glfXml.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1""")
		
		Dim lvarElementoEntidade As System.Xml.XmlElement
		 lvarElementoEntidade = glfXml.CriaElemento("qp:QuadroPessoal", Nothing, Nothing)
		 glfXml.CriaAtributo(lvarElementoEntidade, "xmlns", "http://www.tce.sp.gov.br/audesp/xml/quadropessoal")
		 glfXml.CriaAtributo(lvarElementoEntidade, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
		 glfXml.CriaAtributo(lvarElementoEntidade, "xmlns:gen", "http://www.tce.sp.gov.br/audesp/xml/generico")
		 glfXml.CriaAtributo(lvarElementoEntidade, "xmlns:qp", "http://www.tce.sp.gov.br/audesp/xml/quadropessoal")
        glfXml.CriaAtributo(lvarElementoEntidade, "xsi:schemaLocation", "http://www.tce.sp.gov.br/audesp/xml/quadropessoal ../quadropessoal/AUDESP_QUADROPESSOAL_" & parExercicio & "_A.XSD")
		
		mGeraCabecalhoQuadroPessoal = lvarElementoEntidade
	End Function
	
	''' <summary>
	''' Unprefixed variant of the pay-item entry; the indicator is passed through as text.
	''' </summary>
	Public Function mGeraVerba(ByVal parListaVerbasRemuneratorias As System.Xml.XmlElement, ByVal parcdVerba As String, ByVal parNomeVerba As String, ByVal parIndicadorCalculo As String) As System.Xml.XmlElement
		Dim lvarElemento As System.Xml.XmlElement
		
		 lvarElemento = glfXml.CriaElemento("VerbasRemuneratorias", vbNullString, parListaVerbasRemuneratorias)
		
		 glfXml.CriaElemento("Codigo", parcdVerba, lvarElemento)
		
		 glfXml.CriaElemento("Nome", parNomeVerba, lvarElemento)
		
		 glfXml.CriaElemento("EntraNoCalculoDoTetoConstitucional", parIndicadorCalculo, lvarElemento)
		
		mGeraVerba = parListaVerbasRemuneratorias
	End Function
	
	''' <summary>
	''' Appends one Funcao entry. The type is translated by buscarTipoCargoFuncaoTCESP, and the
	''' other fields are written as given.
	''' </summary>
	Public Function mGeraFuncao(ByVal parListaFuncoes As System.Xml.XmlElement, ByVal parcodigoFuncao As String, ByVal parNomeFuncao As String, ByVal parTipoFuncao As String, ByVal parRegimeJuridico As String, ByVal parEscolaridade As String, ByVal parExercicioAtividade As String, ByVal parFormaProvimento As String, ByVal parTotalHorasTrabalho As String) As System.Xml.XmlElement
		Dim lvarElemento As System.Xml.XmlElement
		
		 lvarElemento = glfXml.CriaElemento("Funcao", vbNullString, parListaFuncoes)
		
		 glfXml.CriaElemento("codigoFuncao", parcodigoFuncao, lvarElemento)
		
		 glfXml.CriaElemento("nomeFuncao", parNomeFuncao, lvarElemento)
		
		 glfXml.CriaElemento("tipoFuncao", buscarTipoCargoFuncaoTCESP(parTipoFuncao), lvarElemento)
		
		 glfXml.CriaElemento("regimeJuridico", parRegimeJuridico, lvarElemento)
		
		 glfXml.CriaElemento("escolaridade", parEscolaridade, lvarElemento)
		
		 glfXml.CriaElemento("exercicioAtividade", parExercicioAtividade, lvarElemento)
		
		 glfXml.CriaElemento("formaProvimento", parFormaProvimento, lvarElemento)
		
		 glfXml.CriaElemento("totalHorasTrabalho", parTotalHorasTrabalho, lvarElemento)
		
		mGeraFuncao = parListaFuncoes
	End Function
	
	''' <summary>
	''' Appends one Cargo entry and returns the list. It sets glfLayout to the cargo layout first,
	''' so any criticism raised while this entry is built is attributed to cargos.
	''' </summary>
	Public Function mGeraCargo(ByVal parListaCargos As System.Xml.XmlElement, ByVal parPeriodoReferencia As Integer, ByVal parcodigoCargo As String, ByVal parNomeCargo As String, ByVal parTipoCargo As String, ByVal parRegimeJuridico As String, ByVal parEscolaridade As String, ByVal parExercicioAtividade As String, ByVal parFormaProvimento As String, ByVal parTotalHorasTrabalho As String, ByVal parCargoPolitico As Boolean, ByVal parResponsavelPelaEntidade As Object, ByVal parVigenciaInicio As Object, ByVal parVigenciaFim As Object) As System.Xml.XmlElement
		Dim elemento As System.Xml.XmlElement
		Dim elementoResponsavelPelaEntidade As System.Xml.XmlElement
		Dim elementoVigencia As System.Xml.XmlElement
		
		glfLayout = Critica.CARGO
		
		 elemento = glfXml.CriaElemento("Cargo", vbNullString, parListaCargos)
		
		 glfXml.CriaElemento("codigoCargo", parcodigoCargo, elemento)
		
		 glfXml.CriaElemento("nomeCargo", parNomeCargo, elemento)
		
		 glfXml.CriaElemento("tipoCargo", buscarTipoCargoFuncaoTCESP(parTipoCargo), elemento)
		
		 glfXml.CriaElemento("regimeJuridico", parRegimeJuridico, elemento)
		
		 glfXml.CriaElemento("escolaridade", parEscolaridade, elemento)
		
		 glfXml.CriaElemento("exercicioAtividade", parExercicioAtividade, elemento)
		
		 glfXml.CriaElemento("formaProvimento", parFormaProvimento, elemento)
		
		 glfXml.CriaElemento("totalHorasTrabalho", parTotalHorasTrabalho, elemento)
		
		' cargoPolitico is an empty flag element that is present only when the cargo is political.
		If parCargoPolitico Then
			glfXml.CriaElemento("cargoPolitico", "", elemento)
		End If
		
		' With Option Strict Off, the Object parameter is converted to Boolean here. The Vigencia
		' block is created when at least one of the two vigência values is a date.
		If parResponsavelPelaEntidade Then
			elementoResponsavelPelaEntidade = glfXml.CriaElemento("responsavelPelaEntidade", vbNullString, elemento)
			
			If VB6Methods.IsDate6(parVigenciaInicio) Or VB6Methods.IsDate6(parVigenciaFim) Then
				elementoVigencia = glfXml.CriaElemento("Vigencia", vbNullString, elementoResponsavelPelaEntidade)
			End If
			
			' dataInicial is written only for a valid date. dataFinal, by contrast, depends only
			' on the end value not being Null.
			If VB6Methods.IsDate6(parVigenciaInicio) Then
				 glfXml.CriaElemento("dataInicial", VB6Methods.Format6(parVigenciaInicio, "yyyy-mm-dd", 0, 0), elementoVigencia)
			End If
			
			If Not IsNull(parVigenciaFim) Then
				 glfXml.CriaElemento("dataFinal", VB6Methods.Format6(parVigenciaFim, "yyyy-mm-dd", 0, 0), elementoVigencia)
			End If
		End If
		
		mGeraCargo = parListaCargos
	End Function
End Class
