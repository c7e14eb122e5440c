''' <summary>
''' Holds one annual budget law submission: legal text number, year, summary, dates sent to and
''' returned from the legislature, protocol number, and child lists for hearings, budget units,
''' revenue forecasts, projects, funding sources, documents and publications.
''' </summary>
Public Class LOALeiOrcamentariaAnualWebServiceViewModel

    Public Property NUMERO_TEXTO_JURIDICO As String

    Public Property ANO As Integer

    Public Property DESCRICAO_EMENTA As String

    Public Property DATA_ENVIO_LEGISLATIVO As Date

    Public Property NUMERO_PROTOCOLO_LEGISLATIVO As String

    Public Property DATA_DEVOLUCAO_EXECUTIVO As Date

    Public Property AUDIENCIA As New List(Of AudienciaViewModel)

    Public Property UNIDADE_ORCAMENTARIA As New List(Of UnidadeOrcamentariaLOAViewModel)

    ''' <summary>
    ''' Unlike the other lists, this one starts as Nothing until assigned.
    ''' </summary>
    Public Property PREVISAO_RECEITA As List(Of PrevisaoReceitaLOAViewModel)

    Public Property PROJETO_ATIVIDADE As New List(Of ProjetoAtividadeViewModel)

    Public Property FONTE_RECURSOS_DOTACAO As New List(Of FonteRecursoLOAViewModel)

    Public Property DOCUMENTO_LOA As New List(Of ArquivoLOAViewModel)

    Public Property PUBLICIDADE_LOA As New List(Of PublicidadeLOAViewModel)
End Class
