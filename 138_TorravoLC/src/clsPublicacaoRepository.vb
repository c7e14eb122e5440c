' Queries PUBLICACAO for a process by publication type, matching the enum against
' TIPO_PUBLICACAO.CODIGO; one function tests whether such a publication exists, and the other
' returns the earliest body publication date.
Imports SULibrary
Imports [AS].Comum

Public Class clsPublicacaoRepository

    Public Shared Function ExistePublicacao(idProcesso As Integer, tipoPublicacao As enuTipoPublicacao) As Boolean
        Using query As clsQuery = clsQuery.NewRaw()
            query.Append(" SELECT P.ID ")
            query.Append(" FROM PUBLICACAO P ")
            query.Append(" INNER JOIN TIPO_PUBLICACAO T ON T.ID = P.ID_TIPO_PUBLICACAO ")
            query.Append(" WHERE P.ID_PROCESSO_LICITATORIO = " & idProcesso & " ")
            ' The type is compared through the TIPO_PUBLICACAO code rather than
            ' ID_TIPO_PUBLICACAO, so the enum values must equal CODIGO.
            query.Append("   AND T.CODIGO = " & CShort(tipoPublicacao) & " ")
            query.Open()
            Return query.HasRecords
        End Using
    End Function

    Public Shared Function RetornarMenorDataPublicacao(idProcesso As Integer, tipoPublicacao As enuTipoPublicacao) As Date?
        Using query As clsQuery = clsQuery.NewRaw()
            query.Append(" SELECT TOP 1 PO.DATA_PUBLICACAO ")
            query.Append(" FROM PUBLICACAO P ")
            query.Append(" INNER JOIN TIPO_PUBLICACAO TP ON TP.ID = P.ID_TIPO_PUBLICACAO ")
            query.Append(" INNER JOIN PUBLICACAO_ORGAO PO ON PO.ID_PUBLICACAO = P.ID ")
            query.Append(" WHERE P.ID_PROCESSO_LICITATORIO = " & idProcesso & " ")
            query.Append("   AND TP.CODIGO = " & CShort(tipoPublicacao) & " ")
            query.Append(" ORDER BY PO.DATA_PUBLICACAO ")
            query.Open()
            If query.HasRecords Then
                Return query.Field("DATA_PUBLICACAO").AsDate
            Else
                ' No match returns Date.MinValue rather than Nothing, so HasValue is always True
                ' and callers must compare the result with MinValue.
                Return Date.MinValue
            End If
        End Using
    End Function

End Class
