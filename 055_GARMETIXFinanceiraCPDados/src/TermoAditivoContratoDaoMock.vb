' Implements ITermoAditivoContratoDAO with amendments built in code on each call and no storage
' behind the database argument. Adicionar, ObterTodos and the id-based ObterPorContrato ignore
' their inputs and return amendments tied to contract unit 1, year 2020, number "1". The key-based
' ObterPorContrato filters its own two-contract list and flattens their amendment lists. Writes
' have no effect, the existence check always answers True, and Obter always returns an object. The
' key-based ObterPorContrato is therefore the only member that can yield an empty result.
Imports GARMETIX.Financeira.CP.Dominio
Imports System
Imports VBLibrary
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public Class TermoAditivoContratoDaoMock
    Implements ITermoAditivoContratoDAO

    ''' <summary>
    ''' Empty hook of the dispose pattern; the class holds nothing to release.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub
    Public Sub Dispose() Implements ITermoAditivoContratoDAO.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Discards the given amendment and returns a new one with Id 1 and number "1". A caller that
    ''' reads back the result sees these values, not its own.
    ''' </summary>
    Public Function Adicionar(parTermoAditivo As TermoAditivoContrato,
                              parDataBasePPA As DAODatabase) As TermoAditivoContrato Implements ITermoAditivoContratoDAO.Adicionar
        Return New TermoAditivoContrato With {
            .Id = 1,
            .Numero = "1",
            .Contrato = New Contrato With {
                .CodigoUnidadeGestora = 1,
                .Ano = 2020,
                .Numero = "1"
            }
        }
    End Function
    ''' <summary>
    ''' No effect; the amendment is neither stored nor checked.
    ''' </summary>
    Public Sub Atualizar(parTermoAditivo As TermoAditivoContrato,
                         parDataBasePPA As DAODatabase) Implements ITermoAditivoContratoDAO.Atualizar

    End Sub
    ''' <summary>
    ''' Returns True for any key.
    ''' </summary>
    Public Function Remover(parUnidadeGestora As Integer,
                            parAnoContrato As Integer,
                            parNumeroContrato As String,
                            parNumeroTermoAditivo As String,
                            parDataBasePPA As DAODatabase) As Boolean Implements ITermoAditivoContratoDAO.Remover
        Return True
    End Function
    ''' <summary>
    ''' Returns a new amendment for any key with only Id 1 set, so Numero and Contrato keep their
    ''' defaults.
    ''' </summary>
    Public Function Obter(parUnidadeGestora As Integer,
                          parAnoContrato As Integer,
                          parNumeroContrato As String,
                          parNumeroTermoAditivo As String,
                          parDataBasePPA As DAODatabase) As TermoAditivoContrato Implements ITermoAditivoContratoDAO.Obter
        Return New TermoAditivoContrato With {
            .Id = 1
        }
    End Function
    ''' <summary>
    ''' Returns three amendments with Ids and numbers 1 to 3. Each holds its own Contrato instance
    ''' with the same key, so the contracts are equal in value but are different references.
    ''' </summary>
    Public Function ObterTodos(parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of TermoAditivoContrato) Implements ITermoAditivoContratoDAO.ObterTodos
        Return New List(Of TermoAditivoContrato) From {
        New TermoAditivoContrato With {
        .Id = 1,
        .Numero = "1",
        .Contrato = New Contrato With {
            .CodigoUnidadeGestora = 1,
            .Ano = 2020,
            .Numero = "1"
        }
        },
        New TermoAditivoContrato With {
        .Id = 2,
        .Numero = "2",
        .Contrato = New Contrato With {
            .CodigoUnidadeGestora = 1,
            .Ano = 2020,
            .Numero = "1"
        }
        },
        New TermoAditivoContrato With {
        .Id = 3,
        .Numero = "3",
        .Contrato = New Contrato With {
            .CodigoUnidadeGestora = 1,
            .Ano = 2020,
            .Numero = "1"
        }
        }
        }
    End Function

    ''' <summary>
    ''' Returns True for any key, including keys that ObterTodos does not list.
    ''' </summary>
    Public Function ExisteTermoAditivoContrato(parUnidadeGestora As Integer,
                                               parAnoContrato As Integer,
                                               parNumeroContrato As String,
                                               parNumeroTermo As String,
                                               parDataBasePPA As DAODatabase) As Boolean Implements ITermoAditivoContratoDAO.ExisteTermoAditivoContrato
        Return True
    End Function


    ''' <summary>
    ''' contratoId is ignored, and the result has the same content as ObterTodos.
    ''' </summary>
    Public Function ObterPorContrato(contratoId As Integer, parDataBasePPA As DAODatabase) As IEnumerable(Of TermoAditivoContrato) Implements ITermoAditivoContratoDAO.ObterPorContrato
        Return New List(Of TermoAditivoContrato) From
        {
        New TermoAditivoContrato With {
        .Id = 1,
        .Numero = "1",
        .Contrato = New Contrato With {
            .CodigoUnidadeGestora = 1,
            .Ano = 2020,
            .Numero = "1"
        }
        },
        New TermoAditivoContrato With {
        .Id = 2,
        .Numero = "2",
        .Contrato = New Contrato With {
            .CodigoUnidadeGestora = 1,
            .Ano = 2020,
            .Numero = "1"
        }
        },
        New TermoAditivoContrato With {
        .Id = 3,
        .Numero = "3",
        .Contrato = New Contrato With {
            .CodigoUnidadeGestora = 1,
            .Ano = 2020,
            .Numero = "1"
        }
        }
        }
    End Function




    Public Function ObterPorContrato(parUnidadeGestora As Integer,
                                     parAnoContrato As Integer,
                                     parNumeroContrato As String,
                                     parDataBasePPA As DAODatabase) As IEnumerable(Of TermoAditivoContrato) Implements ITermoAditivoContratoDAO.ObterPorContrato
        ' Only the second contract gets an amendment list; the first leaves TermosAditivos unset.
        Dim data = New List(Of Contrato)()
        Dim termosAditivos = New List(Of TermoAditivoContrato)
        ' This single blank amendment is the only element the method can return.
        termosAditivos.Add(New TermoAditivoContrato)
        data.Add(New Contrato() With {
                 .CodigoUnidadeGestora = 0,
                 .Ano = 2020,
                 .Numero = "1"
                 })
        data.Add(New Contrato() With {
                    .CodigoUnidadeGestora = 0,
                    .Ano = 2020,
                    .Numero = "2",
                    .TermosAditivos = termosAditivos
                 })
        ' Example: (0, 2020, "2") matches the second contract and yields its one blank amendment,
        ' while (1, 2020, "1") matches nothing and yields an empty sequence. The query is
        ' deferred, so filtering runs only when the caller enumerates the result.
        Dim saida = data.Where(Function(w) w.CodigoUnidadeGestora = parUnidadeGestora AndAlso w.Ano = parAnoContrato AndAlso w.Numero = parNumeroContrato). _
            SelectMany(Function(s) s.TermosAditivos)
        Return saida

    End Function

End Class
