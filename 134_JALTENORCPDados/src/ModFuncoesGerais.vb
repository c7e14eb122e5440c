' Applies SUMask settings built for a given exercise year through SUMask's global settings.
Imports SUControls

Public Module ModFuncoesGerais

    Public Sub SugAjustarConfiguracoesSumask(ByVal parExercicio As Integer)
        SUMask.ApplyGlobalSettings(New ConfiguracoesSUMask(parExercicio))
    End Sub

End Module
