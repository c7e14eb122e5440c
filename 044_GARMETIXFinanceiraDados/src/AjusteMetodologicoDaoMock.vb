''' <summary>
''' Implementação simulada de acesso a dados para a entidade AjusteMetodologico
''' </summary>
Public Class AjusteMetodologicoDaoMock
    Implements IAjusteMetodologicoDAO

#Region "Metodos de Adicionar, Obter e Excluir"
    ''' <summary>
    ''' Adiciona uma nova instância na base de dados
    ''' </summary>
    ''' <param name="parAjusteMetodologico">A instância a ser adicionada</param>
    ''' <param name="parDataBaseCPE">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function Adicionar(parAjusteMetodologico As Dominio.AjusteMetodologico, parDataBaseCPE As VBLibrary.DAODatabase) As Boolean Implements IAjusteMetodologicoDAO.Adicionar
        ' Adicionar, Atualizar and Excluir return True without reading their arguments, so
        ' success is reported even for Nothing or an unknown id.
        Return True
    End Function

    ''' <summary>
    ''' Atualiza uma instância na base de dados
    ''' </summary>
    ''' <param name="parAjusteMetodologico">A instância a ser atualizada</param>
    ''' <param name="parDataBaseCPE">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function Atualizar(parAjusteMetodologico As Dominio.AjusteMetodologico, parDataBaseCPE As VBLibrary.DAODatabase) As Boolean Implements IAjusteMetodologicoDAO.Atualizar
        Return True
    End Function

    ''' <summary>
    ''' Exclui uma instancia da base de dados
    ''' </summary>
    ''' <param name="parId">Identificação da instância a ser excluída</param>
    ''' <param name="parDataBaseCPE">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function Excluir(parId As Integer, parDataBaseCPE As VBLibrary.DAODatabase) As Boolean Implements IAjusteMetodologicoDAO.Excluir
        Return True
    End Function

    ''' <summary>
    ''' Retorna uma instância de acordo com o ID informado
    ''' </summary>
    ''' <param name="parId">ID da instância requerida</param>
    ''' <param name="parDataBaseCPE">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Instância de AjusteMetodologico</returns>
    Public Function Obter(parId As Integer, parDataBaseCPE As VBLibrary.DAODatabase) As Dominio.AjusteMetodologico Implements IAjusteMetodologicoDAO.Obter
        ' Reads throw NotImplementedException, so a record passed to Adicionar can never be
        ' read back from this mock.
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Retorna uma coleção com todas as instâncias de AjusteMetodologico
    ''' </summary>
    ''' <param name="parDataBaseCPE">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Uma coleção de AjusteMetodologico</returns>
    Public Function ObterTodos(parDataBaseCPE As VBLibrary.DAODatabase) As System.Collections.Generic.List(Of Dominio.AjusteMetodologico) Implements IAjusteMetodologicoDAO.ObterTodos
        ' Throws as well, so no flow that lists methodological adjustments can run against
        ' this mock.
        Throw New NotImplementedException()
    End Function
#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza na Sub 
        ' Dispose(disposing As Boolean).
        Dispose(True)
        ' Dispose(disposing) does no work, so calling Dispose more than once has no effect.
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
