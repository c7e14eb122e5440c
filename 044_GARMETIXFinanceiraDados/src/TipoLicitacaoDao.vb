' Reads TIPOLICITACAO rows either by cdTipoLicitacao or by cdTipoLicitacaoOrdem, and supplies a
' lookup query for selection lists.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class TipoLicitacaoDao
    Implements ITipoLicitacaoDao

#Region "IDisposable Support"
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    Public Function Obter(parcdTipoLicitacao As Integer, parDataBaseCPC As DAODatabase) As TipoLicitacao Implements ITipoLicitacaoDao.Obter
        Dim SQL As String

        SQL = "SELECT * " &
            "  FROM TIPOLICITACAO" &
            " WHERE cdTipoLicitacao = " & parcdTipoLicitacao
        Obter = supEnumeraSQL(Of TipoLicitacao)(SQL, 512, parDataBaseCPC).FirstOrDefault
    End Function

    ''' <summary>
    ''' Matches cdTipoLicitacaoOrdem, not cdTipoLicitacao, and returns Nothing when no row has that
    ''' number.
    ''' </summary>
    Public Function ObterPorOrdem(parOrdem As Integer, parDataBaseCPC As DAODatabase) As TipoLicitacao Implements ITipoLicitacaoDao.ObterPorOrdem
        Dim SQL As String

        SQL = "SELECT * " &
            "  FROM TIPOLICITACAO" &
            " WHERE cdTipoLicitacaoOrdem = " & parOrdem
        ObterPorOrdem = supEnumeraSQL(Of TipoLicitacao)(SQL, 512, parDataBaseCPC).FirstOrDefault
    End Function

    Public Function ObterSQLConsulta() As String Implements ITipoLicitacaoDao.ObterSQLConsulta
        ' The CODIGO shown here is cdTipoLicitacaoOrdem, so a value picked from this lookup is
        ' resolved with ObterPorOrdem, not Obter.
        ObterSQLConsulta = "SELECT cdTipoLicitacaoOrdem CODIGO, dsTipoLicitacao DESCRICAO" &
                           " FROM TipoLicitacao" &
                           " ORDER BY cdTipoLicitacaoOrdem"
    End Function

End Class
