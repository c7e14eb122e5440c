Imports System.ComponentModel

''' <summary>
''' Values 1 to 6 with no zero, so an unset status matches no member.
''' </summary>
Public Enum StatusIntegracaoSiteGDEnum

    <Description("Processando")>
    Processando = 1

    <Description("Aguardando Signatarios")>
    AguardandoSignatarios = 2

    <Description("Aguardando Assinaturas")>
    AguardandoAssinaturas = 3

    <Description("Finalizado")>
    Finalizado = 4

    <Description("Arquivado")>
    Arquivado = 5

    <Description("Cancelado")>
    Cancelado = 6

    ' Names used by the document management service for the site's states: in processing is
    ' processing, published and signed are finished; located continues from 7.
    EmProcessamento = Processando
    Publicado = Finalizado
    Assinado = Finalizado
    <Description("Localizado")>
    Localizado = 7
End Enum
