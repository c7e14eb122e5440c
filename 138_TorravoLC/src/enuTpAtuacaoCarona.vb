''' <summary>
''' How the body takes part in the price registry it joins (carona): the ItemData of cboTP_ATUACAO
''' (fugCarregaCombo_cboTP_ATUACAO).
''' </summary>
Public Enum enuTpAtuacaoCarona
    NaoParticipante = 0
    Participante = 1
End Enum
