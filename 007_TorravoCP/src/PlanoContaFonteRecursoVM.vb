' Data holder pairing a ledger account with fund-source details, a validation switch, the issuing
' document's source code and a message.
Imports GARMETIX.Financeira.Dominio

Public Class PlanoContaFonteRecursoVM
    Public Property CodigoContaContabil() As Integer
    Public Property ExecutarValidacaoFonteRecurso() As Boolean
    Public Property CodigoFonteRecursoEmissaoDocumento() As Integer
    Public Property FonteRecursoDTO() As FonteRecursoDTO

    Public Property Mensagem() As String
End Class
