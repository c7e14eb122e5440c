Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' Interface de ação de negócio da apropriação, entidade de IntegracaoGPApropriacao
''' </summary>
''' <remarks></remarks>
Public Interface IIntegracaoGPApropriacaoServico
    Inherits IDisposable

    ''' <summary>
    ''' Cria o IntegracaoGPApropriacao
    ''' </summary>
    ''' <param name="parIntegracaoGPApropriacao">Entidade de IntegracaoGPApropriacao</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Adicionar(ByVal parIntegracaoGPApropriacao As IntegracaoGPApropriacaoViewModel, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean

    ''' <summary>
    ''' Returns every appropriation read through the given connection, converted to view models.
    ''' </summary>
    Function ObterTodos(ByVal parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of IntegracaoGPApropriacaoViewModel)

    ''' <summary>
    ''' Looks up one appropriation by its Codigo value, which is a separate key from Id.
    ''' </summary>
    Function ObterPorCodigo(ByVal parCodigo As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As IntegracaoGPApropriacaoViewModel

    ''' <summary>
    ''' Looks up one appropriation by its Id value.
    ''' </summary>
    Function ObterPorId(ByVal parID As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As IntegracaoGPApropriacaoViewModel

End Interface
