' Holds the inputs of an MG Anexo 18 report: management unit and its description, PDF output path,
' date range, a previous-year flag and the executable directory.
Imports System

Public Class RelAnexo18MGDto

    Public Sub New()

    End Sub

    Public Property UnidadeGestora As String
    Public Property DescUnidadeGestora As String
    Public Property CaminhoGeracaoPDF As String

    Public Property DataInicial As DateTime
    Public Property DataFinal As DateTime

    Public Property ExercicioAnterior As Boolean
    Public Property DiretorioExecutavel As String

End Class
