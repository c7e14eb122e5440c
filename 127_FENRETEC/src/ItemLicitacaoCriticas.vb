''' <summary>
''' Classe com as críticas da tabela ItemLicitacao
''' </summary>
''' <remarks></remarks>
Public Class ItemLicitacaoCriticas
    Implements ICriticaArquivo_FENRETEC
    ''' <summary>
    ''' Every message from this class is appended here, and callers read it through ListaCriticas.
    ''' </summary>
    Private _listaCriticas As New List(Of Critica_FENRETEC)
    Private _nomeArquivo As String
    Private _processo As ProcessoLicitatorioFiltro
    ''' <summary>
    ''' The file name is stamped on every message this instance creates.
    ''' </summary>
    Public Sub New(ByVal pNomeArquivo As String)
        _nomeArquivo = pNomeArquivo
    End Sub
    ''' <summary>
    ''' Replacing the list drops the messages gathered so far.
    ''' </summary>
    Public Property ListaCriticas As List(Of Critica_FENRETEC) Implements ICriticaArquivo_FENRETEC.ListaCriticas
        Get
            Return _listaCriticas
        End Get
        Set(value As List(Of Critica_FENRETEC))
            _listaCriticas = value
        End Set
    End Property

    ''' <summary>
    ''' Only stored; CriticasGerais and CriticaRegistroProcesso use their processo argument instead.
    ''' </summary>
    Public Property Processo As ProcessoLicitatorioFiltro Implements ICriticaArquivo_FENRETEC.Processo
        Get
            Return _processo
        End Get
        Set(value As ProcessoLicitatorioFiltro)
            _processo = value
        End Set
    End Property

    Public Sub ContratoSemPublicacao(pObjeto As Object) Implements ICriticaArquivo_FENRETEC.ContratoSemPublicacao
        Throw New NotImplementedException()
    End Sub

    ''' <summary>
    ''' Adds a warning without any process prefix.
    ''' </summary>
    Public Sub CriticaArquivoSemRegristros() Implements ICriticaArquivo_FENRETEC.CriticaArquivoSemRegristros
        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Aviso, "Não existem itens para licitações cadastrados neste período para esta UG. Arquivo não gerado.", _nomeArquivo))
    End Sub

    Public Function CriticaRegistroProcesso(ByVal pQuantRegistros As Integer,
                                            processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistroProcesso

        ' Unlike the quotation check, the process situation is ignored: zero items is an error for
        ' every process. True is returned only in that case.
        If pQuantRegistros = 0 Then   'O processo deve ter pelo menos 1 item.
            _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, FormataMsgCritica.Formata(processo.codigoUnidadeGestora, processo.NumeroProcesso, processo.AnoProcesso) & _
                                                 String.Format("{0}", "Não há itens cadastrados neste processo."), _nomeArquivo))
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' No per-record check exists, so this always returns False.
    ''' </summary>
    Public Function CriticaRegistros(ByVal pObjeto As Object) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistros

        Return False
    End Function


    Public Function CriticasGerais(pObjeto As Object, processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticasGerais
        ' Other object types add nothing and return False.
        If TypeOf pObjeto Is ItemLicitacao2017 Then
            Dim item As ItemLicitacao2017 = CType(pObjeto, ItemLicitacao2017)

            ' A number of six digits or more, such as 100000, adds an error. Checking then goes on
            ' to the next test instead of returning.
            If item.numeroSequencialItem > 99999 Then
                _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, FormataMsgCritica.Formata(processo.codigoUnidadeGestora, processo.NumeroProcesso, processo.AnoProcesso) & _
                                                 String.Format("{0}", "O número de sequência ultrapassou a quantidade de caracteres possíveis, o item não foi exportado."), _nomeArquivo))
            End If

            ' The test reads the machine clock, not the process year, so from 2017 on it always
            ' passes and the MEEPP check runs.
            If Year(DateTime.Now) >= 2017 Then

                ' Any value other than exactly "S" or "N", including an empty one, adds an error
                ' naming the lot and the item.
                If item.indicativoItemExclusivoMEEPP <> "S" And item.indicativoItemExclusivoMEEPP <> "N" Then
                    _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro,
                                                    FormataMsgCritica.Formata(processo.codigoUnidadeGestora, processo.NumeroProcesso, processo.AnoProcesso) & String.Format("O Lote {0} Item {1} - não possui informação no campo 'Indicativo de Item Exclusivo para o ME e EPP'. Acesse a funcionalidade de {2} e ajuste a informação.", item.numeroLote, item.numeroItem, "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Manutenção de Dados - E-sfinge TCE/SC'"), _nomeArquivo))
                End If
            End If
        End If

        ' False is returned even when errors were added, so the caller learns of them only from
        ' ListaCriticas.
        Return False

    End Function
End Class

''' <summary>
''' Inherits all checks and only forwards the file name.
''' </summary>
Public Class ItemLicitacaoCriticas2017
    Inherits ItemLicitacaoCriticas

    Public Sub New(pNomeArquivo As String)
        MyBase.New(pNomeArquivo)
    End Sub

End Class
