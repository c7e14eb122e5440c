' Implements IContratoDAO without using the database argument: writes store nothing, lookups
' answer from contracts built in code, and the remaining members throw NotImplementedException.
' The keyed Obter rebuilds its three candidate contracts on each call and filters them by unit,
' year and number. Nothing kept between calls, so a contract passed to Adicionar or Atualizar is
' never seen by a later Obter or ObterTodos.
Imports GARMETIX.Financeira.CP.Dominio
Imports System.Collections.Generic
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public Class ContratoDaoMock
    Implements IContratoDAO

    ''' <summary>
    ''' Returns the same instance it received, so no Id or other value is assigned.
    ''' </summary>
    Public Function Adicionar(parContrato As Contrato, parDataBasePPA As VBLibrary.DAODatabase) As Contrato Implements IContratoDAO.Adicionar
        Return parContrato
    End Function

    ''' <summary>
    ''' Does nothing; the update is neither stored nor validated.
    ''' </summary>
    Public Sub Atualizar(parContrato As Contrato, parDataBasePPA As VBLibrary.DAODatabase) Implements IContratoDAO.Atualizar

    End Sub

    ''' <summary>
    ''' Reports success for any key, including keys Obter would not find.
    ''' </summary>
    Public Function Remover(parUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IContratoDAO.Remover
        Return True
    End Function

    Public Function Obter(parUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parDataBasePPA As VBLibrary.DAODatabase) As Contrato Implements IContratoDAO.Obter
        Dim saida = New List(Of Contrato)()
        Dim termosAditivos = New List(Of TermoAditivoContrato)
        termosAditivos.Add(New TermoAditivoContrato)
        ' The year comes from the clock, so this entry matches unit 0, the current year and number
        ' "1".
        saida.Add(New Contrato() With {
                  .Id = 2,
                  .CodigoUnidadeGestora = 0,
                  .Ano = Now.Year,
                  .Numero = "1",
                  .SistemaOrigem = enumSistemaOrigem.FINANCEIRA
                  })
        saida.Add(New Contrato() With {
                  .Id = 1,
                  .CodigoUnidadeGestora = 1,
                  .Ano = 2020,
                  .Numero = "1",
                  .SistemaOrigem = enumSistemaOrigem.FINANCEIRA
                  })
        ' Only this entry sets UnidadeGestora, Fornecedor and an empty Movimento list, and it sets
        ' no Id, so its Id keeps the type's default.
        saida.Add(New Contrato() With {
                  .CodigoUnidadeGestora = 0,
                  .Ano = 2020,
                  .Numero = "2",
                  .UnidadeGestora = New UnidadeGestora(),
                  .Fornecedor = New PPAFornecedor(),
                  .Movimento = New List(Of ContratoMovimento),
                  .SistemaOrigem = enumSistemaOrigem.FINANCEIRA
                  })
        ' Example: (1, 2020, "1") returns the entry with Id 1, and (0, 2020, "2") returns the
        ' third entry. Any other key, such as (1, 2020, "2"), gives Nothing through
        ' FirstOrDefault.
        Return saida.Where(Function(w) w.CodigoUnidadeGestora = parUnidadeGestora AndAlso w.Ano = parAnoContrato AndAlso w.Numero = parNumeroContrato).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Lookup by numeric id is not supported here and throws on every call.
    ''' </summary>
    Public Function Obter(contratoID As Integer, parDatabasePPA As DAODatabase) As Contrato Implements IContratoDAO.Obter
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Returns three contracts under unit 1, year 2020, with numbers "1" to "3" and Ids 1 to 3.
    ''' This set differs from the one Obter searches, so (1, 2020, "2") is listed here while Obter
    ''' returns Nothing for it.
    ''' </summary>
    Public Function ObterTodos(parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of Contrato) Implements IContratoDAO.ObterTodos
        Return New List(Of Contrato) From {
        New Contrato With {
        .Id = 1,
        .CodigoUnidadeGestora = 1,
        .Ano = 2020,
        .Numero = "1"
        },
        New Contrato With {
        .Id = 2,
        .CodigoUnidadeGestora = 1,
        .Ano = 2020,
        .Numero = "2"
        },
        New Contrato With {
        .Id = 3,
        .CodigoUnidadeGestora = 1,
        .Ano = 2020,
        .Numero = "3"
        }}

    End Function

    Public Function ExisteContrato(parUnidadeGestora As Integer,
                                   parAnoContrato As Integer,
                                   parNumeroContrato As String,
                                   parDataBasePPA As DAODatabase) As Boolean Implements IContratoDAO.ExisteContrato
        Throw New NotImplementedException()
    End Function

    Public Function AtualizarDataTerminoContrato(parCodigoUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parDataTerminoTermoAditivo As Date, parDataBasePPA As DAODatabase) As Object Implements IContratoDAO.AtualizarDataTerminoContrato
        Throw New NotImplementedException()
    End Function
End Class
