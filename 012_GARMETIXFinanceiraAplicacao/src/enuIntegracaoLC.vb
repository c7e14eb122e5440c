Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Forma de integração com o GARMETIX LC gravada nos parâmetros (idIntegracao), nos códigos de
''' enuFormaIntegracaoLC.
''' </summary>
Public Enum enuIntegracaoLC As Integer
    NaoUtiliza = enuFormaIntegracaoLC.enuFormaIntegracaoLC_NaoUtiliza
    IntegracaoViaRedeGovLC = enuFormaIntegracaoLC.enuFormaIntegracaoLC_UtilizaEmRede
End Enum
