' Builds the contract or amendment record (clsFENRETEC_ArquivoContrato) along two routes. The
' overloads that take only ids have clsFENRETEC_ArquivoContratoRepository build the record, then
' overwrite a few fields with the caller's values. The overloads that take clsDadosContrato or
' clsDadosAditivo run their own SQL through clsQuery. They fill the record from that row plus the
' caller's data, then attach documents from clsFENRETEC_ArquivoDocumentoContratoRepository and an
' empty publicity list. Each overload passes the record through ConverteValoresProperty after its
' text fields are set.
Imports [AS].Comum
Imports Torravo.LC.Repositorio.EntidadeLib

Public Class clsFENRETEC_ArquivoContratoFactory

    ''' <summary>
    ''' An idTermoAditivo left at 0 goes into the info object beside the contract id, and the
    ''' repository chain builds the record from the pair. Inicializa's return value is the object
    ''' whose MontaArquivo produces the record.
    ''' </summary>
    Public Shared Function MontaArquivo(idContrato As Integer, Optional idTermoAditivo As Integer = 0) As clsFENRETEC_ArquivoContrato
        Dim infoArquivoAditivo As New clsFENRETEC_InfoArquivoContratoAditivo
        infoArquivoAditivo.IdContrato = idContrato
        infoArquivoAditivo.IdTermoAditivo = idTermoAditivo

        Dim arquivo As clsFENRETEC_ArquivoContrato = New clsFENRETEC_ArquivoContratoRepository().Inicializa(infoArquivoAditivo).MontaArquivo()
        ConverteValoresProperty(arquivo)

        Return arquivo
    End Function

    ''' <summary>
    ''' Builds through the id overload with no amendment id, then replaces the gestor name. The
    ''' conversion runs again so the newly assigned name is converted as well.
    ''' </summary>
    Public Shared Function MontaArquivo(ByVal idContrato As Integer, ByVal nomeGestor As String) As clsFENRETEC_ArquivoContrato
        Dim arquivo As clsFENRETEC_ArquivoContrato = MontaArquivo(idContrato)
        arquivo.nomeGestorFiscalContrato = nomeGestor
        ConverteValoresProperty(arquivo)

        Return arquivo
    End Function

    ''' <summary>
    ''' The three percentages given by the caller overwrite whatever the repository put in those
    ''' fields. They are set before the conversion, which does not touch them.
    ''' </summary>
    Public Shared Function MontaArquivo(ByVal idContrato As Integer, ByVal percMunicipal As Decimal,
                                        ByVal percEstadual As Decimal, ByVal percFederal As Decimal) As clsFENRETEC_ArquivoContrato
        Dim infoArquivoContrato As New clsFENRETEC_InfoArquivoContratoAditivo
        infoArquivoContrato.IdContrato = idContrato
        infoArquivoContrato.IdTermoAditivo = 0

        Dim arquivo As clsFENRETEC_ArquivoContrato = New clsFENRETEC_ArquivoContratoRepository().Inicializa(infoArquivoContrato).MontaArquivo()
        arquivo.percentualRecursoMunicipal = percMunicipal
        arquivo.percentualRecursoEstadual = percEstadual
        arquivo.percentualRecursoFederal = percFederal

        ConverteValoresProperty(arquivo)

        Return arquivo
    End Function

    ''' <summary>
    ''' Each of the three text properties is replaced by what ConverteValorProperty returns for the
    ''' record and that property's name. Values assigned after this call are not converted, so every
    ''' caller sets its fields first.
    ''' </summary>
    Private Shared Sub ConverteValoresProperty(ByRef arquivo As clsFENRETEC_ArquivoContrato)
        arquivo.descricaoObjetivo = clsFENRETEC_ArquivoService.ConverteValorProperty(arquivo, "descricaoObjetivo")
        arquivo.nomeContratado = clsFENRETEC_ArquivoService.ConverteValorProperty(arquivo, "nomeContratado")
        arquivo.nomeGestorFiscalContrato = clsFENRETEC_ArquivoService.ConverteValorProperty(arquivo, "nomeGestorFiscalContrato")
    End Sub

    ''' <summary>
    ''' Only Numero, Ano, Id, the dates, GestorFiscal, the total value and the percentages come from
    ''' the caller. Object description, supplier name, document and person type come from the query
    ''' row. The formatted contract number also uses the Esfinge number that
    ''' clsContratoComplementoRepository returns for the contract id.
    ''' </summary>
    Public Shared Function MontaArquivo(contrato As clsDadosContrato) As clsFENRETEC_ArquivoContrato
        Dim objArquivo As clsFENRETEC_ArquivoContrato
        ' The query is disposed when the Using block ends, so every field that reads rs sits
        ' inside the initializer. The same open row is handed to RetornaNumeroEdital.
        Using rs As New clsQuery(MontaSqlContrato(contrato.Id))
            rs.Open()
            ' numeroContratoSuperior stays Nothing here, whereas the amendment overload fills it
            ' with the parent contract's number. codigoCicContratado and tipoPessoaContratado both
            ' come from INPESSOAFISICAJURIDICA, read as Short and as Byte.
            objArquivo = New clsFENRETEC_ArquivoContrato With {
                .numeroContrato = clsFENRETEC_ArquivoService.FormataNumeroContratoAditivoGeracao(contrato.Numero, contrato.Ano, esfingeContrato:=New clsContratoComplementoRepository().RetornaNumeroContratoEsfinge(contrato.Id)),
                .dataAssinatura = contrato.DataAssinatura,
                .numeroContratoSuperior = Nothing,
                .codigoCicContratado = clsFENRETEC_ArquivoService.FormataDocumento(rs.Field("INPESSOAFISICAJURIDICA").AsShort, rs.Field("NRCGCCPF").AsLong, rs.Field("NRDOCUMENTOESTRANGEIRO").AsString),
                .dataVencimento = contrato.DataExpiracao,
                .descricaoObjetivo = rs.Field("DSOBJETO").AsString,
                .nomeContratado = rs.Field("NMFORNECEDOR").AsString,
                .nomeGestorFiscalContrato = contrato.GestorFiscal,
                .numeroEdital = New clsFENRETEC_ArquivoContratoRepository().RetornaNumeroEdital(rs),
                .tipoPessoaContratado = rs.Field("INPESSOAFISICAJURIDICA").AsByte,
                .valorContrato = contrato.ValorTotalContrato,
                .percentualRecursoMunicipal = contrato.ValorPercMunicipal,
                .percentualRecursoEstadual = contrato.ValorPercEstadual,
                .percentualRecursoFederal = contrato.ValorPercFederal
            }
        End Using
        ' Runs before documents and publicities are attached, so only the three text fields of the
        ' main record are converted.
        ConverteValoresProperty(objArquivo)

        Dim infoArquivoContrato As New clsFENRETEC_InfoArquivoContratoAditivo
        infoArquivoContrato.IdContrato = contrato.Id
        infoArquivoContrato.IdTermoAditivo = 0

        ' Documents are looked up by contract id with amendment id 0. This is the mirror image of
        ' the amendment overload.
        objArquivo.documentos = New clsFENRETEC_ArquivoDocumentoContratoRepository().Inicializa(infoArquivoContrato).MontaArquivo()
        objArquivo.publicidades = New clsFENRETEC_ListaArquivoPublicidadeContrato()

        Return objArquivo
    End Function

    ''' <summary>
    ''' The signature date, expiry date, gestor and total value come from the caller, and the rest
    ''' comes from MontaSqlTermoAditivo's row. Unlike the contract overload, the percentages are
    ''' read from the contract row as nullable decimals.
    ''' </summary>
    Public Shared Function MontaArquivo(dadosAditivo As clsDadosAditivo) As clsFENRETEC_ArquivoContrato
        Dim objArquivo As clsFENRETEC_ArquivoContrato

        Using rs As New clsQuery(MontaSqlTermoAditivo(dadosAditivo.IdTermoAditivo))
            rs.Open()
            objArquivo = New clsFENRETEC_ArquivoContrato With {
                .numeroContratoSuperior = clsFENRETEC_ArquivoService.FormataNumeroContratoAditivoGeracao(rs.Field("NUMEROCONTRATOSUPERIOR").AsInteger, rs.Field("ANOCONTRATOSUPERIOR").AsShort, esfingeContrato:=rs.Field("NUMERO_CONTRATO_ESFINGE").AsString),
                .numeroContrato = clsFENRETEC_ArquivoService.FormataNumeroContratoAditivoGeracao(rs.Field("nrInstrumentoContratual").AsInteger, rs.Field("dtAnoInstrumentoContratual").AsShort, rs.Field("nrTermoAditivo").AsInteger, esfingeContrato:=rs.Field("NUMERO_CONTRATO_ESFINGE").AsString),
                .dataAssinatura = dadosAditivo.DataAssinatura,
                .codigoCicContratado = clsFENRETEC_ArquivoService.FormataDocumento(rs.Field("INPESSOAFISICAJURIDICA").AsShort, rs.Field("NRCGCCPF").AsLong, rs.Field("NRDOCUMENTOESTRANGEIRO").AsString),
                .dataVencimento = dadosAditivo.DataExpiracao,
                .descricaoObjetivo = rs.Field("DSOBJETO").AsString,
                .nomeContratado = rs.Field("NMFORNECEDOR").AsString,
                .nomeGestorFiscalContrato = dadosAditivo.GestorFiscal,
                .numeroEdital = New clsFENRETEC_ArquivoContratoRepository().RetornaNumeroEdital(rs),
                .tipoPessoaContratado = rs.Field("INPESSOAFISICAJURIDICA").AsByte,
                .valorContrato = dadosAditivo.ValorTotalAditivo,
                .percentualRecursoMunicipal = rs.Field("VALOR_PERCENTUAL_MUNICIPAL").AsDecimalNullable,
                .percentualRecursoEstadual = rs.Field("VALOR_PERCENTUAL_ESTADUAL").AsDecimalNullable,
                .percentualRecursoFederal = rs.Field("VALOR_PERCENTUAL_FEDERAL").AsDecimalNullable
            }
        End Using
        ConverteValoresProperty(objArquivo)

        ' Documents are looked up by amendment id with contract id 0.
        Dim infoArquivoContrato As New clsFENRETEC_InfoArquivoContratoAditivo
        infoArquivoContrato.IdContrato = 0
        infoArquivoContrato.IdTermoAditivo = dadosAditivo.IdTermoAditivo

        objArquivo.documentos = New clsFENRETEC_ArquivoDocumentoContratoRepository().Inicializa(infoArquivoContrato).MontaArquivo()
        objArquivo.publicidades = New clsFENRETEC_ListaArquivoPublicidadeContrato()

        Return objArquivo
    End Function

    ''' <summary>
    ''' Joins the contract to its instrument of type Contrato, its process, its supplier and several
    ''' optional tables by left join. The id is written into the text with String.Format. DISTINCT
    ''' merges identical rows that the left joins may repeat. This class reads only DSOBJETO,
    ''' NMFORNECEDOR and the supplier document columns itself.
    ''' </summary>
    Private Shared Function MontaSqlContrato(idContrato As Integer) As String
        ' ALERTA: Caso o SQL seja modificado, fazer a mesma alteração no SQL da pesquisa (NaturezaGrid._GerarQueryPadrao).
        ' Inclusive essas alterações devem impactar também na string SaveLog que fica no Grid.

        Dim sql As New Text.StringBuilder
        With sql
            .Clear()

            .AppendLine("Select DISTINCT IC.DTANOPROCESSO")
            .AppendLine("     , IC.CDTIPOPROCESSO")
            .AppendLine("     , IC.NRPROCESSO")
            .AppendLine("     , F.INPESSOAFISICAJURIDICA")
            .AppendLine("     , F.NRCGCCPF")
            .AppendLine("     , F.NRDOCUMENTOESTRANGEIRO")
            .AppendLine("     , F.NMFORNECEDOR")
            ' The object description is cut to 255 characters here, while the amendment query
            ' casts DSTERMOADITIVO to 500.
            .AppendLine("     , CAST(PROCESSOLICITATORIO.DSOBJETO As VARCHAR(255)) DSOBJETO")
            .AppendLine("     , (SELECT UG_TCE.UNIDADE_GESTORA_TCE FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA = IC.cdUnidadeGestora) AS CODIGO_UNIDADE_GESTORA_TCE_CONTRATO")
            .AppendLine("     , (SELECT UG_TCE.UNIDADE_GESTORA_TCE FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA = PROCESSOLICITATORIO.cdUnidadeGestora) AS CODIGO_UNIDADE_GESTORA_TCE_PROCESSO")
            .AppendLine("     , COALESCE(PLC.CNPJ_ORGAO_GERENCIADOR,'') as CNPJ_ORGAO_GERENCIADOR")
            .AppendLine("     , COALESCE(ORGAO.cdOrgao,'0000') as cdOrgao")
            .AppendLine("     , PROCESSOLICITATORIO.inCredenciamento")
            .AppendLine("     , CAST(COALESCE(PLC.NR_LICITACAO_ORIGINAL, '') AS VARCHAR(11)) AS NR_LICITACAO_ORIGINAL")
            .AppendLine("     , COALESCE(PLC.DT_ANO_LICITACAO_ORIGINAL, 0) AS DT_ANO_LICITACAO_ORIGINAL")
            .AppendLine("     , PLC.NUMERO_EDITAL_ESFINGE")
            .AppendLine("     , COALESCE(CC.FL_ENVIAR_ESFINGE_SEM_PROCESSO,0) AS FL_ENVIAR_ESFINGE_SEM_PROCESSO")
            .AppendLine("     , COALESCE(CC.NUMERO_CONTRATO_ESFINGE, '') AS NUMERO_CONTRATO_ESFINGE")
            .AppendLine("  FROM CONTRATO C")
            .AppendLine(" INNER JOIN INSTRUMENTOCONTRATUAL IC")
            .AppendLine("    ON IC.DTANOINSTRUMENTOCONTRATUAL = C.DTANOINSTRUMENTOCONTRATUAL")
            .AppendLine("   AND IC.NRINSTRUMENTOCONTRATUAL = C.NRINSTRUMENTOCONTRATUAL")
            .AppendLine("   AND IC.CDUNIDADEGESTORA = C.CDUNIDADEGESTORA")
            ' The enum is written as its Short value, so only the instrument of that type is
            ' joined for the contract.
            .AppendLine(String.Format("   AND IC.TPINSTRUMENTOCONTRATUAL = {0}", CShort(enuTipoInstrumentoContratual.Contrato)))
            .AppendLine(" INNER JOIN PROCESSOLICITATORIO")
            .AppendLine("    ON IC.NRPROCESSO = PROCESSOLICITATORIO.NRPROCESSO")
            .AppendLine("   And IC.CDTIPOPROCESSO = PROCESSOLICITATORIO.CDTIPOPROCESSO")
            .AppendLine("   And IC.DTANOPROCESSO = PROCESSOLICITATORIO.DTANOPROCESSO")
            .AppendLine(" INNER JOIN FORNECEDOR F")
            .AppendLine("    On IC.CDFORNECEDOR = F.CDFORNECEDOR")
            .AppendLine("  LEFT JOIN INSCON_ORGAO INC_O")
            .AppendLine("    On INC_O.ID_PROCESSOLICITATORIO = PROCESSOLICITATORIO.PKID")
            ' Only organ links whose FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL equals -1 are joined.
            ' When none exists, cdOrgao falls back to '0000' through the COALESCE above.
            .AppendLine("   And INC_O.FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL = - 1")
            .AppendLine("  LEFT JOIN ORGAO")
            .AppendLine("    On ORGAO.ID = INC_O.ID_ORGAO")
            .AppendLine("  LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PLC")
            .AppendLine("    On PLC.FK_PROCESSOLICITATORIO = PROCESSOLICITATORIO.PKID")
            .AppendLine("  LEFT JOIN FINALIDADE_PROCESSO FP On FP.CD_FINALIDADE_PROCESSO = PROCESSOLICITATORIO.tpCompra ")
            ' The purpose row is limited to the federation unit whose sgUF is 'SC', so at most
            ' that state's row joins per purchase type.
            .AppendLine("                                  And FP.CD_UF = (Select UF.cdUF FROM UnidadeFederacao UF WHERE UF.sgUF = 'SC') ")
            .AppendLine("  LEFT JOIN FINALIDADE_PROCESSO_TCE FP_TCE ON FP_TCE.PKID = FP.FK_FINALIDADE_PROCESSO_TCE ")
            .AppendLine("  LEFT JOIN CONTRATO_COMPLEMENTO CC ON CC.ID_CONTRATO = C.PKID")
            .AppendLine(String.Format(" WHERE C.PKID = {0}", idContrato))
        End With

        Return sql.ToString()
    End Function

    ''' <summary>
    ''' Reaches the contract through the amendment's ID_CONTRATO, and the instrument through
    ''' C.ID_INSTRUMENTOCONTRATUAL instead of the composite key used in MontaSqlContrato. The fiscal
    ''' manager (INTEGRANTE) is a left join, so an amendment without one still returns a row.
    ''' </summary>
    Private Shared Function MontaSqlTermoAditivo(idTermoAditivo As Integer) As String
        ' IMPORTANTE: Sincronizar qualquer alteração neste select com o disponível no repositório clsFENRETEC_ArquivoContratoRepository
        Dim sql As New Text.StringBuilder
        With sql
            .Clear()

            .AppendLine("SELECT IC.DTANOPROCESSO")
            .AppendLine("     , IC.CDTIPOPROCESSO")
            .AppendLine("     , IC.NRPROCESSO")
            .AppendLine("     , T.DTTERMOADITIVO AS DTASSINATURA")
            .AppendLine("     , T.DTEXPIRACAO")
            .AppendLine("     , F.INPESSOAFISICAJURIDICA")
            .AppendLine("     , F.NRCGCCPF")
            .AppendLine("     , F.NRDOCUMENTOESTRANGEIRO")
            .AppendLine("     , F.NMFORNECEDOR")
            .AppendLine("     , I.NMINTEGRANTE")
            .AppendLine("     , CAST(T.DSTERMOADITIVO AS VARCHAR(500)) AS DSOBJETO")
            .AppendLine("     , T.VLTERMO AS VALORCONTRATOANTIGO")
            .AppendLine("     , T.VLTERMO AS VALORCONTRATONOVO")
            .AppendLine("     , C.VALOR_PERCENTUAL_MUNICIPAL")
            .AppendLine("     , C.VALOR_PERCENTUAL_ESTADUAL")
            .AppendLine("     , C.VALOR_PERCENTUAL_FEDERAL")
            .AppendLine("     , IC.cdUnidadeGestora AS cdUnidadeGestoraContrato")
            .AppendLine("     , PROCESSOLICITATORIO.cdUnidadeGestora AS cdUnidadeGestoraProcesso")
            .AppendLine("     , (SELECT UG_TCE.UNIDADE_GESTORA_TCE FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA = IC.cdUnidadeGestora) AS CODIGO_UNIDADE_GESTORA_TCE_CONTRATO")
            .AppendLine("     , (SELECT UG_TCE.UNIDADE_GESTORA_TCE FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA = PROCESSOLICITATORIO.cdUnidadeGestora) AS CODIGO_UNIDADE_GESTORA_TCE_PROCESSO")
            .AppendLine("     , COALESCE(PLC.CNPJ_ORGAO_GERENCIADOR, '') AS CNPJ_ORGAO_GERENCIADOR")
            .AppendLine("     , COALESCE(ORGAO.cdOrgao,'0000') as cdOrgao")
            .AppendLine("     , PROCESSOLICITATORIO.inCredenciamento")
            .AppendLine("     , CAST(COALESCE(PLC.NR_LICITACAO_ORIGINAL, '') AS VARCHAR(11)) AS NR_LICITACAO_ORIGINAL")
            .AppendLine("     , COALESCE(PLC.DT_ANO_LICITACAO_ORIGINAL, 0) AS DT_ANO_LICITACAO_ORIGINAL")
            ' The instrument's number, year and unit are exposed under the parent-contract aliases
            ' that the amendment overload reads for numeroContratoSuperior.
            .AppendLine("     , IC.cdUnidadeGestora AS UGCONTRATOSUPERIOR")
            .AppendLine("     , IC.nrInstrumentoContratual AS NUMEROCONTRATOSUPERIOR")
            .AppendLine("     , IC.dtAnoInstrumentoContratual AS ANOCONTRATOSUPERIOR")
            .AppendLine("     , IC.ID AS ID_INSTRUMENTO_CONTRATUAL")

            .AppendLine("     , FP_TCE.CD_FINALIDADE_PROCESSO_TCE AS CD_FINALIDADE_PROCESSO_TCE")
            .AppendLine("     , PROCESSOLICITATORIO.PKID AS idProcesso ")


            ' The subquery yields one SITUACAO_MANUTENCAO_CONTRATO key for the contract, or NULL
            ' when it has none.
            .AppendLine("     , (SELECT TOP 1 SMC.PKID ")
            .AppendLine("        FROM SITUACAO_MANUTENCAO_CONTRATO SMC ")
            .AppendLine("        WHERE SMC.ID_CONTRATO = C.PKID) AS ID_SITUACAO_OBRA ")

            .AppendLine("     , C.dtAnoInstrumentoContratual")
            .AppendLine("     , C.nrInstrumentoContratual")
            .AppendLine("     , C.cdUnidadeGestora")
            .AppendLine("     , T.nrTermoAditivo")
            .AppendLine("     , PLC.NUMERO_EDITAL_ESFINGE")
            .AppendLine("     , COALESCE(CC.FL_ENVIAR_ESFINGE_SEM_PROCESSO,0) AS FL_ENVIAR_ESFINGE_SEM_PROCESSO")
            .AppendLine("     , COALESCE(CC.NUMERO_CONTRATO_ESFINGE, '') AS NUMERO_CONTRATO_ESFINGE")
            .AppendLine("  FROM TERMOADITIVO T")
            .AppendLine(" INNER JOIN CONTRATO C")
            .AppendLine("    ON C.PKID = T.ID_CONTRATO")
            .AppendLine(" INNER JOIN INSTRUMENTOCONTRATUAL IC")
            .AppendLine("    ON IC.ID = C.ID_INSTRUMENTOCONTRATUAL")
            .AppendLine(" INNER JOIN FORNECEDOR F")
            .AppendLine("    ON F.CDFORNECEDOR = IC.CDFORNECEDOR")
            .AppendLine("  LEFT JOIN INTEGRANTE I")
            .AppendLine("    ON I.PKID = T.ID_GESTOR_FISCAL")
            .AppendLine(" INNER JOIN PROCESSOLICITATORIO")
            .AppendLine("    ON IC.NRPROCESSO = PROCESSOLICITATORIO.NRPROCESSO")
            .AppendLine("   AND IC.CDTIPOPROCESSO = PROCESSOLICITATORIO.CDTIPOPROCESSO")
            .AppendLine("   AND IC.DTANOPROCESSO = PROCESSOLICITATORIO.DTANOPROCESSO")
            .AppendLine("  LEFT JOIN INSCON_ORGAO INC_O")
            .AppendLine("    ON INC_O.ID_PROCESSOLICITATORIO = PROCESSOLICITATORIO.PKID")
            .AppendLine("   AND INC_O.FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL = -1")
            .AppendLine("  LEFT JOIN ORGAO")
            .AppendLine("    ON ORGAO.ID = INC_O.ID_ORGAO")
            .AppendLine("  LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO AS PLC")
            .AppendLine("    ON PLC.FK_PROCESSOLICITATORIO = PROCESSOLICITATORIO.PKID")
            .AppendLine("  LEFT JOIN FINALIDADE_PROCESSO FP On FP.CD_FINALIDADE_PROCESSO = PROCESSOLICITATORIO.tpCompra ")
            .AppendLine("                                  AND FP.CD_UF = (Select UF.cdUF FROM UnidadeFederacao UF WHERE UF.sgUF = 'SC') ")
            .AppendLine("  LEFT JOIN FINALIDADE_PROCESSO_TCE FP_TCE ON FP_TCE.PKID = FP.FK_FINALIDADE_PROCESSO_TCE ")
            .AppendLine("  LEFT JOIN CONTRATO_COMPLEMENTO CC ON CC.ID_CONTRATO = C.PKID")
            ' Filters on the amendment key, so the row describes exactly that amendment together
            ' with its contract.
            .AppendLine(String.Format(" WHERE T.PKID = {0}", idTermoAditivo))
        End With

        Return sql.ToString()
    End Function

    ''' <summary>
    ''' Carries the caller's contract data into the clsDadosContrato overload. Id selects the SQL
    ''' row, the Esfinge number and the documents, while the percentages are copied unchanged.
    ''' </summary>
    Public Class clsDadosContrato
        Public Property Ano As Short
        Public Property Numero As Integer
        Public Property Id As Integer
        Public Property DataAssinatura As Date
        Public Property DataExpiracao As Date
        Public Property GestorFiscal As String
        Public Property ValorTotalContrato As Decimal
        Public Property ValorPercMunicipal As Decimal
        Public Property ValorPercEstadual As Decimal
        Public Property ValorPercFederal As Decimal
    End Class

    ''' <summary>
    ''' Carries the caller's amendment data. Everything not listed here, including the percentages,
    ''' comes from the query.
    ''' </summary>
    Public Class clsDadosAditivo
        Public Property IdTermoAditivo As Integer
        Public Property DataAssinatura As Date
        Public Property DataExpiracao As Date
        Public Property GestorFiscal As String
        Public Property ValorTotalAditivo As Decimal
    End Class

End Class
