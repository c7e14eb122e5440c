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

End Enum
