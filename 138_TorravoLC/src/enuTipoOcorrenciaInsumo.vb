''' <summary>
''' INSCON_OCORRENCIA.CODIGO of a commitment request's reserve annulled, as the commitment queries read it.
''' </summary>
Public Enum enuTipoOcorrenciaInsumo
    ' No file gives its number: the next after enuOcorrenciaINSCON's 1 to 20.
    Anulacao = 21
End Enum
