' Handles FonteRecursoDEPARA data without storage. Adicionar and Remover only return True, and
' ObterFonteConsignacao returns a single fixed row. As nothing is kept, an added entry never
' appears in query results, and Remover leaves that row in place. Disposal uses the standard
' pattern with an empty Dispose(Boolean).
Imports System
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports System.Data.SqlClient

Public Class FonteRecursoDEPARADaoMock
    Implements IFonteRecursoDEPARADao, IDisposable


    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Function Adicionar(parFonteRecurso As FonteRecursoDEPARA, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IFonteRecursoDEPARADao.Adicionar
        Return True
    End Function

    Function Remover(parExercicio As Short, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IFonteRecursoDEPARADao.Remover
        Return True

    End Function

    Public Function ObterFonteConsignacao(parExercicio As Short, parcdFonteConsignacao As Integer, ByVal parPrefixoSql As String, ByVal parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of FonteRecursoDEPARA) Implements IFonteRecursoDEPARADao.ObterFonteConsignacao

        Dim ls As New List(Of FonteRecursoDEPARA)

        ' Exercicio 2020, DE 1 and PARA 8001 come back even when parExercicio,
        ' parcdFonteConsignacao or parPrefixoSql ask for other values.
        ls.Add(New FonteRecursoDEPARA With {.Id = 1, .Exercicio = 2020, .cdFonteRecursoDE = 1, .cdFonterecursoPARA = 8001})

        Return ls
    End Function


End Class
