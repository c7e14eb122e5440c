''' <summary>
''' Classe para deserializar o JSON dos municípios retornado pela API de localidades do IBGE
''' </summary>
Public Class MunicipioBacenJSON
#Region "Propriedades"
    Public Property id As Integer
    Public Property nome As String
    Public Property microrregiao As MicrorregiaoJSON
#End Region

    ''' <summary>A microrregião do município.</summary>
    Public Class MicrorregiaoJSON
        Public Property id As Integer
        Public Property nome As String
        Public Property mesorregiao As MesorregiaoJSON
    End Class

    ''' <summary>A mesorregião da microrregião.</summary>
    Public Class MesorregiaoJSON
        Public Property id As Integer
        Public Property nome As String
        Public Property UF As UFJSON
    End Class

    ''' <summary>A unidade da federação da mesorregião.</summary>
    Public Class UFJSON
        Public Property id As Integer
        Public Property sigla As String
        Public Property nome As String
    End Class

End Class
