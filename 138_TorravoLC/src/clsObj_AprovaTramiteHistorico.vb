''' <summary>
''' Holds one history entry of an approval step as plain get/set properties, with nothing validated
''' or derived. The values are a sequence number, an authorizer code, the approval date kept as
''' text, a comment, a situation code kept as text and the user's full name.
''' </summary>
Public Class clsObj_AprovaTramiteHistorico
    Private _idSequencia As Integer
    Private _cdAutorizador As Int16
    ''' <summary>
    ''' The approval date is a String, so its format is whatever the caller supplied, and sorting
    ''' these values compares text rather than dates.
    ''' </summary>
    Private _dtAprovacao As String
    Private _dsComentario As String
    Private _idSituacao As String
    Private _NmCompletoUsuario As String

    Public Property idSequencia() As Integer
        Get
            Return Me._idSequencia
        End Get
        Set(value As Integer)
            Me._idSequencia = value
        End Set
    End Property
    Public Property cdAutorizador() As Int16
        Get
            Return Me._cdAutorizador
        End Get
        Set(value As Int16)
            Me._cdAutorizador = value
        End Set
    End Property
    Public Property dtAprovacao() As String
        Get
            Return Me._dtAprovacao
        End Get
        Set(value As String)
            Me._dtAprovacao = value
        End Set
    End Property
    Public Property dsComentario() As String
        Get
            Return Me._dsComentario
        End Get
        Set(value As String)
            Me._dsComentario = value
        End Set
    End Property
    Public Property idSituacao() As String
        Get
            Return Me._idSituacao
        End Get
        Set(value As String)
            Me._idSituacao = value
        End Set
    End Property
    Public Property NmCompletoUsuario() As String
        Get
            Return Me._NmCompletoUsuario
        End Get
        Set(value As String)
            Me._NmCompletoUsuario = value
        End Set
    End Property
End Class
