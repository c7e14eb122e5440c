' Reads the LEI_LICITACAO table in three ways: it translates between a law's CODIGO and its ID in
' both directions, lists all laws for combo boxes, and fetches one law by ID. The list and
' single-record functions build view models through clsQuery inside Using blocks, so the query is
' disposed even when Return exits early.
Imports [AS].Comum

Public Class clsLeiLicitacaoRepository

    Public Shared Function RetornarId(codigo As Integer) As Integer
        Dim sql As String = String.Format(" SELECT ID FROM LEI_LICITACAO WHERE CODIGO = {0} ", codigo)
        Dim id As Integer = clsSQL.LerValorAsInteger(sql)

        Return id
    End Function

    Public Shared Function RetornarCodigo(id As Integer) As Integer
        Dim sql As String = String.Format(" SELECT CODIGO FROM LEI_LICITACAO WHERE ID = {0} ", id)
        Dim codigo As Integer = clsSQL.LerValorAsInteger(sql)

        Return codigo
    End Function

    Public Shared Function RetornaLista() As List(Of clsLeiLicitacaoViewModel)
        ' Only ID and ABREVIATURA are selected, so CODIGO and DESCRICAO stay unset in these
        ' models. Rows come in CODIGO order, not alphabetically.
        Dim listaModelos As New List(Of clsLeiLicitacaoViewModel)
        Using qy As New Global.[AS].Comum.clsQuery("", Nothing)
            qy.Append(" SELECT ID, ABREVIATURA
                           FROM LEI_LICITACAO
                           ORDER BY CODIGO ")

            qy.Open("", -1)
            qy.Iterate(Sub()
                           listaModelos.Add(New clsLeiLicitacaoViewModel(qy.Field("ID").AsInteger,
                                                                         qy.Field("ABREVIATURA").AsString))
                       End Sub)
        End Using

        Return listaModelos
    End Function

    Public Shared Function RetornaLeiLicitacao(ID As Integer) As clsLeiLicitacaoViewModel
        Using qy As New Global.[AS].Comum.clsQuery("", Nothing)
            qy.Append(String.Format(" SELECT CODIGO, DESCRICAO, ABREVIATURA
                               FROM LEI_LICITACAO
                               WHERE ID = {0} ", ID))

            qy.Open("", -1)

            If qy.HasRecords Then
                Return New clsLeiLicitacaoViewModel(ID,
                                            qy.Field("CODIGO").AsInteger,
                                            qy.Field("DESCRICAO").AsString,
                                            qy.Field("ABREVIATURA").AsString)

            Else
                ' An unknown ID yields an empty model (ID 0, strings Nothing) rather than Nothing,
                ' so callers must test its fields instead of the reference.
                Return New clsLeiLicitacaoViewModel()
            End If
        End Using
    End Function

End Class
