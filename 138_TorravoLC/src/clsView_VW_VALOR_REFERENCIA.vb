' Combines reference values for lot items from two sources into one result. Each row carries
' process, lot, item, date and value, and TIPO_VALOR tells where the row came from.
Imports [AS].Comum
Public Class clsView_VW_VALOR_REFERENCIA
    Inherits clsViewBase

    Protected Overrides Sub AdicionaSQL(query As clsQuery)
        query.Append("SELECT * FROM (")
        query.Append("SELECT ID_PROCESSOLICITATORIO,")
        query.Append("	   Lote AS NUMERO_LOTE,")
        query.Append("	   nrItem AS NUMERO_ITEM,")
        query.Append("	   PL.dtExpedicao AS DATA_REFERENCIA,")
        query.Append("	   IO.vlCotacaoItem AS VALOR_REFERENCIA,")
        ' TIPO_VALOR 1 marks item quotations dated by the process's dtExpedicao.
        query.Append(String.Format("	   {0} AS TIPO_VALOR", CShort(1)))
        query.Append("FROM ITEMOBJETO IO")
        query.Append("INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = IO.ID_PROCESSOLICITATORIO")
        query.Append("WHERE PL.cdTipoProcesso = 3 AND PL.cdTipoModalidade = 1")
        ' UNION ALL keeps both sources' rows, so one lot and item may appear twice.
        query.Append("UNION ALL")
        query.Append("SELECT ID_PROCESSOLICITATORIO,  ")
        query.Append("	   NR_LOTE AS NUMERO_LOTE,")
        query.Append("	   NR_ITEM AS NUMERO_ITEM,")
        query.Append("	   DT_REFERENCIA AS DATA_REFERENCIA,")
        query.Append("	   VL_REFERENCIA AS VALOR_REFERENCIA,")
        ' TIPO_VALOR 2 marks rows from MANUTENCAO_VALOR_REFERENCIA.
        query.Append(String.Format("	   {0} AS TIPO_VALOR", CShort(2)))
        query.Append(" FROM MANUTENCAO_VALOR_REFERENCIA")
        query.Append(" ) AS VALOR")
    End Sub
End Class
