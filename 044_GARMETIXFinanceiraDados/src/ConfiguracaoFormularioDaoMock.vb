Imports VBLibrary

''' <summary>
''' Simulated IConfiguracaoFormularioDao. Only ObterIdsFormularios returns data; the SQL and
''' configuration lookups throw, and the write and existence calls always succeed.
''' </summary>
Public Class ConfiguracaoFormularioDaoMock
    Implements IConfiguracaoFormularioDao

#Region "IDisposable Support"
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza na Sub 
        ' Dispose(disposing As Boolean).
        Dispose(True)
        ' Nothing to release, so repeated calls are harmless.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Métodos de Consulta"
    ''' <summary>
    ''' Obtém a SQL de vigência do Formulario
    ''' </summary>
    ''' <param name="parUnidadeGestora">Unidade gestora</param>
    ''' <returns>SQL</returns>
    Public Function ObterSQLVigencia(parUnidadeGestora As String) As String Implements IConfiguracaoFormularioDao.ObterSQLVigencia
        ' Throws, so no vigência SQL is produced for any unidade gestora.
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Busca todos os formularios, uma janela pode possuir um ou mais formularios
    ''' </summary>
    ''' <param name="parParametros">Parametros para selecionar os formularios de uma janela</param>
    ''' <param name="parDataBase">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Retorna lista de formulario</returns>
    Public Function ObterIdsFormularios(parParametros As Dominio.ParametrosFormularioDTO, parDataBase As DAODatabase) As List(Of Dominio.FormularioDTO) Implements IConfiguracaoFormularioDao.ObterIdsFormularios
        ' Always one form with IdFormulario 1, whatever parameters are passed, so every window
        ' is treated as having a single form.
        Return New List(Of Dominio.FormularioDTO) From {
            New Dominio.FormularioDTO() With {.IdFormulario = 1}
        }
    End Function

    ''' <summary>
    ''' Retorna a configuracao de um formulario de acordo com os parametros informados
    ''' </summary>
    ''' <param name="parParametros">Parametros para selecionar um formulario</param>
    ''' <param name="parDataBase">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Retorna ConfiguracaoFormulario</returns>
    Public Function ObterConfiguracaoFormulario(parParametros As Dominio.ParametrosFormularioDTO, parDataBase As DAODatabase) As List(Of Dominio.ConfiguracaoFormulario) Implements IConfiguracaoFormularioDao.ObterConfiguracaoFormulario
        ' Throws, so the form id from ObterIdsFormularios cannot be turned into its
        ' configuration here.
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Verifica se já existe configuracao de formulario cadastrada com os parametros informados
    ''' </summary>
    ''' <param name="parParametros">Parametros para selecionar os formularios de uma janela</param>
    ''' <param name="parDataBase">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Indica se existe configuração cadastrada</returns>
    Public Function ExisteConfiguracaoFormularioCadastrada(parParametros As Dominio.ParametrosFormularioDTO, parDataBase As DAODatabase) As Boolean Implements IConfiguracaoFormularioDao.ExisteConfiguracaoFormularioCadastrada
        ' Always True, so every parameter set looks already configured. Adicionar and Excluir
        ' also return True and store nothing, so this answer never changes after either call.
        Return True
    End Function
#End Region

#Region "Métodos para Incluir, Atualizar e Excluir"
    ''' <summary>
    ''' Adiciona uma configuracao de formulario
    ''' </summary>
    ''' <param name="parConfiguracaoFormulario">Configuracao Formulario</param>
    ''' <param name="parDataBasePPA">Banco de dados PPA</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function Adicionar(parConfiguracaoFormulario As Dominio.ConfiguracaoFormulario, parDataBasePPA As DAODatabase) As Boolean Implements IConfiguracaoFormularioDao.Adicionar
        Return True
    End Function

    ''' <summary>
    ''' Exclui as configurações do formulário
    ''' </summary>
    ''' <param name="parParametros">Parametros para selecionar os formularios de uma janela</param>
    ''' <param name="parDataBase">Objeto utilizado na conexão com o banco de dados.</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function Excluir(parParametros As Dominio.ParametrosFormularioDTO, parDataBase As DAODatabase) As Boolean Implements IConfiguracaoFormularioDao.Excluir
        Return True
    End Function
#End Region
End Class
