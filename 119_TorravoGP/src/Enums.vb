''' <summary>
''' Two code lists with explicit values numbered consecutively from 1.
''' </summary>
Public Enum enuSituacao
    enuAtivo = 1
    enuAposentado = 2
    enuCedidoDe = 3
    enuCedidoPara = 4
    enuDemitido = 5
    enuEncerLotacao = 6
    enuExonerado = 7
    enuFalecido = 8
    enuFimCessao = 9
    enuLicSemVcto = 10
    enuLicSaudeSup15dias = 11
    enuReformado = 12
    enuTransfReserva = 13
End Enum
''' <summary>
''' Numbering starts at 1, so a default zero value matches no member.
''' </summary>
Public Enum enuTpCritica
    enuCritica = 1
    enuCriticaImpeditiva = 2
    enuCriticaImpeditivaCPF = 3
End Enum
