''' <summary>
''' Validates quotation records and stores each problem as a Critica_FENRETEC, tagged with the file
''' name given to the constructor, in the list the caller reads through ListaCriticas.
''' CriticaArquivoSemRegristros warns about an empty file. CriticaRegistroProcesso flags an ongoing
''' process with no proposals. CriticasGerais checks one Cotacao2017 record at a time against the
''' process passed with it. Messages open with FormataMsgCritica.Formata, so each one names the
''' process and its UG, and CotacaoCritica2017 inherits every check unchanged.
''' </summary>
Public Class CotacaoCritica
    Implements ICriticaArquivo_FENRETEC
    ''' <summary>
    ''' Every check only appends here, so replacing the list through the ListaCriticas setter
    ''' discards what was gathered.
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
    ''' Only stored; the checks read their processo argument instead.
    ''' </summary>
    Public Property Processo As ProcessoLicitatorioFiltro Implements ICriticaArquivo_FENRETEC.Processo
        Get
            Return _processo
        End Get
        Set(value As ProcessoLicitatorioFiltro)
            _processo = value
        End Set
    End Property

    ''' <summary>
    ''' Every call throws, so callers must not route quotation files through it.
    ''' </summary>
    Public Sub ContratoSemPublicacao(pObjeto As Object) Implements ICriticaArquivo_FENRETEC.ContratoSemPublicacao
        Throw New NotImplementedException()
    End Sub

    Public Sub CriticaArquivoSemRegristros() Implements ICriticaArquivo_FENRETEC.CriticaArquivoSemRegristros
        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Aviso, "Não existem cotações cadastradas neste período para esta UG. Arquivo não gerado.", _nomeArquivo))
    End Sub

    Public Function CriticaRegistroProcesso(ByVal pQuantRegistros As Integer,
                                            processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistroProcesso

        ' Both conditions are evaluated. Only SituacaoProcesso 1 with zero records adds the error
        ' and returns True; situation 2 with 0 records returns False and adds nothing.
        If processo.SituacaoProcesso = 1 And pQuantRegistros = 0 Then   'Se o processo está cadastrado em andamento, então deve-se ter pelo menos 1 fornecedor (proposta).
            _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, FormataMsgCritica.Formata(processo.codigoUnidadeGestora, processo.NumeroProcesso, processo.AnoProcesso) & _
                                                 String.Format("{0}", "Não há propostas cadastradas."), _nomeArquivo))
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' No per-record check exists here, so every record passes.
    ''' </summary>
    Public Function CriticaRegistros(ByVal pObjeto As Object) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistros
        Return False
    End Function

    Public Function CriticasGerais(pObjeto As Object, processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticasGerais
        If TypeOf (pObjeto) Is Cotacao2017 Then
            Dim item As Cotacao2017 = CType(pObjeto, Cotacao2017)

            ' Val reads the leading number of the text, so "17" gives 17 and raises the error.
            ' Text with no leading digits gives 0 and passes.
            If Val(item.tamanhoCampoValor) > 16 Then
                _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, FormataMsgCritica.Formata(processo.codigoUnidadeGestora, processo.NumeroProcesso, processo.AnoProcesso) & _
                                                 String.Format("{0}", String.Format("O item {0} do Fornecedor {1} - {2} - teve o valor da proposta superior ao limite máximo suportado pelo TCE/SC. Para a correta prestação de contas, é necessário ajustar o valor da proposta.", item.numeroItemProposta, item.codigoFornecedor, item.nomeFornecedor)), _nomeArquivo))
                Return True
            ElseIf item.valorTotalCotadoItem = 0 Or String.IsNullOrWhiteSpace(item.valorTotalCotadoItem) Then

                ' A zero or blank total gets a warning and False only when RegistroPreco is "S"
                ' and InLancePorLote is 0. Any other process returns True with no message.
                If CType(processo.RegistroPreco, String) = "S" And processo.InLancePorLote = 0 Then

                    _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Aviso, FormataMsgCritica.Formata(processo.codigoUnidadeGestora, processo.NumeroProcesso, processo.AnoProcesso) & _
                                                 String.Format("{0}", String.Format("O item {0} do  Fornecedor {1} - {2} - possui Valor Total Cotado Item igual a Zero. Para a correta prestação de contas, é necessário ajustar o valor.", item.numeroItemProposta, item.codigoFornecedor, item.nomeFornecedor)), _nomeArquivo))
                    Return False
                End If
                Return True

            ElseIf item.quantidadeItemCotado = 0 Or String.IsNullOrWhiteSpace(item.quantidadeItemCotado) Then
                ' A zero or blank quantity returns True without adding any message.
                Return True

            End If
        End If

        ' Reached for objects that are not Cotacao2017 and for records that pass every test.
        Return False
    End Function
End Class
Public Class CotacaoCritica2017
    Inherits CotacaoCritica

    Public Sub New(pNomeArquivo As String)
        MyBase.New(pNomeArquivo)
    End Sub

End Class
