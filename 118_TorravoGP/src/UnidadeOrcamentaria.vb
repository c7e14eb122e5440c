''' <summary>
''' Holds a Codigo and Descricao pair of strings behind unchecked read/write properties. The empty
''' constructor leaves both as Nothing until they are assigned.
''' </summary>
Public Class UnidadeOrcamentaria

#Region "ATRIBUTOS"

    Private _Codigo As String

    Private _Descricao As String

#End Region

#Region "PROPRIEDADES"

    Public Property Codigo() As String
        Get
            Return _Codigo
        End Get
        Set
            _Codigo = value
        End Set
    End Property

    Public Property Descricao() As String
        Get
            Return _Descricao
        End Get
        Set
            _Descricao = value
        End Set
    End Property

#End Region

#Region "CONSTRUTORES"

    Public Sub New()

    End Sub

#End Region

End Class
