' Represents one homologation record: two dates, the notice number, two attached lists
' (participant/quotation entries and publicity entries), and four read-only counts derived from
' those lists. Equals checks each field through PossuiDiferencaComum under the homologation
' subject and table, then compares the two lists with their own Equals. ValidaValorTotalAdjudicado
' reads DadosValidacao, which the caller must fill before validating. When the quotation value is
' below a computed floor, it records an error critique through AdicionaCritica.
Imports [AS].Comum
Imports SULibrary.Utils.ClassFramework
Imports VBLibrary

Public Class clsFENRETEC_ArquivoHomologacao

    Inherits clsFENRETEC_ArquivoBase

    <PC_AttributeData>
    Public Property dataAberturaPropostasJulgamento As Date?

    <PC_AttributeData>
    Public Property dataHomologacaoOuDataRatificacaoAutoridadeSuperior As Date


    <PC_AttributeTexto(16, False, clsTceMg.enuFormataCampo.NaoRemoveCaracteresEspeciais)>
    Public Property numeroEdital As String

    ''' <summary>
    ''' Reads 0 when participanteCotacaoLicitacao is Nothing; otherwise the list's
    ''' QuantidadeRegistrosConsorcio supplies the value. The other three counts follow the same
    ''' rule, giving 0 when their list is Nothing.
    ''' </summary>
    <PC_AttributeInteiro(8, , clsTceMg.enuFormataCampo.Nenhum, True)>
    Public ReadOnly Property quantidadeRegistrosConsorcioParticipanteLicitacao As Integer
        Get
            Return If(IsNothing(participanteCotacaoLicitacao), 0, participanteCotacaoLicitacao.QuantidadeRegistrosConsorcio())
        End Get
    End Property


    <PC_AttributeInteiro(8, , clsTceMg.enuFormataCampo.Nenhum, True)>
    Public ReadOnly Property quantidadeRegistrosCotacao As Integer
        Get
            Return If(IsNothing(participanteCotacaoLicitacao), 0, participanteCotacaoLicitacao.QuantidadeCotacao())
        End Get
    End Property

    <PC_AttributeInteiro(8, , clsTceMg.enuFormataCampo.Nenhum, True)>
    Public ReadOnly Property quantidadeRegistrosParticipanteCotacaoLicitacao As Integer
        Get
            Return If(IsNothing(participanteCotacaoLicitacao), 0, participanteCotacaoLicitacao.Count)
        End Get
    End Property


    <PC_AttributeInteiro(8, , clsTceMg.enuFormataCampo.Nenhum, True)>
    Public ReadOnly Property quantidadeRegistrosPublicidadeHomologacao As Integer
        Get
            Return If(IsNothing(publicidadeHomologacao), 0, publicidadeHomologacao.Count)
        End Get
    End Property

    <PC_AttributeLista>
    Public Property participanteCotacaoLicitacao As clsFENRETEC_ListaArquivoParticipanteCotacaoLicitacao

    <PC_AttributeLista>
    Public Property publicidadeHomologacao As clsFENRETEC_ListaArquivoPublicidade

    ''' <summary>
    ''' Fixes the homologation subject and table, so each call in Equals passes only the field name
    ''' and the two values.
    ''' </summary>
    Private Function PossuiDiferenca(nomeCampo As String, campoObjeto As Object, campoComparacao As Object) As Boolean

        Return PossuiDiferencaComum(clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO, clsESfingeEnumerator.enuTabelaTCE.HOMOLOGACAO, nomeCampo, campoObjeto, campoComparacao)
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean

        Dim Comparar As clsFENRETEC_ArquivoHomologacao

        ' obj must be a non-Nothing clsFENRETEC_ArquivoHomologacao. Any other type makes DirectCast
        ' throw, and Nothing fails on the first field access.
        Comparar = DirectCast(obj, clsFENRETEC_ArquivoHomologacao)
        ' Or, unlike OrElse, evaluates every operand, so each field still reaches PossuiDiferenca
        ' after an earlier one differs. The two list checks use the shared Object.Equals(a, b):
        ' both Nothing count as equal, exactly one Nothing as different, and otherwise the list's
        ' own Equals decides.
        If _
            PossuiDiferenca(NameOf(dataAberturaPropostasJulgamento), dataAberturaPropostasJulgamento, Comparar.dataAberturaPropostasJulgamento) _
                Or PossuiDiferenca(NameOf(dataHomologacaoOuDataRatificacaoAutoridadeSuperior), dataHomologacaoOuDataRatificacaoAutoridadeSuperior, Comparar.dataHomologacaoOuDataRatificacaoAutoridadeSuperior) _
                Or PossuiDiferenca(NameOf(numeroEdital), numeroEdital, Comparar.numeroEdital) _
                Or PossuiDiferenca(NameOf(quantidadeRegistrosConsorcioParticipanteLicitacao), quantidadeRegistrosConsorcioParticipanteLicitacao, Comparar.quantidadeRegistrosConsorcioParticipanteLicitacao) _
                Or PossuiDiferenca(NameOf(quantidadeRegistrosCotacao), quantidadeRegistrosCotacao, Comparar.quantidadeRegistrosCotacao) _
                Or PossuiDiferenca(NameOf(quantidadeRegistrosParticipanteCotacaoLicitacao), quantidadeRegistrosParticipanteCotacaoLicitacao, Comparar.quantidadeRegistrosParticipanteCotacaoLicitacao) _
                Or PossuiDiferenca(NameOf(quantidadeRegistrosPublicidadeHomologacao), quantidadeRegistrosPublicidadeHomologacao, Comparar.quantidadeRegistrosPublicidadeHomologacao) _
                Or Not Equals(participanteCotacaoLicitacao, Comparar.participanteCotacaoLicitacao) _
                Or Not Equals(publicidadeHomologacao, Comparar.publicidadeHomologacao) _
            Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Created with the instance. idProcesso, TipoProcesso and ValorCotacao must be set before
    ''' validation runs, or their defaults (0 and the enum's zero value) are used as real input.
    ''' </summary>
    Public Property DadosValidacao As New clsDadosValidacao

    Public Class clsDadosValidacao
        Public Property idProcesso As Integer
        Public Property TipoProcesso As modEnuProcessoLC.enuTipoProcesso
        Public Property ValorCotacao As Decimal
    End Class

    ''' <summary>
    ''' Applies only to Concorrencia processes. The floor is the adjudicated total minus 75% of it,
    ''' rounded to 2 decimals. For example, a total of 1000.00 gives 1000.00 - 750.00 = 250.00, so a
    ''' quotation of 200.00 adds an error, while 250.00 or more does not.
    ''' </summary>
    <PC_AttributeValidacao()>
    Public Sub ValidaValorTotalAdjudicado()

        If DadosValidacao.TipoProcesso = modEnuProcessoLC.enuTipoProcesso.Concorrencia Then

            Dim valorTotal = clsPropostaService.RetornarValorTotalAdjudicadoProcesso(DadosValidacao.idProcesso)
            Dim valorFinalPermitido As Decimal = VB6Methods.Round6(valorTotal - (valorTotal * 0.75), 2)

            If DadosValidacao.ValorCotacao < valorFinalPermitido Then
                ' The problem is recorded as an Erro critique rather than thrown, so execution
                ' continues past this method.
                AdicionaCritica(New clsFENRETEC_Critica(clsPC_CriticaBase.enuTipoOcorrencia.Erro,
                                                     $"O valor total previsto para a licitação (R$ {clsString.FmtMoeda(DadosValidacao.ValorCotacao, 2).ToString()}) não pode ser menor que 75% do valor total adjudicado do processo " +
                                                     $"(R$ {clsString.FmtMoeda(valorTotal, 2).ToString()}). Acesse a funcionalidade {$"'GARMETIX LC - Processos > Fases do Processo > Menu Auxiliar > Manutenção de Dados - E-sfinge TCE/SC'"} e ajuste o campo Cotação."))
            End If
        End If
    End Sub

End Class
