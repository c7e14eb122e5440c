' Loads, in ID order, every resource origin whose federation unit matches a given country code and
' state code. It builds the origin objects from the rows through the value constructor of
' clsOrigemRecursoTce.
Imports SULibrary
Imports [AS].Comum

Public Class clsOrigemRecursoTceRepository

    Public Shared Function CarregaListaOrigemRecursoTce(ByVal pCodigoPais As Integer, ByVal pCodigoUf As Integer) As List(Of clsOrigemRecursoTce)
        Dim xContainer As New clsContainer
        Dim xLista As New List(Of clsOrigemRecursoTce)

        Using xQuery As New clsQuery("", Nothing)
            With xQuery
                .Append(" SELECT O.ID, O.ID_UNIDADEFEDERACAO, O.CODIGO, O.DESCRICAO ")
                .Append(" FROM ORIGEM_RECURSO_TCE O ")
                .Append(" INNER JOIN UNIDADEFEDERACAO UF ON(UF.ID = O.ID_UNIDADEFEDERACAO) ")
                ' Both codes are integers concatenated into the SQL. An unmatched pair yields an
                ' empty list, not Nothing.
                .Append(" WHERE UF.cdPais = " & pCodigoPais)
                .Append("   AND UF.cdUf = " & pCodigoUf)
                ' AtualizaOrigemRecursoTCE selects an entry by its position in this list, so
                ' changing the order changes which origin a given index picks.
                .Append(" ORDER BY O.ID ")

                .Open("", -1)

                ' The lambda runs once per row. Inside the With block, .Field reads the current
                ' row of xQuery.
                .Iterate(
                        Sub()
                            xLista.Add(New clsOrigemRecursoTce(
                                       .Field("ID").AsInteger,
                                       .Field("ID_UNIDADEFEDERACAO").AsInteger,
                                       .Field("CODIGO").AsInteger,
                                       .Field("DESCRICAO").AsString
                                       ))
                        End Sub)
            End With
        End Using

        Return xLista
    End Function

End Class
