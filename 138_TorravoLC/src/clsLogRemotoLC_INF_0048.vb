' Counts bidding processes from 2021 onward by year, month, type and a set of derived labels, and
' sends each aggregate row as a separate remote log entry. GravaLog builds and runs the grouped
' query. For every row it reuses the inherited glfContainer through MontaContainer, inserts one
' record, copies the columns and passes the container to supLogRemoto with glfOpcao. Rather than
' using the stored table texts directly, the query rewrites modality, judging criterion, purpose
' and nature for several type/modality combinations and fills absent values with 'Vazio'.
Imports System.Runtime.CompilerServices
Imports [AS].Comum
Imports SULibrary

Public Class clsLogRemotoLC_INF_0048
    Inherits clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0048")
    End Sub

    Public Overrides Sub GravaLog()

        Using qry As New clsQuery("", Nothing)
            With qry
                .Append("SELECT (select top 1 sguf from prefeitura) as UF,	  ")
                .Append("	  PRO.DTANOPROCESSO AS ANO_PROCESSO, ")
                .Append("	  COALESCE(MONTH(PRO.dtExpedicao), 0) MES,")
                .Append("	  PRO.CDTIPOPROCESSO AS CODIGO_TIPO_PROCESSO, ")
                .Append("	  PRO.cdTipoModalidade AS CODIGO_TIPO_MODALIDADE, ")
                ' Type 4 with modality 6 is always labelled 'Concorrência', whatever description
                ' TipoProcesso holds for that pair.
                .Append("	  CASE WHEN PRO.cdTipoProcesso = 4 AND PRO.cdTipoModalidade = 6 ")
                .Append("			THEN 'Concorrência' ")
                .Append("			ELSE TP.DSTPPROCESSO END AS MODALIDADE,")
                ' The judging criterion is resolved in order. Types below 4 get 'Não se Aplica'.
                ' Otherwise the state-specific TCE criterion wins when the left join found one.
                ' Failing that, inMaiorDescontoTabela -1 gives 'Maior Desconto', type 4 modality 8
                ' gives 'Menor Preço', type 4 modality 1 is classified from its bid-type
                ' description, and anything else becomes 'Vazio'. Example: type 5 with no TCE
                ' match and flag 0 falls through to 'Vazio'.
                .Append("	  CASE WHEN PRO.cdTipoProcesso < 4 THEN 'Não se Aplica' ")
                .Append("	  ELSE COALESCE(TL_TCE.CRITERIO_JULGAMENTO_COLETA, ")
                .Append("			CASE PRO.inMaiorDescontoTabela WHEN -1 THEN 'Maior Desconto' ")
                .Append("			ELSE CASE WHEN PRO.cdTipoProcesso = 4 AND PRO.cdTipoModalidade = 8 THEN 'Menor Preço' ")
                .Append("			ELSE CASE WHEN PRO.cdTipoProcesso = 4 AND PRO.cdTipoModalidade = 1 THEN")
                ' The description is lowercased because the collation is case sensitive. The
                ' patterns are tried in order, so a text matching '%tecnica%preco%' is never
                ' tested against the later patterns, and one matching none becomes 'Outro'.
                .Append("					CASE WHEN LOWER(TL.dsTipoLicitacao) LIKE '%tecnica%preco%' collate SQL_Latin1_General_Cp1251_CS_AS THEN 'Técnica e Preço'")
                .Append("					ELSE CASE WHEN LOWER(TL.dsTipoLicitacao) LIKE '%menor%preco%' collate SQL_Latin1_General_Cp1251_CS_AS THEN 'Menor Preço'")
                .Append("					ELSE CASE WHEN LOWER(TL.dsTipoLicitacao) LIKE '%maior%lance%' collate SQL_Latin1_General_Cp1251_CS_AS THEN 'Maior Lance' ")
                .Append("					ELSE 'Outro' END END END")
                .Append("			ELSE ")
                .Append("			'Vazio' END END END) END AS CRITERIO_JULGAMENTO,")
                ' Purpose precedence: type 4 modality 6 is 'Alienação de Bens', then any process
                ' with idConcessao above 0 is 'Concessão', and only the rest use the purpose table
                ' text.
                .Append("	  CASE WHEN PRO.cdTipoProcesso = 4 AND PRO.cdTipoModalidade = 6 THEN 'Alienação de Bens'")
                .Append("		   ELSE CASE WHEN PRO.idConcessao > 0 THEN 'Concessão' ")
                .Append("					 ELSE FP.DS_FINALIDADE_PROCESSO END END AS FINALIDADE,")
                ' A process with no regime code, or with a code that has no row, reports 'Vazio'
                ' rather than an empty string.
                .Append("	  COALESCE(RC.dsRegime,'Vazio') AS REGIME_CONTRATACAO,")
                .Append("	  CASE PRO.inMaiorDescontoTabela WHEN -1 THEN 'SIM' ELSE 'NÃO' END AS TAB_PRECOS,")
                .Append("	  CASE PRO.cdTipoProcesso ")
                .Append("		  WHEN 1 THEN CASE COMP.IN_ELETRONICA WHEN -1 THEN 'SIM' ELSE 'NÃO' END")
                .Append("		  ELSE CASE PRO.inPregaoEletronico WHEN -1 THEN 'SIM' ELSE 'NÃO' END END AS ELETRONICO,")
                ' Type 3 modality 1 always reports 'Vazio' for nature. Otherwise 0 maps to
                ' 'Vazio', 3 to 'Carona' and every other value to 'Chamamento
                ' Público/Credenciamento'.
                .Append("	  CASE WHEN PRO.cdTipoProcesso = 3 AND PRO.cdTipoModalidade = 1 THEN 'Vazio' ELSE")
                .Append("		  CASE PRO.inCredenciamento ")
                .Append("			WHEN 0 THEN 'Vazio'")
                .Append("			WHEN 3 THEN 'Carona'")
                .Append("			ELSE 'Chamamento Público/Credenciamento' END END AS NATUREZA,")
                .Append("	  LEI.ABREVIATURA AS LEI, ")
                .Append("	  CASE COMP.FL_UTILIZA_RITO_PROCESSUAL_LEI_14133 WHEN 0 THEN 'Não Utiliza' ELSE 'Utiliza' END UTILIZA_RITO_14133,")
                .Append("	  COUNT(*) QTDE_PROCESSO")
                .Append(" FROM PROCESSOLICITATORIO PRO INNER JOIN LEI_LICITACAO LEI ON PRO.ID_LEI_LICITACAO = LEI.ID")
                .Append(" INNER JOIN PROCESSOLICITATORIO_COMPLEMENTO COMP ON COMP.FK_PROCESSOLICITATORIO = PRO.PKID")
                .Append(" INNER JOIN TipoProcesso TP ON TP.cdTpProcesso = PRO.CDTIPOPROCESSO")
                .Append("   						   AND TP.cdTpModalidade = PRO.CDTIPOMODALIDADE")
                .Append(" INNER JOIN TIPOLICITACAO TL ON TL.cdTipoLicitacao = PRO.cdTipoLicitacao")
                ' The TCE criterion is optional. Rows with no TCE bid type for the prefeitura's
                ' state get NULL here and fall back to the flag- and description-based rules.
                .Append("  LEFT JOIN TIPOLICITACAOTCE TL_TCE ON TL_TCE.cdTipoLicitacaoTCE = TL.CdTipoLicitacaoTCE")
                .Append(String.Format("                                  AND TL_TCE.cdUf = {0}", glbPrefeitura.cdUF))
                .Append(" INNER JOIN FINALIDADE_PROCESSO FP ON FP.CD_FINALIDADE_PROCESSO = PRO.tpCompra")
                ' Because this is an inner join on purpose for the first prefeitura's state,
                ' processes whose tpCompra has no purpose row for that state are dropped. This
                ' includes processes the SELECT would relabel as alienation or concession.
                .Append("								  AND FP.CD_UF = (SELECT TOP 1 CDUF FROM UnidadeFederacao WHERE sgUF = (select top 1 sguf from prefeitura) ORDER BY	 cdUF)")
                .Append("  LEFT JOIN REGIMECONTRATACAO RC ON RC.cdRegime = PRO.cdRegimeContratacao")
                .Append(" WHERE PRO.DTANOPROCESSO >= 2021")
                ' Each column the CASE expressions read is grouped in raw form, so labels can
                ' repeat across rows. For instance, each distinct positive idConcessao forms its
                ' own group, all reading 'Concessão'.
                .Append(" GROUP BY PRO.DTANOPROCESSO, ")
                .Append("		  PRO.CDTIPOPROCESSO, ")
                .Append("		  TP.DSTPPROCESSO, ")
                .Append("		  LEI.ABREVIATURA, ")
                .Append("		  CASE COMP.FL_UTILIZA_RITO_PROCESSUAL_LEI_14133 WHEN 0 THEN 'Não Utiliza' ELSE 'Utiliza' END, ")
                .Append("		  MONTH(PRO.dtExpedicao),")
                .Append("	      TL_TCE.CRITERIO_JULGAMENTO_COLETA,")
                .Append("		  tl.dsTipoLicitacao,")
                .Append("		  FP.DS_FINALIDADE_PROCESSO,")
                .Append("		  RC.dsRegime ,")
                .Append("		  PRO.inMaiorDescontoTabela,")
                .Append("		  PRO.inPregaoEletronico,")
                .Append("		  COMP.IN_ELETRONICA,")
                .Append("		  PRO.inCredenciamento,")
                .Append("		  PRO.cdTipoModalidade,")
                .Append("		  PRO.idConcessao")
                .Append(" ORDER BY ANO_PROCESSO, MONTH(PRO.dtExpedicao),  PRO.CDTIPOPROCESSO ")
                .Open("", -1)
                ' Each result row is sent on its own: the container is cleared, receives one
                ' record filled from the row, and then goes to supLogRemoto.
                .Iterate(
                    Sub()
                        MontaContainer()
                        glfContainer.Insert()

                        glfContainer.Fields("UF").AsString = .Field("UF").AsString
                        glfContainer.Fields("ANO_PROCESSO").AsInteger = .Field("ANO_PROCESSO").AsInteger
                        glfContainer.Fields("MES").AsInteger = .Field("MES").AsInteger
                        glfContainer.Fields("CODIGO_TIPO_PROCESSO").AsInteger = .Field("CODIGO_TIPO_PROCESSO").AsInteger
                        glfContainer.Fields("MODALIDADE").AsString = .Field("MODALIDADE").AsString
                        glfContainer.Fields("CRITERIO_JULGAMENTO").AsString = .Field("CRITERIO_JULGAMENTO").AsString
                        glfContainer.Fields("FINALIDADE").AsString = .Field("FINALIDADE").AsString
                        glfContainer.Fields("REGIME_CONTRATACAO").AsString = .Field("REGIME_CONTRATACAO").AsString
                        glfContainer.Fields("ELETRONICO").AsString = .Field("ELETRONICO").AsString
                        glfContainer.Fields("NATUREZA").AsString = .Field("NATUREZA").AsString
                        glfContainer.Fields("LEI").AsString = .Field("LEI").AsString
                        glfContainer.Fields("Utiliza_Rito_14133").AsString = .Field("Utiliza_Rito_14133").AsString
                        glfContainer.Fields("QTDE_PROCESSO").AsInteger = .Field("QTDE_PROCESSO").AsInteger

                        If glfContainer IsNot Nothing AndAlso glfContainer.Count > 0 Then
                            Call supLogRemoto(glfOpcao, glfContainer)
                        End If
                    End Sub)
            End With
        End Using
    End Sub

    ''' <summary>
    ''' The first call creates the shared container and declares its columns. After that only the
    ''' records are deleted, so the same layout is reused for the next row.
    ''' </summary>
    Protected Overrides Sub MontaContainer()
        If glfContainer Is Nothing Then
            glfContainer = New clsContainer
            glfContainer.AddField("UF", enuContainerDataType.edtTexto)
            glfContainer.AddField("ANO_PROCESSO", enuContainerDataType.edtInteiro)
            glfContainer.AddField("MES", enuContainerDataType.edtInteiro)
            glfContainer.AddField("CODIGO_TIPO_PROCESSO", enuContainerDataType.edtInteiro)
            glfContainer.AddField("MODALIDADE", enuContainerDataType.edtTexto)
            glfContainer.AddField("CRITERIO_JULGAMENTO", enuContainerDataType.edtTexto)
            glfContainer.AddField("FINALIDADE", enuContainerDataType.edtTexto)
            glfContainer.AddField("REGIME_CONTRATACAO", enuContainerDataType.edtTexto)
            glfContainer.AddField("ELETRONICO", enuContainerDataType.edtTexto)
            glfContainer.AddField("NATUREZA", enuContainerDataType.edtTexto)
            glfContainer.AddField("LEI", enuContainerDataType.edtTexto)
            glfContainer.AddField("Utiliza_Rito_14133", enuContainerDataType.edtTexto)
            glfContainer.AddField("QTDE_PROCESSO", enuContainerDataType.edtInteiro)
            glfContainer.AddField("ATENTE_MVP2", enuContainerDataType.edtTexto)
        Else
            glfContainer.DeleteAll()
        End If
    End Sub


End Class
