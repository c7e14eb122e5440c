''' <summary>
''' Holds a registered information code and a list of restrictions, each with code, subject,
''' description, message complement and an impeditive flag kept as text; the list starts as Nothing.
''' </summary>
Public Class RetornoTCESucessoJson

    Public Property codigoRegistroInformacao As String
    Public Property restricoesCONs As List(Of RestricaoCONJson)

    Public Class RestricaoCONJson
        Public Property codigoRestricao As String
        Public Property descricaoAssunto As String
        Public Property descricaoRestricao As String
        Public Property complementoMensagem As String
        Public Property indicativoRestricaoImpeditivo As String
    End Class
End Class
