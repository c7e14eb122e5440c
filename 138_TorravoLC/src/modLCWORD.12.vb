' Builds the SQL SELECT text behind report snapshots: the opinions (parecer) for a process,
' purchase orders, the prefeitura record, contract items, suppliers marked present, and the
' expense lines of a process. Nothing is executed here; each function only returns the text for a
' caller to run. Four of the six functions write into the shared glbSQL variable before returning
' it, so any earlier value in glbSQL is overwritten. funSnapshot_ContratoItem and
' funSnapshot_Prefeitura leave glbSQL alone. Arguments are concatenated straight into the text, so
' callers must pass values that are already valid SQL literals, normally numbers.
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Runtime.InteropServices
Imports SULibrary.modSULIB

Partial Public Module modLCWORD

#Region "SQL de Snapshot"

    ''' <summary>
    ''' The parameters have no declared type, so they are Object and go into the WHERE clause as
    ''' they are. A string argument would appear unquoted. The result filters one process and one
    ''' opinion type.
    ''' </summary>
    Public Function funSnapshot_Parecer(pdtAnoProcesso, pNrProcesso, pcdTipoProcesso, pcdTipoParecer) As String

        Try

            glbSQL = "SELECT Par.dtAnoProcesso,"
            glbSQL &= "Par.cdTipoProcesso,"
            glbSQL &= "Par.nrProcesso,"
            glbSQL &= "Par.tpParecer,"
            glbSQL &= "Par.dtParecer,"
            glbSQL &= "Par.dsParecer,"
            ' The LEFT JOIN to Integrante leaves nmIntegrante null when cdIntegrante is null or
            ' matches no row. In that case the name typed on the opinion (Par.nmAcessor) is used
            ' instead.
            glbSQL &= " CASE WHEN Inte.nmIntegrante is null"
            glbSQL &= "  THEN Par.nmAcessor"
            glbSQL &= "  ELSE"
            glbSQL &= "  Inte.nmIntegrante"
            glbSQL &= " END as nmAcessor,"
            glbSQL &= "Par.nrEntidade,"
            glbSQL &= "Par.inParecerJuridico,"
            glbSQL &= "Par.cdIntegrante,"
            glbSQL &= "Par.nrSequenciaControle,"
            ' Pads the unit code to four characters, so 7 becomes '00007' and RIGHT keeps '0007'.
            ' A code with more than four digits keeps only its last four, so 12345 becomes '2345'.
            glbSQL &= " RIGHT('0000' + CAST(ug.cdUnidadeGestora AS VARCHAR) ,4) AS cdUnidadeGestora,"
            glbSQL &= " UG.dsUnidadeGestora"
            glbSQL &= " from Parecer as Par "

            glbSQL &= " INNER JOIN PROCESSOLICITATORIO"
            glbSQL &= " ON Par.dtAnoProcesso = PROCESSOLICITATORIO.dtAnoProcesso "
            glbSQL &= " AND Par.cdTipoProcesso = PROCESSOLICITATORIO.cdTipoProcesso "
            glbSQL &= " AND Par.nrProcesso = PROCESSOLICITATORIO.nrProcesso "

            glbSQL &= " INNER JOIN UNIDADEGESTORA UG"
            glbSQL &= "         ON UG.cdUnidadeGestora = PROCESSOLICITATORIO.cdUnidadeGestora "
            ' Picks the unit's most recent year row that is not after the process year. With rows
            ' for 2019, 2021 and 2024 and a process year of 2022, 2021 is used. If the unit has no
            ' year at or before the process year, the inner join drops the opinion entirely.
            glbSQL &= "        AND UG.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
            glbSQL &= "                        WHERE UG2.cdUnidadeGestora =  UG.cdUnidadeGestora "
            glbSQL &= "                          AND UG2.dtAno <= " & pdtAnoProcesso
            glbSQL &= "                       )"


            ' This is a LEFT JOIN so that opinions with no linked member are still returned and
            ' use the fallback name above.
            glbSQL &= " LEFT JOIN Integrante Inte"
            glbSQL &= " ON Inte.cdIntegrante = Par.cdIntegrante"

            glbSQL &= " Where Par.dtAnoProcesso = " & pdtAnoProcesso
            glbSQL &= " and Par.nrProcesso = " & pNrProcesso
            glbSQL &= " and Par.cdTipoProcesso = " & pcdTipoProcesso
            glbSQL &= " and Par.tpParecer = " & pcdTipoParecer

            ' The function name is only assigned on success. If an exception occurs, the function
            ' returns Nothing.
            funSnapshot_Parecer = glbSQL

        Catch ex As Exception
            ' Errors are shown to the user instead of being rethrown. Callers must therefore be
            ' ready for a Nothing result.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns every Pedido column for one process. It uses the same untyped, unquoted argument
    ''' pattern as the opinion query.
    ''' </summary>
    Public Function funSnapshot_PedidoCompra(pdtAnoProcesso, pNrProcesso, pcdTipoProcesso) As String

        Try
            glbSQL = "SELECT * FROM Pedido where "
            glbSQL &= " dtAnoProcesso = " & pdtAnoProcesso
            glbSQL &= " and nrProcesso = " & pNrProcesso
            glbSQL &= " and cdTipoProcesso = " & pcdTipoProcesso
            funSnapshot_PedidoCompra = glbSQL
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' The text is constant, so the Catch only mirrors the pattern of the other functions.
    ''' </summary>
    Public Function funSnapshot_Prefeitura() As String

        Try
            funSnapshot_Prefeitura = "SELECT * from Prefeitura"
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Builds the contract-item query in one of two shapes, chosen by parTabelaPreco. Both shapes
    ''' emit the same column names in the same order, so the consumer can read either one the same
    ''' way. The query is built in a local variable with no Try block, so exceptions reach the
    ''' caller.
    ''' </summary>
    Public Function funSnapshot_ContratoItem(pardtAnoContrato As Short, _
                                             parnrContrato As Integer, _
                                             Optional parTabelaPreco As Boolean = False) As String

        Dim lstrSQL As String = "SELECT DT_ANO_EMPENHO_RP, NR_EMPENHO_RP "
        lstrSQL &= " , CONTRATO_ITEM.NR_LOTE "
        lstrSQL &= " , NR_ITEM "
        lstrSQL &= " , CD_MATERIAL"
        ' The normal mode pulls expense, funding source and application descriptions, the lot
        ' description from INSCON_ITEM, the material name and the unit abbreviation.
        If Not parTabelaPreco Then
            lstrSQL &= " , CONTRATO_ITEM.CD_DESPESA "
            lstrSQL &= " , COALESCE(dsCategoriaEconomica,'') AS DS_DESPESA "
            lstrSQL &= " , CD_FONTE_RECURSO "
            lstrSQL &= " , COALESCE(FONTERECURSO.dsFonteRecurso, '') AS  DS_FONTE_RECURSO "
            lstrSQL &= " , CD_APLICACAO "
            lstrSQL &= " , COALESCE(CODIGOAPLICACAO.nmAplicacao, '') AS DS_APLICACAO "

            lstrSQL &= " , INC_I.DESCRICAO_LOTE  AS NM_LOTE "
            lstrSQL &= " , DSMATERIAL"

            lstrSQL &= " , sgUnidadeMedida AS UNIDADE_MEDIDA"

        Else
            ' The price-table mode fills the expense columns with constant 0 or '' values, so the
            ' column set matches the normal mode.
            lstrSQL &= " , 0 AS CD_DESPESA "
            lstrSQL &= " , '' AS DS_DESPESA "
            lstrSQL &= " , 0 AS CD_FONTE_RECURSO "
            lstrSQL &= " , '' AS DS_FONTE_RECURSO "
            lstrSQL &= " , 0 AS CD_APLICACAO "
            lstrSQL &= " , '' AS DS_APLICACAO "

            ' In this mode the lot name and material description come from the price-table joins
            ' added further down.
            lstrSQL &= " , TAB_PRO.NM_Lote "
            lstrSQL &= " , TAB.DS_TABELA AS DSMATERIAL"

            lstrSQL &= " , '' AS UNIDADE_MEDIDA"

        End If

        lstrSQL &= " , QT_ITEM"
        lstrSQL &= " , VL_UNITARIO"
        ' The item total is rounded to cents. For example, 3 × 2.333 = 6.999 becomes 7.00.
        lstrSQL &= " , ROUND(QT_ITEM * VL_UNITARIO,2) as VL_Total_Item"
        lstrSQL &= " , DT_ANO_INSTRUMENTO_CONTRATUAL"
        lstrSQL &= " , NR_INSTRUMENTO_CONTRATUAL"
        lstrSQL &= " , CD_UG "

        lstrSQL &= " , CD_FORNECEDOR"
        lstrSQL &= " , FORNECEDOR.nrCGCCPF AS ecvCGCCPF"
        lstrSQL &= " , FORNECEDOR.nmFantasia AS NM_FANTASIA"
        lstrSQL &= " , FORNECEDOR.nmFornecedor AS NM_FORNECDOR"
        lstrSQL &= " , CONTRATO_ITEM.DT_ANO_PROCESSO, CONTRATO_ITEM.NR_PROCESSO"
        lstrSQL &= " , PROCESSOLICITATORIO.nrModalidade AS NR_MODALIDADE"

        ' Maps person-type codes 1, 2 and 3 to labels. Any other value, including null, falls to
        ' ELSE.
        lstrSQL &= " , CASE WHEN FORNECEDOR.inPessoaFisicaJuridica = 1 THEN  'FÍSICA'"
        lstrSQL &= "     WHEN FORNECEDOR.inPessoaFisicaJuridica = 2 THEN 'JURÍDICA'"
        lstrSQL &= "     WHEN FORNECEDOR.inPessoaFisicaJuridica = 3 THEN 'FÍSICA-ESTRANGEIRO'"
        lstrSQL &= "   ELSE 'INTERNACIONAL-EMPRESAS' END "
        lstrSQL &= "   AS tpPessoa "

        lstrSQL &= " , TipoProcesso.dsTpProcesso as tp_Modalidade "

        If Not parTabelaPreco Then
            ' These placeholders stand in for the price-table columns so the normal mode has the
            ' same shape as the price-table mode.
            lstrSQL &= " , 0 AS CD_TABELA"
            lstrSQL &= " , '' AS DS_TABELA"
            lstrSQL &= " , '' AS DS_ORGAO"
            lstrSQL &= " , '' AS DT_ATUALIZACAO"
            lstrSQL &= " , '' AS DT_INICIO_VIGENCIA"
            lstrSQL &= " , '' AS DT_INICIO_VIGENCIA"
            lstrSQL &= " , 0 AS VL_PERCENTUAL"
            lstrSQL &= " , 0 AS VL_ESTIMADO"

            lstrSQL &= "  FROM CONTRATO_ITEM "

            ' The expense lookups are LEFT JOINs, so an item whose expense has no category, source
            ' or application still appears. COALESCE then turns the missing descriptions into ''.
            lstrSQL &= "  LEFT JOIN DESPESA"
            lstrSQL &= "         ON CONTRATO_ITEM.DT_ANO_INSTRUMENTO_CONTRATUAL = DESPESA.dtAno "
            lstrSQL &= "        AND CONTRATO_ITEM.CD_DESPESA = DESPESA.cdDespesa "

            lstrSQL &= "  LEFT JOIN CATEGORIAECONOMICA "
            lstrSQL &= "         ON DESPESA.dtAno = CATEGORIAECONOMICA.dtAno "
            lstrSQL &= "        AND DESPESA.cdCategoriaEconomica = CATEGORIAECONOMICA.cdCategoriaEconomica "

            lstrSQL &= "  LEFT JOIN FONTERECURSO "
            lstrSQL &= "         ON DESPESA.dtAno = FONTERECURSO.dtAno "
            lstrSQL &= "        AND DESPESA.cdFonteRecurso = FONTERECURSO.cdFonteRecurso "

            lstrSQL &= "  LEFT JOIN CODIGOAPLICACAO"
            lstrSQL &= "         ON DESPESA.dtAno = CODIGOAPLICACAO.dtAno "
            lstrSQL &= "        AND DESPESA.cdAplicacao = CODIGOAPLICACAO.cdAplicacao"

            ' PL additionally requires the process's unit to equal the item's CD_UG, and it
            ' supplies the PKID used for INSCON_ITEM. The unaliased PROCESSOLICITATORIO join
            ' further down supplies nrModalidade.
            lstrSQL &= " INNER JOIN PROCESSOLICITATORIO PL ON PL.dtAnoProcesso = CONTRATO_ITEM.DT_ANO_PROCESSO "
            lstrSQL &= " 								AND PL.cdTipoProcesso = CONTRATO_ITEM.CD_TIPO_PROCESSO  "
            lstrSQL &= " 								AND PL.nrProcesso = CONTRATO_ITEM.NR_PROCESSO  "
            lstrSQL &= " 								AND PL.cdUnidadeGestora = CONTRATO_ITEM.CD_UG  "

            lstrSQL &= " left join TipoProcesso on "
            lstrSQL &= "      TipoProcesso.cdTpProcesso = PL.cdTipoProcesso "
            lstrSQL &= "  and TipoProcesso.cdTpModalidade = PL.cdTipoModalidade "

            ' These are inner joins, so an item with no matching INSCON_ITEM row, product, unit of
            ' measure or supplier is left out of the result.
            lstrSQL &= " INNER JOIN INSCON_ITEM INC_I ON INC_I.ID_PROCESSOLICITATORIO = PL.PKID "
            lstrSQL &= " 	AND INC_I.NUMERO_LOTE   = CONTRATO_ITEM.NR_LOTE  "
            lstrSQL &= " 	AND INC_I.NUMERO_ITEM = CONTRATO_ITEM.NR_ITEM  "
            lstrSQL &= " 	AND INC_I.CODIGO_MATERIAL = CONTRATO_ITEM.CD_MATERIAL  "

            lstrSQL &= " INNER JOIN PRODUTO"
            lstrSQL &= "    ON CONTRATO_ITEM.CD_MATERIAL = PRODUTO.cdMaterial"

            lstrSQL &= " INNER JOIN UNIDADEMEDIDA"
            lstrSQL &= "    ON PRODUTO.cdUnidadeMedida = UNIDADEMEDIDA.cdUnidadeMedida"

            lstrSQL &= " INNER JOIN FORNECEDOR"
            lstrSQL &= "    ON CONTRATO_ITEM.CD_FORNECEDOR = FORNECEDOR.cdFornecedor"

            lstrSQL &= " INNER JOIN PROCESSOLICITATORIO"
            lstrSQL &= "    ON CONTRATO_ITEM.DT_ANO_PROCESSO = PROCESSOLICITATORIO.dtAnoProcesso"
            lstrSQL &= "   AND CONTRATO_ITEM.NR_PROCESSO = PROCESSOLICITATORIO.nrProcesso"
            lstrSQL &= "   AND CONTRATO_ITEM.CD_TIPO_PROCESSO = PROCESSOLICITATORIO.cdTipoProcesso"

        Else

            ' In price-table mode the table fields come from TABELA_PRECO and the percentage comes
            ' from the supplier's proposal for that lot and item.
            lstrSQL &= " , TAB.CD_TABELA"
            lstrSQL &= " , TAB.DS_TABELA"
            lstrSQL &= " , TAB.DS_ORGAO"
            lstrSQL &= " , TAB.DT_ATUALIZACAO"
            lstrSQL &= " , TAB.DT_INICIO_VIGENCIA"
            lstrSQL &= " , TAB.DT_INICIO_VIGENCIA"
            lstrSQL &= " , PRO.VL_PERCENTUAL_PROPOSTA AS VL_PERCENTUAL"
            lstrSQL &= " , TAB_PRO.VL_ESTIMADO"

            lstrSQL &= " FROM CONTRATO_ITEM "
            lstrSQL &= "  INNER JOIN FORNECEDOR"
            lstrSQL &= "     ON CONTRATO_ITEM.CD_FORNECEDOR = FORNECEDOR.cdFornecedor"

            lstrSQL &= "  INNER JOIN PROCESSOLICITATORIO"
            lstrSQL &= "     ON CONTRATO_ITEM.DT_ANO_PROCESSO = PROCESSOLICITATORIO.dtAnoProcesso"
            lstrSQL &= "     AND CONTRATO_ITEM.NR_PROCESSO = PROCESSOLICITATORIO.nrProcesso"
            lstrSQL &= "     AND CONTRATO_ITEM.CD_TIPO_PROCESSO = PROCESSOLICITATORIO.cdTipoProcesso"

            lstrSQL &= " left join TipoProcesso on "
            lstrSQL &= "      TipoProcesso.cdTpProcesso = PROCESSOLICITATORIO.cdTipoProcesso "
            lstrSQL &= "  and TipoProcesso.cdTpModalidade = PROCESSOLICITATORIO.cdTipoModalidade "

            ' The process price-table row is matched by lot, with NR_SEQUENCIA equal to the item
            ' number. An item with no matching price-table row, price table or proposal is
            ' excluded by these inner joins.
            lstrSQL &= " INNER JOIN TABELA_PRECO_PROCESSO AS TAB_PRO"
            lstrSQL &= "     ON TAB_PRO.DT_ANO_PROCESSO = CONTRATO_ITEM.dt_Ano_Processo"
            lstrSQL &= "     AND TAB_PRO.NR_PROCESSO = CONTRATO_ITEM.nr_Processo"
            lstrSQL &= "     AND TAB_PRO.NR_LOTE = CONTRATO_ITEM.NR_LOTE"
            lstrSQL &= "     AND TAB_PRO.NR_SEQUENCIA = CONTRATO_ITEM.NR_ITEM"

            lstrSQL &= " INNER JOIN TABELA_PRECO AS TAB"
            lstrSQL &= "     ON TAB.PKID = CONTRATO_ITEM.FK_TABELA_PRECO"

            lstrSQL &= " INNER JOIN PROPOSTA AS PRO"
            lstrSQL &= "     ON PRO.dtAnoProcesso = CONTRATO_ITEM.DT_ANO_PROCESSO"
            lstrSQL &= "     AND PRO.nrProcesso = CONTRATO_ITEM.NR_PROCESSO"
            lstrSQL &= "     AND PRO.cdFornecedor = CONTRATO_ITEM.CD_FORNECEDOR"
            lstrSQL &= "     AND PRO.Lote = CONTRATO_ITEM.NR_LOTE"
            lstrSQL &= "     AND PRO.nrItemProposta = CONTRATO_ITEM.NR_ITEM"

        End If

        ' This filter is shared by both modes. Because the parameters are Short and Integer, the
        ' concatenation always produces numeric literals.
        lstrSQL &= " WHERE CONTRATO_ITEM.DT_ANO_INSTRUMENTO_CONTRATUAL = " & pardtAnoContrato
        lstrSQL &= "   AND CONTRATO_ITEM.NR_INSTRUMENTO_CONTRATUAL = " & parnrContrato

        ' The sort uses the output column names. In price-table mode CD_DESPESA and
        ' CD_FONTE_RECURSO are constant 0, so rows are in practice ordered by lot and then item.
        lstrSQL &= " ORDER BY CD_DESPESA "
        lstrSQL &= "        , CD_FONTE_RECURSO "
        lstrSQL &= "        , NR_LOTE "
        lstrSQL &= "        , NR_ITEM "

        Return lstrSQL

    End Function

    ''' <summary>
    ''' There is no return type, so the function returns Object holding the SQL string. It lists the
    ''' suppliers on the attendance list of one process.
    ''' </summary>
    Public Function funSnapshot_Presentes(pdtAnoProcesso, pNrProcesso, pcdTipoProcesso)

        Try

            glbSQL = "SELECT ListaPresenca.cdFornecedor, Fornecedor.nmFornecedor, Fornecedor.nmFantasia,"
            ' When nrDocumentoEstrangeiro is '0', the CGC/CPF number is formatted by STR to width
            ' 14, right-aligned with leading spaces: an 11-digit CPF gets three spaces. Otherwise,
            ' including when the foreign document is null, the foreign document value is returned.
            glbSQL &= " IIF(Fornecedor.nrDocumentoEstrangeiro = '0', "
            glbSQL &= "      STR(Fornecedor.nrCGCCPF,14), "
            glbSQL &= "     Fornecedor.nrDocumentoEstrangeiro) as ecvCGCCPF, "

            ' These labels use different wording and capitalization from those in
            ' funSnapshot_ContratoItem.
            glbSQL &= " CASE WHEN Fornecedor.inPessoaFisicaJuridica = 1 THEN 'Física'"
            glbSQL &= " WHEN Fornecedor.inPessoaFisicaJuridica = 2 THEN 'Jurídica'"
            glbSQL &= " WHEN Fornecedor.inPessoaFisicaJuridica = 3 THEN 'Pessoa Física-Estrangeiro'"
            glbSQL &= " ELSE 'Identificação Internacional-Empresa'"
            glbSQL &= " END  as TpPessoa"

            ' The comma join combined with the cdFornecedor equality below acts as an inner join,
            ' so entries whose supplier is missing are dropped.
            glbSQL &= " FROM ListaPresenca, Fornecedor"

            glbSQL &= " WHERE ListaPresenca.cdFornecedor = Fornecedor.cdFornecedor "
            glbSQL &= " AND ListaPresenca.cdTipoProcesso = " & pcdTipoProcesso
            glbSQL &= " AND ListaPresenca.dtAnoProcesso = " & pdtAnoProcesso
            glbSQL &= " AND ListaPresenca.nrProcesso = " & pNrProcesso
            ' Only rows whose presence flag is exactly -1 are listed. Any other value, including
            ' null, is excluded.
            glbSQL &= " AND ListaPresenca.inPresenca = -1"

            funSnapshot_Presentes = glbSQL

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Lists the expense lines of one process for one fiscal year, ordered by expense code. The
    ''' managing unit is reached through DESPESA's own unit rather than through the process.
    ''' </summary>
    Public Function funSnapshot_ProcessoDespesa(pdtAnoProcesso, pNrProcesso, pcdTipoProcesso, pAnoExercicio) As String

        Try

            glbSQL = "SELECT ProcessoDespesa.*, "
            glbSQL &= " RIGHT('0000' + CAST(ug.cdUnidadeGestora AS VARCHAR) ,4) AS cdUnidadeGestora,"
            glbSQL &= " UG.dsUnidadeGestora"
            glbSQL &= " FROM ProcessoDespesa "
            glbSQL &= " INNER JOIN DESPESA"
            glbSQL &= " ON PROCESSODESPESA.cdDespesa = DESPESA.cdDespesa"
            glbSQL &= " AND PROCESSODESPESA.dtAnoExercicio = DESPESA.dtAno"

            glbSQL &= " INNER JOIN UNIDADEGESTORA UG"
            glbSQL &= "         ON UG.cdUnidadeGestora = DESPESA.cdUnidadeGestora "
            ' The unit's year row is chosen as the latest one at or before pAnoExercicio, not the
            ' process year, so the same process can show different unit descriptions for different
            ' fiscal years.
            glbSQL &= "        AND UG.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
            glbSQL &= "                        WHERE UG2.cdUnidadeGestora =  UG.cdUnidadeGestora "
            glbSQL &= "                          AND UG2.dtAno <= " & pAnoExercicio
            glbSQL &= "                       )"

            glbSQL &= " where PROCESSODESPESA.dtAnoProcesso = " & pdtAnoProcesso
            glbSQL &= " and PROCESSODESPESA.nrProcesso = " & pNrProcesso
            glbSQL &= " and PROCESSODESPESA.cdTipoProcesso = " & pcdTipoProcesso
            glbSQL &= " and processodespesa.dtAnoExercicio = " & pAnoExercicio
            glbSQL &= " ORDER BY ProcessoDespesa.cdDespesa "

            funSnapshot_ProcessoDespesa = glbSQL

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

#End Region

End Module
