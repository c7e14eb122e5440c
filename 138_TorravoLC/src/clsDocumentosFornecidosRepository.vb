''' <summary>
''' Plain holder for one document a supplier provided for habilitação; both dates are nullable, so
''' either may be absent.
''' </summary>
Public Class clsDocumentosFornecidosRepository

    Public Class clsDocumentoFornecido
        Public cdFornecedor As Integer
        Public tpHabilitacao As Integer
        Public cdHabilitacao As Integer
        Public dtEmissao As Date?
        Public dtValidade As Date?
        Public nrCertidao As String
    End Class

End Class
