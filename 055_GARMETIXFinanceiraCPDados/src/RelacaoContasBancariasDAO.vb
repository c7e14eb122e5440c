' Lists analytic accounts that have bank details, together with the bank name. Each account also
' gets the dsFuncao of its hierarchy ancestor with the highest cdNivelContabil among those with
' non-empty text. ObterTodos builds one query, runs it through supEnumeraSQL on the given database
' and returns the rows as a list, ordered by bank code and then account level.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary
Public Class RelacaoContasBancariasDAO
    Implements IRelacaoContasBancariasDao

    ''' <summary>
    ''' The inner joins drop accounts without a DATAVIEW_CONTA_CORRENTE row or whose bank code has
    ''' no PPABanco row, and an account with several current accounts yields several rows. Only
    ''' accounts in cdGrupoAssunto 1 or 2 are kept. parListacdUnidadeGestora follows "IN" directly,
    ''' so it must carry its own parentheses, e.g. "(3,5)", and accounts linked to 9999 pass
    ''' regardless. parRestricaoFiltro is inserted verbatim before ORDER BY, so it must be empty or
    ''' start with " AND ".
    ''' </summary>
    Public Function ObterTodos(ByVal parListacdUnidadeGestora As String, ByVal parRestricaoFiltro As String, ByVal parDatabaseMvto As DAODatabase) As ICollection(Of RelacaoContasBancarias) Implements IRelacaoContasBancariasDao.ObterTodos
        Return supEnumeraSQL(Of RelacaoContasBancarias)("SELECT Conta.cdContaContabil, Conta.cdNivelContabil, Conta.dsConta," _
                        & "     (SELECT TOP 1 ContaPai.dsFuncao" _
                        & "        FROM DATAVIEW_CONTA_CONTABIL ContaPai" _
                        & "       INNER JOIN DATAVIEW_HIERARQUIA_PLANO_CONTA Hierarquia ON Hierarquia.cdContaContabilPai = ContaPai.cdContaContabil" _
                        & "       WHERE ContaPai.dsFuncao <> '' " _
                        & "         AND Hierarquia.cdContaContabil = Conta.cdContaContabil" _
                        & "       ORDER BY ContaPai.cdNivelContabil DESC) dsFuncao," _
                        & "     DadosBancarios.cdBanco, DadosBancarios.cdAgencia, DadosBancarios.dgAgencia, DadosBancarios.cdContaCorrente, DadosBancarios.dgContaCorrente, " _
                        & "     Banco.nmBanco" _
                        & "     FROM DATAVIEW_CONTA_CONTABIL Conta" _
                        & "     INNER JOIN DATAVIEW_CONTA_CORRENTE DadosBancarios ON (Conta.cdContaContabil = DadosBancarios.cdContaContabil)" _
                        & "     INNER JOIN " & ParametrosSistema.PrefixoPPA & "PPA.dbo.PPABanco Banco ON (Banco.cdBanco = DadosBancarios.cdBanco)" _
                        & "     WHERE Conta.idTipoConta = 'A'" _
                        & "       AND Conta.cdContaContabil IN (SELECT cdContaContabil FROM DATAVIEW_GRUPO_ASSUNTO WHERE cdGrupoAssunto in (1,2))" _
                        & "       AND (Conta.cdUGVinculada = 9999 OR " _
                        & "            Conta.cdUGVinculada IN " & parListacdUnidadeGestora & ")" _
                        & parRestricaoFiltro _
                        & "     ORDER BY DadosBancarios.cdBanco, Conta.cdNivelContabil", 512, parDatabaseMvto).ToList()
    End Function

#Region "IDisposable Support"

    ''' <summary>
    ''' The class holds no fields, so disposal only suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

#End Region
End Class
