' Holds four containers for an Anexo 12 report (revenue, expense and two restos sets), all unset
' until a caller assigns them.
Imports SULibrary

Public Class RelAnexo12ContainerDto
    Public Sub New()


    End Sub

    Public Property DadosReceita As clsContainer
    Public Property DadosDespesa As clsContainer

    Public Property DadosRestosPNP As clsContainer
    Public Property DadosRestosPP As clsContainer

End Class
