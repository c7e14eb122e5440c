Imports VBLibrary
Imports SULibrary
Imports [AS].Comum
Imports VisualBasic6_Support

Partial Public Class frmAnexosLC

    ''' <summary>
    ''' The form's containers exist from its creation: AmbienteIntegradoMedicao reads the phases
    ''' before the form is shown.
    ''' </summary>
    Protected Overrides Sub Form_Initialize_VB6()
        glfEntidade = New clsContainer
        glfAnexos = New clsContainer
        glfAnexosOLD = New clsContainer
        Inicializa_Estrutura_Container(glfAnexos)
        Inicializa_Estrutura_Container(glfAnexosOLD)
    End Sub

    ''' <summary>
    ''' Opens the form over the committee's screen in Container mode: the committee's attachments
    ''' are edited in its own container, which the committee writes (clsAnexoComissao).
    ''' </summary>
    Sub AmbienteIntegradoComissao(ByVal parAnexoComissao As clsAnexoComissao)
        Dim lofASModal As New Global.[AS].Comum.clsFormModalMdi
        Try
            glfAnexoComissao = parAnexoComissao
            glfAnexoContAditivo = Nothing
            glfMetodoGravacao = enuMetodoGravacao.Container
            glfAnexos = parAnexoComissao.Anexos
            If Not parAnexoComissao.AnexosOLD Is Nothing Then glfAnexosOLD = parAnexoComissao.AnexosOLD
            locDiretorioTEMP = parAnexoComissao.DiretorioTEMP

            lofASModal.ExibeFormulario(parAnexoComissao.Form, Me, Nothing, Nothing, Nothing)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the form over the contract/addendum screen in Container mode: the attachments are
    ''' edited in clsAnexoContAditivo's container, which it writes with the contract.
    ''' </summary>
    Sub AmbienteIntegradoContAditivo(ByVal parAnexoContAditivo As clsAnexoContAditivo)
        Dim lofASModal As New Global.[AS].Comum.clsFormModalMdi
        Try
            glfAnexoContAditivo = parAnexoContAditivo
            glfAnexoComissao = Nothing
            glfMetodoGravacao = enuMetodoGravacao.Container
            glfAnexos = parAnexoContAditivo.Anexos

            lofASModal.ExibeFormulario(parAnexoContAditivo.Form, Me, Nothing, Nothing, Nothing)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the attachments and their grids. In Container mode the rows are the caller's, so
    ''' the grid is only redrawn from them.
    ''' </summary>
    Private Sub Limpa_Form()
        If glfMetodoGravacao = enuMetodoGravacao.Container Then
            trgConsulta.Rows = glfAnexos.Count
            trgConsulta.Refresh(0)
            Exit Sub
        End If

        Inicializa_Estrutura_Container(glfAnexos)
        Inicializa_Estrutura_Container(glfAnexosOLD)
        locMaiorSequencia = 0

        trgDocumentos.Clear()
        trgDocumentos.Refresh(0)
        trgConsulta.Clear()
        trgConsulta.Refresh(0)

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        sbbButtonBar.ButtonEnabled("Exporta") = False
        sbbButtonBar.ButtonEnabled("Visualiza") = False
        picSeleciona.Picture = picunChecked.Picture
        picSelectAllConsulta.Picture = picunChecked.Picture
    End Sub

    ''' <summary>
    ''' Appends a blank attachment row; the caller fills it. The grid of the mode (the
    ''' consultation grid in Container mode, the phase's documents otherwise) gets the row.
    ''' </summary>
    Private Sub IncluirLinha()
        glfAnexos.Insert()
        If glfMetodoGravacao = enuMetodoGravacao.Container Then
            trgConsulta.Rows = glfAnexos.Count
        Else
            trgDocumentos.Rows = glfAnexos.Count
        End If
    End Sub

    ''' <summary>
    ''' Loads the attachments (DOCUMENTO_ANEXO with its ARQUIVO) into glfAnexos, and the same rows
    ''' into glfAnexosOLD, which the write and the closing check compare with. parCdTipo is the
    ''' selected phase as subCarregaGridFases numbers them (1 requisition, 2 process, 3 contract,
    ''' 4 addendum), keyed as GravaAnexos writes each; 0 loads every attachment of the process
    ''' (of the requisition, or of the measurement, when the form was opened from one) for the
    ''' consultation grid.
    ''' </summary>
    Private Sub Leitura(ByVal parCdTipo As Integer)
        Dim lsSQL As String
        Dim lsFiltro As String
        Dim loValores As New List(Of Object)

        Try
            If parCdTipo = 0 Then
                If glfOrigemChamada = enuOrigemChamada.FiltroMedicao Then
                    lsFiltro = " WHERE D.ID_MEDICAO_CONTRATO = ?"
                    loValores.Add(glfIDMedicao)
                ElseIf glfOrigemChamada = enuOrigemChamada.FiltroProcesso Then
                    lsFiltro = " WHERE D.DT_ANO_PROCESSO = ? AND D.NR_PROCESSO = ?"
                    loValores.Add(glfDtAnoProcesso)
                    loValores.Add(glfNrProcesso)
                Else
                    lsFiltro = " WHERE D.DT_ANO_PESQUISA = ? AND D.NR_PESQUISA = ?"
                    loValores.Add(glfDtAnoRequisicao)
                    loValores.Add(glfNrRequisicao)
                End If
            Else
                lsFiltro = " WHERE D.CD_FASE = ?"
                loValores.Add(parCdTipo)
                Select Case parCdTipo
                    Case 1
                        lsFiltro &= " AND D.DT_ANO_PESQUISA = ? AND D.NR_PESQUISA = ?"
                        loValores.Add(glfEntidade.FieldByName("dtAnoPesquisa").AsInteger)
                        loValores.Add(glfEntidade.FieldByName("nrPesquisa").AsInteger)
                    Case 2
                        lsFiltro &= " AND D.DT_ANO_PROCESSO = ? AND D.NR_PROCESSO = ?"
                        loValores.Add(glfEntidade.FieldByName("dtAnoProcesso").AsInteger)
                        loValores.Add(glfEntidade.FieldByName("nrProcesso").AsInteger)
                    Case Else
                        lsFiltro &= " AND D.CD_UG_INSTRUMENTO_CONTRATUAL = ? AND D.DT_ANO_INSTRUMENTO_CONTRATUAL = ?" &
                                    " AND D.NR_INSTRUMENTO_CONTRATUAL = ? AND D.NR_TERMO_ADITIVO = ?"
                        loValores.Add(glfEntidade.FieldByName("ugContrato").AsInteger)
                        loValores.Add(glfEntidade.FieldByName("dtAnoContrato").AsInteger)
                        loValores.Add(glfEntidade.FieldByName("nrContrato").AsInteger)
                        loValores.Add(glfEntidade.FieldByName("nrTermoAditivo").AsInteger)
                End Select
            End If

            lsSQL = "SELECT T.CD_TIPO_DOCUMENTO, T.DS_TIPO_DOCUMENTO" &
                    "     , TCE.DS_TIPO_DOCUMENTO_ANEXO_TCE AS DS_TIPO_DOCUMENTO_TCE, TCE.IN_ATIVO" &
                    "     , D.NR_SEQUENCIA, A.NM_ARQUIVO, A.DS_EXTENSAO, A.NR_TAMANHO, A.DT_ARQUIVO" &
                    "     , D.DT_INCLUSAO, D.DS_DOCUMENTO, A.NM_ARQUIVO_ORIGEM, D.CD_USUARIO, D.DT_GRAVACAO" &
                    "     , A.IN_COMPACTADO, D.IN_PUBLICA_TB, D.PKID AS PKID_Documento" &
                    "     , TP.DS_FASE, FASE_TCE.DS_FASE_TCE" &
                    "     , D.NR_PESQUISA AS nrPesquisa, D.DT_ANO_PESQUISA AS dtAnoPesquisa" &
                    "     , D.DT_ANO_PROCESSO AS dtAnoProcesso, D.NR_PROCESSO AS nrProcesso" &
                    "     , D.NR_INSTRUMENTO_CONTRATUAL AS nrContrato, D.TP_INSTRUMENTO_CONTRATUAL AS tpContrato" &
                    "     , D.CD_UG_INSTRUMENTO_CONTRATUAL AS ugContrato, D.DT_ANO_INSTRUMENTO_CONTRATUAL AS dtAnoContrato" &
                    "     , D.NR_TERMO_ADITIVO AS nrTermoAditivo, D.CD_FASE, D.FK_MEMBRO_COMISSAO, D.FK_COMISSAO AS FK_Comissao" &
                    "     , D.CD_FORNECEDOR, D.FL_ENVIAR_TCE, D.FK_EVENTO" &
                    "     , TE.DS_TIPO_EVENTO_TCE + ' - ' + TE.CD_TIPO_EVENTO_TCE AS DS_EVENTO" &
                    "     , D.ID_MEDICAO_CONTRATO, DD.STATUS, DD.ID AS ID_DOCUMENTODIGITAL" &
                    "  FROM DOCUMENTO_ANEXO D" &
                    " INNER JOIN ARQUIVO A ON A.PKID = D.FK_ARQUIVO" &
                    "  LEFT JOIN TIPO_DOCUMENTO_ANEXO T ON T.PKID = D.FK_TIPO_DOCUMENTO" &
                    "  LEFT JOIN TIPO_DOCUMENTO_ANEXO_TCE TCE ON TCE.PKID = T.FK_TIPO_DOCUMENTO_ANEXO_TCE" &
                    "  LEFT JOIN TIPO_DOCUMENTO_ANEXO_FASE TP ON TP.PKID = T.FK_TIPO_DOCUMENTO_ANEXO_FASE" &
                    "  LEFT JOIN FASE_TCE ON FASE_TCE.PKID = T.FK_FASE_TCE" &
                    "  LEFT JOIN EVENTO E ON E.PKID = D.FK_EVENTO" &
                    "  LEFT JOIN TIPO_EVENTO_TCE TE ON TE.PKID = E.FK_TIPO_EVENTO_TCE" &
                    "  LEFT JOIN DOCUMENTO_DIGITAL DD ON DD.ID = (SELECT MAX(DD2.ID) FROM DOCUMENTO_DIGITAL DD2 WHERE DD2.DOCUMENTO = D.PKID)" &
                    lsFiltro &
                    " ORDER BY D.NR_SEQUENCIA"

            For Each loContainer As clsContainer In New clsContainer() {glfAnexos, glfAnexosOLD}
                Inicializa_Estrutura_Container(loContainer)
                loContainer.LoadFromSQLParametros(lsSQL, Nothing, loValores.ToArray())
            Next

            ' Loaded rows start unmarked; the type's audit-court data comes as the grid's edit
            ' sets it. New rows are numbered after the highest sequence read.
            locMaiorSequencia = 0
            For Each loContainer As clsContainer In New clsContainer() {glfAnexos, glfAnexosOLD}
                loContainer.MoveFirst()
                Do While Not loContainer.EOF
                    loContainer.FieldByName("ASSINALADO").AsInteger = 1
                    If loContainer.FieldByName("CD_TIPO_DOCUMENTO").AsInteger > 0 Then
                        loContainer.FieldByName("CD_TIPO_DOCUMENTO_ANEXO_TCE").AsInteger = clsTipoAnexo.RetornaCdTipoDocAnexoTCE(loContainer.FieldByName("CD_TIPO_DOCUMENTO").AsInteger)
                        loContainer.FieldByName("FK_TIPO_EVENTO_TCE").AsInteger = funRetornaTipoEventoTCETipoDocumento(loContainer.FieldByName("CD_TIPO_DOCUMENTO").AsInteger)
                    End If
                    If loContainer.FieldByName("NR_SEQUENCIA").AsInteger > locMaiorSequencia Then
                        locMaiorSequencia = loContainer.FieldByName("NR_SEQUENCIA").AsInteger
                    End If
                    loContainer.MoveNext()
                Loop
                loContainer.MoveFirst()
            Next

            If parCdTipo = 0 Then
                trgConsulta.Rows = glfAnexos.Count
                trgConsulta.Refresh(0)
            Else
                trgDocumentos.Rows = glfAnexos.Count
                trgDocumentos.Refresh(0)
            End If

            sbbButtonBar.ButtonEnabled("Exporta") = glfAnexos.Count > 0
            sbbButtonBar.ButtonEnabled("Visualiza") = glfAnexos.Count > 0

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the current row's digital document where the signing service shows it.
    ''' </summary>
    Private Sub VisualizarDocumentoDigital()
        Try
            Dim chave = clsDocumentoDigitalRepository.RetornaChavePorDocumentoDigitalAtivo(glfAnexos.FieldByName("ID_DOCUMENTODIGITAL").AsInteger)
            Controller.EventoDocumentoDigital(glfAnexos.FieldByName("NM_ARQUIVO").AsString, Sub() clsDocumentoDigital.ObterURLDocumento(chave))
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Cancels the current row's digital document in the signing service (the caller walks the
    ''' marked rows). A row never sent has nothing to cancel.
    ''' </summary>
    Private Sub CancelarDocumentoDigital(ByVal tela As frmASGenericProgress)
        ' Only the rows the first pass listed (AdicionarDocumentoDigitalParaListaAssinatura); each is taken off the list.
        Dim listado = glfDocumentosAssinatura.Find(Function(d) d.IDDocumento = glfAnexos.FieldByName("PKID_Documento").AsInteger)
        If listado Is Nothing Then Exit Sub
        glfDocumentosAssinatura.Remove(listado)
        Dim chave = clsDocumentoDigitalRepository.RetornaChavePorDocumentoDigitalAtivo(glfAnexos.FieldByName("ID_DOCUMENTODIGITAL").AsInteger)
        If chave = "" Then Exit Sub
        tela.Status("Cancelando documento " & glfAnexos.FieldByName("NM_ARQUIVO").AsString)
        Controller.EventoDocumentoDigital(glfAnexos.FieldByName("NM_ARQUIVO").AsString, Sub() clsDocumentoDigital.Cancelar(chave))
    End Sub

    ''' <summary>
    ''' Reads the current row's document status from the signing service into DOCUMENTO_DIGITAL.
    ''' </summary>
    Private Sub AtualizarStatus(ByVal tela As frmASGenericProgress)
        Dim chave = clsDocumentoDigitalRepository.RetornaChavePorDocumentoDigitalAtivo(glfAnexos.FieldByName("ID_DOCUMENTODIGITAL").AsInteger)
        If chave = "" Then Exit Sub
        tela.Status("Consultando documento " & glfAnexos.FieldByName("NM_ARQUIVO").AsString)
        Controller.EventoDocumentoDigital(glfAnexos.FieldByName("NM_ARQUIVO").AsString, Sub() clsDocumentoDigital.ObterStatus(chave))
    End Sub

    ' The marked rows with a digital document that a cancel's first pass lists for its second pass.
    Private glfDocumentosAssinatura As New List(Of clsArquivoEnviar)

    ''' <summary>
    ''' Lists the current row (a copy of it) when it is marked and has a digital document.
    ''' </summary>
    Private Sub AdicionarDocumentoDigitalParaListaAssinatura()
        If Not Controller.DocumentoMarcado OrElse glfAnexos.FieldByName("ID_DOCUMENTODIGITAL").AsInteger = 0 Then Exit Sub
        Dim arq As New clsArquivoEnviar()
        arq.CarregaDadosAnexo(glfAnexos)
        glfDocumentosAssinatura.Add(arq)
    End Sub

    ''' <summary>
    ''' Sends the current row's document for electronic signature, as the send of the marked rows does.
    ''' </summary>
    Friend Sub EnviarDocumentoCorrenteParaAssinatura()
        Dim idDocumento = glfAnexos.FieldByName("PKID_Documento").AsInteger
        Dim fullFileName = LeDocumentoEGravaNoDiretorio(idDocumento, glfAnexos.FieldByName("IN_COMPACTADO").AsBoolean)
        EnviarArquivoParaAssinatura(fullFileName, "file.pdf", idDocumento)
    End Sub

    ''' <summary>
    ''' Publishes a file of the entity's contract (cdTipo 3) or amendment (cdTipo 4) in the signing
    ''' service with the contract's signers (clsDocumentoDigital.Publicar, which records it).
    ''' </summary>
    Private Sub EnviarArquivoParaAssinatura(ByVal arquivo As String, ByVal nomeArquivo As String, ByVal idDocumento As Integer)
        Dim tipo = glfEntidade.FieldByName("cdTipo").AsInteger
        Dim contrato As New clsContrato
        If (tipo <> 3 And tipo <> 4) OrElse Not contrato.InicializaContainer(glfEntidade.FieldByName("ugContrato").AsShort, glfEntidade.FieldByName("dtAnoContrato").AsInteger, glfEntidade.FieldByName("nrContrato").AsInteger) Then
            modTrataErrosCompat.LancaMsgInterrupcao("Somente documentos de contrato ou de termo aditivo são enviados para assinatura eletrônica.")
        End If

        Dim idTermoAditivo As Integer = 0
        If tipo = 4 Then
            Dim termoAditivo As New clsTermoAditivo()
            If termoAditivo.Inicializa(contrato.dtAnoInstrumentoContratual, contrato.nrInstrumentoContratual, contrato.cdUnidadeGestora, glfEntidade.FieldByName("nrTermoAditivo").AsInteger) Then idTermoAditivo = termoAditivo.ID
        End If

        Dim msgValidacao As New Text.StringBuilder
        Dim assinantes = CarregarAssinantes(contrato.PKID, idTermoAditivo, msgValidacao)
        If assinantes.Count = 0 Then
            modTrataErrosCompat.LancaMsgInterrupcao("Nenhum assinante válido para o documento." & Environment.NewLine & msgValidacao.ToString())
        End If

        Dim municipio As New clsMunicipio()
        municipio.Busca(glbPrefeitura.cdMunicipio, glbPrefeitura.cdPais, glbPrefeitura.cdUF)

        Dim documento As New clsEnvioDocumentoDigital With {
            .produto = "LC",
            .municipio = CStr(municipio.CodigoIBGE),
            .entidade = glbPrefeitura.nmPrefeitura,
            .cnpj_entidade = glbPrefeitura.CNPJ,
            .nome_documento = nomeArquivo,
            .numero_documento = CStr(contrato.nrInstrumentoContratual),
            .exercicio = CStr(contrato.dtAnoInstrumentoContratual),
            .assinantes = assinantes}

        clsDocumentoDigital.Publicar(documento, arquivo, idDocumento)
    End Sub

    Partial Private Class clsArquivoEnviar

        ''' <summary>
        ''' Copies the attachment row the container stands on, with its active digital document's
        ''' key and status.
        ''' </summary>
        Public Sub CarregaDadosAnexo(ByVal parAnexos As clsContainer)
            IDDocumento = parAnexos.FieldByName("PKID_Documento").AsInteger
            NomeArquivo = parAnexos.FieldByName("NM_ARQUIVO").AsString
            Compactado = parAnexos.FieldByName("IN_COMPACTADO").AsBoolean
            Status = CType(parAnexos.FieldByName("STATUS").AsInteger, EnumStatusDocumentoDigital)
            Chave = clsDocumentoDigitalRepository.RetornaChavePorDocumentoDigitalAtivo(parAnexos.FieldByName("ID_DOCUMENTODIGITAL").AsInteger)
        End Sub

        Public Sub CancelarDocumentoDigital()
            clsDocumentoDigital.Cancelar(Chave)
        End Sub

    End Class

End Class
