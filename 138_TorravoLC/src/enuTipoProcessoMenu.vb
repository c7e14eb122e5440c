''' <summary>
''' Menu codes for process kinds, spaced in hundreds. The dispensa and inexigibilidade entries are
''' 100 to 300. The competitive modalities run from 410 to 500 in steps of 10, with 415 added.
''' Credenciamento is 600.
''' </summary>
Public Enum enuTipoProcessoMenu
    Mnu_Dispensa_Limite = 100
    Mnu_Dispensa_Justificativa = 200
    Mnu_Inexigibilidade = 300
    Mnu_Concorrencia = 410
    Mnu_Concessao_Concorrencia = 415
    Mnu_Tomada_Preço = 420
    Mnu_Convite = 430
    Mnu_Concurso = 440
    Mnu_Leilao = 450
    Mnu_Alienacao_Concorrência = 460
    Mnu_Alienacao_Tomada_Preço = 470
    Mnu_Pregao = 480
    Mnu_Pregao_RP = 490
    Mnu_Concorrencia_RP = 500
    Mnu_Credenciamento = 600
End Enum
