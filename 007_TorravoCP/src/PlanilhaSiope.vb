''' <summary>
''' Holds a spreadsheet id and a directory path, which starts as an empty string. Naturezas is
''' created with the object and is exposed read-only, so callers fill that collection through the
''' returned reference and cannot replace it.
''' </summary>
Public Class PlanilhaSiope

    Public ReadOnly Property Naturezas As Collection
        Get
            Return glfColecaoNaturezas
        End Get
    End Property

    Private glfColecaoNaturezas As New Collection
    Private glfIdPlanilha As Integer
    Private glfDiretorioSistemaSIOPE As String = ""

    Public Property IdPlanilha As Integer
        Get
            Return glfIdPlanilha
        End Get
        Set
            glfIdPlanilha = Value
        End Set
    End Property
    Public Property DiretorioSistemaSIOPE As String
        Get
            Return glfDiretorioSistemaSIOPE
        End Get
        Set
            glfDiretorioSistemaSIOPE = Value
        End Set
    End Property
End Class
