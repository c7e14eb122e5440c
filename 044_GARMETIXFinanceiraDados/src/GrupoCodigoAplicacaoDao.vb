Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' Reads application code groups from GrupoCodigoAplicacao.
''' </summary>
Public Class GrupoCodigoAplicacaoDao
    Implements IGrupoCodigoAplicacaoDao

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

    ''' <summary>
    ''' The Integer key is appended unquoted. No match returns Nothing.
    ''' </summary>
    Public Function Obter(parCodigo As Integer, parDataBaseMovto As DAODatabase) As GrupoCodigoAplicacao Implements IGrupoCodigoAplicacaoDao.Obter
        Dim SQL As String

        SQL = "SELECT *" &
            "  FROM GrupoCodigoAplicacao" &
            " WHERE cdGrupoCodigoAplicacao = " & parCodigo
        Obter = supEnumeraSQL(Of GrupoCodigoAplicacao)(SQL, 512, parDataBaseMovto).FirstOrDefault
    End Function

    Public Function ObterSQLConsulta() As String Implements IGrupoCodigoAplicacaoDao.ObterSQLConsulta
        ' The list also carries ANO from dtAnoExercicioGrupo. With no year filter, groups from
        ' every year appear.
        ObterSQLConsulta = "SELECT cdGrupoCodigoAplicacao CODIGO, dsGrupoCodigoAplicacao DESCRICAO, dtAnoExercicioGrupo ANO" &
                           "  FROM GrupoCodigoAplicacao " &
                           " ORDER BY cdGrupoCodigoAplicacao"
    End Function

End Class
