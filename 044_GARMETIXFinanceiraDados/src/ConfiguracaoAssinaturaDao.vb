' Reads the signers configured for one report and one unit-management group in the current
' exercise year, and each row carries its configuration's IdImprime flag. The Dispose pair follows
' the standard disposable pattern, but there is nothing to clean up.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary

Public Class ConfiguracaoAssinaturaDao
    Implements IConfiguracaoAssinaturaDao

#Region "IDisposable Support"
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ' Este código adicionado por Visual Basic para implementar corretamente o modelo descartável.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza em Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Function ObterAssinantes(
                parCodigoRelatorio As Integer,
                parCodigoUnidadeGestora As Integer,
                parDataBasePPA As DAODatabase) As ICollection(Of ConfiguracaoAssinaturaAssinante) Implements IConfiguracaoAssinaturaDao.ObterAssinantes

        Dim sSQL As String

        ' The join yields one row per signer of each matching configuration. The year is not a
        ' parameter: it comes from ParametrosSistema.Exercicio, so the same call returns different
        ' signers when that year changes.
        sSQL = "SELECT CAA.*, CA.IdImprime " &
               "  FROM ConfiguracaoAssinatura CA" &
               " INNER JOIN ConfiguracaoAssinaturaAssinante CAA ON (CAA.cdConfiguracaoAssinatura = CA.cdConfiguracaoAssinatura)" &
               $" WHERE CA.cdGrupoUnidadeGestora = {parCodigoUnidadeGestora}" &
               $"   AND CA.cdRelatorio = {parCodigoRelatorio}" &
               $"   AND CA.dtAnoExercicio = {ParametrosSistema.Exercicio}"

        Return supEnumeraSQL(Of ConfiguracaoAssinaturaAssinante)(sSQL, dbAppLibrary.dblCompact, parDataBasePPA).ToList
    End Function

#End Region

End Class
