' Loads the PPALancamentoPadronizado row of one lancamento that is in force at a given date,
' meaning the version with the greatest dtVigencia not after that date. CarregaSQL_PA fills a
' clsContainer with the result. The caller checks EOF to tell that no version exists on or before
' the date.
Imports VBLibrary
Public Class LanContabilPadronizadoDAO

    Function Obter(paridLancamento As Integer, parDtVigencia As Date) As SULibrary.clsContainer

        Dim sql As String
        Dim lRst As New SULibrary.clsContainer

        sql = "SELECT Lancamento.idLancamento, Lancamento.dtVigencia, Lancamento.dsLancamento, Lancamento.idTipoCredito "
        ' The correlated subquery picks the latest version not after the date: with versions A
        ' earlier than B, a date between them returns A, and a date before A returns no row. The
        ' aliases TipoContabilizacaoCredito and TipoContabilizacaoDebito are the column names the
        ' service reads.
        Call CarregaSQL_PA(
               sql & ",Lancamento.cdContaCredito TipoContabilizacaoCredito, Lancamento.idTipoDebito " &
               ",Lancamento.cdContaDebito TipoContabilizacaoDebito, Lancamento.idSituacao " &
               "  FROM PPALancamentoPadronizado Lancamento" &
               " WHERE Lancamento.idLancamento = " & paridLancamento & "" &
               "   AND Lancamento.dtVigencia = (SELECT MAX(Vigencia.dtVigencia) dtVigencia " &
               "                                  FROM PPALancamentoPadronizado Vigencia " &
               "                                 WHERE Vigencia.idLancamento = Lancamento.idLancamento " &
               "                                   AND Vigencia.dtVigencia <= " & modFuncoesString.funSQLAjustaData(parDtVigencia) & ")", lRst, False)

        Obter = lRst
        lRst = Nothing
    End Function

End Class
