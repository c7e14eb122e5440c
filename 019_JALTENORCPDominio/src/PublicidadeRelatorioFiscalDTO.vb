''' <summary>
''' Records where and when a fiscal report was published: the publication date, the report type and
''' communication medium as Int32 codes, the outlet's description, and the URL.
''' </summary>
Public Class PublicidadeRelatorioFiscalDTO

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The constructor takes the date first, while the properties list the report type first, so
    ''' callers must follow the parameter order.
    ''' </summary>
    Public Sub New(ByVal dataPublicacao As Date, ByVal tipoRelatorioFiscal As Int32, ByVal tipoMeioComunicacao As Int32, ByVal descricaoVeiculoComunicacao As String, ByVal urlPublicidade As String)
        Me.DATA_PUBLICACAO = dataPublicacao
        Me.TIPO_RELATORIO_FISCAL = tipoRelatorioFiscal
        Me.TIPO_MEIO_COMUNICACAO = tipoMeioComunicacao
        Me.DESCRICAO_VEICULO_COMUNICACAO = descricaoVeiculoComunicacao
        ' The urlPublicidade argument is stored in URL as given, without any check.
        Me.URL = urlPublicidade
    End Sub

    Public Property TIPO_RELATORIO_FISCAL() As Int32
    Public Property DATA_PUBLICACAO() As Date
    Public Property TIPO_MEIO_COMUNICACAO() As Int32
    Public Property DESCRICAO_VEICULO_COMUNICACAO() As String
    Public Property URL() As String


End Class
