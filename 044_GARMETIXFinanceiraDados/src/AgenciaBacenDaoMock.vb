''' <summary>
''' Implementação da classe AgenciaBacenDaoMock responsável por gerenciar as informações da Agencia BACEN
''' </summary>
Public Class AgenciaBacenDaoMock
    Implements IAgenciaBacenDAO
#Region "IDisposable Support"
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza na Sub 
        ' Dispose(disposing As Boolean).
        Dispose(True)
        ' Nothing to release here; SuppressFinalize only matters for a derived class that
        ' declares a finalizer.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Retorna uma instância de acordo com o ID informado
    ''' </summary>
    ''' <param name="parID">ID da instância requerida</param>
    ''' <param name="parDatabasePA">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Instância de AgenciaBacen</returns>
    Public Function Obter(parID As Integer, parDatabasePA As VBLibrary.DAODatabase) As Dominio.AgenciaBacen Implements IAgenciaBacenDAO.Obter
        ' The same record is built whatever parID is, so Codigo stays 1 even when another id
        ' is requested, and lookups by different ids cannot be told apart.
        Return New Dominio.AgenciaBacen() With {
            .Nome = "Teste",
            .Codigo = 1,
            .CodigoBanco = CType(1, Short)
        }
    End Function

    ''' <summary>
    ''' Retorna uma coleção com todas as instâncias de AgenciaBacen
    ''' </summary>
    ''' <param name="parDataBasePA">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Uma coleção de AgenciaBacen</returns>
    Public Function ObterTodos(parDataBasePA As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of Dominio.AgenciaBacen) Implements IAgenciaBacenDAO.ObterTodos
        Dim item As Dominio.AgenciaBacen

        ' The values match those from Obter, but each call builds a new instance, so changing
        ' one result does not show up in the next call.
        item = New Dominio.AgenciaBacen() With {
            .Nome = "Teste",
            .Codigo = 1,
            .CodigoBanco = CType(1, Short)
        }
        ' Always exactly one element, never empty.
        Return New List(Of Dominio.AgenciaBacen) From {item}
    End Function

    ''' <summary>
    ''' Retorna uma coleção com todas as instâncias de AgenciaBacen
    ''' </summary>
    ''' <param name="parAtivo">Filtro de situação dos cadastros.</param>
    ''' <param name="parDataBasePA">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Uma coleção de AgenciaBacen</returns>
    Public Function ObterTodos(parAtivo As String, parDataBasePA As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of Dominio.AgenciaBacen) Implements IAgenciaBacenDAO.ObterTodos
        ' The overload filtered by parAtivo throws, so only the unfiltered list is available
        ' from this mock.
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Adiciona uma nova instância na base de dados
    ''' </summary>
    ''' <param name="parAgencia">A instância a ser adicionada</param>
    ''' <param name="parDataBasePA">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function Adicionar(parAgencia As Dominio.AgenciaBacen, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements IAgenciaBacenDAO.Adicionar
        ' Success is reported for any instance, including Nothing. Nothing is stored, so
        ' ObterTodos still returns only the sample record afterwards.
        Return True
    End Function

    ''' <summary>
    ''' Atualiza uma instância na base de dados
    ''' </summary>
    ''' <param name="parAgencia">A instância a ser atualizada</param>
    ''' <param name="parDataBasePA">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function Atualizar(parAgencia As Dominio.AgenciaBacen, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements IAgenciaBacenDAO.Atualizar
        Return True
    End Function

    ''' <summary>
    ''' Desativa todos os cadastros 
    ''' </summary>
    ''' <param name="parDataBasePPA">Base de dados de PPA</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function DesativarTodosCadastros(parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IAgenciaBacenDAO.DesativarTodosCadastros
        ' Reports success while the record returned by ObterTodos stays unchanged.
        Return True
    End Function

    ''' <summary>
    ''' Exclui uma instancia da base de dados
    ''' </summary>
    ''' <param name="parId">Identificação da instância a ser excluída</param>
    ''' <param name="parDataBasePA">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function Excluir(parId As Integer, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements IAgenciaBacenDAO.Excluir
        Return True
    End Function
End Class
