' Narrows VW_VALOR_REFERENCIA to the rows carrying each process, lot and item's latest reference
' date.
Imports [AS].Comum
Public Class clsView_VW_VALOR_REFERENCIA_ATUAL
    Inherits clsViewBase

    Protected Overrides Sub AdicionaSQL(query As clsQuery)
        query.Append("")
        query.Append("SELECT * FROM (SELECT ID_PROCESSOLICITATORIO, NUMERO_LOTE, NUMERO_ITEM, DATA_REFERENCIA, VALOR_REFERENCIA FROM VW_VALOR_REFERENCIA) AS VR")
        ' If both sources hold a row on that same latest date, both rows are returned.
        query.Append("WHERE DATA_REFERENCIA = (SELECT TOP 1 DATA_REFERENCIA ")
        query.Append("						   FROM VW_VALOR_REFERENCIA")
        query.Append("						  WHERE ID_PROCESSOLICITATORIO = VR.ID_PROCESSOLICITATORIO")
        query.Append("						    AND NUMERO_LOTE = VR.NUMERO_LOTE")
        query.Append("							AND NUMERO_ITEM = VR.NUMERO_ITEM")
        query.Append("						   ORDER BY DATA_REFERENCIA DESC)")
    End Sub
End Class
