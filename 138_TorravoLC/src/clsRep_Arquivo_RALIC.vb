''' <summary>
''' Builds the records of one bidding process for a report file, with one builder class per record
''' type, all reading from SQL Server through clsQuery. Detalhamento10 runs a single query for the
''' process and turns its first row into the header record, applying rules keyed on TCE codes.
''' Detalhamento11 then reads the works linked to the process, and Detalhamento12 reads the
''' locations of one type 11 record. Both copy the organ, unit, lot and public-asset values from the
''' records built before them, so type 10 must be built first and each type 11 record feeds one call
''' for type 12. When 11 or 12 find no rows, they add an error occurrence to the shared
''' clsPC_BaseArquivo.glfListaOcorrencias list and return an empty list; Detalhamento99 only returns
''' a new record.
''' </summary>
Public Class clsRep_Arquivo_RALIC
    Public Class Detalhamento10
        ''' <summary>
        ''' Returns the SQL text for one process. The reference year, country and state codes,
        ''' cadastre type id and process PKID are put straight into the text with String.Format, so
        ''' each must render as a plain SQL number for the statement to parse.
        ''' </summary>
        Private Shared Function _retornaSql(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, pSicomModuloEdital As clsObj_Sicom_Modulo_Edital) As String
            Dim mySql As New Text.StringBuilder(String.Empty)

            ' The annulment and revocation flags are -1 when a matching ANULACAO or REVOGACAO row
            ' exists and 0 otherwise, -1 being Visual Basic's True. A missing reason becomes an
            ' empty string, never NULL.
            mySql.AppendLine(" SELECT CASE COALESCE(A.ID_PROCESSO_LICITATORIO, 0) WHEN 0 THEN 0 ELSE -1 END AS ProcessoEstaAnulado, COALESCE(A.dsAnulacao, '') AS MotivoAnulacaoProcesso, ")
            mySql.AppendLine("        CASE COALESCE(R.ID_PROCESSO_LICITATORIO, 0) WHEN 0 THEN 0 ELSE -1 END AS ProcessoEstaRevogado, COALESCE(R.dsRevogacao, '') AS MotivoRevogacaoProcesso, ")
            mySql.AppendLine("        M_TCE.CD_MODALIDADE_TCE AS CodigoModalidadeTce, PL.inRegistroPreco AS ProcessoEhRegistroPreco, PC_TCE.LINK_PUBLICACAO_PROCESSO_TCE AS LinkPublicacao, ")
            ' The object text is cut to 500 characters by the CAST before it reaches the record.
            mySql.AppendLine("        TL.cdTipoLicitacaoTCE AS CodigoTipoLicitacaoTce, FP_TCE.CD_FINALIDADE_PROCESSO_TCE AS CodigoFinalidadeTce, CAST(PL.dsObjeto AS varchar(500)) AS DescricaoObjeto, ")
            mySql.AppendLine("        RC.cdRegimeTCE AS CodigoRegimeExecucaoObraTce, ")

            ' The three branches differ only in which item table is summed; the two subquery
            ' aliases must stay the same because GerarDetalhamento reads them by name. Each item's
            ' quantity times quotation is rounded to two places before summing: items of 3 ×
            ' 10.555 and 2 × 5.00 give 31.67 + 10.00 = 41.67.
            If pSicomModuloEdital.EhConcessao Then
                mySql.AppendLine("       (SELECT SUM(ROUND(I.qtdeItem * I.VlCotacaoItem, 2)) ")
                mySql.AppendLine("        FROM ItemConcessao I ")
                mySql.AppendLine("         WHERE I.dtAnoProcesso = PL.dtAnoProcesso ")
                mySql.AppendLine("           AND I.cdTipoProcesso = PL.cdTipoProcesso ")
                mySql.AppendLine("           AND I.nrProcesso = PL.nrProcesso ) AS ValorCotacao, ")

                ' COUNT(DISTINCT) ignores NULL lots, so items in lots 1, 1 and 2 give 2, and a
                ' process whose items have no lot gives 0.
                mySql.AppendLine("       (SELECT COUNT(DISTINCT I.Lote) ")
                mySql.AppendLine("        FROM ItemConcessao I ")
                mySql.AppendLine("         WHERE I.dtAnoProcesso = PL.dtAnoProcesso ")
                mySql.AppendLine("           AND I.cdTipoProcesso = PL.cdTipoProcesso ")
                mySql.AppendLine("           AND I.nrProcesso = PL.nrProcesso ) AS QuantidadeLotes, ")
            ElseIf pSicomModuloEdital.EhDescontoSobreTabelaPreco Then

                ' Price-table rows carry no quantity, so only their estimated value is rounded and
                ' summed; lots use the NR_LOTE column of that table.
                mySql.AppendLine("       (SELECT SUM(ROUND(I.VL_ESTIMADO, 2)) ")
                mySql.AppendLine("        FROM TABELA_PRECO_PROCESSO I ")
                mySql.AppendLine("         WHERE I.DT_ANO_PROCESSO = PL.dtAnoProcesso ")
                mySql.AppendLine("           AND I.CD_TIPO_PROCESSO = PL.cdTipoProcesso ")
                mySql.AppendLine("           AND I.NR_PROCESSO = PL.nrProcesso ) AS ValorCotacao, ")

                mySql.AppendLine("       (SELECT COUNT(DISTINCT I.NR_LOTE) ")
                mySql.AppendLine("        FROM TABELA_PRECO_PROCESSO I ")
                mySql.AppendLine("         WHERE I.DT_ANO_PROCESSO = PL.dtAnoProcesso ")
                mySql.AppendLine("           AND I.CD_TIPO_PROCESSO = PL.cdTipoProcesso ")
                mySql.AppendLine("           AND I.NR_PROCESSO = PL.nrProcesso ) AS QuantidadeLotes, ")

            Else
                ' Default case for processes that are neither concession nor price-table discount:
                ' items of the object table, same arithmetic as the concession branch.
                mySql.AppendLine("       (SELECT SUM(ROUND(I.qtItemObjeto * I.VlCotacaoItem, 2)) ")
                mySql.AppendLine("        FROM ItemObjeto I ")
                mySql.AppendLine("         WHERE I.dtAnoProcesso = PL.dtAnoProcesso ")
                mySql.AppendLine("           AND I.cdTipoProcesso = PL.cdTipoProcesso ")
                mySql.AppendLine("           AND I.nrProcesso = PL.nrProcesso ) AS ValorCotacao, ")

                mySql.AppendLine("       (SELECT COUNT(DISTINCT I.Lote) ")
                mySql.AppendLine("        FROM ItemObjeto I ")
                mySql.AppendLine("         WHERE I.dtAnoProcesso = PL.dtAnoProcesso ")
                mySql.AppendLine("           AND I.cdTipoProcesso = PL.cdTipoProcesso ")
                mySql.AppendLine("           AND I.nrProcesso = PL.nrProcesso ) AS QuantidadeLotes, ")
            End If

            ' BDI and reference date come from the derived table Item joined below, so they are
            ' NULL when the process has no row in any of the three item tables.
            mySql.AppendLine("     Item.PC_BDI_ESTIMADO AS PercentualBdi,")
            ' Month and year are returned apart and joined into one number in GerarDetalhamento.
            mySql.AppendLine("     MONTH(Item.DT_REFERENCIA_VALOR_ESTIMADO) AS MesReferenciaOrcamento, ")
            mySql.AppendLine("     YEAR(Item.DT_REFERENCIA_VALOR_ESTIMADO) AS AnoReferenciaOrcamento,")
            mySql.AppendLine("     OR_TCE.CODIGO AS CodigoOrigemRecursoTce,")
            mySql.AppendLine("     PC_TCE.DESCRICAO_ORIGEM_RECURSO_TCE AS DescricaoOrigemRecursoTce,")

            ' Organ, unit and department come from the parameter table IAMG; they feed
            ' RetornaCodigoUnidade in GerarDetalhamento.
            mySql.AppendLine("     TCL_TCE.CODIGO AS CodigoTipoCadastroLicitacaoTce,")
            mySql.AppendLine("     IAMG.cdOrgaoOrcamentario,")
            mySql.AppendLine("     IAMG.cdUnidade,")
            mySql.AppendLine("     IAMG.cdDepartamento,")

            mySql.AppendLine("     LL_TCE.CODIGO as codigoLeiTce,")
            mySql.AppendLine("     LL.CODIGO as codigoLeiLC,")

            ' A process with no complement row, or a NULL flag, reads as 0.
            mySql.AppendLine("     COALESCE(PC.FL_UTILIZA_RITO_PROCESSUAL_LEI_14133,0) as FL_UTILIZA_RITO_PROCESSUAL_LEI_14133, ")

            ' Gives -1 when the process has no PNCP dispute mode, otherwise the mapped TCE mode
            ' code, which is still NULL when that PNCP mode has no TCE mapping.
            mySql.AppendLine("     CASE ")
            mySql.AppendLine("         WHEN MD_PNCP.CODIGO IS NULL ")
            mySql.AppendLine("             THEN  -1 ")
            mySql.AppendLine("         ELSE MD_TCE.CODIGO ")
            mySql.AppendLine("     END AS codigoModoDisputaTce ")

            mySql.AppendLine(" FROM PROCESSOLICITATORIO PL ")

            ' Complement and TCE data are left joins, so a process without them still returns a
            ' row with NULL columns.
            mySql.AppendLine(" LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON(PC.FK_PROCESSOLICITATORIO = PL.PKID) ")

            mySql.AppendLine(" LEFT JOIN PROCESSOLICITATORIO_TCE_MG PC_TCE ON(PC_TCE.ID_PROCESSOLICITATORIO = PL.PKID) ")
            mySql.AppendLine(" LEFT JOIN ANULACAO A ON(A.ID_PROCESSO_LICITATORIO = PL.PKID) ")
            mySql.AppendLine(" LEFT JOIN REVOGACAO R ON(R.ID_PROCESSO_LICITATORIO = PL.PKID) ")
            ' The parameter table lives in another database whose name comes from
            ' clsTceMg.RetornaNomeBaseUEMcetil_MG; the double dot takes that database's default
            ' schema. It is matched on organ, purchase purpose and the filter's reference year, so
            ' with no parameter row for that year the organ, unit and department columns come back
            ' NULL.
            mySql.AppendLine(String.Format(" LEFT JOIN {0}..MG_ParamLC_OrgaoUnidRespProc IAMG ON(IAMG.cdOrgao = PL.cdUnidadeGestora ", clsTceMg.RetornaNomeBaseUEMcetil_MG))
            mySql.AppendLine("                                                                                    AND IAMG.cdFinalidade = PL.tpCompra ")
            mySql.AppendLine(String.Format("                                                                                   AND IAMG.exercicio = {0}) ", pOpcoesFiltro.AnoReferencia))

            ' For each process, each of the three item tables contributes its one item with the
            ' highest estimated BDI, and UNION merges the three sets before the join attaches them
            ' by year, type and number. The price-table source takes its reference date from the
            ' price table's start of validity.
            mySql.AppendLine(" LEFT JOIN (SELECT I.dtAnoProcesso, ")
            mySql.AppendLine("                   I.cdTipoProcesso, ")
            mySql.AppendLine("                   I.nrProcesso, ")
            mySql.AppendLine("                   I.PC_BDI_ESTIMADO, ")
            mySql.AppendLine("                   I.DT_REFERENCIA_VALOR_ESTIMADO ")
            mySql.AppendLine("            FROM ItemObjeto I ")
            ' The correlated TOP 1 with ORDER BY DESC keeps one row per process and table; when
            ' several items share the top BDI, this ordering alone does not fix which one is kept.
            mySql.AppendLine("            WHERE I.ID = (SELECT TOP 1 I2.ID ")
            mySql.AppendLine("                         FROM ItemObjeto I2 ")
            mySql.AppendLine("                          WHERE I2.dtAnoProcesso = I.dtAnoProcesso ")
            mySql.AppendLine("                            AND I2.cdTipoProcesso = I.cdTipoProcesso ")
            mySql.AppendLine("                            AND I2.nrProcesso = I.nrProcesso ")
            mySql.AppendLine("                          ORDER BY I2.PC_BDI_ESTIMADO DESC) ")
            ' UNION also drops rows identical in all five columns, so the same item data from two
            ' tables collapses to one row.
            mySql.AppendLine("            UNION ")
            mySql.AppendLine("            SELECT I.dtAnoProcesso, ")
            mySql.AppendLine("                   I.cdTipoProcesso, ")
            mySql.AppendLine("                   I.nrProcesso, ")
            mySql.AppendLine("                   I.PC_BDI_ESTIMADO, ")
            mySql.AppendLine("                   I.DT_REFERENCIA_VALOR_ESTIMADO ")
            mySql.AppendLine("            FROM ItemConcessao I ")
            mySql.AppendLine("            WHERE I.ID = (SELECT TOP 1 I2.ID ")
            mySql.AppendLine("                         FROM ItemConcessao I2 ")
            mySql.AppendLine("                          WHERE I2.dtAnoProcesso = I.dtAnoProcesso ")
            mySql.AppendLine("                            AND I2.cdTipoProcesso = I.cdTipoProcesso ")
            mySql.AppendLine("                            AND I2.nrProcesso = I.nrProcesso ")
            mySql.AppendLine("                          ORDER BY I2.PC_BDI_ESTIMADO DESC) ")

            mySql.AppendLine("            UNION ")

            mySql.AppendLine("            SELECT I.DT_ANO_PROCESSO AS dtAnoProcesso, ")
            mySql.AppendLine("                   I.CD_TIPO_PROCESSO AS cdTipoProcesso, ")
            mySql.AppendLine("                   I.NR_PROCESSO AS nrProcesso, ")
            mySql.AppendLine("                   I.PC_BDI_ESTIMADO, ")
            mySql.AppendLine("                   T.DT_INICIO_VIGENCIA AS DT_REFERENCIA_VALOR_ESTIMADO")
            mySql.AppendLine("             FROM TABELA_PRECO_PROCESSO I ")
            mySql.AppendLine("            INNER JOIN TABELA_PRECO T")
            mySql.AppendLine("               ON T.PKID = I.FK_TABELA_PRECO")
            mySql.AppendLine("            WHERE I.PKID = (SELECT TOP 1 I2.PKID ")
            mySql.AppendLine("                           FROM TABELA_PRECO_PROCESSO I2 ")
            mySql.AppendLine("                            WHERE I2.DT_ANO_PROCESSO = I.DT_ANO_PROCESSO ")
            mySql.AppendLine("                              AND I2.CD_TIPO_PROCESSO = I.CD_TIPO_PROCESSO ")
            mySql.AppendLine("                              AND I2.NR_PROCESSO = I.NR_PROCESSO ")
            ' The derived table is left joined, so processes without items are kept.
            mySql.AppendLine("                            ORDER BY I2.PC_BDI_ESTIMADO DESC)) AS Item ON(Item.dtAnoProcesso = PL.dtAnoProcesso ")
            mySql.AppendLine("                                                                      AND Item.cdTipoProcesso = PL.cdTipoProcesso ")
            mySql.AppendLine("                                                                      AND Item.nrProcesso = PL.nrProcesso) ")
            ' Inner join on eight columns, with electronic defaulting to 0: if no modality row
            ' matches all of them, the query returns nothing and GerarDetalhamento returns
            ' Nothing.
            mySql.AppendLine(" INNER JOIN MODALIDADE M ON M.CD_TIPO_PROCESSO = PL.cdTipoProcesso ")
            mySql.AppendLine("                        AND M.CD_TIPO_MODALIDADE = PL.cdTipoModalidade ")
            mySql.AppendLine("                        AND M.FL_REGISTRO_PRECO = PL.inRegistroPreco ")
            mySql.AppendLine("                        AND M.FL_CREDENCIAMENTO = PL.inCredenciamento ")
            mySql.AppendLine("                        AND M.FL_PREGAO_ELETRONICO = PL.inPregaoEletronico ")
            mySql.AppendLine("                        AND M.FL_CONCESSAO = PL.idConcessao ")
            mySql.AppendLine("                        AND M.FL_ELETRONICA = COALESCE(PC.IN_ELETRONICA, 0) ")
            mySql.AppendLine("                        AND M.ID_LEI_LICITACAO = PL.ID_LEI_LICITACAO ")
            mySql.AppendLine(" INNER JOIN MODALIDADE_TCE M_TCE ON M_TCE.PKID = M.FK_MODALIDADE_TCE ")
            ' The purpose lookup is scoped to the country and state codes of the filter options,
            ' then mapped to its TCE code by the next join.
            mySql.AppendLine(String.Format(" INNER JOIN FINALIDADE_PROCESSO FP ON(FP.CD_PAIS = {0} ", pOpcoesFiltro.CodigoPais))
            mySql.AppendLine(String.Format("                                  AND FP.CD_UF = {0} ", pOpcoesFiltro.CodigoUf))
            mySql.AppendLine("                                   AND FP.CD_FINALIDADE_PROCESSO = PL.tpCompra) ")
            mySql.AppendLine(" INNER JOIN FINALIDADE_PROCESSO_TCE FP_TCE ON(FP_TCE.PKID = FP.FK_FINALIDADE_PROCESSO_TCE) ")
            ' Inner join: a process whose bidding type is not registered yields no row.
            mySql.AppendLine(" INNER JOIN TIPOLICITACAO TL ON(TL.cdTipoLicitacao = PL.cdTipoLicitacao) ")
            mySql.AppendLine(" LEFT JOIN REGIMECONTRATACAO RC ON(RC.cdRegime = PL.cdRegimeContratacao) ")
            mySql.AppendLine(" LEFT JOIN ORIGEM_RECURSO_TCE OR_TCE ON(OR_TCE.ID = PC_TCE.ID_ORIGEM_RECURSO_TCE) ")

            ' Joined to a constant id from the module, not to a process column, so every row gets
            ' the same cadastre type; an id with no row empties the whole result.
            mySql.AppendLine(String.Format(" INNER JOIN TIPO_CADASTRO_LICITACAO_TCE TCL_TCE ON(TCL_TCE.ID = {0} )", pSicomModuloEdital.IdTipoCadastroLicitacao))

            ' Both law joins are inner, so the process's law must have a TCE law mapped.
            mySql.AppendLine(" INNER JOIN LEI_LICITACAO LL ON LL.ID = PL.ID_LEI_LICITACAO ")
            mySql.AppendLine(" INNER JOIN LEI_LICITACAO_TCE LL_TCE ON LL_TCE.ID = LL.ID_LEI_LICITACAO_TCE ")
            mySql.AppendLine(" LEFT JOIN TIPO_FUNDAMENTACAO AS TF ON (TF.PKID = PC.FK_TIPO_FUNDAMENTACAO) ")

            ' Dispute mode is left joined twice so a process without one still returns a row; the
            ' CASE above then yields -1.
            mySql.AppendLine(" LEFT JOIN PNCP_MODO_DISPUTA MD_PNCP ON MD_PNCP.ID = PC.ID_PNCP_MODO_DISPUTA ")
            mySql.AppendLine(" LEFT JOIN MODO_DISPUTA_TCE MD_TCE ON MD_TCE.ID = MD_PNCP.ID_MODO_DISPUTA_TCE ")

            ' The filter is on one PKID and only the first row is read later, so the ORDER BY
            ' matters only when the joins produce several rows for that process.
            mySql.AppendLine(String.Format(" WHERE PL.PKID = {0} ", pSicomModuloEdital.IdProcessoLicitatorio))
            mySql.AppendLine(" ORDER BY PL.dtAnoProcesso, PL.nrProcesso ")

            Return mySql.ToString
        End Function

        ''' <summary>
        ''' Builds the type 10 record from the first row of the query and returns Nothing when there
        ''' is no row. Locals start at 0, empty or Nothing and are overwritten only by the
        ''' code-dependent rules below.
        ''' </summary>
        Public Function GerarDetalhamento(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, pSicomModuloEdital As clsObj_Sicom_Modulo_Edital) As clsObj_Arquivo_RALIC.Detalhamento_10
            Dim myDetalhamento10 As clsObj_Arquivo_RALIC.Detalhamento_10 = Nothing

            ' Using disposes the query object even when Open or a field read throws.
            Using mySql As New Global.[AS].Comum.clsQuery("")

                mySql.Open(_retornaSql(pOpcoesFiltro, pSicomModuloEdital))
                If Not mySql.EOF Then
                    Dim mymotivo As String = String.Empty
                    ' Read once here so the modality rule below can override them.
                    Dim myTipoLicitacao As Short = mySql.Field("CodigoTipoLicitacaoTce").AsShort
                    Dim myNaturezaObjeto As Short = mySql.Field("CodigoFinalidadeTce").AsShort
                    Dim myRegimeExecucaoObra As Short = 0
                    Dim myDscOrigemRecurso As String = String.Empty
                    Dim myBdi As Nullable(Of Decimal) = Nothing
                    Dim myMesExercicioRef As Integer = 0

                    ' A reason is filled only when the cadastre type code is 3. Annulment is
                    ' checked first, so if both rows exist the annulment reason wins. And
                    ' evaluates both sides.
                    If mySql.Field("ProcessoEstaAnulado").AsBoolean And mySql.Field("CodigoTipoCadastroLicitacaoTce").AsShort = 3 Then
                        mymotivo = mySql.Field("MotivoAnulacaoProcesso").AsString
                    ElseIf mySql.Field("ProcessoEstaRevogado").AsBoolean And mySql.Field("CodigoTipoCadastroLicitacaoTce").AsShort = 3 Then
                        mymotivo = mySql.Field("MotivoRevogacaoProcesso").AsString
                    End If

                    ' Modality code 4 forces bidding type and object nature to 0, overriding the
                    ' values read above.
                    If mySql.Field("CodigoModalidadeTce").AsShort = 4 Then
                        myTipoLicitacao = 0
                        myNaturezaObjeto = 0
                    End If

                    ' These rules read the raw purpose field, not myNaturezaObjeto, so they still
                    ' apply after modality 4 has zeroed the nature. Execution regime is kept only
                    ' for purpose codes 1 and 7 and is 0 otherwise.
                    If mySql.Field("CodigoFinalidadeTce").AsShort = 1 Or
                        mySql.Field("CodigoFinalidadeTce").AsShort = 7 Then
                        myRegimeExecucaoObra = mySql.Field("CodigoRegimeExecucaoObraTce").AsShort
                    End If

                    ' The origin description is sent only for origin code 9; for any other code it
                    ' stays empty.
                    If mySql.Field("CodigoOrigemRecursoTce").AsShort = 9 Then
                        myDscOrigemRecurso = mySql.Field("DescricaoOrigemRecursoTce").AsString
                    End If

                    ' BDI is set only for purpose 1; otherwise it stays Nothing, so the record
                    ' carries no value rather than 0.
                    If mySql.Field("CodigoFinalidadeTce").AsShort = 1 Then
                        myBdi = mySql.Field("PercentualBdi").AsDecimal
                    End If

                    If mySql.Field("CodigoFinalidadeTce").AsShort = 1 Or
                        mySql.Field("CodigoFinalidadeTce").AsShort = 7 Then
                        ' Month and year are joined as text with no padding: March 2023 gives "3"
                        ' & "2023" = 32023 and December 2023 gives 122023. For other purposes the
                        ' value stays 0.
                        myMesExercicioRef = CInt(String.Concat(CStr(mySql.Field("MesReferenciaOrcamento").AsShort), CStr(mySql.Field("AnoReferenciaOrcamento").AsShort)))
                    End If

                    ' Process number, edital number, year and publication date come from the
                    ' module object, not the query; exercicioEdital reuses the process year.
                    ' naturezaProcedimento is 2 for price-registration processes and 1 otherwise.
                    ' modoDisputa is 0 unless the TCE law code is 1, and then takes the query
                    ' value, -1 when no PNCP mode exists. The unit code receives the filter's
                    ' department setting with the three IAMG columns.
                    myDetalhamento10 = New clsObj_Arquivo_RALIC.Detalhamento_10() With {
                        .SicomModulo = pSicomModuloEdital,
                        .codOrgaoResp = clsRep_Orgao_Unidade.RetornaCodigoOrgao(pOpcoesFiltro.UnidadeGestoraCP.CodigoUnidadeGestoraTce),
                        .codUnidadeSubResp = clsRep_Orgao_Unidade.RetornaCodigoUnidade(pOpcoesFiltro.ParametrosCpUtilizaDepartamento, mySql.Field("cdOrgaoOrcamentario").AsInteger, mySql.Field("cdUnidade").AsInteger, mySql.Field("cdDepartamento").AsInteger),
                        .codUnidadeSubRespEstadual = String.Empty,
                        .exercicioLicitacao = pSicomModuloEdital.AnoProcesso,
                        .nroProcessoLicitatorio = pSicomModuloEdital.NumeroProcesso.ToString,
                        .tipoCadastradoLicitacao = mySql.Field("CodigoTipoCadastroLicitacaoTce").AsShort,
                        .dscCadastroLicitatorio = mymotivo,
                        .leiLicitacaoTCE = mySql.Field("codigoLeiTce").AsShort,
                        .codModalidadeLicitacao = mySql.Field("CodigoModalidadeTce").AsShort,
                        .naturezaProcedimento = If(mySql.Field("ProcessoEhRegistroPreco").AsBoolean = True, 2S, 1S),
                        .nroEdital = pSicomModuloEdital.NumeroModalidade,
                        .exercicioEdital = pSicomModuloEdital.AnoProcesso,
                        .dtPublicacaoEditalDO = pSicomModuloEdital.Data,
                        .Link = mySql.Field("LinkPublicacao").AsString,
                        .tipoLicitacao = myTipoLicitacao,
                        .modoDisputa = If(mySql.Field("codigoLeiTce").AsShort <> 1, 0, mySql.Field("codigoModoDisputaTce").AsShort),
                        .naturezaObjeto = myNaturezaObjeto,
                        .Objeto = mySql.Field("DescricaoObjeto").AsString,
                        .regimeExecucaoObras = myRegimeExecucaoObra,
                        .vlContratacao = mySql.Field("ValorCotacao").AsDecimal,
                        .bdi = myBdi,
                        .mesExercicioRefOrc = myMesExercicioRef,
                        .origemRecurso = mySql.Field("CodigoOrigemRecursoTce").AsShort,
                        .dscOrigemRecurso = myDscOrigemRecurso,
                        .qtdLotes = mySql.Field("QuantidadeLotes").AsInteger,
                        .leiLicitacaoLC = CType(mySql.Field("codigoLeiLC").AsShort, Global.[AS].Comum.enuLeiLicitacao),
                        .utilizaRitoProcessualLei14133 = mySql.Field("FL_UTILIZA_RITO_PROCESSUAL_LEI_14133").AsBoolean
                    }
                End If
            End Using

            ' Nothing here means no process row matched; callers building types 11 and 12 need a
            ' non-Nothing record.
            Return myDetalhamento10
        End Function
    End Class

    Public Class Detalhamento11
        ''' <summary>
        ''' Builds one type 11 record per row of the works query for the process, copying organ and
        ''' unit codes from the type 10 record. With no rows it logs an error occurrence and returns
        ''' an empty list, never Nothing.
        ''' </summary>
        Public Function GerarDetalhamento(pSicomModuloEdital As clsObj_Sicom_Modulo_Edital, ByVal pDetalhamento10 As clsObj_Arquivo_RALIC.Detalhamento_10) As List(Of clsObj_Arquivo_RALIC.Detalhamento_11)
            Dim myDetalhamento11 As clsObj_Arquivo_RALIC.Detalhamento_11
            Dim myListaDetalhamento11 As New List(Of clsObj_Arquivo_RALIC.Detalhamento_11)

            Using mySql As New Global.[AS].Comum.clsQuery("")
                ' The SQL is built by clsRep_Detalhamento11_RALIC_REDISPI from the process id and
                ' the module object.
                mySql.Open(clsRep_Detalhamento11_RALIC_REDISPI._retornaSql(pSicomModuloEdital.IdProcessoLicitatorio, pSicomModuloEdital))
                ' The outer If separates the no-row case, which must log an occurrence, from the
                ' loop; the loop alone would return the same empty list silently.
                If Not mySql.EOF Then
                    Do While Not mySql.EOF
                        Dim myTipoAtividadeObra As Short = 0
                        Dim myTipoAtividadeServico As Short = 0
                        Dim myDscAtividadeServico As String = String.Empty
                        Dim myTipoAtividadeServEspecializado As Short = 0
                        Dim myDscAtividadeServEspecializado As String = String.Empty

                        ' ClasseObjeto sends the same TipoAtividade column into one of three field
                        ' groups, with a description only for 2 and 3. Any other value leaves all
                        ' three groups at 0 and empty.
                        Select Case mySql.Field("ClasseObjeto").AsShort
                            Case 1
                                myTipoAtividadeObra = mySql.Field("TipoAtividade").AsShort
                            Case 2
                                myTipoAtividadeServico = mySql.Field("TipoAtividade").AsShort
                                myDscAtividadeServico = mySql.Field("DescricaoAtividadeOutros").AsString
                            Case 3
                                myTipoAtividadeServEspecializado = mySql.Field("TipoAtividade").AsShort
                                myDscAtividadeServEspecializado = mySql.Field("DescricaoAtividadeOutros").AsString
                        End Select

                        ' codBemPublico is computed by the REDISPI helper from the function code
                        ' and the public-asset code; idBemPublico is kept raw for the type 12
                        ' query.
                        myDetalhamento11 = New clsObj_Arquivo_RALIC.Detalhamento_11() With {
                            .SicomModulo = pSicomModuloEdital,
                            .codOrgaoResp = pDetalhamento10.codOrgaoResp,
                            .codUnidadeSubResp = pDetalhamento10.codUnidadeSubResp,
                            .codUnidadeSubRespEstadual = pDetalhamento10.codUnidadeSubRespEstadual,
                            .exercicioLicitacao = pSicomModuloEdital.AnoProcesso,
                            .nroProcessoLicitatorio = pSicomModuloEdital.NumeroProcesso.ToString,
                            .codObraLocal = mySql.Field("CodigoObra").AsInteger,
                            .classeObjeto = mySql.Field("ClasseObjeto").AsShort,
                            .tipoAtividadeObra = myTipoAtividadeObra,
                            .tipoAtividadeServico = myTipoAtividadeServico,
                            .dscatividadeServico = myDscAtividadeServico,
                            .tipoAtividadeServEspecializado = myTipoAtividadeServEspecializado,
                            .dscatividadeServEspecializado = myDscAtividadeServEspecializado,
                            .codFuncao = mySql.Field("CodigoFuncao").AsString,
                            .codSubFuncao = mySql.Field("CodigoSubFuncao").AsString,
                            .codBemPublico = clsRep_Detalhamento11_RALIC_REDISPI.ObterCampoCodigoBemPublico(mySql.Field("cdFuncaoParaBemPublico").AsInteger, mySql.Field("CodigoBemPublico").AsInteger),
                            .idBemPublico = mySql.Field("ID_BEM_PUBLICO").AsInteger,
                            .numeroLoteEhValido = mySql.Field("NumeroLoteEhValido").AsBoolean
                        }

                        ' The lot number is assigned only when the row reports more than one lot;
                        ' otherwise nroLote keeps the record's default. This count comes from this
                        ' query, not from pDetalhamento10.qtdLotes.
                        If mySql.Field("QuantidadeLotes").AsInteger > 1 Then
                            myDetalhamento11.nroLote = mySql.Field("NumeroLote").AsInteger
                        End If

                        myListaDetalhamento11.Add(myDetalhamento11)

                        ' MoveNext must stay last in the loop body; without it the loop never
                        ' reaches EOF.
                        mySql.MoveNext()
                    Loop
                Else
                    ' The header identifies the process by unit, year and number, and the
                    ' occurrence is filed as Erro in the shared list while generation continues.
                    Dim myMsgCabecalho As String = clsTceMg.RetornaMensagemPadraoOcorrenciaModuloEdital(pSicomModuloEdital.CodigoUnidadeGestora,
                                                                                                                            pSicomModuloEdital.AnoProcesso,
                                                                                                                            pSicomModuloEdital.NumeroProcesso)

                    Dim myMsgInformativa = "O processo não possuí a vinculação do cadastro de obras com os itens do edital. Para realizar a vinculação, acesse a funcionalidade: Obra/Cadastro de Obras, disponível no módulo processo do LC."
                    clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, myMsgCabecalho, myMsgInformativa))
                End If
            End Using

            Return myListaDetalhamento11
        End Function

    End Class

    Public Class Detalhamento12
        ''' <summary>
        ''' Builds the location records for the work of one type 11 record, so it runs once per type
        ''' 11 record. The query is narrowed by process and type, the work code and public-asset id
        ''' of pDetalhamento11, the lot count of pDetalhamento10 and the lot of pDetalhamento11.
        ''' </summary>
        Public Function GerarDetalhamento(pSicomModuloEdital As clsObj_Sicom_Modulo_Edital,
                                          ByVal pDetalhamento10 As clsObj_Arquivo_RALIC.Detalhamento_10,
                                          ByVal pDetalhamento11 As clsObj_Arquivo_RALIC.Detalhamento_11) As List(Of clsObj_Arquivo_RALIC.Detalhamento_12)
            Dim myDetalhamento12 As clsObj_Arquivo_RALIC.Detalhamento_12
            Dim myListaDetalhamento12 As New List(Of clsObj_Arquivo_RALIC.Detalhamento_12)

            Using mySql As New Global.[AS].Comum.clsQuery("")
                ' The module's process type code is cast to the enum the query builder expects.
                mySql.Open(clsRep_Detalhamento12_RALIC_REDISPI._retornaSql(pSicomModuloEdital.IdProcessoLicitatorio, CType(pSicomModuloEdital.CodigoTipoProcesso, Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso), pDetalhamento11.codObraLocal, pDetalhamento11.idBemPublico, pDetalhamento10.qtdLotes, pDetalhamento11.nroLote))
                If Not mySql.EOF Then
                    Do While Not mySql.EOF
                        ' Raw degree, minute and second parts are stored next to the latitude and
                        ' longitude formatted from the same three fields. codBemPublico and
                        ' nroLote are copied from the type 11 record, not read from this row.
                        myDetalhamento12 = New clsObj_Arquivo_RALIC.Detalhamento_12() With {
                            .SicomModulo = pSicomModuloEdital,
                            .codOrgaoResp = pDetalhamento10.codOrgaoResp,
                            .codUnidadeSubResp = pDetalhamento10.codUnidadeSubResp,
                            .codUnidadeSubRespEstadual = pDetalhamento10.codUnidadeSubRespEstadual,
                            .exercicioProcesso = pSicomModuloEdital.AnoProcesso,
                            .nroProcessoLicitatorio = pSicomModuloEdital.NumeroProcesso.ToString,
                            .codObraLocal = mySql.Field("CodigoObra").AsInteger,
                            .logradouro = mySql.Field("NomeLogradouro").AsString,
                            .numero = mySql.Field("Numero").AsInteger,
                            .bairro = mySql.Field("NomeBairro").AsString,
                            .distrito = mySql.Field("Distrito").AsString,
                            .municipio = mySql.Field("NomeMunicipio").AsString,
                            .cep = mySql.Field("Cep").AsInteger,
                            .grauLatitude = mySql.Field("GrauLatitude").AsShort,
                            .minutoLatitude = mySql.Field("MinutoLatitude").AsShort,
                            .segundoLatitude = mySql.Field("SegundoLatitude").AsDecimal,
                            .grauLongitude = mySql.Field("GrauLongitude").AsShort,
                            .minutoLongitude = mySql.Field("MinutoLongitude").AsShort,
                            .segundoLongitude = mySql.Field("SegundoLongitude").AsDecimal,
                            .latitude = clsTceMg.FormatarCoordenadasGeograficas(mySql.Field("GrauLatitude").AsShort, mySql.Field("MinutoLatitude").AsShort, mySql.Field("SegundoLatitude").AsDecimal),
                            .longitude = clsTceMg.FormatarCoordenadasGeograficas(mySql.Field("GrauLongitude").AsShort, mySql.Field("MinutoLongitude").AsShort, mySql.Field("SegundoLongitude").AsDecimal),
                            .codBemPublico = pDetalhamento11.codBemPublico,
                            .nroLote = pDetalhamento11.nroLote
                        }

                        ' Each row is one location of the work, so a work with two registered
                        ' locations gives two records.
                        myListaDetalhamento12.Add(myDetalhamento12)

                        mySql.MoveNext()
                    Loop
                Else
                    ' Same handling as in Detalhamento11: with no location rows an error
                    ' occurrence is logged with the process header and an empty list is returned.
                    Dim myMsgCabecalho As String = clsTceMg.RetornaMensagemPadraoOcorrenciaModuloEdital(pSicomModuloEdital.CodigoUnidadeGestora,
                                                                                                                            pSicomModuloEdital.AnoProcesso,
                                                                                                                            pSicomModuloEdital.NumeroProcesso)

                    Dim myMsgInformativa = "O processo não possuí as informações da localização da Obra. Para incluir a localização da Obra, acesse a funcionalidade: Obra/Cadastro de Obras, disponível no módulo processo do LC."
                    clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, myMsgCabecalho, myMsgInformativa))
                End If
            End Using

            ' Empty when the work has no location; the occurrence added above is the only trace of
            ' that.
            Return myListaDetalhamento12
        End Function
    End Class

    Public Class Detalhamento99
        ''' <summary>
        ''' Returns a new closing record; no fields are set here.
        ''' </summary>
        Public Function GerarDetalhamento() As clsObj_Arquivo_RALIC.Detalhamento_99
            Return New clsObj_Arquivo_RALIC.Detalhamento_99
        End Function
    End Class
End Class
