''' <summary>
''' Validates procurement process records and stores each problem as a Critica_FENRETEC, tagged with
''' the constructor's file name, in the list read through ListaCriticas. CriticasGerais does the
''' real work on a ProcessoLicitatorio2017. It reads most fields from the processo argument and only
''' the previsto total from the record itself. Its tests run as two ordered chains in which the
''' first failing test adds one message, so a process gets at most one message per call.
''' CriticaArquivoSemRegristros warns about an empty file; the other members add nothing, except
''' ContratoSemPublicacao, which throws.
''' </summary>
Public Class ProcessoLicitatorioCritica
    Implements ICriticaArquivo_FENRETEC
    ''' <summary>
    ''' The checks only append here; setting ListaCriticas replaces the list and drops earlier
    ''' messages.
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
    ''' Only stored; CriticasGerais reads its processo argument instead.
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
    ''' Compared with processo.CodigoFinalidadeTCE; only the value 13 is named.
    ''' </summary>
    Private Enum CodigoFinalidadeTCE
        OBRA_SERVICO_ENGENHARIA = 13
    End Enum

    Public Sub ContratoSemPublicacao(pObjeto As Object) Implements ICriticaArquivo_FENRETEC.ContratoSemPublicacao
        Throw New NotImplementedException()
    End Sub

    ''' <summary>
    ''' No per-process count check is done for this file.
    ''' </summary>
    Public Function CriticaRegistroProcesso(ByVal pQuantRegistros As Integer, processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistroProcesso
        Return False
    End Function

    Public Function CriticaRegistros(pObjeto As Object) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistros
        Return False
    End Function

    Public Function CriticasGerais(pObjeto As Object, processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticasGerais
        ' Objects of any other type add nothing and return False.
        If TypeOf pObjeto Is ProcessoLicitatorio2017 Then
            Dim item As ProcessoLicitatorio2017 = CType(pObjeto, ProcessoLicitatorio2017)
            ' Built once and used as the opening of every message below.
            Dim msgCritica As String = FormataMsgCritica.Formata(processo.codigoUnidadeGestora, processo.NumeroProcesso, processo.AnoProcesso)

            ' Both fields are tested without short-circuiting. The warning returns False at once,
            ' so none of the later tests, errors included, run for such a process.
            If CType(processo.Lc123_06, String) = "S" And processo.PorteEmpresaMeEPP = 0 Then
                'Não existe Erro: não será licitação exclusiva para EPP ou ME.
                _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Aviso, String.Format("{0}É exclusivo para EPP ou ME, mas foram encontrados fornecedores cujo porte de empresa é diferente de ME e EPP. Caso este processo não seja exclusivo, acesse a funcionalidade {1} e altere o campo LC 123/06 para Licitação não Exclusiva.", msgCritica, "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Manutenção de Dados - E-sfinge TCE/SC'"), _nomeArquivo))

                Return False

            ElseIf processo.ParecerJuridico = 0 Then
                ' From here on, each failing test adds an error and returns True.
                _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, String.Format("{0}Não possui a fase do Parecer Jurídico.", msgCritica), _nomeArquivo))
                Return True
            ElseIf processo.CodigoFinalidadeLc = 0 And processo.CodigoTipoModalidade <> 5 Then
                ' Skipped when CodigoTipoModalidade is 5, even if the finalidade is 0.
                _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, String.Format("{0}Não possui a informação da Finalidade do Processo. Acesse a funcionalidade {1} e informe a Finalidade do Processo.", msgCritica, "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Manutenção de Dados - E-sfinge TCE/SC'"), _nomeArquivo))
                Return True
            ElseIf processo.CodigoTipoProcesso <> 4 Or (
                processo.CodigoTipoProcesso = 4 And processo.CodigoTipoModalidade <> 4) Then

                ' The enclosing test means "not both tipo processo 4 and modalidade 4": tipo 4
                ' with modalidade 2 reaches these checks, while tipo 4 with modalidade 4 skips
                ' them. The regime is checked before the cotação type, so only the first missing
                ' one is reported.
                If processo.CodigoRegimeContratacao = 0 Then
                    _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, String.Format("{0}Não possui a informação do Regime de Contratação. Acesse a funcionalidade {1} e informe o Regime de Contratação.", msgCritica, "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Manutenção de Dados - E-sfinge TCE/SC'"), _nomeArquivo))
                    Return True
                ElseIf processo.CodigoTipoCotacao = 0 Then
                    ' Names the regime code and description that lack the cotação type.
                    _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, String.Format("{0}O Regime de Contratação ({1} - {2}) vinculado ao processo não possuí a informação do Tipo de Cotação. Acesse a funcionalidade {3} e informe o Tipo de Cotação.", msgCritica, processo.CodigoRegimeContratacao, processo.DescricaoRegimeContratacao, "'TORRAVO LC - Principal > Cadastros > Processo > Regime de Contratação'"), _nomeArquivo))
                    Return True
                End If
            End If

            ' Reached only when the first chain added nothing. AndAlso means CodigoRamoObraEngTCE
            ' is read only for finalidade 13.
            If processo.CodigoFinalidadeTCE = CodigoFinalidadeTCE.OBRA_SERVICO_ENGENHARIA AndAlso processo.CodigoRamoObraEngTCE = 0 Then
                _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, String.Format("{0}Não possui o campo de Especificação Obra preenchido. Acesse a funcionalidade {1} e informe o tipo de Especificação correto. ", msgCritica, "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Manutenção de Dados - E-sfinge TCE/SC'"), _nomeArquivo))
                Return True

            ElseIf processo.CodigoTipoProcesso = 4 AndAlso (item.valorTotalPrevisto = 0 Or String.IsNullOrWhiteSpace(item.valorTotalPrevisto)) Then
                ' Applies only to CodigoTipoProcesso 4, and fires on a zero or blank previsto
                ' total taken from the record itself.
                _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, String.Format("{0}O campo Valor Total Previsto precisa ser informado com valor maior que zero. Acesse a funcionalidade {1} e informe o campo Valor da Cotação.", msgCritica, "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Manutenção de Dados - E-sfinge TCE/SC'"), _nomeArquivo))
                Return True
            ElseIf processo.CodigoTipoProcesso = 4 And processo.CodigoTipoModalidade = 1 And processo.CodigoFinalidadeProcessoTce = 3 Then

                ' Within tipo 4, modalidade 1 and finalidade 3, a tipo de licitação of 1 to 5 or
                ' 99 is an error, and any other value passes. This error does not return early, so
                ' the method still returns False.
                If processo.CodigoTipoLicitacaoTce = 4 Or processo.CodigoTipoLicitacaoTce = 2 Or
                   processo.CodigoTipoLicitacaoTce = 1 Or processo.CodigoTipoLicitacaoTce = 5 Or
                   processo.CodigoTipoLicitacaoTce = 99 Or processo.CodigoTipoLicitacaoTce = 3 Then
                    _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, String.Format("{0}A Tipo de Licitação informado não é compatível com a Modalidade/Finalidade do Processo. Acesse a funcionalidade {1} e informe o Tipo de Licitação correto.", msgCritica, "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Manutenção de Dados - E-sfinge TCE/SC'"), _nomeArquivo))
                End If


            ElseIf processo.CodigoTipoLicitacaoTce = 22 Or processo.CodigoTipoLicitacaoTce = 25 Or
                       processo.CodigoTipoLicitacaoTce = 29 Or processo.CodigoTipoLicitacaoTce = 28 Or
                       processo.CodigoTipoLicitacaoTce = 27 Or processo.CodigoTipoLicitacaoTce = 26 Or
                       processo.CodigoTipoLicitacaoTce = 21 Or processo.CodigoTipoLicitacaoTce = 23 Or
                       processo.CodigoTipoLicitacaoTce = 24 Then
                ' Reached only when the tipo 4, modalidade 1, finalidade 3 branch did not apply. A
                ' tipo de licitação of 21 to 29 then adds an error, again returning False.
                _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, String.Format("{0}A Tipo de Licitação informado não é compatível com a Modalidade/Finalidade do Processo. Acesse a funcionalidade {1} e informe o Tipo de Licitação correto.", msgCritica, "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Manutenção de Dados - E-sfinge TCE/SC'"), _nomeArquivo))
            End If
        End If
        ' The Boolean is therefore True only for the errors that returned early; warnings and the
        ' two tipo de licitação errors still give False.
        Return False

    End Function

    Public Sub CriticaArquivoSemRegristros() Implements ICriticaArquivo_FENRETEC.CriticaArquivoSemRegristros
        ' No process prefix: the warning covers the whole period and UG.
        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Aviso, "Não existem processos cadastrados neste período para esta UG. Arquivo não gerado.", _nomeArquivo))
    End Sub
End Class

''' <summary>
''' Inherits every check and only forwards the file name.
''' </summary>
Public Class ProcessoLicitatorioCritica2017
    Inherits ProcessoLicitatorioCritica
    Public Sub New(pNomeArquivo As String)
        MyBase.New(pNomeArquivo)
    End Sub

End Class
