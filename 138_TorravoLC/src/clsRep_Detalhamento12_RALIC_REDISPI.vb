' Builds the Detalhamento 12 query, which lists the address and the latitude and longitude of each
' location recorded for one works location code and public good within a procurement process.
Imports System.Text
Imports [AS].Comum.modEnuProcessoLC
Imports LC.Resources


Public Class clsRep_Detalhamento12_RALIC_REDISPI

	Public Shared Function _retornaSql(pIdProcessoLicitatorio As Integer, pCodigoTipoProcesso As enuTipoProcesso, pCodigoLocalizacaoObraTCE As Integer, pIdBemPublico As Integer, pQuantidadeLotes As Integer, pNumeroLote As Integer) As String
		Dim lvSql As New StringBuilder(String.Empty)

		lvSql.AppendLine(" SELECT BPO.CODIGO_LOCAL_OBRA_TCE AS CodigoObra, L.nmLogradouro AS NomeLogradouro, LO.NUMERO AS Numero, B.nmBairro AS NomeBairro, LO.DISTRITO AS Distrito, ")
           lvSql.AppendLine("        M.nmMunicipio AS NomeMunicipio, LO.CEP AS Cep, LO.LATITUDE_GRAUS AS GrauLatitude, LO.LATITUDE_MINUTOS AS MinutoLatitude, ")
           lvSql.AppendLine("        LO.LATITUDE_SEGUNDOS AS SegundoLatitude, LO.LONGITUDE_GRAUS AS GrauLongitude, LO.LONGITUDE_MINUTOS AS MinutoLongitude, ")
           lvSql.AppendLine("        LO.LONGITUDE_SEGUNDOS AS SegundoLongitude ")
           lvSql.AppendLine(" FROM LOCALIZACAO_OBRA LO ")
		lvSql.AppendLine(" INNER JOIN OBRA O ON(O.ID = LO.ID_OBRA) ")
		lvSql.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = O.ID_PROCESSO_LICITATORIO) ")
		lvSql.AppendLine(" INNER JOIN LOGRADOURO L ON(L.ID = LO.ID_LOGRADOURO) ")
		' The LEFT JOIN keeps locations without a neighbourhood and returns NomeBairro as null. A
		' missing street, municipality or public good link drops the row.
		lvSql.AppendLine(" LEFT JOIN BAIRRO B ON(B.ID = LO.ID_BAIRRO) ")
		lvSql.AppendLine(" INNER JOIN MUNICIPIO M ON(M.ID = LO.ID_MUNICIPIO) ")
           lvSql.AppendLine(" INNER JOIN BEM_PUBLICO_OBRA BPO ON BPO.ID = LO.ID_BEM_PUBLICO_OBRA ")
           lvSql.AppendLine(String.Format(" WHERE PL.PKID = {0} ", pIdProcessoLicitatorio))
           lvSql.AppendLine(String.Format("   AND BPO.CODIGO_LOCAL_OBRA_TCE = {0} ", pCodigoLocalizacaoObraTCE))
           lvSql.AppendLine(String.Format("   AND BPO.ID_BEM_PUBLICO = {0} ", pIdBemPublico))
		' The lot filter applies only when the process type links works by lot and the process has
		' more than one lot. With one lot, or with a type that does not link by lot, the locations
		' of every lot for that code and public good are returned. For example, QuantidadeLotes 1
		' ignores pNumeroLote entirely.
		If clsCadastroObrasService.VinculacaoObraEhPorLote(pCodigoTipoProcesso) Then
			If pQuantidadeLotes > 1 Then
                   lvSql.AppendLine(String.Format("   AND BPO.NUMERO_LOTE = {0} ", pNumeroLote))
			End If
           End If
           lvSql.AppendLine(" ORDER BY O.CODIGO, LO.CEP ")

           Return lvSql.ToString
	End Function
End Class
