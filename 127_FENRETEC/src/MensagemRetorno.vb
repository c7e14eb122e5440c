''' <summary>
''' Holds a returned message as a numeric code and text, plus an Id, in plain get/set properties.
''' </summary>
Public Class MensagemRetorno

#Region " Campos "

    Private _Id As Integer
    Private _codigo As Integer
    Private _mensagem As String

#End Region

#Region " Propriedades "

    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
        End Set
    End Property

    Public Property Codigo() As Integer
        Get
            Return _codigo
        End Get
        Set(ByVal value As Integer)
            _codigo = value
        End Set
    End Property

    Public Property Mensagem() As String
        Get
            Return _mensagem
        End Get
        Set(ByVal value As String)
            _mensagem = value
        End Set
    End Property

#End Region

#Region " Construtores "

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Fills Codigo and Mensagem through their properties; Id keeps its default of 0.
    ''' </summary>
    Public Sub New(ByVal parCodigo As Integer, ByVal parMensagem As String)
        Me.Codigo = parCodigo
        Me.Mensagem = parMensagem
    End Sub

#End Region

End Class
