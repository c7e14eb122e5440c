' Builds an LC_INF_0032 summary of PROCESSOLICITATORIO with one row per distinct combination of
' year, type, modality and derived labels, each with a COUNT(*) Total and a constant UF column
' taken from modXLIB.glbPrefeitura. The labels come from CASE expressions over flags and codes.
' TipoProcesso and PROCESSOLICITATORIO_COMPLEMENTO are LEFT JOINed, so processes without a match
' are still counted.
Imports [AS].Comum

Public Class clsLogRemotoLC_INF_0032
	Inherits clsLogRemoto

	Public Sub New()
		MyBase.New("LC_INF_0032")
	End Sub

	Protected Overrides Sub MontaContainer()
		Dim SQL As String = ""
		' A Nothing UF becomes an empty string, and single quotes are doubled so the value stays a
		' valid SQL literal.
		SQL += String.Format(" SELECT '{0}' AS UF ", If(modXLIB.glbPrefeitura.sgUF, "").Replace("'", "''"))
		SQL += " 	,dtAnoProcesso "
		SQL += " 	,cdTipoProcesso "
		SQL += " 	,cdTipoModalidade "
		' Processes with no matching TipoProcesso row show 'Inconsistente'.
		SQL += " 	,COALESCE(TipoProcesso.dsTpProcesso, 'Inconsistente') dsTpProcesso "
		' Only 0 gives 'Não'; any other value, NULL included, falls to ELSE and shows 'Sim'.
		SQL += " 	,CASE inRegistroPreco "
		SQL += " 		WHEN 0 "
		SQL += " 			THEN 'Não' "
		SQL += " 		ELSE 'Sim' "
		SQL += " 		END inRegistroPreco "
		SQL += " 	,COALESCE(inCredenciamento, 0) AS inCredenciamento "
		' The WHEN order matters: type 3 with inCredenciamento 0 is 'Inexigibilidade'. The CASE
		' tests the raw column, so a NULL inCredenciamento gives '' even though the column above
		' shows 0.
		SQL += " 	,CASE  "
		SQL += " 		WHEN cdTipoProcesso = 3 "
		SQL += " 			AND inCredenciamento = 0 "
		SQL += " 			THEN 'Inexigibilidade' "
		SQL += " 		WHEN inCredenciamento = 3 "
		SQL += " 			THEN 'Chamamento Público' "
		SQL += " 		WHEN inCredenciamento = 4 "
		SQL += " 			THEN 'Carona' "
		SQL += " 		WHEN inCredenciamento IN ( "
		SQL += " 				- 1 "
		SQL += " 				,1 "
		SQL += " 				,2 "
		SQL += " 				) "
		SQL += " 			THEN 'Chamamento Público/Credenciamento' "
		SQL += " 		ELSE '' "
		SQL += " 		END AS TipoCredenciamento "
		SQL += " 	,COALESCE(idConcessao, 0) AS idConcessao "
		SQL += " 	,CASE  "
		SQL += " 		WHEN COALESCE(idConcessao, 0) = 1 "
		SQL += " 			THEN 'Sem Despesa e Sem Receita' "
		SQL += " 		WHEN COALESCE(idConcessao, 0) = 2 "
		SQL += " 			THEN 'Sem Despesa e Com Receita' "
		SQL += " 		WHEN COALESCE(idConcessao, 0) = 3 "
		SQL += " 			THEN 'Com Despesa e Com Receita' "
		SQL += " 		WHEN COALESCE(idConcessao, 0) = 4 "
		SQL += " 			THEN 'Com Despesa e Sem Receita' "
		SQL += " 		ELSE '' "
		SQL += " 		END AS TipoConcessao "
		SQL += " 	,CASE inMaiorDescontoTabela "
		SQL += " 		WHEN 0 "
		SQL += " 			THEN 'Não' "
		SQL += " 		ELSE 'Sim' "
		SQL += " 		END inMaiorDescontoTabela "
		SQL += " 	,CASE  "
		SQL += " 		WHEN inPregaoEletronico = - 1 "
		SQL += " 			OR PC.IN_ELETRONICA = - 1 "
		SQL += " 			THEN 'Sim' "
		SQL += " 		ELSE 'Não' "
		SQL += " 		END inEletronico "
		SQL += " 	,COUNT(*) Total "
		SQL += " FROM PROCESSOLICITATORIO "
		SQL += " LEFT JOIN TipoProcesso ON PROCESSOLICITATORIO.cdTipoProcesso = TipoProcesso.cdTpProcesso "
		SQL += " 	AND PROCESSOLICITATORIO.cdTipoModalidade = TipoProcesso.cdTpModalidade "
		SQL += " LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON PC.FK_PROCESSOLICITATORIO = PROCESSOLICITATORIO.PKID "
		' SQL Server cannot group by SELECT aliases, so the CASE expressions are repeated here,
		' and a change to one in SELECT must be mirrored here.
		SQL += " GROUP BY dtAnoProcesso "
		SQL += " 	,cdTipoProcesso "
		SQL += " 	,cdTipoModalidade "
		SQL += " 	,COALESCE(TipoProcesso.dsTpProcesso, 'Inconsistente') "
		SQL += " 	,inRegistroPreco "
		SQL += " 	,inCredenciamento "
		SQL += " 	,COALESCE(idCONcessao, 0) "
		SQL += " 	,CASE inMaiorDescontoTabela "
		SQL += " 		WHEN 0 "
		SQL += " 			THEN 'Não' "
		SQL += " 		ELSE 'Sim' "
		SQL += " 		END "
		SQL += " 	,inPregaoEletronico "
		SQL += " 	,CASE  "
		SQL += " 		WHEN inPregaoEletronico = - 1 "
		SQL += " 			OR PC.IN_ELETRONICA = - 1 "
		SQL += " 			THEN 'Sim' "
		SQL += " 		ELSE 'Não' "
		SQL += " 		END "
		SQL += " ORDER BY dtAnoProcesso "
		SQL += " 	,cdtipoProcesso "
		SQL += " 	,cdtipomodalidade "
		SQL += " 	,inregistroPreco "

		glfContainer.LoadFromSQL(SQL)
	End Sub
End Class
