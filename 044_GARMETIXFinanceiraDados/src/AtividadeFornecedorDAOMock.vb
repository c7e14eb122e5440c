Imports VBLibrary

''' <summary>
''' A implementação da classe AtividadeFornecedorDAO responsavel por gerenciar as informações da AtividadeFornecedor com o banco de dados
''' </summary>
Public Class AtividadeFornecedorDAOMock
    Implements IAtividadeFornecedorDAO

#Region "IDisposable Support"
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza na Sub 
        ' Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Métodos Públicos de Obter"
    ''' <summary>
    ''' Retorna uma instância de acordo com o Codigo informado
    ''' </summary>
    ''' <param name="parCodigo">Codigo da instância requerida</param>
    ''' <param name="parDataBasePPA">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Instância de PPAAtividadeFornecedor</returns>
    Public Function Obter(parCodigo As Integer, parDataBasePPA As DAODatabase) As Dominio.PPAAtividadeFornecedor Implements IAtividadeFornecedorDAO.Obter
        ' Ignores parCodigo: every code yields Codigo 1, Descricao Teste and TipoAtividade
        ' Bem, so only the Bem activity type can be exercised.
        Return New Dominio.PPAAtividadeFornecedor() With {.Codigo = 1, .Descricao = "Teste", .TipoAtividade = Dominio.TipoAtividadeFornecedor.Bem}
    End Function
#End Region
End Class
