' Stands in for IExtratoBancarioDao with fixed bank statements and no database. Obter returns a
' single statement. The two list queries return the same three statements whatever filter is
' passed. Adicionar and Remover only report success. Most dates are offsets from the current
' clock, so the windows move with the time the test runs.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

''' <summary>
''' Each query builds new objects, so changes a caller makes to a returned statement do not carry
''' over to later calls.
''' </summary>
Public Class ExtratoBancarioDaoMock
    Implements IExtratoBancarioDao

    Private disposedValue As Boolean

#Region "IDisposable pattern"

    ''' <summary>
    ''' Does nothing, so Dispose only suppresses finalization and the mock remains usable
    ''' afterwards.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Ignores parId and always returns product 4 with final balance 5235. The statement covers now
    ''' to now+20 days, and the movement window, now+1 to now+10, lies inside it.
    ''' </summary>
    Public Function Obter(parId As Integer, parDataBaseMvto As DAODatabase) As ExtratoBancario Implements IExtratoBancarioDao.Obter
        Return New ExtratoBancario() With {
            .IdProdutoFinanceiro = 4,
            .DataInicial = DateTime.Now,
            .DataFinal = DateTime.Now.AddDays(20),
            .DataImportacao = DateTime.Now,
            .CodigoUsuario = 1,
            .ValorSaldoFinal = 5235,
            .DataInicialMovimentacao = DateTime.Now.AddDays(1),
            .DataFinalMovimentacao = DateTime.Now.AddDays(10)
            }
    End Function

    ''' <summary>
    ''' Ignores the filter statement. It returns products 1, 2 and 3 with balances 5235, 6235 and
    ''' 7235. The second entry's dates are string literals converted to Date implicitly, so how they
    ''' are read depends on the current culture's date format. The other two entries are relative to
    ''' now.
    ''' </summary>
    Public Function ObterExtratoBancario(parExtratoBancario As ExtratoBancario, parDataBaseMvto As DAODatabase) As ICollection(Of ExtratoBancario) Implements IExtratoBancarioDao.ObterExtratoBancario
        Return New List(Of ExtratoBancario)() From {
            New ExtratoBancario() With {
                .IdProdutoFinanceiro = 1,
                .DataInicial = DateTime.Now,
                .DataFinal = DateTime.Now.AddDays(20),
                .DataImportacao = DateTime.Now,
                .CodigoUsuario = 1,
                .ValorSaldoFinal = 5235,
                .DataInicialMovimentacao = DateTime.Now.AddDays(1),
                .DataFinalMovimentacao = DateTime.Now.AddDays(10)
            },
            New ExtratoBancario() With {
                .IdProdutoFinanceiro = 2,
                .DataInicial = "03/01/2021",
                .DataFinal = "10/01/2021",
                .DataImportacao = DateTime.Now,
                .CodigoUsuario = 1,
                .ValorSaldoFinal = 6235,
                .DataInicialMovimentacao = "04/01/2021",
                .DataFinalMovimentacao = "08/01/2021"
            },
            New ExtratoBancario() With {
                .IdProdutoFinanceiro = 3,
                .DataInicial = DateTime.Now,
                .DataFinal = DateTime.Now.AddDays(20),
                .DataImportacao = DateTime.Now,
                .CodigoUsuario = 1,
                .ValorSaldoFinal = 7235,
                .DataInicialMovimentacao = DateTime.Now.AddDays(4),
                .DataFinalMovimentacao = DateTime.Now.AddDays(18)
            }
        }
    End Function

    ''' <summary>
    ''' Returns the same three statements as ObterExtratoBancario. The movement dates of the
    ''' statement passed in do not filter anything.
    ''' </summary>
    Public Function ObterExtratoBancarioPelaDataMovimentacao(parExtratoBancario As ExtratoBancario, parDataBaseMvto As DAODatabase) As ICollection(Of ExtratoBancario) Implements IExtratoBancarioDao.ObterExtratoBancarioPelaDataMovimentacao
        Return New List(Of ExtratoBancario)() From {
                New ExtratoBancario() With {
                    .IdProdutoFinanceiro = 1,
                    .DataInicial = DateTime.Now,
                    .DataFinal = DateTime.Now.AddDays(20),
                    .DataImportacao = DateTime.Now,
                    .CodigoUsuario = 1,
                    .ValorSaldoFinal = 5235,
                    .DataInicialMovimentacao = DateTime.Now.AddDays(1),
                    .DataFinalMovimentacao = DateTime.Now.AddDays(10)
                },
                New ExtratoBancario() With {
                    .IdProdutoFinanceiro = 2,
                    .DataInicial = "03/01/2021",
                    .DataFinal = "10/01/2021",
                    .DataImportacao = DateTime.Now,
                    .CodigoUsuario = 1,
                    .ValorSaldoFinal = 6235,
                    .DataInicialMovimentacao = "04/01/2021",
                    .DataFinalMovimentacao = "08/01/2021"
                },
                New ExtratoBancario() With {
                    .IdProdutoFinanceiro = 3,
                    .DataInicial = DateTime.Now,
                    .DataFinal = DateTime.Now.AddDays(20),
                    .DataImportacao = DateTime.Now,
                    .CodigoUsuario = 1,
                    .ValorSaldoFinal = 7235,
                    .DataInicialMovimentacao = DateTime.Now.AddDays(4),
                    .DataFinalMovimentacao = DateTime.Now.AddDays(18)
                }
            }
    End Function

    ''' <summary>
    ''' Always returns 1, as if the inserted statement got id 1, whatever is passed.
    ''' </summary>
    Public Function Adicionar(parExtratoBancario As ExtratoBancario, parDataBaseMvto As DAODatabase) As Integer Implements IExtratoBancarioDao.Adicionar
        Return 1
    End Function

    ''' <summary>
    ''' Always returns True and removes nothing.
    ''' </summary>
    Public Function Remover(parExtratoBancario As ExtratoBancario, parDataBaseMvto As DAODatabase) As Boolean Implements IExtratoBancarioDao.Remover
        Return True
    End Function
End Class
