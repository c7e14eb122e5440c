' Supplies IDespesaPorFuncoesOCDEDAO with a fixed expense breakdown. Obter builds and returns a
' new list of eleven DespesaPorFuncoesOCDE rows, no matter which dates, UG group, database or
' prefix it is given. Rows 701 through 710 carry ten times their position in every amount column,
' and a final row 999 carries zeros. Disposal only sets a flag and suppresses finalization, so no
' call order is required.
Imports GARMETIX.Financeira.PL.Dominio

Public Class DespesaPorFuncoesOCDEDAOMock
    Implements IDespesaPorFuncoesOCDEDAO

    ''' <summary>
    ''' All five parameters are ignored, so callers get the same rows for any period. A fresh list
    ''' is built on each call, so changes a caller makes to it do not carry over to the next call.
    ''' </summary>
    Public Function Obter(parDtInicial As Date, parDtFinal As Date, parGrupoUG As String, parDatabaseCPE As VBLibrary.DAODatabase, parPrefixoPPA As String) As System.Collections.Generic.ICollection(Of Dominio.DespesaPorFuncoesOCDE) Implements IDespesaPorFuncoesOCDEDAO.Obter
        Dim retorno As New List(Of Dominio.DespesaPorFuncoesOCDE)
        ' Each row puts one value in DotacaoInicial, DotacaoAtualizada, Empenhado, Liquidado and
        ' Pago. For example, 701 gets 10 in all five and 710 gets 100, so each column sums to 550
        ' over rows 701 to 710.
        retorno.Add(New Dominio.DespesaPorFuncoesOCDE With {.Codigo = 701, .Descricao = "Serviços públicos gerais", .DotacaoInicial = 10, .DotacaoAtualizada = 10, .Empenhado = 10, .Liquidado = 10, .Pago = 10})
        retorno.Add(New Dominio.DespesaPorFuncoesOCDE With {.Codigo = 702, .Descricao = "Defesa", .DotacaoInicial = 20, .DotacaoAtualizada = 20, .Empenhado = 20, .Liquidado = 20, .Pago = 20})
        retorno.Add(New Dominio.DespesaPorFuncoesOCDE With {.Codigo = 703, .Descricao = "Ordem pública e segurança", .DotacaoInicial = 30, .DotacaoAtualizada = 30, .Empenhado = 30, .Liquidado = 30, .Pago = 30})
        retorno.Add(New Dominio.DespesaPorFuncoesOCDE With {.Codigo = 704, .Descricao = "Assuntos econômicos", .DotacaoInicial = 40, .DotacaoAtualizada = 40, .Empenhado = 40, .Liquidado = 40, .Pago = 40})
        retorno.Add(New Dominio.DespesaPorFuncoesOCDE With {.Codigo = 705, .Descricao = "Proteção ambiental", .DotacaoInicial = 50, .DotacaoAtualizada = 50, .Empenhado = 50, .Liquidado = 50, .Pago = 50})
        retorno.Add(New Dominio.DespesaPorFuncoesOCDE With {.Codigo = 706, .Descricao = "Habitação e serviços comunitários", .DotacaoInicial = 60, .DotacaoAtualizada = 60, .Empenhado = 60, .Liquidado = 60, .Pago = 60})
        retorno.Add(New Dominio.DespesaPorFuncoesOCDE With {.Codigo = 707, .Descricao = "Saúde", .DotacaoInicial = 70, .DotacaoAtualizada = 70, .Empenhado = 70, .Liquidado = 70, .Pago = 70})
        retorno.Add(New Dominio.DespesaPorFuncoesOCDE With {.Codigo = 708, .Descricao = "Lazer, cultura e religião", .DotacaoInicial = 80, .DotacaoAtualizada = 80, .Empenhado = 80, .Liquidado = 80, .Pago = 80})
        retorno.Add(New Dominio.DespesaPorFuncoesOCDE With {.Codigo = 709, .Descricao = "Educação", .DotacaoInicial = 90, .DotacaoAtualizada = 90, .Empenhado = 90, .Liquidado = 90, .Pago = 90})
        retorno.Add(New Dominio.DespesaPorFuncoesOCDE With {.Codigo = 710, .Descricao = "Proteção social", .DotacaoInicial = 100, .DotacaoAtualizada = 100, .Empenhado = 100, .Liquidado = 100, .Pago = 100})
        ' Code 999 is the only row with zero in every amount, so it adds nothing to any total.
        retorno.Add(New Dominio.DespesaPorFuncoesOCDE With {.Codigo = 999, .Descricao = "Reserva de Contigência", .DotacaoInicial = 0, .DotacaoAtualizada = 0, .Empenhado = 0, .Liquidado = 0, .Pago = 0})
        Return retorno
    End Function

#Region " IDisposable Support "

    Private disposedValue As Boolean ' Para detectar chamadas redundantes

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Setting the flag on the first call makes repeated Dispose calls do nothing more; there
        ' is no resource to release.
        If Not Me.disposedValue Then
            Me.disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza em Dispose(disposing As Boolean).
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
