Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' Interface da apropriação de conta contábil do GP
''' </summary>
''' <remarks></remarks>
Public Interface IIntegracaoGPApropriacaoContaContabilServico
    Inherits IDisposable

    ''' <summary>
    ''' Adiciona o relacionamento de IntegracaoGPApropriacaoContaContabil
    ''' </summary>
    ''' <param name="parApropriacaoContaContabil">Entidade de IntegracaoGPApropriacaoContaContabil</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Adicionar(ByVal parApropriacaoContaContabil As IntegracaoGPApropriacaoContaContabilViewModel, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean

    ''' <summary>
    ''' Obtém o nível contábil do passivo da apropriação
    ''' </summary>
    ''' <param name="parCodigoApropriacao">Código da apropriação para filtrar o nível</param>
    ''' <returns>Retorna o nível contábil</returns>
    ''' <remarks></remarks>
    Function ObterNivelContabilPassivo(ByVal parCodigoApropriacao As Integer) As String

    ''' <summary>
    ''' Obtém o nível contábil da VPD da apropriação
    ''' </summary>
    ''' <param name="parCodigoApropriacao">Código da apropriação para filtrar o nível</param>
    ''' <returns>Retorna o nível contábil</returns>
    ''' <remarks></remarks>
    Function ObterNivelContabilVPD(ByVal parCodigoApropriacao As Integer) As String

    ''' <summary>
    ''' Fetches the single mapping identified by the pair of management unit code and
    ''' appropriation Id.
    ''' </summary>
    Function Obter(ByVal parCodigoUnidadeGestora As Integer,
                   ByVal parIdApropriacao As Integer,
                   ByVal parDataBaseMovto As VBLibrary.DAODatabase) As IntegracaoGPApropriacaoContaContabilViewModel

    ''' <summary>
    ''' Returns every mapping read through the movement database connection.
    ''' </summary>
    Function ObterTodos(ByVal parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of IntegracaoGPApropriacaoContaContabilViewModel)

    ''' <summary>
    ''' Obtém todas as apropriações parametrizadas para tela de parâmetros, ovoid customizadode ObterTodos()
    ''' </summary>
    ''' <param name="parDataBaseMovto"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ObterTodosTelaParametros(ByVal parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of IntegracaoGPApropriacaoContaContabilViewModel)

    ''' <summary>
    ''' Deletes every mapping in the given movement database, across all management units. It is
    ''' not limited to a single unit.
    ''' </summary>
    Function RemoverTodos(ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean

End Interface
