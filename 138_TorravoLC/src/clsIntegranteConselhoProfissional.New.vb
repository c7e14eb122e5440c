Partial Public Class clsIntegranteConselhoProfissional

    ''' <summary>A member's professional-council registrations (the member's list, as the indexer reads it).</summary>
    Public Function ListaPorFiltro(pIDIntegrante As Integer) As List(Of clsIntegranteConselhoProfissional)
        Return RetornaListaConselhoProfissionalPorIntegrante(pIDIntegrante)
    End Function

End Class
