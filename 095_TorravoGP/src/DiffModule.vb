Imports System.Reflection

''' <summary>
''' One property whose value differs between two records: the values as the change log writes
''' them (dates dd/MM/yyyy, empty for none).
''' </summary>
Public Class DiffResult
    Public Property [Property] As PropertyInfo
    Public Property OriginalValue As Object
    Public Property CurrentValue As Object

    Public ReadOnly Property FormatedOriginalValue As String
        Get
            Return Formata(OriginalValue)
        End Get
    End Property

    Public ReadOnly Property FormatedCurrentValue As String
        Get
            Return Formata(CurrentValue)
        End Get
    End Property

    Private Shared Function Formata(ByVal valor As Object) As String
        If valor Is Nothing OrElse IsDBNull(valor) Then Return ""
        If TypeOf valor Is Date Then
            Dim data = CDate(valor)
            Return If(data = Nothing, "", data.ToString("dd/MM/yyyy"))
        End If
        Return valor.ToString()
    End Function
End Class

''' <summary>
''' Compares two records of one model property by property (the public readable ones of T), for
''' the detailed change log of the movement screens.
''' </summary>
Public Module DiffModule

    Public Function Diff(Of T)(ByVal atual As T, ByVal original As T) As List(Of DiffResult)
        Dim resultado As New List(Of DiffResult)
        If atual Is Nothing OrElse original Is Nothing Then Return resultado

        For Each propriedade In GetType(T).GetProperties(BindingFlags.Public Or BindingFlags.Instance)
            If Not propriedade.CanRead OrElse propriedade.GetIndexParameters().Length > 0 Then Continue For
            Dim valorAtual = propriedade.GetValue(atual, Nothing)
            Dim valorOriginal = propriedade.GetValue(original, Nothing)
            If Not Object.Equals(valorAtual, valorOriginal) Then
                resultado.Add(New DiffResult With {.Property = propriedade, .OriginalValue = valorOriginal, .CurrentValue = valorAtual})
            End If
        Next

        Return resultado
    End Function

End Module
