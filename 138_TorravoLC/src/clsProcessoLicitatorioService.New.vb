Imports [AS].Comum

Partial Public Class clsProcessoLicitatorioService

    ''' <summary>
    ''' Whether a stored process may change its bidding law: only a kind that Lei 14.133 may apply to
    ''' (as TipoProcessoPermiteAplicarLeiLicitacao14133 says), and only while it has no stage after its
    ''' notice, i.e. no bidder registered for it yet (PROPONENTE).
    ''' </summary>
    Private Shared Function PermiteAlterarLeiLicitacao(ByVal anoProcesso As Int16, ByVal codigoTipoProcesso As modEnuProcessoLC.enuTipoProcesso, ByVal numeroProcesso As Int32,
                                                       ByVal codigoTipoModalidade As modEnuProcessoLC.enuTipoModalidade, ByVal codigoTipoCredenciamento As modEnuProcessoLC.enuTipoCredenciamento) As Boolean
        If Not TipoProcessoPermiteAplicarLeiLicitacao14133(codigoTipoProcesso, codigoTipoModalidade, codigoTipoCredenciamento) Then Return False
        Return supValorSQLParametros("SELECT COUNT(*) FROM PROPONENTE WHERE dtAnoProcesso = ? AND cdTipoProcesso = ? AND nrProcesso = ?",
                                     glbDataBaseODBC, anoProcesso, CShort(codigoTipoProcesso), numeroProcesso) = 0
    End Function

End Class
