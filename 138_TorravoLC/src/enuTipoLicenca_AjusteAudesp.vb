''' <summary>
''' Four environmental licence kinds numbered 1 to 4; zero names none of them.
''' </summary>
Public Enum enuTipoLicenca_AjusteAudesp
    LicencaPrevia = 1
    LicencaInstalacao = 2
    LicencaOperacao = 3
    AutorizacaoAmbiental = 4
End Enum
