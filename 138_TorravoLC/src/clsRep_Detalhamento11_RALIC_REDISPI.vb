' Builds the query for Detalhamento 11 of a procurement process and derives its CodigoBemPublico
' field. Each row is one combination of works location code, object class, activity, function,
' subfunction and public good, with the lot number, a lot-presence flag and the process's count of
' distinct lots. The parameters of the Detalhamento 12 query match the location code, public good
' id, lot count and lot number columns returned here.
Imports System.Text
Imports LC.Resources


Public Class clsRep_Detalhamento11_RALIC_REDISPI

	''' <summary>
	''' Every join is INNER, so a works without a class, activity or public good, or a public good
	''' without a function, subfunction or TCE entry, gives no rows. An activity also counts only
	''' when its TCE subtype belongs to the joined class.
	''' </summary>
	Public Shared Function _retornaSql(pIdProcessoLicitatorio As Integer, pSicomModuloEdital As clsObj_Sicom_Modulo_Edital) As String
		Dim lvSql As New StringBuilder(String.Empty)

           lvSql.AppendLine(" SELECT BPO.CODIGO_LOCAL_OBRA_TCE AS CodigoObra, TF_TCE.CD_TIPO_FAMILIA AS ClasseObjeto, TS_TCE.CD_SUBTIPO_FAMILIA AS TipoAtividade, AO.DESCRICAO_ATIVIDADE_OUTROS ")
           lvSql.AppendLine("        AS DescricaoAtividadeOutros, F.cdFuncao AS CodigoFuncao, P.cdPrograma AS CodigoSubFuncao, BPO.ID_BEM_PUBLICO, ")
           lvSql.AppendLine("        BP_TCE.Codigo_Funcao as cdFuncaoParaBemPublico, BP_TCE.CODIGO_BEM_PUBLICO AS CodigoBemPublico, BPO.NUMERO_LOTE AS NumeroLote, ")
           ' NumeroLoteEhValido is -1 when a lot number exists and 0 when it is null. A stored -1
           ' also yields 0.
           lvSql.AppendLine("        CASE COALESCE(BPO.NUMERO_LOTE, -1) WHEN -1 THEN 0 ELSE -1 END AS NumeroLoteEhValido, ")
           ' The lot count comes from the item table that fits the process kind: concession items,
           ' price-table discount lots, or ordinary object items. Each is matched on the year,
           ' type and number of the same process.
           If pSicomModuloEdital.EhConcessao Then
               lvSql.AppendLine("       (SELECT COUNT(DISTINCT I.Lote) ")
               lvSql.AppendLine("        FROM ItemConcessao I ")
               lvSql.AppendLine("         WHERE I.dtAnoProcesso = PL.dtAnoProcesso ")
               lvSql.AppendLine("           AND I.cdTipoProcesso = PL.cdTipoProcesso ")
               lvSql.AppendLine("           AND I.nrProcesso = PL.nrProcesso ) AS QuantidadeLotes ")

           ElseIf pSicomModuloEdital.EhDescontoSobreTabelaPreco Then

               lvSql.AppendLine("       (SELECT COUNT(DISTINCT I.NR_LOTE) ")
               lvSql.AppendLine("        FROM TABELA_PRECO_PROCESSO I ")
               lvSql.AppendLine("         WHERE I.DT_ANO_PROCESSO = PL.dtAnoProcesso ")
               lvSql.AppendLine("           AND I.CD_TIPO_PROCESSO = PL.cdTipoProcesso ")
               lvSql.AppendLine("           AND I.NR_PROCESSO = PL.nrProcesso ) AS QuantidadeLotes ")

           Else
               lvSql.AppendLine("       (SELECT COUNT(DISTINCT I.Lote) ")
               lvSql.AppendLine("        FROM ItemObjeto I ")
               lvSql.AppendLine("         WHERE I.dtAnoProcesso = PL.dtAnoProcesso ")
               lvSql.AppendLine("           AND I.cdTipoProcesso = PL.cdTipoProcesso ")
               lvSql.AppendLine("           AND I.nrProcesso = PL.nrProcesso ) AS QuantidadeLotes ")
           End If

           lvSql.AppendLine(" FROM PROCESSOLICITATORIO PL ")
           lvSql.AppendLine(" INNER JOIN OBRA O ON(O.ID_PROCESSO_LICITATORIO = PL.PKID) ")
           lvSql.AppendLine(" INNER JOIN CLASSE_OBJETO_OBRA COO ON(COO.ID_OBRA = O.ID) ")
           lvSql.AppendLine(" INNER JOIN TIPO_FAMILIA_TCE TF_TCE ON(TF_TCE.PKID = COO.ID_CLASSE_OBJETO) ")
           lvSql.AppendLine(" INNER JOIN ATIVIDADE_OBRA AO ON(AO.ID_OBRA = O.ID) ")
           lvSql.AppendLine(" INNER JOIN TIPO_SUBFAMILIA_TCE TS_TCE ON(TS_TCE.PKID = AO.ID_ATIVIDADE AND TS_TCE.FK_TIPO_FAMILIA_TCE = TF_TCE.PKID) ")
           lvSql.AppendLine(" INNER JOIN BEM_PUBLICO_OBRA BPO ON(BPO.ID_OBRA = O.ID) ")
           lvSql.AppendLine(" INNER JOIN FUNCAO F ON(F.ID = BPO.ID_FUNCAO) ")
           lvSql.AppendLine(" INNER JOIN PROGRAMA P ON(P.ID = BPO.ID_SUBFUNCAO) ")
           lvSql.AppendLine(" INNER JOIN BEM_PUBLICO_TCE BP_TCE ON(BP_TCE.ID = BPO.ID_BEM_PUBLICO) ")
           lvSql.AppendLine(String.Format(" WHERE PL.PKID = {0} ", pIdProcessoLicitatorio))
           lvSql.AppendLine(" ORDER BY O.CODIGO, TF_TCE.CD_TIPO_FAMILIA, TS_TCE.CD_SUBTIPO_FAMILIA, F.cdFuncao, P.cdPrograma, BP_TCE.CODIGO_BEM_PUBLICO ")

		Return lvSql.ToString
	End Function

	''' <summary>
	''' Writes each code with at least two digits, joins the two strings and converts the text back
	''' to Integer on assignment. For example, function 4 and public good 7 give "0407", returned as
	''' 407. Public good 123 gives "04123", or 4123, so the width is fixed only for codes below 100.
	''' </summary>
	Public Shared Function ObterCampoCodigoBemPublico(cdFuncao As Integer, cdBemPublico As Integer) As Integer
		'o campo CodigoBemPublico do Detalhamento 11 é a concatenação dos códigos da função/subfunção (cdFuncao) e bem público (cdBemPublico)
		Dim lvCampoCodigoBemPublico As Integer

           lvCampoCodigoBemPublico = cdFuncao.ToString("00") & cdBemPublico.ToString("00")
		
		Return lvCampoCodigoBemPublico

	End Function

End Class
