''' <summary>
''' Serializable public fields describing a supplier's bank account: the bank code, the branch and
''' the account, each with a separate digit string.
''' </summary>
<Serializable()> _
Public Class ContaCorrenteFornecedorDTO
    Public CodigoBanco As Int16
    Public NumeroAgencia As Integer
    Public DigitoAgencia As String
    Public NomeAgencia As String

    Public NumeroContaCorrente As Decimal
    Public DigitoContaCorrente As String
    Public CodigoTipoContaCorrente As Integer


End Class
