''' <summary>
''' Holds one Anexo06 line as five plain properties. Each property reads and writes its own private
''' field with no checks or conversion, so a caller gets back exactly what was set.
''' </summary>
Public Class Anexo06LinhaViewModel
#Region "Membros privados"
    ''' <summary>
    ''' Integer fields start at 0 and string fields at Nothing until set, so an unset Descricao,
    ''' Tipo or Analitica reads as Nothing rather than as an empty string.
    ''' </summary>
    Private _Exercicio As Integer
    Private _NumeroLinha As Integer
    Private _Descricao As String
    Private _Tipo As String
    Private _Analitica As String
#End Region

#Region "Propriedades"
    Public Property Exercicio() As Integer
        Get
            Return _Exercicio
        End Get
        Set(ByVal value As Integer)
            _Exercicio = Value
        End Set
    End Property
    Public Property NumeroLinha() As Integer
        Get
            Return _NumeroLinha
        End Get
        Set(ByVal value As Integer)
            _NumeroLinha = Value
        End Set
    End Property
    Public Property Descricao() As String
        Get
            Return _Descricao
        End Get
        Set(ByVal value As String)
            _Descricao = Value
        End Set
    End Property
    Public Property Tipo() As String
        Get
            Return _Tipo
        End Get
        Set(ByVal value As String)
            _Tipo = Value
        End Set
    End Property
    Public Property Analitica() As String
        Get
            Return _Analitica
        End Get
        Set(ByVal value As String)
            _Analitica = Value
        End Set
    End Property
#End Region
End Class
