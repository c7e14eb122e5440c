' Describes a salary verba: its description, validity range, a difference-calculation flag and a
' movement start date.
Namespace GP.Dominio
Public Class ParametrizacaoVerbasSalario
    Public Property CodVerba As Integer
    Public Property DescricaoVerba As String
    Public Property ValidadeDe As Date
    Public Property ValidadeAte As Date
    Public Property CalcularDiferenca As Boolean
    Public Property DataInicioMovimento As Date
End Class
End Namespace
