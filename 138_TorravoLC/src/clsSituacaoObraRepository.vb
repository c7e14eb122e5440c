' Reads SITUACAO_OBRA rows as code-and-description objects and translates between a status code
' and its table ID for the execution-status repository.
Imports [AS].Comum
Imports SULibrary

Public Class clsSituacaoObraRepository
    Public Shared Function Lista() As clsListaSituacaoObra
        Dim listaSituacoesDao As List(Of clsSituacaoObra) = clsSQL.EnumeraSql(Of clsSituacaoObra)(New clsSituacaoObra().MontaSqlConsulta()).ToList()

        Dim listaSituacoesObj As New clsListaSituacaoObra()
        ' All rows are fetched first and then filtered in memory to the state (ID_UF) of the
        ' current glbPrefeitura.
        For Each objDao As clsSituacaoObra In listaSituacoesDao.Where(Function(x) x.ID_UF = glbPrefeitura.IdUF)
            listaSituacoesObj.Adiciona(New clsSituacaoObraObj(objDao.CODIGO, objDao.DESCRICAO))
        Next

        Return listaSituacoesObj
    End Function

    Friend Shared Function RetornaIdPorCodigo(pCodigo As Integer) As Integer
        Return clsSQL.LerValorAsInteger("SELECT ID FROM SITUACAO_OBRA WHERE CODIGO = " & pCodigo)
    End Function

    ''' <summary>
    ''' Loads the row by ID and keeps only its code and description.
    ''' </summary>
    Friend Shared Function RetornaSituacaoPorID(pID As Integer) As clsSituacaoObraObj
        Dim objSituacao As New clsSituacaoObra()
        objSituacao.InicializaPorID(pID)

        Return New clsSituacaoObraObj(objSituacao.CODIGO, objSituacao.DESCRICAO)
    End Function
End Class
