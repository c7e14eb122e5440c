' Declares disposable storage of JustificativaEmpenho entries attached to a commitment.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary


Public Interface IJustificativaEmpenhoDao
    Inherits IDisposable

    ''' <summary>
    ''' A commitment is keyed by managing unit, issue year and number string. The result is a
    ''' collection, so one commitment can carry several justifications.
    ''' </summary>
    Function ObterDadosJustificativaEmpenho(ByVal cdUnidadeGestora As Integer, ByVal dtAnoEmissao As Short, ByVal nrEmpenho As String, ByVal db As DAODatabase) As ICollection(Of JustificativaEmpenho)
    Function Adicionar(ByVal obj As JustificativaEmpenho, ByVal db As DAODatabase) As Boolean
    Function Atualizar(ByVal obj As JustificativaEmpenho, ByVal db As DAODatabase) As Boolean
    Function Remover(ByVal obj As JustificativaEmpenho, ByVal db As DAODatabase) As Boolean

End Interface
