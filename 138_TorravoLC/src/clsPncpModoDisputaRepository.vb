' Loads the PNCP dispute modes allowed for a process type, ordered by description, as view models
' holding ID, code and description.
Imports [AS].Comum

Public Class clsPncpModoDisputaRepository
    Public Shared Function RetornaLista(codigoTipoProcesso As modEnuProcessoLC.enuTipoProcesso) As List(Of clsPncpModoDisputaViewModel)
        Dim listaModo As New List(Of clsPncpModoDisputaViewModel)
        Using qy As New Global.[AS].Comum.clsQuery("", Nothing)

            qy.Append(" SELECT ID, CODIGO, DESCRICAO ")

            qy.Append(" FROM PNCP_MODO_DISPUTA ")

            ' Only Licitacao and Adesao processes may offer the Aberto_Fechado mode. For any other
            ' process type, this WHERE clause drops that mode from the list.
            If (codigoTipoProcesso <> modEnuProcessoLC.enuTipoProcesso.Licitacao) And (codigoTipoProcesso <> modEnuProcessoLC.enuTipoProcesso.Adesao) Then
                qy.Append(String.Format(" WHERE CODIGO <> {0} ", CInt(enuPncpModoDisputa.Aberto_Fechado)))
            End If

            qy.Append(" ORDER BY DESCRICAO ")

            qy.Open("", -1)
            qy.Iterate(Sub()
                           listaModo.Add(New clsPncpModoDisputaViewModel(qy.Field("ID").AsInteger,
                                                                                         qy.Field("CODIGO").AsInteger,
                                                                                         qy.Field("DESCRICAO").AsString))
                       End Sub)
        End Using

        Return listaModo

    End Function
End Class
