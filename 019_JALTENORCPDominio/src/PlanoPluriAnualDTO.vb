''' <summary>
''' Carries the header of a multi-year plan: the legal text number and summary, the start and end
''' years as Short, and the legislative protocol number with its sending and return dates.
''' </summary>
Public Class PlanoPluriAnualDTO
    Public Sub New()

    End Sub

    Public Sub New(ByVal nrTextoJuridico As String, ByVal dsEmenta As String, ByVal dtAnoInicioPPA As Short, ByVal dtAnoFimPPA As Short, ByVal dtEvioLegislativo As Date, ByVal nrProtocoloLegislativo As String, ByVal dtDevolucaoLegislativo As Date)
        Me.NUMERO_TEXTO_JURIDICO = nrTextoJuridico
        Me.DESCRICAO_EMENTA = dsEmenta
        ' The start and end years are Short, which holds values up to 32767, so a year such as
        ' 2024 fits.
        Me.ANO_INICIO_PPA = dtAnoInicioPPA
        Me.ANO_FIM_PPA = dtAnoFimPPA
        Me.DATA_ENVIO_LEGISLATIVO = dtEvioLegislativo
        Me.NUMERO_PROTOCOLO_LEGISLATIVO = nrProtocoloLegislativo
        ' The argument named for the legislative return date is stored in
        ' DATA_DEVOLUCAO_EXECUTIVO.
        Me.DATA_DEVOLUCAO_EXECUTIVO = dtDevolucaoLegislativo
    End Sub

    Public Property NUMERO_TEXTO_JURIDICO As String
    Public Property DESCRICAO_EMENTA As String
    Public Property ANO_INICIO_PPA As Short
    Public Property ANO_FIM_PPA As Short
    Public Property DATA_ENVIO_LEGISLATIVO As Date
    Public Property NUMERO_PROTOCOLO_LEGISLATIVO As String
    ''' <summary>
    ''' This is the only date property named for the executive, and its value comes from the
    ''' constructor's last argument.
    ''' </summary>
    Public Property DATA_DEVOLUCAO_EXECUTIVO As Date

End Class
