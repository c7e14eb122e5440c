' Builds a per-month count of bidding processes from 2021 onward and sends each aggregated row as
' its own remote log entry, under the code passed to the base constructor. GravaLog runs one
' grouped SQL query. For every result row it calls MontaContainer to get an empty glfContainer,
' inserts one record, copies the columns across and hands the container to supLogRemoto with
' glfOpcao. The container is an inherited field shared across iterations: its field list is built
' only on the first call and its records are emptied on later calls, so each send carries only the
' current row.
Imports System.Runtime.CompilerServices
Imports [AS].Comum
Imports SULibrary

Public Class clsLogRemotoLC_INF_0046_ProcessoLei
    Inherits clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0046")
    End Sub

    Public Overrides Sub GravaLog()

        ' The query text is built fragment by fragment, and every fragment after the first starts
        ' with a space or tab so that keywords and identifiers stay separated once joined.
        Using qry As New clsQuery("", Nothing)
            With qry
                .Append("SELECT (select top 1 sguf from prefeitura) as UF,")
                .Append("	  PRO.DTANOPROCESSO AS ANO_PROCESSO, ")
                ' Processes without an expedition date get month 0 here, while the GROUP BY uses
                ' the bare MONTH(...), so all such processes of one year fall into a single
                ' NULL-month group.
                .Append("	  COALESCE(MONTH(PRO.dtExpedicao), 0) MES,")
                .Append("	  PRO.CDTIPOPROCESSO AS CODIGO_TIPO_PROCESSO, ")
                .Append("	  TP.DSTPPROCESSO AS MODALIDADE, ")
                .Append("	  TL.dsTipoLicitacao AS CRITERIO_JULGAMENTO,")
                .Append("	  FP.DS_FINALIDADE_PROCESSO AS FINALIDADE,")
                .Append("	  COALESCE(RC.dsRegime,'') AS REGIME_CONTRATACAO,")
                .Append("	  CASE PRO.inMaiorDescontoTabela WHEN -1 THEN 'SIM' ELSE 'NÃO' END AS TAB_PRECOS,")
                .Append("	  CASE PRO.cdTipoProcesso ")
                ' Which electronic flag is read depends on the process type: type 1 reads
                ' IN_ELETRONICA from the complement table, and every other type reads
                ' inPregaoEletronico. In both cases only -1 counts as 'SIM'.
                .Append("		WHEN 1 THEN CASE COMP.IN_ELETRONICA WHEN -1 THEN 'SIM' ELSE 'NÃO' END")
                .Append("		ELSE CASE PRO.inPregaoEletronico WHEN -1 THEN 'SIM' ELSE 'NÃO' END END AS ELETRONICO,")
                ' Example: inCredenciamento 0 gives an empty string, 3 gives 'Carona', and any
                ' other value, such as 1 or 2, gives 'Chamamento Público/Credenciamento'.
                .Append("	  CASE PRO.inCredenciamento ")
                .Append("		WHEN 0 THEN ''")
                .Append("		WHEN 3 THEN 'Carona'")
                .Append("		ELSE 'Chamamento Público/Credenciamento' END AS NATUREZA,")
                .Append("	  LEI.ABREVIATURA AS LEI, ")
                .Append("	  CASE COMP.FL_UTILIZA_RITO_PROCESSUAL_LEI_14133 WHEN 0 THEN 'Não Utiliza' ELSE 'Utiliza' END Utiliza_Rito_14133,")
                .Append("	  COUNT(*) QTDE_PROCESSO")
                ' The inner joins drop any process lacking a law, a complement row, a matching
                ' type/modality pair, a bid type or a purpose for the state. Only the contracting
                ' regime is optional, and it falls back to an empty string.
                .Append(" FROM PROCESSOLICITATORIO PRO INNER JOIN LEI_LICITACAO LEI ON PRO.ID_LEI_LICITACAO = LEI.ID")
                .Append(" INNER JOIN PROCESSOLICITATORIO_COMPLEMENTO COMP ON COMP.FK_PROCESSOLICITATORIO = PRO.PKID")
                .Append(" INNER JOIN TipoProcesso TP ON TP.cdTpProcesso = PRO.CDTIPOPROCESSO")
                .Append("   						   AND TP.cdTpModalidade = PRO.CDTIPOMODALIDADE")
                .Append(" INNER JOIN TIPOLICITACAO TL ON TL.cdTipoLicitacao = PRO.cdTipoLicitacao")
                .Append(" INNER JOIN FINALIDADE_PROCESSO FP ON FP.CD_FINALIDADE_PROCESSO = PRO.tpCompra")
                ' The purpose is matched only for the state code of the first prefeitura row,
                ' found through its state abbreviation.
                .Append("								  AND FP.CD_UF = (SELECT TOP 1 CDUF FROM UnidadeFederacao WHERE sgUF = (select top 1 sguf from prefeitura) ORDER BY	 cdUF)")
                .Append("  LEFT JOIN REGIMECONTRATACAO RC ON RC.cdRegime = PRO.cdRegimeContratacao")
                .Append(" WHERE PRO.DTANOPROCESSO >= 2021")
                ' Grouping uses the raw flags, not the labels built from them, so two rows can
                ' show identical text with separate counts. For example, inCredenciamento 1 and 2
                ' are both labelled 'Chamamento Público/Credenciamento'. IN_ELETRONICA and
                ' inPregaoEletronico are both grouped whatever the process type.
                .Append(" GROUP BY PRO.DTANOPROCESSO, ")
                .Append("		  PRO.CDTIPOPROCESSO, ")
                .Append("		  TP.DSTPPROCESSO, ")
                .Append("		  LEI.ABREVIATURA, ")
                .Append("		  CASE COMP.FL_UTILIZA_RITO_PROCESSUAL_LEI_14133 WHEN 0 THEN 'Não Utiliza' ELSE 'Utiliza' END, ")
                .Append("		  MONTH(PRO.dtExpedicao),")
                .Append("		  TL.dsTipoLicitacao,")
                .Append("		  FP.DS_FINALIDADE_PROCESSO,")
                .Append("		  RC.dsRegime ,")
                .Append("		  PRO.inMaiorDescontoTabela,")
                .Append("		  PRO.inPregaoEletronico,")
                .Append("		  COMP.IN_ELETRONICA,")
                .Append("		  PRO.inCredenciamento")
                .Append(" ORDER BY ANO_PROCESSO, MONTH(PRO.dtExpedicao),  PRO.CDTIPOPROCESSO ")
                .Open("", -1)
                ' One remote send per result row: the container is reset, given a single record
                ' and filled from the current row before supLogRemoto is called.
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
    ''' Creates the shared container with its column layout on first use. Later calls only remove
    ''' its records, keeping the field definitions for reuse.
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
