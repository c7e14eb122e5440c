' Gathers a set of scalar values and six child lists into one object graph built from the other
' view-model classes. The constructor starts every list empty rather than Nothing, so callers can
' Add items or loop over a fresh instance at once. A list stays non-null unless a caller assigns
' Nothing through its public setter.
Imports System

Public Class AlteracaoOrcamentariaWebServiceViewModel

    Public Sub New()
        ALTERACAO_ORCAMENTARIA = New List(Of AlteracaoOrcamentariaViewModel)
        DOCUMENTO_ALTERACAO_ORCAMENTARIA = New List(Of ArquivoViewModel)
        FONTE_RECURSOS_CREDITO_ADICIONAL = New List(Of FonteRecursoViewModel)
        PROJETO_ATIVIDADE = New List(Of ProjetoAtividadeViewModel)
        PUBLICIDADE_ALTERACAO_ORCAMENTARIA = New List(Of PublicidadeViewModel)
        UNIDADE_ORCAMENTARIA = New List(Of UnidadeOrcamentariaViewModel)
    End Sub

    Public Property ANO_ORCAMENTO As Integer
    Public Property TIPO_TEXTO_JURIDICO As Integer
    Public Property NUMERO_TEXTO_JURIDICO As String
    Public Property DESCRICAO_EMENTA As String
    Public Property INDICATIVO_LEI_ORIGINAL As String
    Public Property NATUREZA_TEXTO_JURIDICO As String
    Public Property NUMERO_LEI_AUTORIZATIVA As String
    ''' <summary>
    ''' DateTime is a value type, so when never set it holds DateTime.MinValue rather than Nothing.
    ''' </summary>
    Public Property DATA_LEI_AUTORIZATIVA As DateTime
    Public Property ALTERACAO_ORCAMENTARIA As List(Of AlteracaoOrcamentariaViewModel)
    Public Property DOCUMENTO_ALTERACAO_ORCAMENTARIA As List(Of ArquivoViewModel)
    Public Property FONTE_RECURSOS_CREDITO_ADICIONAL As List(Of FonteRecursoViewModel)
    Public Property PROJETO_ATIVIDADE As List(Of ProjetoAtividadeViewModel)
    Public Property PUBLICIDADE_ALTERACAO_ORCAMENTARIA As List(Of PublicidadeViewModel)
    Public Property UNIDADE_ORCAMENTARIA As List(Of UnidadeOrcamentariaViewModel)
End Class
