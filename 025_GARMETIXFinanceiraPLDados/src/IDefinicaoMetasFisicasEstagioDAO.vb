' Declares the data-access contract for DefinicaoMetasFisicasEstagio records. Beyond generic add,
' update and remove, it splits removal and retrieval into PPA and LDO variants, each keyed by a
' single integer id and each returning a concrete List. Each call receives the DAODatabase to use,
' and implementations are IDisposable.
Imports System
Imports GARMETIX.Financeira.PL.Dominio
Imports VBLibrary

Public Interface IDefinicaoMetasFisicasEstagioDAO
    Inherits IDisposable

    Function Atualizar(obj As GARMETIX.Financeira.PL.Dominio.DefinicaoMetasFisicasEstagio, parDataBasePPA As VBLibrary.DAODatabase) As Boolean
    Function Adicionar(obj As GARMETIX.Financeira.PL.Dominio.DefinicaoMetasFisicasEstagio, parDataBasePPA As VBLibrary.DAODatabase) As Boolean
    Function Remover(id As Integer, parDatabasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Both remove variants take one Integer id, so the caller chooses PPA or LDO by the method it
    ''' calls, not by an argument.
    ''' </summary>
    Function RemoverMetasFisicasLDO(id As Integer, parDatabasePPA As DAODatabase) As Boolean
    Function RemoverMetasFisicasPPA(id As Integer, parDatabasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' Returns a List rather than ICollection, so callers may rely on index access and List
    ''' methods.
    ''' </summary>
    Function ObterMetasFisicasPPA(id As Integer, parDataBasePPA As VBLibrary.DAODatabase) As System.Collections.Generic.List(Of GARMETIX.Financeira.PL.Dominio.DefinicaoMetasFisicasEstagio)
    Function ObterMetasFisicasLDO(id As Integer, parDataBasePPA As VBLibrary.DAODatabase) As System.Collections.Generic.List(Of GARMETIX.Financeira.PL.Dominio.DefinicaoMetasFisicasEstagio)

End Interface
