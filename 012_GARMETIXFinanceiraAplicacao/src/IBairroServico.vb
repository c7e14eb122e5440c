' Declares the neighbourhood service: lookups by ID, by code alone or with a municipality code,
' and by name within a municipality, plus listing, next-code retrieval, add, update, delete and
' two checks that gate deletion.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Public Interface IBairroServico
    Inherits IDisposable

    Function Obter(parID As Integer, parDataBasePPA As DAODatabase) As BairroViewModel
    Function ObterPorCodigo(parCodigo As Integer, parDataBasePPA As DAODatabase) As BairroViewModel
    Function ObterPorCodigo(parCodigo As Integer, parCodigoMunicipio As Integer, parDataBasePPA As DAODatabase) As BairroViewModel
    Function ObterPorNome(parIdMunicipio As Integer, parNomeBairro As String, parDataBasePPA As DAODatabase) As BairroViewModel
    Function ObterTodos(parDataBasePPA As DAODatabase) As ICollection(Of BairroViewModel)
    Function ObterProximoCodigo(parDataBasePPA As DAODatabase) As Integer
    ''' <summary>
    ''' parCodigoMunicipio defaults to -1 when omitted, so -1 is what an implementation receives
    ''' when no municipality is given.
    ''' </summary>
    Function Consultar(parDataBasePPA As DAODatabase, Optional parCodigoMunicipio As Integer = -1) As BairroViewModel
    Function Excluir(parID As Integer, parDataBasePPA As DAODatabase) As Boolean
    Function Adicionar(parBairro As BairroViewModel, parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' This overload takes only a municipality and a name instead of a filled view model.
    ''' </summary>
    Function Adicionar(parMunicipio As Integer, parNomeBairro As String, parDataBasePPA As DAODatabase) As Boolean
    Function Atualizar(parBairro As BairroViewModel, parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Both PodeExcluir checks take a code rather than an ID and return a Boolean.
    ''' </summary>
    Function PodeExcluirPosicaoLogradouro(parCodigo As Integer, parDataBasePPA As DAODatabase) As Boolean
    Function PodeExcluirAgencia(parCodigo As Integer, parDataBasePPA As DAODatabase) As Boolean

End Interface
