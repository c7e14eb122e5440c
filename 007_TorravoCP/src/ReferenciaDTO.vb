''' <summary>
''' Plain data holder for one contabilização reference: its id, validity date, situação, protocol
''' code, description, user, change date and inFixa.
''' </summary>
Public Class ReferenciaDTO

    Public idContabilizacaoReferencia As Short
    Public dtVigencia As Date
    Public idSituacao As Short
    Public cdProtocoloIdentificacao As String = ""
    Public dsReferencia As String = ""
    Public cdUsuario As Short
    Public dtAlteracao As Date
    Public inFixa As Short

End Class
