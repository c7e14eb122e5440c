''' <summary>
''' Wraps the engineering-work situations for one period and runs no query of its own. anoMes is the
''' year of InfoArquivo.DataSituacaoObraServicoEngenharia followed by its two-digit month. The
''' situations list comes from clsFENRETEC_ArquivoSituacaoObraServicoEngenhariaRepository,
''' initialized with the same InfoArquivo.
''' </summary>
Public Class clsFENRETEC_ArquivoSituacaoObraServicoEngenhariaEnviarRepository
    Inherits clsPC_RepositoryBase(Of clsFENRETEC_ArquivoSituacaoObraServicoEngenhariaEnviar, clsFENRETEC_InfoArquivoSituacaoObraServicoEngenharia, clsFENRETEC_ArquivoSituacaoObraServicoEngenhariaEnviarRepository)

    Public Overrides Function MontaArquivo() As clsFENRETEC_ArquivoSituacaoObraServicoEngenhariaEnviar
        Return New clsFENRETEC_ArquivoSituacaoObraServicoEngenhariaEnviar() With {
            .anoMes = String.Format("{0}{1}",
                                    Me.InfoArquivo.DataSituacaoObraServicoEngenharia.Year,
                                    Me.InfoArquivo.DataSituacaoObraServicoEngenharia.Month.ToString("00")),
            .situacoes = New clsFENRETEC_ArquivoSituacaoObraServicoEngenhariaRepository().
                Inicializa(Me.InfoArquivo).
                MontaArquivo()
        }
    End Function

    ''' <summary>
    ''' MontaArquivo in this class opens no query and does not call this override.
    ''' </summary>
    Protected Overrides Function MontaSql() As String
        Return String.Empty
    End Function

End Class
