' Mask settings whose auto-completed date comes from FuncoesCalendario.FugObterUltimoDiaMes for
' today's month in the stored year whenever that year isn't today's year; otherwise the base
' default applies.
Imports SUControls

Public Class ConfiguracoesSUMask
    Inherits SUMaskSettings

    Private glfExercicio As Int32

    Public Sub New(parExercicio As Int32)
        glfExercicio = parExercicio
    End Sub

    Public Overrides Function AutoCompleteDate() As Date
        Dim vfData As Date

        If glfExercicio <> Today.Year Then
            vfData = FuncoesCalendario.FugObterUltimoDiaMes(Today.Month, glfExercicio)
        Else
            vfData = MyBase.AutoCompleteDate
        End If

        Return vfData

    End Function
End Class
