' Reads the pre-qualification options of one federative unit into view models, ordered by
' description. The service then loads those view models into a combo box in that same order.
Imports [AS].Comum

Public Class clsPreQualificacaoLicitanteTceRepository

    Public Shared Function RetornaLista(idUnidadeFederacao As Integer) As List(Of clsPreQualificacaoLicitanteTceViewModel)
        Dim retorno As New List(Of clsPreQualificacaoLicitanteTceViewModel)

        Using qrySelect = New clsQuery()
            ' The unit ID is formatted into the SQL text, so the list holds only that unit's
            ' options. ORDER BY fixes the order in which the combo later shows them.
            qrySelect.Append(String.Format(" SELECT ID, DESCRICAO 
                            FROM PRE_QUALIFICACAO_LICITANTE_TCE
                            WHERE ID_UNIDADEFEDERACAO = {0}
                            ORDER BY DESCRICAO ", idUnidadeFederacao))
            qrySelect.Open()
            qrySelect.Iterate(
                Sub()
                    retorno.Add(New clsPreQualificacaoLicitanteTceViewModel(qrySelect.Field("ID").AsInteger,
                                                                            qrySelect.Field("DESCRICAO").AsString))
                End Sub)
        End Using

        Return retorno
    End Function
End Class
