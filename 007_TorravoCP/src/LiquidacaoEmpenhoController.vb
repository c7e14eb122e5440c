' Checks EFD-Reinf withholding rules before a commitment liquidation, or its reversal, is
' recorded. The caller fills the public properties and then calls ValidarEFDREINF with the
' operation name and the retention data. On a liquidation with no INSS retention entered, it asks
' the user to confirm when the supplier has unsettled service invoices or a rural-producer or
' sports-association activity. On a reversal, it checks the Reinf transmission history for that
' liquidation. The message builders share a supplier lookup routed through funTrataUnidadeGestora,
' and each Reinf check first asks whether the integration parameter is active.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports VBLibrary
Imports SUControls
Imports SULibrary

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio

Public Class LiquidacaoEmpenhoController

#Region " Propriedades "

    ''' <summary>
    ''' Unit code used for the invoice, liquidated-document and Reinf history queries; supplier
    ''' lookups pass it through funTrataUnidadeGestora first.
    ''' </summary>
    Public Property CodigoUnidadeGestora As Short
    Public Property AnoEmissao As Short
    Public Property NumeroEmpenho As String
    Public Property NumeroSubEmpenho As Short
    Public Property Estorno As Boolean
    Public Property DataMovimento As Date
    ''' <summary>
    ''' Zero means no supplier, which makes FornecedorPossuiNFSeALiquidar return False without
    ''' querying invoices.
    ''' </summary>
    Public Property CodigoFornecedor As Integer
    ''' <summary>
    ''' Used as the liquidation number when reading the Reinf transmission history in
    ''' EhPermitidoEstornarLiquidacao.
    ''' </summary>
    Public Property NumeroSequencia As Integer
    ''' <summary>
    ''' Compared with ValorLiquidado on a reversal: when Reinf history exists, any difference is
    ''' treated as a partial reversal and refused.
    ''' </summary>
    Public Property ValorEstornado As Decimal
    Public Property ValorLiquidado As Decimal
    ''' <summary>
    ''' One document-liquidation instance per controller, used only to decide which document types
    ''' count as a service invoice match.
    ''' </summary>
    Private Property glfclsDoctoLiquidacao As New clsDoctoLiquidacao

#End Region

#Region " Funções Estatísticas "

    ''' <summary>
    ''' Returns False when the user answers No to a confirmation, or when the reversal check returns
    ''' False; the other paths return True. parOpcao must match one of the two liquidation labels
    ''' exactly. Any other value is treated as a non-liquidation operation, which is checked only
    ''' when Estorno is set.
    ''' </summary>
    Public Function ValidarEFDREINF(ByVal parOpcao As String, ByVal parGravaRetencao As clsRetencao) As Boolean

        ''*** Se estiver sendo feita a liquidação. ***''
        If parOpcao = "Liquidação Empenho" OrElse parOpcao = "Liquidacao de Restos" Then

            Dim lFornecedorServico As New FornecedorServico(False)
            ' The activity code is looked up under glbCdUgCriacao, not under CodigoUnidadeGestora.
            Dim lAtividade As Integer = lFornecedorServico.ObterTipoAtividadeFornecedor(CodigoFornecedor, glbCdUgCriacao, glbDataBasePAODBC)

            ''*** Valida lançamento de retenções REINF ***''
            If Not parGravaRetencao.ExisteRetencaoINSS() Then
                ' DefaultButton2 makes No the default answer. Answering Yes does not return, so
                ' the activity prompt below can follow in the same call.
                If FornecedorPossuiNFSeALiquidar() Then
                    If supFMsgBox(MensagemNotaFiscalReinf(),
                                  MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, 0) = MsgBoxResult.No Then
                        Return False
                    End If
                End If
                If lAtividade = 2 OrElse
                   lAtividade = 3 Then ''*** 2 - Produtor Rural; 3 - Associação Desportiva ***''
                    ' Without the integration switched on, a type 2 or 3 supplier passes without
                    ' any prompt.
                    If ParametroIntegracaoAtiva() Then
                        If supFMsgBox(MensagemAtividadeFornecedorSemRetencao(),
                                      MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, 0) = MsgBoxResult.No Then
                            Return False
                        End If
                    End If
                End If
            Else
                ' With an INSS retention already entered nothing is blocked; a type 2 or 3
                ' supplier only gets a reminder to fill in the retention detail.
                If (lAtividade = 2 OrElse
                    lAtividade = 3) AndAlso
                    ParametroIntegracaoAtiva() Then
                    supSMsgBox(MensagemAtividadeFornecedorInformativa(), MsgBoxStyle.Information)
                End If
            End If
        Else
            If Estorno Then
                If Not EhPermitidoEstornarLiquidacao() Then
                    Return False
                End If
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' True when the Reinf integration is active and the supplier has service invoices in this unit
    ''' that are not all matched by liquidated documents. Each invoice counts once, when the first
    ''' matching document has an ID above zero. Example: 3 invoices with 2 matched gives 2 &lt; 3
    ''' and True; 3 matched gives False.
    ''' </summary>
    Public Function FornecedorPossuiNFSeALiquidar() As Boolean

        Dim lParamIntegracaoReinfServ As New GARMETIX.Financeira.CP.Aplicacao.ParametrosIntegracaoReinfServico()
        If Not lParamIntegracaoReinfServ.IntegracaoAtiva() Then
            Return False
        End If

        If CodigoFornecedor = 0 Then
            Return False
        End If

        Dim lNotaFiscalServicoServico As New GARMETIX.Financeira.REINF.Aplicacao.NotaFiscalServicoServico(False)
        Dim lListaNotaFiscalServicoViewModel = lNotaFiscalServicoServico.ObterPorFornecedor(CodigoUnidadeGestora, CodigoFornecedor, glbDataBasePAODBC)
        ' A Nothing list makes the null-conditional comparison Nothing, which If treats as False,
        ' so the function returns False.
        If lListaNotaFiscalServicoViewModel?.Count > 0 Then
            Dim lDocumentoLiquidacaoServico As New GARMETIX.Financeira.Aplicacao.DocumentoLiquidacaoServico(False)
            Dim lNumeroDocumentosLiquidados As Integer = 0
            ' Liquidated documents come from the movement database, while invoices and supplier
            ' data come from glbDataBasePAODBC.
            Dim lListaDocumentoliquidacaoViewModel = lDocumentoLiquidacaoServico.ObterDocumentoLiquidadoPorFornecedor(CodigoUnidadeGestora, CodigoFornecedor, glbDatabaseMvtoODBC)
            If lListaDocumentoliquidacaoViewModel IsNot Nothing AndAlso
               lListaDocumentoliquidacaoViewModel.Count > 0 Then
                For Each lNotaFiscalServicoViewModel In lListaNotaFiscalServicoViewModel
                    ' A document matches an invoice when its number equals the NFS-e number and
                    ' its series equals the NFS-e series through either nrSerie or dsSerie, or
                    ' when the same holds for the RPS number and series. In both cases the
                    ' document type must also pass TipoDocumentosValidoNotaReinf. The series
                    ' comparisons and the NFS-e number comparison upper-case both sides.
                    Dim lDocumentoLiquidacaoViewModel = lListaDocumentoliquidacaoViewModel.Where(Function(d) (d.nrDocumento.ToUpper().Equals(lNotaFiscalServicoViewModel.NR_NFSE.ToUpper()) AndAlso
                                                                              (d.nrSerie.ToUpper().Equals(lNotaFiscalServicoViewModel.SERIE_NFSE.ToUpper()) OrElse
                                                                               d.dsSerie.ToUpper().Equals(lNotaFiscalServicoViewModel.SERIE_NFSE.ToUpper())) AndAlso
                                                                              TipoDocumentosValidoNotaReinf(d.tpDocumento)) OrElse
                                                                            (d.nrDocumento.ToUpper().Equals(lNotaFiscalServicoViewModel.NR_RPS) AndAlso
                                                                              (d.nrSerie.ToUpper().Equals(lNotaFiscalServicoViewModel.SERIE_RPS.ToUpper()) OrElse
                                                                               d.dsSerie.ToUpper().Equals(lNotaFiscalServicoViewModel.SERIE_RPS.ToUpper())) AndAlso
                                                                              TipoDocumentosValidoNotaReinf(d.tpDocumento))
                                                        ).FirstOrDefault()
                    If lDocumentoLiquidacaoViewModel?.ID > 0 Then
                        lNumeroDocumentosLiquidados += 1
                    End If
                Next
            End If

            ' A Nothing document list, or an empty one that leaves the counter at 0, means at
            ' least one invoice is unsettled and returns True.
            If lListaDocumentoliquidacaoViewModel Is Nothing OrElse
               lNumeroDocumentosLiquidados < lListaNotaFiscalServicoViewModel.Count Then
                Return True
            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' Builds the confirmation text for unsettled service invoices from the supplier code and name;
    ''' when the supplier lookup returns Nothing, the result is Nothing.
    ''' </summary>
    Public Function MensagemNotaFiscalReinf() As String

        Dim lMsg As String

        ''**** Nome do Fornecedor ***''
        Dim lFornecedorServico As New FornecedorServico(False)
        Dim lFornecedor = lFornecedorServico.Obter(funTrataUnidadeGestora(CodigoUnidadeGestora), CodigoFornecedor, glbDataBasePAODBC)

        If lFornecedor IsNot Nothing Then
            lMsg = $"O fornecedor {lFornecedor.cdFornecedor} - {lFornecedor.nmFornecedor} possui notas fiscais de serviços tomados enquadradas nas exigências da EFD-Reinf e não foram informadas retenções para a EFD-Reinf. Deseja continuar?"
        End If

        Return lMsg

    End Function

    ''' <summary>
    ''' Same lookup as MensagemNotaFiscalReinf, with the text for a type 2 or 3 supplier without
    ''' retention; the result is Nothing when the supplier is not found.
    ''' </summary>
    Public Function MensagemAtividadeFornecedorSemRetencao() As String

        Dim lMsg As String

        ''**** Nome do Fornecedor ***''
        Dim lFornecedorServico As New FornecedorServico(False)
        Dim lFornecedor = lFornecedorServico.Obter(funTrataUnidadeGestora(CodigoUnidadeGestora), CodigoFornecedor, glbDataBasePAODBC)

        If lFornecedor IsNot Nothing Then
            lMsg = $"O fornecedor {lFornecedor.cdFornecedor} - {lFornecedor.nmFornecedor} possui o tipo de atividade Produtor Rural ou Associação Desportiva que está enquadrado nas exigências da EFD-Reinf e não foram informadas retenções para a EFD-Reinf. Deseja continuar?"
        End If

        Return lMsg

    End Function

    ''' <summary>
    ''' Informative text shown when a retention exists for a type 2 or 3 supplier; the result is
    ''' Nothing when the supplier is not found.
    ''' </summary>
    Public Function MensagemAtividadeFornecedorInformativa() As String

        Dim lMsg As String

        ''**** Nome do Fornecedor ***''
        Dim lFornecedorServico As New FornecedorServico(False)
        Dim lFornecedor = lFornecedorServico.Obter(funTrataUnidadeGestora(CodigoUnidadeGestora), CodigoFornecedor, glbDataBasePAODBC)

        If lFornecedor IsNot Nothing Then
            lMsg = $"O fornecedor {lFornecedor.cdFornecedor} - {lFornecedor.nmFornecedor} possuí atividade de Produtor Rural ou Associação Desportiva que está enquadrado nas exigências da EFD-REINF e houve informação de retenção, lembre-se de preencher o detalhamento de retenções na aba Retençoes REINF no documento de liquidação."
        End If

        Return lMsg

    End Function

    ''' <summary>
    ''' Returns the IntegracaoAtiva flag unchanged; this is the same check
    ''' FornecedorPossuiNFSeALiquidar makes inline.
    ''' </summary>
    Public Function ParametroIntegracaoAtiva() As Boolean

        Dim lParamsIntegracaoReinfServico = New GARMETIX.Financeira.CP.Aplicacao.ParametrosIntegracaoReinfServico
        Dim lParamsIntegracaoReinf = lParamsIntegracaoReinfServico.IntegracaoAtiva

        If lParamsIntegracaoReinf = False Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Function TipoDocumentosValidoNotaReinf(ByVal parTpDocumento As Short) As Boolean
        If glfclsDoctoLiquidacao.TipoDocumentosValidoNFSe(parTpDocumento) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Units whose accounting form is BASE_CONCENTRADORA are mapped to glbCdUgCriacao for supplier
    ''' lookups; any other unit code is returned unchanged. Example: a concentrating unit 5 yields
    ''' glbCdUgCriacao, while a non-concentrating unit 5 yields 5.
    ''' </summary>
    Public Function funTrataUnidadeGestora(ByVal parCodigoUnidadeGestora As Short) As Short

        Dim lUnidadeGestoraServico As New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False)
        If lUnidadeGestoraServico.Obter(parCodigoUnidadeGestora, glbDatabaseMvtoODBC, False, False).IdFormaContabilizacao = enuTipoBaseDados.BASE_CONCENTRADORA Then
            Return glbCdUgCriacao
        Else
            Return parCodigoUnidadeGestora
        End If

    End Function

    ''' <summary>
    ''' Reads the Reinf history filtered by unit and liquidation number, with the other filters left
    ''' at zero or empty. An empty history allows the reversal without further checks. Refusals are
    ''' signalled through sugRepassaMensagemExcecao rather than through the return value, which is
    ''' True wherever the end is reached.
    ''' </summary>
    Private Function EhPermitidoEstornarLiquidacao() As Boolean

        Dim lHistoricoTransmissaoEFDReinfServico As IHistoricoTransmissaoEFDReinfServico = New HistoricoTransmissaoEFDReinfServico(False)
        Dim lListaHistoricoViewModel As List(Of TransmissaoEFDReinfViewModel) = lHistoricoTransmissaoEFDReinfServico.ObterListaHistorico(CodigoUnidadeGestora,
                                                                                                                                          0, ''*** Numero da Contratação ***''
                                                                                                                                          0, ''*** Sequencial do evento ***''
                                                                                                                                          String.Empty, ''*** Número do Processo ***''
                                                                                                                                          CodigoUnidadeGestora,
                                                                                                                                          0, ''*** Fase Empenho ***''
                                                                                                                                          String.Empty,
                                                                                                                                          NumeroSequencia, ''*** Número da Liquidação ***''
                                                                                                                                          0, ''*** Sequencial Pagamento ***''
                                                                                                                                          String.Empty, ''*** Número do Bem ***''
                                                                                                                                          String.Empty, ''*** Número do Título ***''
                                                                                                                                          String.Empty, ''*** CPF ***''
                                                                                                                                          glbDataBasePAODBC)

        If lListaHistoricoViewModel.Count > 0 Then
            If Not EhLiquidacaoComTodosEventosExcluidos(lListaHistoricoViewModel) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não é permitido estornar liquidação que possui eventos transmitidos no Reinf.")
            End If
            ' Example: liquidated 1000.00 and reversing 400.00 counts as a partial reversal and
            ' raises the message.
            If ValorEstornado <> ValorLiquidado Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não é permitido estorno parcial para liquidação excluída no Reinf.")
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' For each distinct liquidation document, takes its latest successful non-exclusion
    ''' transmission and requires a successful exclusion with a higher Id, treating a higher Id as
    ''' later. Documents with no successful original transmission are skipped. Example: an original
    ''' with Id 50 and a latest exclusion with Id 48 returns False; an exclusion with Id 52 lets
    ''' that document pass.
    ''' </summary>
    Private Function EhLiquidacaoComTodosEventosExcluidos(ByVal parListaHistorico As List(Of TransmissaoEFDReinfViewModel)) As Boolean

        Dim lListaDocumento As New List(Of Integer)
        MontarListaHistoricoPorDocumento(parListaHistorico, lListaDocumento)

        For Each lItem In lListaDocumento
            Dim lTransmissaoEventoOriginalViewModel = parListaHistorico.Where(
                                                                    Function(x) x.Id_Documento_Liquidacao = lItem AndAlso
                                                                                x.Id_TipoEnvio <> TipoEnvio.EFDREINF_EXCLUSAO AndAlso
                                                                                x.Id_Status = StatusTransmissaoReinf.TRANSMITIDO_SUCESSO).OrderByDescending(Function(x) x.Id).FirstOrDefault()
            If lTransmissaoEventoOriginalViewModel IsNot Nothing Then
                Dim lTransmissaoEventoExclusaoViewModel = parListaHistorico.Where(
                                                                Function(x) x.Id_Documento_Liquidacao = lItem AndAlso
                                                                            x.Id_TipoEnvio = TipoEnvio.EFDREINF_EXCLUSAO AndAlso
                                                                            x.Id_Status = StatusTransmissaoReinf.TRANSMITIDO_SUCESSO).OrderByDescending(Function(x) x.Id).FirstOrDefault()
                If lTransmissaoEventoExclusaoViewModel Is Nothing OrElse
                   lTransmissaoEventoExclusaoViewModel.Id < lTransmissaoEventoOriginalViewModel.Id Then
                    Return False
                End If
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Appends each Id_Documento_Liquidacao once, in first-seen order, filling the caller's list in
    ''' place.
    ''' </summary>
    Private Sub MontarListaHistoricoPorDocumento(ByVal parListaHistorico As List(Of TransmissaoEFDReinfViewModel),
                                                 ByRef parListaDocumento As List(Of Integer))


        For Each lItem In parListaHistorico
            Dim lQtdDocumento As Integer = parListaDocumento.Where(Function(x) x = lItem.Id_Documento_Liquidacao).Count()
            If lQtdDocumento = 0 Then
                parListaDocumento.Add(lItem.Id_Documento_Liquidacao)
            End If
        Next

    End Sub

#End Region

End Class
