''' <summary>
''' Which instalments a credit file takes, as the screen's "Emissão" lists them (the list's
''' index): those already sent (Enviado), those still to send (A Enviar), or both.
''' </summary>
Public Enum Emissao
    Output = 0
    Nao_Output = 1
    Ambos = 2
End Enum
