' Declares one query that returns a collection of DespesaPorFuncoesOCDE for a date range, a group
' string and a PPA prefix string.
Imports System
Imports GARMETIX.Financeira.PL.Dominio
Imports VBLibrary

Public Interface IDespesaPorFuncoesOCDEDAO
    Inherits IDisposable

    Function Obter(parDtInicial As Date, parDtFinal As Date, parGrupoUG As String, parDatabaseCPE As VBLibrary.DAODatabase, parPrefixoPPA As String) As System.Collections.Generic.ICollection(Of GARMETIX.Financeira.PL.Dominio.DespesaPorFuncoesOCDE)

End Interface
