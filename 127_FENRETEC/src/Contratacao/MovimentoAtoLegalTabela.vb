' One cargo's act start date and update code, keyed by CdCargo.
Namespace Contratacao
Public Class MovimentoAtoLegalTabela

    Public Property DtInicioValidade As DateTime
    Public Property CdAtualizacaoCargo As Int32
    Public Property CdCargo As String

End Class
End Namespace
