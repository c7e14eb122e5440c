''' <summary>
''' Holds one timeline entry made of a date, a description and a list of detail lines.
''' </summary>
Public Class clsItemLinhaTempo

    Public Property ListaDetalhamentoItem As List(Of String)
        Get
            Return _ListaDetalhamentoItem
        End Get
        Set(value As List(Of String))
            _ListaDetalhamentoItem = value
        End Set
    End Property

    Public Property Descricao As String
        Get
            Return _Descricao
        End Get
        Set(value As String)
            _Descricao = value
        End Set
    End Property

    Public Property Data As DateTime
        Get
            Return _Data
        End Get
        Set(value As DateTime)
            _Data = value
        End Set
    End Property


    ''' <summary>
    ''' Creating the list here lets callers add detail lines without a null check, while Data stays
    ''' DateTime.MinValue and Descricao stays Nothing until they are set.
    ''' </summary>
    Public Sub New()
        Me.ListaDetalhamentoItem = New List(Of String)
    End Sub

    Private _ListaDetalhamentoItem As List(Of String)
    Private _Descricao As String
    Private _Data As DateTime

End Class
