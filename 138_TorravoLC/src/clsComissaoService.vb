' Drives the comissão lookup and validates a comissão chosen for a process. ConsultaLookUp
' configures a clsConsultaF2 with the title and SQL from clsComissaoRepository and writes the
' picked portaria number into the given field. ValidaComissaoProcesso runs four checks in a fixed
' order: numeric portaria under RS, no leiloeiro administrativo under RS, vigência against the
' julgamento date, then type against modality. Failing date and RS checks clear the field and pass
' it to modTrataErrosCompat.LancaSilentAbort. The modality checks go through
' LancaMsgInterrupcaoComissaoModalidade, which either blocks or only asks the user to confirm.
Imports [AS].Comum

Public Class clsComissaoService

    ''' <summary>
    ''' The three list columns use the aliases produced by RetornaSqlConsultaComissao, so renaming a
    ''' column in that SQL means changing the name here too. nrPortariaComissao is both a listed
    ''' column and the value returned into Campo.
    ''' </summary>
    Public Shared Sub ConsultaLookUp(Campo As SUControls.ISUMask,
                                     Optional tipoComissao As String = Nothing,
                                     Optional modalidadeProcesso As Object = Nothing,
                                     Optional leiLicitacao As Short = 0)

        Dim objF2 As New clsConsultaF2

        With objF2
            .TituloConsulta = clsComissaoRepository.RetornaTituloConsultaComissao(tipoComissao)
            .NomeTabela = "Comissao"
            .Retorno = "nrPortariaComissao"
            .SQL = clsComissaoRepository.RetornaSqlConsultaComissao(tipoComissao, modalidadeProcesso, leiLicitacao)
            .AdicionaCampoLista("nrPortariaComissao", "Portaria", 0, False, False)
            .AdicionaCampoLista("dsComissao", "Tipo Comissao", 0, False, False)
            .AdicionaCampoLista("dtFinalVigencia", "Final da Vigência", 0, False, False)

            .CampoRetorno = Campo
            .ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.ConsultaIntegral)
        End With

    End Sub

    ''' <summary>
    ''' Checks run top to bottom, and each later one runs only once the earlier call returns, so the
    ''' RS portaria format is tested before the type and date rules. tipoModalidade is compared
    ''' against modEnuProcessoLC.enuTipoModalidade values.
    ''' </summary>
    Public Shared Sub ValidaComissaoProcesso(campoNumeroPortaria As SUControls.ISUMask,
                                             tipoComissao As String,
                                             dataJulgamentoProposta As String,
                                             dataFinalVigenciaComissao As String,
                                             tipoModalidade As Short,
                                             leiLicitacao As Short)

        ValidaNumeroPortariaComissaoNumericoRS(campoNumeroPortaria)
        VerificaTipoComissaoLeiloeiroAdministrativoRS(campoNumeroPortaria, tipoComissao)
        ValidaVigenciaComissaoDataJulgamentoProcesso(campoNumeroPortaria, dataJulgamentoProposta, dataFinalVigenciaComissao)
        ValidaComissaoTipoModalidadeProcesso(campoNumeroPortaria, tipoComissao, tipoModalidade, leiLicitacao)

    End Sub

    Private Shared Sub ValidaVigenciaComissaoDataJulgamentoProcesso(campoNumeroPortaria As SUControls.ISUMask,
                                                                    dataJulgamentoProposta As String,
                                                                    dataFinalVigenciaComissao As String)
        ' An empty or Nothing final date skips the comparison, so a comissão without one always
        ' passes this check.
        If Not String.IsNullOrEmpty(dataFinalVigenciaComissao) Then

            ' DateDiff counts days from julgamento to final vigência, and a negative result means
            ' the vigência ends first. A vigência ending two days before the julgamento gives -2
            ' and fails; the same day gives 0 and passes.
            If VBLibrary.VB6VariantMethods.DateDiff6("d", dataJulgamentoProposta, dataFinalVigenciaComissao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                SULibrary.modSULIB.supSMsgBox($"A data final da vigência da comissão ({dataFinalVigenciaComissao}) é menor que a data prevista para a abertura e julgamento do processo ({dataJulgamentoProposta}).", 48)
                campoNumeroPortaria.Clear()
                modTrataErrosCompat.LancaSilentAbort(campoNumeroPortaria)
            End If
        End If
    End Sub

    Private Shared Sub VerificaTipoComissaoLeiloeiroAdministrativoRS(campoNumeroPortaria As SUControls.ISUMask, tipoComissao As String)
        ' Reads the UF as the string sgUF, while the numeric portaria check below reads it as
        ' enuUF from modXLIB.glbPrefeitura.
        If (glbPrefeitura.sgUF = "RS") And (tipoComissao = clsComissaoRepository.CNT_TP_COMISSAO_LEILOEIRO_ADMINISTRATIVO) Then
            SULibrary.modSULIB.supSMsgBox("O TCE/RS não permite a utilização do tipo de comissão Leiloeiro Administrativo. Selecione um dos tipos de comissão previstos pelo TCE/RS, sendo eles: Especial, Permanente, Servidor Designado, Pregoeiro e Leiloeiro Oficial.", 48)
            campoNumeroPortaria.Clear()
            modTrataErrosCompat.LancaSilentAbort(campoNumeroPortaria)
        End If
    End Sub

    ''' <summary>
    ''' Validates the text currently in the field, not a stored value; empty text is not numeric and
    ''' is rejected too.
    ''' </summary>
    Private Shared Sub ValidaNumeroPortariaComissaoNumericoRS(campoNumeroPortaria As SUControls.ISUMask)
        Dim parValor As String

        If modXLIB.glbPrefeitura.UF = enuUF.RS Then
            parValor = campoNumeroPortaria.Text

            If Not IsNumeric(parValor) Then
                SULibrary.modSULIB.supSMsgBox("Para a correta prestação de contas do TCE-RS o Número da Portaria que identifica a Comissão deve ser numérico." & vbCrLf &
                                              "Selecione outra Comissão ou atualize o cadastro da Comissão.", 48)
                campoNumeroPortaria.Clear()
                modTrataErrosCompat.LancaSilentAbort(campoNumeroPortaria)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Agente de contratação passes only when leiLicitacao is 2 and the modality is neither Leilao
    ''' nor MaiorLanceDiferenca. Example: leiLicitacao 1 with any modality fails, as does
    ''' leiLicitacao 2 with Leilao. A failure is restrictive, clearing the field before the
    ''' messages.
    ''' </summary>
    Private Shared Sub VeriticaModalidadeTipoComissaoAgenteContratacao(campoNumeroPortaria As SUControls.ISUMask,
                                                                       tipoComissao As String,
                                                                       codigoTipoModalidade As Short,
                                                                       leiLicitacao As Short)
        If (tipoComissao = clsComissaoRepository.CNT_TP_COMISSAO_AGENTE_CONTRATACAO) AndAlso
           ((leiLicitacao <> 2) Or
           (codigoTipoModalidade = modEnuProcessoLC.enuTipoModalidade.MaiorLanceDiferenca) Or
           (codigoTipoModalidade = modEnuProcessoLC.enuTipoModalidade.Leilao)) Then

            LancaMsgInterrupcaoComissaoModalidade(campoNumeroPortaria, tipoComissao, True)
        End If

    End Sub

    ''' <summary>
    ''' Each check reacts to different type codes, so for any tipoComissao at most one of them can
    ''' fire; a code outside all of them passes unchecked.
    ''' </summary>
    Private Shared Sub ValidaComissaoTipoModalidadeProcesso(campoNumeroPortaria As SUControls.ISUMask,
                                                            tipoComissao As String,
                                                            codigoTipoModalidade As Short,
                                                            leiLicitacao As Short)

        VeriticaModalidadeTipoComissaoAgenteContratacao(campoNumeroPortaria, tipoComissao, codigoTipoModalidade, leiLicitacao)

        VerificaModalidadeTipoComissaoPregoeiroOficial(campoNumeroPortaria, tipoComissao, codigoTipoModalidade)

        VerificaModalidadeTipoComissaoLeiloeiro(campoNumeroPortaria, tipoComissao, codigoTipoModalidade)

        VerificaModalidadetipoComissaoServidorDesignado(campoNumeroPortaria, tipoComissao, codigoTipoModalidade)

        VerificaModalidadeTipoComissaoGenerica(campoNumeroPortaria, tipoComissao, codigoTipoModalidade)

        VerificaModalidadeTipoComissaoRegistroCadastral(campoNumeroPortaria, tipoComissao)

    End Sub

    ''' <summary>
    ''' Especial and Permanente are refused only for Leilao and MaiorLanceDiferenca, and only
    ''' softly, leaving the user the choice to continue.
    ''' </summary>
    Private Shared Sub VerificaModalidadeTipoComissaoGenerica(campoNumeroPortaria As SUControls.ISUMask,
                                                              tipoComissao As String,
                                                              codigoTipoModalidade As Short)
        If (tipoComissao = clsComissaoRepository.CNT_TP_COMISSAO_ESPECIAL OrElse
           (tipoComissao = clsComissaoRepository.CNT_TP_COMISSAO_PERMANENTE)) Then
            If (codigoTipoModalidade = modEnuProcessoLC.enuTipoModalidade.Leilao) OrElse
               (codigoTipoModalidade = modEnuProcessoLC.enuTipoModalidade.MaiorLanceDiferenca) Then
                LancaMsgInterrupcaoComissaoModalidade(campoNumeroPortaria, tipoComissao)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both leiloeiro types are accepted only in Leilao; any other modality triggers the
    ''' confirmation.
    ''' </summary>
    Private Shared Sub VerificaModalidadeTipoComissaoLeiloeiro(campoNumeroPortaria As SUControls.ISUMask,
                                                               tipoComissao As String,
                                                               codigoTipoModalidade As Short)
        If (tipoComissao = clsComissaoRepository.CNT_TP_COMISSAO_LEILOEIRO_ADMINISTRATIVO) OrElse
           (tipoComissao = clsComissaoRepository.CNT_TP_COMISSAO_LEILOEIRO_OFICIAL) Then
            If (codigoTipoModalidade <> modEnuProcessoLC.enuTipoModalidade.Leilao) Then
                LancaMsgInterrupcaoComissaoModalidade(campoNumeroPortaria, tipoComissao)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pregoeiro oficial is the mirror case: accepted only in MaiorLanceDiferenca.
    ''' </summary>
    Private Shared Sub VerificaModalidadeTipoComissaoPregoeiroOficial(campoNumeroPortaria As SUControls.ISUMask,
                                                                      tipoComissao As String,
                                                                      codigoTipoModalidade As Short)
        If tipoComissao = clsComissaoRepository.CNT_TP_COMISSAO_PREGOEIRO_OFICIAL Then
            If codigoTipoModalidade <> modEnuProcessoLC.enuTipoModalidade.MaiorLanceDiferenca Then
                LancaMsgInterrupcaoComissaoModalidade(campoNumeroPortaria, tipoComissao)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Servidor designado is questioned only in MaiorLanceDiferenca, so it stays allowed in Leilao,
    ''' matching the repository filter for that modality.
    ''' </summary>
    Private Shared Sub VerificaModalidadetipoComissaoServidorDesignado(campoNumeroPortaria As SUControls.ISUMask,
                                                                       tipoComissao As String,
                                                                       codigoTipoModalidade As Short)
        If (tipoComissao = clsComissaoRepository.CNT_TP_COMISSAO_SERVIDOR_DESIGNADO) Then
            If (codigoTipoModalidade = modEnuProcessoLC.enuTipoModalidade.MaiorLanceDiferenca) Then
                LancaMsgInterrupcaoComissaoModalidade(campoNumeroPortaria, tipoComissao)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Registro cadastral is restrictive for every modality, consistent with the lookup hiding it
    ''' whenever a modality is given.
    ''' </summary>
    Private Shared Sub VerificaModalidadeTipoComissaoRegistroCadastral(campoNumeroPortaria As SUControls.ISUMask,
                                                                       tipoComissao As String)
        If (tipoComissao = clsComissaoRepository.CNT_TP_COMISSAO_REGISTRO_CADASTRAL) Then
            LancaMsgInterrupcaoComissaoModalidade(campoNumeroPortaria, tipoComissao, True)
        End If

    End Sub

    ''' <summary>
    ''' With validacaoRestritiva set, the field is cleared and the advertência is raised through
    ''' LancaMsgInterrupcao first. Otherwise the field keeps its value and only the informative
    ''' message with "Deseja continuar?" is raised, with the field passed along.
    ''' </summary>
    Private Shared Sub LancaMsgInterrupcaoComissaoModalidade(campoNumeroPortaria As SUControls.ISUMask,
                                                             tipoComissao As String,
                                                             Optional validacaoRestritiva As Boolean = False)
        If validacaoRestritiva Then
            campoNumeroPortaria.Clear()
            modTrataErrosCompat.LancaMsgInterrupcao(clsComissaoRepository.RetornaMsgAdvertenciaComissaoModalidade(tipoComissao), Nothing)
        End If

        modTrataErrosCompat.LancaMsgInterrupcaoQuestionamento(clsComissaoRepository.RetornaMsgInformativComissaoModalidade(tipoComissao),
                                                              campoNumeroPortaria, "Deseja continuar?")
    End Sub

End Class
