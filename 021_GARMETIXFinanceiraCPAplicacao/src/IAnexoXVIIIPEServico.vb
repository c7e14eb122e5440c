' Declares two queries that return a clsContainer of health values and of education values for a
' month range given as two Short values. No database is passed in, so the data source belongs to
' the implementation, and the interface does not inherit IDisposable.
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao.ConstantesAnexoXVIIIPE
Imports GARMETIX.Financeira.CP.Aplicacao.ConstantesAnexoXVIIIPE.RegraLinha

''' <summary>
''' The contract of AnexoXVIIIPEServico, as its members implement it.
''' </summary>
Public Interface IAnexoXVIIIPEServico

    Function ObterValoresSaude(parMesInicial As Short, parMesFinal As Short) As clsContainer
    Function ObterValoresEducacao(parMesInicial As Short, parMesFinal As Short) As clsContainer

End Interface
