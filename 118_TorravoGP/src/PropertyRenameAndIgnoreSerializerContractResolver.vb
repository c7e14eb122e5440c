Imports System.Reflection
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Serialization

''' <summary>
''' Serializes the payload DTOs with some properties written under another name, as each DTO
''' registers them (RootJSonDto.RenameProperties) before serializing.
''' </summary>
Public Class PropertyRenameAndIgnoreSerializerContractResolver
    Inherits DefaultContractResolver

    Private ReadOnly glfRenomeados As New Dictionary(Of Type, Dictionary(Of String, String))

    ''' <summary>Writes the property parPropriedade of parTipo as parNovoNome.</summary>
    Public Sub RenameProperty(ByVal parTipo As Type, ByVal parPropriedade As String, ByVal parNovoNome As String)
        If Not glfRenomeados.ContainsKey(parTipo) Then
            glfRenomeados(parTipo) = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        End If
        glfRenomeados(parTipo)(parPropriedade) = parNovoNome
    End Sub

    Protected Overrides Function CreateProperty(ByVal member As MemberInfo, ByVal memberSerialization As MemberSerialization) As JsonProperty
        Dim propriedade = MyBase.CreateProperty(member, memberSerialization)
        Dim nomes As Dictionary(Of String, String) = Nothing
        Dim novoNome As String = Nothing
        If glfRenomeados.TryGetValue(propriedade.DeclaringType, nomes) AndAlso nomes.TryGetValue(propriedade.PropertyName, novoNome) Then
            propriedade.PropertyName = novoNome
        End If
        Return propriedade
    End Function
End Class
