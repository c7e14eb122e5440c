''' <summary>
''' Two integration states numbered from 1: Pendente 1, Ativado 2.
''' </summary>
Public Enum StatusIntegracaoCM
    <System.ComponentModel.Description("Pendente")>
    PENDENTE = 1

    <System.ComponentModel.Description("Ativado")>
    ATIVADO = 2

End Enum
