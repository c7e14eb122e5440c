' Answers expense queries with fixed values. Only ObterPorCodigo looks at an argument, the expense
' code, to pick among four prebuilt results. The unit, database and other arguments are ignored
' everywhere, and each call creates new objects. Disposal follows the common two-method pattern,
' with nothing to release.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class DespesaDaoMock
    Implements IDespesaDao

    ''' <summary>
    ''' Left empty because nothing is held. It is Overridable so a derived class can release its own
    ''' resources when Dispose calls it with True.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)

    End Sub

    ''' <summary>
    ''' Runs the overridable cleanup first, then suppresses finalization.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Chooses by parcdDespesa alone. For example, 341 yields CodigoFonteRecurso 574 with natureza
    ''' "3.3.90.39.47.00.00". Properties not set in a branch keep their Despesa defaults.
    ''' </summary>
    Public Function ObterPorCodigo(parcdUnidadeGestora As Short, parcdDespesa As Integer, parDataBaseMovto As DAODatabase) As Despesa Implements IDespesaDao.ObterPorCodigo
        If (parcdDespesa = 1) Then
            Return New Despesa() With {
                .CodigoDespesa = parcdDespesa,
                .CodigoNaturezaDespesa = "3.3.90.39.86.00.00"
                }
        ElseIf (parcdDespesa = 2) Then
            Return New Despesa() With {
                .CodigoDespesa = parcdDespesa,
                .CodigoNaturezaDespesa = "3.3.90.39.47.00.00"
                }
        ElseIf (parcdDespesa = 341) Then
            Return New Despesa() With {
                .CodigoDespesa = parcdDespesa,
                .CodigoFonteRecurso = 574,
                .CodigoNaturezaDespesa = "3.3.90.39.47.00.00"
                }
        Else
            ' Every other code, for example 5, gets natureza "3.3.90.92.88.00.00" and
            ' TipoTransferencia 3160.
            Return New Despesa() With {
                .CodigoDespesa = parcdDespesa,
                .CodigoNaturezaDespesa = "3.3.90.92.88.00.00",
                .TipoTransferencia = 3160
                }
        End If
    End Function

    Public Function ObterTipoDotacao(cdDespesa As Integer, cdUnidadeGestora As Integer, db As DAODatabase) As Integer Implements IDespesaDao.ObterTipoDotacao
        Return 10
    End Function

    Public Function ExisteDespesaSecundaria(cdDespesaSecundaria As Integer, unidadeGestora As Short, db As DAODatabase) As Boolean Implements IDespesaDao.ExisteDespesaSecundaria
        Return True
    End Function

    Public Function ObterTipoDotacaoFromDataViewSecundaria(cdDespesa As Integer, cdUnidadeGestora As Integer, db As DAODatabase) As Integer Implements IDespesaDao.ObterTipoDotacaoFromDataViewSecundaria
        Return 1
    End Function

    ''' <summary>
    ''' The list holds one default-constructed Despesa, not parDespesa.
    ''' </summary>
    Public Function ObterListaDespesasDesdobradas(parDespesa As Despesa, parDataBaseMovto As DAODatabase) As ICollection(Of Despesa) Implements IDespesaDao.ObterListaDespesasDesdobradas
        Return New List(Of Despesa) From {New Despesa()}
    End Function
End Class
