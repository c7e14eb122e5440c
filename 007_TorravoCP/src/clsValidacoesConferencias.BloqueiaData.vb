Partial Public Class clsValidacoesConferencias

    ' idImpeditivo of a rule's period (PPARegrasValidacoesPeriodos): -1 blocks the month's closing, 0 only
    ' warns, the values DescricaoTipoRegra reads as "Impeditiva" and "Advertência" (enuTipoRegra).
    Friend Enum enuBloqueiaData As System.Int32
        Bloqueia = enuTipoRegra.enuImpeditiva
        NaoBloqueia = enuTipoRegra.enuAdvertencia
    End Enum

End Class
