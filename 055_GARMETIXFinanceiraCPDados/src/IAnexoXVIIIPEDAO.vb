' Declares four reads of AnexoXVIIIPEDTO lists: expense and revenue for education, and expense and
' revenue for health. Each read covers a range of months.
Imports GARMETIX.Financeira.CP.Dominio
Imports System.Collections.Generic

''' <summary>
''' None of these methods takes a database argument, and the interface is not IDisposable, so the
''' connection has to come from the implementation itself.
''' </summary>
Public Interface IAnexoXVIIIPEDAO

    Function ObterValoresDespesaEducacao(ByVal parDtMesInicial As Short, ByVal parDtMesFinal As Short) As List(Of AnexoXVIIIPEDTO)
    Function ObterValoresReceitaEducacao(ByVal parDtMesInicial As Short, ByVal parDtMesFinal As Short) As List(Of AnexoXVIIIPEDTO)
    Function ObterValoresDespesaSaude(ByVal parDtMesInicial As Short, ByVal parDtMesFinal As Short) As List(Of AnexoXVIIIPEDTO)
    Function ObterValoresReceitaSaude(ByVal parDtMesInicial As Short, ByVal parDtMesFinal As Short) As List(Of AnexoXVIIIPEDTO)

End Interface
