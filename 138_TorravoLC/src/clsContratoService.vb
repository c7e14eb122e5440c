' Computes a contract's total value, runs the F2 contract search, validates a typed contract
' number, and shows messages about a contract's integration status. A contract with items is
' valued by summing its item lines. Without items, the value is the supplier's awarded value, or
' zero for public-call credentialing processes. ConsultaF2 takes its SQL from
' clsContratoRepository.RetornaSqlConsultaF2, and CarregaContrato uses the repository's loader.
' Neither message routine does anything unless the federative unit uses contract integration.
Imports [AS].Comum
Imports Torravo.LC.clsContratoRepository

Public Class clsContratoService

    ''' <summary>
    ''' Each item line is rounded to two decimals before summing. For example, two lines of 3 ×
    ''' 1.005 each round 3.015 to 3.02, so the total is 6.04 rather than 6.03.
    ''' </summary>
    Public Shared Function RetornaValorTotalContrato(
            AnoContrato As Short,
            NumeroContrato As Integer,
            CodigoUnidadeGestora As Short,
            idProcesso As Integer,
            pCodigoTipoProcesso As Short,
            pCodigoTipoModalidade As Short,
            CodigoFornecedor As Integer) As Decimal

        ' Checked first, so a contract with items ignores the process, modality and supplier
        ' arguments.
        If ContratoPossuiItens(AnoContrato, NumeroContrato, CodigoUnidadeGestora) = True Then
            Using comando As New clsQuery
                comando.Append(" SELECT SUM(ROUND(CI.QT_ITEM * CI.VL_UNITARIO, 2)) AS ValorTotal ")
                comando.Append(" FROM CONTRATO C ")
                comando.Append(" INNER JOIN CONTRATO_ITEM CI ON CI.ID_CONTRATO = C.PKID ")
                comando.Append(String.Format(" WHERE C.dtAnoInstrumentoContratual = {0} ", AnoContrato))
                comando.Append(String.Format("   AND C.nrInstrumentoContratual = {0} ", NumeroContrato))
                comando.Append(String.Format("   AND C.cdUnidadeGestora = {0} ", CodigoUnidadeGestora))
                comando.Open()

                Return comando.Field("ValorTotal").AsDecimal
            End Using
        Else
            ' Credentialing processes return 0 instead of falling through to the awarded value.
            If clsTipoProcessoService.IsChamamentoPublicoCredenciamento(pCodigoTipoProcesso, pCodigoTipoModalidade) Then
                Return 0
            End If
            Return clsPropostaService.RetornaValorTotalAdjudicadoFornecedor(idProcesso, CodigoFornecedor)
        End If

    End Function

    ''' <summary>
    ''' Returns True when at least one item row is linked to the contract; TOP 1 stops at the first
    ''' match.
    ''' </summary>
    Public Shared Function ContratoPossuiItens(AnoContrato As Short, NumeroContrato As Integer, CodigoUnidadeGestora As Short) As Boolean
        Using comando As New clsQuery()
            comando.Append(" SELECT TOP 1 C.PKID ")
            comando.Append(" FROM CONTRATO C ")
            comando.Append(" INNER JOIN CONTRATO_ITEM CI ON CI.ID_CONTRATO = C.PKID ")
            comando.Append(String.Format(" WHERE C.dtAnoInstrumentoContratual = {0} ", AnoContrato))
            comando.Append(String.Format("   AND C.nrInstrumentoContratual = {0} ", NumeroContrato))
            comando.Append(String.Format("   AND C.cdUnidadeGestora = {0} ", CodigoUnidadeGestora))
            comando.Open()

            Return comando.HasRecords
        End Using
    End Function

    ''' <summary>
    ''' Opens the search dialog with five columns and passes the chosen nrInstrumentoContratual back
    ''' through the ByRef numeroContrato. When nothing is selected it returns False and leaves
    ''' numeroContrato unchanged.
    ''' </summary>
    Public Shared Function ConsultaF2(ByRef numeroContrato As Integer, anoContrato As Short, codigoUG As Short, Optional idProcesso As Integer = 0) As Boolean

        Dim oConsulta As New clsConsultaF2
        oConsulta.TituloConsulta = "Contratos"
        oConsulta.Retorno = "nrInstrumentoContratual"

        oConsulta.SQL = RetornaSqlConsultaF2(anoContrato, codigoUG, idProcesso)

        oConsulta.AdicionaCampoLista("cdUnidadeGestora", "UG", 6, False, False)
        oConsulta.AdicionaCampoLista("dtAnoInstrumentoContratual", "Ano", 6, False, False)
        oConsulta.AdicionaCampoLista("nrInstrumentoContratual", "Contrato", 10, False, False)
        oConsulta.AdicionaCampoLista("nrProcesso", "Processo", 10, False, False)
        oConsulta.AdicionaCampoLista("nmFornecedor", "Fornecedor", 60, True, False)

        oConsulta.ExecutaConsulta()

        If String.IsNullOrEmpty(oConsulta.ItemSelect) Then
            Return False
        End If

        ' The selected text is the contract-number column named in Retorno, converted with CInt.
        numeroContrato = CInt(oConsulta.ItemSelect)

        Return True
    End Function

    ''' <summary>
    ''' Checks first that the contract exists. Then, only when idProcesso is non-zero, it checks
    ''' that the contract belongs to that process. The number returned is the one read from the
    ''' loaded record.
    ''' </summary>
    Public Shared Function CarregaContrato(anoContrato As Short, codigoUG As Short, numeroContrato As Integer, Optional idProcesso As Integer = 0) As Integer
        Dim contrato = clsContratoRepository.CarregaContrato(anoContrato, codigoUG, numeroContrato)

        If IsNothing(contrato) Then
            modTrataErrosCompat.LancaMsgInterrupcao("O Contrato informado não existe.")
        End If

        If idProcesso <> 0 AndAlso idProcesso <> contrato.IdProcesso Then
            modTrataErrosCompat.LancaMsgInterrupcao("O contrato informado não pertence ao processo selecionado.")
        End If

        CarregaContrato = contrato.NumeroContrato

    End Function

    ''' <summary>
    ''' Shows a reason only when the contract's status is NaoIntegrado. Only reason codes 3 and 4
    ''' produce a message; any other code shows nothing.
    ''' </summary>
    Public Shared Sub MensagemAvisoContratoNaoIntegradoCP(idContrato As Integer)
        If Not clsIntegracaoInstrumentoContratualCPService.UnidadeFederativaUtilizaIntegracaoContrato Then
            Exit Sub
        End If

        Dim statusIntegracao = clsContratoComplementoRepository.RetornaStatusIntegracaoCP(idContrato)

        If statusIntegracao <> clsStatusIntegracaoCPRepository.enuStatusIntegracaoCP.NaoIntegrado Then
            Exit Sub
        End If

        Dim idMotivoNaoIntegrado = clsContratoComplementoRepository.RetornaMotivoNaoIntegracao(idContrato)

        If idMotivoNaoIntegrado = 3 Then
            clsMsg.Informacao(String.Format("Integração do contrato não realizada no {0}.{1}{2}O número do contrato já se encontra cadastrado no {3}.", "GARMETIX CP", vbCrLf, vbCrLf, "GARMETIX CP"))
            Exit Sub
        End If

        If idMotivoNaoIntegrado = 4 Then
            clsMsg.Informacao(String.Format("Integração do contrato não realizada no {0}.{1}{2}A instituição é do tipo Administração Direta e a unidade gestora é do tipo Descentralizada.", "GARMETIX CP", vbCrLf, vbCrLf))
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Shows the success message only when the contract's status is Integrado.
    ''' </summary>
    Public Shared Sub MensagemAvisoContratoIntegradoCP(idContrato As Integer)
        If Not clsIntegracaoInstrumentoContratualCPService.UnidadeFederativaUtilizaIntegracaoContrato Then
            Exit Sub
        End If

        Dim statusIntegracao = clsContratoComplementoRepository.RetornaStatusIntegracaoCP(idContrato)

        If statusIntegracao <> clsStatusIntegracaoCPRepository.enuStatusIntegracaoCP.Integrado Then
            Exit Sub
        End If

        clsMsg.Informacao("Integração do contrato realizada com sucesso.")
    End Sub

End Class
