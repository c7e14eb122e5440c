' Library routines for contract instruments: they build the item-and-commitment print query, check
' whether a contract or contract item is suspended or cancelled, print purchase authorizations,
' format supplier documents and check supplier certificates before an instrument is saved.
' Database reads go through supCreateRecordset or supCreateRecordsetMatrizSnapshot with the global
' glbDatabase, glbDataBaseODBC and glbPlataforma handles. Errors are reported to the user with
' supSMsgBox and supRetornaErroTraduzido rather than rethrown, so each function falls back to its
' default or an explicit False. funConsisteCertidoes reads the ValidaCertidao parameter, which
' decides whether expired certificates block the save, prompt the user or are ignored.
Imports VBLibrary
Imports SULibrary
Imports [AS].Comum
Imports [AS].Comum.modXLIB

Partial Public Module modLCLIB
#Region "METODOS PRIVADOS"

    ''' <summary>
    ''' Builds the item listing for one contract instrument and runs it as a snapshot. The
    ''' instrument is identified by year, management unit, number and type. Returns True when query
    ''' 152 is not in use, since there is nothing to build, or when the snapshot opens; returns
    ''' False only when opening the snapshot fails.
    ''' </summary>
    Private Function MontaImpressaoQuery_152(pAnoIC As Short, pNumeroIC As Integer, pTipoIC As Short, pUG As Short, isCredenciamento As Boolean) As Boolean

        If supUtilizaQuery(152) = False Then
            MontaImpressaoQuery_152 = True
        Else
            Dim parComandoSQL As New System.Text.StringBuilder

            'Relatório é utilizado em Inscrição para Habilitação de Propostas

            parComandoSQL.AppendLine("SELECT II.NUMERO_LOTE,")
            parComandoSQL.AppendLine("	   II.DESCRICAO_LOTE,")
            parComandoSQL.AppendLine("	   II.NUMERO_ITEM,")
            parComandoSQL.AppendLine("	   II.DESCRICAO_ITEM,")
            parComandoSQL.AppendLine("	   II.CODIGO_MATERIAL,")
            parComandoSQL.AppendLine("	   P.dsMaterial AS DESCRICAO_MATERIAL,")
            parComandoSQL.AppendLine("	   TE.DESCRICAO AS TIPO_EXECUCAO,")
            parComandoSQL.AppendLine("	   UM.sgUnidadeMedida AS SIGLA_UNIDADE_MEDIDA,")
            parComandoSQL.AppendLine("	   UM.dsUnidadeMedida AS DESCRICAO_UNIDADE_MEDIDA,")

            ' The two brand branches each end with a comma, so they must stay before the fixed
            ' column list, whose last column has none.
            If isCredenciamento Then
                'ITEM.MARCA
                parComandoSQL.AppendLine("	   CI.MARCA AS MARCA_ITEM,")
            Else
                'ADICAO_ITEM_OCORRENCIA -  se nao for encontrado no ADICAO_ITEM_OCORRENCIA, o campo de MARCA_ITEM é buscado no PROPOSTA
                parComandoSQL.AppendLine("	   CASE WHEN AIO.ID IS NULL THEN cp.MarcaItemProposta ELSE AIO.MARCA_ITEM END AS MARCA_ITEM,")
            End If

            parComandoSQL.AppendLine("	   IIC.qtItem AS QUANTIDADE_ITEM,")
            parComandoSQL.AppendLine("	   IIC.VALOR_UNITARIO AS VALOR_UNITARIO_ITEM,")
            ' Total per row is quantity times unit value, e.g. 3 units at 12.50 give 37.50.
            parComandoSQL.AppendLine("	   IIC.qtItem * IIC.VALOR_UNITARIO AS VALOR_TOTAL_ITEM,")
            parComandoSQL.AppendLine("	   D.cdDespesa AS CODIGO_DESPESA,")
            parComandoSQL.AppendLine("	   D.COMPOSICAO_DESPESA,")
            parComandoSQL.AppendLine("	   FR.cdFonteRecurso AS CODIGO_FONTE_RECURSO,")
            parComandoSQL.AppendLine("	   CA.cdAplicacao AS CODIGO_APLICACAO,")
            parComandoSQL.AppendLine("	   E.ANO AS ANO_PEDIDO_EMPENHO,")
            parComandoSQL.AppendLine("	   E.NUMERO AS NUMERO_PEDIDO_EMPENHO")

            ' Each contract item is tied to a commitment through
            ' FK_INSTRUMENTO_CONTRATUAL_EMPENHO, and the commitment view must also point back to
            ' the same registration item (E.ID_INSCON_ITEM). Any item without a matching row in
            ' every inner join is dropped from the listing.
            parComandoSQL.AppendLine("  FROM ITEMINSTRUMENTOCONTRATUAL IIC ")
            parComandoSQL.AppendLine(" INNER JOIN INSTRUMENTOCONTRATUAL IC ")
            parComandoSQL.AppendLine("    ON IC.dtAnoInstrumentoContratual = IIC.dtAnoInstrumentoContratual")
            parComandoSQL.AppendLine("   AND IC.tpInstrumentoContratual = IIC.tpInstrumentoContratual")
            parComandoSQL.AppendLine("   AND IC.cdUnidadeGestora = IIC.cdUnidadeGestora")
            parComandoSQL.AppendLine("   AND IC.nrInstrumentoContratual = IIC.nrInstrumentoContratual ")
            parComandoSQL.AppendLine(" INNER JOIN INSTRUMENTO_CONTRATUAL_EMPENHO ICE ")
            parComandoSQL.AppendLine("    ON ICE.PKID = IIC.FK_INSTRUMENTO_CONTRATUAL_EMPENHO")
            parComandoSQL.AppendLine(" INNER JOIN VW_PEDIDO_EMPENHO_DESPESA_ITEM E ")
            parComandoSQL.AppendLine("    ON E.ANO = ICE.DT_ANO_EMPENHO")
            parComandoSQL.AppendLine("   AND E.NUMERO = ICE.NR_EMPENHO")
            parComandoSQL.AppendLine(" INNER JOIN INSCON_ITEM II ")
            parComandoSQL.AppendLine("    ON II.ID_PROCESSOLICITATORIO = IC.ID_PROCESSOLICITATORIO")
            parComandoSQL.AppendLine("   AND II.NUMERO_LOTE = IIC.Lote")
            parComandoSQL.AppendLine("   AND II.NUMERO_ITEM = IIC.nrItem")
            parComandoSQL.AppendLine("   AND E.ID_INSCON_ITEM = II.ID")
            parComandoSQL.AppendLine(" INNER JOIN Produto P ON P.cdMaterial = II.CODIGO_MATERIAL")
            parComandoSQL.AppendLine(" INNER JOIN TIPO_EXECUCAO TE ON TE.CODIGO = E.CODIGO_TIPO_EXECUCAO")
            parComandoSQL.AppendLine(" INNER JOIN UnidadeMedida UM ON UM.cdUnidadeMedida = P.cdUnidadeMedida")
            parComandoSQL.AppendLine(" INNER JOIN VW_DESPESA_ORGAO_CATEGORIA D ON D.ID = E.ID_DESPESA")
            parComandoSQL.AppendLine(" INNER JOIN FONTERECURSO FR ON FR.ID = E.ID_FONTERECURSO")
            parComandoSQL.AppendLine(" INNER JOIN CODIGOAPLICACAO CA ON CA.ID = E.ID_CODIGOAPLICACAO")
            ' These joins are LEFT joins, so items with no occurrence still appear. An item with
            ' several occurrences produces one row per occurrence.
            parComandoSQL.AppendLine("  LEFT JOIN INSCON_ITEM_OCORRENCIA IIO ON IIO.ID_INSCON_ITEM = II.ID")
            parComandoSQL.AppendLine("  LEFT JOIN INSCON_OCORRENCIA IO ON IO.ID = IIO.ID_INSCON_OCORRENCIA")

            ' The CI alias used for the brand column is defined by nothing else in this query, so
            ' it must come from this repository fragment, which is filtered by the commitment date
            ' and supplier.
            If isCredenciamento Then
                'ITEM.MARCA (Nas fases posteriores a Homologação do Credenciamento não tem mais adição de item)
                parComandoSQL.AppendLine(clsCredenciamentoItemOcorrenciaRepository.RetornaSqlUltimoStatusCredenciamentoItemPorData("E.DATA", "E.CD_FORNECEDOR", "II"))
            Else
                ' The proposal is matched on process, supplier, lote and item number, so the brand
                ' belongs to the supplier named on the commitment.
                parComandoSQL.AppendLine("  LEFT JOIN PROPOSTA CP ON CP.FK_PROCESSO_LICITATORIO = E.ID_PROCESSOLICITATORIO ")
                parComandoSQL.AppendLine("                       AND CP.cdFornecedor = E.CD_FORNECEDOR ")
                parComandoSQL.AppendLine("                       AND CP.Lote = II.NUMERO_LOTE ")
                parComandoSQL.AppendLine("                       AND CP.nrItemProposta = II.NUMERO_ITEM ")
                parComandoSQL.AppendLine("  LEFT JOIN INSCON_ADICAO_ITEM_OCORRENCIA AIO ON AIO.ID_INSCON_ITEM_OCORRENCIA = IIO.ID ")
            End If

            ' Numeric parameters are concatenated straight into the SQL through CStr, so only the
            ' four key values can vary between calls.
            parComandoSQL.AppendLine(" WHERE IC.dtAnoInstrumentoContratual = " & CStr(pAnoIC))
            parComandoSQL.AppendLine("   AND IC.cdUnidadeGestora = " & CStr(pUG))
            parComandoSQL.AppendLine("   AND IC.nrInstrumentoContratual = " & CStr(pNumeroIC))
            parComandoSQL.AppendLine("   AND IC.tpInstrumentoContratual = " & CStr(pTipoIC))

            ' Bitwise Not of the returned value is zero only when it is -1, VB's True. Any other
            ' result is treated as failure.
            If (Not supCreateRecordsetMatrizSnapshot(parComandoSQL.ToString, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Saida, glbPlataforma, UBoundGlbMatrizSnapShot)) <> 0 Then
                MontaImpressaoQuery_152 = False
                Exit Function
            End If

            MontaImpressaoQuery_152 = True
        End If

    End Function

    ''' <summary>
    ''' Returns False without querying when the item id is zero or negative, because such an item
    ''' cannot have a suspension or cancellation. On an exception it shows the translated error and
    ''' also returns False.
    ''' </summary>
    Public Function funContratoItemPossuiSuspensaoCancelamento(parID_CONTRATO_ITEM As Int32) As Boolean

        Dim objContratoSuspensao As New clsContratoSuspensao

        Try

            'Se o ID_CONTRATO_ITEM for zero não existe suspensão/cancelamento para o mesmo.
            If parID_CONTRATO_ITEM > 0 Then
                funContratoItemPossuiSuspensaoCancelamento = objContratoSuspensao.ItemPossuiSuspensaoCancelamento(parID_CONTRATO_ITEM)
            End If

            objContratoSuspensao = Nothing

        Catch Ex As Exception

            objContratoSuspensao = Nothing
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Delegates to clsContratoSuspensao using management unit, year and number. After an error
    ''' message it returns the default False.
    ''' </summary>
    Public Function funContratoPossuiSuspensaoCancelamento(parcdUG As Short, pardtAnoInstrumentoContratual As Short, parnrInstrumentoContratual As Integer) As Boolean

        Dim objContratoSuspensao As New clsContratoSuspensao

        Try

            funContratoPossuiSuspensaoCancelamento = objContratoSuspensao.ContratoPossuiSuspensaoCancelamento(parcdUG, pardtAnoInstrumentoContratual, parnrInstrumentoContratual)

            objContratoSuspensao = Nothing

        Catch Ex As Exception

            objContratoSuspensao = Nothing
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Adapts the single-commitment parameter structure to the multi-commitment one used by
    ''' subImprimeAutCompra2. The header fields are copied one to one.
    ''' </summary>
    Public Sub subImprimeAutCompra(ByRef pParam As typParamImpAutCompra, pTipo As Short, parItensIC As SULibrary.clsContainer)
        'Oferecer Sub para simplificar

        Dim vParam As New typParamImpAutCompra2

        vParam.anoExercicio = pParam.anoExercicio
        vParam.cdCondicaoPagamento = pParam.cdCondicaoPagamento
        vParam.cdFornecedor = pParam.cdFornecedor
        vParam.cdTipoModalidade = pParam.cdTipoModalidade
        vParam.cdTipoProcesso = pParam.cdTipoProcesso
        vParam.cdUnidadeGestora = pParam.cdUnidadeGestora
        vParam.DtAnoContrato = pParam.DtAnoContrato
        vParam.DtAnoProcesso = pParam.DtAnoProcesso
        vParam.NrContrato = pParam.NrContrato
        vParam.NrProcesso = pParam.NrProcesso
        vParam.Ordem = pParam.Ordem
        vParam.RegistroPreco = pParam.RegistroPreco
        vParam.tpInstrumentoContratual = pParam.tpInstrumentoContratual
        vParam.dtAutorizacao = pParam.dtAutorizacao
        ' ReDim gives indexes 0 and 1, and only index 1 is filled. The commitment list is
        ' therefore read from position 1, and this must be kept if more commitments are added.
        ReDim vParam.Empenhos(1)
        vParam.Empenhos(1).cdDespesa = pParam.cdDespesa
        vParam.Empenhos(1).cdFonteRecurso = pParam.FonteRecurso
        vParam.Empenhos(1).cdAplicacao = pParam.cdAplicacao
        vParam.Empenhos(1).cdOrgaoReduzido = pParam.cdOrgaoReduzido
        vParam.Empenhos(1).nrEmpenho = pParam.nrEmpenho

        ' The fourth argument is always 0 here.
        subImprimeAutCompra2(vParam, pTipo, parItensIC, 0)

    End Sub

    ''' <summary>
    ''' Type 1 is formatted with the CPF mask, e.g. 11 digits become the 000.000.000-00 layout, and
    ''' type 2 with the CNPJ mask. Types 3 and 4 are returned unchanged. Any other type, or an
    ''' exception, leaves the result as Nothing.
    ''' </summary>
    Public Function fugFormataDocumento(parNrDocumento As String, parTpDocumento As Short) As String

        'Função: fugFormataDocumento
        'Objetivo: Formatar o número de um documento de acordo com seu tipo

        Try

            Select Case parTpDocumento
                Case 1
                    'cpf
                    fugFormataDocumento = VB6Methods.Format6(parNrDocumento, "000\.000\.000\-00", 0, 0)
                Case 2
                    'cnpj
                    fugFormataDocumento = VB6Methods.Format6(parNrDocumento, "00\.000\.000/0000-00", 0, 0)
                Case 3
                    'rg. Não se aplica a máscara já que outras unidades da federação
                    '       possivelmente gravaram a identidade no formato diferente
                    fugFormataDocumento = parNrDocumento
                Case 4
                    'passaporte 
                    '    (tipo de documento utilizado para passaporte, estrangeiro
                    '     e registro geral)
                    fugFormataDocumento = parNrDocumento
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)
        End Try

    End Function

    ''' <summary>
    ''' Reads inPessoaFisicaJuridica for the supplier and returns it as the document type used by
    ''' fugFormataDocumento. It returns 0 when the supplier does not exist.
    ''' </summary>
    Public Function fugRetornaTipoDocumento(parcdFornecedor As Integer) As Short

        'Função: fugRetornaTipoDocumento
        'Objetivo: Retornar o tipo de documento de um fornecedor (PJ, PF ou PE)

        Dim rst As DAORecordset

        On Error GoTo ErrorHandler

        If (Not supCreateRecordset("SELECT inPessoaFisicaJuridica FROM FORNECEDOR" & " WHERE cdFornecedor = " & CStr(parcdFornecedor), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Saida, glbPlataforma, rst)) = 0 Then

            If Not rst.EOF Then
                fugRetornaTipoDocumento = rst("inPessoaFisicaJuridica").Value
            Else
                fugRetornaTipoDocumento = 0
            End If

        Else
            ' A failed query jumps to the same handler as a runtime error, so the user sees a
            ' message and the function returns its default 0.
            GoTo ErrorHandler
        End If

        Exit Function

ErrorHandler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)
        Exit Function

    End Function

    ''' <summary>
    ''' Always returns True unless the assignment itself raises. None of the process, date or
    ''' operation parameters are read, so every caller is allowed to continue.
    ''' </summary>
    Public Function funConsisteCertidoesDataEmissao(pardtAnoProcesso As Short, parcdTipoProcesso As Short, parNrProcesso As Integer, parDtOperacao As Date, parOperacao As String) As Boolean

        'Retorno:
        '   True: Permite Continuar
        '   False: Não permite Continuar

        Try


            funConsisteCertidoesDataEmissao = True


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            funConsisteCertidoesDataEmissao = False
        End Try

    End Function

    ''' <summary>
    ''' The ValidaCertidao parameter selects the mode. With 0 the check is skipped and True is
    ''' returned. With 1, expired certificates are listed and the save is refused. Any other value
    ''' lists them and returns the user's yes or no from the grid form.
    ''' </summary>
    Public Function funConsisteCertidoes(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdFornecedor As Integer, parDtOperacao As Date) As Boolean

        'Objetivo: Função que verifica as validades das situações cadastrais de um determinado fornecedor e 
        '          determina se o sistema aceitará acatar os dados de documentação comprobatória (certidões) 
        '          vencidas.

        '          A forma de verificação de validade se dá da seguinte forma:

        '          1. Verifica a documentação do fornecedor que controla validade e está fora de validade e gera uma 
        '             tabela com a descrição dos documentos vencidos e suas datas-limite

        '          2. Caso seja encontrado algum documento vencido, a função gera uma mensagem apresentando a lista 
        '             de documentos vencidos e suas validades e não permite a gravação do instrumento contratual.

        '          Nota: Esse controle é atendido em duas etapas. A primeira é validada no final do processo de licitação
        '                (Controle no CV). Nesse ponto avalia-se a data limite que o sistema aceita gravar o modelo
        '                preenchimento do modelo de proposta como o documento que determina os limites de validades
        '                para as certidões do período de contratação.
        '                A segunda funciona apenas para informações digitadas como Contrato ou Autorização de Compra

        Const cValidaCertidao As String = "ValidaCertidao"
        Dim strMsg As String
        Dim rst As DAORecordset
        Dim rstCertidao As DAORecordset
        Dim ObjContainer As New SULibrary.clsContainer
        Dim blnAchouAlgo As Boolean
        Dim shtValidaCertidao As Short


        Try


            ' A non-numeric parameter value makes CShort throw, which reaches the Catch and
            ' returns False.
            shtValidaCertidao = CShort(funLeParametro(cValidaCertidao))
            If shtValidaCertidao = 0 Then
                funConsisteCertidoes = True
                Exit Function
            End If

            ' Each container row holds one expired document: its validity date and the
            ' habilitation description shown in the grid.
            ObjContainer.AddField("Validade", SULibrary.enuContainerDataType.Data)
            ObjContainer.AddField("Descrição", SULibrary.enuContainerDataType.Texto)

            'Primeira Consulta:
            '*****************
            'Nota: Relacionamento entre habilitação e processo (controle CV)
            '      está sendo excluído dessa consulta.

            If (Not supCreateRecordset("SELECT DF.dtValidade, H.tpHabilitacao, H.cdHabilitacao, H.dsHabilitacao" & _
                    " FROM DOCUMENTOSFORNECIDOS DF" & _
                    " INNER JOIN HABILITACAO H" & _
                    "    ON DF.tpHabilitacao = H.tpHabilitacao" & _
                    " WHERE DF.cdHabilitacao = H.cdHabilitacao" & _
                    "    AND DF.dtAnoProcesso = " & CStr(pardtAnoProcesso) & _
                    "    AND DF.nrProcesso = " & CStr(parNrProcesso) & _
                    "    AND DF.cdFornecedor = " & CStr(parcdFornecedor) & _
                    "    AND H.inControlaValidade = -1" & _
                    "    AND NOT DF.dtValidade IS NULL" & _
                    "    AND DF.dtValidade < " & supRetornaDataSQL(CStr(parDtOperacao)), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Saida, glbPlataforma, rst)) <> 0 Then
                ' A failed first query returns False silently, with no message to the user.
                funConsisteCertidoes = False
                Exit Function
            End If

            blnAchouAlgo = False

            ' The first query only finds documents that were already expired for this process.
            ' Each one is then rechecked against the supplier's current certificate register,
            ' because a newer certificate may have been supplied since.
            If Not rst.EOF Then
                Do While Not rst.EOF
                    'Segunda Consulta:
                    '*****************
                    'Nota: Aqui existe uma ressalva importante:
                    '   DOCUMENTOSFORNECIDOS não mantém o histórico de documentos entregues (Certidões)
                    '   ele mantém o registro de situações aconteceram, independente se agora o documento 
                    '   fornecido seja outro. Existe também o controle por processo (o que pode ser uma falha 
                    '   no CV).

                    If (Not supCreateRecordset("SELECT DT_VALIDADE" & _
                                " FROM DOCUMENTOS_FORNECEDOR" & _
                                " WHERE CD_FORNECEDOR = " & parcdFornecedor & _
                                "    AND TP_HABILITACAO = " & rst("tpHabilitacao").Value & _
                                "    AND CD_HABILITACAO = " & rst("cdHabilitacao").Value & _
                                " ORDER BY DT_VALIDADE DESC", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Saida, glbPlataforma, rstCertidao)) <> 0 Then
                        funConsisteCertidoes = False
                        Exit Function
                    End If

                    ' Sorting by DT_VALIDADE descending makes the first row the latest
                    ' certificate. If that one is still before the operation date, the document is
                    ' listed with its date. For example, with an operation on day D, a certificate
                    ' valid until D+30 is not listed, but one valid until D-2 is.
                    If Not rstCertidao.EOF Then
                        If rstCertidao("DT_VALIDADE").Value < parDtOperacao Then

                            blnAchouAlgo = True

                            ObjContainer.Insert()
                            ObjContainer.Fields("Descrição").AsString = rst("dsHabilitacao").Value
                            ObjContainer.Fields("Validade").AsDate = rstCertidao("DT_VALIDADE").Value
                        End If

                    Else
                        ' With no certificate in the register at all, the document is listed with
                        ' the validity recorded for the process.
                        blnAchouAlgo = True

                        ObjContainer.Insert()
                        ObjContainer.Fields("Descrição").AsString = rst("dsHabilitacao").Value
                        ObjContainer.Fields("Validade").AsDate = rst("dtValidade").Value
                    End If

                    ' The inner recordset is closed on every pass because it is reopened into the
                    ' same variable for the next document.
                    rstCertidao.Close()

                    rst.MoveNext()
                Loop

            End If

            rst.Close()

            ' True is the default here and is changed only when expired documents were found.
            funConsisteCertidoes = True

            If blnAchouAlgo Then
                If shtValidaCertidao = 1 Then

                    strMsg = "Atenção: Não será permitida a gravação do referido instrumento contratual." & vbCrLf & vbCrLf

                    strMsg = strMsg & "O Fornecedor " & VB6Methods.Format6(parcdFornecedor, "0000", 0, 0) & "-" & funProcuranmFornecedor(parcdFornecedor) & " está" & _
                                                               " com a(s) certidão(ões) de Regularidade Fiscal vencida(s) na data " & parDtOperacao & _
                                                               " deste instrumento Contratual:" & _
                                                               vbCrLf & vbCrLf

                    strMsg = strMsg & "Para atualizar as certidões deste fornecedor é necessário acessar a função Certidões por Fornecedor no módulo Processos > Menu Instrumento Contratual."
                    ' In blocking mode the form's result is ignored and False is returned after
                    ' the list is shown.
                    frmMsgBoxGrid.ShowForm(strMsg, "Documentos de Regularidade Fiscal", ObjContainer, False, False, True, False, False, Nothing, False)

                    funConsisteCertidoes = False

                Else

                    strMsg = "Atenção: O Fornecedor " & VB6Methods.Format6(parcdFornecedor, "0000", 0, 0) & "-" & funProcuranmFornecedor(parcdFornecedor) & " está" & _
                                                               " com a(s) certidão(ões) de Regularidade Fiscal vencida(s) na data " & parDtOperacao & _
                                                               " deste instrumento Contratual:" & _
                                                               vbCrLf & vbCrLf

                    strMsg = strMsg & "Deseja Gravar assim mesmo?"
                    ' Here the form is shown in question mode, and its Boolean answer decides
                    ' whether the instrument may be saved.
                    funConsisteCertidoes = frmMsgBoxGrid.ShowForm(strMsg, "Documentos de Regularidade Fiscal", ObjContainer, True, False, True, False, False, Nothing, False)
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            funConsisteCertidoes = False
        End Try

    End Function

    ''' <summary>
    ''' Returns the supplier of the first instrument matching management unit, year and number. The
    ''' instrument type is not part of the match. The result is 0 when nothing matches, and also
    ''' after an error, since 0 is assigned before the query runs.
    ''' </summary>
    Public Function funFornecedorContrato(parcdUG As Short, pardtAno As Short, parnrContrato As Integer) As Short

        'Retorna o Fornecedor de um Determinado Contrato

        Dim SQL As String
        Dim rst As DAORecordset

        On Error GoTo ErrorHandler

        SQL = "SELECT cdFornecedor" & _
              " FROM INSTRUMENTOCONTRATUAL"

        funFornecedorContrato = 0

        If (Not supCreateRecordset(SQL & _
                    " WHERE cdUnidadeGestora = " & parcdUG & _
                    "   AND dtAnoInstrumentoContratual = " & CStr(pardtAno) & _
                    "   AND nrInstrumentoContratual = " & CStr(parnrContrato), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Saida, glbPlataforma, rst)) = 0 Then
            If Not rst.EOF Then
                funFornecedorContrato = rst("cdFornecedor").Value

            End If
            rst.Close()
        Else
            ' A query failure is routed to the error handler, which shows the translated error and
            ' leaves the preset 0 as the result.
            GoTo ErrorHandler
        End If

        Exit Function

ErrorHandler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)
        Exit Function

    End Function

#End Region


End Module
