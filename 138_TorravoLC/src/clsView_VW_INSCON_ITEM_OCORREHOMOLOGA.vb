''' <summary>
''' Builds the item view from the shared item select and attaches the occurrences whose
''' INSCON_OCORRENCIA code is 4. OUTER APPLY keeps items without such an occurrence, with null IO
''' columns, and without TOP 1 several matches give several rows per item.
''' </summary>
Public Class clsView_VW_INSCON_ITEM_OCORREHOMOLOGA : Inherits Global.[AS].Comum.clsViewBase

    Protected Overrides Sub AdicionaSQL(query As Global.[AS].Comum.clsQuery)

        '-----------------------------------------
        'Monta SQL para pegar a ultima ocorrencia
        '-----------------------------------------
        clsView_VW_INSCON_ITEM_ULTOCORRENCIA.MontaSqlComumViewOcorrenciaItem(query)

        query.Append("outer apply  (SELECT IX.*")
        query.Append("				   FROM INSCON_ITEM_OCORRENCIA IX")
        query.Append("				  INNER JOIN INSCON_OCORRENCIA OC ON OC.ID = IX.ID_INSCON_OCORRENCIA")
        query.Append("				  WHERE IX.ID_INSCON_ITEM = II.ID")
        query.Append($"				AND OC.CODIGO = {4S}")
        query.Append("              ) As IO")

    End Sub

End Class
