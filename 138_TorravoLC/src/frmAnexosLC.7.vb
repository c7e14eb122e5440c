' Handles the events of the two grids on the contract/process attachments form. trgFases lists the
' selected entities (survey, process, contract or amendment) from glfEntidade, and clicking a row
' reloads trgDocumentos. trgDocumentos shows the attachment rows of glfAnexos. Each handler first
' moves glfAnexos or glfEntidade to the grid row, so that FieldByName reads and writes that
' record. KeyUp copies typed text into the record while the user types. CellValidate then works
' from those stored values to fill in derived descriptions and TCE fields, and it can reject the
' edit by setting Cancel.
Imports Torravo.Processo.Service
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

Partial Public Class frmAnexosLC
    Inherits SUControls.SUForm

#Region "Grid"

#Region "trgDocumentos "
    ''' <summary>
    ''' Builds the hover text for a cell of trgDocumentos from the current glfAnexos row. Columns
    ''' that no Case matches leave Value as the grid passed it in.
    ''' </summary>
    Private Sub trgDocumentos_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgDocumentos.FetchToolTip
        Dim objTermoAditivo As clsTermoAditivo
        ' Stays 0 unless the entity is an amendment (cdTipo 4). The signer query uses this value
        ' to pick its filter.
        Dim lngIDTermoAditivo As Integer

        With Me
            ' Positions glfAnexos on the hovered row so every FieldByName below reads that
            ' attachment.
            .glfAnexos.Index = Row

            Select Case Col
                Case 2
                    Value = .glfAnexos.FieldByName("DS_FASE").AsString

                    ' Joins phase and type, e.g. a phase "Habilitação" and a type "Edital" give
                    ' "Habilitação - Edital". An empty phase gives just the type.
                    If Value <> "" Then
                        Value = Value & " - "
                    End If
                    Value = Value & .glfAnexos.FieldByName("DS_TIPO_DOCUMENTO").AsString

                Case 9
                    ' An empty DT_GRAVACAO selects the source file name (NM_ARQUIVO_ORIGEM);
                    ' otherwise the stored NM_ARQUIVO is used. File date, inclusion date and size
                    ' in KB follow on separate lines.
                    If .glfAnexos.FieldByName("DT_GRAVACAO").AsString = "" Then
                        Value = .glfAnexos.FieldByName("NM_ARQUIVO_ORIGEM").AsString
                    Else
                        Value = .glfAnexos.FieldByName("NM_ARQUIVO").AsString
                    End If
                    Value = Value & vbCrLf & "Data do Arquivo: " & .glfAnexos.FieldByName("DT_ARQUIVO").AsDate & vbCrLf & "Data de Inclusão: " & .glfAnexos.FieldByName("DT_INCLUSAO").AsDate & vbCrLf & "Tamanho (KB): " & .glfAnexos.FieldByName("NR_TAMANHO").AsInteger

                Case 10
                    ' Shows the extension with a leading dot, e.g. "pdf" becomes ".pdf". When
                    ' there is no extension, Value is left unchanged.
                    If .glfAnexos.FieldByName("DS_EXTENSAO").AsString <> "" Then
                        Value = "." & .glfAnexos.FieldByName("DS_EXTENSAO").AsString
                    End If

                Case 17
                    Value = "Havendo integração com o GARMETIX TB, este anexo será disponibilizado no ambiente do processo para consulta pública."

                Case 18
                    ' The state abbreviation is appended, so an sgUF of "RS" yields "TCE/RS".
                    Value = "Este anexo será incluído na prestação de contas do TCE/" & glbPrefeitura.sgUF & "."

                Case 3 'DS_TIPO_DOCUMENTO
                    Value = .glfAnexos.FieldByName("DS_TIPO_DOCUMENTO").AsString

                Case 4 'DS_FASE_TCE
                    Value = .glfAnexos.FieldByName("DS_FASE_TCE").AsString

                Case 6 'DS_EVENTO
                    Value = .glfAnexos.FieldByName("DS_EVENTO").AsString

                Case 19 'Assinatura eletronica
                    Value = "Situação do documento enviado para assinatura eletrônica."

                Case 20
                    ' Only attachments linked to a digital document and belonging to a contract
                    ' (cdTipo 3) or an amendment (cdTipo 4) get the signer list. Any other row
                    ' leaves Value untouched.
                    If .glfAnexos.FieldByName("ID_DOCUMENTODIGITAL").AsInteger <> 0 AndAlso (.glfEntidade.FieldByName("cdTipo").AsInteger = 3 Or .glfEntidade.FieldByName("cdTipo").AsInteger = 4) Then
                        Dim contrato As clsContrato = New clsContrato
                        ' Loads the contract from its unit, year and number. If that fails,
                        ' nothing more happens for this cell.
                        If contrato.InicializaContainer(.glfEntidade.FieldByName("ugContrato").AsShort, .glfEntidade.FieldByName("dtAnoContrato").AsInteger, .glfEntidade.FieldByName("nrContrato").AsInteger) Then
                            If .glfEntidade.FieldByName("cdTipo").AsInteger = 4 Then
                                'termo aditivo
                                objTermoAditivo = New clsTermoAditivo()
                                ' For an amendment, the amendment is located through the
                                ' contract's instrument year, instrument number, unit and
                                ' amendment number. If it is not found, the sub exits and Value
                                ' stays as it came in.
                                If Not objTermoAditivo.Inicializa(contrato.dtAnoInstrumentoContratual, contrato.nrInstrumentoContratual, contrato.cdUnidadeGestora, .glfEntidade.FieldByName("nrTermoAditivo").AsInteger) Then Exit Sub
                            End If

                            Dim intIDContrato As Integer = contrato.PKID
                            If .glfEntidade.FieldByName("cdTipo").AsInteger = 4 Then
                                lngIDTermoAditivo = objTermoAditivo.ID
                            End If

                            Dim containerAssinantes As clsContainer = New clsContainer
                            Dim sql As String = ""
                            ' Lists the contract's signers with one e-mail each.
                            ' InAssinouDocumento, dtAssinatura and hrAssinatura are selected as
                            ' the constants 0, Null and Null, so every listed signer reads "Não".
                            sql = sql & "SELECT ContatoIntegrante.dsNumDescContato as eMail,"
                            sql = sql & "       B.NmIntegrante as nmAssinante, "
                            sql = sql & "       0 as InAssinouDocumento, "
                            sql = sql & "       Null as dtAssinatura, "
                            sql = sql & "       Null as hrAssinatura "
                            sql = sql & "  FROM "
                            sql = sql & "Contrato_Assinante A "
                            ' LEFT JOIN keeps a signer row even without a matching Integrante
                            ' record. In that case nmAssinante comes back Null.
                            sql = sql & "LEFT JOIN Integrante B "
                            sql = sql & "  ON B.PKID = A.integrante "
                            ' OUTER APPLY with TOP 1 takes at most one contact of type 3 per
                            ' member. A member with several such contacts therefore still produces
                            ' one row.
                            sql = sql & "OUTER Apply (SELECT TOP 1 * "
                            sql = sql & "               FROM   ContatosIntegrante E "
                            sql = sql & "               WHERE  E.CdIntegrante = B.CdIntegrante "
                            sql = sql & "                 AND  E.cdtipocontato = 3) AS ContatoIntegrante "

                            sql = sql & "  WHERE "
                            ' The real filter is applied only when the attachment STATUS is 3.
                            ' Otherwise the literal "1 = 2" returns no rows and Value becomes "".
                            ' Example: contract 57 with no amendment gives "A.CONTRATO = 57 AND
                            ' A.Termo_aditivo Is NULL  Order by B.NmIntegrante".
                            If .glfAnexos.FieldByName("STATUS").AsInteger = 3 Then
                                sql = sql & "A.CONTRATO = " & intIDContrato & " AND "
                                ' An amendment ID above 0 restricts the list to that amendment's
                                ' signers. A plain contract matches only signer rows with a NULL
                                ' amendment.
                                If lngIDTermoAditivo > 0 Then
                                    sql = sql & "A.TERMO_ADITIVO = " & lngIDTermoAditivo
                                Else
                                    sql = sql & "A.Termo_aditivo Is NULL "
                                End If

                                sql = sql & " Order by B.NmIntegrante "
                            Else
                                sql = sql & "1 = 2"
                            End If

                            clsSQL.ContainerLoadFromSQL(containerAssinantes, sql, Nothing, False)
                            Dim AssinadoresEnviados As String = ""
                            Dim chaveDocumento = clsDocumentoDigitalRepository.RetornaChavePorDocumentoDigitalAtivo(.glfAnexos.FieldByName("ID_DOCUMENTODIGITAL").AsInteger)
                            ' Passes the current file name and a delegate to the controller's
                            ' contract e-signature sender. This call runs every time column 20's
                            ' tooltip is fetched with a loaded contract.
                            .Controller.EventoDocumentoDigital(.Controller.GetNomeArquivoCorrente(), AddressOf .Controller.EnviarParaAssinaturaEletronicaContrato)
                            containerAssinantes.MoveFirst()
                            While Not containerAssinantes.EOF

                                ' Builds two lines per signer, name and signed flag, each ending
                                ' in a carriage return. An empty result leaves the string "".
                                AssinadoresEnviados = AssinadoresEnviados & "Nome...: " & containerAssinantes.FieldByName("nmAssinante").AsString & vbCr
                                AssinadoresEnviados = AssinadoresEnviados & ("Assinou: " & IIf(containerAssinantes.FieldByName("InAssinouDocumento").AsBoolean, "Sim", "Não") & ControlChars.Cr)

                                containerAssinantes.MoveNext()
                            End While

                            Value = AssinadoresEnviados
                        End If
                    End If

            End Select
        End With
    End Sub

    Private Sub trgDocumentos_RowInsert(ByVal Row As Integer) Handles trgDocumentos.RowInsert

    End Sub

    ''' <summary>
    ''' supTGKeyDown interprets the key and returns an action code. 800 moves focus back to the
    ''' button bar, 1000 inserts a new attachment row, and 1100 is matched but does nothing.
    ''' </summary>
    Private Sub trgDocumentos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgDocumentos.KeyDown

        Select Case supTGKeyDown(Me.trgDocumentos, KeyCode, Shift)

            Case 800
                supVoltaCampo(Me.sbbButtonBar)

            Case 1000
                IncluirLinha()

            Case 1100

        End Select
    End Sub

    Private Sub trgDocumentos_keyPress(ByRef KeyAscii As Short) Handles trgDocumentos.KeyPress
        ' Typing hides column 2's scrollbar. trgDocumentos_RowChange turns it back to automatic
        ' when the row changes.
        Me.trgDocumentos.ColumnScrollbar(2) = SUControls.SUGridScrollBar.sugBarNone
    End Sub

    ''' <summary>
    ''' Copies the cell text into glfAnexos on every key release, so the record already holds the
    ''' typed value when CellValidate runs. CInt raises an exception for empty or non-numeric text
    ''' in columns 2 and 7.
    ''' </summary>
    Private Sub trgDocumentos_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgDocumentos.KeyUp
        With Me
            .glfAnexos.Index = .trgDocumentos.RowIndex
            Select Case .trgDocumentos.ColumnIndex
                Case 8 'DESCRICAO DO ARQUIVO
                    .glfAnexos.FieldByName("DS_DOCUMENTO").AsString = .trgDocumentos.Text
                Case 2 'Tipo de Anexo
                    .glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger = CInt(.trgDocumentos.Text)
                Case 7
                    .glfAnexos.FieldByName("CD_FORNECEDOR").AsInteger = CInt(.trgDocumentos.Text)
            End Select
        End With

    End Sub
    Private Sub trgDocumentos_RowChange() Handles trgDocumentos.RowChange
        Me.trgDocumentos.ColumnScrollbar(2) = SUControls.SUGridScrollBar.sugBarAutomatic
    End Sub

    ''' <summary>
    ''' Checks an edited cell and updates the related fields of the row. Setting Cancel to True
    ''' rejects the edit. Any exception is passed to supTrataErro.
    ''' </summary>
    Private Sub trgDocumentos_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDocumentos.CellValidate
        Dim strMsgErro As String = ""

        Try
            glfAnexos.Index = Row
            Select Case Col
                Case 2  'Codigo do Tipo de Documento
                    ' The code is read from the record filled by KeyUp, not from Value. A nonzero
                    ' code is checked against the row's phase before any descriptions are filled
                    ' in.
                    If Me.glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger <> 0 Then
                        If Not ValidaFaseProcesso(Me.glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger, Me.glfAnexos.FieldByName("CD_FASE").AsInteger) Then
                            Cancel = True
                            Exit Sub
                        End If
                        ' Writes the code back to the cell as plain integer text, then refreshes
                        ' the phase and type descriptions from it.
                        Me.trgDocumentos.Text = CStr(Me.glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger)
                        Me.glfAnexos.FieldByName("DS_FASE").AsString = funRetornaFaseTipoDocumento(Me.glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger)
                        Me.glfAnexos.FieldByName("DS_TIPO_DOCUMENTO").AsString = funRetornaDescricaoTipoDocumento(Me.glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger)

                        ' SC and MG: the TCE attachment type is looked up for the chosen type. If
                        ' there is none while sending is on, sending is switched off with a
                        ' message. A type that maps to a TCE type turns sending on through
                        ' TemTipoAnexoTCE, which for MG also shows the signature reminder.
                        If glbPrefeitura.UF = enuUF.EnteSC Or glbPrefeitura.UF = enuUF.EnteMG Then

                            Dim obj As New clsTipoAnexo
                            Me.glfAnexos.Fields("CD_TIPO_DOCUMENTO_ANEXO_TCE").AsInteger = clsTipoAnexo.RetornaCdTipoDocAnexoTCE(Me.glfAnexos.Fields("CD_TIPO_DOCUMENTO").AsInteger)

                            If Me.glfAnexos.Fields("CD_TIPO_DOCUMENTO_ANEXO_TCE").AsInteger = 0 AndAlso Me.glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 1 Then
                                supSMsgBox("Tipo de Anexo " & Me.glfAnexos.Fields("CD_TIPO_DOCUMENTO").AsInteger & " não possui Tipo de Anexo do TCE/" & glbPrefeitura.sgUF & " informado.", 64)
                                Me.glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 0
                            End If

                            If Me.glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 0 Then
                                If Me.TemTipoAnexoTCE() Then
                                    Me.glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 1
                                End If
                            End If

                        End If

                        If glbPrefeitura.UF = enuUF.EnteRS Then

                            ' RS: copies the TCE phase, TCE description, TCE event type and active
                            ' status that belong to the attachment type.
                            Me.glfAnexos.FieldByName("DS_FASE_TCE").AsString = funRetornaFaseTCETipoDocumento(Me.glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger)
                            Me.glfAnexos.FieldByName("DS_TIPO_DOCUMENTO_TCE").AsString = funRetornaDescricaoTipoDocumentoTCE(Me.glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger)
                            Me.glfAnexos.FieldByName("FK_TIPO_EVENTO_TCE").AsInteger = funRetornaTipoEventoTCETipoDocumento(Me.glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger)
                            Me.glfAnexos.FieldByName("IN_ATIVO").AsInteger = funRetornaStatusTipoAnexoTCE(Me.glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger)

                            ' Comparisons bind tighter than Not, so this reads "TCE phase not
                            ' empty AND (no event type OR an event is set)". Example: event type 5
                            ' with FK_EVENTO 0 sets the flag to 0, while event type 0 with a phase
                            ' sets it to 1 if funValidaFL_ENVIAR_TCE agrees.
                            If Not Me.glfAnexos.FieldByName("DS_FASE_TCE").AsString = "" And (Me.glfAnexos.FieldByName("FK_TIPO_EVENTO_TCE").AsInteger = 0 Or (Not Me.glfAnexos.FieldByName("FK_TIPO_EVENTO_TCE").AsInteger = 0 And Not Me.glfAnexos.FieldByName("FK_EVENTO").AsInteger = 0)) Then
                                Me.glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 1
                                If Not funValidaFL_ENVIAR_TCE(strMsgErro) Then
                                    Me.glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 0
                                End If
                            Else
                                Me.glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 0
                            End If
                        End If
                    Else
                        ' Code 0 clears every derived description and turns TCE sending off.
                        Me.glfAnexos.FieldByName("DS_FASE").AsString = ""
                        Me.glfAnexos.FieldByName("DS_TIPO_DOCUMENTO").AsString = ""
                        Me.glfAnexos.FieldByName("DS_TIPO_DOCUMENTO_TCE").AsString = ""
                        Me.glfAnexos.FieldByName("DS_FASE_TCE").AsString = ""
                        Me.glfAnexos.FieldByName("FK_TIPO_EVENTO_TCE").AsInteger = 0
                        Me.glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 0
                    End If

                Case 5 'Codigo do Evento
                    ' An empty cell becomes "0". Val then reads the leading number, so "12x" is
                    ' stored as 12.
                    If Value = "" Then
                        Value = "0"
                    End If

                    Me.glfAnexos.FieldByName("FK_EVENTO").AsInteger = CInt(Val(Value))

                    If Me.glfAnexos.FieldByName("FK_EVENTO").AsInteger <> 0 Then
                        '*CD_TIPO_DOCUMENTO > 0 para tipos sem vinculo com o TCE.
                        If Me.glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger > 0 And Me.glfAnexos.FieldByName("FK_TIPO_EVENTO_TCE").AsInteger = 0 Then
                            supSMsgBox("Este Tipo de Anexo não possui vínculo com Eventos.", 48)
                            Cancel = True
                            Exit Sub
                        Else
                            If Not funValidaEvento(Me.glfAnexos.FieldByName("dtAnoProcesso").AsInteger, Me.glfAnexos.FieldByName("nrProcesso").AsInteger, Me.glfAnexos.FieldByName("FK_EVENTO").AsInteger) Then
                                If Me.glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger > 0 Then
                                    supSMsgBox("Evento não encontrado para este Tipo de Anexo.", 48)
                                    Me.glfAnexos.FieldByName("DS_EVENTO").AsString = ""
                                Else
                                    supSMsgBox("Evento não encontrado.", 48)
                                    Me.glfAnexos.FieldByName("DS_EVENTO").AsString = ""
                                End If
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        ' Once the event is accepted, its description is filled in and sending is
                        ' turned on. Sending reverts to 0 if funValidaFL_ENVIAR_TCE fails.
                        Me.glfAnexos.FieldByName("DS_EVENTO").AsString = funRetornaDescricaoEventoTCE(Me.glfAnexos.FieldByName("FK_EVENTO").AsInteger)

                        Me.glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 1
                        If Not funValidaFL_ENVIAR_TCE(strMsgErro) Then
                            Me.glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 0
                        End If

                    Else
                        ' Clearing the event turns sending off only for types that require an
                        ' event, i.e. those with a nonzero TCE event type.
                        If Me.glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger > 0 And Me.glfAnexos.FieldByName("FK_TIPO_EVENTO_TCE").AsInteger > 0 Then
                            Me.glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 0
                        End If
                        Me.glfAnexos.FieldByName("DS_EVENTO").AsString = ""
                    End If

                Case 8 'NM_ARQUIVO
                    ' A row with no stored file name rejects the edit. Otherwise the typed text
                    ' becomes the document description.
                    If Me.glfAnexos.FieldByName("NM_ARQUIVO").AsString = "" Then
                        Cancel = True
                        Exit Sub
                    Else
                        Me.glfAnexos.FieldByName("DS_DOCUMENTO").AsString = Value
                    End If

                Case 7 'Codigo do Proponente
                    ' When funValidarProponente says this attachment type needs a bidder, a
                    ' CD_FORNECEDOR of 0 is rejected as mandatory.
                    If Me.glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger <> 0 Then
                        If funValidarProponente(Me.glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger) Then
                            If Me.glfAnexos.FieldByName("CD_FORNECEDOR").AsInteger = 0 Then
                                supSMsgBox("Campo com conteúdo Obrigatório.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If
                    ' A positive code must be registered for the entity's process, identified by
                    ' year, process type and number. Zero or empty skips this check.
                    If Val(Value) > 0 Then
                        If Not clsProponenteService.ProponenteCadastradoParaProcesso(Me.glfEntidade.FieldByName("dtAnoProcesso").AsInteger, _
                                                               Me.glfEntidade.FieldByName("cdTipoProcesso").AsInteger, _
                                                               Me.glfEntidade.FieldByName("nrProcesso").AsInteger, _
                                                               CInt(Val(Value))) Then
                            supSMsgBox("Proponente não cadastrado.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                Case 18 'Encaminhar no TCE
                    If glbPrefeitura.UF = enuUF.EnteSC Or glbPrefeitura.UF = enuUF.EnteMG Then
                        ' SC and MG only, and only when the cell value is 0. The flag is forced
                        ' back to 0 and the edit rejected if no attachment type is chosen, or if
                        ' the type has no TCE attachment type.
                        If Val(Value) = 0 Then
                            If Me.glfAnexos.Fields("CD_TIPO_DOCUMENTO").AsInteger = 0 Then
                                supSMsgBox("Para marcar esta opção deve ser informado o Tipo de Anexo.", 48)
                                Me.glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 0
                                Me.trgDocumentos.Refresh(0)
                                Cancel = True
                                Exit Sub
                            End If
                            If Me.glfAnexos.Fields("CD_TIPO_DOCUMENTO_ANEXO_TCE").AsInteger = 0 Then
                                Me.glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 0
                                supSMsgBox("Tipo de Anexo " & Me.glfAnexos.Fields("CD_TIPO_DOCUMENTO").AsInteger & " não possui Tipo de Anexo do TCE/" & glbPrefeitura.sgUF & " informado.", 48)
                                Me.trgDocumentos.Refresh(0)
                                Cancel = True
                                Exit Sub
                            End If

                            If glbPrefeitura.UF = enuUF.EnteMG Then
                                If Me.glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 1 Then
                                    ' For MG with sending already on, this call is made only to
                                    ' show the signature reminder. Its result is not used.
                                    Me.TemTipoAnexoTCE()
                                End If
                            End If

                        End If
                    End If

                Case 3  'DS_TIPO_DOCUMENTO
                Case 4  'DS_FASE_TCE
                Case 6  'DS_EVENTO

            End Select
            ' Redraws the grid so the fields changed above are shown.
            Me.trgDocumentos.Refresh(0)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the row's attachment type maps to a TCE attachment type above 0. For MG it
    ''' also shows the e-signature reminder before returning. Both CellValidate paths above rely on
    ''' the True result to decide on the send flag.
    ''' </summary>
    Private Function TemTipoAnexoTCE() As Boolean
        If clsTipoAnexo.RetornaCdTipoDocAnexoTCE(Me.glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger) > 0 Then

            If glbPrefeitura.UF = enuUF.EnteMG Then
                supSMsgBox("O documento esta assinado eletronicamente? O TCE/MG exige que documentos estejam assinados eletronicamente para prestação de contas do processo no Módulo Edital.", 64)
            End If

            Return True
        End If
        Return False
    End Function

#End Region

#Region "trgFases"
    Private Sub trgFases_Click() Handles trgFases.Click
        ' Selecting an entity row reloads the attachment grid for it.
        Call subCarregaGridDocumentos()
    End Sub

    ''' <summary>
    ''' Supplies trgFases cells from glfEntidade, choosing columns by entity kind. cdTipo 1 is a
    ''' survey, 2 a process, 3 a contract and 4 an amendment. Any other cdTipo leaves columns 2 and
    ''' 3 unchanged.
    ''' </summary>
    Private Sub trgFases_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgFases.Fetch
        Try
            Me.glfEntidade.Index = Row
            Select Case Col
                Case 1 'File 1 Fetch Event routine:
                    Value = Me.glfEntidade.FieldByName("Tipo").AsString
                Case 2 'File 2 Fetch Event routine:
                    If Me.glfEntidade.FieldByName("cdTipo").AsInteger = 1 Then
                        Value = CStr(Me.glfEntidade.FieldByName("dtAnoPesquisa").AsInteger)
                    ElseIf Me.glfEntidade.FieldByName("cdTipo").AsInteger = 2 Then
                        Value = CStr(Me.glfEntidade.FieldByName("dtAnoProcesso").AsInteger)
                    ElseIf Me.glfEntidade.FieldByName("cdTipo").AsInteger = 3 Then
                        ' Contracts and amendments both show the contract year. Column 3 shows the
                        ' amendment number for cdTipo 4.
                        Value = CStr(Me.glfEntidade.FieldByName("dtAnoContrato").AsInteger)
                    ElseIf Me.glfEntidade.FieldByName("cdTipo").AsInteger = 4 Then
                        Value = CStr(Me.glfEntidade.FieldByName("dtAnoContrato").AsInteger)
                    End If
                Case 3
                    If Me.glfEntidade.FieldByName("cdTipo").AsInteger = 1 Then
                        Value = CStr(Me.glfEntidade.FieldByName("nrPesquisa").AsInteger)
                    ElseIf Me.glfEntidade.FieldByName("cdTipo").AsInteger = 2 Then
                        Value = CStr(Me.glfEntidade.FieldByName("nrProcesso").AsInteger)
                    ElseIf Me.glfEntidade.FieldByName("cdTipo").AsInteger = 3 Then
                        Value = CStr(Me.glfEntidade.FieldByName("nrContrato").AsInteger)
                    ElseIf Me.glfEntidade.FieldByName("cdTipo").AsInteger = 4 Then
                        Value = CStr(Me.glfEntidade.FieldByName("nrTermoAditivo").AsInteger)
                    End If
                Case 4
                    ' Dates on or before 30/12/1899, the zero date of the date serial, are shown
                    ' blank. Other dates are converted to a serial and formatted as DD/MM/YYYY.
                    Value = Format6(If(Me.glfEntidade.FieldByName("Data").AsDate <= #12/30/1899#, "", CObj(DateToDouble6(Me.glfEntidade.FieldByName("Data").AsDate))), "DD/MM/YYYY", 0, 0)
                Case 5
                    Value = Me.glfEntidade.FieldByName("Descricao").AsString
            End Select

        Catch ex As Exception
            ' Errors are shown as a translated message instead of being raised to the grid.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

#End Region

#End Region


End Class
