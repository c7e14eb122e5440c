''' <summary>
''' Carries transmission filter settings as strings, but keeps controleInterno internally as a
''' Boolean.
''' </summary>
Public Class TransmissaoFiltroDTO

    Public Property caminhoArquivos As String
    Public Property controleInterno As String
        Set(value As String)
            ' CBool normalizes the value: "1" is stored as True and read back as "True".
            _controleInterno = CBool(value)
        End Set
        Get
            Return CStr(_controleInterno)
        End Get
    End Property

    Public Property bimestre As String
    Public Property exercicio As String

    Public Property arquivosTransmitir As List(Of Object)

    Private _controleInterno As Boolean

End Class
