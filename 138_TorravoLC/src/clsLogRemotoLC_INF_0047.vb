' Sends one log entry holding the exercise year and the inconsistency count, both supplied as text
' to the constructor.
Imports System.Runtime.CompilerServices
Imports [AS].Comum
Imports SULibrary

Public Class clsLogRemotoLC_INF_0047
    Inherits clsLogRemoto

    Private Property qtdInconsistencias As String
    Private Property dtAnoExercicio As String

    Public Sub New(_dtAnoExercicio As String, _qtdInconsistencias As String)
        MyBase.New("LC_INF_0047")
        dtAnoExercicio = _dtAnoExercicio
        qtdInconsistencias = _qtdInconsistencias
    End Sub

    ''' <summary>
    ''' Adds both text fields to glfContainer, which has to exist before this runs, then inserts one
    ''' record carrying the stored constructor values.
    ''' </summary>
    Protected Overrides Sub MontaContainer()
        glfContainer.AddField("Exercicio", enuContainerDataType.edtTexto)
        glfContainer.AddField("QtdInconsistencias", enuContainerDataType.edtTexto)
        glfContainer.Insert()
        glfContainer.FieldByName("Exercicio").AsString = dtAnoExercicio
        glfContainer.FieldByName("QtdInconsistencias").AsString = qtdInconsistencias
    End Sub
End Class
