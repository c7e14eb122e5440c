' Posts accounting entries for asset movements (ingresso, baixa, avaliação, depreciação, alteração
' de classe) through a clsMotorRegras engine. Each call returns a Boolean and leaves its message
' in MsgRetorno. Conectar must run first: it picks the year's service path, creates the engine and
' the account-list container, fills the classification cache, and resets the search-key counter
' and the execution mode to Normal, so idTipoExecucao has to be set after it. Executar looks up
' the classification, fills a one-record request, connects the engine lazily, runs it and reads
' Protocolo and Sequencia from the reply. A failed run calls Desconectar(True), which empties the
' cache and list, so Conectar must run again.
Imports SULibrary
Imports VBLibrary
Imports [AS].Comum.modXLIB
Public Class clsEngrenagemPP
    ''' <summary>
    ''' Declared WithEvents so the handlers below answer the engine's callbacks, above all the path
    ''' request raised during Conecta.
    ''' </summary>
    Private WithEvents glfMotorRegras As clsMotorRegras
    ''' <summary>
    ''' Service database path for the movement year, set by Conectar and returned to the engine when
    ''' it asks for the "Financeiro" service.
    ''' </summary>
    Private locCaminhoBDServico As String = ""
    Private locMostrarMensagem As Boolean
    Private locMsgRetorno As String = ""
    ''' <summary>
    ''' True once Conecta has run. Executar connects only while this is False, and Desconectar sets
    ''' it back to False.
    ''' </summary>
    Private locConectouMotor As Boolean
    ''' <summary>
    ''' Text matched with InStr against the engine's error description. When the description
    ''' contains it, Executar reports this text instead of the translated error.
    ''' </summary>
    Private locMsgSenhaExpCP As String = ""
    ''' <summary>
    ''' Passed to the engine before Conecta. Conectar sets it to True.
    ''' </summary>
    Private locMemoriaCompartilhada As Boolean
    ''' <summary>
    ''' Rows from CLASSIFICACAO ordered by CdClasseReduzido. Conectar loads them only when the cache
    ''' is empty, and Desconectar empties it.
    ''' </summary>
    Private locCacheClassificacoes As clsContainer = New clsContainer
    ''' <summary>
    ''' Execution mode. It chooses between Executa2 and ExecutaDireto, whether the account list is
    ''' built or sent, and whether sequence numbers are read back.
    ''' </summary>
    Private m_locTipoExecucao As enumTipoExecucao_DLL
    ''' <summary>
    ''' Account list kept across calls. MontaListaContas runs append the engine's reply to it, and
    ''' GravaListaContas runs copy it into the request.
    ''' </summary>
    Private glfListaContas As clsContainer
    ''' <summary>
    ''' Per-call key written to cdChavePesquisaLista. Conectar resets it to 1, so after a reconnect
    ''' the keys start at 1 again.
    ''' </summary>
    Private locSequenciaPesquisa As Integer

    ''' <summary>
    ''' Returns True only when the engine yields exactly one non-zero sequence, when
    ''' MontaListaContas succeeds, or on the same-account shortcut for operation 5. Every False path
    ''' leaves a reason in MsgRetorno. parNrLanctoGerado and parNrProtocolo are written back only on
    ''' the sequence-reading path.
    ''' </summary>
    Public Function Executar(ByVal parTpOperacao As Short, ByVal parSubOperacao As Short, ByVal parcdEvento As Short, ByVal parCdClassificacao As Integer, ByVal parVlMovimento As Decimal, ByVal parDtMovimento As Date, ByVal parSequenciaEstornada As Integer, ByVal parcdUG As Integer, ByRef parNrLanctoGerado As Integer, ByRef parNrProtocolo As String, ByVal parCompMensagem As String, ByVal parHistoricoLcto As String, Optional ByVal parCdContaContabil As Integer = 0, Optional ByVal parTpIngresso As Integer = 0, Optional ByVal parInMovtoAjuste As Short = 0) As Boolean
        Dim locContAux As clsContainer, locCompOperacao As String = ""
        Dim locCdClassificacaoParametro As String = "", locDadosRetorno As clsContainer = New clsContainer, locNrLanctos As String = ""
        Dim locSequencias As clsContainer = New clsContainer
        Dim locClassificacaoRegra As String = ""
        Executar = False

        On Error GoTo TrataErro
        ' The required version is built by joining a fixed digit prefix to a three-digit
        ' zero-padded code. The check returns False before the request is built and before
        ' MsgRetorno is cleared.
        If glbVersaoCP < CDec(5200100 & VB6Methods.Format6(310S, "000", 0, 0)) Then
            locMsgRetorno = "A Versão do GARMETIX CP é incompatível." & vbNewLine & "Versão do GARMETIX CP Compatível (" & supEditaMascara(CStr(CDec(5200100 & VB6Methods.Format6(310S, "000", 0, 0))), "###.##.##.###") & ") Versão encontrada (" & supEditaMascara(CStr(glbVersaoCP), "###.##.##.###") & ")."
            Exit Function
        End If

        ' Declares every request field and inserts one record, so that each FieldByName write
        ' below lands on that record.
        locContAux = New clsContainer()
        With locContAux
            .AddField("dtMovimento", enuContainerDataType.enuContainerData)
            .AddField("idFuncionalidade", enuContainerDataType.enuContainerLong)
            .AddField("vlMovimento", enuContainerDataType.enuContainerCurrency)
            .AddField("vlMovimentoLiquido", enuContainerDataType.enuContainerCurrency)
            .AddField("cdUnidadeGestora", enuContainerDataType.enuContainerLong)
            .AddField("idSistema", enuContainerDataType.enuContainerLong)
            .AddField("idEstorno", enuContainerDataType.enuContainerLong)
            .AddField("nrSequenciaEstorno", enuContainerDataType.enuContainerLong)
            .AddField("dsComplementoHistorico", enuContainerDataType.enuContainerString)
            .AddField("Comando", enuContainerDataType.enuContainerString)
            .AddField("PP_cdsubOperacaoIngresso", enuContainerDataType.enuContainerLong)
            .AddField("PP_cdsubOperacaoBaixa", enuContainerDataType.enuContainerLong)
            .AddField("PP_cdsubOperacaoAvaliacao", enuContainerDataType.enuContainerLong)
            .AddField("PP_cdClassificacao", enuContainerDataType.enuContainerString)
            .AddField("cdContaContabil", enuContainerDataType.enuContainerLong)
            .AddField("cdContaContabil2", enuContainerDataType.enuContainerLong)
            .AddField("PP_InMovtoAjuste", enuContainerDataType.enuContainerLong)
            .AddField("idTipoExecucao", enuContainerDataType.enuContainerLong)
            .AddField("cdChavePesquisaLista", enuContainerDataType.enuContainerString)
            .AddField("ListaContas", enuContainerDataType.enuContainerCLASS)
            .Insert()
        End With

        locMsgRetorno = ""
        ' Takes the first cached row for this reduced code whose DtVigencia is not after the
        ' movement date. With no match, both strings stay "", so PP_cdClassificacao is sent empty
        ' and the messages name no classification.
        subProcuraClassificacao(parCdClassificacao, parDtMovimento, locCdClassificacaoParametro, locClassificacaoRegra)
        locContAux.FieldByName("PP_cdClassificacao").AsString = locCdClassificacaoParametro
        locContAux.FieldByName("dtMovimento").AsDate = parDtMovimento
        locContAux.FieldByName("idFuncionalidade").AsInteger = enumCR_Destino_Funcionalidade_DLL.enuCRDestinoPP
        ' Rounds the value to two decimals by passing it through its "0.00" text form, e.g. 12.3
        ' becomes "12.30" and then 12.3 again.
        locContAux.FieldByName("vlMovimento").AsCurrency = CDec(VB6Methods.Format6(parVlMovimento, "0.00", 0, 0))
        locContAux.FieldByName("vlMovimentoLiquido").AsCurrency = 0
        locContAux.FieldByName("cdUnidadeGestora").AsInteger = parcdUG
        locContAux.FieldByName("idSistema").AsInteger = enumContabil_Sistema_DLL.enuContSisPatrimonio
        locContAux.FieldByName("Comando").AsString = "LancamentoContabil"
        locContAux.FieldByName("PP_InMovtoAjuste").AsInteger = parInMovtoAjuste
        ' A posting is treated as a normal one until a reversed sequence is supplied below. Later,
        ' idEstorno decides between Executa2 and ExecutaDireto.
        locContAux.FieldByName("idEstorno").AsInteger = enumNao

        ' A positive parSequenciaEstornada marks a reversal of that sequence. The message gets an
        ' operation suffix unless it is exactly "da exclusão do item", e.g. a message "Estorno" on
        ' a baixa becomes "Estorno de Baixa".
        If parSequenciaEstornada > 0 Then
            locContAux.FieldByName("idEstorno").AsInteger = enumSim
            locContAux.FieldByName("nrSequenciaEstorno").AsInteger = parSequenciaEstornada
            If parCompMensagem <> "da exclusão do item" Then
                Select Case parTpOperacao
                    Case enumOperacao.enuOperacaoIngresso
                        parCompMensagem = parCompMensagem & " de Ingresso"
                    Case enumOperacao.enuOperacaoBaixa
                        parCompMensagem = parCompMensagem & " de Baixa"
                    Case enumOperacao.enuOperacaoAvaliacao
                        parCompMensagem = parCompMensagem & " de Avaliação"
                    Case enumOperacao.enuOperacaoDepreciacao
                        parCompMensagem = parCompMensagem & " de Depreciação"
                    Case enumOperacao.enuOperacaoAlteraClasse
                        parCompMensagem = parCompMensagem & " de Alteração de Classificação"
                    Case enumOperacao.enuOperacaoBPA
                        parCompMensagem = parCompMensagem & " de Ingresso de Bens em Processo de Aquisição/construção"

                End Select
            End If
        End If

        ' Each operation sets the engine's operation group (locCompOperacao) and places
        ' parCdContaContabil in either cdContaContabil or cdContaContabil2. An operation not
        ' listed leaves the group "" and sets no sub-operation or account fields.
        Select Case parTpOperacao
            ' Code 7 is posted in the "Ingressos" group like an ingresso, but its sub-operation
            ' comes from parTpIngresso instead of parSubOperacao: 1 and 6 pick their own
            ' awaiting-empenho codes, and any other value picks ProdutoInternoAguardandoEmpenho.
            Case enumOperacao.enuOperacaoIngresso, 7
                locCompOperacao = "Ingressos"
                locContAux.FieldByName("PP_cdsubOperacaoIngresso").AsInteger = parSubOperacao
                locContAux.FieldByName("cdContaContabil").AsInteger = parCdContaContabil
                locContAux.FieldByName("cdContaContabil2").AsInteger = 0
                If parTpOperacao = 7 Then
                    If parTpIngresso = 1 Then
                        locContAux.FieldByName("PP_cdsubOperacaoIngresso").AsInteger = enumSubOperacao.enuSubOperacao_Ingresso_RecebidoAguardandoEmpenho
                    ElseIf parTpIngresso = 6 Then
                        locContAux.FieldByName("PP_cdsubOperacaoIngresso").AsInteger = enumSubOperacao.enuSubOperacao_Ingresso_DoacaoInternaAguardandoEmpenho
                    Else
                        locContAux.FieldByName("PP_cdsubOperacaoIngresso").AsInteger = enumSubOperacao.enuSubOperacao_Ingresso_ProdutoInternoAguardandoEmpenho
                    End If
                End If

            Case enumOperacao.enuOperacaoBaixa
                locCompOperacao = "Baixas"
                ' Turns event codes 16 to 26, and BaixaExtinto, into the baixa sub-operation
                ' values, e.g. 20 becomes enuSubOperacao_Baixa_Transferencia. Any other code
                ' passes through unchanged.
                Select Case parcdEvento
                    Case enumSubOperacao.enuSubOperacao_BaixaExtinto
                        parcdEvento = enumSubOperacao.enuSubOperacao_Baixa_Vendido
                    Case 16
                        parcdEvento = enumSubOperacao.enuSubOperacao_Baixa_Inserviveis
                    Case 17
                        parcdEvento = enumSubOperacao.enuSubOperacao_Baixa_MoedasMetais
                    Case 18
                        parcdEvento = enumSubOperacao.enuSubOperacao_Baixa_Doacao
                    Case 19
                        parcdEvento = enumSubOperacao.enuSubOperacao_Baixa_Permuta
                    Case 20
                        parcdEvento = enumSubOperacao.enuSubOperacao_Baixa_Transferencia
                    Case 21
                        parcdEvento = enumSubOperacao.enuSubOperacao_Baixa_CessaoTemporaria
                    Case 22
                        parcdEvento = enumSubOperacao.enuSubOperacao_Baixa_PerdasInvoluntarias
                    Case 23
                        parcdEvento = enumSubOperacao.enuSubOperacao_Baixa_DesincorporacaoCisao
                    Case 24
                        parcdEvento = enumSubOperacao.enuSubOperacao_Baixa_DesincorporacaoIncorporaçao
                    Case 25
                        parcdEvento = enumSubOperacao.enuSubOperacao_Baixa_DesincorporacaoFusao
                    Case 26
                        parcdEvento = enumSubOperacao.enuSubOperacao_Baixa_RedistribuicaoSaida
                End Select
                locContAux.FieldByName("PP_cdsubOperacaoBaixa").AsInteger = parcdEvento
                locContAux.FieldByName("cdContaContabil").AsInteger = 0
                locContAux.FieldByName("cdContaContabil2").AsInteger = parCdContaContabil
            Case enumOperacao.enuOperacaoAvaliacao
                locCompOperacao = "Avaliações"
                ' Maps avaliação sub-operations to 1, 2, 3 or 4. EstornoDiminuicao and Perda match
                ' cases with no statements, so their codes stay as received. Only EstornoPerda
                ' becomes 4, and that case sets no account fields.
                Select Case parcdEvento
                    Case enumSubOperacao.enuSubOperacao_Avaliacao_Incorporacao
                        parcdEvento = 1
                        locContAux.FieldByName("cdContaContabil").AsInteger = 0
                        locContAux.FieldByName("cdContaContabil2").AsInteger = parCdContaContabil
                    Case enumSubOperacao.enuSubOperacao_Avaliacao_Diminuicao_Valor
                        parcdEvento = 2
                        locContAux.FieldByName("cdContaContabil").AsInteger = parCdContaContabil
                        locContAux.FieldByName("cdContaContabil2").AsInteger = 0
                    Case enumSubOperacao.enuSubOperacao_Avaliacao_EstornoIncorporacao
                        parcdEvento = 3
                        locContAux.FieldByName("cdContaContabil").AsInteger = 0
                        locContAux.FieldByName("cdContaContabil2").AsInteger = parCdContaContabil
                    Case enumSubOperacao.enuSubOperacao_Avaliacao_EstornoDiminuicao
                    Case enumSubOperacao.enuSubOperacao_Avaliacao_Perda
                    Case enumSubOperacao.enuSubOperacao_Avaliacao_EstornoPerda
                        parcdEvento = 4
                End Select
                ' Incorporação (1) is sent in the "Baixas" group with code 30, which is written to
                ' both PP_cdsubOperacaoBaixa and PP_cdsubOperacaoAvaliacao.
                If parcdEvento = 1 Then
                    locCompOperacao = "Baixas"
                    parcdEvento = 30
                    locContAux.FieldByName("PP_cdsubOperacaoBaixa").AsInteger = parcdEvento
                End If
                ' Code 4 is sent in the "Depreciações" group, with 0 as the avaliação
                ' sub-operation.
                If parcdEvento = 4 Then
                    locCompOperacao = "Depreciações"
                    parcdEvento = 0
                End If
                locContAux.FieldByName("PP_cdsubOperacaoAvaliacao").AsInteger = parcdEvento
            Case enumOperacao.enuOperacaoDepreciacao
                locCompOperacao = "Depreciações"
            Case enumOperacao.enuOperacaoAlteraClasse
                locCompOperacao = "Alteração de classificação"
                locContAux.FieldByName("cdContaContabil").AsInteger = 0
                locContAux.FieldByName("cdContaContabil2").AsInteger = parCdContaContabil
                locContAux.FieldByName("PP_cdsubOperacaoBaixa").AsInteger = parcdEvento
            Case enumOperacao.enuOperacaoBPA
                ' BPA items are refused. The jump returns False before the engine is connected or
                ' called.
                locMsgRetorno = "Não é possível contabilizar a movimentação do Item, porque o mesmo está como Bens em Processo de Aquisição."
                GoTo SaiControle
        End Select

        ' An empty history produces a default text built from parCompMensagem, including any
        ' reversal suffix added above. Otherwise the given history is sent without Enter and Tab
        ' characters.
        If parHistoricoLcto = "" Then
            locContAux.FieldByName("dsComplementoHistorico").AsString = "Tipo de Operação: Integração " & parCompMensagem
        Else
            locContAux.FieldByName("dsComplementoHistorico").AsString = [AS].Comum.clsString.funRemoveEnterETab(parHistoricoLcto)
        End If

        ' Gives the engine one empty record to fill with Retorno, Protocolo, Sequencia or
        ' ListaContas.
        locDadosRetorno.Insert()

        ' Connects lazily, once per connection. Conecta triggers the ConectarServico callback,
        ' which hands back locCaminhoBDServico.
        If Not locConectouMotor Then
            glfMotorRegras.BancoDados = glbDatabasePAODBC
            glfMotorRegras.MemoriaCompartilhada = locMemoriaCompartilhada
            glfMotorRegras.Conecta("Financeiro", locCaminhoBDServico, glbWorkSpaceTransacao)
            locConectouMotor = True
        End If

        locContAux.FieldByName("cdChavePesquisaLista").AsString = locSequenciaPesquisa
        locSequenciaPesquisa += 1

        locContAux.FieldByName("idTipoExecucao").AsInteger = m_locTipoExecucao

        ' In GravaListaContas mode the request carries a copy of the list built by earlier
        ' MontaListaContas runs.
        If m_locTipoExecucao = enumTipoExecucao_DLL.enuTipoExecucao_GravaListaContas Then
            With locContAux
                .FieldByName("ListaContas").AsObject = New clsContainer
                .FieldByName("ListaContas").AsObject.LoadFromContainer(glfListaContas)

                ' For operation 5 the list is scanned from its current position. The first row
                ' whose credit account and UG match decides the result: if its debit and credit
                ' accounts are equal, the call returns True without running the engine; otherwise
                ' the scan stops and posting goes on.
                If parTpOperacao = 5 Then
                    For locContLacto = 1 To glfListaContas.Count
                        If glfListaContas.FieldByName("cdContaCredito").AsInteger = parCdContaContabil And glfListaContas.FieldByName("cdUnidadeGestora").AsInteger = parcdUG Then
                            If glfListaContas.FieldByName("cdContaDebito").AsInteger = glfListaContas.FieldByName("cdContaCredito").AsInteger Then
                                'manter aqui a saída, para processar de acordo com as contas
                                Executar = True
                                GoTo SaiControle
                            Else
                                Exit For
                            End If
                        End If
                        glfListaContas.MoveNext()
                    Next
                End If
            End With
        End If

        ' Non-reversals in Normal or MontaListaContas mode go through Executa2 with the operation
        ' group. Reversals and GravaListaContas runs go through ExecutaDireto with the
        ' "LancamentoContabil" command.
        If (locContAux.FieldByName("idEstorno").AsInteger = enumNao) And (m_locTipoExecucao = enumTipoExecucao_DLL.enuTipoExecucao_Normal Or m_locTipoExecucao = enumTipoExecucao_DLL.enuTipoExecucao_MontaListaContas) Then
            If glfMotorRegras.Executa2(locCompOperacao, 1, locContAux, locDadosRetorno) = False Then
                If glbInTransacao Then
                    ' An open transaction is rolled back before the message is built, so nothing
                    ' the caller did in it remains.
                    supRollback()
                End If
                locMsgRetorno = "Ocorreu uma inconsistência ao executar a integração " & parCompMensagem & " com o GARMETIX CP para a classificação " & locClassificacaoRegra & "."
                ' The detail comes from the engine's Retorno lines when present, and otherwise
                ' from its DescricaoErro.
                If locDadosRetorno.FieldExists("Retorno") Then locMsgRetorno = locMsgRetorno & vbNewLine & locDadosRetorno.FieldByName("Retorno").Join(vbNewLine)
                If Not locDadosRetorno.FieldExists("Retorno") Then locMsgRetorno = locMsgRetorno & vbNewLine & glfMotorRegras.DescricaoErro
                ' Also clears the classification cache and the account list, so Conectar is needed
                ' before the next posting.
                Desconectar(True)
                GoTo SaiControle
            End If
            If m_locTipoExecucao = enumTipoExecucao_DLL.enuTipoExecucao_MontaListaContas Then
                ' Appends the accounts returned by this call to the running list that a
                ' GravaListaContas run will send.
                glfListaContas.LoadFromContainer(locDadosRetorno.FieldByName("ListaContas").AsObject, "", True)
            End If
        Else
            If Not glfMotorRegras.ExecutaDireto(locContAux.FieldByName("Comando").AsString, locContAux, locDadosRetorno) Then
                If glbInTransacao Then
                    supRollback()
                End If
                locMsgRetorno = "Ocorreu uma inconsistência ao executar a integração " & parCompMensagem & " com o GARMETIX CP para a classificação " & locClassificacaoRegra & "."
                If locDadosRetorno.FieldExists("Retorno") Then locMsgRetorno = locMsgRetorno & vbNewLine & locDadosRetorno.FieldByName("Retorno").Join(vbNewLine)
                If Not locDadosRetorno.FieldExists("Retorno") Then locMsgRetorno = locMsgRetorno & vbNewLine & glfMotorRegras.DescricaoErro
                Desconectar(True)
                GoTo SaiControle
            End If
        End If

        ' A MontaListaContas run only gathers accounts. It reads no sequence or protocol and
        ' leaves parNrLanctoGerado untouched.
        If m_locTipoExecucao = enumTipoExecucao_DLL.enuTipoExecucao_MontaListaContas Then
            Executar = True
        Else
            parNrLanctoGerado = 0
            With locSequencias
                .AddField("Sequencia", enuContainerDataType.enuContainerLong)

                If locDadosRetorno.FieldExists("Protocolo") Then
                    parNrProtocolo = locDadosRetorno.FieldByName("Protocolo").Join("")
                End If
                If locDadosRetorno.FieldExists("Sequencia") Then
                    ' Sequencia arrives as comma-separated text and is split into one row per
                    ' number, e.g. "15,16" gives two rows.
                    .SplitS("Sequencia", ",", locDadosRetorno.FieldByName("Sequencia").Join(""))
                End If
                .MoveFirst()
                ' More than one sequence is reported as an inconsistency listing the numbers, e.g.
                ' "15, 16" once the trailing ", " is cut. The call returns False without
                ' disconnecting.
                If .Count > 1 Then
                    While Not .EOF
                        locNrLanctos = locNrLanctos & .FieldByName("Sequencia").AsString & ", "
                        .MoveNext()
                    End While
                    locNrLanctos = Mid(locNrLanctos, 1, VB6Methods.Len6(locNrLanctos) - 2)
                    locMsgRetorno = "A contabilização gerou uma inconsistência nas regras de contabilização " & parCompMensagem & ". Números de lançamentos (" & locNrLanctos & ")."
                Else
                    parNrLanctoGerado = .FieldByName("Sequencia").AsInteger
                    ' A zero sequence means no rule matched. The message names the classification
                    ' and what will not be saved, then the connection and caches are dropped.
                    If parNrLanctoGerado = 0 Then
                        locMsgRetorno = "Não foi encontrada uma regra válida de integração com o GARMETIX CP para a classificação " & locClassificacaoRegra & "."
                        Select Case parTpOperacao
                            Case enumOperacao.enuOperacaoIngresso
                                If parSequenciaEstornada > 0 Then
                                    locMsgRetorno = locMsgRetorno & " O Estorno do Ingresso não será gravado."
                                Else
                                    locMsgRetorno = locMsgRetorno & " O Ingresso não será gravado."
                                End If
                            Case enumOperacao.enuOperacaoBaixa
                                If parSequenciaEstornada > 0 Then
                                    locMsgRetorno = locMsgRetorno & " O Estorno da Baixa não será gravado."
                                Else
                                    locMsgRetorno = locMsgRetorno & " A Baixa não será gravada."
                                End If
                            Case enumOperacao.enuOperacaoAvaliacao
                                If parSequenciaEstornada > 0 Then
                                    locMsgRetorno = locMsgRetorno & " O Estorno da Avaliação patrimonial não será gravado."
                                Else
                                    locMsgRetorno = locMsgRetorno & " A Avaliação patrimonial não será gravada."
                                End If
                            Case enumOperacao.enuOperacaoDepreciacao
                                If parSequenciaEstornada > 0 Then
                                    locMsgRetorno = locMsgRetorno & " O Estorno da Depreciação não será gravado."
                                Else
                                    locMsgRetorno = locMsgRetorno & " A Depreciação não será gravada."
                                End If
                            Case enumOperacao.enuOperacaoAlteraClasse
                                If parSequenciaEstornada > 0 Then
                                    locMsgRetorno = locMsgRetorno & " O Estorno da Alteração de Classificação não será gravado."
                                Else
                                    locMsgRetorno = locMsgRetorno & " A Alteração de Classificação não será gravada."
                                End If
                            Case enumOperacao.enuOperacaoBPA
                                If parSequenciaEstornada > 0 Then
                                    locMsgRetorno = locMsgRetorno & " O Estorno do Ingresso de Bens em Processo de aquisição/construção não será gravado."
                                Else
                                    locMsgRetorno = locMsgRetorno & " Ingresso de Bens em Processo de Aquisição/construção não será gravado."
                                End If
                        End Select
                        If locDadosRetorno.FieldExists("Retorno") Then locMsgRetorno = locMsgRetorno & vbNewLine & locDadosRetorno.FieldByName("Retorno").Join(vbNewLine)
                        If Not locDadosRetorno.FieldExists("Retorno") Then locMsgRetorno = locMsgRetorno & vbNewLine & glfMotorRegras.DescricaoErro
                        Desconectar(True)
                    Else
                        Executar = True
                    End If
                End If
            End With
        End If

' Every exit, whether success, failure or error, passes here and releases the local containers.
SaiControle:
        locContAux = Nothing
        locDadosRetorno = Nothing
        locSequencias = Nothing
        Exit Function

TrataErro:
        ' The translated error is replaced by the license message when the engine's error
        ' description contains it. The function then returns False, as set at its start.
        locMsgRetorno = supRetornaErroTraduzido(Err, True)
        If InStr(glfMotorRegras.DescricaoErro, locMsgSenhaExpCP) > 0 Then locMsgRetorno = locMsgSenhaExpCP
        Resume SaiControle
    End Function

    ''' <summary>
    ''' Only drops references. It does not call Desconecta on the engine, so Desconectar must run
    ''' first to close the engine connection.
    ''' </summary>
    Public Sub Destroi_Servico()
        glfMotorRegras = Nothing
        locCacheClassificacoes = Nothing
        glfListaContas = Nothing
    End Sub

    Public Sub Conectar(ByVal parAnoMovimento As Short)
        Dim locRecordset As DAORecordset
        On Error GoTo TrataErro
        ' The service path depends on the movement year, so switching years needs a new Conectar
        ' before postings are made.
        locCaminhoBDServico = funRetornaCaminhoCPODBCPorAno(parAnoMovimento)
        If glfMotorRegras Is Nothing Then glfMotorRegras = New clsMotorRegras
        If glfListaContas Is Nothing Then glfListaContas = New clsContainer

        locMostrarMensagem = False
        locMsgSenhaExpCP = "A licença de uso do GARMETIX CP é inválida ou está expirada."
        locMemoriaCompartilhada = True

        ' The cache is loaded only when it is empty, so repeated Conectar calls reuse it until
        ' Desconectar clears it.
        If locCacheClassificacoes.Count = 0 Then
            glbSQL = "SELECT CdClasseReduzido,DtVigencia,InNatureza,cdClassificacao,dsClassificacao "
            glbSQL = glbSQL & " FROM CLASSIFICACAO ORDER BY CdClasseReduzido "

            ' A failed query jumps to the handler, which shows a stored MsgRetorno if one exists
            ' and otherwise the translated error.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, locRecordset) Then
                GoTo TrataErro
            End If
            If Not locRecordset.EOF Then
                locCacheClassificacoes.LoadFromRecordset(locRecordset, False)
            End If
            locRecordset.Close()
        End If

        ' Resets the search-key counter and returns the mode to Normal, which overrides any
        ' idTipoExecucao set before this call.
        locSequenciaPesquisa = 1
        m_locTipoExecucao = enumTipoExecucao_DLL.enuTipoExecucao_Normal

        Exit Sub

TrataErro:
        If locMsgRetorno <> "" Then
            supSMsgBox(locMsgRetorno, vbCritical)
        Else
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End If
    End Sub

    ''' <summary>
    ''' Closes the engine only if it was connected. The classification cache is always emptied,
    ''' while the account list is kept unless asked, so a list being built in MontaListaContas mode
    ''' can survive a disconnect.
    ''' </summary>
    Public Sub Desconectar(ByVal parLimpaListaContas As Boolean)
        If locConectouMotor Then
            glfMotorRegras.Desconecta()
            locConectouMotor = False
        End If

        locCacheClassificacoes.DeleteAll()
        If parLimpaListaContas Then
            glfListaContas.DeleteAll()
        End If
    End Sub

    ''' <summary>
    ''' Answers only the "Financeiro" service. Any other name leaves Caminho as the engine passed
    ''' it.
    ''' </summary>
    Private Sub glfMotorRegras_ConectarServico(ByVal Servico As String, ByRef Caminho As String) Handles glfMotorRegras.ConectarServico
        Select Case Servico
            Case "Financeiro"
                Caminho = locCaminhoBDServico
        End Select
    End Sub

    ''' <summary>
    ''' The remaining engine callbacks have empty bodies, so their ByRef values go back unchanged.
    ''' </summary>
    Sub glfMotorRegras_ConsultaTabela(ByVal Consulta As String, ByRef Retorno As String) Handles glfMotorRegras.ConsultaTabela
    End Sub

    Sub glfMotorRegras_DescricaoCampo(ByVal Campo As String, ByVal Valor As String, ByRef Descricao As String) Handles glfMotorRegras.DescricaoCampo
    End Sub

    Sub glfMotorRegras_ValidaCampo(ByVal Campo As String, ByVal Valor As String, ByRef Cancela As Boolean) Handles glfMotorRegras.ValidaCampo
    End Sub

    Sub glfMotorRegras_ValorCampo(ByVal Campo As String, ByRef Valor As String) Handles glfMotorRegras.ValorCampo
    End Sub

    Sub subMotorRegras_Consulta(ByVal parConsulta As String, ByVal parRetorno As String)
    End Sub

    Sub subMotorRegras_Descricao(ByVal parCampo As String, ByVal parValor As String, ByVal parRetorno As String)
    End Sub

    Public Property MostrarMensagem As Boolean
        Get
            ' Conectar resets this to False.
            Return locMostrarMensagem
        End Get
        Set(Value As Boolean)
            locMostrarMensagem = Value
        End Set
    End Property

    Public ReadOnly Property MsgRetorno As String
        Get
            ' Executar clears this after its version check and fills it on every failure. It keeps
            ' the last call's text until the next call.
            Return locMsgRetorno
        End Get
    End Property

    ''' <summary>
    ''' Runs 1000 postings for year 2013 inside one transaction and rolls back after each failed
    ''' call. The value depends on the day, e.g. on the 5th it is 105, and the fixed codes and
    ''' account 634 are passed as numbers. Desconectar and the commit run only if no error reaches
    ''' the handler.
    ''' </summary>
    Public Sub ExecutaTesteUnitario()
        On Error GoTo TrataErro

        Dim locNrLancto As Integer
        Dim locNrProtocolo As New VB6FixedString(40)

        supBeginTrans()
        Conectar(2013)

        For locCont As Short = 1 To 1000
            If Not Executar(3, 3, 31, 733, Day(Now()) + 100, VB6Methods.CDate6("01/01/2013"), 0, 0, locNrLancto, locNrProtocolo.Value, "Teste Unitário Ingresso de Item", "", 634, 0, 0) Then
                supRollback()
            End If
        Next

        Desconectar(True)
        supCommitTrans()
        Exit Sub

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Linear search of the cache in CdClasseReduzido order. The first row with the reduced code
    ''' and a vigência on or before the date wins, even if a later row would also match. The outputs
    ''' are written only on a match.
    ''' </summary>
    Private Sub subProcuraClassificacao(ByVal parCdClasseReduzido As Integer, ByVal parDtMovimento As Date, ByRef parOutCdClassificacao As String, ByRef parOutClassificacaoRegra As String)
        locCacheClassificacoes.MoveFirst()
        While Not locCacheClassificacoes.EOF
            If locCacheClassificacoes.FieldByName("CdClasseReduzido").AsInteger = parCdClasseReduzido And CDate(locCacheClassificacoes.FieldByName("DtVigencia").AsDate) <= parDtMovimento Then
                ' Builds the label from the nature, the code edited with glbMascClasse, and the
                ' description. This label is used only in messages.
                parOutClassificacaoRegra = locCacheClassificacoes.FieldByName("InNatureza").AsString & supEditaMascara(locCacheClassificacoes.FieldByName("cdClassificacao").AsString, glbMascClasse) & " " & locCacheClassificacoes.FieldByName("dsClassificacao").AsString
                parOutCdClassificacao = locCacheClassificacoes.FieldByName("cdClassificacao").AsString
                Exit Sub
            End If
            locCacheClassificacoes.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Must be set after Conectar, which resets the mode to Normal. The value stays in effect for
    ''' every later Executar call.
    ''' </summary>
    Public WriteOnly Property idTipoExecucao As enumTipoExecucao_DLL
        Set(value As enumTipoExecucao_DLL)
            m_locTipoExecucao = value
        End Set
    End Property

End Class
