' Carries bank, branch and checking-account fields as a serializable record with public fields and
' no behavior.
Imports VBLibrary

<Serializable()>
Public Class ContaCorrenteFornecedorDTO

    Public CodigoBanco As Int16
    Public NumeroAgencia As Int32
    Public DigitoAgencia As String
    Public NomeAgencia As String
    Public NumeroContaCorrente As Decimal
    Public DigitoContaCorrente As String
    Public CodigoTipoContaCorrente As Int32

End Class
