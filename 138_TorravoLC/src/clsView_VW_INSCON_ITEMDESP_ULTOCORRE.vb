'''<summary>View com a última ocorrencia de ItemDespesaOcorrencia</summary>
Public Class clsView_VW_INSCON_ITEMDESP_ULTOCORRE : Inherits Global.[AS].Comum.clsViewBase

    Protected Overrides Sub AdicionaSQL(query As Global.[AS].Comum.clsQuery)
        '-----------------------------------------
        'Monta SQL para pegar a ultima ocorrencia
        '-----------------------------------------
        MontaSqlComumViewOcorrenciaItemDespesa(query)

        ' OUTER APPLY keeps item-despesas that have no occurrence, with their IO columns null. TOP
        ' 1 with the ordering below picks the newest row by DATA, and IX.ID breaks ties: two rows
        ' on the same date with IDs 10 and 12 yield 12.
        query.Append("outer apply  (SELECT TOP 1 IX.*")
        query.Append("				   FROM INSCON_ITEM_DESPESA_OCORRENCIA IX")
        query.Append("				  WHERE IX.ID_INSCON_ITEM_DESPESA = ID.ID")
        query.Append("				  ORDER BY IX.DATA desc, IX.ID desc")
        query.Append("              ) As IO")
    End Sub

    ''' <summary>
    ''' Shared by this view and the homologation view, it appends the select list and the FROM
    ''' clause with its joins but no IO source, so each caller must append an apply aliased IO right
    ''' after it.
    ''' </summary>
    Public Shared Sub MontaSqlComumViewOcorrenciaItemDespesa(query As Global.[AS].Comum.clsQuery)
        query.Append("select ID.ID ")
        query.Append("    , Id.ID_INSCON_ITEM")
        query.Append("	 , Id.Id_INSCON_DESPESA")
        query.Append("	 , IO.ID AS ID_INSCON_ITEM_DESPESA_OCORRE")
        query.Append("	 , IO.Id_INSCON_OCORRENCIA")
        query.Append("	 , IO.DATA")
        query.Append("	 , IO.QUANTIDADE")
        query.Append("	 , IO.VALOR")

        'despesa
        query.Append("	 , D.ID_CODIGOAPLICACAO")
        query.Append("	 , D.ID_DESPESA")
        query.Append("	 , D.ID_FONTERECURSO")
        query.Append("	 , D.ID_PROCESSOLICITATORIO")

        'item
        query.Append("	 , I.NUMERO_LOTE")
        query.Append("	 , I.NUMERO_ITEM")
        query.Append("	 , I.DESCRICAO_LOTE")
        query.Append("	 , I.DESCRICAO_ITEM")
        query.Append("	 , I.CODIGO_MATERIAL")
        query.Append("	 , I.ID_TIPO_EXECUCAO ")

        ' The inner joins drop any item-despesa whose despesa row or item row is missing.
        query.Append("  from INSCON_ITEM_DESPESA ID")
        query.Append("  INNER JOIN INSCON_DESPESA D on D.ID = ID.ID_INSCON_DESPESA")
        query.Append("  INNER JOIN INSCON_ITEM I ON I.ID = ID.ID_INSCON_ITEM")
    End Sub

End Class
