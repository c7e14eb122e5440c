' Builds the SQL that loads contracts together with their contractual instrument, bidding process,
' supplier, manager unit and integration data, and runs yes/no and total checks on the contract
' held in the class. Most checks read the unit, year, number and process keys from cDados, so that
' record must be loaded before they are called. Each check concatenates its SQL, opens a
' forward-only recordset through supCreateRecordset and treats a True result from that call as a
' failure to open. Several parts branch on the state being "PR", read from glbUF.Value or from
' glbPrefeitura.UF, which changes both the columns returned and the filters applied.
Imports [AS].Comum
Imports LC.Resources
Imports SULibrary
Imports VBLibrary
Imports [AS].GridPaginada

Partial Public Class clsContrato
    Implements clsIConsulta
    ''' <summary>
    ''' Returns only the SELECT, FROM and JOIN text, with no WHERE or ORDER BY, so any filter has to
    ''' be appended after the final LEFT JOIN.
    ''' </summary>
    Private Function funMontaSQLContrato() As String
        ' Starting from Nothing works because the VB & operator treats Nothing as an empty string
        ' on the first append.
        Dim vSQL As String = Nothing

        vSQL &= "SELECT C.PKID, "
        vSQL &= " C.cdIdentificadorEntidadeOrigemLicitacao,"
        vSQL &= " C.cdIntegrante,"
        vSQL &= " C.cdOrdenador,"
        vSQL &= " C.cdRegimeContratacao,"
        vSQL &= " C.cdRegimeExecucaoTCE,"
        vSQL &= " C.cdTipoFormaPagamentoContrato,"
        vSQL &= " C.cdTipoGarantiaContrato,"
        vSQL &= " C.CdTipoOrigemAto,"
        vSQL &= " C.cdTipoParteContrato,"
        vSQL &= " C.cdUnidadeGestora,"
        vSQL &= " C.dsGarantiaContrato,"
        vSQL &= " C.dsInadimplencia,"
        vSQL &= " C.dsMotivo,"
        vSQL &= " C.dsMultaContratualOutras,"
        vSQL &= " C.dsMultaRescisoria,"
        vSQL &= " C.dsPenalidade,"
        vSQL &= " C.dtAssinaturaContratada,"
        vSQL &= " C.dtExpiracao,"
        vSQL &= " C.dtInicioContrato,"
        vSQL &= " C.dtLimite,"
        vSQL &= " C.dtOrdemServico,"
        vSQL &= " C.dtRescisao,"
        vSQL &= " C.nrRescisao,"
        vSQL &= " C.vlMultaRescisao,"
        vSQL &= " C.vlRescisao,"
        vSQL &= " C.dsArtigo,"
        vSQL &= " C.inExame_Previo,"
        vSQL &= " C.idPrevisaoCessaoContratual,"
        vSQL &= " C.inOrgaoOficialPublicacaoTCEPR,"
        vSQL &= " C.nmControladorEncargo,"
        vSQL &= " C.nmFiscal,"
        vSQL &= " C.nmRepresentanteContratada,"


        ' The representative's document wins when the representative is a person or a company
        ' (type 1 or 2). Otherwise the contract's own nrCNPJCPF is used, and the representative's
        ' foreign document is the last fallback. R is a LEFT JOIN, so with no representative the
        ' first test is NULL and the contract's number is used. STR(x,14,0) with TRIM drops
        ' decimals and padding, so 123 becomes '123'.
        vSQL &= "  CASE WHEN R.inPessoaFisicaJuridica IN (1,2) THEN TRIM(STR(R.nrCNPJCPF, 14, 0)) "
        vSQL &= " WHEN C.nrCNPJCPF IS NOT NULL then TRIM(STR(C.nrCNPJCPF, 14, 0)) ELSE R.NR_DOCUMENTO_ESTRANGEIRO END AS nrCNPJCPF,"

        vSQL &= " C.ID_REPRESENTANTE,"
        vSQL &= " C.nrCPFContratada,"
        vSQL &= " C.nrDocControladorEncargo,"
        vSQL &= " C.nrDocFiscal,"
        vSQL &= " C.nrIdentContrato,"
        vSQL &= " C.nrIdentContratoAnterior,"
        vSQL &= " C.nrRGContratada,"
        vSQL &= " C.tpDocControladorEncargo,"
        vSQL &= " C.tpDocFiscal,"
        vSQL &= " C.TpFornecimento,"
        vSQL &= " C.TpSubContratacao,"
        vSQL &= " R.nmRepresentante,"
        vSQL &= " I.cdFornecedor,"
        vSQL &= " I.cdLocalEntrega,"
        vSQL &= " I.cdTipoContratoTCE,"
        vSQL &= " I.dsPrazoExecucaoTCE,"
        vSQL &= " I.Codigo_Unid_Med_Prazo_Exec_TCE,"
        vSQL &= " I.dtAnoInstrumentoContratual,"
        vSQL &= " I.dtAnoPedido,"
        vSQL &= " I.dtEntrega,"
        vSQL &= " I.dtInstrumentoContratual,"

        ' For PR, dtProrrogacao is not read from the instrument. It is the latest expiration among
        ' the contract's bilateral term-type amendments, and it is NULL when there are none. Other
        ' states use the stored I.dtProrrogacao.
        If glbUF.Value = "PR" Then
            vSQL &= "(SELECT TOP 1 TERMO.dtExpiracao"
            vSQL &= "   FROM TERMOADITIVO AS TERMO"
            vSQL &= "  INNER JOIN TERMOADITIVOxTIPOADITIVO TIPO"
            vSQL &= "     ON TERMO.dtAnoInstrumentoContratual = TIPO.dtAnoInstrumentoContratual"
            vSQL &= "    AND TERMO.nrInstrumentoContratual = TIPO.nrInstrumentoContratual"
            vSQL &= "    AND TERMO.nrTermoAditivo = TIPO.nrTermoAditivo"
            vSQL &= "  WHERE TERMO.dtAnoInstrumentoContratual = I.dtAnoInstrumentoContratual"
            vSQL &= "    AND TERMO.nrInstrumentoContratual = I.nrInstrumentoContratual"
            vSQL &= "    AND TERMO.cdUnidadeGestora = C.cdUnidadeGestora"
            vSQL &= "    AND TIPO.cdTermoAditivoTCE = " & enuTipoAditivoTCEPR.Prazo
            vSQL &= "    AND TIPO.idTipoOperacaoAditivoContrato = " & Enumeradores.TipoOperacaoAditivoContrato.Bilateral_Consensual_Acordo_Concordancia_ambas_as_partes
            vSQL &= "  ORDER BY TERMO.dtExpiracao DESC) AS dtProrrogacao,"
        Else
            vSQL &= " I.dtProrrogacao,"
        End If

        ' Unlike dtProrrogacao, this takes the latest expiration across amendments of any type,
        ' matched by instrument year, number and unit. The result is NULL when the contract has no
        ' amendment.
        vSQL &= "(SELECT TOP 1 TERMO.dtExpiracao "
        vSQL &= "   FROM TERMOADITIVO AS TERMO "
        vSQL &= "  WHERE TERMO.dtAnoInstrumentoContratual = I.dtAnoInstrumentoContratual"
        vSQL &= "    AND TERMO.nrInstrumentoContratual = I.nrInstrumentoContratual"
        vSQL &= "    AND TERMO.cdUnidadeGestora = C.cdUnidadeGestora "
        vSQL &= "  ORDER BY TERMO.dtExpiracao DESC) AS dtExpiracaoAditivo,"

        vSQL &= " I.inCancelado,"
        vSQL &= " I.nrInstrumentoContratual,"
        vSQL &= " I.nrOrdem,"
        vSQL &= " I.nrPedido,"
        vSQL &= " I.tpInstrumentoContratual,"
        vSQL &= " PROCESSO.PKID as FK_PROCESSOLICITATORIO,"
        vSQL &= " PROCESSO.cdCondicaoPagamento,"
        vSQL &= " PROCESSO.cdTipoModalidade,"
        vSQL &= " PROCESSO.cdTipoProcesso,"
        vSQL &= " PROCESSO.dtAnoProcesso,"
        vSQL &= " PROCESSO.inCredenciamento,"
        vSQL &= " PROCESSO.inMaiorDescontoTabela,"
        vSQL &= " PROCESSO.inRegistroPreco,"
        vSQL &= " PROCESSO.nrModalidade,"
        vSQL &= " PROCESSO.nrProcesso,"
        vSQL &= " PROCESSO.IN_LICITACAO_CONSORCIO_PUBLICO,"
        vSQL &= " FORNECEDOR.inPessoaFisicaJuridica,"
        vSQL &= " FORNECEDOR.nmFantasia,"
        vSQL &= " FORNECEDOR.nmFornecedor,"
        vSQL &= " TIPOPROCESSO.dsTpProcesso AS dsTipoProcesso,"
        vSQL &= " COALESCE(R.NMREPRESENTANTE, '') as NMREPRESENTANTE,"
        ' TemVirada is 'S' or 'N'. For a non-price-registration process (0), it checks whether the
        ' process was carried into the instrument's year through VIRADAANUALPROCESSO. For price
        ' registration (-1), it checks whether a participating body of the process exists for that
        ' year. The CASE has no ELSE, so any other inRegistroPreco value yields NULL.
        vSQL &= " case PROCESSO.inRegistroPreco"
        vSQL &= "   when 0 then IIF(exists(select TOP 1 dtAnoProcesso"
        vSQL &= "                          from VIRADAANUALPROCESSO VIRADA"
        vSQL &= "				             where VIRADA.dtAnoProcesso=PROCESSO.dtAnoProcesso"
        vSQL &= "					           and VIRADA.nrProcesso=PROCESSO.nrProcesso"
        vSQL &= "					           and VIRADA.dtAnoExercicioNovo=I.dtAnoInstrumentoContratual), 'S', 'N')"
        vSQL &= "   when -1 then IIF(exists(SELECT TOP 1 OP.ID"
        vSQL &= "   						    FROM INSCON_ORGAO OP"
        vSQL &= "                            INNER JOIN ORGAO O ON O.ID = OP.ID_ORGAO"
        vSQL &= "                            WHERE OP.ID_PROCESSOLICITATORIO = Processo.PKID"
        vSQL &= "   						     AND O.dtAnO = I.dtAnoInstrumentoContratual), 'S', 'N')"
        vSQL &= " end as TemVirada,"
        ' These two columns are constants and carry the same value in every loaded row: 0 for
        ' NovoContrato and -1, the VB True value, for ContratoTemDespesa.
        vSQL &= " 0 As NovoContrato,"
        vSQL &= " -1 As ContratoTemDespesa,"
        vSQL &= " C.FL_INICIO_CONTRATO_DEPENDE,"
        vSQL &= " C.FL_RESPONSAVEL_ASSINOU,"
        vSQL &= " C.FL_REPRESENTANTE_ASSINOU,"
        vSQL &= " C.DS_OBJETO_CONTRATO,"
        vSQL &= " C.DS_CLAUSULA_FINANCEIRA,"
        vSQL &= " C.VL_GARANTIA,"
        vSQL &= " C.VL_GARANTIA_PERC,"
        vSQL &= " C.DS_CLAUSULA_GARANTIA,"
        vSQL &= " O.nmOrdenador,"
        vSQL &= " I.DS_OBSERVACAO,"
        vSQL &= " I.ID AS ID_INSTRUMENTO_CONTRATUAL"

        vSQL &= " ,C.VALOR_PERCENTUAL_MUNICIPAL"
        vSQL &= " ,C.VALOR_PERCENTUAL_ESTADUAL"
        vSQL &= " ,C.VALOR_PERCENTUAL_FEDERAL"
        ' The IT alias exists only when the matching PR join further down is added, so this block
        ' and that join must stay under the same condition. Other states get fixed placeholders so
        ' the column set is the same everywhere.
        If glbPrefeitura.UF = Global.[AS].Comum.enuUF.PR Then
            vSQL &= " , IT.cdIntegrante AS cdResponsavel"
            vSQL &= " , IT.nmIntegrante AS nmResponsavel"
        Else
            vSQL &= " , 0 AS cdResponsavel"
            vSQL &= " , '' AS nmResponsavel"
        End If
        vSQL &= " , SICP.CODIGO AS CODIGO_STATUS_INTEGRACAO_CP "
        vSQL &= " , SICP.DESCRICAO AS DESCRICAO_STATUS_INTEGRACAO_CP "
        vSQL &= " , PROCESSO.tpCompra "
        ' Each item is rounded before summing. For example, items 3 × 1.333 and 1 × 2.005 give
        ' 4.00 + 2.01 = 6.01. A contract with no items gets NULL, not 0.
        vSQL &= " , (SELECT SUM(ROUND(CI.QT_ITEM * CI.VL_UNITARIO, 2)) AS ValorTotal "
        vSQL &= "    FROM CONTRATO_ITEM CI "
        vSQL &= "    WHERE CI.ID_CONTRATO = C.PKID) AS ValorTotalContrato "
        vSQL &= " , UG.dsUnidadeGestora "

        vSQL &= " , MI.DESCRICAO AS DESCRICAO_MOTIVO_INTEGRACAO"

        vSQL &= "  , URC.CODIGO_USUARIO AS CODIGO_USUARIO_RESPONSAVEL"

        ' Contract and instrument are matched on unit, year and number. The extra filter keeps
        ' only instruments whose type is Contrato, so rows of other instrument types never appear.
        vSQL &= " FROM CONTRATO C "
        vSQL &= " INNER JOIN INSTRUMENTOCONTRATUAL I "
        vSQL &= "         ON C.cdUnidadeGestora = I.cdUnidadeGestora "
        vSQL &= "        AND C.dtAnoInstrumentoContratual = I.dtAnoInstrumentoContratual "
        vSQL &= "        AND C.nrInstrumentoContratual = I.nrInstrumentoContratual "
        vSQL &= "        AND I.tpInstrumentoContratual = " & enuTipoInstrumentoContratual.Contrato
        '
        'Ordenador Despesa
        '
        vSQL &= "  LEFT JOIN OrdenadorDespesa O"
        vSQL &= "         ON O.cdOrdenador = C.cdOrdenador"

        vSQL &= "  LEFT JOIN REPRESENTANTE R"
        vSQL &= "    ON R.ID = C.ID_REPRESENTANTE"

        ' These are INNER JOINs, so a contract whose process, process type/modality pair or
        ' supplier is missing is dropped from the result rather than returned with NULLs.
        vSQL &= " INNER JOIN PROCESSOLICITATORIO PROCESSO "
        vSQL &= "         ON PROCESSO.dtAnoProcesso = I.dtAnoProcesso "
        vSQL &= "        AND PROCESSO.nrProcesso = I.nrProcesso "
        vSQL &= " INNER JOIN TIPOPROCESSO "
        vSQL &= "         ON TIPOPROCESSO.cdTpProcesso = PROCESSO.cdTipoProcesso "
        vSQL &= "        AND TIPOPROCESSO.cdTpModalidade = PROCESSO.cdTipoModalidade "
        vSQL &= " INNER JOIN FORNECEDOR ON FORNECEDOR.cdFornecedor = I.cdFornecedor "

        If glbPrefeitura.UF = Global.[AS].Comum.enuUF.PR Then
            vSQL &= "  LEFT JOIN Integrante IT"
            vSQL &= "    ON IT.PKID = C.ID_RESPONSAVEL"
        End If

        ' The complement, integration motive and integration status are optional, so contracts
        ' without a CONTRATO_COMPLEMENTO row still load with those columns NULL.
        vSQL &= " LEFT JOIN CONTRATO_COMPLEMENTO CC ON CC.ID_CONTRATO = C.PKID "
        vSQL &= " LEFT JOIN MOTIVO_INTEGRACAO MI ON MI.ID = CC.ID_MOTIVOINTEGRACAO "
        vSQL &= " LEFT JOIN STATUS_INTEGRACAO_CP SICP ON SICP.ID = CC.ID_STATUS_INTEGRACAO_CP "

        ' Picks the unit's description from the latest year at or before the contract year. With
        ' unit rows for 2019 and 2022 and a contract from 2021, the 2019 row is used. If no unit
        ' year is at or before the contract year, the subquery is NULL and the contract is
        ' excluded.
        vSQL &= " INNER JOIN UNIDADEGESTORA UG ON UG.cdUnidadeGestora = C.cdUnidadeGestora "
        vSQL &= "                             AND UG.dtAno = (SELECT TOP 1(UG2.dtAno) "
        vSQL &= "                                             FROM UNIDADEGESTORA UG2 "
        vSQL &= "                                             WHERE UG2.cdUnidadeGestora = UG.cdUnidadeGestora "
        vSQL &= "                                               AND UG2.dtAno <= C.dtAnoInstrumentoContratual "
        vSQL &= "                                             ORDER BY UG2.dtAno DESC) "

        ' This join is not limited to one row, so a contract with several responsible-user rows
        ' comes back once per row.
        vSQL &= "LEFT JOIN USUARIO_RESPONSAVEL_CONTRATO URC ON URC.ID_CONTRATO = C.PKID"

        Return vSQL
    End Function

    ''' <summary>
    ''' Ira verificar se existe TermoAditivoCessao para o Ano/Número do contrato tendo como base a própria propriedade cdsDados
    ''' </summary>
    ''' <param name="parDataVigencia"></param>
    ''' <param name="parMostraMensagem"></param>
    ''' <returns></returns>
    Public Function funPossuiTermoAditivoCessao(
                                               Optional ByRef parDataVigencia As Date = #1/1/1900#,
                                               Optional ByVal parMostraMensagem As Boolean = False) As Boolean
        ' Returns False for every state other than PR and also when the query cannot be opened. A
        ' True result means a cession amendment dated on or before the given date exists for the
        ' instrument in cDados.
        Dim vSelect As String,
            rsTermoAditivo As DAORecordset

        ' The function name acts as the return variable. It is set up front so every early path,
        ' including the non-PR path, returns False.
        funPossuiTermoAditivoCessao = False

        If glbUF.Value = "PR" Then
            ' parDataVigencia is ByRef, so when the default 1/1/1900 (or earlier) is replaced by
            ' Today, the caller also sees Today afterwards.
            If parDataVigencia <= #1/1/1900# Then parDataVigencia = Today

            vSelect =
            "SELECT TOP 1 TA.dtTermoAditivo, TAxTA.nrTermoAditivo, TAxTA.nrInstrumentoContratual, TAxTA.dtAnoInstrumentoContratual" &
            " FROM TERMOADITIVOxTIPOADITIVO TAxTA"

            vSelect = vSelect &
            " INNER JOIN TERMOADITIVO TA ON TA.cdUnidadeGestora = TAxTA.cdUnidadeGestora" &
            "        AND TA.dtAnoInstrumentoContratual = TAxTA.dtAnoInstrumentoContratual" &
            "        AND TA.nrInstrumentoContratual = TAxTA.nrInstrumentoContratual" &
            "        AND TA.nrTermoAditivo = TAxTA.nrTermoAditivo"
            ' Keys come from the current cDados row. The ascending ORDER BY with TOP 1 returns the
            ' earliest qualifying cession, and that row is the one quoted in the message.
            vSelect = vSelect &
            " WHERE TAxTA.dtAnoInstrumentoContratual = " & cDados.FieldByName("dtAnoInstrumentoContratual").AsInteger &
            "   AND TAxTA.nrInstrumentoContratual = " & cDados.FieldByName("nrInstrumentoContratual").AsInteger &
            "   AND TAxTA.cdTermoAditivoTCE = " & enuTipoAditivoTCEPR.CESSAO_CONTRATUAL &
            "   AND TA.dtTermoAditivo <= " & supRetornaDataSQL(parDataVigencia) &
            "   AND TAxTA.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger &
            " ORDER BY TA.dtTermoAditivo"

            ' A False result here means the recordset opened. Only then is it checked and closed,
            ' so a failed open leaves the result False and shows no message.
            If Not supCreateRecordset(vSelect, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RecordsetForwardOnly, glbPlataforma, rsTermoAditivo) Then
                If Not rsTermoAditivo.EOF Then
                    funPossuiTermoAditivoCessao = True

                    If parMostraMensagem Then
                        supSMsgBox("Não é possível realizar a gravação. Existe o Termo Aditivo número " & rsTermoAditivo("NrTermoAditivo").Value & "/" & rsTermoAditivo("dtAnoInstrumentoContratual").Value & " registrado na data de " & rsTermoAditivo("dtTermoAditivo").Value & " referente à Cessão Contratual para o Contrato" &
                               " número " & rsTermoAditivo("nrInstrumentoContratual").Value & "/" & rsTermoAditivo("dtAnoInstrumentoContratual").Value & ".", vbExclamation)
                    End If
                End If

                rsTermoAditivo.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' Ira verificar se existe TermoAditivoRescisao para o Ano/Número do contrato tendo como base a própria propriedade cdsDados
    ''' </summary>
    ''' <returns>boolean</returns>
    Public Function funPossuiTermoAditivoRescisao(Optional ByVal parMostraMensagem As Boolean = False) As Boolean
        ' Same pattern as the cession check, but for the rescission/non-performance amendment type
        ' and with no date limit. Any rescission of the instrument makes the result True, and only
        ' under PR.
        Dim vSelect As String,
            rsTermoAditivo As DAORecordset

        funPossuiTermoAditivoRescisao = False

        If glbUF.Value = "PR" Then
            vSelect =
            "SELECT TOP 1 TA.dtTermoAditivo, TAxTA.nrTermoAditivo, TAxTA.nrInstrumentoContratual, TAxTA.dtAnoInstrumentoContratual" &
            " FROM TERMOADITIVOxTIPOADITIVO TAxTA"

            vSelect = vSelect &
            " INNER JOIN TERMOADITIVO TA ON TA.cdUnidadeGestora = TAxTA.cdUnidadeGestora" &
            "        AND TA.dtAnoInstrumentoContratual = TAxTA.dtAnoInstrumentoContratual" &
            "        AND TA.nrInstrumentoContratual = TAxTA.nrInstrumentoContratual" &
            "        AND TA.nrTermoAditivo = TAxTA.nrTermoAditivo"
            vSelect = vSelect &
            " WHERE TAxTA.dtAnoInstrumentoContratual = " & cDados.FieldByName("dtAnoInstrumentoContratual").AsInteger &
            "   AND TAxTA.nrInstrumentoContratual = " & cDados.FieldByName("nrInstrumentoContratual").AsInteger &
            "   AND TAxTA.cdTermoAditivoTCE = " & enuTipoAditivoTCEPR.INEXECUCAO_RESCISAO &
            "   AND TAxTA.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger &
            " ORDER BY TA.dtTermoAditivo"

            ' When the open fails, no message is shown and the function returns False, which reads
            ' the same as "no rescission".
            If Not supCreateRecordset(vSelect, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RecordsetForwardOnly, glbPlataforma, rsTermoAditivo) Then
                If Not rsTermoAditivo.EOF Then
                    funPossuiTermoAditivoRescisao = True

                    If parMostraMensagem Then
                        supSMsgBox("Não será possível a gravação de novos Termos Aditivos para o contrato selecionado, pois o mesmo" &
                               " foi rescindido pelo Termo Aditivo " & rsTermoAditivo("NrTermoAditivo").Value &
                               " no dia " & VB6Methods.Format6(rsTermoAditivo("dtTermoAditivo").Value, "DD/MM/YYYY", 0, 0) & ".", vbExclamation)
                    End If
                End If

                rsTermoAditivo.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' Ira verificar se existe Pedido de Empenho vinculado ao contrato
    ''' </summary>
    ''' <returns>boolean</returns>
    Public Function funPedidoVinculadoContrato(parDtAnoEmpenho As Short, parNrPedidoEmpenho As Integer, ByRef pMensagem As String) As Boolean
        ' Does not use cDados. It looks up contract items by the commitment-order year and number,
        ' so it can be called without a loaded contract.
        Dim vSelect As String
        Dim rsConsulta As DAORecordset

        vSelect = "SELECT NR_INSTRUMENTO_CONTRATUAL, DT_ANO_INSTRUMENTO_CONTRATUAL FROM CONTRATO_ITEM" &
                            " WHERE DT_ANO_EMPENHO_RP = " & CStr(parDtAnoEmpenho) &
                            " AND NR_EMPENHO_RP = " & parNrPedidoEmpenho

        ' An open failure returns False, which the caller cannot tell apart from "not linked".
        If supCreateRecordset(vSelect, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RecordsetForwardOnly, glbPlataforma, rsConsulta) Then Return False

        If Not rsConsulta.EOF Then
            ' Only the first matching contract is named in the message, even if the order is
            ' linked to more than one contract item.
            pMensagem = "Exclusão não permitida. " & vbCrLf &
                            "Este Pedido de Empenho está vinculado ao Contrato " & rsConsulta("NR_INSTRUMENTO_CONTRATUAL").Value & "/" &
                                                                                 rsConsulta("DT_ANO_INSTRUMENTO_CONTRATUAL").Value & "."

            Return True
        Else
            rsConsulta.Close()

            Return False
        End If
    End Function

    ''' <summary>
    ''' Ira verificar se existe Reajuste para o Ano/Número do contrato tendo como base a própria propriedade cdsDados
    ''' </summary>
    ''' <returns>boolean</returns>
    Public Function funPossuiReajuste(Optional ByVal parMostraMensagem As Boolean = False) As Boolean
        ' Reads the contract keys from the ano, Numero and UnidadeGestora members instead of
        ' cDados, and checks the Processo member first, so those must be set before calling.
        Dim vSelect As String
        Dim rsReajuste As DAORecordset

        ' Processes of the public-call/accreditation kind never block on readjustments, so the
        ' query is skipped entirely.
        If Processo.IsChamamentoPublicoCredenciamento Then
            funPossuiReajuste = False

            Exit Function
        End If

        vSelect = "SELECT nrAutorizacao, dtExpedicao FROM REAJUSTE"
        funPossuiReajuste = False

        'A “Novo aditivo” deve trazer os reajustes da própria base
        vSelect &= " WHERE tpInstrumentoContratual = " & enuTipoInstrumentoContratual.Contrato &
                         " AND dtAnoInstrumentoContratual = " & CInt(ano) &
                         " AND nrInstrumentoContratual = " & Numero &
                         " AND cdUnidadeGestora = " & UnidadeGestora
        ' For PR, only readjustments with origin 'C' count; readjustments from any other origin
        ' are ignored.
        If glbUF.Value = "PR" Then
            'Inclusive para o estado do Paraná a “Novo aditivo.” deve trazer os reajustes referentes apenas ao que foi cadastrado no contrato primário.
            vSelect &= " AND idOrigemCadastro = 'C' "
        End If

        ' Unlike the amendment checks, an open failure here shows the translated error and then
        ' returns False.
        If supCreateRecordset(vSelect, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RecordsetForwardOnly, glbPlataforma, rsReajuste) Then
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

            funPossuiReajuste = False

            Exit Function
        End If

        ' The first returned readjustment row is the one quoted in the message.
        If Not rsReajuste.EOF Then
            funPossuiReajuste = True

            If parMostraMensagem Then supSMsgBox("Não será possível a gravação do Termo Aditivo para o contrato selecionado, pois o mesmo possui o Reajuste " & "Número " & rsReajuste("nrAutorizacao").Value & " no dia " & VB6Methods.Format6(rsReajuste("dtExpedicao").Value, "DD/MM/YYYY", 0, 0) & ".", MsgBoxStyle.Exclamation)
        End If

        rsReajuste.Close()
    End Function

    ''' <summary>
    ''' Sums rows of one contract (parContrato) for a lot, item and expense within the process in
    ''' cDados. For the Quantidade execution type it returns the summed quantity; otherwise it
    ''' returns the sum of the unit prices, not quantity times price. With rows of quantity 2 and 3,
    ''' Quantidade gives 5.
    ''' </summary>
    Public Function TotalContratadoItem(parnrLote As Integer, parNrItem As Integer, parcdDespesa As Integer, pTipoExecucao As enuTipoExecucaoItem, parContrato As Integer) As Decimal
        Dim vSelect As String = String.Empty
        Dim rsRetorno As DAORecordset

        TotalContratadoItem = 0

        ' COALESCE makes the sums 0 instead of NULL when no item matches, so CDec below never
        ' receives a NULL.
        vSelect = vSelect &
            "SELECT COALESCE(SUM(CI.QT_ITEM), 0) AS QT_ITEM, " &
            "       COALESCE(SUM(CI.VL_UNITARIO), 0) AS VL_UNITARIO" &
            "  FROM CONTRATO_ITEM CI" &
            " WHERE CD_UG = " & cDados.FieldByName("cdUnidadeGestora").AsInteger &
            "   AND DT_ANO_PROCESSO = " & cDados.FieldByName("dtAnoProcesso").AsInteger &
            "   AND NR_PROCESSO = " & cDados.FieldByName("nrProcesso").AsInteger &
            "   AND CD_DESPESA = " & parcdDespesa &
            "   AND NR_LOTE = " & parnrLote &
            "   AND NR_ITEM = " & parNrItem &
            "   AND ID_CONTRATO = " & parContrato

        ' On open failure the function exits with the 0 set above.
        If supCreateRecordset(vSelect, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RecordsetForwardOnly, glbPlataforma, rsRetorno) Then Exit Function

        If Not rsRetorno.EOF Then
            If pTipoExecucao = enuTipoExecucaoItem.Quantidade Then
                TotalContratadoItem = CDec(rsRetorno("QT_ITEM").Value)
            Else
                TotalContratadoItem = CDec(rsRetorno("VL_UNITARIO").Value)
            End If
        End If

        rsRetorno.Close()
    End Function

    ''' <summary>
    ''' Unlike TotalContratadoItem, this sum is not limited to one contract. It adds suspended
    ''' quantities over every contract item of the process that matches the lot, item and expense.
    ''' </summary>
    Public Function TotalSuspensoItem(parnrLote As Integer, parNrItem As Integer, parcdDespesa As Integer) As Decimal
        Dim vSelect As String = "SELECT COALESCE(SUM(QT_ITEM_SUSPENSO),0) QT_ITEM "
        Dim rsRetorno As DAORecordset

        TotalSuspensoItem = 0

        vSelect = vSelect &
            " FROM CONTRATO_SUSPENSAO_ITEM " &
            " INNER JOIN CONTRATO_ITEM ON CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM = CONTRATO_ITEM.PKID" &
            " WHERE CD_UG = " & cDados.FieldByName("cdUnidadeGestora").AsInteger &
            "   AND DT_ANO_PROCESSO = " & cDados.FieldByName("dtAnoProcesso").AsInteger &
            "   AND NR_PROCESSO = " & cDados.FieldByName("nrProcesso").AsInteger &
            "   AND CD_DESPESA = " & parcdDespesa &
            "   AND NR_LOTE = " & parnrLote &
            "   AND NR_ITEM = " & parNrItem

        ' An open failure, or no matching rows thanks to COALESCE, makes the result 0.
        If supCreateRecordset(vSelect, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RecordsetForwardOnly, glbPlataforma, rsRetorno) Then Exit Function

        If Not rsRetorno.EOF Then
            TotalSuspensoItem = CDec(rsRetorno("QT_ITEM").Value)
        End If

        rsRetorno.Close()
    End Function
End Class
