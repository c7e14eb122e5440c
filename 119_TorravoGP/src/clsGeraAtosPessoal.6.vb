' Generates three monthly XML layouts from payroll data: a register of retirees and pensioners, a
' monthly payroll summary, and a register of public agents. There is also a helper that opens an
' entity recordset. Each generator sets the shared glfLayout, lets Critica and BaixaLogica checks
' veto the run, reads the rows, and writes the header and descriptor into glfXml. It then opens a
' transaction, makes sure a BaixaLogica record exists for the competence (first day of the month),
' and loops over the rows adding XML elements. Each generator ends with a final message and a
' commit, or with a rollback and an error box.
Imports VBLibrary.General
Imports VBLibrary.ADO
Imports VBLibrary.DAO
Imports VBLibrary.VB6SpecialMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBMethods

Imports System.Xml

Imports SUControls.Forms
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUCripto

Imports Torravo.GP.Constantes
Imports Torravo.GP.DAO.Constantes
Imports Torravo.GP.Comum.modComum
Imports Torravo.GP.Comum.modRotinas

Partial Friend Class clsGeraAtosPessoal
    Implements IDisposable

    ''' <summary>
    ''' Returns True only when at least one row reached the XML. It returns False on a blocking
    ''' critique, on an empty result, when the user declines to continue, or when every row is held
    ''' back by BaixaLogica.
    ''' </summary>
    Public Function mGeraArquivoAposentadoPensionista(ByVal parExercicio As Short, ByVal parMes As Short) As Boolean
        Dim mrstLayout As VBLibrary.DAORecordset
        Dim blnArquivoGerado As Boolean
        ' Passed to ExisteCompetenciaAtual. When no record exists for the competence, it is
        ' replaced by the id that InsertBaixaLogica returns, and every stored data row is attached
        ' to that id.
        Dim lngSqBaixaLogica As Short
        Dim intCont As Integer
        Dim strMsg As String

        Dim eltCaps As XmlElement
        Dim eltListaCaps As XmlElement
        Dim eltNumero As XmlElement
        Dim eltCapAposentadoPensionista As XmlElement
        Dim eltCapMunicipioEntidadeLotacao As XmlElement

        mGeraArquivoAposentadoPensionista = False
        ' The competence is always day 1 of the given month; for example, month 3 gives the first
        ' day of month 3. An invalid month throws here, before any error handler is active, so the
        ' exception reaches the caller.
        Dim dtCompetencia As Date = New Date(parExercicio, parMes, 1)

        Dim strChave As String = ""
        Dim strDados As String = ""
        Dim strPisNomePessoa As String = ""
        Dim blnExisteDadoArquivo As Boolean = False
        Dim strCargoOrigem As String = ""


        ' glfLayout is shared state and is read again when per-row missing-cargo critiques are
        ' recorded, so it must be set before the loops.
        glfLayout = Critica.APOSENTADO_PENSIONISTA
        ' The result starts as True so that each check below can veto generation by clearing it;
        ' the If further down tests this flag.
        mGeraArquivoAposentadoPensionista = True

        ' When generation is not allowed, PodeGerarArquivo supplies the reason in strChave, and
        ' that reason is stored as a blocking critique.
        If Not BaixaLogica.PodeGerarArquivo(dtCompetencia, BaixaLogica.APOSENTADO_PENSIONISTA, strChave) Then
            mGeraArquivoAposentadoPensionista = False
            blnExisteDadoArquivo = False
            Critica.AddCriticaImpeditiva(Critica.APOSENTADO_PENSIONISTA, strChave)
        End If

        If mGeraArquivoAposentadoPensionista = True Then

            ' From here on, runtime errors jump to tratarErro, which rolls back, shows the error
            ' text and returns blnExisteDadoArquivo.
            On Error GoTo tratarErro

            ' On success the recordset is delivered in mrstLayout. If the call returns False,
            ' control skips the whole block and falls into tratarErro.
            If supCreateRecordset(EmpresaAgrupada.BuscarSQLAposentado(parExercicio, parMes),
                                  0,
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma,
                                  mrstLayout) = True Then

                ' An empty query result is reported with the shared mensagemLayoutDados text and
                ' stops generation.
                If mrstLayout.EOF Then
                    mGeraArquivoAposentadoPensionista = False
                    Critica.AddCriticaImpeditiva(Critica.APOSENTADO_PENSIONISTA, mensagemLayoutDados)
                    mrstLayout.Close()
                    Exit Function
                End If

                ' Validates the recordset as a whole; any critique recorded for this layout aborts
                ' the run before anything is written.
                Critica.AddCriticaAposentadoPensionista(mrstLayout)

                If Critica.ExisteCritica(Critica.APOSENTADO_PENSIONISTA) = True Then
                    mGeraArquivoAposentadoPensionista = False
                    mrstLayout.Close()
                    Exit Function
                End If

                ' The {0} placeholder is filled per row, so the third of ten rows shows "3 de 10".
                strMsg = "Gerando arquivo Lotação de Aposentados e Pensionistas" & Environment.NewLine & "{0}" & " de " & mrstLayout.RecordCount
                mrstLayout.MoveFirst()
                While mrstLayout.EOF = True

                    'Notifica o usuário
                    zzzNotifica(String.Format(strMsg, mrstLayout.AbsolutePosition + 1))
                    ' The critique key joins matricula and contract, for example matricula 123 and
                    ' contract 1 give "123/1".
                    strCargoOrigem = mrstLayout("cdMatricula").Value & "/" & mrstLayout("sqContrato").Value

                    ' A missing cargo is not fatal by itself; it only clears the result so the
                    ' user is asked below. A situacao value of 2 selects the retiree wording, and
                    ' anything else the pensioner wording.
                    If IsNullOrEmpty(mrstLayout("nmCargo").Value) Then
                        Critica.AddCritica(mrstLayout("cdEmpresa").Value, glfLayout, strCargoOrigem, "Cargo Origem", "Cargo origem não informado para esta matrícula" & If(mrstLayout("inSituacaoFuncional").Value = 2, " do aposentado.", " do pensionista."))
                        mGeraArquivoAposentadoPensionista = False
                    End If


                    mrstLayout.MoveNext()
                End While

                ' At this point the flag can only be False because of missing cargos, since every
                ' earlier failure has already exited. Answering No returns False before any
                ' transaction is opened.
                If Not mGeraArquivoAposentadoPensionista Then

                    If supFMsgBox("Existem aposentados\pensionistas sem Cargo origem cadastrados. Deseja continuar a geração do arquivo Cadastro de Aposentados e Pensionistas?", vbYesNo) = vbNo Then
                        Exit Function
                    Else
                        mGeraArquivoAposentadoPensionista = True
                    End If

                End If


                ' The descriptor gets month 0 for this layout, while the payroll summary passes
                ' the real month.
                eltCaps = mGeraCabecalhoAposentado(parExercicio)
                mGeraDescritor(eltCaps, "Cadastro de Aposentados e Pensionistas", parExercicio, 0, "cap")

                ' Every BaixaLogica write from here on is committed together at the end, or rolled
                ' back in tratarErro.
                supBeginTrans()

                ' Regenerating an existing competence first clears that record's stored data, so
                ' the rows inserted below replace those from the earlier run instead of adding to
                ' them.
                If Not BaixaLogica.ExisteCompetenciaAtual(dtCompetencia, BaixaLogica.APOSENTADO_PENSIONISTA, lngSqBaixaLogica) Then
                    'Cria o registro da Baixa Lógica da competência atual e deleta a próxima, caso exista
                    lngSqBaixaLogica = BaixaLogica.InsertBaixaLogica(dtCompetencia, False, BaixaLogica.APOSENTADO_PENSIONISTA, False)
                Else
                    BaixaLogica.DeletaBaixaLogicaDados(lngSqBaixaLogica)
                End If

                'Seta os dados da competencia anterior para baixa logica
                BaixaLogica.SetDadosCompentenciaAnterior(dtCompetencia, BaixaLogica.APOSENTADO_PENSIONISTA, BaixaLogica.TIPO_DADO_NORMAL)


                ' This pass counts rows with intCont instead of AbsolutePosition.
                strMsg = "Gerando arquivo Cadastro de Aposentados e Pensionistas" & Environment.NewLine & "{0}" & " de " & mrstLayout.RecordCount
                mrstLayout.MoveFirst()
                While mrstLayout.EOF = False

                    'Notifica o usuário
                    intCont += 1
                    zzzNotifica(String.Format(strMsg, intCont))

                    ' The comparison value has the form name;CPF;birth date;cargo;date. The CPF is
                    ' padded to 11 digits, so "1234567" becomes "00001234567". Appending "" turns
                    ' a Null CPF into an empty string before formatting. The date is the
                    ' retirement date when situacao is 2, otherwise the admission date.
                    strPisNomePessoa = CStr(mrstLayout("nmPessoa").Value & ";" & Format6(mrstLayout("nrCPF").Value & "", "00000000000") &
                                      ";" & Format6(mrstLayout("DtNascimento").Value, "yyyy-mm-dd") &
                                      ";" & Trim(mrstLayout("nmCargo").Value) &
                                      ";" & If(mrstLayout("inSituacaoFuncional").Value = 2,
                                                         Format6(mrstLayout("DtAposentadoria").Value, "yyyy-mm-dd"), Format6(mrstLayout("dtadmissao").Value, "yyyy-mm-dd")))

                    ' The row key is the company code padded to 4 digits plus the padded CPF; for
                    ' example, company 7 gives "0007;00001234567".
                    strDados = Format6(mrstLayout("cdEmpresa").Value, "0000") & ";" & Format6(mrstLayout("nrCPF").Value & "", "00000000000")

                    ' EnviaDadoParaArquivo decides from the key and the comparison value whether
                    ' the person goes into the file. Either way the row is stored as BaixaLogica
                    ' data, but the XML is written only if that insert succeeds.
                    If (BaixaLogica.EnviaDadoParaArquivo(strDados, BaixaLogica.TIPO_DADO_NORMAL, strPisNomePessoa)) Then
                        If (BaixaLogica.InsertBaixaLogicaDados(lngSqBaixaLogica, BaixaLogica.TIPO_DADO_NORMAL, strDados, strPisNomePessoa)) Then
                            blnArquivoGerado = True

                            ' Each person gets a separate ListaAposentadoriasPensoes element
                            ' appended under the root.
                            eltListaCaps = glfXml.CriaElemento("cap:ListaAposentadoriasPensoes", Nothing, eltCaps)
                            glfXml.CriaElemento("cap:Nome", Trim(UCase(mrstLayout("nmPessoa").Value)), eltListaCaps)
                            eltNumero = glfXml.CriaElemento("cap:CPF", Nothing, eltListaCaps)
                            glfXml.CriaAtributo(eltNumero, "Tipo", "02")
                            glfXml.CriaElemento("gen:Numero", Format6(mrstLayout("nrCPF").Value & "", "00000000000"), eltNumero)
                            glfXml.CriaElemento("cap:DataNascimento", Format6(mrstLayout("DtNascimento").Value, "yyyy-mm-dd"), eltListaCaps)
                            eltCapAposentadoPensionista = glfXml.CriaElemento("cap:DadosAposentadoriaPensao", Nothing, eltListaCaps)
                            eltCapMunicipioEntidadeLotacao = glfXml.CriaElemento("cap:MunicipioEntidade", Nothing, eltCapAposentadoPensionista)
                            glfXml.CriaElemento("gen:codigoMunicipio", Municipio, eltCapMunicipioEntidadeLotacao)
                            glfXml.CriaElemento("gen:codigoEntidade", Entidade, eltCapMunicipioEntidadeLotacao)
                            ' A blank or Null cargo produces an empty SemInformacaoDeCargo
                            ' element. Otherwise the name is cleaned by RemoveCaracteres with the
                            ' "NMCARGO" rule and upper-cased.
                            If Trim(mrstLayout("nmCargo").Value) = "" Or IsNull(mrstLayout("nmCargo").Value) Then
                                glfXml.CriaElemento("cap:SemInformacaoDeCargo", "", eltCapAposentadoPensionista)
                            Else
                                strCargoOrigem = RemoveCaracteres("NMCARGO", CStr(mrstLayout("nmCargo").Value))
                                glfXml.CriaElemento("cap:CargoOrigem", Trim(UCase(strCargoOrigem)), eltCapAposentadoPensionista)
                            End If
                            ' Uses the same date choice as the comparison value, so the stored
                            ' data and the XML agree.
                            If (mrstLayout("inSituacaoFuncional").Value = 2) Then
                                glfXml.CriaElemento("cap:DataAposentadoriaPensao", Format6(mrstLayout("DtAposentadoria").Value, "yyyy-mm-dd"), eltCapAposentadoPensionista)
                            Else
                                glfXml.CriaElemento("cap:DataAposentadoriaPensao", Format6(mrstLayout("dtadmissao").Value, "yyyy-mm-dd"), eltCapAposentadoPensionista)
                            End If
                        End If

                    Else
                        BaixaLogica.InsertBaixaLogicaDados(lngSqBaixaLogica, BaixaLogica.TIPO_DADO_NORMAL, strDados, strPisNomePessoa)
                    End If
                    mrstLayout.MoveNext()
                End While

                ' Both outcomes are recorded through AddCriticaImpeditiva and act as the final
                ' message for the layout.
                If blnArquivoGerado Then
                    Critica.AddCriticaImpeditiva(Critica.APOSENTADO_PENSIONISTA, "Arquivo gerado com sucesso na pasta " & Me.Diretorio)
                    blnExisteDadoArquivo = True
                Else
                    Critica.AddCriticaImpeditiva(Critica.APOSENTADO_PENSIONISTA, "Não houve movimentação no período.")
                    blnExisteDadoArquivo = False
                End If

                ' The commit happens even when no person was written, so the BaixaLogica rows
                ' stored for held-back people still persist.
                mGeraArquivoAposentadoPensionista = blnExisteDadoArquivo
                supCommitTrans()

                Exit Function
            End If
' Reached by runtime errors and also when supCreateRecordset returns False.
tratarErro:
            supRollback()
            MsgBox6(Err().Description)
            mGeraArquivoAposentadoPensionista = blnExisteDadoArquivo
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Builds the payroll summary from a container returned by CalcularResumoFolha and uses
    ''' Try/Catch instead of On Error. Inside the loop it writes XML only; no BaixaLogica data rows
    ''' are inserted.
    ''' </summary>
    Public Function mGeraArquivoResumoFolha(ByVal parExercicio As Short, ByVal parMes As Short) As Boolean

        Dim rsc As SULibrary.clsContainer
        Dim eltCaps As XmlElement
        Dim eltListaResumosFolha As XmlElement
        Dim eltCapMunicipioEntidadeLotacao As XmlElement
        Dim lngSqBaixaLogica As Short
        Dim dtCompetencia As Date
        Dim strMsg As String
        Dim blnExisteMensagemParaDados As Boolean = False
        Dim blnArquivoGerado As Boolean
        Dim intCont As Integer

        dtCompetencia = New Date(parExercicio, parMes, 1)
        glfLayout = Critica.RESUMO_FOLHA
        mGeraArquivoResumoFolha = False
        ' Same veto pattern as the other generators: start from True and let the configuration and
        ' BaixaLogica checks clear it.
        mGeraArquivoResumoFolha = True

        If Critica.ExisteTCSPVerbasAudespParametrizada(Critica.RESUMO_FOLHA) = False Then
            mGeraArquivoResumoFolha = False
            blnExisteMensagemParaDados = False
        End If
        If Critica.ExisteAgentePoliticoCargosConfigurado(Critica.RESUMO_FOLHA) = False Then
            mGeraArquivoResumoFolha = False
            blnExisteMensagemParaDados = False
        End If

        ' strMsg first receives the reason generation is blocked, and later it is reused as the
        ' progress template.
        If Not BaixaLogica.PodeGerarArquivo(dtCompetencia, BaixaLogica.RESUMO_FOLHA, strMsg) Then
            mGeraArquivoResumoFolha = False
            blnExisteMensagemParaDados = False
            Critica.AddCriticaImpeditiva(Critica.RESUMO_FOLHA, strMsg)
        End If

        If mGeraArquivoResumoFolha Then
            Try


                rsc = Me.EmpresaAgrupada.CalcularResumoFolha(dtCompetencia)

                ' A Nothing container leaves through Fim without any message, and the result is
                ' still True at this point.
                If rsc Is Nothing Then
                    GoTo Fim
                End If

                ' Positions the container on its first row only when it has rows; the EOF test
                ' below then catches the empty case.
                If rsc.EOF = False Then
                    rsc.MoveFirst()
                End If

                If rsc.EOF Then
                    mGeraArquivoResumoFolha = False
                    Critica.AddCriticaImpeditiva(Critica.RESUMO_FOLHA, mensagemLayoutDados)
                    GoTo Fim
                End If

                If Critica.LayoutPossuiCriticas(Critica.RESUMO_FOLHA) Then
                    mGeraArquivoResumoFolha = False
                    GoTo Fim
                End If

                eltCaps = mGeraCabecalhoResumoFolha(parExercicio)
                mGeraDescritor(eltCaps, "Resumo Mensal da Folha de Pagamento", parExercicio, parMes, "cap")

                ' A single list element holds every row, so each row's MunicipioEntidadeLotacao
                ' element and its five amounts are appended as consecutive siblings.
                eltListaResumosFolha = glfXml.CriaElemento("cap:ListaResumoFolhaPagamento", Nothing, eltCaps)

                'Inicia transação
                supBeginTrans()

                If Not BaixaLogica.ExisteCompetenciaAtual(dtCompetencia, BaixaLogica.RESUMO_FOLHA, lngSqBaixaLogica) Then
                    'Cria o registro da Baixa Lógica da competência atual e deleta a próxima, caso exista
                    lngSqBaixaLogica = BaixaLogica.InsertBaixaLogica(dtCompetencia, False, BaixaLogica.RESUMO_FOLHA, False)
                Else
                    BaixaLogica.DeletaBaixaLogicaDados(lngSqBaixaLogica)
                End If

                'Seta os dados da competencia anterior para baixa logica
                BaixaLogica.SetDadosCompentenciaAnterior(dtCompetencia, BaixaLogica.RESUMO_FOLHA, BaixaLogica.TIPO_DADO_NORMAL)

                intCont = 0
                ' The total shown to the user comes from the container's Count.
                strMsg = "Gerando arquivo Resumo Mensal da Folha de Pagamento" & Environment.NewLine & "{0}" & " de " & rsc.Count

                Do While rsc.EOF = False

                    'Notifica o usuário
                    intCont += 1
                    zzzNotifica(String.Format(strMsg, intCont))

                    eltCapMunicipioEntidadeLotacao = glfXml.CriaElemento("cap:MunicipioEntidadeLotacao", Nothing, eltListaResumosFolha)
                    glfXml.CriaElemento("gen:codigoMunicipio", Municipio, eltCapMunicipioEntidadeLotacao)
                    glfXml.CriaElemento("gen:codigoEntidade", Entidade, eltCapMunicipioEntidadeLotacao)

                    ' The amounts are written exactly as AsString returns them; no number
                    ' formatting is applied here.
                    glfXml.CriaElemento("cap:VlFGTS", rsc.Fields("VlFGTS").AsString, eltListaResumosFolha)
                    glfXml.CriaElemento("cap:VlContribPrevGeralAgPolitico", rsc.Fields("VlContribPrevGeralAgPolitico").AsString, eltListaResumosFolha)
                    glfXml.CriaElemento("cap:VlContribPrevProprioAgPolitico", rsc.Fields("VlContribPrevProprioAgPolitico").AsString, eltListaResumosFolha)
                    glfXml.CriaElemento("cap:VlContribPrevGeralAgNaoPolitico", rsc.Fields("VlContribPrevGeralAgNaoPolitico").AsString, eltListaResumosFolha)
                    glfXml.CriaElemento("cap:VlContribPrevProprioAgNaoPolitico", rsc.Fields("VlContribPrevProprioAgNaoPolitico").AsString, eltListaResumosFolha)

                    ' Any processed row counts as output, so the success message depends only on
                    ' the container having rows.
                    blnArquivoGerado = True
                    rsc.MoveNext()
                Loop


                If blnArquivoGerado Then
                    Critica.AddCriticaImpeditiva(Critica.RESUMO_FOLHA, "Arquivo gerado com sucesso na pasta " & Me.Diretorio)
                    blnExisteMensagemParaDados = True
                Else
                    Critica.AddCriticaImpeditiva(Critica.RESUMO_FOLHA, "Não houve movimentação no período.")
                    blnExisteMensagemParaDados = False
                End If


                ' The result is True only when rows were written; the transaction is committed in
                ' both cases.
                mGeraArquivoResumoFolha = blnExisteMensagemParaDados
                supCommitTrans()

            Catch ex As Exception
                ' Rolls back the BaixaLogica changes and shows the current error text. It returns
                ' blnExisteMensagemParaDados, which is True only if the failure came after the
                ' success message was recorded.
                supRollback()
                MsgBox6(Err().Description)
                Return blnExisteMensagemParaDados

            End Try
        End If

' Reached by the GoTo exits above, and the function returns whatever result was set before the
' jump.
Fim:

    End Function

    ''' <summary>
    ''' Writes only people not already recorded for the competence. People found with changes are
    ''' only counted, and reported through a message pointing to the changes report.
    ''' </summary>
    Public Function mGeraArquivoAgentesPublicos(ByVal parExercicio As Short, ByVal parMes As Short) As Boolean

        Dim strChave As String = ""
        Dim eltCaps As XmlElement
        Dim strMsg As String
        Dim lngCPF As String
        Dim eltListaAgentesPublicos As XmlElement
        Dim eltCapAPublico As XmlElement
        Dim strDados As String
        Dim strPisNomePessoa As String
        Dim strDtPrimeiraGeracao As String
        Dim blnExisteDadoArquivo As Boolean = False
        Dim lngSqBaixaLogica As Short
        Dim blnTemInclusao As Boolean
        Dim blnTemAlteracao As Boolean
        Dim mrstLayout As VBLibrary.DAORecordset

        'Busca a data da primeira baixa logica do layout.

        strDtPrimeiraGeracao = BaixaLogica.BaixaLogicaPrimeiraData("Agente Público")

        ' BaixaLogicaPrimeiraData has already supplied the date of the layout's first generation
        ' as text, and the query window is built from it.
        Dim dtCompetencia As Date = New Date(parExercicio, parMes, 1)

        ' When the layout was never generated, the first day of the current competence is used as
        ' the start. CDate later reads this text with the current culture's date order.
        If strDtPrimeiraGeracao = "" Then
            strDtPrimeiraGeracao = Format6("01/" & parMes & "/" & parExercicio, "dd/mm/yyyy")
        End If

        glfLayout = Critica.AGENTE_PUBLICO

        mGeraArquivoAgentesPublicos = False
        mGeraArquivoAgentesPublicos = True

        ' Missing escolaridade configuration stops at once, before the BaixaLogica check, and no
        ' critique is added here.
        If Not Critica.ExisteEscolaridadeConfigurada(Critica.AGENTE_PUBLICO) Then
            mGeraArquivoAgentesPublicos = False
            blnExisteDadoArquivo = False
            Exit Function
        End If

        If Not BaixaLogica.PodeGerarArquivo(dtCompetencia, BaixaLogica.AGENTE_PUBLICO, strMsg) Then
            mGeraArquivoAgentesPublicos = False
            blnExisteDadoArquivo = False
            Critica.AddCriticaImpeditiva(Critica.AGENTE_PUBLICO, strMsg)
        End If

        If mGeraArquivoAgentesPublicos = True Then

            On Error GoTo tratarErro
            ' The query receives both the competence and the first-generation date.
            If supCreateRecordset(EmpresaAgrupada.BuscarSQLAgentesPublicos(dtCompetencia, CDate(strDtPrimeiraGeracao)),
                                  0,
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma,
                                  mrstLayout) = True Then

                If mrstLayout.EOF Then
                    mGeraArquivoAgentesPublicos = False
                    Critica.AddCriticaImpeditiva(Critica.AGENTE_PUBLICO, mensagemLayoutDados)
                    mrstLayout.Close()
                    Exit Function
                End If

                ' The duplicate-CPF check runs first; any critique it records blocks generation
                ' before the per-row checks run.
                Critica.AddCriticaCPFRepetido(mrstLayout, Critica.AGENTE_PUBLICO)

                If Critica.LayoutPossuiCriticas(Critica.AGENTE_PUBLICO) Then
                    mGeraArquivoAgentesPublicos = False
                    mrstLayout.Close()
                    Exit Function
                End If

                Critica.AddCriticaAgentePublico(mrstLayout)

                If Critica.ExisteCritica(Critica.AGENTE_PUBLICO) = True Then
                    mGeraArquivoAgentesPublicos = False
                    mrstLayout.Close()
                    Exit Function
                End If

                eltCaps = mGeraCabecalhoAgentesPublicos(parExercicio)
                ' The descriptor gets an empty prefix, and the list element is created without the
                ' "cap:" prefix used by the other layouts.
                mGeraDescritor(eltCaps, "Agente Público", parExercicio, 0, "")
                eltListaAgentesPublicos = glfXml.CriaElemento("ListaAgentePublico", Nothing, eltCaps)

                supBeginTrans()

                ' On regeneration the stored critique observations are also deleted, because
                ' ExisteBaixaLogicaCritica reads them at the end to decide on the changes message.
                If Not BaixaLogica.ExisteCompetenciaAtual(dtCompetencia, BaixaLogica.AGENTE_PUBLICO, lngSqBaixaLogica) Then
                    'Cria o registro da Baixa Lógica da competência atual e deleta a próxima, caso exista
                    lngSqBaixaLogica = BaixaLogica.InsertBaixaLogica(dtCompetencia, False, BaixaLogica.AGENTE_PUBLICO, False)
                Else
                    'Deleta todos os registros de Baixa Lógica DADOS 
                    BaixaLogica.DeletaBaixaLogicaDados(lngSqBaixaLogica)
                    'Deleta todas as observações de críticas do layout da baixa lógica informada
                    BaixaLogica.DeletaBaixaLogicaCritica(lngSqBaixaLogica)
                End If

                'Seta os dados da competencia anterior para baixa logica
                BaixaLogica.SetDadosCompentenciaAnterior(dtCompetencia, BaixaLogica.AGENTE_PUBLICO, BaixaLogica.TIPO_DADO_NORMAL)

                ' lngCPF holds the previous row's CPF as text. A row whose CPF equals the previous
                ' one is skipped, so rows for CPFs A, A, B process A once and B once, provided
                ' equal CPFs are adjacent.
                lngCPF = "0"
                strMsg = "Gerando arquivo Quadro de Agentes Públicos" & Environment.NewLine & "{0}" & " de " & mrstLayout.RecordCount
                mrstLayout.MoveFirst()
                While mrstLayout.EOF = False

                    'Notifica o usuário
                    zzzNotifica(String.Format(strMsg, mrstLayout.AbsolutePosition + 1))

                    If lngCPF <> (mrstLayout("nrCPF").Value & "") Then

                        lngCPF = CStr(mrstLayout("nrCPF").Value)
                        ' The eight values line up by position with the eight labels in strChave:
                        ' name, CPF, PIS, birth date, sex, nationality, cdTCE and dsNivel.
                        strPisNomePessoa = CStr(mrstLayout("nmPessoa").Value & ";" & mrstLayout("nrCPF").Value & ";")
                        strPisNomePessoa = strPisNomePessoa & CStr(mrstLayout("nrPis").Value & ";" & mrstLayout("DtNascimento").Value & ";")
                        strPisNomePessoa = strPisNomePessoa & CStr(mrstLayout("tpSexo").Value & ";" & mrstLayout("InNacionalidadeBrasileira").Value & ";")
                        strPisNomePessoa = strPisNomePessoa & CStr(mrstLayout("cdTCE").Value & ";" & mrstLayout("dsNivel").Value)

                        strChave = "Nome;CPF;PIS/PASEP;Data de Nascimento;Sexo;Nacionalidade;Escolaridade;Especialidade;"

                        ' Here the key passed to EnviaDadoParaArquivo is the raw CPF, not a
                        ' company-plus-CPF key as in the retirees layout.
                        If (BaixaLogica.EnviaDadoParaArquivo(mrstLayout("nrCPF").Value, BaixaLogica.TIPO_DADO_NORMAL, strPisNomePessoa)) Then

                            ' strDados takes the form "TCE=<CPF padded to 11>;nrCPF=<raw CPF>" and
                            ' is passed only to VerificaRegistros.
                            strDados = "TCE=" & Format6(mrstLayout("nrCPF").Value, "00000000000") & ";nrCPF=" & mrstLayout("nrCPF").Value

                            ' VerificaRegistros returning False means the person is new, so
                            ' mGeraAgentesPublicos appends them to the list. True marks a change,
                            ' and nothing is written for that person.
                            If Not (BaixaLogica.VerificaRegistros(lngSqBaixaLogica, BaixaLogica.AGENTE_PUBLICO, strDados, strChave, strPisNomePessoa)) Then
                                blnTemInclusao = True
                                eltCapAPublico = eltListaAgentesPublicos

                                mGeraAgentesPublicos(eltCapAPublico, CStr(mrstLayout("nmPessoa").Value), CStr(ByVal6(mrstLayout("nrCPF").Value)), CStr(ByVal6(mrstLayout("nrPis").Value)), CStr(mrstLayout("DtNascimento").Value), CStr(mrstLayout("tpSexo").Value), CStr(mrstLayout("InNacionalidadeBrasileira").Value), mrstLayout("cdTCE").Value, mrstLayout("dsNivel").Value)
                            Else
                                blnTemAlteracao = True
                            End If
                        End If

                        ' Stored once per distinct CPF, whether or not the person went into the
                        ' file, so the next competence can compare against it.
                        BaixaLogica.InsertBaixaLogicaDados(lngSqBaixaLogica, BaixaLogica.TIPO_DADO_NORMAL, mrstLayout("nrCPF").Value, strPisNomePessoa)

                    End If
                    mrstLayout.MoveNext()
                End While

                ' Only inclusions count as output; a run with nothing but changes returns False.
                If blnTemInclusao = True Then
                    Critica.AddCriticaImpeditiva(Critica.AGENTE_PUBLICO, "Arquivo gerado com sucesso na pasta " & Me.Diretorio)
                    blnExisteDadoArquivo = True
                Else
                    Critica.AddCriticaImpeditiva(Critica.AGENTE_PUBLICO, "Não foram encontradas inclusões no período.")
                    blnExisteDadoArquivo = False
                End If

                ' The changes message appears only when there were changes and critique
                ' observations were stored for this record.
                If (blnTemAlteracao = True) AndAlso (BaixaLogica.ExisteBaixaLogicaCritica(lngSqBaixaLogica)) Then
                    Critica.AddCriticaImpeditiva(Critica.AGENTE_PUBLICO, "Foram encontradas alterações para no período. Gere o relatório de alterações para verificar.")
                End If

                mGeraArquivoAgentesPublicos = blnExisteDadoArquivo
                supCommitTrans()


                Exit Function
            End If
' Reached by runtime errors and also when supCreateRecordset returns False.
tratarErro:
            supRollback()
            MsgBox6(Err().Description)
            mGeraArquivoAgentesPublicos = blnExisteDadoArquivo
            Exit Function
        End If
    End Function

    ' ====================================================================================
    ' Busca os dados de uma entidade
    ' ====================================================================================
    Private Function buscarDadoEntidade(ByVal parExercicio As Short,
                                        ByVal parMes As Short,
                                        ByVal parRScdEmpresa As VBLibrary.DAORecordset,
                                        ByVal parRSqListaCargo As VBLibrary.DAORecordset
                                       ) As VBLibrary.DAORecordset

        ' The result stays Nothing unless supCreateRecordset delivers the recordset through its
        ' last argument.
        buscarDadoEntidade = Nothing

        On Error GoTo tratarErro

        If supCreateRecordset(Me.EmpresaAgrupada.BuscarSQLEntidade(parExercicio, parMes, parRScdEmpresa, parRSqListaCargo),
                            0,
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma,
                            buscarDadoEntidade) Then
            ' A successful open returns the recordset here. Otherwise execution continues into
            ' tratarErro, which calls supRollback and shows the current error text.
            Exit Function
        End If

tratarErro:
        supRollback()
        MsgBox6(Err().Description)

    End Function

End Class
