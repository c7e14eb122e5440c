' Reads stoppage reasons from MOTIVO_PARALISACAO_OBRA and converts DAO rows into
' clsMotivoParalisacaoObraObj value objects that carry code and description.
Imports [AS].Comum

Public Class clsMotivoParalisacaoRepository
    Public Shared Function Lista() As clsListaMotivoParalisacao
        ' Lists every reason, unfiltered, in the order returned by the DAO's query.
        Dim oLista = SULibrary.modSUSQL.supEnumeraSQL(Of clsMotivoParalisacaoObra)(New clsMotivoParalisacaoObra().MontaSqlConsulta()).ToList()
        Dim lista2 As New clsListaMotivoParalisacao
        For Each oElem In oLista
            lista2.Adiciona(New clsMotivoParalisacaoObraObj(oElem.CODIGO, oElem.DESCRICAO))
        Next
        Return lista2

    End Function

    ''' <summary>
    ''' Maps a reason's CODIGO to its ID. RetornaMotivoParalisacaoPorID goes from an ID back to an
    ''' object.
    ''' </summary>
    Friend Shared Function RetornaIdPorCodigo(pCodigo As Integer) As Integer
        Return clsSQL.LerValorAsInteger("SELECT ID FROM MOTIVO_PARALISACAO_OBRA WHERE CODIGO = " & pCodigo)
    End Function

    Friend Shared Function RetornaMotivoParalisacaoPorID(pId As Integer) As clsMotivoParalisacaoObraObj
        Dim oElemDb As New clsMotivoParalisacaoObra
        oElemDb.InicializaPorID(pId)
        Return New clsMotivoParalisacaoObraObj(oElemDb.CODIGO, oElemDb.DESCRICAO)
    End Function

End Class
