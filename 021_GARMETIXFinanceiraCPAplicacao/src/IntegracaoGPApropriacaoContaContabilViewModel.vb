Imports GARMETIX.Financeira.Utils

''' <summary>
''' Entidade IntegracaoGPApropriacaoContaContabil
''' </summary>
''' <remarks></remarks>
Public Class IntegracaoGPApropriacaoContaContabilViewModel

    ''' <summary>
    ''' Atributo de Código da Unidade Gestora
    ''' </summary>
    Public Property CodigoUnidadeGestora() As Integer

    ''' <summary>
    ''' Atributo de Id da Apropriação
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Id() As Integer

    ''' <summary>
    ''' Atributo de nível contábil
    ''' </summary>
    ''' <remarks></remarks>
    Public Property NivelContabil() As String

    ''' <summary>
    ''' The services build this view model through AutoMapper, which creates it with this empty
    ''' constructor and then sets each property.
    ''' </summary>
    Public Sub New()
    End Sub

End Class
