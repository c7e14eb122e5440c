' Builds one contract record, or one contract amendment record, for a file export. MontaSql picks
' the amendment query when InfoArquivo.IdTermoAditivo is positive and the contract query
' otherwise. MontaArquivo maps the single row to clsFENRETEC_ArquivoContrato, fills its validation
' data, and then nests documents and publications built by two other repositories from the same
' InfoArquivo. Both queries must expose the same column aliases, because one mapping and
' RetornaNumeroEdital read them by name. InfoArquivo therefore has to be set on the repository
' before MontaArquivo is called.
Imports System.Text
Imports [AS].Comum

''' <summary>
''' The base class supplies InfoArquivo, typed as clsFENRETEC_InfoArquivoContratoAditivo, and drives
''' MontaSql; this class only shapes the SQL and the mapping.
''' </summary>
Public Class clsFENRETEC_ArquivoContratoRepository
    Inherits clsPC_RepositoryBase(Of clsFENRETEC_ArquivoContrato, clsFENRETEC_InfoArquivoContratoAditivo, clsFENRETEC_ArquivoContratoRepository)

    ''' <summary>
    ''' Returns Nothing when the query finds no row. Otherwise it reads the row the query is
    ''' positioned on after Open, so any extra rows produced by the joins are ignored.
    ''' </summary>
    Public Overrides Function MontaArquivo() As clsFENRETEC_ArquivoContrato
        MontaArquivo = Nothing

        ' The Using block keeps the query open while the nested document and publication
        ' repositories run their own queries, and disposes it afterwards.
        Using oQuery As New clsQuery(MontaSql())
            oQuery.Open()

            If oQuery.HasRecords Then
                Dim numeroContrato As String
                ' The contract query selects NULL for this column, so on that path
                ' numeroContratoSuperior stays Nothing. The amendment query fills it with the
                ' parent contract's number and year, which are formatted with amendment number 0.
                If oQuery.Field("NUMEROCONTRATOSUPERIOR").Null Then
                    numeroContrato = Nothing
                Else
                    numeroContrato = clsFENRETEC_ArquivoService.FormataNumeroContratoAditivoGeracao(oQuery.Field("NUMEROCONTRATOSUPERIOR").AsInteger,
                                                                                                 oQuery.Field("ANOCONTRATOSUPERIOR").AsShort,
                                                                                                 0, oQuery.Field("NUMERO_CONTRATO_ESFINGE").AsString)
                End If

                ' nrTermoAditivo is the literal 0 in the contract query and T.nrTermoAditivo in
                ' the amendment query. The same formatter therefore produces a plain contract
                ' number or an amendment number.
                MontaArquivo = New clsFENRETEC_ArquivoContrato With {.numeroContrato = clsFENRETEC_ArquivoService.FormataNumeroContratoAditivoGeracao(oQuery.Field("nrInstrumentoContratual").AsInteger,
                                                                                                                                                 oQuery.Field("dtAnoInstrumentoContratual").AsShort,
                                                                                                                                                 oQuery.Field("nrTermoAditivo").AsInteger, oQuery.Field("NUMERO_CONTRATO_ESFINGE").AsString),
                                                                  .numeroContratoSuperior = numeroContrato,
                                                                  .numeroEdital = RetornaNumeroEdital(oQuery),
                                                                  .descricaoObjetivo = oQuery.Field("DSOBJETO").AsString,
                                                                  .nomeGestorFiscalContrato = oQuery.Field("NMINTEGRANTE").AsString,
                                                                  .tipoPessoaContratado = CByte(oQuery.Field("INPESSOAFISICAJURIDICA").AsShort),
                                                                  .codigoCicContratado = clsFENRETEC_ArquivoService.FormataDocumento(oQuery.Field("INPESSOAFISICAJURIDICA").AsShort,
                                                                                                                                      oQuery.Field("NRCGCCPF").AsLong,
                                                                                                                                      oQuery.Field("NRDOCUMENTOESTRANGEIRO").AsString),
                                                                  .nomeContratado = oQuery.Field("NMFORNECEDOR").AsString,
                                                                  .dataAssinatura = oQuery.Field("DTASSINATURA").AsDate,
                                                                  .dataVencimento = oQuery.Field("DTEXPIRACAO").AsDate,
                                                                  .valorContrato = RetornaValorContrato(oQuery),
                                                                  .percentualRecursoMunicipal = oQuery.Field("VALOR_PERCENTUAL_MUNICIPAL").AsDecimalNullable,
                                                                  .percentualRecursoEstadual = oQuery.Field("VALOR_PERCENTUAL_ESTADUAL").AsDecimalNullable,
                                                                  .percentualRecursoFederal = oQuery.Field("VALOR_PERCENTUAL_FEDERAL").AsDecimalNullable}

                ' The validation data is written after the object exists, mixing columns from the
                ' row with values taken directly from InfoArquivo.
                Dim dadosValidacao As clsFENRETEC_ArquivoContrato.clsDadosValidacao = MontaArquivo.DadosValidacao
                dadosValidacao.TipoProcesso = CType(oQuery.Field("CDTIPOPROCESSO").AsShort, enuTipoProcesso)
                dadosValidacao.TipoCredenciamento = CType(oQuery.Field("INCREDENCIAMENTO").AsShort, enuTipoCredenciamento)
                dadosValidacao.CNPJOrgaoGerenciador = oQuery.Field("CNPJ_ORGAO_GERENCIADOR").AsString
                dadosValidacao.NumeroProcessoOriginal = oQuery.Field("NR_LICITACAO_ORIGINAL").AsString
                dadosValidacao.AnoProcessoOriginal = oQuery.Field("DT_ANO_LICITACAO_ORIGINAL").AsShort
                dadosValidacao.IdTermoAditivo = InfoArquivo.IdTermoAditivo
                dadosValidacao.DescricaoContratoAditivo = InfoArquivo.DescricaoContratoAditivo
                ' The flag is true only when the TOP 1 subquery on SITUACAO_MANUTENCAO_CONTRATO
                ' returned a key greater than zero.
                dadosValidacao.ContratoPossuiInformacaoSituacaoObra = oQuery.Field("ID_SITUACAO_OBRA").AsInteger > 0
                dadosValidacao.TipoObjetoLicitacao = oQuery.Field("CD_FINALIDADE_PROCESSO_TCE").AsByte
                dadosValidacao.idProcesso = oQuery.Field("idProcesso").AsInteger

                ' The documents repository receives the same InfoArquivo. Its output depends on
                ' the same contract or amendment ids, not on anything read from this row.
                MontaArquivo.documentos = New clsFENRETEC_ArquivoDocumentoContratoRepository().Inicializa(InfoArquivo).MontaArquivo()

                Dim publicidadeContrato As New clsFENRETEC_InfoArquivoPublicidade(InfoArquivo)

                ' Amendments link the publication to the amendment id. Contracts link it to the
                ' contractual instrument id from IC.ID, which is why both queries select
                ' ID_INSTRUMENTO_CONTRATUAL.
                If InfoArquivo.IdTermoAditivo > 0 Then
                    publicidadeContrato.TipoPublicacao = enuTipoPublicacao.TermoAditivo
                    publicidadeContrato.IdLigacao = InfoArquivo.IdTermoAditivo
                Else
                    publicidadeContrato.TipoPublicacao = enuTipoPublicacao.Contrato
                    publicidadeContrato.IdLigacao = oQuery.Field("ID_INSTRUMENTO_CONTRATUAL").AsInteger
                End If

                publicidadeContrato.IdPublicacaoOrgao = InfoArquivo.IdPublicacaoOrgao
                ' The single quotes are part of the value itself.
                publicidadeContrato.NomeFuncionalidadePublicacao = "'GARMETIX LC - Processos > Instrumento Contratual > Contrato > Publicação'"

                MontaArquivo.publicidades = New clsFENRETEC_ArquivoPublicidadeContratoRepository().Inicializa(publicidadeContrato).MontaArquivo()
            End If
        End Using
    End Function

    ''' <summary>
    ''' The branches are checked in order, so the first match wins. If
    ''' FL_ENVIAR_ESFINGE_SEM_PROCESSO is set, the result is empty. Next, the chamadaPublica process
    ''' type together with the InexigibilidadeTipo4 credentialing gives "cnpj#number/year" from the
    ''' original tender columns; for example CNPJ c, number 12 and year y give "c#12/y". Next,
    ''' contract and process unit codes that differ give an organ-prefixed number. Otherwise the
    ''' service formats the process number. The method is Shared and works with any query exposing
    ''' these column names.
    ''' </summary>
    Public Shared Function RetornaNumeroEdital(query As clsQuery) As String
        If query.Field("FL_ENVIAR_ESFINGE_SEM_PROCESSO").AsBoolean Then
            RetornaNumeroEdital = String.Empty
        ElseIf query.Field("CDTIPOPROCESSO").AsShort = enuTipoProcesso.chamadaPublica AndAlso
        query.Field("INCREDENCIAMENTO").AsShort = enuTipoCredenciamento.InexigibilidadeTipo4 Then
            RetornaNumeroEdital = $"{query.Field("CNPJ_ORGAO_GERENCIADOR").AsString}#{query.Field("NR_LICITACAO_ORIGINAL").AsString}/{query.Field("DT_ANO_LICITACAO_ORIGINAL").AsShort}"
        ElseIf Not query.Field("CODIGO_UNIDADE_GESTORA_TCE_CONTRATO").AsInteger = query.Field("CODIGO_UNIDADE_GESTORA_TCE_PROCESSO").AsInteger Then
            ' A stored edital number takes precedence. Without one, the process number and year
            ' are used, for example "01002#15/y" for process 15.
            If Not query.Field("NUMERO_EDITAL_ESFINGE").Null Then
                RetornaNumeroEdital = $"{FormataCampoOrgaoUnidade(query.Field("CDORGAO").AsString)}#{query.Field("NUMERO_EDITAL_ESFINGE").AsString}"
            Else
                RetornaNumeroEdital = $"{FormataCampoOrgaoUnidade(query.Field("CDORGAO").AsString)}#{query.Field("NRPROCESSO").AsInteger}/{query.Field("DTANOPROCESSO").AsShort}"
            End If
        Else
            RetornaNumeroEdital = clsFENRETEC_ArquivoService.FormataNumeroEditalGeracao(query.Field("NRPROCESSO").AsInteger, query.Field("DTANOPROCESSO").AsShort, query.Field("NUMERO_EDITAL_ESFINGE").AsString)
        End If
    End Function

    ''' <summary>
    ''' Prefers the total of the contract items when it is positive and falls back to the total of
    ''' the winning proposals. For example, VALORCONTRATONOVO 0 and VALORCONTRATOANTIGO 1500 give
    ''' 1500. In the amendment query both columns are T.VLTERMO, so the result is always VLTERMO.
    ''' </summary>
    Private Function RetornaValorContrato(query As clsQuery) As Decimal
        If (clsMath.IsMaior(query.Field("VALORCONTRATONOVO").AsDecimal, 0)) Then
            RetornaValorContrato = query.Field("VALORCONTRATONOVO").AsDecimal
        Else
            RetornaValorContrato = query.Field("VALORCONTRATOANTIGO").AsDecimal
        End If
    End Function

    ''' <summary>
    ''' Splits the code into two organ digits and the remaining unit digits, each re-padded. For
    ''' example, "0102" becomes 1 and 2, giving "01" and "002", so "01002". The SQL default '0000'
    ''' gives "00000". CInt throws on an empty or non-numeric part, including when the input is
    ''' shorter than three characters, because Mid then returns an empty string.
    ''' </summary>
    Public Shared Function FormataCampoOrgaoUnidade(orgaoUnidade As String) As String
        Dim orgao As String = Format(CInt(Mid(orgaoUnidade, 1, 2)), "00")
        Dim unidade As String = Format(CInt(Mid(orgaoUnidade, 3, Len(orgaoUnidade))), "000")

        Return orgao & unidade
    End Function

    ''' <summary>
    ''' A positive IdTermoAditivo selects the amendment query. Zero or a negative value falls
    ''' through to the contract query keyed by IdContrato.
    ''' </summary>
    Protected Overrides Function MontaSql() As String
        If InfoArquivo.IdTermoAditivo > 0 Then
            Return MontaSqlTermoAditivo()
        End If

        Return MontaSqlContrato()
    End Function

    ''' <summary>
    ''' Every alias selected here is read by name in MontaArquivo or RetornaNumeroEdital. Renaming
    ''' or dropping one requires the same change in MontaSqlTermoAditivo and in the mapping.
    ''' </summary>
    Private Function MontaSqlContrato() As String
        Dim sql As New StringBuilder

        sql.Clear()
        sql.AppendLine("Select IC.DTANOPROCESSO")
        sql.AppendLine("     , IC.CDTIPOPROCESSO")
        sql.AppendLine("     , IC.NRPROCESSO")
        sql.AppendLine("     , C.DTASSINATURACONTRATADA As DTASSINATURA")
        sql.AppendLine("     , C.DTEXPIRACAO")
        sql.AppendLine("     , F.INPESSOAFISICAJURIDICA")
        sql.AppendLine("     , F.NRCGCCPF")
        sql.AppendLine("     , F.NRDOCUMENTOESTRANGEIRO")
        sql.AppendLine("     , F.NMFORNECEDOR")
        sql.AppendLine("     , I.NMINTEGRANTE")
        sql.AppendLine("     , CAST(PROCESSOLICITATORIO.DSOBJETO As VARCHAR(4000)) DSOBJETO")
        ' Sums quantity times quoted price of this supplier's winning proposals (INVENCEDOR = 'S')
        ' for the process. COALESCE turns an empty set into 0, so RetornaValorContrato always
        ' receives a number.
        sql.AppendLine("     , (Select COALESCE(SUM(QTITEMPROPOSTA * VLCOTACAOPROPOSTA), 0)")
        sql.AppendLine("          FROM PROPOSTA")
        sql.AppendLine("         WHERE DTANOPROCESSO = IC.DTANOPROCESSO")
        sql.AppendLine("           And CDTIPOPROCESSO = IC.CDTIPOPROCESSO")
        sql.AppendLine("           And NRPROCESSO = IC.NRPROCESSO")
        sql.AppendLine("           And CDFORNECEDOR = IC.CDFORNECEDOR")
        sql.AppendLine("           And INVENCEDOR = 'S') AS VALORCONTRATOANTIGO")
        ' Sums the contract's own items, matched on the instrument's year, number, type and unit.
        ' This becomes the preferred value whenever it is above zero.
        sql.AppendLine("     , (SELECT COALESCE(SUM(QT_ITEM * VL_UNITARIO), 0)")
        sql.AppendLine("          FROM CONTRATO_ITEM")
        sql.AppendLine("         WHERE CONTRATO_ITEM.DT_ANO_INSTRUMENTO_CONTRATUAL = IC.DTANOINSTRUMENTOCONTRATUAL")
        sql.AppendLine("           AND CONTRATO_ITEM.NR_INSTRUMENTO_CONTRATUAL = IC.NRINSTRUMENTOCONTRATUAL")
        sql.AppendLine("           AND CONTRATO_ITEM.TP_INSTRUMENTO_CONTRATUAL = IC.TPINSTRUMENTOCONTRATUAL")
        sql.AppendLine("           AND CONTRATO_ITEM.CD_UG = IC.CDUNIDADEGESTORA) AS VALORCONTRATONOVO")
        sql.AppendLine("     , C.VALOR_PERCENTUAL_MUNICIPAL")
        sql.AppendLine("     , C.VALOR_PERCENTUAL_ESTADUAL")
        sql.AppendLine("     , C.VALOR_PERCENTUAL_FEDERAL")
        sql.AppendLine("     , IC.cdUnidadeGestora as cdUnidadeGestoraContrato")
        sql.AppendLine("     , PROCESSOLICITATORIO.cdUnidadeGestora as cdUnidadeGestoraProcesso")
        ' Scalar subqueries must return at most one row, or the whole query fails. When no mapping
        ' exists they yield NULL for that unit.
        sql.AppendLine("     , (SELECT UG_TCE.UNIDADE_GESTORA_TCE FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA = IC.cdUnidadeGestora) AS CODIGO_UNIDADE_GESTORA_TCE_CONTRATO")
        sql.AppendLine("     , (SELECT UG_TCE.UNIDADE_GESTORA_TCE FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA = PROCESSOLICITATORIO.cdUnidadeGestora) AS CODIGO_UNIDADE_GESTORA_TCE_PROCESSO")
        sql.AppendLine("     , COALESCE(PLC.CNPJ_ORGAO_GERENCIADOR,'') as CNPJ_ORGAO_GERENCIADOR")
        ' The '0000' default guarantees FormataCampoOrgaoUnidade a four-digit numeric string when
        ' no principal organ is linked.
        sql.AppendLine("     , COALESCE(ORGAO.cdOrgao,'0000') as cdOrgao")
        sql.AppendLine("     , PROCESSOLICITATORIO.inCredenciamento")
        sql.AppendLine("     , CAST(COALESCE(PLC.NR_LICITACAO_ORIGINAL, '') AS VARCHAR(11)) AS NR_LICITACAO_ORIGINAL")
        sql.AppendLine("     , COALESCE(PLC.DT_ANO_LICITACAO_ORIGINAL, 0) AS DT_ANO_LICITACAO_ORIGINAL")
        ' Kept as a NULL column so that the shared mapping finds the name and takes its Null
        ' branch.
        sql.AppendLine("     , NULL AS NUMEROCONTRATOSUPERIOR")
        sql.AppendLine("     , IC.ID AS ID_INSTRUMENTO_CONTRATUAL")
        sql.AppendLine("     , FP_TCE.CD_FINALIDADE_PROCESSO_TCE AS CD_FINALIDADE_PROCESSO_TCE")
        sql.AppendLine("     , PROCESSOLICITATORIO.PKID AS idProcesso ")
        sql.AppendLine("     , (SELECT TOP 1 SMC.PKID ")
        sql.AppendLine("        FROM SITUACAO_MANUTENCAO_CONTRATO SMC ")
        sql.AppendLine("        WHERE SMC.ID_CONTRATO = C.PKID) AS ID_SITUACAO_OBRA ")
        sql.AppendLine("     , C.cdUnidadeGestora")
        sql.AppendLine("     , C.nrInstrumentoContratual")
        sql.AppendLine("     , C.dtAnoInstrumentoContratual")
        ' The literal 0 makes the contract number formatting carry no amendment number.
        sql.AppendLine("     , 0 AS nrTermoAditivo")
        sql.AppendLine("     , PLC.NUMERO_EDITAL_ESFINGE")
        sql.AppendLine("     , COALESCE(CC.FL_ENVIAR_ESFINGE_SEM_PROCESSO,0) AS FL_ENVIAR_ESFINGE_SEM_PROCESSO")
        sql.AppendLine("     , COALESCE(CC.NUMERO_CONTRATO_ESFINGE, '') AS NUMERO_CONTRATO_ESFINGE")
        sql.AppendLine("  FROM CONTRATO C")
        sql.AppendLine(" INNER JOIN INSTRUMENTOCONTRATUAL IC")
        sql.AppendLine("    ON IC.DTANOINSTRUMENTOCONTRATUAL = C.DTANOINSTRUMENTOCONTRATUAL")
        sql.AppendLine("   AND IC.NRINSTRUMENTOCONTRATUAL = C.NRINSTRUMENTOCONTRATUAL")
        sql.AppendLine("   AND IC.CDUNIDADEGESTORA = C.CDUNIDADEGESTORA")
        ' Only instruments of the Contrato type match; the enum is written into the SQL as its
        ' numeric value.
        sql.AppendLine($"   AND IC.TPINSTRUMENTOCONTRATUAL = {CShort(enuTipoInstrumentoContratual.Contrato)}")
        sql.AppendLine(" INNER JOIN PROCESSOLICITATORIO")
        sql.AppendLine("    ON IC.NRPROCESSO = PROCESSOLICITATORIO.NRPROCESSO")
        sql.AppendLine("   And IC.CDTIPOPROCESSO = PROCESSOLICITATORIO.CDTIPOPROCESSO")
        sql.AppendLine("   And IC.DTANOPROCESSO = PROCESSOLICITATORIO.DTANOPROCESSO")
        sql.AppendLine(" INNER JOIN FORNECEDOR F")
        sql.AppendLine("    On IC.CDFORNECEDOR = F.CDFORNECEDOR")
        sql.AppendLine("  LEFT JOIN INTEGRANTE I")
        sql.AppendLine("    On I.CDINTEGRANTE = C.CDINTEGRANTE")
        ' Only the organ link flagged -1 as the principal administrative process is joined.
        ' Several such links would multiply rows, and only one row is mapped.
        sql.AppendLine("  LEFT JOIN INSCON_ORGAO INC_O")
        sql.AppendLine("    On INC_O.ID_PROCESSOLICITATORIO = PROCESSOLICITATORIO.PKID")
        sql.AppendLine("   And INC_O.FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL = - 1")
        sql.AppendLine("  LEFT JOIN ORGAO")
        sql.AppendLine("    On ORGAO.ID = INC_O.ID_ORGAO")
        sql.AppendLine("  LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PLC")
        sql.AppendLine("    On PLC.FK_PROCESSOLICITATORIO = PROCESSOLICITATORIO.PKID")
        ' The finality is looked up for the federation unit whose sgUF is 'SC'. The TCE finality
        ' code is then reached through FK_FINALIDADE_PROCESSO_TCE and is NULL when either join
        ' misses.
        sql.AppendLine("  LEFT JOIN FINALIDADE_PROCESSO FP On FP.CD_FINALIDADE_PROCESSO = PROCESSOLICITATORIO.tpCompra ")
        sql.AppendLine("                                  And FP.CD_UF = (Select UF.cdUF FROM UnidadeFederacao UF WHERE UF.sgUF = 'SC') ")
        sql.AppendLine("  LEFT JOIN FINALIDADE_PROCESSO_TCE FP_TCE ON FP_TCE.PKID = FP.FK_FINALIDADE_PROCESSO_TCE ")
        sql.AppendLine("  LEFT JOIN CONTRATO_COMPLEMENTO CC ON CC.ID_CONTRATO = C.PKID")
        ' The contract id is interpolated directly as a number, and this clause selects a single
        ' contract.
        sql.AppendLine($" WHERE C.PKID = {InfoArquivo.IdContrato}")
        ' The outer query has no aggregate, so this list acts as a de-duplication. Every selected
        ' column or expression, including the CAST of DSOBJETO, must appear here, or the database
        ' rejects the query.
        sql.AppendLine(" GROUP BY IC.DTANOPROCESSO")
        sql.AppendLine("        , IC.CDTIPOPROCESSO")
        sql.AppendLine("        , IC.NRPROCESSO")
        sql.AppendLine("        , IC.DTANOINSTRUMENTOCONTRATUAL")
        sql.AppendLine("        , IC.NRINSTRUMENTOCONTRATUAL")
        sql.AppendLine("        , IC.TPINSTRUMENTOCONTRATUAL")
        sql.AppendLine("        , IC.CDUNIDADEGESTORA")
        sql.AppendLine("        , IC.CDFORNECEDOR")
        sql.AppendLine("        , C.DTASSINATURACONTRATADA")
        sql.AppendLine("        , C.DTEXPIRACAO")
        sql.AppendLine("        , F.INPESSOAFISICAJURIDICA")
        sql.AppendLine("        , F.NRCGCCPF")
        sql.AppendLine("        , F.NRDOCUMENTOESTRANGEIRO")
        sql.AppendLine("        , F.NMFORNECEDOR")
        sql.AppendLine("        , CAST(ProcessoLicitatorio.DSOBJETO As VARCHAR(4000))")
        sql.AppendLine("        , I.NMINTEGRANTE")
        sql.AppendLine("        , C.VALOR_PERCENTUAL_MUNICIPAL")
        sql.AppendLine("        , C.VALOR_PERCENTUAL_ESTADUAL")
        sql.AppendLine("        , C.VALOR_PERCENTUAL_FEDERAL")
        sql.AppendLine("        , IC.cdUnidadeGestora")
        sql.AppendLine("        , PROCESSOLICITATORIO.cdUnidadeGestora")
        sql.AppendLine("        , PLC.CNPJ_ORGAO_GERENCIADOR")
        sql.AppendLine("        , ORGAO.cdOrgao")
        sql.AppendLine("        , PROCESSOLICITATORIO.inCredenciamento")
        sql.AppendLine("        , PLC.NR_LICITACAO_ORIGINAL")
        sql.AppendLine("        , PLC.DT_ANO_LICITACAO_ORIGINAL")
        sql.AppendLine("        , IC.ID")
        sql.AppendLine("        , FP_TCE.CD_FINALIDADE_PROCESSO_TCE")
        sql.AppendLine("        , C.PKID")
        sql.AppendLine("        , PROCESSOLICITATORIO.PKID")
        sql.AppendLine("        , C.dtAnoInstrumentoContratual")
        sql.AppendLine("        , C.nrInstrumentoContratual")
        sql.AppendLine("        , C.cdUnidadeGestora")
        sql.AppendLine("        , PLC.NUMERO_EDITAL_ESFINGE")
        sql.AppendLine("        , CC.FL_ENVIAR_ESFINGE_SEM_PROCESSO")
        sql.AppendLine("        , CC.NUMERO_CONTRATO_ESFINGE")

        Return sql.ToString()
    End Function

    ''' <summary>
    ''' Starts from TERMOADITIVO and reaches the contract through T.ID_CONTRATO and the instrument
    ''' through C.ID_INSTRUMENTOCONTRATUAL, rather than the composite keys used for contracts. The
    ''' signing date, expiry, description and manager come from the amendment.
    ''' </summary>
    Private Function MontaSqlTermoAditivo() As String
        Dim sql As New StringBuilder

        sql.Clear()
        sql.AppendLine("SELECT IC.DTANOPROCESSO")
        sql.AppendLine("     , IC.CDTIPOPROCESSO")
        sql.AppendLine("     , IC.NRPROCESSO")
        sql.AppendLine("     , T.DTTERMOADITIVO AS DTASSINATURA")
        sql.AppendLine("     , T.DTEXPIRACAO")
        sql.AppendLine("     , F.INPESSOAFISICAJURIDICA")
        sql.AppendLine("     , F.NRCGCCPF")
        sql.AppendLine("     , F.NRDOCUMENTOESTRANGEIRO")
        sql.AppendLine("     , F.NMFORNECEDOR")
        sql.AppendLine("     , I.NMINTEGRANTE")
        ' The amendment description is cast to 500 characters, while the contract path casts the
        ' process object to 4000.
        sql.AppendLine("     , CAST(T.DSTERMOADITIVO AS VARCHAR(500)) AS DSOBJETO")
        ' Both value columns carry the amendment value, so the choice in RetornaValorContrato has
        ' no effect here.
        sql.AppendLine("     , T.VLTERMO AS VALORCONTRATOANTIGO")
        sql.AppendLine("     , T.VLTERMO AS VALORCONTRATONOVO")
        sql.AppendLine("     , C.VALOR_PERCENTUAL_MUNICIPAL")
        sql.AppendLine("     , C.VALOR_PERCENTUAL_ESTADUAL")
        sql.AppendLine("     , C.VALOR_PERCENTUAL_FEDERAL")
        sql.AppendLine("     , IC.cdUnidadeGestora AS cdUnidadeGestoraContrato")
        sql.AppendLine("     , PROCESSOLICITATORIO.cdUnidadeGestora AS cdUnidadeGestoraProcesso")
        sql.AppendLine("     , (SELECT UG_TCE.UNIDADE_GESTORA_TCE FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA = IC.cdUnidadeGestora) AS CODIGO_UNIDADE_GESTORA_TCE_CONTRATO")
        sql.AppendLine("     , (SELECT UG_TCE.UNIDADE_GESTORA_TCE FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA = PROCESSOLICITATORIO.cdUnidadeGestora) AS CODIGO_UNIDADE_GESTORA_TCE_PROCESSO")
        sql.AppendLine("     , COALESCE(PLC.CNPJ_ORGAO_GERENCIADOR, '') AS CNPJ_ORGAO_GERENCIADOR")
        sql.AppendLine("     , COALESCE(ORGAO.cdOrgao,'0000') as cdOrgao")
        sql.AppendLine("     , PROCESSOLICITATORIO.inCredenciamento")
        sql.AppendLine("     , CAST(COALESCE(PLC.NR_LICITACAO_ORIGINAL, '') AS VARCHAR(11)) AS NR_LICITACAO_ORIGINAL")
        sql.AppendLine("     , COALESCE(PLC.DT_ANO_LICITACAO_ORIGINAL, 0) AS DT_ANO_LICITACAO_ORIGINAL")
        sql.AppendLine("     , IC.cdUnidadeGestora AS UGCONTRATOSUPERIOR")
        ' These columns identify the parent contract. Being non-NULL, they send MontaArquivo into
        ' the branch that formats numeroContratoSuperior.
        sql.AppendLine("     , IC.nrInstrumentoContratual AS NUMEROCONTRATOSUPERIOR")
        sql.AppendLine("     , IC.dtAnoInstrumentoContratual AS ANOCONTRATOSUPERIOR")
        sql.AppendLine("     , IC.ID AS ID_INSTRUMENTO_CONTRATUAL")
        sql.AppendLine("     , FP_TCE.CD_FINALIDADE_PROCESSO_TCE AS CD_FINALIDADE_PROCESSO_TCE")
        sql.AppendLine("     , PROCESSOLICITATORIO.PKID AS idProcesso ")
        sql.AppendLine("     , (SELECT TOP 1 SMC.PKID ")
        sql.AppendLine("        FROM SITUACAO_MANUTENCAO_CONTRATO SMC ")
        sql.AppendLine("        WHERE SMC.ID_CONTRATO = C.PKID) AS ID_SITUACAO_OBRA ")
        sql.AppendLine("     , C.dtAnoInstrumentoContratual")
        sql.AppendLine("     , C.nrInstrumentoContratual")
        sql.AppendLine("     , C.cdUnidadeGestora")
        sql.AppendLine("     , T.nrTermoAditivo")
        sql.AppendLine("     , PLC.NUMERO_EDITAL_ESFINGE")
        sql.AppendLine("     , COALESCE(CC.FL_ENVIAR_ESFINGE_SEM_PROCESSO,0) AS FL_ENVIAR_ESFINGE_SEM_PROCESSO")
        sql.AppendLine("     , COALESCE(CC.NUMERO_CONTRATO_ESFINGE, '') AS NUMERO_CONTRATO_ESFINGE")
        sql.AppendLine("  FROM TERMOADITIVO T")
        sql.AppendLine(" INNER JOIN CONTRATO C")
        sql.AppendLine("    ON C.PKID = T.ID_CONTRATO")
        sql.AppendLine(" INNER JOIN INSTRUMENTOCONTRATUAL IC")
        sql.AppendLine("    ON IC.ID = C.ID_INSTRUMENTOCONTRATUAL")
        sql.AppendLine(" INNER JOIN FORNECEDOR F")
        sql.AppendLine("    ON F.CDFORNECEDOR = IC.CDFORNECEDOR")
        sql.AppendLine("  LEFT JOIN INTEGRANTE I")
        ' The manager is the amendment's fiscal manager, joined by PKID. The contract query joins
        ' by CDINTEGRANTE instead.
        sql.AppendLine("    ON I.PKID = T.ID_GESTOR_FISCAL")
        sql.AppendLine(" INNER JOIN PROCESSOLICITATORIO")
        sql.AppendLine("    ON IC.NRPROCESSO = PROCESSOLICITATORIO.NRPROCESSO")
        sql.AppendLine("   AND IC.CDTIPOPROCESSO = PROCESSOLICITATORIO.CDTIPOPROCESSO")
        sql.AppendLine("   AND IC.DTANOPROCESSO = PROCESSOLICITATORIO.DTANOPROCESSO")
        sql.AppendLine("  LEFT JOIN INSCON_ORGAO INC_O")
        sql.AppendLine("    ON INC_O.ID_PROCESSOLICITATORIO = PROCESSOLICITATORIO.PKID")
        sql.AppendLine("   AND INC_O.FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL = -1")
        sql.AppendLine("  LEFT JOIN ORGAO")
        sql.AppendLine("    ON ORGAO.ID = INC_O.ID_ORGAO")
        sql.AppendLine("  LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO AS PLC")
        sql.AppendLine("    ON PLC.FK_PROCESSOLICITATORIO = PROCESSOLICITATORIO.PKID")
        sql.AppendLine("  LEFT JOIN FINALIDADE_PROCESSO FP On FP.CD_FINALIDADE_PROCESSO = PROCESSOLICITATORIO.tpCompra ")
        sql.AppendLine("                                  AND FP.CD_UF = (Select UF.cdUF FROM UnidadeFederacao UF WHERE UF.sgUF = 'SC') ")
        sql.AppendLine("  LEFT JOIN FINALIDADE_PROCESSO_TCE FP_TCE ON FP_TCE.PKID = FP.FK_FINALIDADE_PROCESSO_TCE ")
        sql.AppendLine("  LEFT JOIN CONTRATO_COMPLEMENTO CC ON CC.ID_CONTRATO = C.PKID")
        ' The amendment id is interpolated as a number, and one amendment is selected. IdContrato
        ' is not used on this path.
        sql.AppendLine($" WHERE T.PKID = {InfoArquivo.IdTermoAditivo}")
        ' As in the contract query, every selected column or expression must be repeated here,
        ' because the grouping only removes duplicate rows.
        sql.AppendLine(" GROUP BY IC.DTANOINSTRUMENTOCONTRATUAL")
        sql.AppendLine("        , IC.NRINSTRUMENTOCONTRATUAL")
        sql.AppendLine("        , IC.NRPROCESSO")
        sql.AppendLine("        , IC.DTANOPROCESSO")
        sql.AppendLine("        , IC.CDTIPOPROCESSO")
        sql.AppendLine("        , IC.CDUNIDADEGESTORA")
        sql.AppendLine("        , F.INPESSOAFISICAJURIDICA")
        sql.AppendLine("        , F.NRCGCCPF")
        sql.AppendLine("        , F.NRDOCUMENTOESTRANGEIRO")
        sql.AppendLine("        , F.NMFORNECEDOR")
        sql.AppendLine("        , I.nmIntegrante")
        sql.AppendLine("        , CAST(T.DSTERMOADITIVO AS VARCHAR(500))")
        sql.AppendLine("        , T.DTTERMOADITIVO")
        sql.AppendLine("        , T.DTEXPIRACAO")
        sql.AppendLine("        , T.VLTERMO")
        sql.AppendLine("        , C.VALOR_PERCENTUAL_MUNICIPAL")
        sql.AppendLine("        , C.VALOR_PERCENTUAL_ESTADUAL")
        sql.AppendLine("        , C.VALOR_PERCENTUAL_FEDERAL")
        sql.AppendLine("        , IC.cdUnidadeGestora")
        sql.AppendLine("        , PROCESSOLICITATORIO.cdUnidadeGestora")
        sql.AppendLine("        , PLC.CNPJ_ORGAO_GERENCIADOR")
        sql.AppendLine("        , ORGAO.cdOrgao")
        sql.AppendLine("        , PROCESSOLICITATORIO.inCredenciamento")
        sql.AppendLine("        , PLC.NR_LICITACAO_ORIGINAL")
        sql.AppendLine("        , PLC.DT_ANO_LICITACAO_ORIGINAL")
        sql.AppendLine("        , IC.ID")
        sql.AppendLine("        , FP_TCE.CD_FINALIDADE_PROCESSO_TCE")
        sql.AppendLine("        , C.PKID")
        sql.AppendLine("        , PROCESSOLICITATORIO.PKID")
        sql.AppendLine("        , C.dtAnoInstrumentoContratual")
        sql.AppendLine("        , C.nrInstrumentoContratual")
        sql.AppendLine("        , C.cdUnidadeGestora")
        sql.AppendLine("        , T.nrTermoAditivo")
        sql.AppendLine("        , PLC.NUMERO_EDITAL_ESFINGE")
        sql.AppendLine("        , CC.FL_ENVIAR_ESFINGE_SEM_PROCESSO")
        sql.AppendLine("        , CC.NUMERO_CONTRATO_ESFINGE")

        Return sql.ToString()
    End Function

End Class
