' Builds the contract and amendment records (Contrato2017) for a version-2017 export from SQL
' Server queries run through Find, keeping a record only when the caller's Critica object accepts
' it. Open stores the query filter in _filtro and hands off to MontaLista2017. MontaLista2017
' first lets the two Verifica routines report instruments to Critica.ContratoSemPublicacao. It
' then emits records in three passes: contracts whose earliest divulgation date lies in the
' period, the amendments of each accepted contract, and amendments with a type-code-4 publication
' in the period whose instrument was published earlier. Kept records get one sequential idRetorno
' shared across the passes, and every helper that reads _filtro depends on Open having set it
' first.
Imports System.Text
Imports FENRETEC.ArquivoTCE_Campos
Imports Torravo.AdmDados.Common.DAO
Imports JALTENOR.AR.Dominio
Imports JALTENOR.CP.Forms
Imports System.Data.SqlClient

''' <summary>
''' Data-access class for Contrato2017 records. Each SQL string is built as text and run through
''' Find, whose reader is consumed row by row into records that are checked by parametros.Critica.
''' </summary>
Public Class ContratoLicitacaoDAO
    Inherits AbstractDAO(Of Contrato2017)

    ''' <summary>
    ''' Query filter taken from the parameters in Open. MontaSQLTermoAditivo, PossuiPublicacao, both
    ''' Verifica routines and the unit and modality conditions of MontaLista2017 all read it. Open
    ''' must therefore run first, or those reads meet Nothing and end in their catch blocks.
    ''' </summary>
    Private _filtro As FiltroConsultaProcesso

    ''' <summary>
    ''' Returns the SQL for the third pass of MontaLista2017. It selects amendments (TERMOADITIVO)
    ''' with a publication of type code 4 dated inside the filter period, restricted to instruments
    ''' that already had a publication of another type before the period start. Each amendment comes
    ''' back as one row with its earliest in-period publication date plus contract, supplier,
    ''' process and percentage columns. The aliases match those the first pass reads, so the mapping
    ''' code can mirror it.
    ''' </summary>
    Private Function MontaSQLTermoAditivo() As String
        Try
            Dim SQLCommand As New StringBuilder()

            SQLCommand.Clear()
            SQLCommand.AppendLine("SELECT MIN(ORGAOOFICIAL.DATA_PUBLICACAO ) AS DTDIVULGACAO,")
            SQLCommand.AppendLine("       IC.DTANOINSTRUMENTOCONTRATUAL,")
            SQLCommand.AppendLine("       IC.NRINSTRUMENTOCONTRATUAL,")
            SQLCommand.AppendLine("       IC.NRPROCESSO,")
            SQLCommand.AppendLine("       IC.DTANOPROCESSO,")
            SQLCommand.AppendLine("       IC.CDTIPOPROCESSO,")
            SQLCommand.AppendLine("       IC.CDFORNECEDOR,")
            SQLCommand.AppendLine("       F.INPESSOAFISICAJURIDICA,")
            SQLCommand.AppendLine("       F.NRCGCCPF,")
            SQLCommand.AppendLine("       F.NRDOCUMENTOESTRANGEIRO,")
            SQLCommand.AppendLine("       F.NMFORNECEDOR,")
            SQLCommand.AppendLine("       I.nmIntegrante as nmGestorFiscal,")
            SQLCommand.AppendLine("       T.NRTERMOADITIVO,")
            ' Casting to VARCHAR(500) lets the same expression be repeated in GROUP BY below,
            ' because a non-aggregated select expression must match a grouping expression.
            ' Descriptions longer than 500 characters are cut.
            SQLCommand.AppendLine("       CAST(T.DSTERMOADITIVO AS VARCHAR(500)) AS DSTERMOADITIVO,")
            SQLCommand.AppendLine("       T.DTTERMOADITIVO,")
            SQLCommand.AppendLine("       T.DTEXPIRACAO,")
            SQLCommand.AppendLine("       T.VLTERMO, ")
            SQLCommand.AppendLine("       C.VALOR_PERCENTUAL_MUNICIPAL, ")
            SQLCommand.AppendLine("       C.VALOR_PERCENTUAL_ESTADUAL, ")
            SQLCommand.AppendLine("       C.VALOR_PERCENTUAL_FEDERAL ")
            SQLCommand.AppendLine("       ,IC.cdUnidadeGestora AS cdUnidadeGestoraContrato ")
            SQLCommand.AppendLine("       ,PROCESSOLICITATORIO.cdUnidadeGestora AS cdUnidadeGestoraProcesso ")
            ' These scalar subqueries translate the contract's and the process's local unit codes
            ' into their external codes from DADOS_ESFINGE_WEBSERVICE, and MontaLista2017 compares
            ' the two to choose the numeroEdital format. The mapping must hold at most one row per
            ' UNIDADE_GESTORA or SQL Server raises a subquery error; with no row the value is
            ' NULL.
            SQLCommand.AppendLine("       ,(SELECT UG_TCE.UNIDADE_GESTORA_TCE FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA = IC.cdUnidadeGestora) AS CODIGO_UNIDADE_GESTORA_TCE_CONTRATO")
            SQLCommand.AppendLine("       ,(SELECT UG_TCE.UNIDADE_GESTORA_TCE FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA = PROCESSOLICITATORIO.cdUnidadeGestora) AS CODIGO_UNIDADE_GESTORA_TCE_PROCESSO")
            SQLCommand.AppendLine("       ,COALESCE(PLC.CNPJ_ORGAO_GERENCIADOR, '') AS CNPJ_ORGAO_GERENCIADOR ")
            ' A process without a principal órgão row yields '0000', which
            ' formataCampoOrgaoUnidade turns into "00000".
            SQLCommand.AppendLine("       ,COALESCE(ORGAO.cdOrgao,'0000') as cdOrgao ")
            ' inCredenciamento together with CDTIPOPROCESSO selects the first numeroEdital form in
            ' the mapper.
            SQLCommand.AppendLine("       ,PROCESSOLICITATORIO.inCredenciamento ")
            ' COALESCE turns missing original-bid data into empty strings so the numeroEdital
            ' concatenation still works. For example, an empty CNPJ, number and year together
            ' produce "#/".
            SQLCommand.AppendLine("       ,CAST(COALESCE(PLC.NR_LICITACAO_ORIGINAL, '') AS VARCHAR(11)) AS NR_LICITACAO_ORIGINAL ")
            SQLCommand.AppendLine("      ,COALESCE(PLC.DT_ANO_LICITACAO_ORIGINAL, '') AS DT_ANO_LICITACAO_ORIGINAL ")
            SQLCommand.AppendLine("  FROM PUBLICACAO ")
            ' ORGAOOFICIAL supplies the amendment's own publication dates. It is joined LEFT, but
            ' the WHERE conditions on its DATA_PUBLICACAO drop rows with no date in the period, so
            ' every returned amendment has one.
            SQLCommand.AppendLine("  LEFT JOIN PUBLICACAO_ORGAO AS ORGAOOFICIAL ON ORGAOOFICIAL.ID_PUBLICACAO = PUBLICACAO.ID ")
            SQLCommand.AppendLine("  INNER JOIN TIPO_PUBLICACAO ON TIPO_PUBLICACAO.ID = PUBLICACAO.ID_TIPO_PUBLICACAO  ")
            SQLCommand.AppendLine(" LEFT JOIN INSTRUMENTOCONTRATUAL IC ON IC.ID = PUBLICACAO.ID_INSTRUMENTO_CONTRATUAL ")
            SQLCommand.AppendLine(" LEFT JOIN TERMOADITIVO T ON T.PKID = PUBLICACAO.ID_TERMO_ADITIVO ")
            SQLCommand.AppendLine(" LEFT JOIN CONTRATO C ON C.PKID = T.ID_CONTRATO")
            ' The inner joins on FORNECEDOR and INTEGRANTE mean an amendment is not returned when
            ' its instrument's supplier has no row or its ID_GESTOR_FISCAL matches no INTEGRANTE.
            SQLCommand.AppendLine(" INNER JOIN FORNECEDOR F On F.CDFORNECEDOR = IC.CDFORNECEDOR ")
            SQLCommand.AppendLine(" INNER JOIN INTEGRANTE I On I.PKID = T.ID_GESTOR_FISCAL")
            SQLCommand.AppendLine(" INNER JOIN PROCESSOLICITATORIO ON IC.NRPROCESSO = PROCESSOLICITATORIO.NRPROCESSO ")
            SQLCommand.AppendLine("                               AND IC.CDTIPOPROCESSO = PROCESSOLICITATORIO.CDTIPOPROCESSO ")
            SQLCommand.AppendLine("                               AND IC.DTANOPROCESSO = PROCESSOLICITATORIO.DTANOPROCESSO ")
            SQLCommand.AppendLine(" LEFT JOIN INSCON_ORGAO INC_O ON INC_O.ID_PROCESSOLICITATORIO = PROCESSOLICITATORIO.PKID ")
            ' Only INSCON_ORGAO rows with FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL = -1 supply the
            ' órgão. If several rows carry that value, the join yields several rows, and GROUP BY
            ' keeps them apart when their cdOrgao differ.
            SQLCommand.AppendLine("                     AND INC_O.FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL = - 1 ")
            SQLCommand.AppendLine(" LEFT JOIN ORGAO ON ORGAO.ID = INC_O.ID_ORGAO ")
            SQLCommand.AppendLine(" LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO AS PLC ON PLC.FK_PROCESSOLICITATORIO = PROCESSOLICITATORIO.PKID ")
            ' This derived table lists the instrument's publications of every type except code 4,
            ' and it serves only the "published before the period" condition below. Because that
            ' condition sits in WHERE, an instrument with no such publication gets NULL here and
            ' its amendments are not returned.
            SQLCommand.AppendLine(" LEFT JOIN( ")
            SQLCommand.AppendLine("     SELECT DATA_PUBLICACAO ")
            SQLCommand.AppendLine("         ,ID_INSTRUMENTO_CONTRATUAL ")
            SQLCommand.AppendLine("     FROM PUBLICACAO ")
            SQLCommand.AppendLine("     INNER JOIN PUBLICACAO_ORGAO ON PUBLICACAO_ORGAO.ID_PUBLICACAO = PUBLICACAO.ID ")
            SQLCommand.AppendLine("     INNER JOIN TIPO_PUBLICACAO ON TIPO_PUBLICACAO.ID = PUBLICACAO.ID_TIPO_PUBLICACAO ")
            SQLCommand.AppendLine("     WHERE TIPO_PUBLICACAO.CODIGO <> 4 ")
            SQLCommand.AppendLine("     ) PUBLICACAO_CONTRATO ON PUBLICACAO_CONTRATO.ID_INSTRUMENTO_CONTRATUAL = IC.ID ")
            ' Only publications whose type code is 4 are read; PUBLICACAO_CONTRATO above takes the
            ' other codes.
            SQLCommand.AppendLine(" WHERE TIPO_PUBLICACAO.CODIGO = 4 ")

            ' The unit filter applies only when UnidadeGestora is below 9990; at 9990 or above no
            ' unit condition is added and all units are included. When it applies, the contract's
            ' unit must be one of the local units mapped to CodigoUnidadeGestoraTce.
            If _filtro.UnidadeGestora < 9990 Then
                SQLCommand.AppendLine(String.Format(" AND IC.CDUNIDADEGESTORA IN(SELECT UG_TCE.UNIDADE_GESTORA FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA_TCE = '{0}')", _filtro.CodigoUnidadeGestoraTce))
            End If

            ' Both bounds are inclusive. For example, DataInicio 2017-03-01 and DataFim 2017-03-31
            ' admit publications dated on either of those days.
            SQLCommand.AppendLine(String.Format("   And ORGAOOFICIAL.DATA_PUBLICACAO >= '{0}' ", _filtro.DataInicio.ToString("yyyy-MM-dd")))
            SQLCommand.AppendLine(String.Format("   AND ORGAOOFICIAL.DATA_PUBLICACAO <= '{0}' ", _filtro.DataFim.ToString("yyyy-MM-dd")))
            SQLCommand.AppendLine("  AND ORGAOOFICIAL.DATA_PUBLICACAO IS NOT NULL ")

            ' Keeps only amendments whose instrument had another-type publication dated strictly
            ' before DataInicio. With DataInicio 2017-03-01, a contract published on 2017-02-28
            ' qualifies, while one whose only such publication is on 2017-03-01 does not.
            SQLCommand.AppendLine(String.Format(" AND PUBLICACAO_CONTRATO.DATA_PUBLICACAO < '{0}' ", _filtro.DataInicio.ToString("yyyy-MM-dd")))

            ' Grouping on every non-aggregated column leaves one row per amendment and distinct
            ' órgão/unit combination, and collapses the repeats that several PUBLICACAO_CONTRATO
            ' matches produce. MIN then gives the earliest in-period date: publications on
            ' 2017-03-05 and 2017-03-20 give one row with DTDIVULGACAO 2017-03-05.
            SQLCommand.AppendLine(" GROUP BY IC.DTANOINSTRUMENTOCONTRATUAL,")
            SQLCommand.AppendLine("          IC.NRINSTRUMENTOCONTRATUAL,")
            SQLCommand.AppendLine("          IC.NRPROCESSO,")
            SQLCommand.AppendLine("          IC.DTANOPROCESSO,")
            SQLCommand.AppendLine("          IC.CDTIPOPROCESSO,")
            SQLCommand.AppendLine("          IC.CDFORNECEDOR,")
            SQLCommand.AppendLine("          F.INPESSOAFISICAJURIDICA,")
            SQLCommand.AppendLine("          F.NRCGCCPF,")
            SQLCommand.AppendLine("          F.NRDOCUMENTOESTRANGEIRO,")
            SQLCommand.AppendLine("          F.NMFORNECEDOR,")
            SQLCommand.AppendLine("          I.nmIntegrante,")
            SQLCommand.AppendLine("          T.NRTERMOADITIVO,")
            SQLCommand.AppendLine("          CAST(T.DSTERMOADITIVO AS VARCHAR(500)),")
            SQLCommand.AppendLine("          T.DTTERMOADITIVO,")
            SQLCommand.AppendLine("          T.DTEXPIRACAO,")
            SQLCommand.AppendLine("          T.VLTERMO, ")
            SQLCommand.AppendLine("          C.VALOR_PERCENTUAL_MUNICIPAL, ")
            SQLCommand.AppendLine("          C.VALOR_PERCENTUAL_ESTADUAL, ")
            SQLCommand.AppendLine("          C.VALOR_PERCENTUAL_FEDERAL ")
            SQLCommand.AppendLine("          ,IC.cdUnidadeGestora ")
            SQLCommand.AppendLine("          ,PROCESSOLICITATORIO.cdUnidadeGestora ")
            SQLCommand.AppendLine("          ,PLC.CNPJ_ORGAO_GERENCIADOR ")
            SQLCommand.AppendLine("          ,ORGAO.cdOrgao ")
            SQLCommand.AppendLine("          ,PROCESSOLICITATORIO.inCredenciamento ")
            SQLCommand.AppendLine("          ,PLC.NR_LICITACAO_ORIGINAL ")
            SQLCommand.AppendLine("          ,PLC.DT_ANO_LICITACAO_ORIGINAL ")

            ' The sort groups amendments by process, supplier and instrument, so the idRetorno
            ' numbers assigned in the third pass follow this order.
            SQLCommand.AppendLine(" ORDER BY IC.DTANOPROCESSO,")
            SQLCommand.AppendLine("          IC.CDTIPOPROCESSO,")
            SQLCommand.AppendLine("          IC.NRPROCESSO,")
            SQLCommand.AppendLine("          IC.CDFORNECEDOR,")
            SQLCommand.AppendLine("          IC.DTANOINSTRUMENTOCONTRATUAL,")
            SQLCommand.AppendLine("          IC.NRINSTRUMENTOCONTRATUAL,")
            SQLCommand.AppendLine("          T.NRTERMOADITIVO")

            Return SQLCommand.ToString()
        Catch ex As Exception
            ' On any exception the message is shown and an empty string is returned, which
            ' MontaLista2017 passes directly to Find.
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return String.Empty
        End Try
    End Function


    ''' <summary>
    ''' Builds the full 2017 record list in three passes after both Verifica routines have reported
    ''' to parametros.Critica. A record is kept only when CriticaRegistros returns False; it then
    ''' receives the next idRetorno and is added as RetornaFormatado(). Any exception shows a
    ''' message box and makes the method return Nothing instead of a list.
    ''' </summary>
    Private Function MontaLista2017(parametros As ArquivoTCE_Versao) As List(Of Contrato2017)
        ' Declared outside the Try and starting at 0, so numbering runs continuously over all
        ' three passes: the first kept record is 1, the next 2, whichever pass added it.
        Dim idRetorno As Long
        Try
            Dim lista As New List(Of Contrato2017)
            Dim SQLCommand As New StringBuilder()
            Dim resultado As SqlDataReader
            Dim divul As SqlDataReader
            Dim consultaDivulgacao As SqlDataReader
            Dim contador As Short = 0
            Dim reg As Contrato2017
            Dim dadosComp As New DadosCompContrato()

            ' These run before the main query, so the Critica sees missing-publication cases ahead
            ' of the record checks. Each routine catches its own exceptions, so a failure there
            ' shows a message without stopping the list.
            VerificaContratoSemPublicacao(parametros)
            VerificaTermoAditivoSemPublicacao(parametros)

            SQLCommand.Clear()
            SQLCommand.AppendLine("SELECT INSTRUMENTOCONTRATUAL.DTANOPROCESSO ")
            SQLCommand.AppendLine(" , INSTRUMENTOCONTRATUAL.CDTIPOPROCESSO ")
            SQLCommand.AppendLine(" , INSTRUMENTOCONTRATUAL.NRPROCESSO ")
            SQLCommand.AppendLine(" , INSTRUMENTOCONTRATUAL.CDFORNECEDOR ")
            SQLCommand.AppendLine(" , INSTRUMENTOCONTRATUAL.TPINSTRUMENTOCONTRATUAL ")
            SQLCommand.AppendLine(" , INSTRUMENTOCONTRATUAL.DTANOINSTRUMENTOCONTRATUAL ")
            SQLCommand.AppendLine(" , INSTRUMENTOCONTRATUAL.NRINSTRUMENTOCONTRATUAL")
            SQLCommand.AppendLine(" , INSTRUMENTOCONTRATUAL.DTINSTRUMENTOCONTRATUAL ")
            SQLCommand.AppendLine(" , CONTRATO.PKID AS ID_CONTRATO")
            SQLCommand.AppendLine(" , CONTRATO.NMREPRESENTANTECONTRATADA ")
            SQLCommand.AppendLine(" , CONTRATO.DTORDEMSERVICO")
            SQLCommand.AppendLine(" , CONTRATO.DTASSINATURACONTRATADA ")
            SQLCommand.AppendLine(" , CONTRATO.DTRESCISAO")
            SQLCommand.AppendLine(" , CONTRATO.DTEXPIRACAO")
            SQLCommand.AppendLine(" , FORNECEDOR.INPESSOAFISICAJURIDICA")
            SQLCommand.AppendLine(" , FORNECEDOR.NRCGCCPF ")
            SQLCommand.AppendLine(" , FORNECEDOR.NRDOCUMENTOESTRANGEIRO ")
            SQLCommand.AppendLine(" , FORNECEDOR.NMFORNECEDOR ")
            SQLCommand.AppendLine(" , CAST(PROCESSOLICITATORIO.DSOBJETO AS VARCHAR(255)) DSOBJETO ")

            ' VALORCONTRATOANTIGO sums quantity times quoted price over the winning proposals
            ' (INVENCEDOR = 'S') of the same process and supplier, or gives 0 when there are none.
            ' For example, winning items of 3 × 100.00 and 2 × 50.00 give 400.00.
            SQLCommand.AppendLine(" , (SELECT COALESCE(SUM(QTITEMPROPOSTA * VLCOTACAOPROPOSTA),0) FROM PROPOSTA ")
            SQLCommand.AppendLine("     WHERE DTANOPROCESSO = INSTRUMENTOCONTRATUAL.DTANOPROCESSO ")
            SQLCommand.AppendLine("       AND CDTIPOPROCESSO = INSTRUMENTOCONTRATUAL.CDTIPOPROCESSO ")
            SQLCommand.AppendLine("       AND NRPROCESSO = INSTRUMENTOCONTRATUAL.NRPROCESSO ")
            SQLCommand.AppendLine("       AND CDFORNECEDOR = INSTRUMENTOCONTRATUAL.CDFORNECEDOR ")
            SQLCommand.AppendLine("       AND INVENCEDOR = 'S' ")
            SQLCommand.AppendLine("   ) AS VALORCONTRATOANTIGO ")

            ' VALORCONTRATONOVO sums QT_ITEM × VL_UNITARIO over the contract's item rows matched
            ' on instrument year, number, type and unit, or gives 0 when the contract has no
            ' items. The mapper prefers this value and falls back to VALORCONTRATOANTIGO.
            SQLCommand.AppendLine(" , (SELECT COALESCE(SUM(QT_ITEM * VL_UNITARIO),0) FROM CONTRATO_ITEM ")
            SQLCommand.AppendLine("     WHERE CONTRATO_ITEM.DT_ANO_INSTRUMENTO_CONTRATUAL = INSTRUMENTOCONTRATUAL.DTANOINSTRUMENTOCONTRATUAL ")
            SQLCommand.AppendLine("       AND CONTRATO_ITEM.NR_INSTRUMENTO_CONTRATUAL = INSTRUMENTOCONTRATUAL.NRINSTRUMENTOCONTRATUAL ")
            SQLCommand.AppendLine("       AND CONTRATO_ITEM.TP_INSTRUMENTO_CONTRATUAL = INSTRUMENTOCONTRATUAL.TPINSTRUMENTOCONTRATUAL ")
            SQLCommand.AppendLine("       AND CONTRATO_ITEM.CD_UG = INSTRUMENTOCONTRATUAL.CDUNIDADEGESTORA ")
            SQLCommand.AppendLine("   ) AS VALORCONTRATONOVO ")
            SQLCommand.AppendLine("   , INTEGRANTE.CDINTEGRANTE ")
            SQLCommand.AppendLine("   , INTEGRANTE.NMINTEGRANTE ")
            SQLCommand.AppendLine("   , VALOR_PERCENTUAL_MUNICIPAL ")
            SQLCommand.AppendLine("   , VALOR_PERCENTUAL_ESTADUAL ")
            SQLCommand.AppendLine("   , VALOR_PERCENTUAL_FEDERAL ")
            SQLCommand.AppendLine("   ,INSTRUMENTOCONTRATUAL.cdUnidadeGestora as cdUnidadeGestoraContrato ")
            SQLCommand.AppendLine("   ,PROCESSOLICITATORIO.cdUnidadeGestora as cdUnidadeGestoraProcesso ")
            SQLCommand.AppendLine("   ,(SELECT UG_TCE.UNIDADE_GESTORA_TCE FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA = INSTRUMENTOCONTRATUAL.cdUnidadeGestora) AS CODIGO_UNIDADE_GESTORA_TCE_CONTRATO")
            SQLCommand.AppendLine("   ,(SELECT UG_TCE.UNIDADE_GESTORA_TCE FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA = PROCESSOLICITATORIO.cdUnidadeGestora) AS CODIGO_UNIDADE_GESTORA_TCE_PROCESSO")
            SQLCommand.AppendLine("   ,COALESCE(PLC.CNPJ_ORGAO_GERENCIADOR,'') as CNPJ_ORGAO_GERENCIADOR ")
            SQLCommand.AppendLine("   ,COALESCE(ORGAO.cdOrgao,'0000') as cdOrgao  ")
            SQLCommand.AppendLine("   ,PROCESSOLICITATORIO.inCredenciamento  ")
            SQLCommand.AppendLine("   ,CAST(COALESCE(PLC.NR_LICITACAO_ORIGINAL, '') AS VARCHAR(11)) AS NR_LICITACAO_ORIGINAL ")
            SQLCommand.AppendLine("   ,COALESCE(PLC.DT_ANO_LICITACAO_ORIGINAL, '') AS DT_ANO_LICITACAO_ORIGINAL ")

            SQLCommand.AppendLine(" FROM INSTRUMENTOCONTRATUAL ")
            ' The inner joins to CONTRATO, PROCESSOLICITATORIO and FORNECEDOR drop instruments
            ' missing any of them. INTEGRANTE is LEFT joined, so a contract with no matching
            ' integrante is still read.
            SQLCommand.AppendLine(" INNER JOIN CONTRATO On INSTRUMENTOCONTRATUAL.DTANOINSTRUMENTOCONTRATUAL = CONTRATO.DTANOINSTRUMENTOCONTRATUAL ")
            SQLCommand.AppendLine("                     And INSTRUMENTOCONTRATUAL.NRINSTRUMENTOCONTRATUAL = CONTRATO.NRINSTRUMENTOCONTRATUAL ")
            SQLCommand.AppendLine("                     And INSTRUMENTOCONTRATUAL.CDUNIDADEGESTORA = CONTRATO.CDUNIDADEGESTORA ")
            SQLCommand.AppendLine(" INNER JOIN PROCESSOLICITATORIO On INSTRUMENTOCONTRATUAL.NRPROCESSO = PROCESSOLICITATORIO.NRPROCESSO ")
            SQLCommand.AppendLine("                               And INSTRUMENTOCONTRATUAL.CDTIPOPROCESSO = PROCESSOLICITATORIO.CDTIPOPROCESSO ")
            SQLCommand.AppendLine("                               And INSTRUMENTOCONTRATUAL.DTANOPROCESSO = PROCESSOLICITATORIO.DTANOPROCESSO ")
            SQLCommand.AppendLine(" INNER JOIN FORNECEDOR On INSTRUMENTOCONTRATUAL.CDFORNECEDOR = FORNECEDOR.CDFORNECEDOR ")
            SQLCommand.AppendLine(" LEFT JOIN INTEGRANTE On INTEGRANTE.CDINTEGRANTE = CONTRATO.CDINTEGRANTE ")
            SQLCommand.AppendLine(" LEFT JOIN INSCON_ORGAO INC_O ON INC_O.ID_PROCESSOLICITATORIO = PROCESSOLICITATORIO.PKID ")
            SQLCommand.AppendLine("                     AND INC_O.FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL = - 1 ")
            SQLCommand.AppendLine(" LEFT JOIN ORGAO ON ORGAO.ID = INC_O.ID_ORGAO ")
            ' This is an inner join, unlike in MontaSQLTermoAditivo: a process with no
            ' PROCESSOLICITATORIO_COMPLEMENTO row produces no contract record here. The COALESCEs
            ' in the select only cover NULL columns of an existing row.
            SQLCommand.AppendLine(" INNER JOIN PROCESSOLICITATORIO_COMPLEMENTO As PLC On PLC.FK_PROCESSOLICITATORIO = PROCESSOLICITATORIO.PKID ")
            ' Only type-1 instruments are read in this pass; their amendments come from
            ' TERMOADITIVO in the nested query.
            SQLCommand.AppendLine(" WHERE INSTRUMENTOCONTRATUAL.TPINSTRUMENTOCONTRATUAL = 1 ")

            ' Same unit rule as in MontaSQLTermoAditivo: below 9990 the instrument's unit must map
            ' to CodigoUnidadeGestoraTce, otherwise no unit condition is added. The test reads
            ' parametros.FiltrosConsulta while the value comes from _filtro, which Open set to
            ' that same object.
            If parametros.FiltrosConsulta.UnidadeGestora < 9990 Then
                SQLCommand.AppendLine(String.Format(" AND INSTRUMENTOCONTRATUAL.CDUNIDADEGESTORA IN(SELECT UG_TCE.UNIDADE_GESTORA FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA_TCE = '{0}')", _filtro.CodigoUnidadeGestoraTce))
            End If

            ' The correlated subquery uses UNION ALL to stack DIVULGACAOCONTRATO's eleven date
            ' columns into one DTDIVULGACAO column and takes the earliest non-NULL value for this
            ' instrument. The contract qualifies when that date lies between the bounds, both
            ' inclusive. For example, DTDIVULGACAO 2017-03-10 and DTJORNALLOCALP 2017-02-20 give
            ' 2017-02-20, so a March 2017 period excludes the contract even though one of its
            ' dates is in March.
            SQLCommand.AppendLine(" And ( Select MIN(DTDIVULGACAO) As DTDIVULGACAO ")
            SQLCommand.AppendLine("       FROM ( ")
            SQLCommand.AppendLine("         Select cdUnidadeGestora, DTANOINSTRUMENTOCONTRATUAL, NRINSTRUMENTOCONTRATUAL, TPINSTRUMENTOCONTRATUAL, DTDIVULGACAO As DTDIVULGACAO FROM DIVULGACAOCONTRATO UNION ALL ")
            SQLCommand.AppendLine("         Select cdUnidadeGestora, DTANOINSTRUMENTOCONTRATUAL, NRINSTRUMENTOCONTRATUAL, TPINSTRUMENTOCONTRATUAL, DTAVISODIARIOOFICIALP As DTDIVULGACAO FROM DIVULGACAOCONTRATO UNION ALL")
            SQLCommand.AppendLine("         Select cdUnidadeGestora, DTANOINSTRUMENTOCONTRATUAL, NRINSTRUMENTOCONTRATUAL, TPINSTRUMENTOCONTRATUAL, DTDIARIOASSEMBLEIAP As DTDIVULGACAO FROM DIVULGACAOCONTRATO UNION ALL")
            SQLCommand.AppendLine("         Select cdUnidadeGestora, DTANOINSTRUMENTOCONTRATUAL, NRINSTRUMENTOCONTRATUAL, TPINSTRUMENTOCONTRATUAL, DTDIARIOJUSTICAP As DTDIVULGACAO FROM DIVULGACAOCONTRATO UNION ALL")
            SQLCommand.AppendLine("         Select cdUnidadeGestora, DTANOINSTRUMENTOCONTRATUAL, NRINSTRUMENTOCONTRATUAL, TPINSTRUMENTOCONTRATUAL, DTDIARIOOFICIALTRIBUNALP As DTDIVULGACAO FROM DIVULGACAOCONTRATO UNION ALL")
            SQLCommand.AppendLine("         Select cdUnidadeGestora, DTANOINSTRUMENTOCONTRATUAL, NRINSTRUMENTOCONTRATUAL, TPINSTRUMENTOCONTRATUAL, DTJORNALGRANDECIRCULACAOP As DTDIVULGACAO FROM DIVULGACAOCONTRATO UNION ALL")
            SQLCommand.AppendLine("         Select cdUnidadeGestora, DTANOINSTRUMENTOCONTRATUAL, NRINSTRUMENTOCONTRATUAL, TPINSTRUMENTOCONTRATUAL, DTJORNALLOCALP As DTDIVULGACAO FROM DIVULGACAOCONTRATO UNION ALL")
            SQLCommand.AppendLine("         Select cdUnidadeGestora, DTANOINSTRUMENTOCONTRATUAL, NRINSTRUMENTOCONTRATUAL, TPINSTRUMENTOCONTRATUAL, DTMURALPUBLICOP As DTDIVULGACAO FROM DIVULGACAOCONTRATO UNION ALL")
            SQLCommand.AppendLine("         Select cdUnidadeGestora, DTANOINSTRUMENTOCONTRATUAL, NRINSTRUMENTOCONTRATUAL, TPINSTRUMENTOCONTRATUAL, DTORGAOOFICIALELETRONICOP As DTDIVULGACAO FROM DIVULGACAOCONTRATO UNION ALL")
            SQLCommand.AppendLine("         Select cdUnidadeGestora, DTANOINSTRUMENTOCONTRATUAL, NRINSTRUMENTOCONTRATUAL, TPINSTRUMENTOCONTRATUAL, DTORGAOOFICIALESTADOP As DTDIVULGACAO FROM DIVULGACAOCONTRATO UNION ALL")
            SQLCommand.AppendLine("         Select cdUnidadeGestora, DTANOINSTRUMENTOCONTRATUAL, NRINSTRUMENTOCONTRATUAL, TPINSTRUMENTOCONTRATUAL, DTQUADROAVISOP As DTDIVULGACAO FROM DIVULGACAOCONTRATO")
            SQLCommand.AppendLine("       ) As DIVULGACAOCONTRATO")
            SQLCommand.AppendLine("       WHERE cdUnidadeGestora = INSTRUMENTOCONTRATUAL.cdUnidadeGestora")
            SQLCommand.AppendLine("         And TPINSTRUMENTOCONTRATUAL = INSTRUMENTOCONTRATUAL.TPINSTRUMENTOCONTRATUAL ")
            SQLCommand.AppendLine("         And NRINSTRUMENTOCONTRATUAL = INSTRUMENTOCONTRATUAL.NRINSTRUMENTOCONTRATUAL ")
            SQLCommand.AppendLine("         And DTANOINSTRUMENTOCONTRATUAL = INSTRUMENTOCONTRATUAL.DTANOINSTRUMENTOCONTRATUAL ")
            SQLCommand.AppendLine("         And DTDIVULGACAO Is Not NULL ")
            SQLCommand.AppendLine(String.Format("     ) BETWEEN '{0}' ", parametros.FiltrosConsulta.DataInicio.ToString("yyyy-MM-dd")))
            SQLCommand.AppendLine(String.Format("           AND '{0}' ", parametros.FiltrosConsulta.DataFim.ToString("yyyy-MM-dd")))
            ' Only processes with STPROCESSO 1 or 7 are read.
            SQLCommand.AppendLine(" AND (PROCESSOLICITATORIO.STPROCESSO = 1 OR PROCESSOLICITATORIO.STPROCESSO = 7)")
            ' The condition returned by LCLIB.MontaWhereModalidades is wrapped in parentheses, so
            ' any OR inside it stays bound to this AND chain.
            SQLCommand.AppendLine(String.Format(" AND ({0}) ", LCLIB.MontaWhereModalidades("PROCESSOLICITATORIO", _filtro.ListaModalidades, _filtro.GerarDispensaPorLimiteSemContrato)))

            ' Grouping on every selected column, with no aggregate at this level, acts like
            ' DISTINCT and removes identical rows that the joins produce.
            SQLCommand.AppendLine(" GROUP BY INSTRUMENTOCONTRATUAL.DTANOPROCESSO")
            SQLCommand.AppendLine("        , INSTRUMENTOCONTRATUAL.CDTIPOPROCESSO")
            SQLCommand.AppendLine("        , INSTRUMENTOCONTRATUAL.NRPROCESSO")
            SQLCommand.AppendLine("        , INSTRUMENTOCONTRATUAL.CDFORNECEDOR")
            SQLCommand.AppendLine("        , INSTRUMENTOCONTRATUAL.TPINSTRUMENTOCONTRATUAL")
            SQLCommand.AppendLine("        , INSTRUMENTOCONTRATUAL.DTANOINSTRUMENTOCONTRATUAL")
            SQLCommand.AppendLine("        , INSTRUMENTOCONTRATUAL.NRINSTRUMENTOCONTRATUAL")
            SQLCommand.AppendLine("        , INSTRUMENTOCONTRATUAL.DTINSTRUMENTOCONTRATUAL")
            SQLCommand.AppendLine("        , CONTRATO.PKID")
            SQLCommand.AppendLine("        , contrato.NMREPRESENTANTECONTRATADA")
            SQLCommand.AppendLine("        , contrato.DTORDEMSERVICO")
            SQLCommand.AppendLine("        , contrato.DTASSINATURACONTRATADA")
            SQLCommand.AppendLine("        , contrato.DTRESCISAO")
            SQLCommand.AppendLine("        , contrato.DTEXPIRACAO")
            SQLCommand.AppendLine("        , FORNECEDOR.INPESSOAFISICAJURIDICA")
            SQLCommand.AppendLine("        , FORNECEDOR.NRCGCCPF")
            SQLCommand.AppendLine("        , FORNECEDOR.NRDOCUMENTOESTRANGEIRO")
            SQLCommand.AppendLine("        , FORNECEDOR.NMFORNECEDOR")
            SQLCommand.AppendLine("        , CAST(ProcessoLicitatorio.DSOBJETO As VARCHAR(255))")
            SQLCommand.AppendLine("        , INTEGRANTE.CDINTEGRANTE ")
            SQLCommand.AppendLine("        , INTEGRANTE.NMINTEGRANTE ")
            SQLCommand.AppendLine("        , VALOR_PERCENTUAL_MUNICIPAL ")
            SQLCommand.AppendLine("        , VALOR_PERCENTUAL_ESTADUAL ")
            SQLCommand.AppendLine("        , VALOR_PERCENTUAL_FEDERAL ")
            SQLCommand.AppendLine("        ,INSTRUMENTOCONTRATUAL.cdUnidadeGestora ")
            SQLCommand.AppendLine("        ,PROCESSOLICITATORIO.cdUnidadeGestora ")
            SQLCommand.AppendLine("        ,PLC.CNPJ_ORGAO_GERENCIADOR ")
            SQLCommand.AppendLine("        ,ORGAO.cdOrgao ")
            SQLCommand.AppendLine("        ,PROCESSOLICITATORIO.inCredenciamento  ")
            SQLCommand.AppendLine("        ,PLC.NR_LICITACAO_ORIGINAL ")
            SQLCommand.AppendLine("        ,PLC.DT_ANO_LICITACAO_ORIGINAL ")


            ' The order keeps each process's contracts together. Since an accepted contract's
            ' amendments are added right after it, the output list has each contract followed by
            ' its amendments.
            SQLCommand.AppendLine(" ORDER BY INSTRUMENTOCONTRATUAL.DTANOPROCESSO, ")
            SQLCommand.AppendLine("          INSTRUMENTOCONTRATUAL.CDTIPOPROCESSO, ")
            SQLCommand.AppendLine("          INSTRUMENTOCONTRATUAL.NRPROCESSO, ")
            SQLCommand.AppendLine("          INSTRUMENTOCONTRATUAL.CDFORNECEDOR, ")
            SQLCommand.AppendLine("          INSTRUMENTOCONTRATUAL.TPINSTRUMENTOCONTRATUAL, ")
            SQLCommand.AppendLine("          INSTRUMENTOCONTRATUAL.DTANOINSTRUMENTOCONTRATUAL,")
            SQLCommand.AppendLine("          INSTRUMENTOCONTRATUAL.NRINSTRUMENTOCONTRATUAL, ")
            SQLCommand.AppendLine("          INSTRUMENTOCONTRATUAL.DTINSTRUMENTOCONTRATUAL, ")
            SQLCommand.AppendLine("          CONTRATO.NMREPRESENTANTECONTRATADA,")
            SQLCommand.AppendLine("          CONTRATO.DTORDEMSERVICO,")
            SQLCommand.AppendLine("          CONTRATO.DTASSINATURACONTRATADA,")
            SQLCommand.AppendLine("          CONTRATO.DTRESCISAO,")
            SQLCommand.AppendLine("          CONTRATO.DTEXPIRACAO, ")
            SQLCommand.AppendLine("          FORNECEDOR.INPESSOAFISICAJURIDICA,")
            SQLCommand.AppendLine("          FORNECEDOR.NRCGCCPF,")
            SQLCommand.AppendLine("          FORNECEDOR.NRDOCUMENTOESTRANGEIRO,")
            SQLCommand.AppendLine("          FORNECEDOR.NMFORNECEDOR,")
            SQLCommand.AppendLine("          CAST(PROCESSOLICITATORIO.DSOBJETO As VARCHAR(255))")

            resultado = Find(SQLCommand.ToString())
            contador = 0

            ' Each contract row gets a fresh reg and dadosComp, so no value from the previous row
            ' carries into this record.
            While resultado.Read()
                contador += 1

                reg = New Contrato2017
                dadosComp = New DadosCompContrato()

                With reg
                    ' The contract number has the form "number/year"; for example, instrument 42
                    ' of 2017 gives "42/2017". The nested amendment records reuse the same string
                    ' as numeroContratoSuperior.
                    .numeroContratoOuAditivo = resultado.GetValue(Of String)("nrInstrumentoContratual") & "/" & resultado.GetValue(Of String)("dtAnoInstrumentoContratual")
                    .numeroContratoSuperior = String.Empty

                    ' numeroEdital takes one of three forms, chosen in order. cdTipoProcesso 3
                    ' with inCredenciamento 4 gives "CNPJ#original number/original year".
                    ' Otherwise, when the contract's and the process's external unit codes differ,
                    ' it gives "formatted órgão#process/year": cdOrgao "1203" with process 15 of
                    ' 2017 gives "12003#15/2017". Otherwise it is plain "15/2017". VB's And
                    ' evaluates both operands.
                    If resultado.GetValue(Of Integer)("cdTipoProcesso") = 3 And resultado.GetValue(Of Integer)("inCredenciamento") = 4 Then
                        .numeroEdital = resultado.GetValue(Of String)("CNPJ_ORGAO_GERENCIADOR") & "#" &
                                        resultado.GetValue(Of String)("NR_LICITACAO_ORIGINAL") & "/" &
                                        resultado.GetValue(Of String)("DT_ANO_LICITACAO_ORIGINAL")
                    ElseIf resultado.GetValue(Of String)("CODIGO_UNIDADE_GESTORA_TCE_CONTRATO") <> resultado.GetValue(Of String)("CODIGO_UNIDADE_GESTORA_TCE_PROCESSO") Then
                        .numeroEdital = formataCampoOrgaoUnidade(resultado.GetValue(Of String)("cdOrgao")) & "#" &
                                        resultado.GetValue(Of String)("nrProcesso") & "/" & resultado.GetValue(Of String)("dtAnoProcesso")
                    Else
                        .numeroEdital = resultado.GetValue(Of String)("nrProcesso") & "/" & resultado.GetValue(Of String)("dtAnoProcesso")
                    End If

                    .descricaoObjetivo = resultado.GetValue(Of String)("dsObjeto")
                    .gestorFiscalContrato = resultado.GetValue(Of String)("nmIntegrante")
                    .tipoPessoaContratado = resultado.GetValue(Of Short)("inPessoaFisicaJuridica")
                    ' inPessoaFisicaJuridica values 1 and 2 take NRCGCCPF; any other value takes
                    ' NRDOCUMENTOESTRANGEIRO.
                    If resultado.GetValue(Of Short)("inPessoaFisicaJuridica") = 1 Or resultado.GetValue(Of Short)("inPessoaFisicaJuridica") = 2 Then
                        .codigoCICContratado = resultado.GetValue(Of String)("nrCgcCpf")

                    Else
                        .codigoCICContratado = resultado.GetValue(Of String)("nrDocumentoEstrangeiro")
                    End If
                    .nomeContratado = resultado.GetValue(Of String)("nmFornecedor")
                    .dataAssinatura = resultado.GetValue(Of Date)("dtAssinaturaContratada")
                    .dataVencimento = resultado.GetValue(Of Date)("dtExpiracao")
                    ' The item-based total is preferred. A contract with no items
                    ' (VALORCONTRATONOVO 0) falls back to the winning-proposal total, so 0 and
                    ' 400.00 give 400.00.
                    If resultado.GetValue(Of Double)("valorContratoNovo") > 0 Then
                        .valorContrato = resultado.GetValue(Of Double)("valorContratoNovo")
                    Else
                        .valorContrato = resultado.GetValue(Of Double)("valorContratoAntigo")
                    End If
                    .percentualRecursosMunicipais = resultado.GetValue(Of Double)("VALOR_PERCENTUAL_MUNICIPAL")
                    .percentualRecursosEstaduais = resultado.GetValue(Of Double)("VALOR_PERCENTUAL_ESTADUAL")
                    .percentualRecursosFederais = resultado.GetValue(Of Double)("VALOR_PERCENTUAL_FEDERAL")

                    'Tratamento de dados complementares para validação de crítica
                    dadosComp.id_contrato = resultado.GetValue(Of Long)("ID_CONTRATO")
                    ' dadosComplementares carries the keys and codes the Critica checks.
                    ' id_contrato, set just above, is also the key used for the amendment query
                    ' once the contract is accepted.
                    dadosComp.anoInstrumento = resultado.GetValue(Of Short)("dtAnoInstrumentoContratual")
                    dadosComp.numeroInstrumento = resultado.GetValue(Of Integer)("nrInstrumentoContratual")
                    dadosComp.codigoIntegrante = resultado.GetValue(Of Integer)("cdIntegrante")
                    ' Set to True without a query because the WHERE clause already required an
                    ' earliest divulgation date inside the period for every row read here.
                    dadosComp.temPublicacao = True
                    dadosComp.tipoRegistro = tipoRegistroArquivoContrato.CONTRATO
                    ' These are the local unit codes; the external codes compared for numeroEdital
                    ' are not stored.
                    dadosComp.codigoUnidadeGestoraContrato = resultado.GetValue(Of Integer)("cdUnidadeGestoraContrato")
                    dadosComp.codigoUnidadeGestoraProcesso = resultado.GetValue(Of Integer)("cdUnidadeGestoraProcesso")
                    dadosComp.CNPJ_ORGAO_GERENCIADOR = resultado.GetValue(Of String)("CNPJ_ORGAO_GERENCIADOR")
                    dadosComp.AnoProcesso = resultado.GetValue(Of Integer)("dtAnoProcesso")
                    dadosComp.NumeroProcesso = resultado.GetValue(Of Integer)("nrProcesso")
                    dadosComp.TipoProcesso = resultado.GetValue(Of Integer)("cdTipoProcesso")
                    dadosComp.inCredenciamento = resultado.GetValue(Of Integer)("inCredenciamento")
                    dadosComp.OrgaoProcesso = resultado.GetValue(Of String)("cdOrgao")
                    dadosComp.NumeroProcessoOriginal = resultado.GetValue(Of String)("NR_LICITACAO_ORIGINAL")
                    dadosComp.AnoProcessoOriginal = resultado.GetValue(Of String)("DT_ANO_LICITACAO_ORIGINAL")
                    .dadosComplementares = dadosComp
                End With

                ' A contract is kept only when CriticaRegistros returns False, and only then are
                ' its amendments looked up. Amendments of a rejected contract are not produced in
                ' this pass.
                If parametros.Critica.CriticaRegistros(reg) = False Then
                    idRetorno += 1
                    reg.idRetorno = idRetorno
                    lista.Add(reg.RetornaFormatado())

                    SQLCommand.Clear()
                    SQLCommand.AppendLine("Select TA.NRTERMOADITIVO, ")
                    SQLCommand.AppendLine("       TA.NRINSTRUMENTOCONTRATUAL, ")
                    SQLCommand.AppendLine("       TA.DTANOINSTRUMENTOCONTRATUAL, ")
                    SQLCommand.AppendLine("       TA.DSTERMOADITIVO, ")
                    SQLCommand.AppendLine("       TA.DTTERMOADITIVO, ")
                    SQLCommand.AppendLine("       TA.DTEXPIRACAO, ")
                    SQLCommand.AppendLine("       TA.VLTERMO,")
                    SQLCommand.AppendLine("       I.nmIntegrante,")
                    SQLCommand.AppendLine("       I.cdIntegrante")
                    SQLCommand.AppendLine("  FROM TERMOADITIVO TA")
                    SQLCommand.AppendLine(" LEFT JOIN INTEGRANTE I")
                    SQLCommand.AppendLine("    ON I.PKID = TA.ID_GESTOR_FISCAL")
                    ' Every amendment of the contract is read, with no date filter. Whether it was
                    ' divulgated in the period is recorded in temPublicacao through
                    ' PossuiPublicacao for the Critica to judge. The LEFT JOIN keeps amendments
                    ' whose ID_GESTOR_FISCAL matches no INTEGRANTE.
                    SQLCommand.AppendLine(String.Format(" WHERE ID_CONTRATO = {0}", reg.dadosComplementares.id_contrato))

                    ' resultado stays open while this reader runs, so both readers are active at
                    ' the same time.
                    consultaDivulgacao = Find(SQLCommand.ToString())

                    While consultaDivulgacao.Read()
                        ' reg is reassigned here only after the contract record has already been
                        ' added to the list.
                        reg = New Contrato2017
                        dadosComp = New DadosCompContrato
                        With reg
                            ' FormataCampoNumeroTermoAditivo builds the amendment number from the
                            ' instrument year, instrument number and amendment number. The CType
                            ' conversions throw on non-numeric text, which ends the whole method
                            ' in its catch.
                            .numeroContratoOuAditivo = FormataCampoNumeroTermoAditivo(CType(consultaDivulgacao.GetValue(Of String)("dtAnoInstrumentoContratual"), Integer),
                                                                                  CType(consultaDivulgacao.GetValue(Of String)("nrInstrumentoContratual"), Long),
                                                                                  CType(consultaDivulgacao.GetValue(Of String)("NRTERMOADITIVO"), Long))
                            ' The parent reference and everything tied to the contract or process
                            ' come from the outer contract row: edital, contracted party, unit
                            ' codes and percentages. Description, manager, dates and value come
                            ' from the amendment row.
                            .numeroContratoSuperior = resultado.GetValue(Of String)("nrInstrumentoContratual") & "/" & resultado.GetValue(Of String)("dtAnoInstrumentoContratual")
                            If resultado.GetValue(Of Integer)("cdTipoProcesso") = 3 And resultado.GetValue(Of Integer)("inCredenciamento") = 4 Then
                                .numeroEdital = resultado.GetValue(Of String)("CNPJ_ORGAO_GERENCIADOR") & "#" &
                                                       resultado.GetValue(Of String)("NR_LICITACAO_ORIGINAL") & "/" &
                                                       resultado.GetValue(Of String)("DT_ANO_LICITACAO_ORIGINAL")
                            ElseIf resultado.GetValue(Of String)("CODIGO_UNIDADE_GESTORA_TCE_CONTRATO") <> resultado.GetValue(Of String)("CODIGO_UNIDADE_GESTORA_TCE_PROCESSO") Then
                                .numeroEdital = formataCampoOrgaoUnidade(resultado.GetValue(Of String)("cdOrgao")) & "#" &
                                                  resultado.GetValue(Of String)("nrProcesso") & "/" & resultado.GetValue(Of String)("dtAnoProcesso")
                            Else
                                .numeroEdital = resultado.GetValue(Of String)("nrProcesso") & "/" & resultado.GetValue(Of String)("dtAnoProcesso")
                            End If
                            .descricaoObjetivo = consultaDivulgacao.GetValue(Of String)("DSTERMOADITIVO")
                            .gestorFiscalContrato = consultaDivulgacao.GetValue(Of String)("nmIntegrante")
                            .tipoPessoaContratado = resultado.GetValue(Of Short)("inPessoaFisicaJuridica")
                            If resultado.GetValue(Of Short)("inPessoaFisicaJuridica") = 1 Or resultado.GetValue(Of Short)("inPessoaFisicaJuridica") = 2 Then
                                .codigoCICContratado = resultado.GetValue(Of String)("nrCgcCpf")

                            Else
                                .codigoCICContratado = resultado.GetValue(Of String)("nrDocumentoEstrangeiro")
                            End If
                            .nomeContratado = resultado.GetValue(Of String)("nmFornecedor")
                            .dataAssinatura = consultaDivulgacao.GetValue(Of Date)("DTTERMOADITIVO")
                            .dataVencimento = consultaDivulgacao.GetValue(Of Date)("DTEXPIRACAO")
                            ' The amendment's own value replaces the contract total; an amendment
                            ' with VLTERMO 1500.00 reports 1500.00 as valorContrato.
                            .valorContrato = consultaDivulgacao.GetValue(Of Double)("VLTERMO")
                            .percentualRecursosMunicipais = resultado.GetValue(Of Double)("VALOR_PERCENTUAL_MUNICIPAL")
                            .percentualRecursosEstaduais = resultado.GetValue(Of Double)("VALOR_PERCENTUAL_ESTADUAL")
                            .percentualRecursosFederais = resultado.GetValue(Of Double)("VALOR_PERCENTUAL_FEDERAL")

                            'Tratamento de dados complementares para validação de crítica
                            With dadosComp
                                ' These are the keys the Critica checks. tipoRegistro
                                ' CONTRATO_ADITIVO separates amendments found through an accepted
                                ' contract from the ADITIVO records of the third pass.
                                .anoInstrumento = resultado.GetValue(Of Integer)("dtAnoInstrumentoContratual")
                                .numeroInstrumento = resultado.GetValue(Of Integer)("nrInstrumentoContratual")
                                .numeroTermoAditivo = consultaDivulgacao.GetValue(Of Integer)("NRTERMOADITIVO")
                                .codigoIntegrante = consultaDivulgacao.GetValue(Of Integer)("cdIntegrante")
                                ' This runs one extra query per amendment, and it is True only
                                ' when some divulgation date of this amendment falls inside the
                                ' filter period.
                                .temPublicacao = PossuiPublicacao(.numeroTermoAditivo, .anoInstrumento, .numeroInstrumento)
                                .tipoRegistro = tipoRegistroArquivoContrato.CONTRATO_ADITIVO
                                .codigoUnidadeGestoraContrato = resultado.GetValue(Of Integer)("cdUnidadeGestoraContrato")
                                .codigoUnidadeGestoraProcesso = resultado.GetValue(Of Integer)("cdUnidadeGestoraProcesso")
                                .CNPJ_ORGAO_GERENCIADOR = resultado.GetValue(Of String)("CNPJ_ORGAO_GERENCIADOR")
                                .AnoProcesso = resultado.GetValue(Of Integer)("dtAnoProcesso")
                                .NumeroProcesso = resultado.GetValue(Of Integer)("nrProcesso")
                                .TipoProcesso = resultado.GetValue(Of Integer)("cdTipoProcesso")
                                .inCredenciamento = resultado.GetValue(Of Integer)("inCredenciamento")
                                .OrgaoProcesso = resultado.GetValue(Of String)("cdOrgao")
                                .NumeroProcessoOriginal = resultado.GetValue(Of String)("NR_LICITACAO_ORIGINAL")
                                .AnoProcessoOriginal = resultado.GetValue(Of String)("DT_ANO_LICITACAO_ORIGINAL")
                            End With

                            .dadosComplementares = dadosComp
                        End With

                        ' Same acceptance rule as for contracts. A rejected amendment takes no
                        ' idRetorno, so the numbering has no gaps.
                        If parametros.Critica.CriticaRegistros(reg) = False Then
                            idRetorno += 1
                            reg.idRetorno = idRetorno
                            lista.Add(reg.RetornaFormatado())
                        End If


                    End While ' TERMO ADITIVO
                End If
            End While


            ' Third pass: amendments with a type-code-4 publication in the period whose instrument
            ' was published before it. Each is built from a single MontaSQLTermoAditivo row, since
            ' that query already joins the contract, supplier and process data.
            divul = Find(MontaSQLTermoAditivo())
            While divul.Read()
                reg = New Contrato2017()
                dadosComp = New DadosCompContrato()
                With reg
                    .numeroContratoOuAditivo = FormataCampoNumeroTermoAditivo(CType(divul.GetValue(Of String)("dtAnoInstrumentoContratual"), Integer),
                                                                              CType(divul.GetValue(Of String)("nrInstrumentoContratual"), Long),
                                                                              CType(divul.GetValue(Of String)("NRTERMOADITIVO"), Long))
                    .numeroContratoSuperior = divul.GetValue(Of String)("nrInstrumentoContratual") & "/" & divul.GetValue(Of String)("dtAnoInstrumentoContratual")
                    ' Same numeroEdital rules as the first pass, read from this reader's columns.
                    If divul.GetValue(Of Integer)("cdTipoProcesso") = 3 And divul.GetValue(Of Integer)("inCredenciamento") = 4 Then
                        .numeroEdital = divul.GetValue(Of String)("CNPJ_ORGAO_GERENCIADOR") & "#" &
                                        divul.GetValue(Of String)("NR_LICITACAO_ORIGINAL") & "/" &
                                        divul.GetValue(Of String)("DT_ANO_LICITACAO_ORIGINAL")
                    ElseIf divul.GetValue(Of String)("CODIGO_UNIDADE_GESTORA_TCE_CONTRATO") <> divul.GetValue(Of String)("CODIGO_UNIDADE_GESTORA_TCE_PROCESSO") Then
                        .numeroEdital = formataCampoOrgaoUnidade(divul.GetValue(Of String)("cdOrgao")) & "#" &
                                        divul.GetValue(Of String)("nrProcesso") & "/" & divul.GetValue(Of String)("dtAnoProcesso")
                    Else
                        .numeroEdital = divul.GetValue(Of String)("nrProcesso") & "/" & divul.GetValue(Of String)("dtAnoProcesso")
                    End If
                    .descricaoObjetivo = divul.GetValue(Of String)("DSTERMOADITIVO")
                    ' The manager's name arrives through the alias nmGestorFiscal defined in
                    ' MontaSQLTermoAditivo.
                    .gestorFiscalContrato = divul.GetValue(Of String)("nmGestorFiscal")
                    .tipoPessoaContratado = divul.GetValue(Of Short)("inPessoaFisicaJuridica")
                    If divul.GetValue(Of Short)("inPessoaFisicaJuridica") = 1 Or divul.GetValue(Of Short)("inPessoaFisicaJuridica") = 2 Then
                        .codigoCICContratado = divul.GetValue(Of String)("nrCgcCpf")

                    Else
                        .codigoCICContratado = divul.GetValue(Of String)("nrDocumentoEstrangeiro")
                    End If
                    .nomeContratado = divul.GetValue(Of String)("nmFornecedor")
                    .dataAssinatura = divul.GetValue(Of DateTime)("DTTERMOADITIVO")
                    .dataVencimento = divul.GetValue(Of DateTime)("DTEXPIRACAO")
                    .valorContrato = divul.GetValue(Of Double)("VLTERMO")
                    .percentualRecursosMunicipais = divul.GetValue(Of Double)("VALOR_PERCENTUAL_MUNICIPAL")
                    .percentualRecursosEstaduais = divul.GetValue(Of Double)("VALOR_PERCENTUAL_ESTADUAL")
                    .percentualRecursosFederais = divul.GetValue(Of Double)("VALOR_PERCENTUAL_FEDERAL")

                    'Tratamento de dados complementares para validação de crítica
                    With dadosComp
                        .anoInstrumento = divul.GetValue(Of Integer)("dtAnoInstrumentoContratual")
                        .numeroInstrumento = divul.GetValue(Of Integer)("nrInstrumentoContratual")
                        .numeroTermoAditivo = divul.GetValue(Of Integer)("NRTERMOADITIVO")
                        ' Set to True without a check because MontaSQLTermoAditivo only returns
                        ' amendments with a type-code-4 publication dated inside the period.
                        .temPublicacao = True
                        ' ADITIVO marks records from this pass; amendments found through accepted
                        ' contracts carry CONTRATO_ADITIVO.
                        .tipoRegistro = tipoRegistroArquivoContrato.ADITIVO
                        .codigoUnidadeGestoraContrato = divul.GetValue(Of Integer)("cdUnidadeGestoraContrato")
                        .codigoUnidadeGestoraProcesso = divul.GetValue(Of Integer)("cdUnidadeGestoraProcesso")
                        .CNPJ_ORGAO_GERENCIADOR = divul.GetValue(Of String)("CNPJ_ORGAO_GERENCIADOR")
                        .AnoProcesso = divul.GetValue(Of Integer)("dtAnoProcesso")
                        .NumeroProcesso = divul.GetValue(Of Integer)("nrProcesso")
                        .TipoProcesso = divul.GetValue(Of Integer)("cdTipoProcesso")
                        .inCredenciamento = divul.GetValue(Of Integer)("inCredenciamento")
                        .OrgaoProcesso = divul.GetValue(Of String)("cdOrgao")
                        .NumeroProcessoOriginal = divul.GetValue(Of String)("NR_LICITACAO_ORIGINAL")
                        .AnoProcessoOriginal = divul.GetValue(Of String)("DT_ANO_LICITACAO_ORIGINAL")
                    End With

                    .dadosComplementares = dadosComp
                End With

                If parametros.Critica.CriticaRegistros(reg) = False Then
                    idRetorno += 1
                    reg.idRetorno = idRetorno
                    lista.Add(reg.RetornaFormatado())
                End If


            End While

            ' When no record passed, the Critica is told the file has no records. The empty list
            ' is still returned, not Nothing.
            If lista.Count = 0 Then
                parametros.Critica.CriticaArquivoSemRegristros()
            End If

            Return lista
        Catch ex As Exception
            ' Exceptions from the CType conversions or formataCampoOrgaoUnidade land here. The
            ' message is shown and Nothing is returned, the same value Open gives for an
            ' unsupported version.
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reports whether an amendment, identified by instrument year, instrument number and amendment
    ''' number, has any DIVULGACAOCONTRATO date inside the filter period. The eleven date columns
    ''' are stacked as in MontaLista2017, filtered to TPINSTRUMENTOCONTRATUAL 3 and the period, then
    ''' reduced with MIN.
    ''' </summary>
    Private Function PossuiPublicacao(ByVal parTermoAditivo As Integer, ByVal parAnoInstrumento As Short, ByVal parNumeroInstrumento As Integer) As Boolean
        Try
            Dim SQLCommand As New System.Text.StringBuilder()
            Dim resultado As SqlClient.SqlDataReader
            Dim cont As Short = 0

            SQLCommand.Clear()
            ' An aggregate without GROUP BY returns exactly one row, and it holds NULL when no
            ' date matched. For example, an amendment whose only date is 2017-04-02, checked
            ' against a March period, gives NULL and the method returns False.
            SQLCommand.Append(" Select MIN(DTDIVULGACAO) As DTDIVULGACAO")
            SQLCommand.Append(" FROM (")
            SQLCommand.Append(" Select DTANOINSTRUMENTOCONTRATUAL,NRINSTRUMENTOCONTRATUAL,NRTERMOADITIVO,TPINSTRUMENTOCONTRATUAL,DTDIVULGACAO As DTDIVULGACAO FROM DIVULGACAOCONTRATO UNION ALL")
            SQLCommand.Append(" Select DTANOINSTRUMENTOCONTRATUAL,NRINSTRUMENTOCONTRATUAL,NRTERMOADITIVO,TPINSTRUMENTOCONTRATUAL,DTAVISODIARIOOFICIALP As DTDIVULGACAO FROM DIVULGACAOCONTRATO UNION ALL")
            SQLCommand.Append(" Select DTANOINSTRUMENTOCONTRATUAL,NRINSTRUMENTOCONTRATUAL,NRTERMOADITIVO,TPINSTRUMENTOCONTRATUAL,DTDIARIOASSEMBLEIAP As DTDIVULGACAO FROM DIVULGACAOCONTRATO UNION ALL")
            SQLCommand.Append(" Select DTANOINSTRUMENTOCONTRATUAL,NRINSTRUMENTOCONTRATUAL,NRTERMOADITIVO,TPINSTRUMENTOCONTRATUAL,DTDIARIOJUSTICAP As DTDIVULGACAO FROM DIVULGACAOCONTRATO UNION ALL")
            SQLCommand.Append(" Select DTANOINSTRUMENTOCONTRATUAL,NRINSTRUMENTOCONTRATUAL,NRTERMOADITIVO,TPINSTRUMENTOCONTRATUAL,DTDIARIOOFICIALTRIBUNALP As DTDIVULGACAO FROM DIVULGACAOCONTRATO UNION ALL")
            SQLCommand.Append(" Select DTANOINSTRUMENTOCONTRATUAL,NRINSTRUMENTOCONTRATUAL,NRTERMOADITIVO,TPINSTRUMENTOCONTRATUAL,DTJORNALGRANDECIRCULACAOP As DTDIVULGACAO FROM DIVULGACAOCONTRATO UNION ALL")
            SQLCommand.Append(" Select DTANOINSTRUMENTOCONTRATUAL,NRINSTRUMENTOCONTRATUAL,NRTERMOADITIVO,TPINSTRUMENTOCONTRATUAL,DTJORNALLOCALP As DTDIVULGACAO FROM DIVULGACAOCONTRATO UNION ALL")
            SQLCommand.Append(" Select DTANOINSTRUMENTOCONTRATUAL,NRINSTRUMENTOCONTRATUAL,NRTERMOADITIVO,TPINSTRUMENTOCONTRATUAL,DTMURALPUBLICOP As DTDIVULGACAO FROM DIVULGACAOCONTRATO UNION ALL")
            SQLCommand.Append(" Select DTANOINSTRUMENTOCONTRATUAL,NRINSTRUMENTOCONTRATUAL,NRTERMOADITIVO,TPINSTRUMENTOCONTRATUAL,DTORGAOOFICIALELETRONICOP As DTDIVULGACAO FROM DIVULGACAOCONTRATO UNION ALL")
            SQLCommand.Append(" Select DTANOINSTRUMENTOCONTRATUAL,NRINSTRUMENTOCONTRATUAL,NRTERMOADITIVO,TPINSTRUMENTOCONTRATUAL,DTORGAOOFICIALESTADOP As DTDIVULGACAO FROM DIVULGACAOCONTRATO UNION ALL")
            SQLCommand.Append(" Select DTANOINSTRUMENTOCONTRATUAL,NRINSTRUMENTOCONTRATUAL,NRTERMOADITIVO,TPINSTRUMENTOCONTRATUAL,DTQUADROAVISOP As DTDIVULGACAO FROM DIVULGACAOCONTRATO")
            SQLCommand.Append(" ) As DIVULGACAOCONTRATO")
            SQLCommand.Append(" WHERE TPINSTRUMENTOCONTRATUAL = 3")
            SQLCommand.Append(String.Format(" And NRTERMOADITIVO = {0} ", parTermoAditivo))
            SQLCommand.Append(String.Format(" And DTANOINSTRUMENTOCONTRATUAL = {0} ", parAnoInstrumento))
            SQLCommand.Append(String.Format(" And NRINSTRUMENTOCONTRATUAL = {0} ", parNumeroInstrumento))
            ' The period filter applies to each stacked date before MIN, so only whether an
            ' in-period date exists matters, not which one is earliest.
            SQLCommand.Append(String.Format(" And DTDIVULGACAO >= '{0}' ", _filtro.DataInicio.ToString("yyyy-MM-dd")))
            SQLCommand.Append(String.Format(" AND DTDIVULGACAO <= '{0}' ", _filtro.DataFim.ToString("yyyy-MM-dd")))

            resultado = Find(SQLCommand.ToString())

            While resultado.Read()
                ' IsDate is False for Nothing, so a NULL MIN that the reader returns as Nothing
                ' leaves cont at 0.
                If IsDate(resultado.GetValue(Of DateTime?)("DTDIVULGACAO")) Then
                    cont += 1
                End If
                ' Only the single aggregate row is inspected; Exit While leaves the loop right
                ' after it.
                Exit While
            End While

            ' True only when that row held a date. Query errors go to the catch and yield False,
            ' the same result as no publication.
            Return cont > 0
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Entry point. parameters must be an ArquivoTCE_Versao: CType throws InvalidCastException for
    ''' any other type, and a Nothing argument fails on FiltrosConsulta. The filter is stored before
    ''' anything else because every query helper reads _filtro.
    ''' </summary>
    Public Overrides Function Open(Optional parameters As Object = Nothing) As List(Of Contrato2017)
        Dim parametros As ArquivoTCE_Versao = CType(parameters, ArquivoTCE_Versao)
        _filtro = parametros.FiltrosConsulta

        ' Only version 2017 is built; any other version returns Nothing rather than an empty list.
        If parametros.Versao = 2017 Then
            Return MontaLista2017(parametros)
        Else
            Return Nothing
        End If

    End Function


    ''' <summary>
    ''' Reads every type-1 contract signed in the calendar year of DataInicio, with the same
    ''' modality and unit restrictions as the main query. Each one goes to
    ''' Critica.ContratoSemPublicacao with temDivulgacao set, so the Critica receives contracts with
    ''' and without a divulgation row alike. Nothing is returned, and errors only show a message.
    ''' </summary>
    Private Sub VerificaContratoSemPublicacao(Optional ByVal parameters As Object = Nothing)
        Try
            Dim SQLCommand As New System.Text.StringBuilder()
            Dim resultado As SqlClient.SqlDataReader
            Dim cont As Short = 0
            Dim contrSemPublic As DadosContratoSemPublicacao
            Dim parametros As ArquivoTCE_Versao = CType(parameters, ArquivoTCE_Versao)

            SQLCommand.Clear()
            SQLCommand.Append("SELECT IC.dtAnoInstrumentoContratual ")
            SQLCommand.Append(" , IC.nrInstrumentoContratual ")
            SQLCommand.Append(" , IC.dtAnoProcesso ")
            SQLCommand.Append(" , IC.nrProcesso ")
            SQLCommand.Append(" , IC.cdUnidadeGestora")
            SQLCommand.Append(" , PL.cdUnidadeGestora AS cdUnidadeGestoraProcesso")
            ' temDivulgacao is the joined DIVULGACAOCONTRATO row's instrument number, or 0 when
            ' the LEFT JOIN found none, so 0 means no divulgation row. A contract with several
            ' divulgation rows is read and reported once per row.
            SQLCommand.Append(" , COALESCE(DC.nrInstrumentoContratual,0) temDivulgacao ")
            SQLCommand.Append(" FROM INSTRUMENTOCONTRATUAL AS IC  ")
            SQLCommand.Append(" INNER JOIN CONTRATO AS C ON C.dtAnoInstrumentoContratual = IC.dtAnoInstrumentoContratual ")
            SQLCommand.Append("                         AND C.nrInstrumentoContratual = IC.nrInstrumentoContratual ")
            SQLCommand.Append("                         AND C.cdUnidadeGestora = IC.cdUnidadeGestora ")
            SQLCommand.Append(" LEFT JOIN DIVULGACAOCONTRATO AS DC ON DC.dtAnoInstrumentoContratual = IC.dtAnoInstrumentoContratual ")
            SQLCommand.Append("                                   AND DC.nrInstrumentoContratual = IC.nrInstrumentoContratual ")
            SQLCommand.Append("                                   AND DC.tpInstrumentoContratual = IC.tpInstrumentoContratual ")
            SQLCommand.Append("                                   AND DC.cdUnidadeGestora = IC.cdUnidadeGestora ")
            SQLCommand.Append(" INNER JOIN ProcessoLicitatorio AS PL ON (PL.dtAnoProcesso = IC.dtAnoProcesso")
            SQLCommand.Append("                                     AND PL.cdTipoProcesso = IC.cdTipoProcesso")
            SQLCommand.Append("                                     AND PL.nrProcesso = IC.nrProcesso)")
            ' The year comes from DataInicio only. A period from 2017-03-01 to 2017-03-31 checks
            ' every contract signed in 2017, and a period spanning two years checks only the first
            ' year.
            SQLCommand.Append(String.Format(" WHERE YEAR(C.dtAssinaturaContratada) =  Year('{0}')", _filtro.DataInicio.ToString("yyyy-MM-dd")))
            SQLCommand.Append("   AND IC.tpInstrumentoContratual = 1 ")
            ' Parentheses keep any OR inside the modality condition bound to this AND.
            SQLCommand.Append(String.Format("  AND ({0}) ", LCLIB.MontaWhereModalidades("PL", _filtro.ListaModalidades, _filtro.GerarDispensaPorLimiteSemContrato)))

            If parametros.FiltrosConsulta.UnidadeGestora < 9990 Then
                SQLCommand.Append(String.Format(" AND IC.CDUNIDADEGESTORA IN(SELECT UG_TCE.UNIDADE_GESTORA FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA_TCE = '{0}')", _filtro.CodigoUnidadeGestoraTce))
            End If

            resultado = Find(SQLCommand.ToString())

            While resultado.Read()
                cont += 1
                contrSemPublic = New DadosContratoSemPublicacao

                contrSemPublic.anoInstrumento = resultado.GetValue(Of Short)("dtAnoInstrumentoContratual")
                contrSemPublic.nrInstrumento = resultado.GetValue(Of Integer)("nrInstrumentoContratual")
                ' Amendment number 0 marks this entry as a contract in the
                ' DadosContratoSemPublicacao shape that both Verifica routines share.
                contrSemPublic.numeroTermoAditivo = 0
                contrSemPublic.dtAnoProcesso = resultado.GetValue(Of Short)("dtAnoProcesso")
                contrSemPublic.nrProcesso = resultado.GetValue(Of Integer)("nrProcesso")
                contrSemPublic.temDivulgacao = resultado.GetValue(Of Integer)("temDivulgacao")
                contrSemPublic.cdUnidadeGestora = resultado.GetValue(Of Short)("cdUnidadeGestora")
                contrSemPublic.cdUnidadeGestoraProcesso = resultado.GetValue(Of Short)("cdUnidadeGestoraProcesso")

                parametros.Critica.ContratoSemPublicacao(contrSemPublic)
            End While
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Reports amendments dated in DataInicio's calendar year whose parent is a type-1 instrument
    ''' and that have no PUBLICACAO row with ID_TIPO_PUBLICACAO 4. Each goes to
    ''' Critica.ContratoSemPublicacao with its amendment number and temDivulgacao fixed at 0. Like
    ''' the contract check, it returns nothing and errors only show a message.
    ''' </summary>
    Private Sub VerificaTermoAditivoSemPublicacao(Optional ByVal parameters As Object = Nothing)
        Try
            Dim SQLCommand As New System.Text.StringBuilder()
            Dim resultado As SqlClient.SqlDataReader
            Dim cont As Short = 0
            Dim contrSemPublic As DadosContratoSemPublicacao
            Dim parametros As ArquivoTCE_Versao = CType(parameters, ArquivoTCE_Versao)

            SQLCommand.Clear()
            SQLCommand.Append("SELECT IC.dtAnoInstrumentoContratual ")
            SQLCommand.Append("     , IC.nrInstrumentoContratual ")
            SQLCommand.Append("     , TA.nrTermoAditivo ")
            SQLCommand.Append("     , IC.dtAnoProcesso ")
            SQLCommand.Append("     , IC.nrProcesso ")
            SQLCommand.Append("     , IC.cdUnidadeGestora ")
            SQLCommand.Append("     , PL.cdUnidadeGestora AS cdUnidadeGestoraProcesso ")
            ' temDivulgacao is a constant 0 because the NOT EXISTS below already excludes every
            ' amendment that has a PUBLICACAO row with ID_TIPO_PUBLICACAO 4.
            SQLCommand.Append("     , 0 AS TemDivulgacao ")
            SQLCommand.Append(" FROM TERMOADITIVO TA  ")
            SQLCommand.Append(" INNER JOIN CONTRATO C ON C.dtAnoInstrumentoContratual = TA.dtAnoInstrumentoContratual ")
            SQLCommand.Append("                      AND C.nrInstrumentoContratual = TA.nrInstrumentoContratual ")
            SQLCommand.Append("                      AND C.cdUnidadeGestora = TA.cdUnidadeGestora ")
            SQLCommand.Append(" INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual ")
            SQLCommand.Append("                                    AND IC.nrInstrumentoContratual = C.nrInstrumentoContratual ")
            SQLCommand.Append("                                    AND IC.cdUnidadeGestora = C.cdUnidadeGestora ")
            SQLCommand.Append("                                    AND IC.tpInstrumentoContratual = 1 ")
            SQLCommand.Append(" INNER JOIN PROCESSOLICITATORIO PL ON (PL.dtAnoProcesso = IC.dtAnoProcesso")
            SQLCommand.Append("                                   AND PL.cdTipoProcesso = IC.cdTipoProcesso")
            SQLCommand.Append("                                   AND PL.nrProcesso = IC.nrProcesso)")
            ' Same year rule as VerificaContratoSemPublicacao, applied to the amendment date
            ' dtTermoAditivo.
            SQLCommand.Append(String.Format(" WHERE YEAR(TA.dtTermoAditivo) =  Year('{0}')", _filtro.DataInicio.ToString("yyyy-MM-dd")))
            SQLCommand.Append(String.Format("  AND ({0}) ", LCLIB.MontaWhereModalidades("PL", _filtro.ListaModalidades, _filtro.GerarDispensaPorLimiteSemContrato)))

            If parametros.FiltrosConsulta.UnidadeGestora < 9990 Then
                SQLCommand.Append(String.Format(" AND IC.CDUNIDADEGESTORA IN(SELECT UG_TCE.UNIDADE_GESTORA FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA_TCE = '{0}')", _filtro.CodigoUnidadeGestoraTce))
            End If

            ' This test uses the publication's ID_TIPO_PUBLICACAO value 4, while
            ' MontaSQLTermoAditivo selects by TIPO_PUBLICACAO.CODIGO = 4 through a join.
            SQLCommand.Append(" AND NOT EXISTS(SELECT P.ID_TERMO_ADITIVO ")
            SQLCommand.Append("                FROM PUBLICACAO P ")
            SQLCommand.Append("                WHERE P.ID_TIPO_PUBLICACAO = 4 ")
            SQLCommand.Append("                  AND P.ID_TERMO_ADITIVO = TA.PKID) ")

            resultado = Find(SQLCommand.ToString())

            While resultado.Read()
                cont += 1
                contrSemPublic = New DadosContratoSemPublicacao

                contrSemPublic.anoInstrumento = resultado.GetValue(Of Short)("dtAnoInstrumentoContratual")
                contrSemPublic.nrInstrumento = resultado.GetValue(Of Integer)("nrInstrumentoContratual")
                contrSemPublic.numeroTermoAditivo = resultado.GetValue(Of Integer)("nrTermoAditivo")
                contrSemPublic.dtAnoProcesso = resultado.GetValue(Of Short)("dtAnoProcesso")
                contrSemPublic.nrProcesso = resultado.GetValue(Of Integer)("nrProcesso")
                contrSemPublic.temDivulgacao = resultado.GetValue(Of Integer)("temDivulgacao")
                contrSemPublic.cdUnidadeGestora = resultado.GetValue(Of Short)("cdUnidadeGestora")
                contrSemPublic.cdUnidadeGestoraProcesso = resultado.GetValue(Of Short)("cdUnidadeGestoraProcesso")

                parametros.Critica.ContratoSemPublicacao(contrSemPublic)

            End While
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Turns an órgão code into the prefix used in numeroEdital.
    ''' </summary>
    Private Function formataCampoOrgaoUnidade(ByVal orgaoUnidade As String) As String
        Dim campo As String = ""
        Dim retorno As String = ""

        ' The first two characters become a two-digit number and the rest a number of at least
        ' three digits. "1203" gives "12" + "003" = "12003", and the default "0000" gives "00000".
        ' A rest longer than three digits stays whole, so "123456" gives "123456". An empty or
        ' non-numeric part, as in "1" or "", makes CInt throw, and the exception reaches
        ' MontaLista2017's catch.
        campo = Format(CInt(Mid(orgaoUnidade, 1, 2)), "00")
        campo += Format(CInt(Mid(orgaoUnidade, 3, Len(orgaoUnidade))), "000")

        retorno = campo

        Return retorno
    End Function
End Class
