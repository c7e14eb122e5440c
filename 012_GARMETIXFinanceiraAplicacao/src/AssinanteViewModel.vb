''' <summary>
''' Pairs a signer's code and name with a linked person and a signature-line text.
''' </summary>
Public Class AssinanteViewModel
#Region "Propriedades"
    Public Property Codigo As Integer
    Public Property Nome As String
    Public Property CodigoPessoa As Integer
    Public Property Pessoa As PPAPessoaViewModel
    Public Property LinhaAssinatura As String
#End Region

End Class
