' Declares disposable storage of FonteRecursoDEPARA mappings by exercise: adding them, removing
' them, and reading the mappings for one consignment source.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports System.Collections.Generic

Public Interface IFonteRecursoDEPARADao

    Inherits IDisposable

    Function Adicionar(ByVal parFonteRecurso As CP.Dominio.FonteRecursoDEPARA, ByVal parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Remover identifies what to delete by exercise alone, with no single-mapping key.
    ''' </summary>
    Function Remover(ByVal parExercicio As Short, ByVal parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' The SQL prefix is passed through to the query, so the caller chooses which schema or table
    ''' prefix is read.
    ''' </summary>
    Function ObterFonteConsignacao(parExercicio As Short, parcdFonteConsignacao As Integer, parPrefixoSQL As String, parDataBasePPA As DAODatabase) As ICollection(Of GARMETIX.Financeira.CP.Dominio.FonteRecursoDEPARA)

End Interface
