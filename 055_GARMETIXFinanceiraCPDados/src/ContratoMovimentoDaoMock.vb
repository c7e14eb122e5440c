' Answers ContratoMovimento queries with fixed results and no database access, whatever unit,
' year, number or supplier is passed. Each movement lookup yields two default-constructed objects,
' and ExisteEmpenho always returns True.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Class ContratoMovimentoDaoMock
    Implements IContratoMovimentoDAO

    Function ObterMovimentacaoContrato(ByVal codigoUnidadeGestoraContrato As Integer, ByVal anoContrato As Integer, ByVal numeroContrato As String, ByVal databaseCPE As DAODatabase) As IEnumerable(Of ContratoMovimento) Implements IContratoMovimentoDAO.ObterMovimentacaoContrato

        Dim ls As New List(Of ContratoMovimento)

        ' Both items keep default property values, so callers receive a two-element sequence with
        ' no fields filled in.
        ls.Add(New ContratoMovimento)
        ls.Add(New ContratoMovimento)

        Return ls
    End Function

    Function ExisteEmpenho(parUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parCodigoFornecedor As Integer, ByVal parDatabaseCPE As DAODatabase) As Boolean Implements IContratoMovimentoDAO.ExisteEmpenho
        Return True

    End Function

End Class
