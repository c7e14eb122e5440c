' Answers every bank query with the same single record, with Id 1 and CodigoBacen 1, marked
' inactive. Every write reports success without storing anything. Each read builds a new Banco, so
' a caller that edits the returned object does not change what later calls return. No state is
' kept between calls, so calls may come in any order.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Partial Public Class BancoDaoMock : Implements IBancoDAO

    ''' <summary>
    ''' Returns a one-item list whatever the flag says, so even with parSomenteCadastrosAtivos True
    ''' the single bank still has Ativo False.
    ''' </summary>
    Public Function ObterTodos(parSomenteCadastrosAtivos As Boolean, parDataBasePA As DAODatabase) As ICollection(Of Banco) Implements IBancoDAO.ObterTodos
        Dim lista As New List(Of Banco)()
        Dim _banco1 = New Banco() With {.Id = 1,
        .CodigoBacen = 1,
        .NomeReduzido = "BB",
        .NomeCompleto = "Banco do Brasil",
        .Ativo = False}
        lista.Add(_banco1)

        Return lista
    End Function

    Public Function Adicionar(parBanco As Banco, parDataBasePA As DAODatabase) As Boolean Implements IBancoDAO.Adicionar

        Return True
    End Function

    Public Function Atualizar(parBanco As Banco, parDataBasePA As DAODatabase) As Boolean Implements IBancoDAO.Atualizar

        Return True
    End Function

    Public Function DesativarTodosCadastros(parDataBasePA As DAODatabase) As Boolean Implements IBancoDAO.DesativarTodosCadastros

        Return True
    End Function

    ''' <summary>
    ''' The result does not depend on parId: ObterPorId(5) still returns the bank with Id 1.
    ''' </summary>
    Public Function ObterPorId(parId As Integer, parDataBasePA As DAODatabase) As Banco Implements IBancoDAO.ObterPorId
        Dim _banco1 = New Banco() With {.Id = 1,
        .CodigoBacen = 1,
        .NomeReduzido = "BB",
        .NomeCompleto = "Banco do Brasil",
        .Ativo = False}


        Return _banco1
    End Function

    Public Function ObterPorCodigo(parCdBanco As Integer, parDataBasePA As DAODatabase) As Banco Implements IBancoDAO.ObterPorCodigo
        Dim _banco1 = New Banco() With {.Id = 1,
        .CodigoBacen = 1,
        .NomeReduzido = "BB",
        .NomeCompleto = "Banco do Brasil",
        .Ativo = False}


        Return _banco1
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Always False, so no bank here ever counts as linked to an agency.
    ''' </summary>
    Public Function VerificarSePossuiRelacionamentoAgencia(parId As Integer, parDataBasePA As DAODatabase) As Boolean Implements IBancoDAO.VerificarSePossuiRelacionamentoAgencia
        Return False
    End Function
End Class
