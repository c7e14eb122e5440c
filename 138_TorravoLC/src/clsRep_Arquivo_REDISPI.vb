' Builds the record groups for a single licitation process, all taken from SQL reads.
' Detalhamento10 runs one wide query and returns one header record. Detalhamento11 lists the works
' and services linked to the process as one record per row, copying the organ, unit and process
' type from the header. Detalhamento12 takes one of those records and lists its locations, and
' Detalhamento99 returns an empty record. The calls must follow the order 10, 11, 12, because each
' one reads the output of the step before it. When step 11 or 12 finds no rows, it adds an error
' to the shared list clsPC_BaseArquivo.glfListaOcorrencias and returns an empty list instead of
' throwing.
Imports System.Text
Imports [AS].Comum
Imports VBLibrary
Public Class clsRep_Arquivo_REDISPI

    ''' <summary>
    ''' Produces the one header record for a process, built from the first row of a query keyed by
    ''' the process id in pSicomModuloEdital.
    ''' </summary>
    Public Class Detalhamento10

        ''' <summary>
        ''' Filter and module values (reference year, country, state, cadastro type id, process id)
        ''' and the external database name are written into the SQL text as literals. The choice
        ''' between the concession item table and the ordinary item table is made here, so the query
        ''' text itself differs per process.
        ''' </summary>
        Private Shared Function _retornaSql(ByVal pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, ByVal pSicomModuloEdital As clsObj_Sicom_Modulo_Edital) As String

            Dim sql As New StringBuilder(String.Empty)

            ' The annulment and revocation flags are -1 when a matching ANULACAO or REVOGACAO row
            ' exists and 0 otherwise. The motive columns fall back to an empty string when there
            ' is no such row.
            sql.AppendLine(" SELECT CASE COALESCE(A.ID_PROCESSO_LICITATORIO, 0) WHEN 0 THEN 0 ELSE -1 END AS ProcessoEstaAnulado, COALESCE(A.dsAnulacao, '') AS MotivoAnulacaoProcesso, ")
            sql.AppendLine("        CASE COALESCE(R.ID_PROCESSO_LICITATORIO, 0) WHEN 0 THEN 0 ELSE -1 END AS ProcessoEstaRevogado, COALESCE(R.dsRevogacao, '') AS MotivoRevogacaoProcesso, ")
            sql.AppendLine("        M_TCE.CD_MODALIDADE_TCE AS CodigoModalidadeTce, DI.dsRazaoEscolha AS Justificativa, FP_TCE.CD_FINALIDADE_PROCESSO_TCE AS CodigoFinalidadeTce, ")
            sql.AppendLine("        CAST(PL.dsObjeto AS varchar(500)) AS DescricaoObjeto, PC_TCE.LINK_PUBLICACAO_PROCESSO_TCE AS LinkPublicacao, RC.cdRegimeTCE AS CodigoRegimeExecucaoObraTce,  ")
            ' Each item's quantity times its quoted price is rounded to 2 decimals before summing.
            ' For example, 3 × 1.25 = 3.75 and 2 × 0.333 = 0.666, which rounds to 0.67, so
            ' ValorCotacao is 4.42. Concession processes read QtdeItem from ITEMCONCESSAO, and
            ' other processes read QtItemObjeto from ITEMOBJETO.
            sql.AppendLine(String.Format("        (SELECT SUM(ROUND(I.{0} * I.VlCotacaoItem, 2)) ", If(pSicomModuloEdital.EhConcessao, "QtdeItem", "QtItemObjeto")))
            sql.AppendLine(String.Format("           FROM {0}  I ", If(pSicomModuloEdital.EhConcessao, "ITEMCONCESSAO", "ITEMOBJETO")))
            sql.AppendLine("            WHERE ")
            sql.AppendLine("                I.dtAnoProcesso = PL.dtAnoProcesso ")
            sql.AppendLine("            AND I.cdTipoProcesso = PL.cdTipoProcesso ")
            sql.AppendLine("            AND I.nrProcesso = PL.nrProcesso ")
            sql.AppendLine("        ) AS ValorCotacao, ")
            ' PercentualBdi comes from the single item picked by the IO derived table below.
            ' CodigoTipoCadastroLicitacaoTce comes from a table joined only by a constant id, so
            ' it holds the same value for every row.
            sql.AppendLine("        IO.PC_BDI_ESTIMADO AS PercentualBdi, TCL_TCE.CODIGO AS CodigoTipoCadastroLicitacaoTce, ")
            sql.AppendLine("        IAMG.cdOrgaoOrcamentario, IAMG.cdUnidade, IAMG.cdDepartamento, ")
            sql.AppendLine("      LL_TCE.CODIGO as codigoLeiTce, ")
            sql.AppendLine("      LL.CODIGO as codigoLeiLC, ")
            ' With no complement row, the flag falls back to 0, which GerarDetalhamento reads as
            ' False.
            sql.AppendLine("      COALESCE(PC.FL_UTILIZA_RITO_PROCESSUAL_LEI_14133,0) as FL_UTILIZA_RITO_PROCESSUAL_LEI_14133, ")
            sql.AppendLine("      TF.DS_FUNDAMENTACAO ")
            sql.AppendLine(" FROM PROCESSOLICITATORIO PL ")
            ' LEFT JOINs keep the process row when optional data such as the complement,
            ' publication link, dispensation reason, annulment, revocation, fundamentação or
            ' regime is missing, so those columns may be NULL.
            sql.AppendLine(" LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON(PC.FK_PROCESSOLICITATORIO = PL.PKID) ")
            sql.AppendLine(" LEFT JOIN PROCESSOLICITATORIO_TCE_MG PC_TCE ON(PC_TCE.ID_PROCESSOLICITATORIO = PL.PKID) ")
            sql.AppendLine(" LEFT JOIN DISPENSAINEXIGIBILIDADE DI ON(DI.dtAnoProcesso = PL.dtAnoProcesso ")
            sql.AppendLine("                                     AND DI.cdTipoProcesso = PL.cdTipoProcesso ")
            sql.AppendLine("                                     AND DI.nrProcesso = PL.nrProcesso) ")
            sql.AppendLine(" LEFT JOIN ANULACAO A ON(A.ID_PROCESSO_LICITATORIO = PL.PKID) ")
            sql.AppendLine(" LEFT JOIN REVOGACAO R ON(R.ID_PROCESSO_LICITATORIO = PL.PKID) ")
            ' Organ, unit and department codes come from a table in another database, whose name
            ' comes from clsTceMg. They are matched on managing unit and purpose, and on the
            ' filter's reference year rather than the process year.
            sql.AppendLine(String.Format(" LEFT JOIN {0}..MG_ParamLC_OrgaoUnidRespProc IAMG ON(IAMG.cdOrgao = PL.cdUnidadeGestora ", clsTceMg.RetornaNomeBaseUEMcetil_MG))
            sql.AppendLine("                                                                                    AND IAMG.cdFinalidade = PL.tpCompra ")
            sql.AppendLine(String.Format("                                                                                   AND IAMG.exercicio = {0}) ", pOpcoesFiltro.AnoReferencia))
            ' The IO derived table keeps exactly one ITEMOBJETO row per process: the one whose ID
            ' is the TOP 1 when the process's items are ordered by PC_BDI_ESTIMADO descending. The
            ' BDI reported is therefore the highest among the items. This table reads ITEMOBJETO
            ' even for concession processes.
            sql.AppendLine(" LEFT JOIN (SELECT I.dtAnoProcesso, ")
            sql.AppendLine("                   I.cdTipoProcesso, ")
            sql.AppendLine("                   I.nrProcesso, ")
            sql.AppendLine("                   I.PC_BDI_ESTIMADO, ")
            sql.AppendLine("                   I.DT_REFERENCIA_VALOR_ESTIMADO ")
            sql.AppendLine("            FROM ITEMOBJETO I ")
            sql.AppendLine("            WHERE I.ID = (SELECT TOP 1 I2.ID ")
            sql.AppendLine("                          FROM ITEMOBJETO I2 ")
            sql.AppendLine("                          WHERE I2.dtAnoProcesso = I.dtAnoProcesso ")
            sql.AppendLine("                            AND I2.cdTipoProcesso = I.cdTipoProcesso ")
            sql.AppendLine("                            AND I2.nrProcesso = I.nrProcesso ")
            sql.AppendLine("                          ORDER BY I2.PC_BDI_ESTIMADO DESC)) AS IO ON(IO.dtAnoProcesso = PL.dtAnoProcesso ")
            sql.AppendLine("                                                                  AND IO.cdTipoProcesso = PL.cdTipoProcesso ")
            sql.AppendLine("                                                                  AND IO.nrProcesso = PL.nrProcesso) ")
            ' Every INNER JOIN must match, or the query returns no row and GerarDetalhamento
            ' returns Nothing. The modality must agree on all eight attributes, and the electronic
            ' flag counts as 0 when there is no complement row.
            sql.AppendLine(" INNER JOIN MODALIDADE M ON M.CD_TIPO_PROCESSO = PL.cdTipoProcesso ")
            sql.AppendLine("                        AND M.CD_TIPO_MODALIDADE = PL.cdTipoModalidade ")
            sql.AppendLine("                        AND M.FL_REGISTRO_PRECO = PL.inRegistroPreco ")
            sql.AppendLine("                        AND M.FL_CREDENCIAMENTO = PL.inCredenciamento ")
            sql.AppendLine("                        AND M.FL_PREGAO_ELETRONICO = PL.inPregaoEletronico ")
            sql.AppendLine("                        AND M.FL_CONCESSAO = PL.idConcessao ")
            sql.AppendLine("                        AND M.FL_ELETRONICA = COALESCE(PC.IN_ELETRONICA, 0) ")
            sql.AppendLine("                        AND M.ID_LEI_LICITACAO = PL.ID_LEI_LICITACAO ")
            sql.AppendLine(" INNER JOIN MODALIDADE_TCE M_TCE ON M_TCE.PKID = M.FK_MODALIDADE_TCE ")
            ' The mapping from purpose to its TCE code is scoped to the country and state given in
            ' the filter. The same purpose code under another state does not match.
            sql.AppendLine(String.Format(" INNER JOIN FINALIDADE_PROCESSO FP ON(FP.CD_PAIS = {0} ", pOpcoesFiltro.CodigoPais))
            sql.AppendLine(String.Format("                                  AND FP.CD_UF = {0} ", pOpcoesFiltro.CodigoUf))
            sql.AppendLine("                                   AND FP.CD_FINALIDADE_PROCESSO = PL.tpCompra) ")
            sql.AppendLine(" INNER JOIN FINALIDADE_PROCESSO_TCE FP_TCE ON(FP_TCE.PKID = FP.FK_FINALIDADE_PROCESSO_TCE) ")
            ' This join is not tied to the process; it selects the single cadastro type whose id
            ' comes from pSicomModuloEdital.
            sql.AppendLine(String.Format(" INNER JOIN TIPO_CADASTRO_LICITACAO_TCE TCL_TCE ON(TCL_TCE.ID = {0} )", pSicomModuloEdital.IdTipoCadastroLicitacao))
            sql.AppendLine(" LEFT JOIN TIPO_FUNDAMENTACAO AS TF ON (TF.PKID = PC.FK_TIPO_FUNDAMENTACAO) ")
            ' The local law row and its TCE counterpart are both required, and they give
            ' codigoLeiLC and codigoLeiTce.
            sql.AppendLine(" INNER JOIN LEI_LICITACAO LL ON LL.ID = PL.ID_LEI_LICITACAO ")
            sql.AppendLine(" INNER JOIN LEI_LICITACAO_TCE LL_TCE ON LL_TCE.ID = LL.ID_LEI_LICITACAO_TCE ")
            sql.AppendLine(" LEFT JOIN REGIMECONTRATACAO RC ON(RC.cdRegime = PL.cdRegimeContratacao) ")
            ' Only one process is selected. If a LEFT JOIN returns several rows for it,
            ' GerarDetalhamento reads only the first one.
            sql.AppendLine(String.Format(" WHERE PL.PKID = {0} ", pSicomModuloEdital.IdProcessoLicitatorio))
            sql.AppendLine(" ORDER BY PL.dtAnoProcesso, PL.nrProcesso ")

            Return sql.ToString()

        End Function

        ''' <summary>
        ''' Opens the query and maps its first row to a Detalhamento_10, applying rules that depend
        ''' on the purpose code and the cadastro type code.
        ''' </summary>
        Public Function GerarDetalhamento(ByVal pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, ByVal pSicomModuloEdital As clsObj_Sicom_Modulo_Edital) As clsObj_Arquivo_REDISPI.Detalhamento_10
            Dim retorno As clsObj_Arquivo_REDISPI.Detalhamento_10
            Dim justificativaAtual As String
            ' Stays 0 unless the purpose code is 1 or 7.
            Dim codigoRegimeExecucaoObra As Short = 0

            Using rst As New clsQuery

                rst.Open(_retornaSql(pOpcoesFiltro, pSicomModuloEdital))

                ' When there is no row, retorno is never assigned, and the function returns
                ' Nothing.
                If Not rst.EOF Then

                    Dim motivoAnulacao As String = String.Empty
                    Dim percentualBdi As Nullable(Of Decimal) = Nothing

                    ' The motive is filled only when the cadastro type code is 3, and annulment
                    ' takes precedence over revocation. For example, a process that is both
                    ' annulled and revoked gets the annulment motive, and any other cadastro type
                    ' gets an empty motive.
                    If (rst.Field("ProcessoEstaAnulado").AsBoolean = True) And (rst.Field("CodigoTipoCadastroLicitacaoTce").AsShort = 3) Then
                        motivoAnulacao = rst.Field("MotivoAnulacaoProcesso").AsString
                    ElseIf (rst.Field("ProcessoEstaRevogado").AsBoolean = True) And (rst.Field("CodigoTipoCadastroLicitacaoTce").AsShort = 3) Then
                        motivoAnulacao = rst.Field("MotivoRevogacaoProcesso").AsString
                    End If

                    ' BDI is set only for purpose code 1. For any other purpose it stays Nothing,
                    ' which keeps "not applicable" apart from a BDI of 0.
                    If (rst.Field("CodigoFinalidadeTce").AsShort = 1) Then
                        percentualBdi = rst.Field("PercentualBdi").AsDecimal
                    End If

                    ' The execution regime is read for purpose codes 1 and 7 only; other purposes
                    ' keep 0.
                    If (rst.Field("CodigoFinalidadeTce").AsShort = 1) Or (rst.Field("CodigoFinalidadeTce").AsShort = 7) Then
                        codigoRegimeExecucaoObra = rst.Field("CodigoRegimeExecucaoObraTce").AsShort
                    End If

                    ' The " Fundamentação: " label is always appended, even when the reason or the
                    ' fundamentação text is empty. The result is then cut to 250 characters: a
                    ' 240-character reason plus the 16-character label plus 30 characters of text
                    ' gives 286, which keeps only the first 250.
                    justificativaAtual = rst.Field("Justificativa").AsString + " " + "Fundamentação: " + rst.Field("DS_FUNDAMENTACAO").AsString
                    ' codOrgaoResp comes from the filter's managing unit, not from the row.
                    ' codUnidadeSubResp combines the three codes from the other database's table
                    ' with the department flag. razao holds the reason untruncated, while
                    ' justificativa holds the combined text cut to 250 characters. The local law
                    ' code is cast to enuLeiLicitacao.
                    retorno = New clsObj_Arquivo_REDISPI.Detalhamento_10() With {.SicomModulo = pSicomModuloEdital,
                                                                                 .codOrgaoResp = clsRep_Orgao_Unidade.RetornaCodigoOrgao(pOpcoesFiltro.UnidadeGestoraCP.CodigoUnidadeGestoraTce),
                                                                                 .codUnidadeSubResp = clsRep_Orgao_Unidade.RetornaCodigoUnidade(pOpcoesFiltro.ParametrosCpUtilizaDepartamento, rst.Field("cdOrgaoOrcamentario").AsInteger, rst.Field("cdUnidade").AsInteger, rst.Field("cdDepartamento").AsInteger),
                                                                                 .codUnidadeSubRespEstadual = String.Empty,
                                                                                 .exercicioProcesso = pSicomModuloEdital.AnoProcesso,
                                                                                 .nroProcesso = pSicomModuloEdital.NumeroProcesso.ToString,
                                                                                 .tipoProcesso = rst.Field("CodigoModalidadeTce").AsShort,
                                                                                 .tipoCadastradoDispensaInexigibilidade = rst.Field("CodigoTipoCadastroLicitacaoTce").AsShort,
                                                                                 .dscCadastroLicitatorio = motivoAnulacao,
                                                                                 .leiLicitacaoTCE = rst.Field("codigoLeiTce").AsShort,
                                                                                 .dtAbertura = pSicomModuloEdital.Data,
                                                                                 .naturezaObjeto = rst.Field("CodigoFinalidadeTce").AsShort,
                                                                                 .objeto = rst.Field("DescricaoObjeto").AsString,
                                                                                 .regimeExecucaoObras = codigoRegimeExecucaoObra,
                                                                                 .justificativa = If(justificativaAtual.Length <= 250, justificativaAtual, Left(justificativaAtual, 250)),
                                                                                 .razao = rst.Field("Justificativa").AsString,
                                                                                 .vlRecurso = rst.Field("ValorCotacao").AsDecimal,
                                                                                 .bdi = percentualBdi,
                                                                                 .Link = rst.Field("LinkPublicacao").AsString,
                                                                                 .leiLicitacaoLC = CType(rst.Field("codigoLeiLC").AsShort, enuLeiLicitacao),
                                                                                 .utilizaRitoProcessualLei14133 = rst.Field("FL_UTILIZA_RITO_PROCESSUAL_LEI_14133").AsBoolean
                                                                    }
                End If

            End Using

            ' This is Nothing when the query returned no row, so callers must check it before
            ' passing it to Detalhamento11 or Detalhamento12.
            Return retorno

        End Function

    End Class

    ''' <summary>
    ''' Produces one record per work or service linked to the process's items.
    ''' </summary>
    Public Class Detalhamento11

        ''' <summary>
        ''' pDetalhamento10 must be the header record already built for the same process. Its organ,
        ''' unit and process type are copied into every record, and a Nothing value throws when
        ''' those fields are read.
        ''' </summary>
        Public Function GerarDetalhamento(ByVal pSicomModuloEdital As clsObj_Sicom_Modulo_Edital, ByVal pDetalhamento10 As clsObj_Arquivo_REDISPI.Detalhamento_10) As List(Of clsObj_Arquivo_REDISPI.Detalhamento_11)
            Dim retorno As New List(Of clsObj_Arquivo_REDISPI.Detalhamento_11)
            Dim detalhamentoAtual As clsObj_Arquivo_REDISPI.Detalhamento_11

            Using rst As New clsQuery

                ' Reuses the query built by clsRep_Detalhamento11_RALIC_REDISPI, keyed by the
                ' process id.
                rst.Open(clsRep_Detalhamento11_RALIC_REDISPI._retornaSql(pSicomModuloEdital.IdProcessoLicitatorio, pSicomModuloEdital))

                If Not rst.EOF Then

                    Dim codigoTipoAtividadeObra As Short
                    Dim codigoTipoAtividadeServico As Short
                    Dim descricaoTipoAtividadeServico As String
                    Dim codigoTipoAtividadeServicoEspecializado As Short
                    Dim descricaoTipoAtividadeServicoEspecializado As String

                    Do While Not rst.EOF
                        ' The five activity values are reset on every row. Without the reset, a
                        ' row of one class would carry the code or description left over from an
                        ' earlier row of another class; the Short fields reset to 0.
                        codigoTipoAtividadeObra = Nothing
                        codigoTipoAtividadeServico = Nothing
                        descricaoTipoAtividadeServico = Nothing
                        codigoTipoAtividadeServicoEspecializado = Nothing
                        descricaoTipoAtividadeServicoEspecializado = Nothing

                        ' Class 1 fills only the work activity code. Class 2 fills the service
                        ' code and description, and class 3 fills the specialized service code and
                        ' description. Any other class leaves all five values empty or 0.
                        Select Case rst.Field("ClasseObjeto").AsShort()

                            Case 1
                                codigoTipoAtividadeObra = rst.Field("TipoAtividade").AsShort()

                            Case 2
                                codigoTipoAtividadeServico = rst.Field("TipoAtividade").AsShort()
                                descricaoTipoAtividadeServico = rst.Field("DescricaoAtividadeOutros").AsString()

                            Case 3
                                codigoTipoAtividadeServicoEspecializado = rst.Field("TipoAtividade").AsShort()
                                descricaoTipoAtividadeServicoEspecializado = rst.Field("DescricaoAtividadeOutros").AsString()

                        End Select

                        ' codObraLocal, idBemPublico and codBemPublico on each record are what
                        ' Detalhamento12 later uses to find that work's locations.
                        detalhamentoAtual = New clsObj_Arquivo_REDISPI.Detalhamento_11() With {.SicomModulo = pSicomModuloEdital,
                                                                                               .codOrgaoResp = pDetalhamento10.codOrgaoResp,
                                                                                               .codUnidadeSubResp = pDetalhamento10.codUnidadeSubResp,
                                                                                               .codUnidadeSubRespEstadual = pDetalhamento10.codUnidadeSubRespEstadual,
                                                                                               .exercicioProcesso = pSicomModuloEdital.AnoProcesso,
                                                                                               .nroProcesso = pSicomModuloEdital.NumeroProcesso.ToString,
                                                                                               .codObraLocal = rst.Field("CodigoObra").AsInteger(),
                                                                                               .tipoProcesso = pDetalhamento10.tipoProcesso,
                                                                                               .classeObjeto = rst.Field("ClasseObjeto").AsShort,
                                                                                               .tipoAtividadeObra = codigoTipoAtividadeObra,
                                                                                               .tipoAtividadeServico = codigoTipoAtividadeServico,
                                                                                               .dscatividadeServico = descricaoTipoAtividadeServico,
                                                                                               .tipoAtividadeServEspecializado = codigoTipoAtividadeServicoEspecializado,
                                                                                               .dscatividadeServEspecializado = descricaoTipoAtividadeServicoEspecializado,
                                                                                               .codFuncao = rst.Field("CodigoFuncao").AsString,
                                                                                               .codSubFuncao = rst.Field("CodigoSubFuncao").AsString,
                                                                                               .codBemPublico = clsRep_Detalhamento11_RALIC_REDISPI.ObterCampoCodigoBemPublico(rst.Field("cdFuncaoParaBemPublico").AsInteger(), rst.Field("CodigoBemPublico").AsInteger()),
                                                                                               .idBemPublico = rst.Field("ID_BEM_PUBLICO").AsInteger
                                                                    }

                        retorno.Add(detalhamentoAtual)
                        ' Without MoveNext, the loop would never reach EOF.
                        rst.MoveNext()
                    Loop

                Else

                    Dim codigoOcorrencia As String
                    Dim mensagemOcorrencia As String

                    ' The occurrence code is built from the process's managing unit, year and
                    ' number, which identifies the process in the report.
                    codigoOcorrencia = clsTceMg.RetornaMensagemPadraoOcorrenciaModuloEdital(pSicomModuloEdital.CodigoUnidadeGestora,
                                                                                            pSicomModuloEdital.AnoProcesso,
                                                                                            pSicomModuloEdital.NumeroProcesso
                                                                                           )

                    mensagemOcorrencia = "O processo não possuí a vinculação do cadastro de obras com os itens do edital. Para realizar a vinculação, acesse a funcionalidade: Obra/Cadastro de Obras, disponível no módulo processo do LC."

                    ' The error is added to a shared static list, not thrown. The caller receives
                    ' an empty list and generation goes on.
                    clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro,
                                                                                   codigoOcorrencia,
                                                                                   mensagemOcorrencia
                                                                                  )
                                                             )

                End If

            End Using

            Return retorno

        End Function

    End Class

    ''' <summary>
    ''' Produces the location records for one work or service record from Detalhamento11.
    ''' </summary>
    Public Class Detalhamento12

        ''' <summary>
        ''' This must be called once per Detalhamento_11, because the query is narrowed to that
        ''' record's work code and public good id. pDetalhamento10 supplies the organ and unit keys.
        ''' </summary>
        Public Function GerarDetalhamento(ByVal pSicomModuloEdital As clsObj_Sicom_Modulo_Edital, ByVal pDetalhamento10 As clsObj_Arquivo_REDISPI.Detalhamento_10, ByVal pDetalhamento11 As clsObj_Arquivo_REDISPI.Detalhamento_11) As List(Of clsObj_Arquivo_REDISPI.Detalhamento_12)
            Dim retorno As New List(Of clsObj_Arquivo_REDISPI.Detalhamento_12)
            Dim detalhamentoAtual As clsObj_Arquivo_REDISPI.Detalhamento_12

            Using rst As New clsQuery

                ' The query comes from clsRep_Detalhamento12_RALIC_REDISPI and is filtered by
                ' process id, process type, work code and public good id, with the two remaining
                ' arguments passed as 0.
                rst.Open(clsRep_Detalhamento12_RALIC_REDISPI._retornaSql(pSicomModuloEdital.IdProcessoLicitatorio, pSicomModuloEdital.CodigoTipoProcesso, pDetalhamento11.codObraLocal, pDetalhamento11.idBemPublico, 0, 0))

                If Not rst.EOF Then


                    Do While Not rst.EOF
                        ' Coordinates are stored twice: as the raw degree, minute and second
                        ' fields, and as formatted latitude and longitude strings from
                        ' clsTceMg.FormatarCoordenadasGeograficas. codBemPublico is inherited from
                        ' the parent work record instead of being read from the row.
                        detalhamentoAtual = New clsObj_Arquivo_REDISPI.Detalhamento_12() With {.SicomModulo = pSicomModuloEdital,
                                                                                               .codOrgaoResp = pDetalhamento10.codOrgaoResp,
                                                                                               .codUnidadeSubResp = pDetalhamento10.codUnidadeSubResp,
                                                                                               .codUnidadeSubRespEstadual = pDetalhamento10.codUnidadeSubRespEstadual,
                                                                                               .exercicioProcesso = pSicomModuloEdital.AnoProcesso,
                                                                                               .nroProcesso = pSicomModuloEdital.NumeroProcesso.ToString,
                                                                                               .codObraLocal = rst.Field("CodigoObra").AsInteger(),
                                                                                               .logradouro = rst.Field("NomeLogradouro").AsString(),
                                                                                               .numero = rst.Field("Numero").AsInteger(),
                                                                                               .bairro = rst.Field("NomeBairro").AsString(),
                                                                                               .distrito = rst.Field("Distrito").AsString(),
                                                                                               .cidade = rst.Field("NomeMunicipio").AsString(),
                                                                                               .cep = rst.Field("Cep").AsInteger(),
                                                                                               .grauLatitude = rst.Field("GrauLatitude").AsShort(),
                                                                                               .minutoLatitude = rst.Field("MinutoLatitude").AsShort(),
                                                                                               .segundoLatitude = rst.Field("SegundoLatitude").AsDecimal(),
                                                                                               .grauLongitude = rst.Field("GrauLongitude").AsShort(),
                                                                                               .minutoLongitude = rst.Field("MinutoLongitude").AsShort(),
                                                                                               .segundoLongitude = rst.Field("SegundoLongitude").AsDecimal(),
                                                                                               .latitude = clsTceMg.FormatarCoordenadasGeograficas(rst.Field("GrauLatitude").AsShort(),
                                                                                                                                                                   rst.Field("MinutoLatitude").AsShort(),
                                                                                                                                                                   rst.Field("SegundoLatitude").AsDecimal()),
                                                                                               .longitude = clsTceMg.FormatarCoordenadasGeograficas(rst.Field("GrauLongitude").AsShort(),
                                                                                                                                                                   rst.Field("MinutoLongitude").AsShort(),
                                                                                                                                                                   rst.Field("SegundoLongitude").AsDecimal()),
                                                                                               .codBemPublico = pDetalhamento11.codBemPublico
                                                                    }

                        retorno.Add(detalhamentoAtual)
                        ' Advances the cursor so the loop reaches EOF.
                        rst.MoveNext()
                    Loop

                Else

                    Dim codigoOcorrencia As String
                    Dim mensagemOcorrencia As String

                    codigoOcorrencia = clsTceMg.RetornaMensagemPadraoOcorrenciaModuloEdital(pSicomModuloEdital.CodigoUnidadeGestora,
                                                                                            pSicomModuloEdital.AnoProcesso,
                                                                                            pSicomModuloEdital.NumeroProcesso
                                                                                           )

                    mensagemOcorrencia = "O processo não possuí as informações da localização da Obra. Para incluir a localização da Obra, acesse a funcionalidade: Obra/Cadastro de Obras, disponível no módulo processo do LC."

                    ' As in Detalhamento11, a missing location is reported as an error in the
                    ' shared occurrence list, and an empty list is returned.
                    clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro,
                                                                                   codigoOcorrencia,
                                                                                   mensagemOcorrencia
                                                                                  )
                                                             )


                End If

            End Using

            Return retorno

        End Function

    End Class

    ''' <summary>
    ''' Produces the closing record, which carries no data.
    ''' </summary>
    Public Class Detalhamento99

        Public Function GerarDetalhamento() As clsObj_Arquivo_REDISPI.Detalhamento_99

            ' Returns a default-constructed record; nothing is read from the database.
            Return New clsObj_Arquivo_REDISPI.Detalhamento_99

        End Function

    End Class

End Class
