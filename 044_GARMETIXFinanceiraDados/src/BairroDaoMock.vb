''' <summary>
''' Simulated IBairroDAO. Every lookup returns a new Bairro with Codigo 1 and Nome Teste
''' whatever the arguments, so a neighbourhood is always found.
''' </summary>
Public Class BairroDaoMock
    Implements IBairroDAO

#Region "IDisposable Support"
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza na Sub 
        ' Dispose(disposing As Boolean).
        Dispose(True)
        ' Nothing to release; the empty Dispose(disposing) leaves this call without effect
        ' beyond SuppressFinalize.
        GC.SuppressFinalize(Me)
    End Sub

#End Region
    ''' <summary>
    ''' Retorna uma instância de acordo com o ID informado
    ''' </summary>
    ''' <param name="parID">ID da instância requerida</param>
    ''' <param name="parDataBasePPA">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Instância de Bairro</returns>
    Public Function Obter(parID As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Dominio.Bairro Implements IBairroDAO.Obter
        ' parID is ignored, so asking for id 7 still yields Codigo 1.
        Return New Dominio.Bairro With {.Codigo = 1, .Nome = "Teste"}
    End Function

    ''' <summary>
    ''' Retorna uma instância de acordo com o Codigo informado
    ''' </summary>
    ''' <param name="parCodigo">Codigo da instância requerida</param>
    ''' <param name="parDataBasePPA">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Instância de Bairro</returns>
    Public Function ObterPorCodigo(parCodigo As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Dominio.Bairro Implements IBairroDAO.ObterPorCodigo
        ' The code passed in is not echoed back, so the result's Codigo is 1 even when
        ' parCodigo is 5.
        Return New Dominio.Bairro With {.Codigo = 1, .Nome = "Teste"}
    End Function

    ''' <summary>
    ''' Retorna uma instância de acordo com o Codigo informado
    ''' </summary>
    ''' <param name="parCodigo">Codigo da instância requerida</param>
    ''' <param name="parCodigoMunicipio">Codigo do município</param>
    ''' <param name="parDataBasePPA">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Instância de Bairro</returns>
    Public Function ObterPorCodigo(parCodigo As Integer, parCodigoMunicipio As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Dominio.Bairro Implements IBairroDAO.ObterPorCodigo
        ' parCodigoMunicipio is ignored, so a code from another municipality still finds the
        ' same neighbourhood.
        Return New Dominio.Bairro With {.Codigo = 1, .Nome = "Teste"}
    End Function

    ''' <summary>
    ''' Retorna uma instância de acordo com o Nome informado
    ''' </summary>
    ''' <param name="parIdMunicipio">ID do município</param>
    ''' <param name="parNomeBairro">Nome da instância requerida</param>
    ''' <param name="parDataBasePPA">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Instância de Bairro</returns>        
    Public Function ObterPorNome(parIdMunicipio As Integer, parNomeBairro As String, parDataBasePPA As VBLibrary.DAODatabase) As Dominio.Bairro Implements IBairroDAO.ObterPorNome
        ' Never returns Nothing, even for a name that was never added or an empty name.
        Return New Dominio.Bairro With {.Codigo = 1, .Nome = "Teste"}
    End Function

    ''' <summary>
    ''' Retorna uma coleção com todas as instâncias de Bairro
    ''' </summary>
    ''' <param name="parDataBasePPA">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Uma coleção de Bairro</returns>
    Public Function ObterTodos(parDataBasePPA As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of Dominio.Bairro) Implements IBairroDAO.ObterTodos
        ' A one-element list holding the same values as the single lookups.
        Return New List(Of Dominio.Bairro) From {New Dominio.Bairro() With {.Codigo = 1, .Nome = "Teste"}}
    End Function

    ''' <summary>
    ''' Retorna um Codigo disponivel
    ''' </summary>
    ''' <param name="parDataBasePPA">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>O proximo Codigo disponivel</returns>
    Public Function ObterProximoCodigo(parDataBasePPA As VBLibrary.DAODatabase) As Integer Implements IBairroDAO.ObterProximoCodigo
        ' Equals the Codigo of the sample record, so this "next" code is never distinct from
        ' the one the lookups already return.
        Return 1
    End Function

    ''' <summary>
    ''' Retorna a instrução SQL de consulta
    ''' </summary>
    ''' <param name="parCodigoMunicipio">Codigo do municipio para qual seram retornados os bairros</param>
    ''' <returns>A instrução SQL de consulta</returns>
    Public Function ObterSQLConsulta(Optional parCodigoMunicipio As Integer = -1) As String Implements IBairroDAO.ObterSQLConsulta
        ' A constant query that returns one row and ignores parCodigoMunicipio, including its
        ' default of -1.
        Return "SELECT 1"
    End Function

    ''' <summary>
    ''' Exclui uma instancia da base de dados
    ''' </summary>
    ''' <param name="parID">Identificação da instância a ser excluída</param>
    ''' <param name="parDataBasePPA">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function Excluir(parID As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IBairroDAO.Excluir
        ' Succeeds for any id, because nothing is stored to remove.
        Return True
    End Function

    ''' <summary>
    ''' Adiciona um novo Bairro
    ''' </summary>
    ''' <param name="parBairro">Instância de Bairro</param>
    ''' <param name="parDataBasePPA">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function Adicionar(parBairro As Dominio.Bairro, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IBairroDAO.Adicionar
        Return True
    End Function

    ''' <summary>
    ''' Atualiza o Bairro
    ''' </summary>
    ''' <param name="parBairro">Instância de Bairro</param>
    ''' <param name="parDataBasePPA">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function Atualizar(parBairro As Dominio.Bairro, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IBairroDAO.Atualizar
        Return True
    End Function

    ''' <summary>
    ''' Pode-se excluir agencia quando ela não esta sendo usada pela Conta Vinculada.
    ''' </summary>
    ''' <param name="parID">Identificação da agência</param>
    ''' <param name="parDataBasePPA">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Pode ou não ser excluída.</returns>
    Public Function PodeExcluirAgencia(parID As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IBairroDAO.PodeExcluirAgencia
        ' Always True, so deletion is never blocked by a linked account.
        Return True
    End Function

    ''' <summary>
    ''' Pode-se excluir posicao de logradouro quando ela não esta sendo usada.
    ''' </summary>
    ''' <param name="parCodigo">Código da posição de logradouro</param>
    ''' <param name="parDataBasePPA">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Pode ou não ser excluída.</returns>
    Public Function PodeExcluirPosicaoLogradouro(parCodigo As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IBairroDAO.PodeExcluirPosicaoLogradouro
        ' Always True, so no position is ever reported as in use.
        Return True
    End Function
End Class
