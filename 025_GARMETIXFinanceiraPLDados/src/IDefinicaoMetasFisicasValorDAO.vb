' Declares the data-access contract for DefinicaoMetasFisicasValor records, mirroring the stage
' contract with PPA and LDO variants for removal and retrieval. It also adds two extinguish
' operations that take several ids at once. Each call receives the DAODatabase to use, and
' implementations are IDisposable.
Imports System
Imports GARMETIX.Financeira.PL.Dominio
Imports VBLibrary
Imports SULibrary

Public Interface IDefinicaoMetasFisicasValorDAO
    Inherits IDisposable

    Function Atualizar(obj As GARMETIX.Financeira.PL.Dominio.DefinicaoMetasFisicasValor, parDataBasePPA As VBLibrary.DAODatabase) As Boolean
    Function Adicionar(obj As GARMETIX.Financeira.PL.Dominio.DefinicaoMetasFisicasValor, parDataBasePPA As VBLibrary.DAODatabase) As Boolean
    ''' <summary>
    ''' The ids arrive packed into one String rather than a collection, so the caller must format
    ''' them the way the implementation expects to parse them.
    ''' </summary>
    Function AdicionarExtinguePPA(IDs As String, parDataBasePPA As VBLibrary.DAODatabase) As Boolean
    Function AdicionarExtingueLDO(IDs As String, parDataBasePPA As VBLibrary.DAODatabase) As Boolean
    Function Remover(id As Integer, parDatabasePPA As DAODatabase) As Boolean
    Function RemoverMetasFisicasPPA(id As Integer, parDatabasePPA As DAODatabase) As Boolean
    Function RemoverMetasFisicasLDO(id As Integer, parDatabasePPA As DAODatabase) As Boolean

    Function ObterMetasFisicasPPA(id As Integer, parDataBasePPA As VBLibrary.DAODatabase) As System.Collections.Generic.List(Of GARMETIX.Financeira.PL.Dominio.DefinicaoMetasFisicasValor)
    Function ObterMetasFisicasLDO(id As Integer, parDataBasePPA As VBLibrary.DAODatabase) As System.Collections.Generic.List(Of GARMETIX.Financeira.PL.Dominio.DefinicaoMetasFisicasValor)

End Interface
