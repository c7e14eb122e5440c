''' <summary>
''' 2: Processo
''' 3: Contrato
''' 4: Termo Aditivo
''' </summary>
Public Enum enuProcessoContrato
    ''' <summary>
    ''' Numbering starts at 2; values 0 and 1 name no member.
    ''' </summary>
    enuProcesso = 2
    enuContrato = 3
    enuTermoAditivo = 4
End Enum
