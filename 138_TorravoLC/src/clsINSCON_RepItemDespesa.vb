Imports [AS].Comum
Imports System.Text
Imports System.Runtime.InteropServices
Imports SULibrary
Imports VBLibrary
Imports LC.Resources

Public Class clsINSCON_RepItemDespesa

#Region "Constantes"
    Private Const CNT_CAMPO_ANO_DESPESA = "ANO_DESPESA"
    Private Const CNT_CAMPO_CODIGO_DESPESA = "CODIGO_DESPESA"
    Private Const CNT_CAMPO_DESCRICAO_DESPESA = "DESCRICAO_DESPESA"
    Private Const CNT_CAMPO_CODIGO_UG = "CODIGO_UG"
    Private Const CNT_CAMPO_CODIGO_ORGAO_RED = "CODIGO_ORGAO_RED"
    Private Const CNT_CAMPO_DESCRICAO_UG = "DESCRICAO_UG"
    Private Const CNT_CAMPO_CODIGO_APLICACAO = "CODIGO_APLICACAO"
    Private Const CNT_CAMPO_NOME_APLICACAO = "NOME_APLICACAO"
    Private Const CNT_CAMPO_CODIGO_FONTE = "CODIGO_FONTE"
    Private Const CNT_CAMPO_DESCRICAO_FONTE = "DESCRICAO_FONTE"
    Private Const CNT_CAMPO_QUANTIDADE_DESPESA = "QUANTIDADE_DESPESA"
    Private Const CNT_CAMPO_VALOR_DESPESA = "VALOR_DESPESA"
    Private Const CNT_CAMPO_NUMERO_RESERVA_CP = "NUMERO_RESERVA_CP"
    Private Const CNT_CAMPO_NUMERO_SOLICITACAO = "NUMERO_SOLICITACAO"
    Private Const CNT_CAMPO_DATA_RESERVA = "DATA_RESERVA"
    Private Const CNT_CAMPO_VALOR_RESERVA = "VALOR_RESERVA"
    Private Const CNT_CAMPO_CONTRATADO = "CONTRATADO"
    Private Const CNT_CAMPO_EMPENHADO = "EMPENHADO"
    Private Const CNT_CAMPO_NUMERO_LOTE = "NUMERO_LOTE"
    Private Const CNT_CAMPO_DESCRICAO_LOTE = "DESCRICAO_LOTE"
    Private Const CNT_CAMPO_NUMERO_ITEM = "NUMERO_ITEM"
    Private Const CNT_CAMPO_DESCRICAO_ITEM = "DESCRICAO_ITEM"
    Private Const CNT_CAMPO_DESCRICAO_ABREVIADA_ITEM = "DESCRICAO_ABREVIADA_ITEM"
    Private Const CNT_CAMPO_CODIGO_MATERIAL = "CODIGO_MATERIAL"
    Private Const CNT_CAMPO_DESCRICAO_MATERIAL = "DESCRICAO_MATERIAL"
    Private Const CNT_CAMPO_SIGLA_UNIDADE = "SIGLA_UNIDADE"
    Private Const CNT_CAMPO_CODIGO_TIPO_EXECUCAO = "CODIGO_TIPO_EXECUCAO"
    Private Const CNT_CAMPO_DESCRICAO_TIPO_EXECUCAO = "DESCRICAO_TIPO_EXECUCAO"
    Private Const CNT_CAMPO_QUANTIDADE_ITEM = "QUANTIDADE_ITEM"
    Private Const CNT_CAMPO_VALOR_UNITARIO_ITEM = "VALOR_UNITARIO_ITEM"
    Private Const CNT_CAMPO_VALOR_EMPENHADO_ANTERIOR = "VALOR_EMPENHADO_ANTERIOR"
    Private Const CNT_CAMPO_IN_PERMISSAO_UG = "IN_PERMISSAO_UG"
    Private Const CNT_CAMPO_IN_PERMISSAO_ORGAO = "IN_PERMISSAO_ORGAO"

#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' Returns the ITEMDESPESA rows of the process, followed by zero-valued rows for each expense
    ''' and item pair that has none. The year and expense filter applies only when both are
    ''' positive. Nothing means 0 for these types, so the defaults list every year and expense.
    ''' </summary>
    Public Shared Function MontaListaItemDespesaProcesso(ByVal pIdProcesso As Integer, Optional ByVal pDtAnoExercicio As Int16 = Nothing, _
                                                         Optional ByVal pCdDespesa As Int32 = Nothing, Optional ByVal pProposta As Boolean = False) As List(Of clsINSCON_ObjItemDespesa)
        Dim sql As New StringBuilder

        sql.AppendLine("	SELECT ID.dtAnoExercicio, ")
        sql.AppendLine("		   ID.cdDespesa, ")
        sql.AppendLine("		   ID.cdFonteRecurso, ")
        sql.AppendLine("		   ID.cdAplicacao,")
        sql.AppendLine("		   ID.Lote,")
        sql.AppendLine("		   ID.nrItem,")
        ' PorQuantidade items use qtdeItem while idAjuste is 0 and qtPedidoEmpenho afterwards;
        ' other items count as 1.
        sql.AppendLine("		   CASE WHEN TE.CODIGO = " & clsProcessoLicitatorio.enuTipoExecucaoItem.PorQuantidade & " THEN ")
        sql.AppendLine("		           CASE WHEN ID.idAjuste = 0 THEN  ID.qtdeItem  ELSE qtPedidoEmpenho END")
        sql.AppendLine("		         ELSE 1 END AS qtdeItem ,")
        ' PorQuantidade items take the item quote. Other items keep VALOR_ESTIMADO when the
        ' process year differs from the exercise year or there is a concession. Otherwise the
        ' estimate is scaled by winning proposal over item quote, computed with 8 decimals and
        ' rounded to 2. Example: 1000 × 150 / 200 = 750.00. A missing proposal gives 0.
        sql.AppendLine("		   CASE WHEN TE.CODIGO = " & clsProcessoLicitatorio.enuTipoExecucaoItem.PorQuantidade & " THEN IO.vlCotacaoItem ELSE ")
        sql.AppendLine("						CASE WHEN PL.dtAnoProcesso <> ID.dtAnoExercicio  OR idConcessao <> 0 THEN ")
        sql.AppendLine("							 ID.VALOR_ESTIMADO ")
        sql.AppendLine("						ELSE")
        If Not pProposta Then
            sql.AppendLine("							ROUND((cast(ID.VALOR_ESTIMADO As Decimal(18,8)) * cast(COALESCE(CP.vlCotacaoProposta,0) As Decimal(18,8)) / cast(IO.vlCotacaoItem As Decimal(18,8))),2) END END AS vlItem")
        Else
            ' With pProposta the ratio is the quote over itself, so the estimate comes back
            ' rounded to 2 places and CP is not needed.
            sql.AppendLine("							ROUND((cast(ID.VALOR_ESTIMADO As Decimal(18,8)) * cast(COALESCE(IO.vlCotacaoItem,0) As Decimal(18,8)) / cast(IO.vlCotacaoItem As Decimal(18,8))),2) END END AS vlItem")
        End If
        sql.AppendLine("	  FROM ITEMDESPESA ID")
        sql.AppendLine("	INNER JOIN PROCESSOLICITATORIO PL")
        sql.AppendLine("	   On PL.dtAnoProcesso = ID.dtAnoProcesso")
        sql.AppendLine("   And PL.nrProcesso = ID.nrProcesso")
        sql.AppendLine("	  And PL.cdTipoProcesso = ID.cdTipoProcesso")
        sql.AppendLine("	INNER JOIN ITEMOBJETO IO On IO.ID_PROCESSOLICITATORIO = PL.PKID and IO.cdTipoProcesso = PL.cdTipoProcesso")
        sql.AppendLine("   And IO.Lote = ID.Lote")
        sql.AppendLine("	  And IO.nrItem = ID.nrItem")
        sql.AppendLine("	INNER JOIN TIPO_EXECUCAO TE On TE.ID = IO.ID_TIPO_EXECUCAO  ")
        ' CP is joined only when the value expression above refers to it, so both pProposta checks
        ' must stay in step. Only the first-classified proposal with Ordem 1 is used.
        If Not pProposta Then
            sql.AppendLine("  LEFT JOIN CLASSIFICACAOPROPOSTA CP ")
            sql.AppendLine("		   ON CP.Lote = IO.Lote")
            sql.AppendLine("		  AND CP.nrItem = IO.nrItem")
            sql.AppendLine("		  AND CP.FK_PROCESSO_LICITATORIO = PL.PKID")
            sql.AppendLine("		  AND CP.nrClassificacao = 1")
            sql.AppendLine("		  AND CP.Ordem = 1")
        End If
        sql.AppendLine("	WHERE PL.PKID = " & pIdProcesso)
        If pDtAnoExercicio > 0 AndAlso pCdDespesa > 0 Then
            sql.AppendLine("	     AND ID.dtAnoExercicio = {0}", pDtAnoExercicio)
            sql.AppendLine("		 AND ID.cdDespesa = {0}", pCdDespesa)
        End If
        ' Rows that have an ITEMDESPESA record come first, then the pairs without one.
        Dim listaItens = MontaListatemDespesaProcessoFromSql(sql.ToString)
        listaItens.AddRange(MontaListaItemDespesaProcessoSemRelacionamentoVirada(pIdProcesso, pDtAnoExercicio, pCdDespesa))
        Return listaItens
    End Function

    ''' <summary>
    ''' Every PROCESSODESPESA expense crossed with every ITEMOBJETO item of the process that has no
    ''' ITEMDESPESA row, with zero quantity and value.
    ''' </summary>
    Public Shared Function MontaListaItemDespesaProcessoSemRelacionamentoVirada(pIdProcesso As Integer, Optional ByVal pDtAnoExercicio As Int16 = Nothing, _
                                                                           Optional ByVal pCdDespesa As Int32 = Nothing) As List(Of clsINSCON_ObjItemDespesa)
        Dim sql As New StringBuilder
        sql.AppendLine("	SELECT PD.dtAnoExercicio, PD.cdDespesa, PD.cdFonteRecurso, PD.cdAplicacao, IO.Lote, IO.nrItem, 0 AS qtdeItem, 0 AS vlItem")
        sql.AppendLine("	FROM PROCESSOLICITATORIO PL")
        sql.AppendLine("	INNER JOIN PROCESSODESPESA PD ON PL.dtAnoProcesso = PD.dtAnoProcesso")
        sql.AppendLine("									 AND PL.nrProcesso = PD.nrProcesso")
        sql.AppendLine("									 AND PL.cdTipoProcesso = PD.cdTipoProcesso")
        sql.AppendLine("	INNER JOIN ITEMOBJETO IO ON IO.ID_PROCESSOLICITATORIO = PL.PKID and IO.cdTipoProcesso = PL.cdTipoProcesso")
        sql.AppendLine("	LEFT JOIN ITEMDESPESA ID ON ID.dtAnoProcesso = PL.dtAnoProcesso")
        sql.AppendLine("							AND ID.cdTipoProcesso = PL.cdTipoProcesso")
        sql.AppendLine("							AND ID.nrProcesso = PL.nrProcesso")
        sql.AppendLine("							AND ID.cdDespesa = PD.cdDespesa")
        sql.AppendLine("							AND ID.cdFonteRecurso = PD.cdFonteRecurso")
        sql.AppendLine("							AND ID.cdAplicacao = PD.cdAplicacao")
        sql.AppendLine("							AND ID.dtAnoExercicio = PD.dtAnoExercicio")
        sql.AppendLine("							AND ID.Lote = IO.Lote")
        sql.AppendLine("							AND ID.nrItem = IO.nrItem")
        sql.AppendLine("	WHERE PL.PKID = " & pIdProcesso)
        ' Keeps only the pairs the LEFT JOIN did not match.
        sql.AppendLine("	AND ID.Lote IS NULL")
        If pDtAnoExercicio > 0 AndAlso pCdDespesa > 0 Then
            sql.AppendLine("	  AND PD.dtAnoExercicio = {0}", pDtAnoExercicio)
            sql.AppendLine("	  AND PD.cdDespesa = {0}", pCdDespesa)
        End If

        Return MontaListatemDespesaProcessoFromSql(sql.ToString)
    End Function

    Public Shared Function MontaListaItemDespesaProcessoSemRelacionamento(pIdProcesso As Integer, pAnoExercicio As Int16) As List(Of clsINSCON_ObjItemDespesa)
        Return MontaListatemDespesaProcessoFromSql(MontaSqlItemDespesaProcessoSemRelacionamento(pIdProcesso, pAnoExercicio))
    End Function

    ''' <summary>
    ''' Inserts a zero-valued ITEMDESPESA row for each process expense and item pair still missing
    ''' one. Pairs already present are skipped, so running it again adds nothing. A zero or omitted
    ''' argument drops that filter, so with no arguments it covers every process and exercise year.
    ''' </summary>
    Public Shared Function MontaSqlInsereItemDespesaProcessoSemRelacionamentoViradaAntesHomologacao(Optional ByVal pIdProcesso As Int32 = Nothing, Optional ByVal pAnoExercicio As Int16 = Nothing) As String
        Dim sql As New StringBuilder

        sql.AppendLine("INSERT INTO ITEMDESPESA ")
        sql.AppendLine("(idAjuste, qtPedidoEmpenho, dtAnoProcesso, cdTipoProcesso, nrProcesso,Lote, nrItem, cdMaterial,cdDespesa,cdFonteRecurso, qtdeItem,cdAplicacao, dtAnoExercicio, VALOR_ESTIMADO)")
        sql.AppendLine("SELECT 0 AS idAjuste, ")
        sql.AppendLine("	   0 AS qtPedidoEmpenho,")
        sql.AppendLine("	   PL.dtAnoProcesso,")
        sql.AppendLine("	   PL.cdTipoProcesso,")
        sql.AppendLine("	   PL.nrProcesso,")
        sql.AppendLine("	   IO.Lote, ")
        sql.AppendLine("	   IO.nrItem,")
        sql.AppendLine("	   IO.cdMaterial,")
        sql.AppendLine("	   PD.cdDespesa,")
        sql.AppendLine("	   PD.cdFonteRecurso,")
        sql.AppendLine("	   0 AS qtdeItem,")
        sql.AppendLine("	   PD.cdAplicacao,")
        sql.AppendLine("	   PD.dtAnoExercicio, ")
        sql.AppendLine("	   0 AS VALOR_ESTIMADO")
        sql.AppendLine("        FROM PROCESSOLICITATORIO PL")
        sql.AppendLine("        INNER JOIN PROCESSODESPESA PD ON PL.dtAnoProcesso = PD.dtAnoProcesso")
        sql.AppendLine("        								 AND PL.nrProcesso = PD.nrProcesso")
        sql.AppendLine("        								 AND PL.cdTipoProcesso = PD.cdTipoProcesso")
        sql.AppendLine("        INNER JOIN ITEMOBJETO IO ON IO.ID_PROCESSOLICITATORIO = PL.PKID and IO.cdTipoProcesso = PL.cdTipoProcesso")
        sql.AppendLine("        LEFT JOIN ITEMDESPESA ID ON ID.dtAnoProcesso = PL.dtAnoProcesso")
        sql.AppendLine("        						AND ID.cdTipoProcesso = PL.cdTipoProcesso")
        sql.AppendLine("        						AND ID.nrProcesso = PL.nrProcesso")
        sql.AppendLine("        						AND ID.cdDespesa = PD.cdDespesa")
        sql.AppendLine("        						AND ID.cdFonteRecurso = PD.cdFonteRecurso")
        sql.AppendLine("        						AND ID.cdAplicacao = PD.cdAplicacao")
        sql.AppendLine("        						AND ID.dtAnoExercicio = PD.dtAnoExercicio")
        sql.AppendLine("        						AND ID.Lote = IO.Lote")
        sql.AppendLine("        						AND ID.nrItem = IO.nrItem")
        sql.AppendLine("        WHERE ID.Lote IS NULL")

        If pIdProcesso <> Nothing Then
            sql.AppendLine("  AND PL.PKID = " & pIdProcesso)
        End If
        If pAnoExercicio <> Nothing Then
            sql.AppendLine("  AND PD.dtAnoExercicio = " & pAnoExercicio)
        End If
        Return sql.ToString
    End Function

    ''' <summary>
    ''' INSCON_DESPESA crossed with INSCON_ITEM of the same process, where no INSCON_ITEM_DESPESA
    ''' link exists. The aliases match the columns MontaListatemDespesaProcessoFromSql reads; the ID
    ''' columns are extra. Zero or omitted arguments remove the filters.
    ''' </summary>
    Public Shared Function MontaSqlItemDespesaProcessoSemRelacionamento(Optional ByVal pIdProcesso As Int32 = Nothing, Optional ByVal pAnoExercicio As Int16 = Nothing) As String
        Dim sql As New StringBuilder

        sql.AppendLine("SELECT II.NUMERO_LOTE AS Lote,")
        sql.AppendLine("	   II.NUMERO_ITEM AS nrItem,")
        sql.AppendLine("	   D.dtAno AS dtAnoExercicio,")
        sql.AppendLine("	   D.cdDespesa,")
        sql.AppendLine("	   FR.cdFonteRecurso,")
        sql.AppendLine("	   CA.cdAplicacao, ")
        sql.AppendLine("	   0 As qtdeItem,")
        sql.AppendLine("	   0 As vlItem,")
        sql.AppendLine("	   ID.ID AS ID_INSCON_DESPESA,")
        sql.AppendLine("	   II.ID AS ID_INSCON_ITEM")
        sql.AppendLine("FROM INSCON_DESPESA ID INNER JOIN INSCON_ITEM II ")
        sql.AppendLine("  On II.ID_PROCESSOLICITATORIO = ID.ID_PROCESSOLICITATORIO")
        sql.AppendLine("INNER JOIN DESPESA D On D.ID = ID.ID_DESPESA")
        sql.AppendLine("INNER JOIN FONTERECURSO FR ON FR.ID = ID.ID_FONTERECURSO")
        sql.AppendLine("INNER JOIN CODIGOAPLICACAO CA ON CA.ID = ID.ID_CODIGOAPLICACAO")
        sql.AppendLine("LEFT JOIN INSCON_ITEM_DESPESA IID ON IID.ID_INSCON_DESPESA = ID.ID AND IID.ID_INSCON_ITEM = II.ID")
        sql.AppendLine(" WHERE IID.ID IS NULL")

        If pIdProcesso <> Nothing Then
            sql.AppendLine("  AND ID.ID_PROCESSOLICITATORIO = " & pIdProcesso)
        End If
        If pAnoExercicio <> Nothing Then
            sql.AppendLine("  AND D.dtAno = " & pAnoExercicio)
        End If
        Return sql.ToString
    End Function

    ''' <summary>
    ''' Any query given here must alias Lote, nrItem, dtAnoExercicio, cdDespesa, cdFonteRecurso,
    ''' cdAplicacao, qtdeItem and vlItem. No rows gives an empty list.
    ''' </summary>
    Private Shared Function MontaListatemDespesaProcessoFromSql(pSql As String) As List(Of clsINSCON_ObjItemDespesa)
        Dim lista As New List(Of clsINSCON_ObjItemDespesa)

        Using query As New clsQuery(pSql, Nothing)
            query.Open("", -1)
            query.Iterate(
                Sub()
                    Dim objItem As New clsINSCON_ObjItem With {.NumeroLote = query.Field("Lote").AsInteger,
                                                               .NumeroItem = query.Field("nrItem").AsInteger}
                    Dim objDespesa As New clsINSCON_ObjDespesa With {.Ano = query.Field("dtAnoExercicio").AsShort,
                                                                     .CodigoDespesa = query.Field("cdDespesa").AsInteger,
                                                                     .CodigoFonteRecurso = query.Field("cdFonteRecurso").AsInteger,
                                                                     .CodigoAplicacao = query.Field("cdAplicacao").AsInteger,
                                                                     .Quantidade = query.Field("qtdeItem").AsDecimal,
                                                                     .Valor = query.Field("vlItem").AsDecimal}
                    lista.Add(New clsINSCON_ObjItemDespesa(objItem, objDespesa))
                End Sub)
        End Using

        Return lista
    End Function

#Region "INSCON_MANUTENCAO"


    ''' <summary>
    ''' Retorna data do último rateio
    ''' </summary>
    ''' <param name="pIdProcesso"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function RetornaDataUltimoRateio(ByVal pIdProcesso As Integer) As Date
        Dim dtUltimoRateio As Nullable(Of Date)
        dtUltimoRateio = clsSQL.RetornaValorSqlDatePadraoNothing(
                                String.Format("SELECT MAX(DATA) AS DATA FROM VW_INSCON_ITEMDESP_ULTOCORRE WHERE ID_PROCESSOLICITATORIO = {0}", pIdProcesso), "DATA")
        Return dtUltimoRateio
    End Function

    Public Shared Function MontaListaItemDespesaInsConManutencao(pIdProcesso As Integer, pDataReferencia As Date, pCdUsuario As Integer, pSomenteDivergentes As Boolean, pintegradoCP As Boolean, pNomeBancoCPE As String) As List(Of clsINSCON_ObjItemDespesaManutencao)

        Dim sql As String
        sql = _montaSQLManutencaoDespesa(pIdProcesso, pDataReferencia, pCdUsuario, pSomenteDivergentes, pintegradoCP, pNomeBancoCPE).ToString
        Return _montaListaAPartirRecordset(sql, True)

    End Function

    Public Shared Function MontaListaItemDespesaInsConManutencao(ByVal pNumeroMautencao As Integer, pIdProcesso As Integer, pDataReferencia As Date) As List(Of clsINSCON_ObjItemDespesaManutencao)

        Dim sql As String
        sql = _montaSQLManutencaoDespesa(pNumeroMautencao, pIdProcesso, pDataReferencia).ToString
        Return _montaListaAPartirRecordset(sql, False)

    End Function


#End Region

#End Region


#Region "Métodos Públicos"


#Region "Rateio Itens Despesa Virada Anual"

    ''' <summary>
    ''' Monta o SQL do rateio de itens de despesa considerando a virada de exercício
    ''' </summary>
    ''' <param name="pIdProcesso">Id do processo</param>
    ''' <param name="pDataReferencia">Data de referência</param>
    ''' <param name="pFuncionalidade">Funcionalidade</param>
    ''' <returns></returns>
    Public Shared Function RetornaSQLRateioItemDespesaViradaAnual(pIdProcesso As Integer, pDataReferencia As Date, pFuncionalidade As enuFuncionalidade, pAnoExercicio As Int16, _
                                                                  pVerificaItemSofreuViradaAnualExercicioAnterior As Boolean) As String
        Return _montaSqlVirada(pIdProcesso, pDataReferencia, pVerificaItemSofreuViradaAnualExercicioAnterior, pAnoExercicio)
    End Function

    ''' <summary>
    ''' Monta o SQL do rateio de itens de despesa considerando a virada de exercício (Credenciamento)
    ''' </summary>
    ''' <param name="pIdProcesso">Id do processo</param>
    ''' <param name="pDataReferencia">Data de referência</param>
    ''' <param name="pFuncionalidade">Funcionalidade</param>
    ''' <returns></returns>
    Public Shared Function RetornaSQLRateioItemDespesaViradaAnualCredenciamento(pIdProcesso As Integer, pDataReferencia As Date, pFuncionalidade As enuFuncionalidade, pAnoExercicio As Int16, _
                                                                                pVerificaItemSofreuViradaAnualExercicioAnterior As Boolean) As String
        Return _montaSqlViradaCredenciamento(pIdProcesso, pDataReferencia, pVerificaItemSofreuViradaAnualExercicioAnterior, pAnoExercicio)
    End Function

    ''' <summary>
    ''' Retorna lista de rateios de itens de despesa na virada anual
    ''' </summary>
    ''' <param name="pIdProcesso">Id do processo</param>
    ''' <param name="pDataReferencia">Data de referência</param>
    ''' <param name="pFuncionalidade">funcionalidade</param>
    ''' <param name="pOcorrenciaItemDespesa">Tipo de ocorrência do item de despesa (contratação/empenho)</param>
    ''' <returns></returns>
    Public Shared Function MontaListaRateioItemDespesaViradaAnual(pIdProcesso As Integer, pDataReferencia As Date, pFuncionalidade As enuFuncionalidade, _
                                                                  pAnoExercicio As Int16, pOcorrenciaItemDespesa As enuOcorrenciaINSCON) As List(Of clsINSCON_ObjItemDespesaVirada)
        ' Lists the rollover rows without the earlier-rollover check. The columns read come from
        ' _sqlCamposComuns, _sqlCamposReserva and _sqlCamposVirada. An empty list is returned when
        ' the query does not run.
        Dim oConsulta As DAORecordset

        Dim lstRateio As New List(Of clsINSCON_ObjItemDespesaVirada)
        Dim sql As New StringBuilder(String.Empty)
        Dim objItem As clsINSCON_ObjItem
        Dim objDespesa As clsINSCON_ObjDespesa

        sql.AppendLine(_montaSqlVirada(pIdProcesso, pDataReferencia, False, pAnoExercicio))
        If Not clsSQL.ConsultaSqlPadrao(sql.ToString, oConsulta) Then Return lstRateio

        While Not oConsulta.EOF
            objItem = Retorna_INSCON_ObjItem(oConsulta)
            objDespesa = Retorna_INSCON_ObjDespesa(oConsulta)
            lstRateio.Add(New clsINSCON_ObjItemDespesaVirada(CType(oConsulta.Fields("ID_INSCON_ITEM_DESPESA").Value, Integer), New clsINSCON_ObjItemDespesa(objItem, objDespesa)))
            oConsulta.MoveNext()
        End While
        oConsulta.Close()

        Return lstRateio
    End Function

    ''' <summary>
    ''' Every column read here must be non-NULL, because CType from DBNull to Integer, Decimal or
    ''' String throws. The last three arguments are fixed at zero because the rollover query has no
    ''' columns for them.
    ''' </summary>
    Private Shared Function Retorna_INSCON_ObjItem(pConsulta As DAORecordset) As clsINSCON_ObjItem
        Dim clsItem As clsINSCON_ObjItem
        clsItem = New clsINSCON_ObjItem(CType(pConsulta.Fields(CNT_CAMPO_NUMERO_LOTE).Value, Integer),
                                        CType(pConsulta.Fields(CNT_CAMPO_DESCRICAO_LOTE).Value, String),
                                        CType(pConsulta.Fields(CNT_CAMPO_DESCRICAO_ITEM).Value, String),
                                        CType(pConsulta.Fields(CNT_CAMPO_DESCRICAO_ABREVIADA_ITEM).Value, String),
                                        CType(pConsulta.Fields(CNT_CAMPO_NUMERO_ITEM).Value, Integer),
                                        CType(pConsulta.Fields(CNT_CAMPO_CODIGO_MATERIAL).Value, Integer),
                                        CType(pConsulta.Fields(CNT_CAMPO_DESCRICAO_MATERIAL).Value, String),
                                        CType(pConsulta.Fields(CNT_CAMPO_SIGLA_UNIDADE).Value, String),
                                        CType(pConsulta.Fields(CNT_CAMPO_CODIGO_TIPO_EXECUCAO).Value, enuTipoExecucaoItem),
                                        CType(pConsulta.Fields(CNT_CAMPO_DESCRICAO_TIPO_EXECUCAO).Value, String),
                                        CType(pConsulta.Fields(CNT_CAMPO_QUANTIDADE_ITEM).Value, Decimal),
                                        CType(pConsulta.Fields(CNT_CAMPO_VALOR_UNITARIO_ITEM).Value, Decimal),
                                        0,
                                        Decimal.Zero,
                                        Decimal.Zero)

        Return clsItem
    End Function

    Private Shared Function Retorna_INSCON_ObjDespesa(pConsulta As DAORecordset) As clsINSCON_ObjDespesa
        Dim clsDespesa As clsINSCON_ObjDespesa
        clsDespesa = New clsINSCON_ObjDespesa(CType(pConsulta.Fields(CNT_CAMPO_ANO_DESPESA).Value, Int16),
                                        CType(pConsulta.Fields(CNT_CAMPO_CODIGO_DESPESA).Value, Integer),
                                        CType(pConsulta.Fields(CNT_CAMPO_CODIGO_UG).Value, Int16),
                                        CType(pConsulta.Fields(CNT_CAMPO_CODIGO_ORGAO_RED).Value, Integer),
                                        CType(pConsulta.Fields(CNT_CAMPO_DESCRICAO_DESPESA).Value, String),
                                        CType(pConsulta.Fields(CNT_CAMPO_CODIGO_APLICACAO).Value, Integer),
                                        CType(pConsulta.Fields(CNT_CAMPO_NOME_APLICACAO).Value, String),
                                        CType(pConsulta.Fields(CNT_CAMPO_CODIGO_FONTE).Value, Integer),
                                        CType(pConsulta.Fields(CNT_CAMPO_DESCRICAO_FONTE).Value, String),
                                        CType(pConsulta.Fields(CNT_CAMPO_QUANTIDADE_DESPESA).Value, Decimal),
                                        CType(pConsulta.Fields(CNT_CAMPO_VALOR_DESPESA).Value, Decimal))

        Return clsDespesa
    End Function

#End Region

#Region "Possui Itens Com ValorRateioDespesaDivergente"

    ''' <summary>
    ''' Verifica se o processo possui itens com valor de rateio de despesa divergente
    ''' </summary>
    ''' <param name="pIdProcesso">Id do processo</param>
    ''' <param name="pAnoExercicio">Ano de exercício</param>
    ''' <returns>Retorna True ou False</returns>
    Public Shared Function PossuiItemComValorRateioDespesaDivergente(ByVal pIdProcesso As Integer, pAnoExercicio As Int16) As Boolean

        Return clsSQL.ConsultaTemRegistros(MontaSqlPossuiItemComValorRateioDespesaDivergente(pIdProcesso, pAnoExercicio))
    End Function

    ''' <summary>
    ''' Monta string sql que indica se o processo possui itens com valor de rateio de despesa divergente
    ''' </summary>
    ''' <param name="pIdProcesso">Id do processo</param>
    ''' <param name="pAnoExercicio">Ano de referência</param>
    ''' <returns>Retorna string sql</returns>
    Private Shared Function MontaSqlPossuiItemComValorRateioDespesaDivergente(ByVal pIdProcesso As Integer, pAnoExercicio As Int16, Optional ByVal pSomenteRegistrosHomologacao As Boolean = False) As String

        ' Builds the divergence SQL in two passes. It first runs a query at once to learn the year
        ' of the latest allocation occurrence, then reuses the builder for the final text.
        ' Building this string therefore always costs a database round trip.
        Dim sql As New StringBuilder, intUltimoAnoRateio As Integer = 0

        sql.AppendLine("SELECT TOP 1 YEAR(DATA) AS ANO")
        sql.AppendLine("  FROM VW_INSCON_ITEMDESP_ULTOCORRE ")
        ' AppendFormat adds no line break, so the trailing space is what separates this filter
        ' from ORDER BY on the same line.
        sql.AppendFormat("    WHERE ID_PROCESSOLICITATORIO = {0} ", pIdProcesso)
        sql.AppendLine("  ORDER BY DATA DESC")

        intUltimoAnoRateio = clsSQL.LerValorAsInteger(sql.ToString)

        sql.Clear()

        Dim isCredenciamento As Boolean = clsCredenciamentoUtils.ProcessoEhTipoCredenciamento(pIdProcesso)

        sql.AppendLine(" SELECT ORIGINAL.Lote AS NUMERO_LOTE ")
        sql.AppendLine("       ,ORIGINAL.nrItem AS NUMERO_ITEM ")
        sql.AppendLine("       ,PR.dsMaterial AS DESCRICAO_MATERIAL")
        sql.AppendLine(" FROM ( ")

        ' The awarded baseline differs by process kind. Credenciamento uses each item's latest
        ' occurrence; other processes sum the first-classified proposals at the current order.
        If isCredenciamento Then
            sql.AppendLine("  SELECT I.NUMERO_LOTE AS Lote ")
            sql.AppendLine("        ,I.NUMERO_ITEM AS nrItem ")
            sql.AppendLine("        ,IIO.QUANTIDADE  AS QUANTIDADE ")
            sql.AppendLine("        ,IIO.VALOR_UNITARIO AS VALOR")
            sql.AppendLine("  FROM INSCON_ITEM I ")
            sql.AppendLine("  INNER JOIN INSCON_ITEM_OCORRENCIA IIO")
            sql.AppendLine("                                 ON IIO.ID_INSCON_ITEM = I.ID")
            sql.AppendLine(String.Format(" WHERE I.ID_PROCESSOLICITATORIO = {0}  ", pIdProcesso))
            sql.AppendLine("   AND IIO.ID = (SELECT TOP 1 IIO2.ID ")
            sql.AppendLine("			 	   FROM INSCON_ITEM_OCORRENCIA IIO2")
            sql.AppendLine("			       WHERE IIO2.ID_INSCON_ITEM = IIO.ID_INSCON_ITEM")
            ' Picks exactly one occurrence per item: the latest by DATA, with the higher ID
            ' winning ties.
            sql.AppendLine("			       ORDER BY IIO2.DATA DESC, IIO2.ID DESC))")
        Else
            sql.AppendLine("  SELECT CP.Lote ")
            sql.AppendLine("        ,CP.nrItem ")
            sql.AppendLine("        ,SUM (P.qtItemAdjudicado) AS QUANTIDADE ")
            sql.AppendLine("        ,SUM (CP.vlCotacaoProposta) AS VALOR")
            sql.AppendLine("	FROM CLASSIFICACAOPROPOSTA CP")
            sql.AppendLine("	INNER JOIN PROPOSTA P ")
            sql.AppendLine("	                 ON P.FK_PROCESSO_LICITATORIO = CP.FK_PROCESSO_LICITATORIO")
            sql.AppendLine("	                AND CP.Lote = P.Lote")
            sql.AppendLine("	                AND CP.nrItem = P.nrItemProposta")
            sql.AppendLine("	                AND CP.cdFornecedor = P.cdFornecedor")
            sql.AppendLine("	WHERE CP.FK_PROCESSO_LICITATORIO = " & pIdProcesso)
            ' The order is looked up as of the current moment, not the reference date used in
            ' _sqlFromComum.
            sql.AppendLine("	  AND CP.Ordem = " & modLCLIB.BuscaOrdem(pIdProcesso, 0, Now))
            sql.AppendLine("	  AND CP.nrClassificacao = 1  ")
            sql.AppendLine("	GROUP BY CP.Lote, CP.nrItem) ")
        End If

        sql.AppendLine(" AS ORIGINAL	")
        ' Amounts committed in exercise years before pAnoExercicio, net of available annulled
        ' amounts, with a missing annulment counted as zero. Only commitment requests whose type
        ' code equals the PorQuantidade value are counted.
        sql.AppendLine(" LEFT JOIN (SELECT I.NUMERO_LOTE ")
        sql.AppendLine("                  ,I.NUMERO_ITEM")
        sql.AppendLine("                  ,SUM(E.QUANTIDADE - COALESCE(PEAI.qtdeAnuladaDisponivel, 0)) AS QUANTIDADE ")
        sql.AppendLine("                  ,SUM(E.VALOR_UNITARIO - COALESCE(PEAI.vlAnuladoDisponivel, 0)) AS VALOR")
        sql.AppendLine("			  FROM VW_PEDIDO_EMPENHO_DESPESA_ITEM E")
        sql.AppendLine("			  INNER JOIN INSCON_ITEM I ON I.ID = E.ID_INSCON_ITEM")
        sql.AppendLine(clsPEAnulacaoItemRepository.MontaSQLJoin("E.CODIGO_TIPO_EXECUCAO", "E.ID_PEDIDO_EMPENHO_ITEM",
                                                                True, True))
        sql.AppendLine("			  WHERE E.ID_PROCESSOLICITATORIO = " & pIdProcesso)
        sql.AppendLine("			    AND E.CODIGO_TIPO_PEDIDO_EMPENHO = " & clsProcessoLicitatorio.enuTipoExecucaoItem.PorQuantidade)
        sql.AppendLine("		        AND E.ANO < " & pAnoExercicio)
        sql.AppendLine("			 GROUP BY I.NUMERO_LOTE, I.NUMERO_ITEM) AS CONSUMIDO")
        sql.AppendLine("	                                                ON ORIGINAL.Lote = CONSUMIDO.NUMERO_LOTE")
        sql.AppendLine("	                                               AND ORIGINAL.nrItem = CONSUMIDO.NUMERO_ITEM")
        ' Allocated totals per lot and item, limited to occurrences dated in the year of the
        ' latest allocation and to expenses of the exercise year asked for.
        sql.AppendLine(" LEFT JOIN ( SELECT ID.NUMERO_LOTE ")
        sql.AppendLine("                   ,ID.NUMERO_ITEM ")
        sql.AppendLine("                   ,SUM(QUANTIDADE) AS QUANTIDADE ")
        sql.AppendLine("                   ,SUM(VALOR) AS VALOR")
        If pSomenteRegistrosHomologacao Then
            sql.AppendLine("		  FROM VW_INSCON_ITEMDESP_OCORREHOMOL ID")
        Else
            sql.AppendLine("		  FROM VW_INSCON_ITEMDESP_ULTOCORRE ID")
        End If
        sql.AppendLine("			  INNER JOIN TIPO_EXECUCAO TE ON TE.ID = ID.ID_TIPO_EXECUCAO")
        sql.AppendLine("			  INNER JOIN INSCON_OCORRENCIA IO ON IO.ID = ID.ID_INSCON_OCORRENCIA")
        sql.AppendLine("			  INNER JOIN DESPESA D ON D.ID = ID.ID_DESPESA")
        sql.AppendLine("			  INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = ID.ID_PROCESSOLICITATORIO")

        ' AppendFormat adds no line break, so only the leading tabs of the next line keep this
        ' year filter apart from the following AND.
        sql.AppendFormat("		  WHERE YEAR(ID.DATA) = {0}", intUltimoAnoRateio)
        sql.AppendLine("			  AND D.dtAno = " & pAnoExercicio)
        sql.AppendLine("			  AND ID_PROCESSOLICITATORIO = " & pIdProcesso)
        sql.AppendLine("			  GROUP BY ID.NUMERO_LOTE, ID.NUMERO_ITEM) AS ID ")
        sql.AppendLine("                                                     ON ID.NUMERO_LOTE = ORIGINAL.Lote ")
        sql.AppendLine("                                                    AND ID.NUMERO_ITEM = ORIGINAL.nrItem ")
        sql.AppendLine(" INNER JOIN INSCON_ITEM II")
        sql.AppendLine("                     ON II.NUMERO_LOTE = ORIGINAL.Lote")
        sql.AppendLine("                    AND II.NUMERO_ITEM = ORIGINAL.nrItem")
        sql.AppendLine("                    AND II.ID_PROCESSOLICITATORIO = " & pIdProcesso)
        sql.AppendLine(" INNER JOIN TIPO_EXECUCAO TE ON TE.ID = II.ID_TIPO_EXECUCAO")
        sql.AppendLine(" INNER JOIN Produto PR ON PR.cdMaterial = II.CODIGO_MATERIAL")
        ' An item is divergent when what remains of the award differs from what is allocated for
        ' the year: quantity for PorQuantidade items, value for PorValor items. Example: 100 units
        ' awarded, 30 committed in earlier years and 70 allocated match, while 60 allocated is
        ' reported. An item with no allocation row in the year has NULL ID.QUANTIDADE and
        ' ID.VALOR, the comparison is unknown and the item is not reported. Items of any other
        ' execution type are never reported.
        sql.AppendLine(String.Format(" WHERE (TE.CODIGO = {0} AND ORIGINAL.QUANTIDADE - COALESCE(CONSUMIDO.QUANTIDADE,0) <> ID.QUANTIDADE) OR ", clsProcessoLicitatorio.enuTipoExecucaoItem.PorQuantidade))
        sql.AppendLine(String.Format("       (TE.CODIGO = {0} AND ORIGINAL.VALOR - COALESCE(CONSUMIDO.VALOR,0)<> ID.VALOR)", clsProcessoLicitatorio.enuTipoExecucaoItem.PorValor))

        Return sql.ToString

    End Function

    ''' <summary>
    ''' Processes whose year is below 2019 are never checked and return False. pContainer is
    ''' replaced only when at least one divergent item is found; otherwise the caller's value is
    ''' left as it was.
    ''' </summary>
    Public Shared Function PossuiItemComValorRateioDespesaDivergente(pAnoProcesso As Short, _
                                     ByVal pIdProcesso As Int32, pAnoExercicio As Int16, ByRef pContainer As SULibrary.clsContainer, Optional ByVal pSomenteRegistrosHomologacao As Boolean = False) As Boolean


        If pAnoProcesso < 2019 Then
            Return False
        End If

        Dim strSql As String = MontaSqlPossuiItemComValorRateioDespesaDivergente(pIdProcesso, pAnoExercicio,
                                                                                 pSomenteRegistrosHomologacao)

        Dim container As SULibrary.clsContainer

        Using query As New clsQuery
            query.Open(strSql)
            If query.EOF Then
                Return False
            End If
            ' The container is created before Iterate because the lambda fills this local
            ' variable.
            _criaContainerMensagem(container)
            query.Iterate(
                Sub()
                    container.Insert()
                    container.Fields("Lote").AsString = query.Field(CNT_CAMPO_NUMERO_LOTE).AsString
                    container.Fields("Item").AsString = query.Field(CNT_CAMPO_NUMERO_ITEM).AsString
                    ' Descriptions are cut to 600 characters; shorter text is kept whole.
                    container.Fields("Descrição").AsString = Left(query.Field(CNT_CAMPO_DESCRICAO_MATERIAL).AsString, 600)
                End Sub)
        End Using

        pContainer = container
        Return pContainer.Count > 0
    End Function

    Private Shared Sub _criaContainerMensagem(ByRef pContainer As SULibrary.clsContainer)
        pContainer = New SULibrary.clsContainer
        With pContainer
            .AddField("Lote", SULibrary.enuContainerDataType.CDT_STRING)
            .AddField("Item", SULibrary.enuContainerDataType.CDT_STRING)
            .AddField("Descrição", SULibrary.enuContainerDataType.CDT_STRING)
        End With

    End Sub

#End Region

#Region "Outros Métodos"

    ''' <summary>
    ''' ID of the latest item-expense occurrence for this item, expense, application and source,
    ''' read from the latest-occurrence view.
    ''' </summary>
    Public Shared Function RetornaIdInsConItemDespesaOcorre(idInsConItem As Integer, idDespesa As Integer, idAplicacao As Integer?, idFonteRecurso As Integer) As Integer

        Dim sql As New StringBuilder

        sql.AppendLine("SELECT ID_INSCON_ITEM_DESPESA_OCORRE")
        sql.AppendLine("  FROM VW_INSCON_ITEMDESP_ULTOCORRE I")
        sql.AppendLine(String.Format(" WHERE I.ID_INSCON_ITEM = {0}", idInsConItem))
        sql.AppendLine(String.Format("   AND ID_DESPESA = {0}", idDespesa))
        sql.AppendLine(String.Format("   AND ID_CODIGOAPLICACAO = {0}", idAplicacao))
        sql.AppendLine(String.Format("   AND ID_FONTERECURSO = {0}", idFonteRecurso))

        Return clsSQL.LerValorAsInteger(sql.ToString)

    End Function
#End Region


#End Region

#Region "Métodos Privados"

#Region "INSCON_MANUTENCAO"

    ''' <summary>
    ''' The call order follows the SQL clause order: columns, FROM, joins, WHERE, ORDER BY.
    ''' _sqlCamposComuns with True reads AIO, so _sqlJoinItemAdicao must stay. IIO and IIDO come
    ''' from fragments that refer to II and IID defined by _sqlFromComum.
    ''' </summary>
    Private Shared Function _montaSqlVirada(pIdProcesso As Integer, pDataReferencia As Date, pVerificaItemSofreuViradaAnualExercicioAnterior As Boolean, _
                                            pAnoExercicio As Int16) As String
        Dim sql As New StringBuilder(String.Empty)

        _sqlCamposComuns(sql, pDataReferencia, True)
        _sqlCamposReserva(sql)
        _sqlCamposVirada(sql, True)

        _sqlFromComum(pIdProcesso, pDataReferencia, sql, False)

        _sqlJoinsOcorrencia_OTIMIZADO(pDataReferencia, sql)
        _sqlJoinsReserva(sql)
        _sqlJoinItemAdicao(sql)

        _sqlWhereComum(pIdProcesso, sql)
        _sqlWhereVirada(pVerificaItemSofreuViradaAnualExercicioAnterior, pAnoExercicio, sql)

        _sqlOrderBy(sql)

        Return sql.ToString

    End Function

    ''' <summary>
    ''' Same shape as _montaSqlVirada, but without proposal data. Quantity and quote come from
    ''' ITEMOBJETO, vlCotacaoProposta is 0, and items with an added-item occurrence are not treated
    ''' apart in the columns.
    ''' </summary>
    Private Shared Function _montaSqlViradaCredenciamento(pIdProcesso As Integer, pDataReferencia As Date, pVerificaItemSofreuViradaAnualExercicioAnterior As Boolean, _
                                            pAnoExercicio As Int16) As String
        Dim sql As New StringBuilder(String.Empty)

        _sqlCamposComuns(sql, pDataReferencia, False, False)
        _sqlCamposReserva(sql)
        _sqlCamposVirada(sql, False, False)

        _sqlFromComum(pIdProcesso, pDataReferencia, sql, False, False)

        _sqlJoinsOcorrencia_OTIMIZADO(pDataReferencia, sql)
        _sqlJoinsReserva(sql)
        _sqlJoinItemAdicao(sql)

        _sqlWhereComum(pIdProcesso, sql)
        _sqlWhereVirada(pVerificaItemSofreuViradaAnualExercicioAnterior, pAnoExercicio, sql)

        _sqlOrderBy(sql)

        Return sql.ToString

    End Function

    ''' <summary>
    ''' Query for a new maintenance. To the common columns it adds reservation balance, rollover,
    ''' prior-year commitment, commitment and permission columns. The WHERE keeps expenses of the
    ''' reference year only and drops items with an added-item occurrence.
    ''' </summary>
    Private Shared Function _montaSQLManutencaoDespesa(pIdProcesso As Integer, pDataReferencia As Date, pCdUsuario As Integer, pSomenteDivergentes As Boolean, pintegradoCP As Boolean, pNomeBancoCPE As String) As String
        Dim sql As New StringBuilder(String.Empty)

        _sqlCamposComuns(sql, pDataReferencia, False)
        _sqlCamposReserva(sql)

        _sqlCampoReservaSaldo(sql, pintegradoCP)

        _sqlCamposVirada(sql, False)
        _sqlCamposConsumidoAnterior(sql)
        _sqlCamposConsumido(sql)
        _sqlCamposPermissao(sql)

        _sqlFromComum(pIdProcesso, pDataReferencia, sql, pSomenteDivergentes)

        _sqlJoinsOcorrencia(pDataReferencia, sql)
        _sqlJoinsReserva(sql)
        ' The integrated balance column reads RSCP, which only this join defines, so both calls
        ' must receive the same pintegradoCP.
        _sqlJoinsReservaSaldoCP(sql, pintegradoCP, pNomeBancoCPE)
        _sqlJoinsConsumido(sql, pIdProcesso)
        ' Commitments from exercise years before the reference year. _montaObjetoItem uses them to
        ' reduce the unit value of PorValor items.
        _sqlJoinsConsumidoAnterior(sql, pIdProcesso, Year(pDataReferencia))
        _sqlJoinsPermissao(sql, pCdUsuario)
        _sqlJoinItemAdicao(sql)

        _sqlWhereComum(pIdProcesso, sql)
        _sqlWhereManutencaoDespesa(pDataReferencia, sql)
        _sqlWhereItemAdicao(sql)

        Return sql.ToString

    End Function

    ''' <summary>
    ''' Query for an existing maintenance by number. It selects no reservation, permission or
    ''' prior-year columns, so its rows must be read with pNovaManutencao False, which skips those
    ''' columns.
    ''' </summary>
    Private Shared Function _montaSQLManutencaoDespesa(pNumeromanutencao As Integer, pIdProcesso As Integer, pDataReferencia As Date) As String
        Dim sql As New StringBuilder(String.Empty)

        _sqlCamposComuns(sql, pDataReferencia, False)
        _sqlCamposConsumido(sql)

        _sqlFromComum(pIdProcesso, pDataReferencia, sql, False)

        _sqlJoinsManutencao(sql)
        _sqlJoinsConsumidoConsulta(sql)

        _sqlWhereComum(pIdProcesso, sql)
        _sqlWhereConsultaManutencao(pNumeromanutencao, sql)

        Return sql.ToString

    End Function

    Private Shared Sub _sqlJoinItemAdicao(pSb As StringBuilder)
        pSb.AppendLine(" LEFT JOIN INSCON_ADICAO_ITEM_OCORRENCIA AIO ON AIO.ID_INSCON_ITEM_OCORRENCIA = IIO.ID")
    End Sub

    ''' <summary>
    ''' Appends an AND, so it must follow _sqlWhereComum. It needs the AIO alias from
    ''' _sqlJoinItemAdicao. Together they drop items whose selected occurrence has a record in
    ''' INSCON_ADICAO_ITEM_OCORRENCIA.
    ''' </summary>
    Private Shared Sub _sqlWhereItemAdicao(pSb As StringBuilder)
        pSb.AppendLine(" AND AIO.ID IS NULL")
    End Sub

    ''' <summary>
    ''' Appends AND conditions, so it must come after _sqlWhereComum has opened the WHERE. With the
    ''' check on, a row is kept only when no ViradaAnualProcesso record exists for it from this
    ''' exercise year. For rows whose II.ID_TIPO_EXECUCAO equals the PorQuantidade value, the match
    ''' also includes expense, source and application. For the others, lot and item are enough, so
    ''' one rollover of the item excludes all of its expenses.
    ''' </summary>
    Private Shared Sub _sqlWhereVirada(pVerificaItemSofreuViradaAnualExercicioAnterior As Boolean, pAnoExercicio As Int16, pSql As StringBuilder)
        pSql.AppendLine(String.Format("   And D.dtAno = {0}", pAnoExercicio))
        If pVerificaItemSofreuViradaAnualExercicioAnterior Then
            pSql.AppendLine(String.Format("    AND CASE WHEN II.ID_TIPO_EXECUCAO = {0}  ", clsProcessoLicitatorio.enuTipoExecucaoItem.PorQuantidade))
            pSql.AppendLine("              Then COALESCE((Select TOP 1 1 ")
            pSql.AppendLine("                               FROM ViradaAnualProcesso VAP  ")
            pSql.AppendLine("                              WHERE VAP.dtAnoProcesso = PL.dtAnoProcesso  ")
            pSql.AppendLine("                                And VAP.cdTipoProcesso = PL.cdTipoProcesso  ")
            pSql.AppendLine("                                And VAP.nrProcesso = PL.nrProcesso  ")
            pSql.AppendLine("                                And VAP.dtAnoExercicioAnterior = D.dtAno  ")
            pSql.AppendLine("                                And VAP.cdDespesaAnterior = D.cdDespesa  ")
            pSql.AppendLine("                                And VAP.cdFonteAnterior = FR.cdFonteRecurso  ")
            pSql.AppendLine("                                And VAP.cdAplicacaoAnterior = CA.cdAplicacao  ")
            pSql.AppendLine("                                And VAP.Lote = II.NUMERO_LOTE  ")
            pSql.AppendLine("                                 And VAP.nrItem = II.NUMERO_ITEM), 0) ")
            pSql.AppendLine("              Else COALESCE((Select TOP 1 1  ")
            pSql.AppendLine("                               FROM ViradaAnualProcesso VAP  ")
            pSql.AppendLine("                               WHERE VAP.dtAnoProcesso = PL.dtAnoProcesso  ")
            pSql.AppendLine("                                And VAP.cdTipoProcesso = PL.cdTipoProcesso  ")
            pSql.AppendLine("                                And VAP.nrProcesso = PL.nrProcesso  ")
            pSql.AppendLine("                                And VAP.dtAnoExercicioAnterior = D.dtAno  ")
            pSql.AppendLine("                                And VAP.Lote = II.NUMERO_LOTE  ")
            pSql.AppendLine("                                And VAP.nrItem = II.NUMERO_ITEM), 0) End = 0")
        End If
    End Sub

    ''' <summary>
    ''' Rows come grouped per item, then ordered by expense, source and application.
    ''' </summary>
    Private Shared Sub _sqlOrderBy(pSql As StringBuilder)
        pSql.AppendLine(" ORDER BY II.NUMERO_LOTE, II.NUMERO_ITEM, D.cdDespesa, FR.cdFonteRecurso, CA.cdAplicacao ")
    End Sub

    Private Shared Sub _sqlWhereManutencaoDespesa(pDataReferencia As Date, pSql As StringBuilder)
        pSql.AppendLine(String.Format("   And D.dtAno = {0}", Year(pDataReferencia)))
    End Sub

    Private Shared Sub _sqlWhereComum(pIdProcesso As Integer, pSql As StringBuilder)
        pSql.AppendLine(String.Format(" WHERE II.ID_PROCESSOLICITATORIO = {0}", pIdProcesso))
    End Sub

    Private Shared Sub _sqlWhereConsultaManutencao(pNumeromanutencao As Integer, pSql As StringBuilder)
        pSql.AppendLine(String.Format("   And IM.NUMERO = {0}", pNumeromanutencao))
    End Sub

    ''' <summary>
    ''' Appends the FROM and the joins every built query relies on. When pProposta is True, it loads
    ''' the process on each call to choose how the winning proposal is joined.
    ''' </summary>
    Private Shared Sub _sqlFromComum(pIdProcesso As Integer, pDataReferencia As Date, pSql As StringBuilder, pSomenteDivergentes As Boolean, Optional pProposta As Boolean = True)

        pSql.AppendLine(" FROM INSCON_ITEM II")
        pSql.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL On(PL.PKID = II.ID_PROCESSOLICITATORIO)")

        ' Restricts the rows to divergent items by nesting the divergence query for the reference
        ' year as a derived table. That query runs its own year lookup while this text is built.
        If pSomenteDivergentes Then

            pSql.AppendLine("  INNER JOIN (" & MontaSqlPossuiItemComValorRateioDespesaDivergente(pIdProcesso, Year(pDataReferencia), False))

            pSql.AppendLine(" ) As DIV ")

            pSql.AppendLine("  On DIV.NUMERO_LOTE = II.NUMERO_LOTE ")
            pSql.AppendLine(" And DIV.NUMERO_ITEM = II.NUMERO_ITEM ")

        End If
        If pProposta Then
            Dim processo As New clsProcessoLicitatorio
            processo.InicializaSimplificadoPorID(pIdProcesso)

            ' Caso seja Credenciamento
            If processo.IsInexigibilidade And processo.inCredenciamento = 1 Then
                pSql.AppendLine(" OUTER APPLY ( ")
                pSql.AppendLine("   SELECT CP.FK_PROCESSO_LICITATORIO, CP.vlCotacaoProposta, CP.Lote, CP.nrItem ")
                pSql.AppendLine("     FROM CLASSIFICACAOPROPOSTA CP ")
                pSql.AppendLine("    WHERE CP.FK_PROCESSO_LICITATORIO = II.ID_PROCESSOLICITATORIO ")
                pSql.AppendLine("      AND CP.Lote = II.NUMERO_LOTE ")
                pSql.AppendLine("      AND CP.nrItem = II.NUMERO_ITEM ")
                pSql.AppendLine("      AND CP.nrClassificacao = 1 ")
                pSql.AppendLine(String.Format("     And CP.Ordem = {0} ", modLCLIB.BuscaOrdem(pIdProcesso, 0, pDataReferencia)))
                ' Grouping on every selected column collapses repeated identical proposal rows
                ' into one.
                pSql.AppendLine("    GROUP BY CP.FK_PROCESSO_LICITATORIO, CP.vlCotacaoProposta, CP.Lote, CP.nrItem ")
                pSql.AppendLine(" ) AS CP ")

                pSql.AppendLine(" OUTER APPLY ( ")
                pSql.AppendLine("   SELECT SUM(PP.qtItemAdjudicado) as qtItemAdjudicado ")
                pSql.AppendLine("     FROM PROPOSTA PP ")
                pSql.AppendLine("    WHERE PP.FK_PROCESSO_LICITATORIO = CP.FK_PROCESSO_LICITATORIO ")
                pSql.AppendLine("      AND PP.Lote = CP.Lote ")
                pSql.AppendLine("      AND PP.nrItemProposta = CP.nrItem ")
                pSql.AppendLine("    GROUP BY PP.FK_PROCESSO_LICITATORIO, PP.Lote, PP.nrItemProposta ")
                pSql.AppendLine(" ) AS PP ")
            Else ' Demais tipos de processo
                pSql.AppendLine(" LEFT JOIN CLASSIFICACAOPROPOSTA CP ")
                pSql.AppendLine("    On CP.FK_PROCESSO_LICITATORIO = II.ID_PROCESSOLICITATORIO")
                pSql.AppendLine("   And CP.Lote = II.NUMERO_LOTE")
                pSql.AppendLine("   And CP.nrItem = II.NUMERO_ITEM")
                pSql.AppendLine("   And CP.nrClassificacao = 1")
                pSql.AppendLine(String.Format("  And CP.Ordem = {0}", BuscaOrdem(pIdProcesso, 0, pDataReferencia)))
                pSql.AppendLine(" LEFT JOIN PROPOSTA PP ")
                pSql.AppendLine("    On PP.FK_PROCESSO_LICITATORIO = CP.FK_PROCESSO_LICITATORIO")
                pSql.AppendLine("   And PP.cdFornecedor = CP.cdFornecedor")
                pSql.AppendLine("   And PP.Lote = CP.Lote")
                pSql.AppendLine("   And PP.nrItemProposta = CP.nrItem")
            End If
        Else
            ' Without proposal data, quantity and quote come from ITEMOBJETO. CP and PP are then
            ' undefined, and the SELECT must not refer to them.
            pSql.AppendLine(" LEFT JOIN ITEMOBJETO IO")
            pSql.AppendLine("   On IO.nrProcesso = PL.nrProcesso")
            pSql.AppendLine("  And IO.dtAnoProcesso = PL.dtAnoProcesso")
            pSql.AppendLine("  And IO.cdTipoProcesso = PL.cdTipoProcesso")
            pSql.AppendLine("  And IO.nrItem = II.NUMERO_ITEM")
            pSql.AppendLine("  And IO.Lote = II.NUMERO_LOTE")
        End If

        ' These INNER JOINs drop any item lacking a product, a unit, an execution type or an
        ' expense link. They also drop it when no ORGAO or CATEGORIAECONOMICA exists for the
        ' expense's year.
        pSql.AppendLine(" INNER JOIN Produto P On P.cdMaterial = II.CODIGO_MATERIAL")
        pSql.AppendLine(" INNER JOIN UNIDADEMEDIDA UM On UM.cdUnidadeMedida = P.cdUnidadeMedida")
        pSql.AppendLine(" INNER JOIN TIPO_EXECUCAO TE On TE.ID = II.ID_TIPO_EXECUCAO")
        pSql.AppendLine(" INNER JOIN INSCON_ITEM_DESPESA IID On IID.ID_INSCON_ITEM = II.ID")
        pSql.AppendLine(" INNER JOIN INSCON_DESPESA ID On ID.ID = IID.ID_INSCON_DESPESA")
        pSql.AppendLine(" INNER JOIN DESPESA D On D.ID = ID.ID_DESPESA")
        pSql.AppendLine(" INNER JOIN ORGAO O On O.cdOrgaoReduzido = D.cdOrgaoReduzido And D.dtAno = O.dtAno")
        pSql.AppendLine(" INNER JOIN CATEGORIAECONOMICA CE On CE.cdCategoriaEconomica = D.cdCategoriaEconomica And CE.dtAno = D.dtAno")
        pSql.AppendLine(" INNER JOIN CODIGOAPLICACAO CA On CA.ID = ID.ID_CODIGOAPLICACAO")
        pSql.AppendLine(" INNER JOIN FONTERECURSO FR On FR.ID = ID.ID_FONTERECURSO")


    End Sub

    ''' <summary>
    ''' These are INNER JOINs, unlike the _OTIMIZADO variant. An item-expense with no occurrence on
    ''' or before pDataReferencia drops out of the maintenance list.
    ''' </summary>
    Private Shared Sub _sqlJoinsOcorrencia(pDataReferencia As Date, pSql As StringBuilder)

        pSql.AppendLine(String.Format(" INNER JOIN {0}As IIO On IIO.ID_INSCON_ITEM = II.ID", clsINSCON_RepItem.RetornaSqlUltimaOcorrenciaItem(pDataReferencia)))
        pSql.AppendLine(String.Format(" INNER JOIN {0} As IIDO On IIDO.ID_INSCON_ITEM_DESPESA = IID.ID", RetornaSqlUltimaOcorrenciaItemDespesa(pDataReferencia)))

    End Sub

    ''' <summary>
    ''' The fragments refer to II.ID and IID.ID, so they must come after the FROM that defines those
    ''' aliases. The item-expense fragment is an OUTER APPLY, so a row with no occurrence on or
    ''' before the date stays in, with NULL IIDO columns.
    ''' </summary>
    Private Shared Sub _sqlJoinsOcorrencia_OTIMIZADO(pDataReferencia As Date, pSql As StringBuilder)

        pSql.AppendLine(String.Format(" {0} As IIO", clsINSCON_RepItem.RetornaSqlUltimaOcorrenciaItem_OTIMIZADO("II.ID", pDataReferencia)))
        pSql.AppendLine(String.Format(" {0} As IIDO", RetornaSqlUltimaOcorrenciaItemDespesa_OTIMIZADO("IID.ID", pDataReferencia)))

    End Sub

    ''' <summary>
    ''' Derived table holding each item-expense's latest occurrence dated on or before
    ''' pDataReferencia, inclusive, with the higher ID winning ties on DATA. The inner join to
    ''' INSCON_OCORRENCIA means an occurrence without a parent row is never picked.
    ''' </summary>
    Public Shared Function RetornaSqlUltimaOcorrenciaItemDespesa(pDataReferencia As Date) As String
        Dim sql As New StringBuilder

        sql.AppendLine(" (Select I1.ID_INSCON_ITEM_DESPESA, ")
        sql.AppendLine(" 	       I1.DATA, ")
        sql.AppendLine(" 	       I1.QUANTIDADE, ")
        sql.AppendLine(" 	       I1.VALOR, ")
        sql.AppendLine(" 	       I1.ID ")
        sql.AppendLine(" 	  FROM INSCON_ITEM_DESPESA_OCORRENCIA I1")
        sql.AppendLine(" 	 WHERE ID = (Select TOP 1 I2.ID ")
        sql.AppendLine(" 	               FROM INSCON_ITEM_DESPESA_OCORRENCIA I2")
        sql.AppendLine(" 	              INNER JOIN INSCON_OCORRENCIA OID On(OID.ID = I2.ID_INSCON_OCORRENCIA)")
        sql.AppendLine("                WHERE I2.ID_INSCON_ITEM_DESPESA = I1.ID_INSCON_ITEM_DESPESA")
        sql.AppendLine(String.Format("                 And I2.DATA <= {0}", clsSQL.DataToSQL(pDataReferencia)))
        sql.AppendLine(" 	              ORDER BY I2.DATA DESC, I2.ID DESC)) ")

        Return sql.ToString
    End Function

    ''' <summary>
    ''' pCampo_IdInsConItemDesp is pasted into the SQL as a column expression, so it must name a
    ''' column visible to the surrounding query. Yields the latest occurrence on or before the date,
    ''' with the higher ID winning ties.
    ''' </summary>
    Public Shared Function RetornaSqlUltimaOcorrenciaItemDespesa_OTIMIZADO(pCampo_IdInsConItemDesp As String, pDataReferencia As Date) As String
        Dim sql As New StringBuilder

        sql.AppendLine(" outer apply (Select TOP 1 ID_INSCON_ITEM_DESPESA, ")
        sql.AppendLine(" 	    DATA, ")
        sql.AppendLine(" 	    QUANTIDADE, ")
        sql.AppendLine(" 	    VALOR, ")
        sql.AppendLine(" 	    ID ")
        sql.AppendLine(" FROM INSCON_ITEM_DESPESA_OCORRENCIA")
        sql.AppendLine(String.Format(" where ID_InsCon_Item_Despesa = {0}", pCampo_IdInsConItemDesp))
        sql.AppendLine(String.Format("   And DATA <= {0}", clsSQL.DataToSQL(pDataReferencia)))
        sql.AppendLine("  ORDER BY DATA DESC, ID DESC) ")

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Earliest occurrence of the item-expense regardless of date; the lower ID wins ties.
    ''' </summary>
    Public Shared Function RetornaSqlPrimeiraOcorrenciaItemDespesa_OTIMIZADO(pCampo_IdInsConItemDesp As String) As String
        Dim sql As New StringBuilder

        sql.AppendLine(" outer apply (Select TOP 1 ID_INSCON_ITEM_DESPESA, ")
        sql.AppendLine(" 	    DATA, ")
        sql.AppendLine(" 	    QUANTIDADE, ")
        sql.AppendLine(" 	    VALOR, ")
        sql.AppendLine(" 	    ID ")
        sql.AppendLine(" FROM INSCON_ITEM_DESPESA_OCORRENCIA")
        sql.AppendLine(String.Format(" where ID_InsCon_Item_Despesa = {0}", pCampo_IdInsConItemDesp))
        sql.AppendLine("  ORDER BY DATA, ID) ")

        Return sql.ToString

    End Function

    ''' <summary>
    ''' pNomeBancoCPE goes straight into the SQL as the database part of a "db..table" name, so it
    ''' must be a bare database name.
    ''' </summary>
    Private Shared Sub _sqlJoinsReservaSaldoCP(pSql As StringBuilder, pintegradoCP As Boolean, pNomeBancoCPE As String)
        If pintegradoCP Then
            pSql.AppendLine("	LEFT JOIN " & pNomeBancoCPE & "..ReservaSaldo RSCP On RSCP.cdUnidadeGestora = IRO.CODIGO_UNIDADE_GESTORA ")
            pSql.AppendLine("	                                                   And RSCP.nrNotaReservaSaldo = IRO.NUMERO_RESERVA_CP ")
        End If
    End Sub

    ''' <summary>
    ''' LEFT JOIN, so expenses without an approval or balance-retention reservation stay in, with
    ''' NULL IRO columns.
    ''' </summary>
    Private Shared Sub _sqlJoinsReserva(pSql As StringBuilder)

        pSql.AppendLine("LEFT JOIN VW_INSCON_RESERVA_ULTOCORRE IRO")
        pSql.AppendLine("	On IRO.ID_INSCON_DESPESA = ID.ID")
        pSql.AppendLine(String.Format(" And IRO.CODIGO_TIPO_OCORRENCIA In ({0},{1})", enuTipoOcorrenciaInsCon.Aprovacao, enuTipoOcorrenciaInsCon.Reten_saldo))

    End Sub

    Private Shared Sub _sqlJoinsManutencao(pSql As StringBuilder)
        pSql.AppendLine(" INNER JOIN INSCON_ITEM_DESPESA_OCORRENCIA IIDO On IIDO.ID_INSCON_ITEM_DESPESA = IID.ID")
        pSql.AppendLine(" INNER JOIN INSCON_MANUT_ITEM_DESP_OCORRE IMO On IMO.ID_INSCON_ITEM_DESPESA_OCORRE =IIDO.ID")
        pSql.AppendLine(" INNER Join INSCON_ITEM_OCORRENCIA IIO On IIO.ID_INSCON_ITEM = II.ID")
        pSql.AppendLine(" INNER JOIN INSCON_MANUTENCAO IM On IM.ID = IMO.ID_INSCON_MANUTENCAO ")
    End Sub

    ''' <summary>
    ''' Commitments per item-expense, counted only against occurrences with an ID lower than the one
    ''' linked to the maintenance and netted of available annulments. With none, EMP is NULL and
    ''' _sqlCamposConsumido turns it into zero.
    ''' </summary>
    Private Shared Sub _sqlJoinsConsumidoConsulta(pSql As StringBuilder)
        pSql.AppendLine(" OUTER APPLY(Select SUM(E.QUANTIDADE - COALESCE(PEAI.qtdeAnuladaDisponivel, 0)) As QUANTIDADE,")
        pSql.AppendLine("       		   SUM(E.VALOR_UNITARIO - COALESCE(PEAI.vlAnuladoDisponivel, 0)) As VALOR")
        pSql.AppendLine("       	  FROM VW_PEDIDO_EMPENHO_DESPESA_ITEM E	")
        pSql.AppendLine("       	 INNER JOIN INSCON_ITEM_DESPESA_OCORRENCIA X_IDO On X_IDO.ID = E.ID_INSCON_ITEM_DESPESA_OCORRE")
        pSql.AppendLine("       	 INNER JOIN VW_INSCON_ITEM_DESPESA X_ID On X_ID.ID = X_IDO.ID_INSCON_ITEM_DESPESA")
        pSql.AppendLine(clsPEAnulacaoItemRepository.MontaSQLJoin("E.CODIGO_TIPO_EXECUCAO", "E.ID_PEDIDO_EMPENHO_ITEM",
                                                                             True, True))
        pSql.AppendLine("       	 WHERE E.ID_PROCESSOLICITATORIO = PL.PKID")
        pSql.AppendLine("       	   And X_ID.ID = IID.ID")
        pSql.AppendLine("       	   And X_IDO.ID < IIDO.ID")
        pSql.AppendLine("       	 GROUP BY X_ID.ID_INSCON_DESPESA, X_ID.ID_INSCON_ITEM ) As EMP")
    End Sub

    ''' <summary>
    ''' Opens the SELECT shared by the rollover and maintenance queries. Each branch must match the
    ''' FROM built by _sqlFromComum. The first two read PP and CP, which exist only when pProposta
    ''' is True there. The last reads IO, which exists only when it is False. The first branch also
    ''' reads AIO, so the caller must add _sqlJoinItemAdicao.
    ''' </summary>
    Private Shared Sub _sqlCamposComuns(pSql As StringBuilder, pDataReferencia As Date, pConsideraItensAdicionados As Boolean, Optional pProposta As Boolean = True)

        pSql.AppendLine("Select II.NUMERO_LOTE")
        pSql.AppendLine("	      ,II.DESCRICAO_LOTE ")
        pSql.AppendLine("	      ,II.DESCRICAO_ITEM ")
        pSql.AppendLine("	      ,II.NUMERO_ITEM ")
        pSql.AppendLine("	      ,II.CODIGO_MATERIAL ")
        pSql.AppendLine("	      ,P.dsMaterial As DESCRICAO_MATERIAL")
        pSql.AppendLine("	      ,UM.sgUnidadeMedida As SIGLA_UNIDADE")
        pSql.AppendLine("	      ,TE.CODIGO As CODIGO_TIPO_EXECUCAO")
        pSql.AppendLine("	      ,TE.DESCRICAO As DESCRICAO_TIPO_EXECUCAO")

        If pConsideraItensAdicionados Then
            'Virada de ano. DESCONSIDERANDO itens adicionados no mesmo exercício da homologação, devido à regra de classificação de proposta

            pSql.AppendLine("	      ,Case When AIO.ID Is NULL Then PP.qtItemAdjudicado Else IIO.QUANTIDADE End As QUANTIDADE_ITEM")
            ' Items with an added-item occurrence, or with a concession, take the unit value from
            ' the item's latest occurrence; the others take the proposal price.
            pSql.AppendLine(String.Format("	      ,Case When PL.idConcessao = 0 And AIO.ID Is NULL Then {0} Else IIO.VALOR_UNITARIO End As ", ObterSQLVlCotacaoPropostaDoItem(pDataReferencia)) & CNT_CAMPO_VALOR_UNITARIO_ITEM)
            pSql.AppendLine(String.Format("	      ,Case When TE.CODIGO = {0} And idConcessao = 0 And AIO.ID Is NULL Then {1} ", clsProcessoLicitatorio.enuTipoExecucaoItem.PorQuantidade, ObterSQLVlCotacaoPropostaDoItem(pDataReferencia)))
        ElseIf pProposta Then
            pSql.AppendLine("	      ,PP.qtItemAdjudicado As QUANTIDADE_ITEM")
            pSql.AppendLine(String.Format("	      ,Case When PL.idConcessao = 0 Then {0} Else IIO.VALOR_UNITARIO End As ", ObterSQLVlCotacaoPropostaDoItem(pDataReferencia)) & CNT_CAMPO_VALOR_UNITARIO_ITEM)
            pSql.AppendLine(String.Format("	      ,Case When TE.CODIGO = {0} And idConcessao = 0 Then {1} ", clsProcessoLicitatorio.enuTipoExecucaoItem.PorQuantidade, ObterSQLVlCotacaoPropostaDoItem(pDataReferencia)))
        Else
            pSql.AppendLine("	      ,IO.qtItemObjeto As QUANTIDADE_ITEM")
            pSql.AppendLine("	      ,Case When PL.idConcessao = 0 Then IO.vlCotacaoItem Else IIO.VALOR_UNITARIO End As VALOR_UNITARIO_ITEM")
            pSql.AppendLine(String.Format("	      ,Case When TE.CODIGO = {0} And idConcessao = 0 Then IO.vlCotacaoItem ", clsProcessoLicitatorio.enuTipoExecucaoItem.PorQuantidade))
        End If

        ' Closes the CASE that each branch above leaves open after its THEN, so every branch must
        ' end with an unfinished "Case When ... Then" expression. PorQuantidade items with no
        ' concession report the unit price here; all others report the allocated value IIDO.VALOR.
        pSql.AppendLine("	       Else IIDO.VALOR End As VALOR_DESPESA")
        pSql.AppendLine("	      ,D.dtAno As ANO_DESPESA")
        pSql.AppendLine("	      ,D.cdDespesa As CODIGO_DESPESA")
        pSql.AppendLine("	      ,D.cdUnidadeGestora As CODIGO_UG")
        pSql.AppendLine("	      ,D.cdOrgaoReduzido As CODIGO_ORGAO_RED")
        pSql.AppendLine("	      ,O.NmOrgao + ' - ' + CE.dsCategoriaEconomica AS DESCRICAO_DESPESA")
        pSql.AppendLine("	      ,CA.cdAplicacao AS CODIGO_APLICACAO")
        pSql.AppendLine("	      ,CA.nmAplicacao AS NOME_APLICACAO")
        pSql.AppendLine("	      ,FR.cdFonteRecurso AS CODIGO_FONTE")
        pSql.AppendLine("	      ,FR.dsFonteRecurso AS DESCRICAO_FONTE")
        pSql.AppendLine("	      ,IIDO.QUANTIDADE AS QUANTIDADE_DESPESA")
        pSql.AppendLine("	      ,II.DESCRICAO_ABREVIADA_ITEM AS DESCRICAO_ABREVIADA_ITEM")
    End Sub

    ''' <summary>
    ''' For Licitatorio processes of the Eletrônica modality, the price is the latest reference
    ''' value on or before dataReferencia, or NULL when none exists. For all others it is the
    ''' first-classified proposal price, so the CP alias must be in the FROM in every case.
    ''' </summary>
    Private Shared Function ObterSQLVlCotacaoPropostaDoItem(dataReferencia As Date) As String
        Return String.Format("
            case
                when PL.cdTipoProcesso = {0} 
                 and PL.cdTipoModalidade = {1} then
                   (select TOP 1 Valor_Referencia
                    from VW_Valor_Referencia
                    where ID_ProcessoLicitatorio = PL.PKID
                      and Numero_Lote = II.Numero_Lote
                      and Numero_Item = II.Numero_Item
                      and Data_Referencia <= {2}
                    order by Data_Referencia DESC)

            else
                CP.vlCotacaoProposta 
            end
            ", clsProcessoLicitatorio.enuTipoProcesso.Licitatorio,
             clsProcessoLicitatorio.enumTipoModalidade.Eletrônica,
             clsSQL.DataToSQL(dataReferencia))
    End Function

    ''' <summary>
    ''' Reservation balance per expense row, named SALDO_RESERVA_RECURSO. It must be paired with
    ''' _sqlJoinsReservaSaldoCP on the same flag.
    ''' </summary>
    Private Shared Sub _sqlCampoReservaSaldo(pSql As StringBuilder, pIntegradoCP As Boolean)
        If pIntegradoCP Then
            ' Reserve minus reversals minus write-offs, with NULLs as zero. Example: 1000 - 100 -
            ' 300 = 600.
            pSql.AppendLine("	,(COALESCE(RSCP.vlReservaSaldo, 0) - COALESCE(RSCP.vlEstornoReserva, 0) - COALESCE(RSCP.vlBaixaReserva, 0)) AS SALDO_RESERVA_RECURSO ")
        Else
            ' Approved or retained reserve minus what was requested for commitment against the
            ' same process, expense, source and application, net of available annulments. Only
            ' requests whose type code equals the PorQuantidade value count. With no reservation
            ' nothing is subtracted. Example: reserve 1000 and requests of 400 with 50 annulled
            ' available give 650.
            pSql.AppendLine("   ,(COALESCE(IRO.VALOR, 0) ")
            pSql.AppendLine("	 - CASE WHEN IRO.ID_INSCON_RESERVA IS NULL THEN 0 ELSE (SELECT COALESCE(SUM(PED.VALOR - PEAI.vlAnuladoDisponivel), 0) ")
            pSql.AppendLine("        FROM PEDIDO_EMPENHO_DESPESA PED ")
            pSql.AppendLine(" 	   INNER JOIN PEDIDO_EMPENHO PE ON(PE.ID = PED.ID_PEDIDO_EMPENHO) ")
            pSql.AppendLine(" 	   INNER JOIN PEDIDO_EMPENHO_TIPO PET ON(PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO) ")
            pSql.AppendLine("      OUTER APPLY (SELECT SUM(PEAI.vlAnulado) AS vlAnulado, SUM(PEAI.vlAnuladoDisponivel) AS vlAnuladoDisponivel")
            pSql.AppendLine("                     FROM PEDIDO_EMPENHO_ITEM PEI")
            pSql.AppendLine("                    INNER JOIN TIPO_EXECUCAO TE")
            pSql.AppendLine("                       ON TE.ID = PEI.ID_TIPO_EXECUCAO")
            pSql.AppendLine(clsPEAnulacaoItemRepository.MontaSQLJoin("TE.CODIGO", "PEI.ID", True,
                                                                            True))
            pSql.AppendLine("                    WHERE PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID")
            pSql.AppendLine("                    GROUP BY PEI.ID_PEDIDO_EMPENHO_DESPESA) AS PEAI")
            pSql.AppendLine(" 	   WHERE PE.ID_PROCESSOLICITATORIO = ID.ID_PROCESSOLICITATORIO ")
            pSql.AppendLine(" 	     AND PED.ID_DESPESA = ID.ID_DESPESA ")
            pSql.AppendLine(" 	     AND PED.ID_FONTERECURSO = ID.ID_FONTERECURSO ")
            pSql.AppendLine(" 	     AND PED.ID_CODIGOAPLICACAO = ID.ID_CODIGOAPLICACAO ")
            pSql.AppendLine(" 	     AND PET.CODIGO = " & clsProcessoLicitatorio.enuTipoExecucaoItem.PorQuantidade & ") END ) AS SALDO_RESERVA_RECURSO ")
        End If
    End Sub

    Private Shared Sub _sqlCamposReserva(pSql As StringBuilder)

        pSql.AppendLine("	      ,IRO.NUMERO_RESERVA_CP")
        pSql.AppendLine("	      ,IRO.NUMERO_SOLICITACAO")
        pSql.AppendLine("	      ,IRO.DATA AS DATA_RESERVA")
        pSql.AppendLine("	      ,COALESCE(IRO.VALOR,0) AS VALOR_RESERVA")

    End Sub

    ''' <summary>
    ''' vlCotacaoProposta must follow the FROM: it comes from CP when proposal data is joined and is
    ''' 0 when ITEMOBJETO is used, since CP is undefined then.
    ''' </summary>
    Private Shared Sub _sqlCamposVirada(pSql As StringBuilder, pConsideraItensAdicionados As Boolean, Optional pProcesso As Boolean = True)

        pSql.AppendLine("       ,ID.ID AS ID_INSCON_DESPESA ")
        pSql.AppendLine("       ,IID.ID AS ID_INSCON_ITEM_DESPESA ")
        pSql.AppendLine("       ,PL.cdUnidadeGestora AS cdUnidadeGestoraProcesso ")
        pSql.AppendLine("       ,IIDO.VALOR AS vlRateioItem ")

        If pConsideraItensAdicionados Then
            'Virada de ano. DESCONSIDERANDO itens adicionados no mesmo exercício da homologação, devido à regra de classificação de proposta
            pSql.AppendLine("       ,CASE WHEN AIO.ID IS NULL THEN CP.vlCotacaoProposta ELSE IIO.VALOR_UNITARIO END AS vlCotacaoProposta ")
        ElseIf pProcesso Then
            pSql.AppendLine("       ,CP.vlCotacaoProposta AS vlCotacaoProposta ")
        Else
            pSql.AppendLine("       ,0 AS vlCotacaoProposta ")
        End If

        pSql.AppendLine("       ,IIO.VALOR_UNITARIO AS vlCotacaoItem ")

    End Sub

    Private Shared Sub _sqlCamposConsumidoAnterior(pSql As StringBuilder)
        pSql.AppendLine("    ,COALESCE(EMP_ANTERIOR.VALOR,0) AS VALOR_EMPENHADO_ANTERIOR")
    End Sub

    ''' <summary>
    ''' CONTRATADO is always 0 here. EMPENHADO is a quantity for PorQuantidade items and a value
    ''' otherwise. It reads the EMP alias, so one of the EMP joins must be present.
    ''' </summary>
    Private Shared Sub _sqlCamposConsumido(pSql As StringBuilder)

        pSql.AppendLine("    ,0 AS CONTRATADO ")
        pSql.AppendLine(String.Format("   ,CASE TE.CODIGO WHEN {0} THEN COALESCE ( EMP.QUANTIDADE , 0 ) ELSE COALESCE ( EMP.VALOR , 0 ) END AS ", clsProcessoLicitatorio.enuTipoExecucaoItem.PorQuantidade) & CNT_CAMPO_EMPENHADO)

    End Sub


    ''' <summary>
    ''' The UG permission is an INNER JOIN, so expenses of a UG with no PERMISSAOUSUARIOxUG row for
    ''' the user never appear. The organ join is LEFT, so a missing link shows as no organ
    ''' permission.
    ''' </summary>
    Private Shared Sub _sqlJoinsPermissao(pSql As StringBuilder, pCdUsuario As Integer)

        pSql.AppendLine(String.Format(" INNER JOIN PERMISSAOUSUARIOxUG PUG On PUG.cdUnidadeGestora = D.cdUnidadeGestora And PUG.cdUsuario = {0}", pCdUsuario))
        pSql.AppendLine(String.Format("  LEFT JOIN UsuarioOrgao UO On UO.cdOrgaoReduzido = D.cdOrgaoReduzido And UO.dtAno = D.dtAno And UO.cdUsuario = {0}", pCdUsuario))

    End Sub

    ''' <summary>
    ''' -1 is the Visual Basic value of True.
    ''' </summary>
    Private Shared Sub _sqlCamposPermissao(pSql As StringBuilder)
        pSql.AppendLine("       ,PUG.InPossuiPermissao AS IN_PERMISSAO_UG")
        pSql.AppendLine("       ,CASE COALESCE(UO.cdOrgaoReduzido,0) WHEN 0 THEN 0 ELSE -1 END AS IN_PERMISSAO_ORGAO")
    End Sub

    ''' <summary>
    ''' Prior-year commitment value per lot and item over all expenses, net of available annulments.
    ''' </summary>
    Private Shared Sub _sqlJoinsConsumidoAnterior(pSb As StringBuilder, pIdProcessoLicitatorio As Integer, pAno As Integer)

        pSb.AppendLine(" LEFT JOIN (Select I.NUMERO_LOTE, I.NUMERO_ITEM, SUM(E.VALOR_UNITARIO - COALESCE(PEAI.vlAnuladoDisponivel, 0)) As VALOR")
        pSb.AppendLine("			  FROM VW_PEDIDO_EMPENHO_DESPESA_ITEM  E")
        pSb.AppendLine("			 INNER JOIN INSCON_ITEM I On I.ID = E.ID_INSCON_ITEM")
        pSb.AppendLine(clsPEAnulacaoItemRepository.MontaSQLJoin("E.CODIGO_TIPO_EXECUCAO", "E.ID_PEDIDO_EMPENHO_ITEM",
                                                                             True, True))
        pSb.AppendLine("			 WHERE E.ID_PROCESSOLICITATORIO = " & pIdProcessoLicitatorio)
        pSb.AppendLine("			   And ANO < " & pAno)
        pSb.AppendLine("			   And E.CODIGO_TIPO_PEDIDO_EMPENHO = " & clsProcessoLicitatorio.enuTipoExecucaoItem.PorQuantidade)
        pSb.AppendLine("			 GROUP BY I.NUMERO_LOTE, I.NUMERO_ITEM) As EMP_ANTERIOR")
        pSb.AppendLine("	On EMP_ANTERIOR.NUMERO_LOTE = II.NUMERO_LOTE")
        pSb.AppendLine("   And EMP_ANTERIOR.NUMERO_ITEM = II.NUMERO_ITEM")

    End Sub

    ''' <summary>
    ''' EMP sums commitments per INSCON_DESPESA and INSCON_ITEM pair, net of available annulments.
    ''' Only requests whose type code equals the PorQuantidade value count.
    ''' </summary>
    Private Shared Sub _sqlJoinsConsumido(pSb As StringBuilder, pIdProcessoLicitatorio As Integer)

        pSb.AppendLine("  LEFT JOIN (Select CI.NR_LOTE, ")
        pSb.AppendLine(" 				   CI.NR_ITEM, ")
        pSb.AppendLine(" 				   D.ID As ID_DESPESA,")
        pSb.AppendLine(" 				   CA.ID As ID_APLICACAO,")
        pSb.AppendLine(" 				   FR.ID As ID_FONTE_RECURSO,")
        pSb.AppendLine(" 				   SUM(CI.QT_ITEM) As QUANTIDADE,")
        pSb.AppendLine(" 				   SUM(CI.VL_UNITARIO) As VALOR")
        pSb.AppendLine(" 			  FROM INSTRUMENTOCONTRATUAL IC")
        pSb.AppendLine(" 			 INNER JOIN CONTRATO C On C.ID_INSTRUMENTOCONTRATUAL = IC.ID")
        pSb.AppendLine(" 			 INNER JOIN CONTRATO_ITEM CI On CI.ID_CONTRATO = C.PKID")
        pSb.AppendLine(" 			 INNER JOIN DESPESA D On D.cdDespesa = CI.CD_DESPESA And D.dtAno = CI.DT_ANO_EXERCICIO")
        pSb.AppendLine(" 			 INNER JOIN CODIGOAPLICACAO CA On CA.cdAplicacao = CI.CD_APLICACAO And CA.dtAno = CI.DT_ANO_EXERCICIO")
        pSb.AppendLine(" 			 INNER JOIN FONTERECURSO FR On FR.cdFonteRecurso = CI.CD_FONTE_RECURSO And FR.dtAno = CI.DT_ANO_EXERCICIO")
        pSb.AppendLine(String.Format(" 			 WHERE IC.ID_PROCESSOLICITATORIO = {0}", pIdProcessoLicitatorio))
        pSb.AppendLine(" 			 GROUP BY CI.NR_LOTE, CI.NR_ITEM, D.ID, CA.ID, FR.ID) As CONT")
        pSb.AppendLine("    On CONT.NR_LOTE = II.NUMERO_LOTE")
        pSb.AppendLine("   And CONT.NR_ITEM = II.NUMERO_ITEM")
        pSb.AppendLine("   And CONT.ID_DESPESA = ID.ID_DESPESA")
        pSb.AppendLine("   And CONT.ID_APLICACAO = ID.ID_CODIGOAPLICACAO")
        pSb.AppendLine("   And CONT.ID_FONTE_RECURSO = ID.ID_FONTERECURSO")

        pSb.AppendLine("  LEFT JOIN (Select ID.ID As ID_IC_DESPESA, ")
        pSb.AppendLine(" 				   II.ID As ID_IC_ITEM,")
        pSb.AppendLine(" 				   SUM(E.QUANTIDADE - COALESCE(PEAI.qtdeAnuladaDisponivel, 0)) As QUANTIDADE, ")
        pSb.AppendLine(" 				   SUM(E.VALOR_UNITARIO - COALESCE(PEAI.vlAnuladoDisponivel, 0)) As VALOR")
        pSb.AppendLine(" 			FROM VW_PEDIDO_EMPENHO_DESPESA_ITEM E")
        pSb.AppendLine(" 			INNER JOIN INSCON_ITEM_DESPESA_OCORRENCIA IIDO On IIDO.ID = E.ID_INSCON_ITEM_DESPESA_OCORRE")
        pSb.AppendLine(" 			INNER JOIN INSCON_ITEM_DESPESA IID On IID.ID = IIDO.ID_INSCON_ITEM_DESPESA")
        pSb.AppendLine(" 			INNER JOIN INSCON_DESPESA ID On ID.ID = IID.ID_INSCON_DESPESA")
        pSb.AppendLine(" 			INNER JOIN INSCON_ITEM II On II.ID = IID.ID_INSCON_ITEM")
        pSb.AppendLine(clsPEAnulacaoItemRepository.MontaSQLJoin("E.CODIGO_TIPO_EXECUCAO", "E.ID_PEDIDO_EMPENHO_ITEM",
                                                                             True, True))
        pSb.AppendLine(String.Format(" 			WHERE E.ID_PROCESSOLICITATORIO = {0}", pIdProcessoLicitatorio))
        pSb.AppendLine(String.Format(" 			And E.CODIGO_TIPO_PEDIDO_EMPENHO = {0}", clsProcessoLicitatorio.enuTipoExecucaoItem.PorQuantidade))
        pSb.AppendLine(" 			GROUP BY ID.ID, II.ID ) As EMP")
        pSb.AppendLine(" 	On EMP.ID_IC_ITEM = II.ID")
        pSb.AppendLine("  And EMP.ID_IC_DESPESA = ID.ID")

    End Sub

    ''' <summary>
    ''' Returns an empty list when the query does not run. Otherwise each row becomes one
    ''' item-expense entry, in query order.
    ''' </summary>
    Private Shared Function _montaListaAPartirRecordset(pSql As String, pNovaManutencao As Boolean) As List(Of clsINSCON_ObjItemDespesaManutencao)
        Dim oConsulta As DAORecordset = Nothing
        Dim lst As New List(Of clsINSCON_ObjItemDespesaManutencao)

        Try
            If Not clsSQL.ConsultaSqlPadrao(pSql, oConsulta) Then
                'Abortando
                Return lst
            End If

            While Not oConsulta.EOF
                _MontaItemDespesaAdicionaLista(oConsulta, lst, pNovaManutencao)

                oConsulta.MoveNext()
            End While


        Finally
            oConsulta.Close()
        End Try

        Return lst

    End Function

    Private Shared Sub _MontaItemDespesaAdicionaLista(pConsulta As DAORecordset, pLista As List(Of clsINSCON_ObjItemDespesaManutencao),
                                                      pNovaManutencao As Boolean)

        Dim objItem As clsINSCON_ObjItemManutencao
        Dim objDespesa As clsINSCON_ObjDespesaManutencao
        Dim objItemDespesa As clsINSCON_ObjItemDespesaManutencao

        objItem = _montaObjetoItem(pConsulta, pNovaManutencao)
        objDespesa = _montaObjetoDespesa(pConsulta, pNovaManutencao)

        objItemDespesa = New clsINSCON_ObjItemDespesaManutencao(objItem, objDespesa)

        pLista.Add(objItemDespesa)

    End Sub

    Private Shared Function _montaObjetoDespesa(pConsulta As DAORecordset, pNovaManutencao As Boolean) As clsINSCON_ObjDespesaManutencao

        'Variáveis de reserva
        Dim locDataReserva As DateTime = #12/30/1899#
        Dim locNumeroReserva As Integer = 0
        Dim locNumeroSolicitacao As Integer = 0
        Dim locValorReserva As Decimal = 0.0
        Dim locAcaoLinha As clsINSCON_ObjDespesaManutencao.enuAcaoDespesaManutencao = clsINSCON_ObjDespesaManutencao.enuAcaoDespesaManutencao.Nenhuma
        Dim clsDespMan As clsINSCON_ObjDespesaManutencao

        With New clsConsultaRecordset(pConsulta)

            'Valores da reserva ainda válidos
            If pNovaManutencao Then
                locDataReserva = .ValorData(CNT_CAMPO_DATA_RESERVA)
                locNumeroReserva = .ValorInteger(CNT_CAMPO_NUMERO_RESERVA_CP)
                locNumeroSolicitacao = .ValorInteger(CNT_CAMPO_NUMERO_SOLICITACAO)
                ' This holds the computed balance SALDO_RESERVA_RECURSO, not the original
                ' reservation amount.
                locValorReserva = .ValorDecimal("SALDO_RESERVA_RECURSO")

                ' The organ check runs after the UG check, so a row failing both ends up
                ' BloqueadoPermissaoOrgao. The organ check applies only when the
                ' InControlaUsuarioOrgao parameter is on. With And, both operands are evaluated
                ' even when the parameter is off.
                If Not (.valorBool(CNT_CAMPO_IN_PERMISSAO_UG)) Then
                    locAcaoLinha = clsINSCON_ObjDespesaManutencao.enuAcaoDespesaManutencao.BloqueadoPermissaoUG
                End If

                If CBool(modLCLIB.glbParametrosGerais.RetornaValorParametro("InControlaUsuarioOrgao")) And (Not (.valorBool(CNT_CAMPO_IN_PERMISSAO_ORGAO))) Then
                    locAcaoLinha = clsINSCON_ObjDespesaManutencao.enuAcaoDespesaManutencao.BloqueadoPermissaoOrgao
                End If
            End If

            clsDespMan = New clsINSCON_ObjDespesaManutencao(
                .Valorshort(CNT_CAMPO_ANO_DESPESA),
                .ValorInteger(CNT_CAMPO_CODIGO_DESPESA),
                .Valorshort(CNT_CAMPO_CODIGO_UG),
                .ValorInteger(CNT_CAMPO_CODIGO_ORGAO_RED),
                .ValorString(CNT_CAMPO_DESCRICAO_DESPESA),
                .ValorInteger(CNT_CAMPO_CODIGO_APLICACAO),
                .ValorString(CNT_CAMPO_NOME_APLICACAO),
                .ValorInteger(CNT_CAMPO_CODIGO_FONTE),
                .ValorString(CNT_CAMPO_DESCRICAO_FONTE),
                .ValorDecimal(CNT_CAMPO_QUANTIDADE_DESPESA),
                .ValorDecimal(CNT_CAMPO_VALOR_DESPESA),
                .ValorDecimal(CNT_CAMPO_EMPENHADO),
                .ValorDecimal(CNT_CAMPO_CONTRATADO),
                0.0,
                locAcaoLinha,
                locNumeroReserva,
                locNumeroSolicitacao,
                locDataReserva,
                locValorReserva,
                Nothing
                )

            ' The initial balance depends on the execution type code, so it is computed after
            ' construction.
            clsDespMan.CalculaSaldoInicial(.ValorInteger(CNT_CAMPO_CODIGO_TIPO_EXECUCAO))

            Return clsDespMan

        End With

    End Function

    Private Shared Sub _alimentaValoresReserva(locDataReserva As Date, locNumeroReserva As Integer, locNumeroSolicitacao As Integer,
                                               locValorReserva As Decimal, pConsulta As DAORecordset)

        If fugDataValida(CType(pConsulta.Fields(CNT_CAMPO_DATA_RESERVA).Value, Date).ToString("dd/MM/yyyy")) Then
            locDataReserva = CType(pConsulta.Fields(CNT_CAMPO_DATA_RESERVA).Value, Date)
        End If

    End Sub


    ''' <summary>
    ''' For a new maintenance of a PorValor item, the unit value is reduced by the value committed
    ''' in earlier years. Example: 5000 with 1200 committed before gives 3800.
    ''' </summary>
    Private Shared Function _montaObjetoItem(pConsulta As DAORecordset, pNovaManutencao As Boolean) As clsINSCON_ObjItemManutencao
        Dim clsItem As clsINSCON_ObjItemManutencao
        Dim pValorItem As Decimal

        With New clsConsultaRecordset(pConsulta)

            pValorItem = .ValorDecimal(CNT_CAMPO_VALOR_UNITARIO_ITEM)

            'Implementação da alteração solicitada pela OS 4821 - Alterada visualização do item despesa.
            If pNovaManutencao AndAlso CInt(.ValorObject(CNT_CAMPO_CODIGO_TIPO_EXECUCAO)) = clsProcessoLicitatorio.enuTipoExecucaoItem.PorValor Then
                pValorItem -= .ValorDecimal(CNT_CAMPO_VALOR_EMPENHADO_ANTERIOR)
            End If

            clsItem = New clsINSCON_ObjItemManutencao(
                .ValorInteger(CNT_CAMPO_NUMERO_LOTE),
                .ValorString(CNT_CAMPO_DESCRICAO_LOTE),
                .ValorString(CNT_CAMPO_DESCRICAO_ITEM),
                .ValorString(CNT_CAMPO_DESCRICAO_ABREVIADA_ITEM),
                .ValorInteger(CNT_CAMPO_NUMERO_ITEM),
                .ValorInteger(CNT_CAMPO_CODIGO_MATERIAL),
                .ValorString(CNT_CAMPO_DESCRICAO_MATERIAL),
                .ValorString(CNT_CAMPO_SIGLA_UNIDADE),
                CInt(.ValorObject(CNT_CAMPO_CODIGO_TIPO_EXECUCAO)),
                .ValorString(CNT_CAMPO_DESCRICAO_TIPO_EXECUCAO),
                .ValorDecimal(CNT_CAMPO_QUANTIDADE_ITEM),
                pValorItem,
                .ValorDecimal(CNT_CAMPO_EMPENHADO),
                .ValorDecimal(CNT_CAMPO_CONTRATADO)
                )

        End With

        Return clsItem

    End Function

#End Region

#End Region


End Class
