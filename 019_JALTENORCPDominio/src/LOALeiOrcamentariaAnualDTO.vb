''' <summary>
''' Carries the header data of an annual budget law: the budget year, the legal text number and
''' summary, and the legislative protocol number with its sending and return dates.
''' </summary>
Public Class LOALeiOrcamentariaAnualDTO

    Public Sub New()

    End Sub

    Public Sub New(ByVal anoOrcamento As Integer, _
                   ByVal dataDevolucaoLegislativo As Date, _
                   ByVal dataEnvioLegislativo As Date, _
                   ByVal descricaoEmenta As String, _
                   ByVal numeroProtocoloLegislativo As String, _
                   ByVal numeroTextoJuridico As String)

        ' The assignment order differs from the parameter order, so callers must pass the return
        ' date before the sending date, as the signature lists them.
        Me.ANO_ORCAMENTO = anoOrcamento
        Me.DESCRICAO_EMENTA = descricaoEmenta
        Me.DATA_DEVOLUCAO_LEGISLATIVO = dataDevolucaoLegislativo
        Me.DATA_ENVIO_LEGISLATIVO = dataEnvioLegislativo
        Me.NUMERO_PROTOCOLO_LEGISLATIVO = numeroProtocoloLegislativo
        Me.NUMERO_TEXTO_JURIDICO = numeroTextoJuridico

    End Sub

    Public Property ANO_ORCAMENTO() As Integer
    ''' <summary>
    ''' Date is a value type, so after the empty constructor this holds Date.MinValue rather than
    ''' Nothing.
    ''' </summary>
    Public Property DATA_DEVOLUCAO_LEGISLATIVO() As Date
    Public Property DESCRICAO_EMENTA() As String
    Public Property NUMERO_TEXTO_JURIDICO() As String
    Public Property DATA_ENVIO_LEGISLATIVO() As Date
    Public Property NUMERO_PROTOCOLO_LEGISLATIVO() As String

End Class
