''' <summary>
''' Processo is 0 here, though enuTipoPublicacao numbers Processo 1 and Contrato 2.
''' </summary>
Public Enum enuTipoTelaPublicacao
    Processo = 0
    Contrato = 1
    ' The names the phase definitions give the process's publication screen.
    Padrao = Processo
    TelaPadrao = Processo
    Publicacao = Processo
    PublicacaoEdital = Processo
    ModalidadeLicitacao = Processo
    IncluirEdital = Processo
    Justificativa = Processo
End Enum
