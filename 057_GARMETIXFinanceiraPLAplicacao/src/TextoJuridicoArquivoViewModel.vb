''' <summary>
''' Stores an Id, two Integer reference ids (idTextoJuridico and idArquivoAnexado), a Nome String
''' and a Natureza Integer code, each behind a private field with no validation. The ids default to
''' 0 and Nome to Nothing, so an unassigned reference cannot be told apart from an explicit id of 0.
''' TextoJuridicoViewModel also has a Natureza Integer, and nothing here keeps the two in step.
''' </summary>
Public Class TextoJuridicoArquivoViewModel

    Private _Id As Integer
    Public Property Id() As Integer
        Get
            Return Me._Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
        End Set
    End Property

    Private _idTextoJuridico As Integer
    Public Property idTextoJuridico() As Integer
        Get
            Return Me._idTextoJuridico
        End Get
        Set(ByVal value As Integer)
            _idTextoJuridico = value
        End Set
    End Property


    Private _Nome As String
    Public Property Nome As String
        Get
            Return Me._Nome
        End Get
        Set(ByVal value As String)
            _Nome = value
        End Set
    End Property


    Private _Natureza As Integer
    Public Property Natureza As Integer
        Get
            Return Me._Natureza
        End Get
        Set(ByVal value As Integer)
            _Natureza = value
        End Set
    End Property


    Private _idArquivoAnexado As Integer
    Public Property idArquivoAnexado As Integer
        Get
            Return Me._idArquivoAnexado
        End Get
        Set(ByVal value As Integer)
            _idArquivoAnexado = value
        End Set
    End Property

End Class
