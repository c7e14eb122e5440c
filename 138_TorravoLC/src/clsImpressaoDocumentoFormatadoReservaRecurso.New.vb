Imports [AS].Comum

Partial Public Class clsImpressaoDocumentoFormatadoReservaRecurso

    ''' <summary>
    ''' Prints the formatted document of a process's reserve request (SolicitarReserva) or of its
    ''' waiver (DispensarReserva): the document type its kind and modality give
    ''' (_retornaCodigoTipoDocumento; with none the user is told and nothing is printed), filled with
    ''' the queries that document uses among those modDefsImpressao numbers for the reserve: the city
    ''' hall, the reserve requests/waivers of the year and their total, the process's expense lines,
    ''' expenses and sources, its waiver/inexigibility data and extra-budgetary accounts. The
    ''' formatter then shows it; the date is the reserve's, whose year the expense lines are read for.
    ''' </summary>
    Public Shared Sub ImprimeReservaRecurso(pFormChamador As Object, pAcao As modEnuInscon.enumReservaRecurso_Acao, pProcesso As clsProcessoLicitatorio, pData As String)
        Dim codigoTipoDocumento As Short = _retornaCodigoTipoDocumento(CType(pProcesso.cdTipoProcesso, modEnuProcessoLC.enuTipoProcesso),
                                                                       CType(pProcesso.cdTipoModalidade, modEnuProcessoLC.enuTipoModalidade), pAcao)
        If codigoTipoDocumento = 0 Then
            supSMsgBox("Não há documento de " & If(pAcao = modEnuInscon.enumReservaRecurso_Acao.Reservar, "solicitação", "dispensa") & " de reserva de recurso para esta modalidade.", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        Dim anoProcesso As Short = pProcesso.DtAnoProcesso
        Dim nrProcesso As Integer = pProcesso.NrProcesso
        Dim tipoProcesso As Short = pProcesso.cdTipoProcesso
        Dim anoExercicio As Short = CShort(Year(CDate(pData)))

        clsFormatadorDocumentosImpressaoService.InicializaImpressao(codigoTipoDocumento)
        Try
            clsFormatadorDocumentosImpressaoService.ImprimeQuery(modDefsImpressao.enuImpressaoQuery.Prefeitura, funSnapshot_Prefeitura())
            clsFormatadorDocumentosImpressaoService.ImprimeQuery(modDefsImpressao.enuImpressaoQuery.SolicitacaoReservaRecurso, funSnapshot_Solicitacao(anoProcesso, nrProcesso, tipoProcesso, anoExercicio))
            clsFormatadorDocumentosImpressaoService.ImprimeQuery(modDefsImpressao.enuImpressaoQuery.ValorTotalReservado, funSnapshot_ValorTotalReservado(anoProcesso, nrProcesso, tipoProcesso, anoExercicio))
            clsFormatadorDocumentosImpressaoService.ImprimeQuery(modDefsImpressao.enuImpressaoQuery.ProcessoDespesa, funSnapshot_ProcessoDespesa(anoProcesso, nrProcesso, tipoProcesso, anoExercicio))
            clsFormatadorDocumentosImpressaoService.ImprimeQuery(modDefsImpressao.enuImpressaoQuery.Despesa, funSnapshot_Despesa(anoProcesso, tipoProcesso, nrProcesso, anoExercicio))
            clsFormatadorDocumentosImpressaoService.ImprimeQuery(modDefsImpressao.enuImpressaoQuery.FonteRecurso, funSnapshot_FonteRecurso(anoProcesso, tipoProcesso, nrProcesso, anoExercicio))
            clsFormatadorDocumentosImpressaoService.ImprimeQuery(modDefsImpressao.enuImpressaoQuery.DispensaInexigibilidade, funSnapshot_DispensaInexigibilidade(anoProcesso, nrProcesso, tipoProcesso))
            clsFormatadorDocumentosImpressaoService.ImprimeQuery(modDefsImpressao.enuImpressaoQuery.ProcessoExtraOrcamentario, funSnapshot_ProcessoExtraOrcamentario(anoProcesso, nrProcesso, tipoProcesso))
            clsFormatadorDocumentosImpressaoService.ExibeFormatador()
        Finally
            clsFormatadorDocumentosImpressaoService.FinalizaImpressao()
        End Try
    End Sub

End Class
