Imports GARMETIX.Financeira.Utils

''' <summary>
''' Entidade IntegracaoGPApropriacao
''' </summary>
''' <remarks></remarks>
Public Class IntegracaoGPApropriacaoViewModel

    ''' <summary>
    ''' Atributo de Código
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Codigo() As Integer

    ''' <summary>
    ''' Atributo de Id da Apropriação
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Id() As Integer

    ''' <summary>
    ''' Atributo de Descrição da Apropriação
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Descricao() As String

    ''' <summary>
    ''' The services build this view model through AutoMapper, which creates it with this empty
    ''' constructor and then sets each property.
    ''' </summary>
    Public Sub New()
    End Sub

End Class
