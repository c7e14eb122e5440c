''' <summary>
''' Simulated IAgenciaDAO. Writes and deactivations report success without storing anything, and
''' every lookup throws NotImplementedException. A test can drive saving and deleting agencies
''' here, but not any flow that reads one back.
''' </summary>
Public Class AgenciaDaoMock
    Implements IAgenciaDAO

#Region "IDisposable Support"
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza na Sub 
        ' Dispose(disposing As Boolean).
        Dispose(True)
        ' Dispose(disposing) is empty because the mock holds no connection or other resource.
        ' SuppressFinalize stops a finalizer that a derived class might declare from running
        ' after Dispose.
        GC.SuppressFinalize(Me)
    End Sub

#End Region


    ''' <summary>
    ''' Obtém todas as agências cadastradas.
    ''' </summary>
    ''' <param name="parDataBasePA">Base de dados de PPA</param>
    ''' <returns>Enumerable de Agencia</returns>
    Public Function ObterTodos(parDataBasePA As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of Dominio.Agencia) Implements IAgenciaDAO.ObterTodos
        ' Throws instead of returning an empty collection, so any caller that lists agencies
        ' fails at this call rather than seeing no agencies.
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Obtém todas as agências cadastradas que estejam vinculadas a contas bancárias.
    ''' </summary>
    ''' <param name="parDataBasePA">Base de dados de PPA</param>
    ''' <returns>Enumerable de Agencia</returns>
    Public Function ObterTodosVinculadosContasBancarias(parDataBasePA As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of Dominio.Agencia) Implements IAgenciaDAO.ObterTodosVinculadosContasBancarias
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Obtém as agências de um dado banco
    ''' </summary>
    ''' <param name="parIdBanco">Id do banco</param>
    ''' <param name="parDataBasePA">Base de dados de PPA</param>
    ''' <returns>Enumerable de Agencia</returns>
    Public Function ObterPorBanco(parIdBanco As Integer, parDataBasePA As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of Dominio.Agencia) Implements IAgenciaDAO.ObterPorBanco
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Obtém as agências de um dado banco
    ''' </summary>
    ''' <param name="parCodigoBanco">Id do banco</param>
    ''' <param name="parDataBasePA">Base de dados de PPA</param>
    ''' <returns>Enumerable de Agencia</returns>
    Public Function ObterPorCodigoBanco(parCodigoBanco As Short, parDataBasePA As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of Dominio.Agencia) Implements IAgenciaDAO.ObterPorCodigoBanco
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Adiciona uma agência
    ''' </summary>
    ''' <param name="parAgencia">Agência</param>
    ''' <param name="parDataBasePA">Base de dados de PPA</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function Adicionar(parAgencia As Dominio.Agencia, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements IAgenciaDAO.Adicionar
        ' Returns True whatever agency is passed, including Nothing, because the argument is
        ' never read.
        Return True
    End Function

    ''' <summary>
    ''' Atualiza uma agencia
    ''' </summary>
    ''' <param name="parAgencia">Agência</param>
    ''' <param name="parDataBasePA">Base de dados de PPA</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function Atualizar(parAgencia As Dominio.Agencia, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements IAgenciaDAO.Atualizar
        Return True
    End Function

    ''' <summary>
    ''' Desativa todas as agências vinculadas a um determinado banco
    ''' </summary>
    ''' <param name="parcdBanco">Código do banco</param>
    ''' <param name="parDataBasePPA">Base de dados de PPA</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function DesativarTodosCadastrosBanco(parcdBanco As Short, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IAgenciaDAO.DesativarTodosCadastrosBanco
        ' Reports success for any bank code while changing nothing.
        Return True
    End Function

    ''' <summary>
    ''' Exclui a Agencia do banco de dados
    ''' </summary>
    ''' <param name="parIdAgencia">Identificação da instância a ser excluída</param>
    ''' <param name="parDataBasePA">Base de dados de PPA</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function Excluir(parIdAgencia As Integer, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements IAgenciaDAO.Excluir
        ' Succeeds even for an id that was never added, since no record is kept.
        Return True
    End Function

    ''' <summary>
    ''' Obtensão de agencia por Banco e Municipio e bairro
    ''' </summary>
    ''' <param name="parDataBasePA">Objeto utilizado na conexão com o banco de dados.</param>        
    ''' <param name="parBanco">Banco</param>
    ''' <param name="parMunicipio">Município</param>
    ''' <param name="parBairro">Bairro</param>
    ''' <param name="parSomenteCadastrosAtivos">Indica se somente os cadastros ativos são considerados</param>
    ''' <returns></returns>
    Public Function ObterPorBairroEBanco(parDataBasePA As VBLibrary.DAODatabase, parBanco As Dominio.Banco, Optional parMunicipio As Dominio.Municipio = Nothing, Optional parBairro As Dominio.Bairro = Nothing, Optional parSomenteCadastrosAtivos As Boolean = False) As String Implements IAgenciaDAO.ObterPorBairroEBanco
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Retorna objeto Agencia
    ''' </summary>
    ''' <param name="parCdBanco">Codigo do banco</param>
    ''' <param name="parcdAgencia">Codigo da Agencia</param>
    ''' <param name="parDataBasePA">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Retorna objeto Agencia</returns>
    Public Function ObterAgencia(parCdBanco As Short, parcdAgencia As Short, parDataBasePA As VBLibrary.DAODatabase) As Dominio.Agencia Implements IAgenciaDAO.ObterAgencia
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Retorna um objeto Agencia da dada pelo ID
    ''' </summary>
    ''' <param name="parID">ID da Agencia que se deseja</param>
    ''' <param name="parDataBasePA">Banco PPA</param>
    ''' <returns>Agencia</returns>
    Public Function ObterAgencia(parID As Integer, parDataBasePA As VBLibrary.DAODatabase) As Dominio.Agencia Implements IAgenciaDAO.ObterAgencia
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Retorna o codigo designado para conta bancaria
    ''' </summary>
    ''' <param name="parIdAgencia">Identificacao da Agencia</param>
    ''' <param name="parDataBasePA">Banco PPA</param>        
    ''' <returns>Retorna o codigo designado para conta bancaria</returns>
    Public Function ObterDadosContaBancariaVinculada(parIdAgencia As Integer, parDataBasePA As VBLibrary.DAODatabase) As String Implements IAgenciaDAO.ObterDadosContaBancariaVinculada
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Verifica se existe qualquer relacionamento das contas bancarias cadastradas com os produtos financeiros ativos
    ''' </summary>
    ''' <param name="parIdAgencia">Identificação da Agencia</param>
    ''' <param name="parDataBasePA">Banco PPA</param>
    ''' <returns></returns>
    Public Function VerificarSePossuiRelacionamentoProdutoFinanceiroNaoEncerrado(parIdAgencia As Integer, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements IAgenciaDAO.VerificarSePossuiRelacionamentoProdutoFinanceiroNaoEncerrado
        ' False means an open link to a financial product is never reported, so every agency
        ' looks free to delete or deactivate.
        Return False
    End Function

    ''' <summary>
    ''' Desativa todos os cadastros não vinculados com as Contas Bancarias
    ''' </summary>
    ''' <param name="parDataBasePPA">Base de dados de PPA</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function DesativarTodosCadastrosNaoVinculados(parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IAgenciaDAO.DesativarTodosCadastrosNaoVinculados
        ' DesativarTodosCadastrosBanco returns True, but this deactivation throws, so only the
        ' per-bank path can run against the mock.
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Lookup by service post throws like the other readers, so no agency is ever resolved from
    ''' a post id.
    ''' </summary>
    Public Function ObterPorPostoAtendimento(ByVal parIdPostoAtendimento As Integer, ByVal parDatabasePA As VBLibrary.DAODatabase) As Dominio.Agencia Implements IAgenciaDAO.ObterPorPostoAtendimento
        Throw New NotImplementedException
    End Function
End Class
