' Answers person-movement queries with fixed results: sequence 1 owns one person with cdPessoa 1,
' and every other sequence owns none. Existence checks and writes always report True. That
' cdPessoa 1 is also a code that PessoaDaoMock.ObterPorCodigo resolves to a named person.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class MovimentoPessoaDaoMock : Implements IMovimentoPessoaDAO

#Region "IDisposable"

    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    Public Function ObterListaPessoas(parcdUnidadeGestora As Short, parnrSequencia As Integer, parDataBaseMovto As DAODatabase) As ICollection(Of PPAPessoa) Implements IMovimentoPessoaDAO.ObterListaPessoas
        ' Sequences other than 1 get an empty list, not Nothing, so callers can loop over the
        ' result without a null check.
        If parnrSequencia = 1 Then
            Return New List(Of PPAPessoa) From {New PPAPessoa With {.cdPessoa = 1}}
        Else
            Return New List(Of PPAPessoa) From {}
        End If
    End Function

    Public Function Adicionar(parcdUnidadeGestora As Short, parnrSequencia As Integer, parListaPessoas As ICollection(Of PPAPessoa), parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoPessoaDAO.Adicionar
        Return True
    End Function

    Public Function Atualizar(parcdUnidadeGestora As Short, parnrSequencia As Integer, parListaPessoas As ICollection(Of PPAPessoa), parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoPessoaDAO.Atualizar
        Return True
    End Function

    ''' <summary>
    ''' Returns True even for sequences whose ObterListaPessoas result is empty, such as sequence 2.
    ''' </summary>
    Public Function ExisteMovimento(parcdUnidadeGestora As Short, parnrSequencia As Integer, parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoPessoaDAO.ExisteMovimento
        Return True
    End Function

End Class
