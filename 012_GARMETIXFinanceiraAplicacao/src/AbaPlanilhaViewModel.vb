' Holds one spreadsheet tab for display: its name, its position index and whether it is shown.
Imports GARMETIX.Financeira.Dominio

Public Class AbaPlanilhaViewModel
        Public Property Nome As String
        Public Property Indice As Short
        Public Property Visivel As Boolean

    Public Sub New(parNome As String, parIndice As Short, parVisivel As Boolean)
        Nome = parNome
        Indice = parIndice
        Visivel = parVisivel
    End Sub
End Class
