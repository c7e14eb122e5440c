' Records contract and amendment events in local integration tables and, when integration is
' confirmed, sends them to an external financial system through an integrator connection. Each
' Grava entry point saves a header row keyed by the contract or amendment identifiers, then an
' occurrence row. The occurrence row combines the entity with shared state read from
' clsIntegracaoInstrumentoContratualCPService, and only then is the data pushed and the
' integration status stored. Push helpers connect, build a request container, call Executa2, raise
' an interruption message on failure, then refresh the integration version in a separately opened
' database before disconnecting. Lookup methods query the external system by number so inclusion
' screens can warn about numbers already registered there, and supplier codes are looked up and
' created on demand.
#Region "Imports"
Imports [AS].Comum
Imports VBLibrary.VB6Methods
#End Region

''' <summary>
''' Contract-level flow: local recording, push to the external system, rescission handling and
''' duplicate-number lookup.
''' </summary>
Public Class clsIntegracaoContratoCPService

    ''' <summary>
    ''' The header must be saved before the occurrence is built, because the occurrence constructor
    ''' takes integraContratoCP.ID. Most other inputs come from shared members of
    ''' clsIntegracaoInstrumentoContratualCPService (ContratoCP, ConfirmaIntegracaoContrato,
    ''' ContratoCPExiste, DataMovimentoContabil), so they reflect whatever was loaded there before
    ''' this call.
    ''' </summary>
    Public Shared Sub Grava(contrato As clsContrato, funcionalidade As enuFuncionalidade, eventoFuncionalidade As enuEventoFuncionalidade, dataPublicacao As Date?)

        ' The unit code is narrowed with CType to Short, which raises an overflow exception if the
        ' value does not fit.
        Dim integraContratoCP As New clsDAO_INTEGRA_CONTRATO_CP(contrato.DtAnoProcesso, contrato.NrProcesso, contrato.dtAnoInstrumentoContratual, CType(contrato.cdUnidadeGestora, Short), contrato.nrInstrumentoContratual)
        integraContratoCP.Grava()

        ' The nullable motive code is computed once and reused for both the occurrence and the
        ' complement, so the two records carry the same value.
        Dim codigoMotivo As Short? = clsIntegracaoInstrumentoContratualCPRepository.RetornaMotivoNaoIntegrado(contrato)
        ' Rescission and publication dates go through TryParseDate, while signing, expiration and
        ' start dates go through CDate. Building the credor code may itself contact the external
        ' system and register the supplier; see RetornaCodigoCredorCP.
        Dim integraContratoCPOcorre As New clsDAO_INTEGRA_CONTRATO_CP_OCORRE(integraContratoCP.ID, clsIntegracaoInstrumentoContratualCPService.DataMovimentoContabil, clsEventoFuncionalidade.RetornaID(CShort(eventoFuncionalidade)), clsIntegracaoInstrumentoContratualCPRepository.RetornaTipoContratacaoCP(contrato, clsIntegracaoInstrumentoContratualCPService.ContratoCP), RetornaCodigoCredorCP(eventoFuncionalidade, contrato.CODIGO_STATUS_INTEGRACAO_CP, contrato.cdFornecedor, CType(contrato.cdUnidadeGestora, Short)), contrato.DS_OBJETO_CONTRATO, contrato.VL_GARANTIA, CDate(contrato.dtAssinaturaContratada), CDate(contrato.dtExpiracao), clsIntegracaoInstrumentoContratualCPRepository.RetornaIdOperacaoCP(eventoFuncionalidade, clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoContrato, clsIntegracaoInstrumentoContratualCPService.ContratoCPExiste), contrato.ValorTotalContrato, CDate(contrato.dtInicioContrato), TryParseDate(contrato.dtRescisao), TryParseDate(dataPublicacao), clsIntegracaoInstrumentoContratualCPService.ParametroIntegracaoContratoEstaAtivo, codigoMotivo, glbExercicio, clsIntegracaoInstrumentoContratualCPRepository.RetornaStatusIntegracao(clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoContrato))
        integraContratoCPOcorre.Grava()

        ' Both local rows are already saved at this point, so an unconfirmed event still leaves an
        ' occurrence with its status and motive code.
        If clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoContrato Then
            clsIntegracaoContratoCPService.IntegraContratoCP(integraContratoCP, integraContratoCPOcorre, glbExercicio, funcionalidade, contrato)
        End If

        ' The complement is written only for inclusion and alteration; other events, exclusion
        ' among them, leave it untouched, unlike GravaRescisao.
        If eventoFuncionalidade = enuEventoFuncionalidade.Inclusao OrElse eventoFuncionalidade = enuEventoFuncionalidade.Alteracao Then
            clsContratoComplementoService.Grava(contrato.PKID, clsIntegracaoInstrumentoContratualCPRepository.RetornaStatusIntegracao(clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoContrato), codigoMotivo)
        End If

    End Sub

    ''' <summary>
    ''' Picks the supplier code for the occurrence in three cases. On exclusion of a contract whose
    ''' status code is 2, it reuses cdFornecedor from the already loaded ContratoCP container
    ''' without a remote call. When integration is confirmed, it looks the supplier up remotely.
    ''' Otherwise it returns 0.
    ''' </summary>
    Private Shared Function RetornaCodigoCredorCP(eventoFuncionalidade As enuEventoFuncionalidade, codigoStatusIntegracaoCP As Short, codigoFornecedor As Integer, codigoUnidadeGestora As Short) As Integer
        If eventoFuncionalidade = enuEventoFuncionalidade.Exclusao AndAlso codigoStatusIntegracaoCP = 2 Then
            Return clsIntegracaoInstrumentoContratualCPService.ContratoCP.FieldByName("cdFornecedor").AsInteger
        ElseIf clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoContrato Then
            Dim fornecedor = New clsFornecedor(codigoFornecedor)
            Dim codigoCredorCP = clsIntegracaoFornecedorCPService.RetornarCodigoCredorCP(fornecedor, codigoUnidadeGestora)

            ' A non-positive code, e.g. 0, is treated as not registered. The supplier is then
            ' created and looked up again; if the second lookup still yields 0 or less, that value
            ' is returned unchanged.
            If codigoCredorCP <= 0 Then
                clsIntegracaoFornecedorCPService.CadastrarCredorCP(fornecedor, codigoUnidadeGestora)
                codigoCredorCP = clsIntegracaoFornecedorCPService.RetornarCodigoCredorCP(fornecedor, codigoUnidadeGestora)
            End If

            Return codigoCredorCP
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Pushes a saved contract header and occurrence to the external system, then records the new
    ''' integration version for the movement year.
    ''' </summary>
    Private Shared Sub IntegraContratoCP(integraContratoCP As clsDAO_INTEGRA_CONTRATO_CP, integraContratoCPOcorre As clsDAO_INTEGRA_CONTRATO_CP_OCORRE, anoMovimento As Short, funcionalidade As enuFuncionalidade, contrato As clsContrato)

        Dim integrador As New SULibrary.clsIntegrador

        Try
            ' A failed connection raises an interruption carrying the integrator's own error text;
            ' the outer Finally still runs Desconecta.
            If Not integrador.Conecta("Financeiro", clsIntegracaoInstrumentoContratualCPService.CaminhoArquivoIniCP, True) Then LancaMsgInterrupcao(integrador.DescricaoErro)

            Dim containerContrato As SULibrary.clsContainer
            ' Publishing a contract whose status code is 2 sends a publication-only container;
            ' every other combination sends the full contract container.
            If funcionalidade = enuFuncionalidade.Publicacao AndAlso contrato.CODIGO_STATUS_INTEGRACAO_CP = 2 Then
                containerContrato = clsIntegracaoContratoCPRepository.AdicionaContainerPublicacao(integraContratoCP, integraContratoCPOcorre)
            Else
                containerContrato = clsIntegracaoContratoCPRepository.AdicionaContainerContrato(integraContratoCP, integraContratoCPOcorre)
            End If

            ' The return container is initialized before the call so ErroDescricao can be read if
            ' Executa2 fails.
            Dim containerRetorno As SULibrary.clsContainer = clsIntegracaoInstrumentoContratualCPRepository.InicializaContainerRetorno()

            If Not integrador.Executa2("IntegracaoContratos", containerContrato, containerRetorno) Then

                ' The unit code is zero-padded to four digits (unit 12 becomes "0012"), the
                ' contract is shown as number/year, and the remote error text is appended after
                ' the formatted block.
                LancaMsgInterrupcao(
                    String.Format("Não foi possível realizar a integração do Contrato no {0}.{1}" &
                                  "{2}Unidade Gestora: {3}{4}" &
                                  "Nº do Contrato: {5}/{6}{7}" &
                                  "{8}Retorno do {9}: ",
                                  "GARMETIX CP", vbNewLine, vbNewLine, Format6(integraContratoCP.CODIGO_UNIDADE_GESTORA, "0000"), vbNewLine, integraContratoCP.NUMERO_CONTRATO, integraContratoCP.ANO_CONTRATO, vbNewLine, vbNewLine, "GARMETIX CP") & containerRetorno.FieldByName("ErroDescricao").AsString)

            End If

            ' Reached only when the push succeeds. The nested Finally closes the database even if
            ' the version update throws, before the outer Finally disconnects the integrator.
            TrataBoolEx(funAbreBancoDadosCP("LCcetil", anoMovimento))
            Try
                AtualizaVersaoIntegracao(RetornaDadosIntegracao(anoMovimento))
            Finally
                TrataBoolEx(funFechaBanco(True, True))
            End Try

        Finally
            integrador.Desconecta()
        End Try

    End Sub

    ''' <summary>
    ''' Same local recording as Grava, but the push goes through the rescission helper, and the
    ''' complement is written for every event type.
    ''' </summary>
    Public Shared Sub GravaRescisao(contrato As clsContrato, eventoFuncionalidade As enuEventoFuncionalidade, dataPublicacao As Date?)

        Dim integraContratoCP As New clsDAO_INTEGRA_CONTRATO_CP(contrato.DtAnoProcesso, contrato.NrProcesso, contrato.dtAnoInstrumentoContratual, CType(contrato.cdUnidadeGestora, Short), contrato.nrInstrumentoContratual)
        integraContratoCP.Grava()

        Dim codigoMotivo As Short? = clsIntegracaoInstrumentoContratualCPRepository.RetornaMotivoNaoIntegrado(contrato)
        Dim integraContratoCPOcorre As New clsDAO_INTEGRA_CONTRATO_CP_OCORRE(integraContratoCP.ID, clsIntegracaoInstrumentoContratualCPService.DataMovimentoContabil, clsEventoFuncionalidade.RetornaID(CShort(eventoFuncionalidade)), clsIntegracaoInstrumentoContratualCPRepository.RetornaTipoContratacaoCP(contrato, clsIntegracaoInstrumentoContratualCPService.ContratoCP), RetornaCodigoCredorCP(eventoFuncionalidade, contrato.CODIGO_STATUS_INTEGRACAO_CP, contrato.cdFornecedor, CType(contrato.cdUnidadeGestora, Short)), contrato.DS_OBJETO_CONTRATO, contrato.VL_GARANTIA, CDate(contrato.dtAssinaturaContratada), CDate(contrato.dtExpiracao), clsIntegracaoInstrumentoContratualCPRepository.RetornaIdOperacaoCP(eventoFuncionalidade, clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoContrato, clsIntegracaoInstrumentoContratualCPService.ContratoCPExiste), contrato.ValorTotalContrato, CDate(contrato.dtInicioContrato), TryParseDate(contrato.dtRescisao), TryParseDate(dataPublicacao), clsIntegracaoInstrumentoContratualCPService.ParametroIntegracaoContratoEstaAtivo, codigoMotivo, glbExercicio, clsIntegracaoInstrumentoContratualCPRepository.RetornaStatusIntegracao(clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoContrato))
        integraContratoCPOcorre.Grava()

        If clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoContrato Then
            ' The event is forwarded so the helper can choose between rescission and its reversal.
            IntegraContratoCPRescisao(integraContratoCP, integraContratoCPOcorre, glbExercicio, eventoFuncionalidade)
        End If

        ' Unconditional here, so exclusion events also update the complement with the current
        ' status and motive.
        clsContratoComplementoService.Grava(contrato.PKID, clsIntegracaoInstrumentoContratualCPRepository.RetornaStatusIntegracao(clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoContrato), codigoMotivo)

    End Sub

    ''' <summary>
    ''' Unlike IntegraContratoCP, the connection path comes from RetornaCaminhoCP for the movement
    ''' year, and the return container uses the rescission-specific initializer.
    ''' </summary>
    Private Shared Sub IntegraContratoCPRescisao(integraContratoCP As clsDAO_INTEGRA_CONTRATO_CP, integraContratoCPOcorre As clsDAO_INTEGRA_CONTRATO_CP_OCORRE, anoMovimento As Short, eventoFuncionalidade As enuEventoFuncionalidade)
        Dim integrador As New SULibrary.clsIntegrador
        Dim containerRetorno As SULibrary.clsContainer = clsIntegracaoContratoCPRepository.InicializaContainerRetornoRescisao()

        If Not integrador.Conecta("Financeiro", clsIntegracaoCPRepository.RetornaCaminhoCP(anoMovimento), True) Then LancaMsgInterrupcao(integrador.DescricaoErro)

        Try
            ' Exclusion sends the "EstornoRescisaoContrato" operation; any other event sends
            ' "RescisaoContrato".
            If Not integrador.Executa2("IntegracaoContratos", clsIntegracaoContratoCPRepository.AdicionaContainerContratoRescisao(integraContratoCP, integraContratoCPOcorre, If(eventoFuncionalidade = enuEventoFuncionalidade.Exclusao, "EstornoRescisaoContrato", "RescisaoContrato")), containerRetorno) Then
                LancaMsgInterrupcao(
                    String.Format("Não foi possível realizar a integração do Contrato no {0}.{1}" &
                                  "{2}Unidade Gestora: {3}{4}" &
                                  "Nº do Contrato: {5}/{6}{7}" &
                                  "{8}Retorno do {9}: ",
                                  "GARMETIX CP", vbNewLine, vbNewLine, Format6(integraContratoCP.CODIGO_UNIDADE_GESTORA, "0000"), vbNewLine, integraContratoCP.NUMERO_CONTRATO, integraContratoCP.ANO_CONTRATO, vbNewLine, vbNewLine, "GARMETIX CP") & containerRetorno.FieldByName("ErroDescricao").AsString)
            End If

            ' Refreshes the stored integration version for the movement year, as the contract push
            ' does.
            TrataBoolEx(funAbreBancoDadosCP("LCcetil", anoMovimento))
            AtualizaVersaoIntegracao(RetornaDadosIntegracao(anoMovimento))
            TrataBoolEx(funFechaBanco(True, True))
        Finally
            integrador.Desconecta()
        End Try

    End Sub

    ''' <summary>
    ''' Returns Nothing without connecting unless the system is integrated, the parameter is active,
    ''' the unit is not decentralized and the contract number is positive. For example,
    ''' numeroContrato = 0 skips the remote query entirely.
    ''' </summary>
    Public Shared Function RetornaDadosContratoCP(lcIntegradoCP As Boolean, caminhoArquivoIniCP As String, parametroIntegracaoContratoEstaAtivo As Boolean, unidadeGestoraEhDescentralizada As Boolean, anoContrato As Short, codigoUnidadeGestora As Short, numeroContrato As Integer) As SULibrary.clsContainer
        If lcIntegradoCP AndAlso parametroIntegracaoContratoEstaAtivo AndAlso Not unidadeGestoraEhDescentralizada AndAlso numeroContrato > 0 Then

            Dim integrador As New SULibrary.clsIntegrador
            Dim containerRetorno As SULibrary.clsContainer = clsIntegracaoInstrumentoContratualCPRepository.InicializaContainerRetorno()

            Try
                If Not integrador.Conecta("Financeiro", caminhoArquivoIniCP, True) Then LancaMsgInterrupcao(integrador.DescricaoErro)

                If Not integrador.Executa2("IntegracaoContratos", clsIntegracaoContratoCPRepository.AdicionaContainerObterContrato(anoContrato, codigoUnidadeGestora, numeroContrato), containerRetorno) Then
                    LancaMsgInterrupcao(
                        String.Format("Não foi possível consultar os dados do Contrato no {0}.", "GARMETIX CP") & vbNewLine &
                        containerRetorno.FieldByName("ErroDescricao").AsString)
                End If

                ' An empty return container means the contract was not found and falls through to
                ' Nothing. Callers treat any non-Nothing result as "already exists".
                If containerRetorno.Count > 0 Then
                    Return containerRetorno
                End If
            Finally
                integrador.Desconecta()
            End Try
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Runs only on inclusion, with a positive number, for a year whose system is integrated. It
    ''' only informs the user and does not block saving.
    ''' </summary>
    Public Shared Sub NumeroContratoExisteCP(inclusao As Boolean, anoExercicio As Short, anoContrato As Short, codigoUnidadeGestora As Short, numeroContrato As Integer)
        If inclusao AndAlso numeroContrato > 0 AndAlso funCPintegrado(anoExercicio, True) Then

            Dim caminhoArquivoIniCP As String = clsIntegracaoCPRepository.RetornaCaminhoCP(anoExercicio)

            ' The parameter and decentralization checks are done here first, which is why the call
            ' below passes True and False for those flags instead of re-evaluating them.
            If clsIntegracaoInstrumentoContratualCPService.ParametroIntegracaoContratoEstaAtivoCP(True, caminhoArquivoIniCP) AndAlso
               Not clsIntegracaoInstrumentoContratualCPService.UnidadeGestoraEhDescentralizadaCP(True, caminhoArquivoIniCP, True, anoExercicio, codigoUnidadeGestora) Then

                Dim dadosContratoCP As SULibrary.clsContainer

                ' Using disposes the progress form when the lookup finishes, including when it
                ' throws.
                Using New frmASGenericProgress(String.Format("Consultando os dados do contrato no {0}.", "GARMETIX CP"), True)
                    dadosContratoCP = clsIntegracaoContratoCPService.RetornaDadosContratoCP(True, caminhoArquivoIniCP, True, False, anoContrato, codigoUnidadeGestora, numeroContrato)

                    If Not dadosContratoCP Is Nothing Then
                        clsMsg.Informacao(String.Format("Aviso: O contrato {0}/{1} já se encontra cadastrado para a Unidade Gestora {2} no {3}.",
                                                        numeroContrato, anoContrato, Format6(codigoUnidadeGestora, "0000"), "GARMETIX CP"))
                    End If
                End Using
            End If
        End If

    End Sub

End Class

''' <summary>
''' Supplier lookups and registrations against the external system, each on its own connection.
''' </summary>
Public Class clsIntegracaoFornecedorCPService

    ''' <summary>
    ''' Registers the supplier for the contract's unit with the "AdicionarFornecedor" operation;
    ''' failure raises an interruption with the remote error description.
    ''' </summary>
    Public Shared Sub CadastrarCredorCP(fornecedor As clsFornecedor, codigoUnidadeGestoraContrato As Short)
        Dim integrador As New SULibrary.clsIntegrador
        Dim containerRetorno As SULibrary.clsContainer = clsIntegracaoInstrumentoContratualCPRepository.InicializaContainerRetorno()

        Try
            If Not integrador.Conecta("Financeiro", clsIntegracaoInstrumentoContratualCPService.CaminhoArquivoIniCP, True) Then LancaMsgInterrupcao(integrador.DescricaoErro)

            If Not integrador.Executa2("IntegracaoFornecedores", clsIntegracaoFornecedorCPRepository.AdicionaObjetoFornecedor(fornecedor, codigoUnidadeGestoraContrato, "AdicionarFornecedor"), containerRetorno) Then
                LancaMsgInterrupcao(String.Format("Não foi possível realizar o cadastro do Credor no {0}. {1} {2}", "GARMETIX CP", vbNewLine, containerRetorno.FieldByName("ErroDescricao").Value))
            End If
        Finally
            integrador.Desconecta()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the supplier's remote code; RetornaCodigoCredorCP treats 0 or less as not
    ''' registered.
    ''' </summary>
    Public Shared Function RetornarCodigoCredorCP(fornecedor As clsFornecedor, codigoUnidadeGestoraContrato As Short) As Integer
        Dim integrador As New SULibrary.clsIntegrador
        ' Tipo_Pessoa values 1 and 2 use "ExisteFornecedor"; any other value uses
        ' "ExisteFornecedorEstrangeiro".
        Dim operacao As String = If({1, 2}.Contains(fornecedor.Tipo_Pessoa), "ExisteFornecedor", "ExisteFornecedorEstrangeiro")
        Dim containerRetorno As SULibrary.clsContainer = clsIntegracaoInstrumentoContratualCPRepository.InicializaContainerRetorno()

        Try
            If Not integrador.Conecta("Financeiro", clsIntegracaoInstrumentoContratualCPService.CaminhoArquivoIniCP, True) Then LancaMsgInterrupcao(integrador.DescricaoErro)

            If Not integrador.Executa2("IntegracaoFornecedores", clsIntegracaoFornecedorCPRepository.AdicionaObjetoFornecedor(fornecedor, codigoUnidadeGestoraContrato, operacao), containerRetorno) Then
                LancaMsgInterrupcao(String.Format("Não foi possível realizar a consulta do Credor no {0}. {1} {2}", "GARMETIX CP", vbNewLine, containerRetorno.FieldByName("ErroDescricao").Value))
            End If

            ' The value is read before the Finally disconnects, so it comes from the container
            ' filled by this call.
            Return containerRetorno.FieldByName("CodigoFornecedor").AsInteger
        Finally
            integrador.Desconecta()
        End Try
    End Function

End Class

''' <summary>
''' Amendment-level counterpart of the contract flow, using the amendment's own confirmation and
''' existence flags.
''' </summary>
Public Class clsIntegracaoTermoAditivoCPService

    ''' <summary>
    ''' Mirrors the contract Grava. The header is keyed by the contract's year, unit and number plus
    ''' the amendment year and number, and it must be saved first because its ID feeds the
    ''' occurrence.
    ''' </summary>
    Public Shared Sub Grava(contrato As clsContrato, termoAditivo As clsTermoAditivoViewModel, funcionalidade As enuFuncionalidade, eventoFuncionalidade As enuEventoFuncionalidade, dataPublicacao As Date?)

        Dim integraTermoAditivoCP As New clsDAO_INTEGRA_TERMO_ADITIVO_CP(termoAditivo.AnoContrato, termoAditivo.CodigoUnidadeGestora, termoAditivo.NumeroContrato, termoAditivo.AnoTermoAditivo, termoAditivo.NumeroTermoAditivo)
        integraTermoAditivoCP.Grava()

        ' The motive code considers both the parent contract and the amendment.
        Dim codigoMotivo As Short? = clsIntegracaoInstrumentoContratualCPRepository.RetornaMotivoNaoIntegrado(contrato, termoAditivo)
        ' The description is cut to 1000 characters with clsString.Trunc. This occurrence carries
        ' no supplier code but does carry the ReduzValor flag, and glbExercicio is widened to
        ' Integer here.
        Dim integraTermoAditivoCPOcorre As New clsDAO_INTEGRA_TERMO_ADITIVO_CP_OCORRE(integraTermoAditivoCP.ID, clsIntegracaoInstrumentoContratualCPService.DataMovimentoContabil, clsEventoFuncionalidade.RetornaID(CShort(eventoFuncionalidade)), termoAditivo.DataAssinatura, termoAditivo.DataExpiracao, clsIntegracaoInstrumentoContratualCPRepository.RetornaIdOperacaoCP(eventoFuncionalidade, clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoTermoAditivo, clsIntegracaoInstrumentoContratualCPService.TermoAditivoCPExiste), termoAditivo.DataInicioVigencia, TryParseDate(dataPublicacao), clsString.Trunc(termoAditivo.Descricao, 1000), termoAditivo.Valor, clsIntegracaoInstrumentoContratualCPService.ParametroIntegracaoContratoEstaAtivo, termoAditivo.ReduzValor, codigoMotivo, CInt(glbExercicio), clsIntegracaoInstrumentoContratualCPRepository.RetornaStatusIntegracao(clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoTermoAditivo))
        integraTermoAditivoCPOcorre.Grava()

        ' Push only when the amendment integration is confirmed; the local rows are kept either
        ' way.
        If clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoTermoAditivo Then
            clsIntegracaoTermoAditivoCPService.IntegraTermoAditivoCP(integraTermoAditivoCP, integraTermoAditivoCPOcorre, glbExercicio, funcionalidade, termoAditivo)
        End If

        ' As with contracts, the complement is updated only on inclusion or alteration.
        If eventoFuncionalidade = enuEventoFuncionalidade.Inclusao OrElse eventoFuncionalidade = enuEventoFuncionalidade.Alteracao Then
            clsTermoAditivoComplementoService.Grava(termoAditivo.Id, clsIntegracaoInstrumentoContratualCPRepository.RetornaStatusIntegracao(clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoTermoAditivo), codigoMotivo)
        End If

    End Sub

    ''' <summary>
    ''' Pushes a saved amendment to the external system and then refreshes the integration version
    ''' for the year, following the contract push.
    ''' </summary>
    Private Shared Sub IntegraTermoAditivoCP(integraTermoAditivoCP As clsDAO_INTEGRA_TERMO_ADITIVO_CP, integraTermoAditivoCPOcorre As clsDAO_INTEGRA_TERMO_ADITIVO_CP_OCORRE, anoExercicio As Short, funcionalidade As enuFuncionalidade, termoAditivo As clsTermoAditivoViewModel)

        Dim integrador As New SULibrary.clsIntegrador

        Try
            If Not integrador.Conecta("Financeiro", clsIntegracaoInstrumentoContratualCPService.CaminhoArquivoIniCP, True) Then LancaMsgInterrupcao(integrador.DescricaoErro)

            Dim containerTermoAditivo As SULibrary.clsContainer
            ' Publishing an amendment whose status code is 2 sends a publication-only container;
            ' all other cases send the full amendment container.
            If funcionalidade = enuFuncionalidade.Publicacao AndAlso termoAditivo.CodigoStatusIntegracaoCP = 2 Then
                containerTermoAditivo = clsIntegracaoTermoAditivoCPRepository.AdicionaContainerPublicacaoAditivo(integraTermoAditivoCP, integraTermoAditivoCPOcorre)
            Else
                containerTermoAditivo = clsIntegracaoTermoAditivoCPRepository.AdicionaContainerTermoAditivo(integraTermoAditivoCP, integraTermoAditivoCPOcorre)
            End If

            Dim containerRetorno As SULibrary.clsContainer = clsIntegracaoInstrumentoContratualCPRepository.InicializaContainerRetorno()

            If Not integrador.Executa2("IntegracaoContratos", containerTermoAditivo, containerRetorno) Then
                ' Same layout as the contract message, with an extra line for the amendment number
                ' before the remote error text.
                LancaMsgInterrupcao(
                    String.Format("Não foi possível realizar a integração do Termo Aditivo no {0}.{1}" &
                                  "{2}Unidade Gestora: {3}{4}" &
                                  "Nº do Contrato: {5}/{6}{7}" &
                                  "Nº do Termo Aditivo: {8}{9}{10}" &
                                  "Retorno do {11}: ",
                                  "GARMETIX CP", vbNewLine, vbNewLine,
                                  Format6(integraTermoAditivoCP.CODIGO_UNIDADE_GESTORA, "0000"), vbNewLine,
                                  integraTermoAditivoCP.NUMERO_CONTRATO, integraTermoAditivoCP.ANO_CONTRATO, vbNewLine,
                                  integraTermoAditivoCP.NUMERO_TERMO_ADITIVO, vbNewLine, vbNewLine, "GARMETIX CP") & containerRetorno.FieldByName("ErroDescricao").AsString)
            End If

            ' Reached only after a successful push; the nested Finally closes the database before
            ' the integrator disconnects.
            TrataBoolEx(funAbreBancoDadosCP("LCcetil", anoExercicio))
            Try
                AtualizaVersaoIntegracao(RetornaDadosIntegracao(anoExercicio))
            Finally
                TrataBoolEx(funFechaBanco(True, True))
            End Try

        Finally
            integrador.Desconecta()
        End Try

    End Sub

    ''' <summary>
    ''' The gate checks the amendment number, not the contract number, so numeroTermoAditivo = 0
    ''' returns Nothing without connecting.
    ''' </summary>
    Public Shared Function RetornaDadosTermoAditivoCP(lcIntegradoCP As Boolean, caminhoArquivoIniCP As String, parametroIntegracaoContratoEstaAtivo As Boolean, unidadeGestoraEhDescentralizada As Boolean, anoContrato As Short, codigoUnidadeGestora As Short, numeroContrato As Integer, numeroTermoAditivo As Integer) As SULibrary.clsContainer
        If lcIntegradoCP AndAlso parametroIntegracaoContratoEstaAtivo AndAlso Not unidadeGestoraEhDescentralizada AndAlso numeroTermoAditivo > 0 Then

            Dim integrador As New SULibrary.clsIntegrador
            Dim containerRetorno As SULibrary.clsContainer = clsIntegracaoInstrumentoContratualCPRepository.InicializaContainerRetorno()

            Try
                If Not integrador.Conecta("Financeiro", caminhoArquivoIniCP, True) Then LancaMsgInterrupcao(integrador.DescricaoErro)

                If Not integrador.Executa2("IntegracaoContratos", clsIntegracaoTermoAditivoCPRepository.AdicionaContainerObterTermoAditivo(anoContrato, codigoUnidadeGestora, numeroContrato, numeroTermoAditivo), containerRetorno) Then
                    LancaMsgInterrupcao(
                        String.Format("Não foi possível consultar os dados do Termo Aditivo no {0}.", "GARMETIX CP") & vbNewLine &
                        containerRetorno.FieldByName("ErroDescricao").AsString)
                End If

                ' An empty return container is treated as not found, leaving the method to return
                ' Nothing.
                If containerRetorno.Count > 0 Then
                    Return containerRetorno
                End If
            Finally
                integrador.Desconecta()
            End Try
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Warns on inclusion when the amendment number is already registered remotely for the unit; it
    ''' does not prevent saving.
    ''' </summary>
    Public Shared Sub NumeroTermoAditivoExisteCP(inclusao As Boolean, anoExercicio As Short, anoContrato As Short, codigoUnidadeGestora As Short, numeroContrato As Integer, numeroTermoAditivo As Integer)
        If inclusao AndAlso numeroTermoAditivo > 0 AndAlso funCPintegrado(anoExercicio, True) Then

            Dim caminhoArquivoIniCP As String = clsIntegracaoCPRepository.RetornaCaminhoCP(anoExercicio)

            ' These checks are done here first, which is why the lookup below receives fixed True
            ' and False flags.
            If clsIntegracaoInstrumentoContratualCPService.ParametroIntegracaoContratoEstaAtivoCP(True, caminhoArquivoIniCP) AndAlso
               Not clsIntegracaoInstrumentoContratualCPService.UnidadeGestoraEhDescentralizadaCP(True, caminhoArquivoIniCP, True, anoExercicio, codigoUnidadeGestora) Then

                Dim dadosTermoAditivoCP As SULibrary.clsContainer

                ' The progress form is disposed by Using once the lookup and any warning finish.
                Using New frmASGenericProgress(String.Format("Consultando os dados do Termo Aditivo no {0}.", "GARMETIX CP"), True)
                    dadosTermoAditivoCP = clsIntegracaoTermoAditivoCPService.RetornaDadosTermoAditivoCP(True, caminhoArquivoIniCP, True, False, anoContrato, codigoUnidadeGestora, numeroContrato, numeroTermoAditivo)

                    If Not dadosTermoAditivoCP Is Nothing Then
                        clsMsg.Informacao(String.Format("Aviso: O Termo Aditivo {0} do Contrato {1}/{2} já se encontra cadastrado para a Unidade Gestora {3} no {4}.",
                                                        numeroTermoAditivo, numeroContrato, anoContrato, Format6(codigoUnidadeGestora, "0000"), "GARMETIX CP"))
                    End If
                End Using
            End If
        End If

    End Sub

End Class
