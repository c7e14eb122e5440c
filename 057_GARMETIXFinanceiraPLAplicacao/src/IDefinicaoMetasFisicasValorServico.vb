' Declares a disposable contract for DefinicaoMetasFisicasValorViewModel records. It offers add,
' update and remove, PPA and LDO variants of removal and listing by id, and two extinction
' operations, one for PPA and one for LDO.
Imports VBLibrary

Public Interface IDefinicaoMetasFisicasValorServico
    Inherits IDisposable

    Function Adicionar(definicaoMetasFisicasValorviewModel As DefinicaoMetasFisicasValorViewModel, parDataBasePPA As DAODatabase) As DefinicaoMetasFisicasValorViewModel

    ''' <summary>
    ''' ids is a single String rather than a list, so the caller formats the set of keys. This
    ''' contract does not fix the separator.
    ''' </summary>
    Function AdicionarExtingueLDO(ids As String, parDataBasePPA As DAODatabase) As Boolean

    Function AdicionarExtinguePPA(ids As String, parDataBasePPA As DAODatabase) As Boolean

    Function Atualizar(definicaoMetasFisicasValorviewModel As DefinicaoMetasFisicasValorViewModel, parDataBasePPA As DAODatabase) As DefinicaoMetasFisicasValorViewModel

    Function Remover(id As Integer, parDatabasePPA As DAODatabase) As Boolean

    Function RemoverMetasFisicasPPA(id As Integer, parDatabasePPA As DAODatabase) As Boolean

    Function RemoverMetasFisicasLDO(id As Integer, parDatabasePPA As DAODatabase) As Boolean

    Function ObterMetasFisicasPPA(id As Integer, parDataBasePPA As DAODatabase) As List(Of DefinicaoMetasFisicasValorViewModel)

    Function ObterMetasFisicasLDO(id As Integer, parDataBasePPA As DAODatabase) As List(Of DefinicaoMetasFisicasValorViewModel)

End Interface
