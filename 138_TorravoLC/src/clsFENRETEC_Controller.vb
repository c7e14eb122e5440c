' Builds the file to send for one clsAssuntoGeracao, validates it and, when allowed, serialises it
' to JSON. The three-argument Gera calls the two-argument Gera. That method picks a cancellation
' file or a subject-specific file and runs clsPC_ArquivoService.ValidaCriticasArquivo with a
' callback that tags and collects each critica. It then stores that list on the assunto and sets
' StatusGeracao from it. Only afterwards is Json written, and only for an OK or warning status.
' MontaArquivo dispatches on CodigoAssunto to a repository fed by MontaInfoArquivo, while
' GeraSemCriticas builds and serialises with no validation at all.
Imports Microsoft.VisualBasic

Public Class clsFENRETEC_Controller
    Inherits clsPC_Controller(Of clsFENRETEC_AssuntoGeracaoRepository.clsAssuntoGeracao)

    ''' <summary>
    ''' The status test relies on the two-argument Gera having just updated StatusGeracao. With
    ''' somenteValidarCriticas True, or with status GERACAO_CRITICA, Json keeps whatever value it
    ''' already had.
    ''' </summary>
    Public Overrides Sub Gera(assunto As clsFENRETEC_AssuntoGeracaoRepository.clsAssuntoGeracao, dataReferencia As Date, somenteValidarCriticas As Boolean)
        Dim arquivo = Gera(assunto, dataReferencia)

        If Not somenteValidarCriticas Then
            If assunto.StatusGeracao = clsESfingeEnumerator.enuStatusAssunto.GERACAO_OK OrElse assunto.StatusGeracao = clsESfingeEnumerator.enuStatusAssunto.GERACAO_AVISO Then
                assunto.Json = clsFENRETEC_ArquivoService.GeraJson(arquivo, dataReferencia)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the built file even when it has blocking critiques, so a caller must check
    ''' StatusGeracao before using it.
    ''' </summary>
    Public Overloads Function Gera(assunto As clsFENRETEC_AssuntoGeracaoRepository.clsAssuntoGeracao, dataReferencia As Date) As clsFENRETEC_ArquivoBase
        ' A fresh list per call, so critiques from an earlier generation of the same assunto are
        ' replaced, not added to, when the list is assigned below.
        Dim criticas = New clsPC_ListaCriticasBase

        ' Tags each critica with the event context before collecting it, so every critica passed
        ' in must be a clsFENRETEC_Critica. Monthly work status events skip the process and contract
        ' fields.
        Dim criticar As Action(Of clsPC_CriticaBase) = Sub(critica As clsPC_CriticaBase)
                                                           With DirectCast(critica, clsFENRETEC_Critica)
                                                               .DescricaoEvento = assunto.Descricao
                                                               If assunto.CodigoAssunto <> clsESfingeEnumerator.enuAssuntoTCE.SITUACAO_OBRA_SERV_ENG Then
                                                                   .Processo = assunto.AnoNumeroProcesso
                                                                   .UgProcesso = assunto.UgProcesso
                                                                   .Contrato = assunto.AnoNumeroContrato
                                                                   .NumeroAditivo = assunto.NumeroAditivo
                                                                   .UgContrato = assunto.UgContrato
                                                               End If
                                                           End With

                                                           ' Every critica reaches the list whatever its Tipo;
                                                           ' the tagging above only adds context fields.
                                                           criticas.Add(critica)
                                                       End Sub
        ' Cancel operations ignore CodigoAssunto entirely and build a cancellation file from
        ' CodigoRegistroInformacao and Justificativa alone; every other TipoOperacao goes through
        ' the subject dispatch in MontaArquivo.
        Dim arquivo As clsFENRETEC_ArquivoBase = If(assunto.TipoOperacao = clsESfingeEnumerator.enuTipoOperacao.CANCELARALTERACAO OrElse assunto.TipoOperacao = clsESfingeEnumerator.enuTipoOperacao.CANCELAR,
                        MontaArquivoCancela(assunto),
                        MontaArquivo(assunto))

        ' Critiques come back only through the criticar callback, so criticas is complete once
        ' this call returns.
        clsPC_ArquivoService.ValidaCriticasArquivo(arquivo, dataReferencia, criticar)
        assunto.ListaCriticas = criticas

        ' Must follow the assignment above, since AtualizaStatusAssunto reads
        ' assunto.ListaCriticas.
        AtualizaStatusAssunto(assunto)

        Return arquivo
    End Function

    ''' <summary>
    ''' Gera o Json sem verificar se tem críticas bloqueantes
    ''' </summary>
    Public Overrides Sub GeraSemCriticas(assunto As clsFENRETEC_AssuntoGeracaoRepository.clsAssuntoGeracao, dataReferencia As Date)
        ' Always takes the subject path through MontaArquivo, even for cancel operations, and
        ' leaves ListaCriticas and StatusGeracao as they were.
        Dim arquivo As clsFENRETEC_ArquivoBase = MontaArquivo(assunto)

        assunto.Json = clsFENRETEC_ArquivoService.GeraJson(arquivo, dataReferencia)
    End Sub

    ''' <summary>
    ''' Errors take priority over warnings: a list with one Erro and several Aviso entries yields
    ''' GERACAO_CRITICA, and an empty list yields GERACAO_OK. If the list has entries of neither
    ''' type, StatusGeracao is left unchanged.
    ''' </summary>
    Private Sub AtualizaStatusAssunto(assunto As clsFENRETEC_AssuntoGeracaoRepository.clsAssuntoGeracao)
        If assunto.ListaCriticas.Count = 0 Then
            assunto.StatusGeracao = clsESfingeEnumerator.enuStatusAssunto.GERACAO_OK
        ElseIf assunto.ListaCriticas.Exists(Function(x) x.Tipo = clsPC_CriticaBase.enuTipoOcorrencia.Erro) Then
            assunto.StatusGeracao = clsESfingeEnumerator.enuStatusAssunto.GERACAO_CRITICA
        ElseIf assunto.ListaCriticas.Exists(Function(x) x.Tipo = clsPC_CriticaBase.enuTipoOcorrencia.Aviso) Then
            assunto.StatusGeracao = clsESfingeEnumerator.enuStatusAssunto.GERACAO_AVISO
        End If
    End Sub

    Private Function MontaArquivoCancela(assunto As clsFENRETEC_AssuntoGeracaoRepository.clsAssuntoGeracao) As clsFENRETEC_ArquivoBase
        Dim infoArquivoCancelar = New clsFENRETEC_InfoArquivoCancelar With {
            .CodigoRegistro = assunto.CodigoRegistroInformacao,
            .Justificativa = assunto.Justificativa
        }
        ' The repository instance is used only within this chain: Inicializa is called with the
        ' info, and MontaArquivo is called on its result.
        Dim arquivo = (New clsFENRETEC_ArquivoCancelarRepository).Inicializa(infoArquivoCancelar).MontaArquivo()

        Return arquivo
    End Function

    ''' <summary>
    ''' Creates the info object matching CodigoAssunto, fills the fields shared by all subjects and
    ''' returns it as T. The caller must pass the T that matches the class the Select creates, as
    ''' MontaArquivo does, or the final conversion fails. A CodigoAssunto with no Case leaves
    ''' infoArquivo as Nothing, so the shared assignments below throw NullReferenceException.
    ''' </summary>
    Private Function MontaInfoArquivo(Of T As clsFENRETEC_InfoArquivo)(assunto As clsFENRETEC_AssuntoGeracaoRepository.clsAssuntoGeracao) As T
        Dim infoArquivo As clsFENRETEC_InfoArquivo
        Select Case assunto.CodigoAssunto
            Case clsESfingeEnumerator.enuAssuntoTCE.PRE_PUBLICACAO_EDITAL
                infoArquivo = New clsFENRETEC_InfoArquivoEdital With {
                .TipoModalidade = assunto.CodigoTipoModalidade
            }
            Case clsESfingeEnumerator.enuAssuntoTCE.PUBLICACAO_PROCESSO
                infoArquivo = New clsFENRETEC_InfoArquivoPublicidade With {
                .TipoPublicacao = enuTipoPublicacao.Processo,
                .IdLigacao = assunto.IdProcesso,
                .IdPublicacaoOrgao = assunto.IdPublicacaoOrgao,
                 .NomeFuncionalidadePublicacao = clsFENRETEC_Constantes.FUNCIONALIDADE_PUBLICACAO_EDITAL
            }
            Case clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO
                infoArquivo = New clsFENRETEC_InfoArquivoOcorrenciaLicitacao With {
                .SequenciaPublciacao = assunto.SequenciaPublicacao,
                .TipoOcorrencia = assunto.TipoOcorrencia,
                .CodigoSuspensao = assunto.CodigoSuspensao
            }
            Case clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS
                infoArquivo = New clsFENRETEC_InfoArquivoContratoAditivo()
            Case clsESfingeEnumerator.enuAssuntoTCE.MEDICAO_CONTRATO
                ' .Value throws InvalidOperationException when IdMedicaoContratoAditivo is
                ' Nothing.
                infoArquivo = New clsFENRETEC_InfoArquivoMedicaoContrato With {
                    .IdMedicaoManutencaoContrato = assunto.IdMedicaoContratoAditivo.Value
                }
            Case clsESfingeEnumerator.enuAssuntoTCE.SITUACAO_OBRA_SERV_ENG
                 ' The situation date is one calendar month before the event date. DateAdd clamps
                 ' to the last day of the month, so an event on the 31st that follows a 30-day
                 ' month gives the 30th.
                 infoArquivo = New clsFENRETEC_InfoArquivoSituacaoObraServicoEngenharia With {
                     .DataSituacaoObraServicoEngenharia = DateAdd(DateInterval.Month, -1, assunto.DataEvento),
                     .NomeTabelaTemporariaSituacao = assunto.NomeTabelaTemporariaSituacao
                }
            Case clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO
                infoArquivo = New clsFENRETEC_InfoArquivoPublicidade With {
                            .IdLigacao = assunto.IdProcesso,
                            .IdPublicacaoOrgao = assunto.IdPublicacaoOrgao,
                            .TipoPublicacao = enuTipoPublicacao.Homologacao,
                             .NomeFuncionalidadePublicacao = clsFENRETEC_Constantes.FUNCIONALIDADE_PUBLICACAO_HOMOLOGACAO
                        }
            Case clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO
                ' IdtermoAditivo 0 marks a publication of the contract itself, linked by
                ' IdContrato. Any other value links the publication to that term aditivo instead,
                ' with the same functionality name.
                If assunto.IdtermoAditivo = 0 Then
                    infoArquivo = New clsFENRETEC_InfoArquivoPublicidade() With {
                            .IdLigacao = assunto.IdContrato,
                            .IdPublicacaoOrgao = assunto.IdPublicacaoOrgao,
                            .TipoPublicacao = enuTipoPublicacao.Contrato,
                            .NomeFuncionalidadePublicacao = clsFENRETEC_Constantes.FUNCIONALIDADE_PUBLICIDADE_IC
                        }
                Else
                    infoArquivo = New clsFENRETEC_InfoArquivoPublicidade() With {
                            .IdLigacao = assunto.IdtermoAditivo,
                            .IdPublicacaoOrgao = assunto.IdPublicacaoOrgao,
                            .TipoPublicacao = enuTipoPublicacao.TermoAditivo,
                            .NomeFuncionalidadePublicacao = clsFENRETEC_Constantes.FUNCIONALIDADE_PUBLICIDADE_IC
                        }
                End If
            Case clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO
                infoArquivo = New clsFENRETEC_InfoArquivoHomologacao With {
                            .IdPublicacaoOrgao = assunto.IdPublicacaoOrgao
                        }
        End Select

        ' These four fields are set for every subject, whatever concrete class was created above.
        With infoArquivo
            .CodigoRegistro = assunto.CodigoRegistroInformacao
            ' The user code comes from the global SULibrary.modSULIB.glbCdUsuario, not from the
            ' assunto.
            .CodigoUsuario = SULibrary.modSULIB.glbCdUsuario
            .IdProcesso = assunto.IdProcesso
            .AnoNumeroProcesso = assunto.AnoNumeroProcesso
            ' This block is chosen by the type argument T, not by the runtime class of
            ' infoArquivo. It runs when T is clsFENRETEC_InfoArquivoContratoAditivo or a subclass
            ' of it, as it is for CONTRATOS.
            If GetType(T) Is GetType(clsFENRETEC_InfoArquivoContratoAditivo) OrElse GetType(T).IsSubclassOf(GetType(clsFENRETEC_InfoArquivoContratoAditivo)) Then
                With DirectCast(infoArquivo, clsFENRETEC_InfoArquivoContratoAditivo)
                    .IdContrato = assunto.IdContrato
                    .IdTermoAditivo = assunto.IdtermoAditivo
                    ' With IdtermoAditivo 0 the description is just AnoNumeroContrato; otherwise
                    ' NumeroAditivo is appended after a slash, so NumeroAditivo 2 gives
                    ' AnoNumeroContrato followed by "/2".
                    .DescricaoContratoAditivo = IIf(assunto.IdtermoAditivo = 0, assunto.AnoNumeroContrato, $"{assunto.AnoNumeroContrato}/{assunto.NumeroAditivo}")
                    .IdPublicacaoOrgao = assunto.IdPublicacaoOrgao
                End With
            End If

        End With

        Return infoArquivo
    End Function

    ''' <summary>
    ''' Each case builds the info through MontaInfoArquivo with the type argument for that subject,
    ''' passes it to a new repository's Inicializa and calls MontaArquivo on the result.
    ''' PUBLICACAO_PROCESSO, NOVA_PUBLICACAO_HOMOLOGACAO and NOVA_PUBLICACAO_CONTRATO share
    ''' clsFENRETEC_InfoArquivoPublicidade but differ in repository and in the TipoPublicacao that
    ''' MontaInfoArquivo sets. A CodigoAssunto with no Case returns Nothing.
    ''' </summary>
    Private Function MontaArquivo(evento As clsFENRETEC_AssuntoGeracaoRepository.clsAssuntoGeracao) As clsFENRETEC_ArquivoBase
        Dim arquivo As clsFENRETEC_ArquivoBase
        Select Case (evento.CodigoAssunto)
            Case clsESfingeEnumerator.enuAssuntoTCE.PRE_PUBLICACAO_EDITAL
                arquivo = (New clsFENRETEC_ArquivoPrePublicacaoRepository).Inicializa(MontaInfoArquivo(Of clsFENRETEC_InfoArquivoEdital)(evento)).MontaArquivo()
            Case clsESfingeEnumerator.enuAssuntoTCE.PUBLICACAO_PROCESSO
                arquivo = (New clsFENRETEC_ArquivoPublicacaoProcessoLicitatorioRepository).Inicializa(MontaInfoArquivo(Of clsFENRETEC_InfoArquivoPublicidade)(evento)).MontaArquivo()
            Case clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO
                arquivo = (New clsFENRETEC_ArquivoOcorrenciaRepository).Inicializa(MontaInfoArquivo(Of clsFENRETEC_InfoArquivoOcorrenciaLicitacao)(evento)).MontaArquivo()
            Case clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS
                arquivo = (New clsFENRETEC_ArquivoContratoRepository).Inicializa(MontaInfoArquivo(Of clsFENRETEC_InfoArquivoContratoAditivo)(evento)).MontaArquivo()
            Case clsESfingeEnumerator.enuAssuntoTCE.MEDICAO_CONTRATO
                arquivo = (New clsFENRETEC_ArquivoMedicaoContratoRepository).Inicializa(MontaInfoArquivo(Of clsFENRETEC_InfoArquivoMedicaoContrato)(evento)).MontaArquivo()
            Case clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO
                arquivo = (New clsFENRETEC_ArquivoHomologacaoRepository).Inicializa(MontaInfoArquivo(Of clsFENRETEC_InfoArquivoHomologacao)(evento)).MontaArquivo()
            Case clsESfingeEnumerator.enuAssuntoTCE.SITUACAO_OBRA_SERV_ENG
                arquivo = (New clsFENRETEC_ArquivoSituacaoObraServicoEngenhariaEnviarRepository).Inicializa(MontaInfoArquivo(Of clsFENRETEC_InfoArquivoSituacaoObraServicoEngenharia)(evento)).MontaArquivo()
            Case clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO
                arquivo = (New clsFENRETEC_ArquivoNovaPublicacaoHomoloDelibRepository).Inicializa(MontaInfoArquivo(Of clsFENRETEC_InfoArquivoPublicidade)(evento)).MontaArquivo()
            Case clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO
                arquivo = (New clsFENRETEC_ArquivoNovaPublicacaoContratoRepository).Inicializa(MontaInfoArquivo(Of clsFENRETEC_InfoArquivoPublicidade)(evento)).MontaArquivo()
        End Select

        Return arquivo
    End Function

End Class
