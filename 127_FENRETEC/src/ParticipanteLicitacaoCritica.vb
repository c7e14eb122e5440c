''' <summary>
''' Validation object for participant files that gathers messages in a list exposed by
''' ListaCriticas, each tagged with the constructor's file name. CriticaArquivoSemRegristros warns
''' about an empty file, and CriticaRegistroProcesso flags an ongoing process with no participants.
''' CriticasGerais and CriticaRegistros add nothing and return False, and ContratoSemPublicacao
''' throws.
''' </summary>
Public Class ParticipanteLicitacaoCritica
    Implements ICriticaArquivo_FENRETEC
    ''' <summary>
    ''' The checks append to this list; replacing it through the setter discards earlier messages.
    ''' </summary>
    Private _listaCriticas As New List(Of Critica_FENRETEC)
    Private _nomeArquivo As String
    Private _processo As ProcessoLicitatorioFiltro
    Public Sub New(ByVal pNomeArquivo As String)
        _nomeArquivo = pNomeArquivo
    End Sub

    Public Property ListaCriticas As List(Of Critica_FENRETEC) Implements ICriticaArquivo_FENRETEC.ListaCriticas
        Get
            Return _listaCriticas
        End Get
        Set(value As List(Of Critica_FENRETEC))
            _listaCriticas = value
        End Set
    End Property

    ''' <summary>
    ''' Only stored; the process check uses its own processo argument.
    ''' </summary>
    Public Property Processo As ProcessoLicitatorioFiltro Implements ICriticaArquivo_FENRETEC.Processo
        Get
            Return _processo
        End Get
        Set(value As ProcessoLicitatorioFiltro)
            _processo = value
        End Set
    End Property

    Public Function CriticaRegistroProcesso(ByVal pQuantRegistros As Integer, processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistroProcesso
        ' SituacaoProcesso 1 with 0 participants adds the error and returns True. SituacaoProcesso
        ' 1 with 3 participants, or any other situation with 0, returns False and adds nothing.
        ' The message text is the same one the quotation check uses.
        If processo.SituacaoProcesso = 1 And pQuantRegistros = 0 Then   'Se o processo está cadastrado em andamento, então deve-se ter pelo menos 1 fornecedor (proposta).
            _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, FormataMsgCritica.Formata(processo.codigoUnidadeGestora, processo.NumeroProcesso, processo.AnoProcesso) & _
                                                 String.Format("{0}", "Não há propostas cadastradas."), _nomeArquivo))
            Return True
        Else
            Return False
        End If
    End Function

    Public Function CriticasGerais(pObjeto As Object, processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticasGerais
        Return False
    End Function

    Public Function CriticaRegistros(pObjeto As Object) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistros
        Return False
    End Function

    Public Sub ContratoSemPublicacao(pObjeto As Object) Implements ICriticaArquivo_FENRETEC.ContratoSemPublicacao
        Throw New NotImplementedException()
    End Sub

    Public Sub CriticaArquivoSemRegristros() Implements ICriticaArquivo_FENRETEC.CriticaArquivoSemRegristros
        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Aviso, "Não existem participantes cadastrados neste período para esta UG. Arquivo não gerado.", _nomeArquivo))
    End Sub
End Class
