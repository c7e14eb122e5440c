''' <summary>
''' Holds one record made of an integer Id, an integer SeqNumero and a DataImportacao timestamp.
''' Each value sits behind a property that reads and writes its private field with no checks, and
''' the empty constructor leaves the integers at 0 and the date at the default Date value.
''' </summary>
Public Class ArquivoSeq

#Region "ATRIBUTOS"

    Private _Id As Integer

    Private _SeqNumero As Integer

    Private _DataImportacao As DateTime

#End Region

#Region "PROPRIEDADES"

    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set
            _Id = value
        End Set
    End Property

    Public Property SeqNumero() As Integer
        Get
            Return _SeqNumero
        End Get
        Set
            _SeqNumero = value
        End Set
    End Property

    Public Property DataImportacao() As Date
        Get
            Return _DataImportacao
        End Get
        Set
            _DataImportacao = value
        End Set
    End Property

#End Region

#Region "CONSTRUTORES"

    Public Sub New()

    End Sub

#End Region

End Class
