''' <summary>
''' User environment entries coded 1 to 12, from Objeto and Rotina to specific forms, bars and
''' panels.
''' </summary>
Public Enum enuTipoAmbienteIntegradoUsuario
    Objeto =1
    Rotina=2
    Sistema=3
    vbaFiltroBars=4
    vbaFiltroItem = 5
    BarsRoteiro = 6
    BarsMenuPrincipal = 7
    frmPregao = 8
    LinhaTempo = 9
    PainelProcesso = 10
    frmTCESP = 11
    AgendaProcessoContrato = 12
End Enum
