''' <summary>
''' Audesp password kinds for process, ajuste and aditivo, numbered 1 to 3.
''' </summary>
Public Enum enuTipoSenhaAudesp
    tpProcesso = 1
    tpAjuste = 2
    tpTermoAditivo = 3
End Enum
