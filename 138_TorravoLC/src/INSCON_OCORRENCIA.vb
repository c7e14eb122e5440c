''' <summary>
''' INSCON_OCORRENCIA.CODIGO of a reservation zeroed in CP for want of balance: the code that
''' enuOcorrenciaINSCON leaves free between 18 and 20.
''' </summary>
Public Enum INSCON_OCORRENCIA
    RESERVA_ZERADA_SEM_SALDO = 19
End Enum
