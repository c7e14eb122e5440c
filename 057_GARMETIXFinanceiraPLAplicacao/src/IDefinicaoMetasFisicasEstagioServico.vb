' Declares a disposable contract for DefinicaoMetasFisicasEstagioViewModel records: add, update,
' remove, and paired PPA and LDO variants of removal and listing. All of these are keyed by an
' integer id and use the caller's database.
Imports VBLibrary

Public Interface IDefinicaoMetasFisicasEstagioServico
    Inherits IDisposable

    Function Adicionar(definicaoMetasFisicasEstagioviewModel As DefinicaoMetasFisicasEstagioViewModel, parDataBasePPA As DAODatabase) As DefinicaoMetasFisicasEstagioViewModel

    Function Atualizar(definicaoMetasFisicasEstagioviewModel As DefinicaoMetasFisicasEstagioViewModel, parDataBasePPA As DAODatabase) As DefinicaoMetasFisicasEstagioViewModel

    Function Remover(id As Integer, parDatabasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' Remover, RemoverMetasFisicasLDO and RemoverMetasFisicasPPA share one signature, so calling
    ''' the wrong one still compiles.
    ''' </summary>
    Function RemoverMetasFisicasLDO(id As Integer, parDatabasePPA As DAODatabase) As Boolean

    Function RemoverMetasFisicasPPA(id As Integer, parDatabasePPA As DAODatabase) As Boolean

    Function ObterMetasFisicasPPA(id As Integer, parDataBasePPA As DAODatabase) As List(Of DefinicaoMetasFisicasEstagioViewModel)

    Function ObterMetasFisicasLDO(id As Integer, parDataBasePPA As DAODatabase) As List(Of DefinicaoMetasFisicasEstagioViewModel)

End Interface
