' Declares the per-exercise mapping of funding sources. Adicionar stores one mapping, and
' ObterFonteConsignacao lists the mappings for one consignment source within an exercise. It
' inherits IDisposable.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Dados
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' The contract of FonteRecursoDEPARAServico, as its members implement it.
''' </summary>
Public Interface IFonteRecursoDEPARAServico
    Inherits IDisposable

    Function Adicionar(parFonteRecursoDePara As FonteRecursoDEPARAViewModel, parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Remover is keyed only by exercise, not by a single mapping.
    ''' </summary>
    Function Remover(parExercicio As Short, parDataBasePPA As DAODatabase) As Boolean
    Function ObterFonteConsignacao(parExercicio As Short, parcdFonteConsignacao As Integer, parPrefixoSql As String, parDataBasePPA As DAODatabase) As List(Of FonteRecursoDEPARAViewModel)

End Interface
