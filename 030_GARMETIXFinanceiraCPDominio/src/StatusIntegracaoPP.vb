''' <summary>
''' Same two states as StatusIntegracaoCM, but numbered from 0.
''' </summary>
Public Enum StatusIntegracaoPP
    <System.ComponentModel.Description("Pendente")>
    PENDENTE = 0

    <System.ComponentModel.Description("Ativado")>
    ATIVADO = 1

End Enum
