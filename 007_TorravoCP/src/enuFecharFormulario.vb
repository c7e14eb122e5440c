''' <summary>
''' Yes/No choice for closing a form; by default numbering Sim is 0 and Nao is 1.
''' </summary>
Public Enum enuFecharFormulario
    Sim
    Nao
End Enum
