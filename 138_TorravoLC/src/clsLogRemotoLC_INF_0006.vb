' Supplies the LC_INF_0006 remote log with the configured steps. For each roteiro code and step
' order it gives a label, the DSTRAMITE text from TRAMITEROTEIRO and the vigency date, and the
' result is loaded into glfContainer.
Imports [AS].Comum

Public Class clsLogRemotoLC_INF_0006
    Inherits clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0006")
    End Sub

    Protected Overrides Sub MontaContainer()
        Dim SQL As String

        SQL = " SELECT OTU.CDROTEIRO "
        ' Codes 1 to 5 map to fixed labels, and any other code yields a NULL dsRoteiro.
        SQL += " 	,CASE  "
        SQL += " 		WHEN OTU.CDROTEIRO = 1 "
        SQL += " 			THEN 'Requisição' "
        SQL += " 		WHEN OTU.CDROTEIRO = 2 "
        SQL += " 			THEN 'Dispensável' "
        SQL += " 		WHEN OTU.CDROTEIRO = 3 "
        SQL += " 			THEN 'Pregão' "
        SQL += " 		WHEN OTU.CDROTEIRO = 4 "
        SQL += " 			THEN 'Pregão - Registro de Preços' "
        SQL += " 		WHEN OTU.CDROTEIRO = 5 "
        SQL += " 			THEN 'Licitatório' "
        SQL += " 		END AS dsRoteiro "
        SQL += " 	,OTU.NRORDEMTRAMITE "
        SQL += " 	,TR.DSTRAMITE "
        SQL += " 	,OTU.DTVIGENCIA "
        SQL += " FROM ORGAOTRAMITEUSUARIO OTU "
        SQL += " INNER JOIN TRAMITEROTEIRO TR ON OTU.CDROTEIRO = TR.CDROTEIRO "
        SQL += " 	AND OTU.NRORDEMTRAMITE = TR.NRORDEMTRAMITE "
        ' Grouping on every selected column collapses repeated ORGAOTRAMITEUSUARIO rows into one
        ' row per distinct combination.
        SQL += " GROUP BY OTU.CDROTEIRO "
        SQL += " 	,OTU.NRORDEMTRAMITE "
        SQL += " 	,TR.DSTRAMITE "
        SQL += " 	,OTU.dtVigencia "

        glfContainer.LoadFromSQL(SQL)
    End Sub

End Class
