''' <summary> View com ultima ocorrencia de homologação</summary>
Public Class clsView_VW_INSCON_ITEMDESP_OCORREHOMOL : Inherits Global.[AS].Comum.clsViewBase

    ''' <summary>
    ''' Starts with the shared select list and FROM clause, whose columns read the alias IO, so the
    ''' OUTER APPLY appended below must come after it and define IO.
    ''' </summary>
    Protected Overrides Sub AdicionaSQL(query As Global.[AS].Comum.clsQuery)
        '-----------------------------------------
        'Monta SQL para pegar a ultima ocorrencia
        '-----------------------------------------
        clsView_VW_INSCON_ITEMDESP_ULTOCORRE.MontaSqlComumViewOcorrenciaItemDespesa(query)

        query.Append("outer apply (SELECT IX.*")
        query.Append("				  FROM INSCON_ITEM_DESPESA_OCORRENCIA IX")
        query.Append("				 INNER JOIN INSCON_OCORRENCIA OC ON OC.ID = IX.ID_INSCON_OCORRENCIA")
        query.Append("				 WHERE IX.ID_INSCON_ITEM_DESPESA = ID.ID")
        ' The Short literals interpolate as plain digits, giving IN (6,8); with no TOP 1, each
        ' matching occurrence adds its own row.
        query.Append($"			   AND OC.CODIGO IN ({6S},{8S})")
        query.Append("              ) As IO")

    End Sub

End Class
