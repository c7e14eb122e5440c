''' <summary>
''' Treats the REINF integration as active for any fiscal year from 2021 onward, so 2020 gives False
''' and 2021 gives True.
''' </summary>
Public class ParametrosIntegracaoREINF

    Public Function IntegracaoReinfAtiva(parExercicio as short) As Boolean
        Return parExercicio >= 2021
    End Function

End Class
