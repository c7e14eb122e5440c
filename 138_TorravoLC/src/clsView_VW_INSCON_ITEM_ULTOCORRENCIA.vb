''' <summary>
''' Builds the item view with each item's most recent occurrence. AdicionaSQL writes the shared
''' select list and FROM INSCON_ITEM, then appends the OUTER APPLY that defines the IO alias those
''' columns read. MontaSqlComumViewOcorrenciaItem is public so the homologation item view can reuse
''' the list with its own apply, and any caller must append an apply aliased IO right after it.
''' </summary>
Public Class clsView_VW_INSCON_ITEM_ULTOCORRENCIA : Inherits Global.[AS].Comum.clsViewBase

    Protected Overrides Sub AdicionaSQL(query As Global.[AS].Comum.clsQuery)
        '-----------------------------------------
        'Monta SQL para pegar a ultima ocorrencia
        '-----------------------------------------
        clsView_VW_INSCON_ITEM_ULTOCORRENCIA.MontaSqlComumViewOcorrenciaItem(query)

        query.Append("outer apply  (select TOP 1 IX.*")
        query.Append("				from INSCON_ITEM_OCORRENCIA IX")
        query.Append("				where IX.ID_INSCON_ITEM = II.ID")
        ' DATA desc picks the latest date and ID desc settles same-date ties toward the higher ID.
        ' Items with no occurrence keep null IO columns.
        query.Append("				order by DATA desc, ID desc")
        query.Append("              ) As IO")
    End Sub

    Public Shared Sub MontaSqlComumViewOcorrenciaItem(query As Global.[AS].Comum.clsQuery)
        query.Append("select II.Id ")
        query.Append("    , II.NUMERO_ITEM")
        query.Append("	 , II.DESCRICAO_ITEM")
        query.Append("	 , II.NUMERO_LOTE")
        query.Append("	 , II.DESCRICAO_LOTE")
        query.Append("	 , II.CODIGO_MATERIAL")
        query.Append("	 , II.ID_PROCESSOLICITATORIO")
        query.Append("	 , II.ID_TIPO_EXECUCAO")
        query.Append("    , II.TIPO_QUANTIDADE")
        query.Append("    , II.QUANTIDADE_MINIMA")
        query.Append("    , II.QUANTIDADE_MAXIMA")
        query.Append("	 , IO.ID AS ID_INSCON_ITEM_OCORRENCIA")
        query.Append("	 , IO.Id_INSCON_Ocorrencia")
        query.Append("	 , IO.DATA")
        query.Append("	 , IO.QUANTIDADE")
        query.Append("	 , IO.VALOR_UNITARIO")
        query.Append("  from INSCON_ITEM II")
    End Sub

End Class
