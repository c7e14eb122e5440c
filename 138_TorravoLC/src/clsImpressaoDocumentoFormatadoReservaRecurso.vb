' Maps a process type, a modality and a reserve action to a numeric document-type code, returned
' as a Short. The process type is tested first. For the two types that also depend on modality,
' the modality picks the branch. The action then chooses between two codes: Reservar gives the
' first, and any other action gives the second. Combinations with no branch yield 0.
Imports [AS].Comum

Partial Public Class clsImpressaoDocumentoFormatadoReservaRecurso

    ''' <summary>
    ''' Private and Shared, it reads no state, so the same three arguments always give the same
    ''' code.
    ''' </summary>
    Private Shared Function _retornaCodigoTipoDocumento(pTipoProcesso As modEnuProcessoLC.enuTipoProcesso _
                                                  , pTipoModalidade As modEnuProcessoLC.enuTipoModalidade _
                                                  , pAcao As modEnuInscon.enumReservaRecurso_Acao) As Short
        Dim _retorno As Short

        If _retorno = 0 Then
            ' enuProcesso and enuRegistroPreco ignore pTipoModalidade. For example,
            ' enuRegistroPreco gives 12 for Reservar and 15 for any other action, whatever the
            ' modality.
            If pTipoProcesso = modEnuProcessoLC.enuTipoProcesso.enuProcesso Then
                If pAcao = modEnuInscon.enumReservaRecurso_Acao.Reservar Then
                    _retorno = 3
                Else
                    _retorno = 6
                End If

            ElseIf pTipoProcesso = modEnuProcessoLC.enuTipoProcesso.enuRegistroPreco Then

                If pAcao = modEnuInscon.enumReservaRecurso_Acao.Reservar Then
                    _retorno = 12
                Else
                    _retorno = 15
                End If

            ElseIf (pTipoProcesso = modEnuProcessoLC.enuTipoProcesso.enuContratacaoMaisVantagem) And (pTipoModalidade = modEnuProcessoLC.enuTipoModalidade.enuCredenciamento) Then
                ' enuContratacaoMaisVantagem splits by modality: enuCredenciamento gives 150 or
                ' 152, and enumContratacaoDireta gives 20 or 23.
                If pAcao = modEnuInscon.enumReservaRecurso_Acao.Reservar Then
                    _retorno = 150
                Else
                    _retorno = 152
                End If
            ElseIf (pTipoProcesso = modEnuProcessoLC.enuTipoProcesso.enuContratacaoMaisVantagem) AndAlso (pTipoModalidade = modEnuProcessoLC.enuTipoModalidade.enumContratacaoDireta) Then
                If pAcao = modEnuInscon.enumReservaRecurso_Acao.Reservar Then
                    _retorno = 20
                Else
                    _retorno = 23
                End If
            ElseIf (pTipoProcesso = modEnuProcessoLC.enuTipoProcesso.enuInexigibilidade) And (pTipoModalidade = modEnuProcessoLC.enuTipoModalidade.enuRegular) Then
                ' Every enuInexigibilidade modality returns 74 for actions other than Reservar.
                ' They differ only in the Reservar code: 28, 34, 40, 47 and 126.
                If pAcao = modEnuInscon.enumReservaRecurso_Acao.Reservar Then
                    _retorno = 28
                Else
                    _retorno = 74
                End If

            ElseIf (pTipoProcesso = modEnuProcessoLC.enuTipoProcesso.enuInexigibilidade) And (pTipoModalidade = modEnuProcessoLC.enuTipoModalidade.enuIrregular) Then
                If pAcao = modEnuInscon.enumReservaRecurso_Acao.Reservar Then
                    _retorno = 34
                Else
                    _retorno = 74
                End If
            ElseIf (pTipoProcesso = modEnuProcessoLC.enuTipoProcesso.enuInexigibilidade) And (pTipoModalidade = modEnuProcessoLC.enuTipoModalidade.enuExecucaoJudical) Then
                If pAcao = modEnuInscon.enumReservaRecurso_Acao.Reservar Then
                    _retorno = 40
                Else
                    _retorno = 74
                End If

            ElseIf (pTipoProcesso = modEnuProcessoLC.enuTipoProcesso.enuInexigibilidade) And (pTipoModalidade = modEnuProcessoLC.enuTipoModalidade.enuSancoes) Then
                If pAcao = modEnuInscon.enumReservaRecurso_Acao.Reservar Then
                    _retorno = 47
                Else
                    _retorno = 74
                End If
            ElseIf (pTipoProcesso = modEnuProcessoLC.enuTipoProcesso.enuInexigibilidade) And (pTipoModalidade = modEnuProcessoLC.enuTipoModalidade.enuHospitalar) Then
                If pAcao = modEnuInscon.enumReservaRecurso_Acao.Reservar Then
                    _retorno = 126
                Else
                    _retorno = 74
                End If
            Else
                ' Also reached by enuContratacaoMaisVantagem with a modality other than
                ' enuCredenciamento or enumContratacaoDireta, and by enuInexigibilidade with a
                ' modality outside the five listed. In those cases callers get 0 rather than an
                ' error.
                _retorno = 0
            End If

        End If

        ' Zero is the only value that signals an unmapped combination, so callers must test for it
        ' before using the code.
        Return _retorno
    End Function

End Class
