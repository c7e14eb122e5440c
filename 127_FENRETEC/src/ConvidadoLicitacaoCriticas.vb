''' <summary>
''' Checks the invited-supplier records of a convite process, adding critiques tagged with the
''' constructor's file name to a shared list. CriticaRegistroProcesso checks the number of invitees
''' for the whole process. CriticaRegistros checks one ConvidadoLicitacao2017 at a time and reads
''' Processo for the message prefix, so Processo must be set first. Each check returns True when it
''' added a critique.
''' </summary>
Public Class ConvidadoLicitacaoCriticas
    Implements ICriticaArquivo_FENRETEC

    Private _listaCriticas As New List(Of Critica_FENRETEC)
    Private _nomeArquivo As String
    Private _processo As ProcessoLicitatorioFiltro

    Public Property ListaCriticas As List(Of Critica_FENRETEC) Implements ICriticaArquivo_FENRETEC.ListaCriticas
        Get
            Return _listaCriticas
        End Get
        Set(value As List(Of Critica_FENRETEC))
            _listaCriticas = value
        End Set
    End Property
    Public Property Processo As ProcessoLicitatorioFiltro Implements ICriticaArquivo_FENRETEC.Processo
        Get
            Return _processo
        End Get
        Set(value As ProcessoLicitatorioFiltro)
            _processo = value
        End Set
    End Property
    Public Sub New(pNomeArquivo As String)
        _nomeArquivo = pNomeArquivo

    End Sub

    Public Function CriticaRegistroProcesso(pQuantRegistros As Integer, processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistroProcesso

        ' A homologated convite needs at least three invitees: pQuantRegistros = 2 adds an error
        ' and returns True, while 3 returns False. Any other situation passes whatever the count.
        ' Here the process comes from the argument, not from Processo.
        If processo.SituacaoProcesso = enuSituacaoProcessoLicitatorio.Homologado AndAlso pQuantRegistros < 3 Then
            _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro,
                                                                 FormataMsgCritica.Formata(CShort(processo.codigoUnidadeGestora), processo.NumeroProcesso, processo.AnoProcesso) &
                                                     String.Format("É convite e está com a situação homologada. É necessário possuir ao menos 3 convidados. Acesse a funcionalidade {0} e informe os convidados.", "'TORRAVO LC - Processos > Fases do Processo > Fase Interna > Recibo de Entrega'"),
                                                _nomeArquivo))
            Return True
        End If

        Return False

    End Function

    Public Function CriticasGerais(pObjeto As Object, processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticasGerais

        Return False

    End Function


    Public Function CriticaRegistros(pObjeto As Object) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistros

        If TypeOf pObjeto Is ConvidadoLicitacao2017 Then
            Dim registro = TryCast(pObjeto, ConvidadoLicitacao2017)

            ' Only a receipt date whose text form is empty counts as missing; the message names
            ' the supplier code and the invitee.
            If registro.dataRecebimentoConvite.ToString() = "" Then
                _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro,
                                                                 FormataMsgCritica.Formata(CShort(_processo.codigoUnidadeGestora), _processo.NumeroProcesso, _processo.AnoProcesso) & String.Format("Não há data de entrega do recibo para o Fornecedor {0} - {1}.", registro.cdFornecedor, registro.nomeConvidado),
                                                 _nomeArquivo))
                Return True

            End If
        End If

        Return False


    End Function

    Public Sub ContratoSemPublicacao(pObjeto As Object) Implements ICriticaArquivo_FENRETEC.ContratoSemPublicacao
    End Sub

    Public Sub CriticaArquivoSemRegristros() Implements ICriticaArquivo_FENRETEC.CriticaArquivoSemRegristros

        ' A warning rather than an error: no invitees in the period means no file is generated.
        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Aviso, "Não existem convidados cadastrados neste período para esta UG. Arquivo não gerado.", _nomeArquivo))

    End Sub

End Class
''' <summary>
''' Only forwards the file name to the base constructor, so its behaviour is unchanged.
''' </summary>
Public Class ConvidadoLicitacaoCriticas2017
    Inherits ConvidadoLicitacaoCriticas
    Public Sub New(pNomeArquivo As String)
        MyBase.New(pNomeArquivo)
    End Sub
End Class
