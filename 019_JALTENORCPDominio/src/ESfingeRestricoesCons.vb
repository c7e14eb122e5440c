''' <summary>
''' Holds one restriction as five strings. Only the code, description and impeditive flag carry
''' clsASColunaAttribute, and the code also sets Tamanho to 8.
''' </summary>
Public Class EsfingeRestricoesCONs
    <Torravo.AS.clsASColunaAttribute("Código", Tamanho:=8)>
    Public Property codigoRestricao As String
    Public Property descricaoAssunto As String
    <Torravo.AS.clsASColunaAttribute("Descrição")>
    Public Property descricaoRestricao As String
    Public Property complementoMensagem As String
    <Torravo.AS.clsASColunaAttribute("Impeditiva")>
    Public Property indicativoRestricaoImpeditivo As String
End Class
