' Holds one row of the PPACC_TCE table as ContaCorrenteTceDAO reads it, one property per column,
' each filled from the container field of the same name.
Imports GARMETIX.Financeira.Dominio

Public Class ContaCorrenteTce
    Public Property cdContaCorrenteTCE As Integer
    Public Property dtAlteracao As Date
    Public Property idSituacao As Short
    Public Property idTipo As Short
    Public Property dsIdentificador As String
    Public Property dsDescricao As String
    Public Property dsFuncao As String
    Public Property cdProtocoloIdentificacao As String
    Public Property idAssunto As Integer
    Public Property idInversaoSaldoCorrente As String
    Public Property flagiIdInversaoSaldoCorrente As String
End Class
