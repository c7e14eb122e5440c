' Pairs an INSS benefit-species code with its description, with no logic.
Namespace GP.Dominio
Public Class TipoEspecieBeneficioInssModel

    Public Property CdEspecieBeneficioINSS As Integer
    Public Property DsEspecieBeneficioINSS As String

End Class
End Namespace
