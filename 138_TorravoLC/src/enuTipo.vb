''' <summary>
''' Suspension or cancellation kind, 1 or 2; 0 names neither.
''' </summary>
Public Enum enuTipo
    SUSPENSAO = 1
    Cancelamento = 2
End Enum
