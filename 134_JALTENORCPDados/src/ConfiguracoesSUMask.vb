''' <summary>
''' Picks the auto-complete date for the mask settings: the base result when the stored exercise
''' year equals today's year, else FugObterUltimoDiaMes for today's month in that year.
''' </summary>
Public Class ConfiguracoesSUMask
    Inherits SUControls.SUMaskSettings

    Private glfExercicio As Integer

    Public Sub New(parExercicio As Integer)
        glfExercicio = parExercicio
    End Sub

    Public Overrides Function AutoCompleteDate() As Date
        If glfExercicio = Today.Year Then
            AutoCompleteDate = MyBase.AutoCompleteDate()
        Else
            AutoCompleteDate = FugObterUltimoDiaMes(Today.Month, CType(glfExercicio, Short))
        End If
    End Function
End Class
