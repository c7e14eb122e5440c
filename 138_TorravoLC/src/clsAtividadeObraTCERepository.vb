' Reads TCE work activities, which are rows of TIPO_SUBFAMILIA_TCE under a TIPO_FAMILIA_TCE
' family, and maps them into clsAtividadeObraTCE objects. The list method filters by family code,
' country and UF, and fills the class code with 0. The single-record method looks up one activity
' by PKID and takes the class code from the joined family.
Imports [AS].Comum

Public Class clsAtividadeObraTCERepository

    Public Shared Function ListaAtividadesObraTCEPorClasseObjeto(ByVal parCodigoClasseObjeto As Int16,
                                                                 parCdPais As Int16, parCdUF As Int16) As List(Of clsAtividadeObraTCE)
        Dim listaDeAtividades As New List(Of clsAtividadeObraTCE)

        Dim SQL As String = "SELECT S.CD_SUBTIPO_FAMILIA As CD_ATIVIDADE, "
        SQL += "       S.DS_SUBTIPO_FAMILIA As DESCRICAO_ATIVIDADE, "
        SQL += "       S.PKID As ID_ATIVIDADE_OBRA_TCE "
        SQL += "  FROM TIPO_SUBFAMILIA_TCE S "
        ' The family filters sit in the inner join condition, so only subfamilies of the family
        ' matching code, country and UF are returned. When no family matches, the list comes back
        ' empty.
        SQL += " INNER JOIN TIPO_FAMILIA_TCE F ON F.PKID = S.FK_TIPO_FAMILIA_TCE "
        SQL += "   AND F.CD_TIPO_FAMILIA = " & parCodigoClasseObjeto
        SQL += "   AND F.CD_PAIS = " & parCdPais
        SQL += "   AND F.CD_UF = " & parCdUF
        SQL += " ORDER BY S.CD_SUBTIPO_FAMILIA "

        Using qry As New clsQuery(SQL)

            qry.Open()

            If Not qry.Empty Then

                qry.Iterate(Sub()
                                ' The fourth argument is 0 here, while RecuperaAtividadeObraTCE
                                ' passes the family code in that position.
                                Dim atividade = New clsAtividadeObraTCE(qry.Field("CD_ATIVIDADE").AsShort,
                                                                        qry.Field("DESCRICAO_ATIVIDADE").AsString,
                                                                        qry.Field("ID_ATIVIDADE_OBRA_TCE").AsShort, 0)
                                listaDeAtividades.Add(atividade)
                            End Sub)
            End If
        End Using

        Return listaDeAtividades
    End Function

    ''' <summary>
    ''' Returns only the description of the subfamily row with the given PKID.
    ''' </summary>
    Public Shared Function RecuperaDescricaoAtividade(parIdAtividadeObra As Int16) As String

        Return clsSQL.RetornaValorSqlString("SELECT DS_SUBTIPO_FAMILIA As DESCRICAO_ATIVIDADE " &
                                     "  FROM TIPO_SUBFAMILIA_TCE " &
                                     " WHERE PKID = " & parIdAtividadeObra, "DESCRICAO_ATIVIDADE")

    End Function

    Public Shared Function RecuperaAtividadeObraTCE(parIdAtividadeObra As Int16) As clsAtividadeObraTCE

        Dim SQL As String = "SELECT A.CD_SUBTIPO_FAMILIA As CODIGO_ATIVIDADE, "
        SQL += "      A.DS_SUBTIPO_FAMILIA As DESCRICAO_ATIVIDADE, "
        SQL += "      C.CD_TIPO_FAMILIA  As CODIGO_CLASSE_OBJETO "
        SQL += "  FROM TIPO_SUBFAMILIA_TCE A "
        SQL += " INNER JOIN TIPO_FAMILIA_TCE C ON C.PKID = A.FK_TIPO_FAMILIA_TCE "
        SQL += " WHERE A.PKID = " & parIdAtividadeObra

        Using qry As New clsQuery(SQL)
            qry.Open()

            ' When no row has that PKID, the method returns Nothing. Otherwise the requested ID is
            ' passed through as the activity ID rather than read back from the query.
            If qry.Empty Then
                Return Nothing
            Else
                Return New clsAtividadeObraTCE(qry.Field("CODIGO_ATIVIDADE").AsShort,
                                               qry.Field("DESCRICAO_ATIVIDADE").AsString,
                                               parIdAtividadeObra,
                                               qry.Field("CODIGO_CLASSE_OBJETO").AsShort)
            End If
        End Using

    End Function

End Class
