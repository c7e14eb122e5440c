''' <summary>
''' Supplier priority: 1 NaoSeEnquadra, 2 Local, 3 Regional; zero is unnamed.
''' </summary>
Public Enum enuTipoPrioridadeFornecedor
    NaoSeEnquadra = 1
    Local = 2
    Regional = 3
End Enum
