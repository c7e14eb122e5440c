Imports [AS].Comum

Partial Public Class clsDocumentosExigidosRepository

    ''' <summary>How many qualification documents the process requires (its DocumentosExigidos rows).</summary>
    Public Shared Function GetQtdDocumentosExigidosProcesso(processo As clsProcessoLicitatorio) As Integer
        Return CInt(supValorSQLParametros("SELECT COUNT(*) FROM DocumentosExigidos WHERE dtAnoProcesso = ? AND nrProcesso = ? AND cdTipoProcesso = ?",
                                          glbDataBaseODBC, processo.DtAnoProcesso, processo.NrProcesso, processo.cdTipoProcesso))
    End Function

End Class

Partial Public Class clsDocumentosFornecidosRepository

    ''' <summary>How many documents the supplier has given for the process (its DocumentosFornecidos rows).</summary>
    Public Shared Function GetQtdDocumentosFornecidos(processo As clsProcessoLicitatorio, cdFornecedor As Integer) As Integer
        Return CInt(supValorSQLParametros("SELECT COUNT(*) FROM DocumentosFornecidos WHERE dtAnoProcesso = ? AND nrProcesso = ? AND cdTipoProcesso = ? AND cdFornecedor = ?",
                                          glbDataBaseODBC, processo.DtAnoProcesso, processo.NrProcesso, processo.cdTipoProcesso, cdFornecedor))
    End Function

End Class
