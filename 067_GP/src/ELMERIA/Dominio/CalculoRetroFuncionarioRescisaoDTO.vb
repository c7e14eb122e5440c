' Plain data holder pairing an Int32 code with a Decimal Valor.
Imports SU

Namespace GP.Dominio
Public Class CalculoRetroFuncionarioRescisaoDTO
    Public Property VerbaTotalizadoraExercicioAtual As Int32
    Public Property Valor As Decimal
End Class
End Namespace
