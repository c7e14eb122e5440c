' Checks the physical-attachment records of a procurement process before they are written to XML,
' and collects each problem found as an error or warning tagged with this file's name. Assign
' Processo before calling CriticaRegistros, because each message starts with that process's unit,
' number and year. FunRetornaProcessoContratoFormatado builds that prefix, and it adds the
' contract and amendment parts only when they are nonzero. CriticaRegistroProcesso and
' CriticasGerais return False and record nothing, and ContratoSemPublicacao is empty. The caller
' reads the accumulated critiques through ListaCriticas.
Imports System.Windows.Forms

Public Class ArquivoFisicoLCCritica
    Implements ICriticaArquivo_FENRETEC

    ''' <summary>
    ''' Created at declaration, so critiques can be added without assigning the property first.
    ''' GeracaoArquivosLC copies this list and then clears it after each generation.
    ''' </summary>
    Private _listaCriticas As List(Of Critica_FENRETEC) = New List(Of Critica_FENRETEC)
    ''' <summary>
    ''' Stored as the file reference on every critique this class creates.
    ''' </summary>
    Private _nomeArquivo As String
    ''' <summary>
    ''' Must be set before CriticaRegistros runs. If it is Nothing, reading its fields throws, and
    ''' the catch block reports the error and returns False.
    ''' </summary>
    Private _processo As ProcessoLicitatorioFiltro

    Sub New(ByVal pNomeArquivo As String)
        _nomeArquivo = pNomeArquivo
    End Sub

    Public Property ListaCriticas As List(Of Critica_FENRETEC) Implements ICriticaArquivo_FENRETEC.ListaCriticas
        Get
            Return _listaCriticas
        End Get
        Set(ByVal value As List(Of Critica_FENRETEC))
            _listaCriticas = value
        End Set
    End Property

    Public Property Processo As ProcessoLicitatorioFiltro Implements ICriticaArquivo_FENRETEC.Processo
        Get
            Return _processo
        End Get
        Set(ByVal value As ProcessoLicitatorioFiltro)
            _processo = value
        End Set
    End Property

    Public Function CriticaRegistroProcesso(ByVal pQuantRegistros As Integer, ByVal processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistroProcesso
        Return False
    End Function

    Public Function CriticasGerais(ByVal pObjeto As Object, ByVal processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticasGerais
        Return False
    End Function


    ''' <summary>
    ''' Picks the FormataMsgCritica overload from which identifiers are zero. A zero contract number
    ''' gives process only, a zero amendment number gives process plus contract, and otherwise all
    ''' parts are used. For example, contract 15 with amendment 0 takes the six-argument form.
    ''' CShort throws OverflowException if the process year does not fit in a Short.
    ''' </summary>
    Public Function FunRetornaProcessoContratoFormatado(ByVal pCodigoUnidadeGestora As Int16, ByVal pNumeroProcesso As Integer, ByVal pAnoProcesso As Integer, ByVal pUnidadeGestoraContrato As Int16, ByVal pNumeroContrato As Integer, ByVal pAnoContrato As Integer, ByVal pNumeroAditivo As Integer) As String
        Dim processoContrato As String = ""

        If pNumeroContrato = 0 Then
            processoContrato = FormataMsgCritica.Formata(pCodigoUnidadeGestora, pNumeroProcesso, CShort(pAnoProcesso))
        ElseIf pNumeroAditivo = 0 Then
            processoContrato = FormataMsgCritica.Formata(pCodigoUnidadeGestora, pNumeroProcesso, CShort(pAnoProcesso), pUnidadeGestoraContrato, pNumeroContrato, pAnoContrato)
        Else
            processoContrato = FormataMsgCritica.Formata(pCodigoUnidadeGestora, pNumeroProcesso, CShort(pAnoProcesso), pUnidadeGestoraContrato, pNumeroContrato, pAnoContrato, pNumeroAditivo)
        End If

        Return processoContrato
    End Function


    Public Function CriticaRegistros(ByVal pObjeto As Object) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistros
        Try
            ' Objects of any other type skip both checks and return False with no critique.
            If TypeOf pObjeto Is ArquivoFisicoLC2017 Then
                Dim arquivoFisicoLC As ArquivoFisicoLC2017 = CType(pObjeto, ArquivoFisicoLC2017)
                Dim msgCriticaProcesso As String = String.Empty

                ' A document-type code of "0" means the attachment has no matching court
                ' attachment type. This check runs first and returns, so such a record gets only
                ' this error even if its content is also empty.
                If arquivoFisicoLC.dadosComplementares.CD_TIPO_DOCUMENTO_ANEXO_TCE = "0" Then

                    msgCriticaProcesso = FunRetornaProcessoContratoFormatado(CShort(_processo.codigoUnidadeGestora), _processo.NumeroProcesso, _processo.AnoProcesso, arquivoFisicoLC.dadosComplementares.UnidadeGestoraContrato, arquivoFisicoLC.dadosComplementares.NumeroContrato, arquivoFisicoLC.dadosComplementares.AnoContrato, arquivoFisicoLC.dadosComplementares.NumeroAditivo)
                    _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, msgCriticaProcesso & "Possui anexos sem o relacionamento com o tipo de anexo do TCE/SC. " & String.Format("Acesse a funcionalidade {0} para fazer o relacionamento.", ArquivoMensagemCriticas.FUNCIONALIDADE_CADASTRO_ANEXOS), Me._nomeArquivo))

                    Return True
                End If

                ' Catches both Nothing and empty content. Either means the attachment's data could
                ' not be extracted.
                If String.IsNullOrEmpty(arquivoFisicoLC.arquivo) Then
                    msgCriticaProcesso = FunRetornaProcessoContratoFormatado(CShort(_processo.codigoUnidadeGestora), _processo.NumeroProcesso, _processo.AnoProcesso, arquivoFisicoLC.dadosComplementares.UnidadeGestoraContrato, arquivoFisicoLC.dadosComplementares.NumeroContrato, arquivoFisicoLC.dadosComplementares.AnoContrato, arquivoFisicoLC.dadosComplementares.NumeroAditivo)
                    _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, msgCriticaProcesso & "Não foi possível extrair informações do anexo " & arquivoFisicoLC.dadosComplementares.NomeArquivoAnexado & " para montar arquivofisico.xml.", Me._nomeArquivo))

                    Return True

                End If

            End If

            ' True above means one critique was added for this record, and False means none was.
            Return False
        Catch exc As Exception
            ' Any failure, including a missing Processo, is shown in a dialog and treated as no
            ' critique.
            MessageBox.Show(exc.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    Public Sub ContratoSemPublicacao(ByVal pObjeto As Object) Implements ICriticaArquivo_FENRETEC.ContratoSemPublicacao
    End Sub


    Public Sub CriticaArquivoSemRegristros() Implements ICriticaArquivo_FENRETEC.CriticaArquivoSemRegristros

        ' Recorded as a warning rather than an error, and it states that the file is not
        ' generated.
        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Aviso, "Não existem arquivos físicos cadastrados neste período para esta UG. Arquivo não gerado.", Me._nomeArquivo))

    End Sub

End Class
