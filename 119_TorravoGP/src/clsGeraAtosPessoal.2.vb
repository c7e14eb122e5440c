' Builds the supplementary payroll XML files for public agents for one month, one file for each
' distinct pair of calculation type and habilitation sequence found in the month's data. A first
' query over all rows runs the blocking checks and collects those pairs. For each pair the query
' is run again with the pair as a filter, and the rows are turned into one identification block
' per person plus one Verbas element per row. Each pair's file is then saved through mSalvaXML.
' One recordset variable is reused by every query, and the function's own return value serves as
' the validation flag. Every check must finish before the first pair is processed, because that
' flag is tested at the top of each pair and stops the function.
Option Explicit On

Imports SUControls.uniGRID
Imports System.Xml

Partial Class clsGeraAtosPessoal

#Region " Arquivos XML "

#Region " Folha Suplementar de Agente Público "

    ''' <summary>
    ''' Gera arquivo da Folha Suplementar de Agente Público
    ''' Codigo XML leiaute 2016:            FSAP
    ''' </summary>
    ''' <param name="parExercicio">Exercício da geração do arquivo</param>
    ''' <param name="parMes">Mês da geração do arquivo</param>
    ''' <param name="parCdEntidade">Empresa da geração do arquivo</param>
    ''' <returns>Booleano com true se o arquivo foi gerado com exito.</returns>
    ''' <remarks>Inserção do arquivo na pasta de arquivos gerados</remarks>
    Public Function mGeraArquivoFolhaSuplementarAgentePublico(ByVal parExercicio As Short,
                                                              ByVal parMes As Short,
                                                              ByVal parCdEntidade As Integer) As Boolean

        Dim objXMLRoot As XmlElement = Nothing
        Dim objContainer As SULibrary.clsContainer
        Dim objXmlValores As XmlElement = Nothing
        Dim objXmlOutrasVantagens As XmlElement = Nothing
        Dim objRs As VBLibrary.DAORecordset
        Dim insBaixaLogica As Short
        Dim objXmlIdentificacao As XmlElement = Nothing
        Dim objXmlContribuicoesRPPS As XmlElement = Nothing
        Dim objXmlVerba As XmlElement = Nothing
        Dim blnGerado As Boolean
        ' The competence is always the first day of the given month. A month outside 1 to 12
        ' throws here, before the error handler below is active, so the error reaches the caller.
        Dim varDtCompetencia As New Date(parExercicio, parMes, 1)
        Dim strNomeAbreviado As String = ""
        Dim vlValor As Double
        Dim blnVoltouParaArquivo As Boolean = False
        ' These three trackers keep the CPF, matrícula and contrato of the previous row. Whenever
        ' any of them differs from the current row, a new person block starts.
        Dim plngCPF As Double = 0
        Dim plngMatricula As Integer = 0
        Dim pshtContrato As Short = 0
        Dim pstrEmpresaVerba As String = ""
        Dim pstrVerbas As String = ""
        Dim pstrTpCalculo As String = ""
        Dim pstrIdentificaVerba As String = ""
        Dim pintIDCompetenciaAtual As Integer
        ' An empty value means no payment date has been written to the current root yet. After a
        ' jump back to TentarNovamenteEmpresa it holds the date that was just finished, which
        ' stops the recordset from being rewound.
        Dim strDtPagamentoGravada As String = ""
        Dim pstrConta As String = ""

        ' Collects each distinct tpCalculo and sqHabilitacao pair from the first query. Every
        ' entry later drives its own filtered query and XML file.
        Dim objContainerVerbas As SULibrary.clsContainer

        objContainer = New SULibrary.clsContainer
        objContainer.AddField("cdEmpresaVerba", SULibrary.enuContainerDataType.String)

        objContainerVerbas = New SULibrary.clsContainer
        objContainerVerbas.AddField("tpCalculo", SULibrary.enuContainerDataType.Integer)
        objContainerVerbas.AddField("sqHabilitacao", SULibrary.enuContainerDataType.Integer)

        ' The layout marker is shared state for the rest of the class and is set before any
        ' generation step runs.
        glfLayout = Critica.FOLHA_SUPLEMENTAR_AGENTE_PUBLICO
        ' The result starts as True. Each blocking criticism found below sets it to False, and the
        ' function then ends at the check right after the baixa lógica test or at the top of the
        ' first pair.
        mGeraArquivoFolhaSuplementarAgentePublico = True

        On Error GoTo TrataErro

        ' Efetua os testes de baixa lógica
        If BaixaLogica.PodeGerarArquivo(varDtCompetencia, BaixaLogica.FOLHA_SUPLEMENTAR_AGENTE_PUBLICO, strNomeAbreviado) = False Then

            mGeraArquivoFolhaSuplementarAgentePublico = False
            blnGerado = False
            ' strNomeAbreviado comes back from PodeGerarArquivo as an output argument and is used
            ' as the text of the criticism.
            Critica.AddCriticaImpeditiva(Critica.FOLHA_SUPLEMENTAR_AGENTE_PUBLICO, strNomeAbreviado)
        End If

        If mGeraArquivoFolhaSuplementarAgentePublico = False Then
            Exit Function
        End If

        ' Dados do XML
        If (Not SULibrary.modSUSQL.supCreateRecordset(EmpresaAgrupada.BuscarSQLFolhaSuplementarAgentePublico(parExercicio,
                                                                                parMes, Organograma, Nivel,
                                                                                (BuscarTamanhoMascara()), 0, 0), 0,
                                                                                glbDataBaseEmpresa,
                                                                                glbDatabaseEmpresaODBC,
                                                                                SULibrary.TipoRecordset.supDynamicReadOnly,
                                                                                SULibrary.modSUSQL.glbPlataforma, objRs)) = 0 Then

            With objRs
                If Not (.EOF) Then

                    objContainer.Fields("cdEmpresaVerba").AsString = ""

                    ' {0} is filled on each row with AbsolutePosition + 1, so the first row shows
                    ' "1 de N", where N is the record count.
                    strNomeAbreviado = "Selecionando dados para Folha Suplementar de Agente Público - Parte 1" & _
                        vbCrLf & "{0} de " & objRs.RecordCount

                    Do Until .EOF
                        zzzNotifica(String.Format(strNomeAbreviado, .AbsolutePosition + 1))

                        Dim blnExiste As Boolean = False
                        ' This is a linear search of the pairs collected so far. For example, rows
                        ' with pairs (1,0), (1,0) and (2,1) leave two entries, so two files are
                        ' generated.
                        objContainerVerbas.MoveFirst()
                        Do Until objContainerVerbas.EOF
                            If objContainerVerbas.FieldByName("tpCalculo").AsInteger = .Fields("tpCalculo").Value And
                            objContainerVerbas.FieldByName("sqHabilitacao").AsInteger = .Fields("sqHabilitacao").Value Then
                                blnExiste = True
                                Exit Do
                            End If
                            objContainerVerbas.MoveNext()
                        Loop
                        If blnExiste = False Then
                            objContainerVerbas.Insert()
                            objContainerVerbas.Fields("tpCalculo").AsInteger = .Fields("tpCalculo").Value
                            objContainerVerbas.Fields("sqHabilitacao").AsInteger = .Fields("sqHabilitacao").Value
                        End If

                        ' A verba with no TCE code, or with code zero, blocks generation. The key
                        ' "cdEmpresa-cdVerba" (for example "5-200") makes sure each such verba is
                        ' reported only once, however many employees have it.
                        If IsNullOrZero(.Fields("CODIGO_TCE").Value) = True Then
                            If objContainer.Locate("cdEmpresaVerba", .Fields("cdEmpresa").Value & "-" & .Fields("cdVerba").Value) = False Then
                                objContainer.Insert()
                                objContainer.Fields("cdEmpresaVerba").AsString = .Fields("cdEmpresa").Value & "-" & .Fields("cdVerba").Value
                                Critica.AddCriticaImpeditiva(0, "Empresa " & .Fields("cdEmpresa").Value & " - Verba " & .Fields("cdVerba").Value & " não possui vínculo ao TCE.")
                                mGeraArquivoFolhaSuplementarAgentePublico = False
                            End If
                        End If

                        .MoveNext()
                    Loop

                    objContainer.Fields("QualificaoPensionista").AsString = ""

                    strNomeAbreviado = "Selecionando dados de Folha Suplementar de Agente Público - Parte 2" & _
                        vbCrLf & "{0} de " & .RecordCount

                    .MoveFirst()
                    Do Until .EOF
                        zzzNotifica(String.Format(strNomeAbreviado, .AbsolutePosition + 1))

                        ' Situação funcional 3 is the pensioner branch of the file. A pensioner
                        ' with no qualification is reported once per key and blocks generation.
                        If .Fields("inSituacaoFuncional").Value = 3 And IsNull(.Fields("QualificacaoPensionista").Value) Then
                            ' The key joins empresa and matrícula with a dash and then adds
                            ' contrato with no separator. For example, empresa 5, matrícula 123
                            ' and contrato 1 give "5-1231".
                            If objContainer.Locate("QualificaoPensionista", .Fields("cdEmpresa").Value & "-" & .Fields("cdMatricula").Value & .Fields("sqContrato").Value) = False Then
                                objContainer.Insert()
                                objContainer.Fields("QualificaoPensionista").AsString = .Fields("cdEmpresa").Value & "-" & .Fields("cdMatricula").Value & .Fields("sqContrato").Value
                                Critica.AddCriticaImpeditiva(0, "Empresa " & .Fields("cdEmpresa").Value & " - Matrícula " & .Fields("cdMatricula").Value & "-" & .Fields("sqContrato").Value & " não possui Qualificação do Pensionista informada.")
                                mGeraArquivoFolhaSuplementarAgentePublico = False
                            End If
                        End If

                        .MoveNext()
                    Loop

                    ' The recordset is rewound so that the criticism routines below read it from
                    ' its first row.
                    .MoveFirst()

                    If Not (Critica.ExisteLotacaoPorFuncaoDeGorverno(Critica.FOLHA_SUPLEMENTAR_AGENTE_PUBLICO)) Then
                        mGeraArquivoFolhaSuplementarAgentePublico = False
                    End If

                    ' The string is built as year-month-01 and parsed with CDate. Only from
                    ' DATA_INICIO_TAGS_QUANTIDADES onward are the hora extra and movement checks
                    ' run, and the same date later controls whether quantity tags are written.
                    If CDate(parExercicio.ToString + "-" + CStr(parMes) + "-01") >= CDate(DATA_INICIO_TAGS_QUANTIDADES) Then
                        ' Valida se existe HORA_EXTRA e TP_BASE_HORA_EXTRA 
                        If Critica.GeararCriticasImpeditivaHoraExtra(Critica.FOLHA_SUPLEMENTAR_AGENTE_PUBLICO, objRs) = True Then
                            ' When the hora extra check reports a blocking problem, the function
                            ' ends here and no file is built for any pair.
                            Exit Function
                        End If

                        ' Valida verbas com movimento fixo e variável
                        Critica.GerarCritivasVerbaMovtFixo(Critica.FOLHA_ORDINARIA_AGENTE_PUBLICO, objRs, varDtCompetencia)
                        Critica.GerarCritivasVerbaMovtVariavel(Critica.FOLHA_ORDINARIA_AGENTE_PUBLICO, objRs, varDtCompetencia)
                    End If
                End If

            End With

            ' An empty pair list means the month's query returned no rows. The function then asks
            ' whether the whole competence was already sent, and if so returns blnGerado, which is
            ' still False at this point.
            objContainerVerbas.MoveFirst()
            If objContainerVerbas.EOF = True Then
                If EmpresaAgrupada.FolhaSuplementarAgentePublico_TodosEnviados(parExercicio, parMes, Organograma, Nivel,
                                                                                (BuscarTamanhoMascara()), 0) = True Then
                    Critica.AddCriticaImpeditiva(Critica.FOLHA_SUPLEMENTAR_AGENTE_PUBLICO, "A competência " & _
                        VBLibrary.VB6Methods.Format6(parMes, "00", 0, 0) & "/" & parExercicio & " já foi enviada.")
                    mGeraArquivoFolhaSuplementarAgentePublico = blnGerado
                    objContainerVerbas = Nothing
                    Exit Function
                End If
            End If

            ' If the pair list is empty but the competence was not fully sent, the loop below does
            ' not run. The function then falls through to the message "Não houve movimentação no
            ' período."
            objRs.MoveFirst()

            ' Each pass replaces objRs with the rows filtered to the current pair, so the first
            ' recordset is no longer available after this point.
            Do Until objContainerVerbas.EOF

                '  Inicio da criação do XML
                If Not SULibrary.modSUSQL.supCreateRecordset(EmpresaAgrupada.BuscarSQLFolhaSuplementarAgentePublico(parExercicio,
                                                                                    parMes, Organograma, Nivel,
                                                                                    (BuscarTamanhoMascara()),
                                                                                    objContainerVerbas.Fields("tpcalculo").AsInteger,
                                                                                    objContainerVerbas.Fields("sqHabilitacao").AsInteger), 0,
                                                                                    glbDataBaseEmpresa,
                                                                                    glbDatabaseEmpresaODBC,
                                                                                    SULibrary.TipoRecordset.supDynamicReadOnly,
                                                                                    SULibrary.modSUSQL.glbPlataforma, objRs) Then
                    GoTo TrataErro
                End If

                ' Any criticism from the validation phase ends the function here, before a root
                ' element is created or a transaction is opened.
                If Not mGeraArquivoFolhaSuplementarAgentePublico Then
                    Exit Function
                End If

                If Not (objRs.EOF) Then
' Control jumps back here when the payment date changes inside a pair. The jump builds a fresh
' root, writes the descriptor again, opens a new transaction and repeats the baixa lógica step for
' the rows that follow.
TentarNovamenteEmpresa:
                    ' Cria elemento Raiz:
                    objXMLRoot = mGeraCabecalhoFolhaSuplementarAgentePublico(parExercicio)

                    ' Criação das colunas de descritor das tags:
                    mGeraDescritor(objXMLRoot, "Folha Suplementar", parExercicio, parMes, "fsap")

                    ' BeginTrans
                    SULibrary.modSUSQL.supBeginTrans()

                    ' Verificação de Baixa Logica
                    If BaixaLogica.ExisteCompetenciaAtual(varDtCompetencia, BaixaLogica.FOLHA_SUPLEMENTAR_AGENTE_PUBLICO, insBaixaLogica) = False Then
                        ' The first generation for the competence creates the baixa lógica record
                        ' and reads its ID. On a regeneration, the existing detail data is deleted
                        ' and the same competence ID is reused.
                        insBaixaLogica = BaixaLogica.InsertBaixaLogica(varDtCompetencia, False, BaixaLogica.FOLHA_SUPLEMENTAR_AGENTE_PUBLICO, False)
                        pintIDCompetenciaAtual = BaixaLogica.RetornaIDCompetenciaAtual_Suplementar(varDtCompetencia, BaixaLogica.FOLHA_SUPLEMENTAR_AGENTE_PUBLICO)
                    Else
                        ' Excluir do BX_Folha_servidor todos os registros da competencia corrente e incluir novamente.
                        ' (Motivo: Se uma folha foi criada e depois reprocessada, ex 30 vidas. Depois o Rh somente enviou dados de 15 vidas)
                        ' Neste caso os 15 que foram eliminados do envio não eram excluídos da base DBAmazon
                        BaixaLogica.DeletaBaixaLogicaDados(insBaixaLogica)
                        ' Both branches end with pintIDCompetenciaAtual pointing at the
                        ' competence. The per-row baixa lógica check inside the loop depends on
                        ' this value.
                        pintIDCompetenciaAtual = BaixaLogica.RetornaIDCompetenciaAtual_Suplementar(varDtCompetencia, BaixaLogica.FOLHA_SUPLEMENTAR_AGENTE_PUBLICO)
                    End If

                    strNomeAbreviado = "Gerando arquivo Folha Suplementar de Agente Público" & _
                        vbCrLf & "{0}/" & objRs.RecordCount

                    ' The recordset is rewound only on the first pass for a pair. After a
                    ' date-change jump it stays on the row whose date differed, so that row opens
                    ' the new group.
                    If Trim(strDtPagamentoGravada) = "" Then
                        objRs.MoveFirst()
                    End If
                    strDtPagamentoGravada = ""

                    If Not objRs.EOF Then
                        ' The DataPagamento element takes the date of the current row in
                        ' yyyy-mm-dd form. That same string is stored so that later rows can be
                        ' compared with it.
                        objXmlContribuicoesRPPS = glfXml.CriaElemento("fsap:DataPagamento", VBLibrary.VB6Methods.Format6(objRs.Fields("DtPagamento").Value, "yyyy-mm-dd", 0, 0), objXMLRoot)
                        strDtPagamentoGravada = VBLibrary.VB6Methods.Format6(objRs.Fields("DtPagamento").Value, "yyyy-mm-dd", 0, 0)
                    End If

                    Do While (Not (objRs.EOF))
                        zzzNotifica(String.Format(strNomeAbreviado, objRs.AbsolutePosition + 1))

                        ' A row whose payment date differs from the stored one closes the current
                        ' group. AtualizaRetorno_FolhaSuplementar receives the previous date, and
                        ' only when it returns True is the transaction committed and a new root
                        ' started.
                        If Not (strDtPagamentoGravada = VBLibrary.VB6Methods.Format6(objRs.Fields("DtPagamento").Value, "yyyy-mm-dd", 0, 0)) Then

                            blnGerado = AtualizaRetorno_FolhaSuplementar(blnVoltouParaArquivo, parExercicio, parMes, objContainerVerbas.Fields("tpCalculo").AsInteger, objContainerVerbas.Fields("sqHabilitacao").AsInteger, strDtPagamentoGravada)
                            If blnGerado = True Then
                                ' Efetiva a inserção do XML (quando OK)
                                SULibrary.modSUSQL.supCommitTrans()
                                GoTo TentarNovamenteEmpresa
                            End If
                        End If

                        ' A new person block opens whenever CPF, matrícula or contrato changes
                        ' from the previous row. The rows of one contract must therefore arrive
                        ' consecutively; if they do not, that person gets a second block.
                        If plngCPF <> objRs.Fields("nrCPF").Value Or
                            plngMatricula <> objRs.Fields("cdMatricula").Value Or
                            pshtContrato <> objRs.Fields("sqContrato").Value Then

                            ' Records that at least one person block was written. This value is
                            ' later copied into blnGerado before the file is saved.
                            blnVoltouParaArquivo = True

                            ' Servidor Ativo
                            If objRs.Fields("inSituacaoFuncional").Value < 3 Then
                                ' Cria Item IdentificacaoAgentePublico
                                objXmlIdentificacao = glfXml.CriaElemento("fsap:IdentificacaoAgentePublico", Nothing, objXMLRoot)
                                objXmlValores = glfXml.CriaElemento("ap:CPF", Nothing, objXmlIdentificacao)
                                glfXml.CriaAtributo(objXmlValores, "Tipo", "02")
                                ' Format6 with eleven zeros left-pads the CPF, so 1234567 becomes
                                ' "00001234567".
                                glfXml.CriaElemento("gen:Numero", VBLibrary.VB6Methods.Format6(objRs.Fields("nrCPF").Value & "", "00000000000", 0, 0), objXmlValores)
                                glfXml.CriaElemento("ap:Nome", objRs.Fields("nmPessoa").Value, objXmlIdentificacao)
                                glfXml.CriaElemento("ap:MunicipioLotacao", Municipio, objXmlIdentificacao)
                                glfXml.CriaElemento("ap:EntidadeLotacao", Entidade, objXmlIdentificacao)
                                glfXml.CriaElemento("ap:CargoPolitico", objRs.Fields("CargoPolitico").Value, objXmlIdentificacao)
                                glfXml.CriaElemento("ap:FuncaoGoverno", VBLibrary.VB6Methods.Format6(objRs.Fields("funcaoGoverno").Value, "00", 0, 0), objXmlIdentificacao)
                                ' tpCargo 4 is written as 1 and every other cargo type as 2.
                                glfXml.CriaElemento("ap:Estagiario", (If(objRs.Fields("tpCargo").Value = 4, 1, 2)), objXmlIdentificacao)
                                glfXml.CriaElemento("ap:CodigoCargo", objRs.Fields("cdCargo").Value, objXmlIdentificacao)
                                glfXml.CriaElemento("ap:Situacao", EmpresaAgrupada.BuscaSituacaoFuncionario(objRs.Fields("cdEmpresa").Value, objRs.Fields("cdMatricula").Value,
                                                                                                                objRs.Fields("sqContrato").Value, varDtCompetencia), objXmlIdentificacao)

                                glfXml.CriaElemento("ap:RegimeJuridico", objRs.Fields("RegimeJuridico").Value, objXmlIdentificacao)

                                ' A null authorisation flag is written as 2. The process number
                                ' element is added only when the flag equals 1.
                                glfXml.CriaElemento("ap:PossuiAutorizRecebAcimaTeto", If(IsNull(objRs.Fields("IN_AUTORIZA_ACIMA_TETO").Value) = True, 2, objRs.Fields("IN_AUTORIZA_ACIMA_TETO").Value), objXmlIdentificacao)
                                If objRs.Fields("IN_AUTORIZA_ACIMA_TETO").Value = 1 Then
                                    glfXml.CriaElemento("ap:NumeroProcessoJudicial", objRs.Fields("NR_PROCESSO_TETO").Value, objXmlIdentificacao)
                                End If

                            Else
                                ' Cria Item IdentificacaoPensionista
                                objXmlIdentificacao = glfXml.CriaElemento("fsap:IdentificacaoPensionista", Nothing, objXMLRoot)
                                glfXml.CriaElemento("ap:Nome", objRs.Fields("nmPessoa").Value, objXmlIdentificacao)
                                glfXml.CriaElemento("ap:DataNascimento", VBLibrary.VB6Methods.Format6(objRs.Fields("DtNascimento").Value, "yyyy-mm-dd", 0, 0), objXmlIdentificacao)
                                objXmlValores = glfXml.CriaElemento("ap:CPF", Nothing, objXmlIdentificacao)
                                glfXml.CriaAtributo(objXmlValores, "Tipo", "02")
                                glfXml.CriaElemento("gen:Numero", VBLibrary.VB6Methods.Format6(objRs.Fields("nrCPF").Value & "", "00000000000", 0, 0), objXmlValores)
                                glfXml.CriaElemento("ap:QualificacaoPensionista", objRs.Fields("QualificacaoPensionista").Value, objXmlIdentificacao)
                                ' Qualification 6 writes OBS_Aposentadoria, or a single space when
                                ' that field is null. Every other qualification writes a single
                                ' space.
                                glfXml.CriaElemento("ap:OutraQualificacaoPensionista", If(objRs.Fields("QualificacaoPensionista").Value = 6, If(IsNull(objRs.Fields("OBS_Aposentadoria").Value) = True, " ", objRs.Fields("OBS_Aposentadoria").Value), " "), objXmlIdentificacao)
                                glfXml.CriaElemento("ap:MunicipioLotacaoAgentePublico", Municipio, objXmlIdentificacao)
                                glfXml.CriaElemento("ap:EntidadeLotacaoAgentePublico", Entidade, objXmlIdentificacao)
                            End If

                            'cdFormaPgto=(1-Conta Corrente , 2-Outra Forma) -->
                            Dim vlFormaPagamto As String = If(objRs.Fields("InPagamentoLiquido").Value = "B", "1", "2")

                            glfXml.CriaElemento("fsap:formaPagamento", vlFormaPagamto, objXmlIdentificacao)
                            If vlFormaPagamto = "1" Then
                                glfXml.CriaElemento("fsap:numeroBanco", objRs.Fields("nrbancocc").Value, objXmlIdentificacao)
                                ' Val followed by Str6 and Trim drops leading zeros, so an agency
                                ' stored as "0123" is written as "123".
                                pstrConta = Trim(VBLibrary.VB6Methods.Str6(Val(objRs.Fields("nragenciacc").Value)))
                                glfXml.CriaElemento("fsap:agencia", pstrConta, objXmlIdentificacao)
                                pstrConta = Trim(VBLibrary.VB6Methods.Str6(Val(objRs.Fields("nrContaCC").Value)))
                                ' The check digit is appended straight after the account number,
                                ' so an account stored as "00456" with digit "7" is written as
                                ' "4567".
                                glfXml.CriaElemento("fsap:ContaCorrente", pstrConta & objRs.Fields("dgContaCC").Value,
                                                    objXmlIdentificacao)
                            End If

                            ' Cria item Valores
                            objXmlValores = glfXml.CriaElemento("fsap:Valores", Nothing, objXmlIdentificacao)

                            ' The three totals below each call BuscaValorFolha for this person,
                            ' contract, month, calculation type and habilitation, but with a
                            ' different verba list each time.
                            pstrTpCalculo = objRs.Fields("tpCalculo").Value
                            pstrVerbas = "1155, 1157"
                            vlValor = EmpresaAgrupada.BuscaValorFolha(objRs.Fields("cdEmpresa").Value, objRs.Fields("cdMatricula").Value, objRs.Fields("sqContrato").Value, parExercicio, parMes, pstrTpCalculo, pstrVerbas, objRs.Fields("sqHabilitacao").Value)
                            glfXml.CriaElemento("fsap:totalGeralDaRemuneracaoBruta", zzzFormataValor(vlValor), objXmlValores)
                            pstrVerbas = "1156"
                            vlValor = EmpresaAgrupada.BuscaValorFolha(objRs.Fields("cdEmpresa").Value, objRs.Fields("cdMatricula").Value, objRs.Fields("sqContrato").Value, parExercicio, parMes, pstrTpCalculo, pstrVerbas, objRs.Fields("sqHabilitacao").Value)
                            ' For tpCalculo 2, Vl1245 is moved from discounts to net pay. For
                            ' example, discounts of 300 and net of 900 with Vl1245 equal to 100
                            ' become 200 and 1000.
                            If objRs.Fields("tpCalculo").Value = 2 Then
                                ' Subtrai o 13o.Adiantamento que está na folha 2
                                vlValor -= objRs.Fields("Vl1245").Value
                            End If
                            glfXml.CriaElemento("fsap:totalGeralDeDescontos", zzzFormataValor(vlValor), objXmlValores)
                            pstrVerbas = "1013"
                            vlValor = EmpresaAgrupada.BuscaValorFolha(objRs.Fields("cdEmpresa").Value, objRs.Fields("cdMatricula").Value, objRs.Fields("sqContrato").Value, parExercicio, parMes, pstrTpCalculo, pstrVerbas, objRs.Fields("sqHabilitacao").Value)
                            If objRs.Fields("tpCalculo").Value = 2 Then
                                ' Soma o 13o.Adiantamento que está na folha 2
                                vlValor += objRs.Fields("Vl1245").Value
                            End If
                            glfXml.CriaElemento("fsap:totalGeralDaRemuneracaoLiquida", zzzFormataValor(vlValor), objXmlValores)

                            ' The net amount is assigned to exactly one of the two payment
                            ' elements, and the other element receives 0.
                            If objRs.Fields("InPagamentoLiquido").Value = "B" Then
                                'Em geral, o valor liquido é pago em conta
                                glfXml.CriaElemento("fsap:valorPagoContaCorrente", zzzFormataValor(vlValor), objXmlValores)
                                glfXml.CriaElemento("fsap:valorPagoOutrasFormas", 0, objXmlValores)
                            Else
                                'Se com cheque ou dinheiro, informar abaixo que nada foi pago em conta corrente
                                ' e informar aqui que o liquido foi pago em outra forma
                                glfXml.CriaElemento("fsap:valorPagoContaCorrente", 0, objXmlValores)
                                glfXml.CriaElemento("fsap:valorPagoOutrasFormas", zzzFormataValor(vlValor), objXmlValores)
                            End If
                        End If

                        ' One Verbas element is written for every row, including rows that
                        ' continue an existing person block. It is attached to the Valores element
                        ' of the current person.
                        objXmlVerba = glfXml.CriaElemento("fsap:Verbas", Nothing, objXmlValores)

                        glfXml.CriaElemento("fsap:MunicipioVerbaRemuneratoria", Municipio, objXmlVerba)
                        glfXml.CriaElemento("fsap:EntidadeVerbaRemuneratoria", Entidade, objXmlVerba)

                        pstrEmpresaVerba = ConcatenaEmpresaVerba(objRs.Fields("cdEmpresa").Value, objRs.Fields("cdVerba").Value)
                        pstrIdentificaVerba = objRs.Fields("TpCategoria").Value
                        ' A negative value swaps D and P, and the amount is then written as its
                        ' absolute value. For example, category "D" with -50 becomes "P", the
                        ' value 50 and Especie 2.
                        If objRs.Fields("vlMensal").Value < 0 Then
                            If pstrIdentificaVerba = "D" Then
                                pstrIdentificaVerba = "P"
                            Else
                                pstrIdentificaVerba = "D"
                            End If
                        End If

                        glfXml.CriaElemento("fsap:CodigoVerbaRemuneratoria", pstrEmpresaVerba, objXmlVerba)
                        glfXml.CriaElemento("fsap:Valor", zzzFormataValor(VBLibrary.VB6Methods.Abs6(objRs.Fields("vlMensal").Value)), objXmlVerba)
                        glfXml.CriaElemento("fsap:Natureza", 1, objXmlVerba)

                        If pstrIdentificaVerba = "P" Or pstrIdentificaVerba = "V" Then
                            glfXml.CriaElemento("fsap:Especie", 2, objXmlVerba)
                        ElseIf objRs.Fields("TpCategoria").Value = "D" Then
                            glfXml.CriaElemento("fsap:Especie", 1, objXmlVerba)
                        End If

                        objXmlOutrasVantagens = glfXml.CriaElemento("fsap:TipoVerbaRemuneratoria", Nothing, objXmlVerba)

                        glfXml.CriaElemento("fsap:CodigoTipoVerbaRemuneratoria", objRs.Fields("CODIGO_TCE").Value, objXmlOutrasVantagens)

                        'cria o complemento
                        Dim PFV As New EntidadeFolhaAgentePublico(objRs.Fields("CDMATRICULA").Value,
                                                    objRs.Fields("SQCONTRATO").Value,
                                                    objRs.Fields("CODIGO_TCE").Value,
                                                    objRs.Fields("cdVerba").Value,
                                                    Format(CDate(glbDtRef), "yyyyMM"),
                                                    Format(CDate(parExercicio.ToString + "-" + CStr(parMes) + "-01"), "yyyyMM"),
                                                    objRs.Fields("vlComplemento").Value)

                        ' Quantity tags are written only from DATA_INICIO_TAGS_QUANTIDADES onward.
                        ' The TCE code decides which tag is used and where its value comes from.
                        If CDate(parExercicio.ToString + "-" + CStr(parMes) + "-01") >= CDate(DATA_INICIO_TAGS_QUANTIDADES) Then
                            Select Case objRs.Fields("CODIGO_TCE").Value
                                Case 107 ' adicional de hora extra
                                    ' For TCE code 107, the quantity is taken from vlComplemento
                                    ' through RetornarVlComplemento.
                                    Dim quantidade As String = RetornarVlComplemento(objRs.Fields("vlComplemento").Value)
                                    PreencheComplemento(PFV, "fsap:QuantidadeHorasExtras", quantidade, objXmlVerba, False)

                                Case 123 ' 01.02.24 Férias        (Fixo com 30 dias)
                                    ' For TCE code 123, the number of days comes from vlAuxiliar
                                    ' instead of the complement.
                                    Dim quantidade As Integer = objRs.Fields("vlAuxiliar").Value
                                    PreencheComplemento(PFV, "fsap:QuantidadeDiasFerias", quantidade, objXmlVerba, False)

                                Case 124
                                    Dim quantidades As String = ""
                                    Dim quantidade As String = objRs.Fields("vlComplemento").Value
                                    ' remove qualquer caractere que não seja número 
                                    quantidades = String.Join("", quantidade.Where(Function(c) Char.IsDigit(c))).Trim
                                    quantidades = If(String.IsNullOrWhiteSpace(quantidades) = True, 0, quantidades)

                                    PreencheComplemento(PFV, "fsap:QuantidadeDiasLicencaPremio", quantidades, objXmlVerba, False)
                            End Select
                        End If

                        ' The trackers are updated only after the row has been written, so the
                        ' next row is compared with this one.
                        plngCPF = objRs.Fields("nrCPF").Value
                        plngMatricula = objRs.Fields("cdMatricula").Value
                        pshtContrato = objRs.Fields("sqContrato").Value

                        ' Verificação de Baixa Logica
                        If BaixaLogica.ExisteCompetenciaAtual_Suplementar(pintIDCompetenciaAtual, objRs.Fields("tpCalculo").Value, objRs.Fields("sqHabilitacao").Value) = False Then
                            insBaixaLogica = BaixaLogica.InsertBaixaLogica_Suplementar(pintIDCompetenciaAtual, objRs.Fields("tpCalculo").Value, objRs.Fields("sqHabilitacao").Value)
                        End If

                        objRs.MoveNext()
                    Loop
                    ' Efetiva a inserção do XML (quando OK)
                    SULibrary.modSUSQL.supCommitTrans()
                End If

                ' blnGerado first takes the value that shows whether any person block was written.
                ' It is then replaced by the result of mSalvaXML.
                blnGerado = blnVoltouParaArquivo

                'Salva o XML
                blnGerado = mSalvaXML("AUDESP_FOLHA_SUPLEMENTAR_AGENTE_PUBLICO_", _
                                    parExercicio, parMes, objContainerVerbas.Fields("tpCalculo").AsInteger, _
                                    objContainerVerbas.Fields("sqHabilitacao").AsInteger, strDtPagamentoGravada, "")

                objContainerVerbas.MoveNext()
            Loop

            ' The final message and return value come from blnGerado as left by the save of the
            ' last pair.
            If blnGerado Then
                Critica.AddCriticaImpeditiva(Critica.FOLHA_SUPLEMENTAR_AGENTE_PUBLICO, "Arquivo gerado com sucesso na pasta " & Diretorio)
            Else
                Critica.AddCriticaImpeditiva(Critica.FOLHA_SUPLEMENTAR_AGENTE_PUBLICO, "Não houve movimentação no período.")
            End If
            mGeraArquivoFolhaSuplementarAgentePublico = blnGerado
            objContainerVerbas = Nothing

            ' Fecha o Recordset
            objRs.Close()

        Else
            ' A failure in the first query skips all generation and goes to the handler.
            GoTo TrataErro
        End If

        Exit Function

' The handler rolls back any open transaction and shows the error text in a message box. It then
' leaves the function without saving anything further.
TrataErro:
        ' RollBack
        SULibrary.modSUSQL.supRollback()
        VBLibrary.VB6Methods.MsgBox6(Err.Description, MsgBoxStyle.OkOnly, Nothing)
        Exit Function

    End Function

#End Region

#End Region

End Class
