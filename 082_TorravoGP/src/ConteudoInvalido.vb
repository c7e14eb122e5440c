' Holds four integer identifiers and an append-only list of invalid-content strings that are read
' back by index.
Imports GP.Dominio
Imports VBLibrary

Public Class ConteudoInvalido
    Public id As Integer,
           Funcionalidade As Integer,
           Grupo As Integer,
           Subgrupo As Integer,
           Campo As Integer

    Private ConteudosInvalidos() As String

    Private Sub Class_Initialize_VB6()

        ReDim ConteudosInvalidos(0)

    End Sub

    Public Sub AddConteudoInvalido(strConteudoInvalido As String)
        ' The array always ends in one spare slot. The new string fills that slot, then the array
        ' grows by one to open the next.
        ConteudosInvalidos(VB6ArrayMethods.UBound6(ConteudosInvalidos, 1)) = strConteudoInvalido
        ReDim Preserve ConteudosInvalidos(VB6ArrayMethods.UBound6(ConteudosInvalidos, 1) + 1)
    End Sub

    Public Function GetQuantidadeItens() As Int16
        ' Yields the last filled index, not the count: two adds give 1, and none gives -1.
        GetQuantidadeItens = VB6ArrayMethods.UBound6(ConteudosInvalidos, 1) - 1
    End Function

    Public Function GetItemByIndex(Indice As Int16) As String
        GetItemByIndex = ConteudosInvalidos(Indice)
    End Function

    Public Sub New()
        Class_Initialize_VB6()
    End Sub
End Class
