' Reads the professional councils linked to one integrante by joining
' INTEGRANTE_CONSELHO_PROFISSIONAL to CONSELHO_PROFISSIONAL, and returns them in the nested list
' type, one nested item per row.
Imports [AS].Comum
Public Class clsResponsavelObraRepository

    Public Shared Function RetornaListaConselhosResponsavel(idintegrante As Integer) As clsListaConselhoResponsavel

        Dim lst As New clsListaConselhoResponsavel

        Using cnn As New clsQuery
            cnn.Append("SELECT ICP.ID, CP.CD_CONSELHO_PROFISSIONAL, CP.DS_CONSELHO_PROFISSIONAL")
            cnn.Append(" FROM INTEGRANTE_CONSELHO_PROFISSIONAL ICP")
            cnn.Append(" INNER JOIN CONSELHO_PROFISSIONAL CP ON CP.ID = ICP.ID_CONSELHO_PROFISSIONAL")
            cnn.Append(" WHERE ID_INTEGRANTE = " & idintegrante)

            cnn.Open()
            ' Iterate runs the lambda for each row of the opened query, so each row adds one item;
            ' Id is the link row's ID, not the council's.
            cnn.Iterate(Sub()
                            lst.Add(
                                New clsConselhoResponsavel With
                                {
                                .Id = cnn.Field("ID").AsInteger,
                                .CodigoConselho = cnn.Field("CD_CONSELHO_PROFISSIONAL").AsString,
                                .DescricaoConselho = cnn.Field("DS_CONSELHO_PROFISSIONAL").AsString
                                    }
                                )
                        End Sub)

        End Using

        Return lst

    End Function

    Public Class clsConselhoResponsavel
        Public Property Id As Integer
        Public Property CodigoConselho As String
        Public Property DescricaoConselho As String

        ''' <summary>
        ''' Shows the code and the description joined by a dash; for example, code A and description
        ''' B give "A - B".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return String.Format("{0} - {1}", Me.CodigoConselho, Me.DescricaoConselho)
        End Function
    End Class

    ''' <summary>
    ''' Named list type returned by RetornaListaConselhosResponsavel.
    ''' </summary>
    Public Class clsListaConselhoResponsavel
        Inherits List(Of clsConselhoResponsavel)
    End Class

End Class
