''' <summary>
''' Checks attachment records (ArquivoTextoLC2017) before they are sent, adding error and warning
''' entries to a shared critique list. Each entry is tagged with the file name given to the
''' constructor. CriticaRegistros works in one of two modes, chosen by the runtime type of its
''' argument: a single record is checked for a usable attachment, while a whole list is checked for
''' the attachment types the process must have. Callers must assign Processo before checking a list
''' or an adesão record, because those messages and rules read it. The process-count, general and
''' contract-publication members add nothing here, and CriticaArquivoSemRegristros records that
''' there was nothing to send.
''' </summary>
Public Class ArquivoTextoLCCritica
    Implements ICriticaArquivo_FENRETEC

    ''' <summary>
    ''' Collects every critique from all calls on this instance and is never cleared here, so
    ''' callers read, reuse or replace it through ListaCriticas.
    ''' </summary>
    Private _listaCriticas As New List(Of Critica_FENRETEC)
    ''' <summary>
    ''' Set once by the constructor and attached to every critique, so the user can tell which
    ''' generated file it concerns.
    ''' </summary>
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

    ''' <summary>
    ''' Adds no critique for this file kind: neither the count nor the process is examined, and the
    ''' result is always False.
    ''' </summary>
    Public Function CriticaRegistroProcesso(pQuantRegistros As Integer, processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistroProcesso

        Return False

    End Function

    ''' <summary>
    ''' Likewise adds nothing and always returns False.
    ''' </summary>
    Public Function CriticasGerais(pObjeto As Object, processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticasGerais

        Return False

    End Function

    ''' <summary>
    ''' Returns True when a critique was added. A single record stops at its first problem, so it
    ''' adds at most one entry, while a list can add up to four. Any other argument type returns
    ''' False without adding anything.
    ''' </summary>
    Public Function CriticaRegistros(pObjeto As Object) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistros
        Try

            If TypeOf pObjeto Is ArquivoTextoLC2017 Then
                Dim registro = TryCast(pObjeto, ArquivoTextoLC2017)


                Dim msg As String

                ' The message prefix identifies the record. Adesão acts use the process held in
                ' Processo, plain contract attachments use the process and contract numbers stored
                ' in the record, and aditivo attachments also pass TermoAditivo; for example,
                ' TermoAditivo = 2 selects the seven-argument Formata call.
                If registro.tipoTextoJuridico = enuTipoTextoLicitacao.ATOSADESAO Then
                    msg = FormataMsgCritica.Formata(CShort(_processo.codigoUnidadeGestora), _processo.NumeroProcesso, _processo.AnoProcesso)
                ElseIf registro.dadosComplementares.TermoAditivo = 0 Then
                    msg = FormataMsgCritica.Formata(CShort(registro.dadosComplementares.UGProcesso), registro.dadosComplementares.numeroProcesso, CShort(registro.dadosComplementares.anoProcesso),
                                                    CShort(registro.dadosComplementares.UGInstrumentoContratual), CType(registro.dadosComplementares.NumeroInstrumentoContratual, Integer), registro.dadosComplementares.AnoInstrumentoContratual)
                Else
                    msg = FormataMsgCritica.Formata(CShort(registro.dadosComplementares.UGProcesso), registro.dadosComplementares.numeroProcesso, CShort(registro.dadosComplementares.anoProcesso),
                                CShort(registro.dadosComplementares.UGInstrumentoContratual), CType(registro.dadosComplementares.NumeroInstrumentoContratual, Integer), registro.dadosComplementares.AnoInstrumentoContratual, registro.dadosComplementares.TermoAditivo)
                End If


                ' Attachment-type rules apply only when a document is actually attached; an empty
                ' attachment name skips straight to the physical-file check.
                If registro.dadosComplementares.nomeArquivoAnexo <> String.Empty Then

                    ' NULO means no attachment type was chosen for the document; this is reported
                    ' and ends the check for this record.
                    If registro.dadosComplementares.tipoDocumento = enuTipoTextoLicitacao.NULO Then

                        If registro.dadosComplementares.NumeroInstrumentoContratual = 0 Then
                            _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, msg &
                                                  String.Format("O documento anexado ({0}) ", registro.dadosComplementares.nomeArquivoAnexo) &
                                                  String.Format("não possui a informação do Tipo de Anexo. Acesse a funcionalidade {0} e informe o Tipo do Anexo.", "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Anexos'"),
                                                    _nomeArquivo))
                        ElseIf registro.dadosComplementares.TermoAditivo > 0 Then
                            _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, msg &
                                                  String.Format("O documento anexado ({0}) ", registro.dadosComplementares.nomeArquivoAnexo) &
                                                  String.Format("não possui a informação do Tipo de Anexo. Acesse a funcionalidade {0} e informe o Tipo do Anexo.", "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Anexos'"),
                                                    _nomeArquivo))
                        Else
                            _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, msg &
                                           String.Format("O documento anexado ({0}) ", registro.dadosComplementares.nomeArquivoAnexo) &
                                           String.Format("não possui a informação do Tipo de Anexo. Acesse a funcionalidade {0} e informe o Tipo do Anexo.", "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Anexos'"),
                                             _nomeArquivo))

                        End If

                        Return True

                    ElseIf registro.naturezaArquivoTexto = 0 Then
                        ' A chosen type whose naturezaArquivoTexto is 0 has no associated TCE
                        ' attachment type, so the user is sent to the screen that makes the
                        ' association.
                        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, msg &
                                                             String.Format("O tipo de anexo ({0} - {1})", registro.dadosComplementares.tipoDocumento, registro.dadosComplementares.descricaoTipoDocumento) &
                                                             String.Format(" não possui associação com o Tipo do Anexo do TCE. Acesse a funcionalidade {0} para realizar a associação.", "'TORRAVO LC - Principal > Processos > Tipo de Anexo'"),
                                                               _nomeArquivo))
                        Return True
                    End If

                End If


                ' Reached only when the attachment checks passed or no attachment was named; a
                ' record with no physical file name is reported.
                If registro.nomeArquivo = String.Empty Then
                    _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, String.Format("{0}Não possui o arquivo fisíco anexado para envio ao TCE/SC. Acesse a funcionalidade {1} e informe o Anexo.", msg, "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Anexos'"),
                                                       _nomeArquivo))
                    Return True
                End If


            End If

            ' List mode checks the process as a whole, so Processo must be set, and every message
            ' here identifies the process rather than a record.
            If TypeOf pObjeto Is List(Of ArquivoTextoLC2017) Then

                ' Unlike the single-record path, the checks below do not return early, so each
                ' missing type is reported separately.
                Dim existeCritica = False


                ' Counts the records whose naturezaArquivoTexto, turned into text, equals "8".
                ' Zero matches, including an empty list, means the type 08 attachment named in the
                ' message is missing; this check applies to every process.
                If (From x In CType(pObjeto, List(Of ArquivoTextoLC2017)) Where x.naturezaArquivoTexto.ToString().Equals(CStr(8))).ToList().Count = 0 Then

                    _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, FormataMsgCritica.Formata(CShort(_processo.codigoUnidadeGestora), _processo.NumeroProcesso, _processo.AnoProcesso) &
                                                  String.Format("Não possui anexo informado para envio ao TCE/SC do tipo 08 (Texto de Edital, Convite, Dispensa ou Inexigibilidade de Licitação). Acesse a funcionalidade {0} e informe o Anexo.", "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Anexos'"),
                                                  _nomeArquivo))
                    existeCritica = True

                End If

                ' The remaining requirements apply only to a Licitacao that is Homologado; any
                ' other process needs only type 08.
                If _processo.CodigoTipoProcesso = enuTipoProcessoLicitatorio.Licitacao And _processo.SituacaoProcesso = enuSituacaoProcessoLicitatorio.Homologado Then
                    If (From x In CType(pObjeto, List(Of ArquivoTextoLC2017)) Where x.naturezaArquivoTexto.ToString().Equals(CStr(16))).ToList().Count = 0 Then

                        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, FormataMsgCritica.Formata(CShort(_processo.codigoUnidadeGestora), _processo.NumeroProcesso, _processo.AnoProcesso) &
                                                          String.Format("Não possui anexo informado para envio ao TCE/SC do tipo 16 (Ata de julgamento da Habilitação/Proposta de Preços). Acesse a funcionalidade {0} e informe o Anexo.", "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Anexos'"),
                                                          _nomeArquivo))
                        existeCritica = True

                    End If

                    ' Técnica or Técnica e Preço licitações also need type 14; the Homologado test
                    ' repeats the outer condition.
                    If (_processo.CodigoTipoLicitacaoTce = enuTipoLicitacao.Técnica Or _processo.CodigoTipoLicitacaoTce = enuTipoLicitacao.Técnica_e_Preço) And
                      _processo.SituacaoProcesso = enuSituacaoProcessoLicitatorio.Homologado Then
                        If (From x In CType(pObjeto, List(Of ArquivoTextoLC2017)) Where x.naturezaArquivoTexto.ToString().Equals(CStr(14))).ToList().Count = 0 Then

                            _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, FormataMsgCritica.Formata(CShort(_processo.codigoUnidadeGestora), _processo.NumeroProcesso, _processo.AnoProcesso) &
                                              String.Format("Não possui anexo informado para envio ao TCE/SC do tipo 14 (Ata de julgamento da Proposta Técnica). Acesse a funcionalidade {0} e informe o Anexo.", "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Anexos'"),
                                              _nomeArquivo))
                            existeCritica = True

                        End If

                    End If

                    ' Only the exact text "S" triggers the type 07 requirement. For example, a
                    ' homologated Técnica licitação with RegistroPreco "S" and only a type 08 file
                    ' gets three critiques: 16, 14 and 07.
                    If _processo.RegistroPreco = "S" Then
                        If (From x In CType(pObjeto, List(Of ArquivoTextoLC2017)) Where x.naturezaArquivoTexto.ToString().Equals(CStr(7))).ToList().Count = 0 Then

                            _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, FormataMsgCritica.Formata(CShort(_processo.codigoUnidadeGestora), _processo.NumeroProcesso, _processo.AnoProcesso) &
                                              String.Format("Não possui anexo informado para envio ao TCE/SC do tipo 07 (Ata de Registro de Preços). Acesse a funcionalidade {0} e informe o Anexo.", "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Anexos'"),
                                              _nomeArquivo))
                            existeCritica = True

                        End If

                    End If


                End If

                Return existeCritica

            End If

            ' A single record that passed every check, or an object of any other type, ends here.
            Return False


        Catch ex As Exception
            ' Errors are shown in a dialog and returned as False, so critiques added before the
            ' failure stay in the list even though the caller sees no critique.
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return False
        End Try

    End Function

    ''' <summary>
    ''' Contract publication is checked by ContratoLicitacaoCritica; attachment files add nothing
    ''' here.
    ''' </summary>
    Public Sub ContratoSemPublicacao(pObjeto As Object) Implements ICriticaArquivo_FENRETEC.ContratoSemPublicacao
    End Sub

    Public Sub CriticaArquivoSemRegristros() Implements ICriticaArquivo_FENRETEC.CriticaArquivoSemRegristros

        ' A warning rather than an error: it tells the user no file is generated because the
        ' period has no records for this UG.
        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Aviso, "Não existem arquivos texto cadastrados neste período para esta UG. Arquivo não gerado.", _nomeArquivo))

    End Sub

    ''' <summary>
    ''' Only forwards the file name to the enclosing class's constructor, so it behaves exactly like
    ''' that class.
    ''' </summary>
    Public Class ArquivoTextoLCCritica2017
        Inherits ArquivoTextoLCCritica
        Public Sub New(pNomeArquivo As String)
            MyBase.New(pNomeArquivo)
        End Sub
    End Class

End Class
