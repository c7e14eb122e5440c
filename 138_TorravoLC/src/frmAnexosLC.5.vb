' Code behind an attachments form: it dispatches button-bar actions, switches between the
' documents tab and the consultation tab, and drives the trgConsulta grid from the glfAnexos
' dataset. The grid keeps no data of its own: Fetch and FetchToolTip position glfAnexos.Index on
' the requested row and read fields, while the click and key handlers write the user's edits back
' into that same dataset row. Before FENRETEC changes are confirmed,
' MontaListasValidaAlteracoesFENRETEC walks glfAnexos against the glfAnexosOLD snapshot to gather
' an edital flag plus distinct contracts and termos aditivos, and ValidaAlteracoesFENRETEC then
' validates those lists.
Imports [AS].Comum
Imports LC.Comum
Imports LC.Comum.My.Resources
Imports LC.Comum.Repository
Imports LC.Comum.FENRETEC
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports LC.Comum.Service

Partial Public Class frmAnexosLC
  Inherits SUControls.SUForm

  '====== VARIAVEIS MODULO =============================================================================================================

  Private Sub MontaListasValidaAlteracoesFENRETEC(ByVal exclusao As Boolean, ByRef temAnexoEdital As Boolean, ByVal listaContratos As List(Of clsFENRETEC_AlteraCancelaViewModel.clsFENRETEC_AlteraCancelaContrato), ByVal listaTermosAditivos As List(Of clsFENRETEC_AlteraCancelaViewModel.clsFENRETEC_AlteraCancelaTermoAditivo))
    ' Walks every attachment row without saving or restoring the index, so glfAnexos is left at
    ' EOF when the loop ends.
    glfAnexos.MoveFirst()
    While Not glfAnexos.EOF
      Dim consideraAnexo As Boolean
      ' A positive PKID_Documento means the row already exists in the snapshot. Locate both checks
      ' this and moves glfAnexosOLD onto that record, so the old FL_ENVIAR_TCE read on the next
      ' line belongs to the same document.
      If (glfAnexos.FieldByName("PKID_Documento").AsInteger > 0) Then
        If Not (Me.glfAnexosOLD.Locate("PKID_Documento", Me.glfAnexos.FieldByName("PKID_Documento").AsInteger)) Then
          Throw New Exception("Anexo não localizado na memória original")
        End If
        ' The old flag alone can qualify a row. When editing, new flag 0 and old flag 1 still
        ' gives True, so unflagging a previously sent attachment counts. During exclusion only the
        ' old flag matters.
        consideraAnexo = (Not exclusao AndAlso Me.glfAnexos.FieldByName("FL_ENVIAR_TCE").AsBoolean) OrElse Me.glfAnexosOLD.FieldByName("FL_ENVIAR_TCE").AsBoolean
      Else
        ' A row not yet saved has no old value, so it only counts when editing and flagged now.
        consideraAnexo = Not exclusao AndAlso Me.glfAnexos.FieldByName("FL_ENVIAR_TCE").AsBoolean
      End If
      If consideraAnexo Then
        ' During exclusion only rows whose ASSINALADO is 2 count; the grid's column 1 click puts
        ' that value on checked rows that have a file.
        If Not exclusao OrElse glfAnexos.FieldByName("ASSINALADO").AsInteger = 2 Then
          ' Phases other than Processo, Contrato and TermoAditivo are ignored.
          Select Case CType(Me.glfAnexos.FieldByName("CD_FASE").AsInteger, enuTipoFase)
            Case enuTipoFase.Processo
              temAnexoEdital = True
            Case enuTipoFase.Contrato
              ' Deduplicates on unit, year and number, so a contract with several attachments is
              ' queried and validated once. CShort raises OverflowException if any of these fields
              ' exceeds the Short range.
              If Not listaContratos.Exists(Function(c As clsFENRETEC_AlteraCancelaViewModel.clsFENRETEC_AlteraCancelaContrato) (c.ugContrato = CShort(Me.glfAnexos.FieldByName("ugContrato").AsInteger) AndAlso c.anoContrato = CShort(Me.glfAnexos.FieldByName("dtAnoContrato").AsInteger) AndAlso c.numeroContrato = CShort(Me.glfAnexos.FieldByName("nrContrato").AsInteger))) Then
                ' Looks up the contract's PKID. When no row matches, nothing is added and the
                ' attachment is silently skipped.
                Using q = clsQuery.NewRaw("")
                  q.Append("SELECT C.PKID AS ID_CONTRATO")
                  q.Append("     , C.ID_INSTRUMENTOCONTRATUAL")
                  q.Append("  FROM CONTRATO C")
                  q.Append($" WHERE C.cdUnidadeGestora = {Me.glfAnexos.FieldByName("ugContrato").AsInteger}")
                  q.Append($"   AND C.dtAnoInstrumentoContratual = {Me.glfAnexos.FieldByName("dtAnoContrato").AsInteger}")
                  q.Append($"   AND C.nrInstrumentoContratual = {Me.glfAnexos.FieldByName("nrContrato").AsInteger}")
                  q.Open("", -1)
                  If q.HasRecords Then
                    ' The contract number stays an Integer here, although the lookup above
                    ' compares it after CShort.
                    listaContratos.Add(New clsFENRETEC_AlteraCancelaViewModel.clsFENRETEC_AlteraCancelaContrato(q.Field("ID_CONTRATO").AsInteger, CShort(Me.glfAnexos.FieldByName("ugContrato").AsInteger), CShort(Me.glfAnexos.FieldByName("dtAnoContrato").AsInteger), Me.glfAnexos.FieldByName("nrContrato").AsInteger))
                  End If
                End Using
              End If
            Case enuTipoFase.TermoAditivo
              ' Same deduplication as contracts, with the termo aditivo number added to the key.
              If Not listaTermosAditivos.Exists(Function(t As clsFENRETEC_AlteraCancelaViewModel.clsFENRETEC_AlteraCancelaTermoAditivo) (t.ugContrato = CShort(Me.glfAnexos.FieldByName("ugContrato").AsInteger) AndAlso t.anoContrato = CShort(Me.glfAnexos.FieldByName("dtAnoContrato").AsInteger) AndAlso t.numeroContrato = CShort(Me.glfAnexos.FieldByName("nrContrato").AsInteger) AndAlso t.numeroTermoAditivo = Me.glfAnexos.FieldByName("nrTermoAditivo").AsInteger)) Then
                Using q = clsQuery.NewRaw("")
                  q.Append("SELECT T.PKID AS ID_TERMOADITIVO")
                  q.Append("     , T.ID_CONTRATO")
                  q.Append("  FROM TERMOADITIVO T")
                  q.Append($" WHERE T.cdUnidadeGestora = {Me.glfAnexos.FieldByName("ugContrato").AsInteger}")
                  q.Append($"   AND T.dtAnoInstrumentoContratual = {Me.glfAnexos.FieldByName("dtAnoContrato").AsInteger}")
                  q.Append($"   AND T.nrInstrumentoContratual = {Me.glfAnexos.FieldByName("nrContrato").AsInteger}")
                  q.Append($"   AND T.nrTermoAditivo = {Me.glfAnexos.FieldByName("nrTermoAditivo").AsInteger}")
                  q.Open("", -1)
                  If q.HasRecords Then
                    ' Both the contract id and the termo id come from the query, because
                    ' validation below needs both to build the file.
                    listaTermosAditivos.Add(New clsFENRETEC_AlteraCancelaViewModel.clsFENRETEC_AlteraCancelaTermoAditivo(q.Field("ID_CONTRATO").AsInteger, CShort(Me.glfAnexos.FieldByName("ugContrato").AsInteger), CShort(Me.glfAnexos.FieldByName("dtAnoContrato").AsInteger), Me.glfAnexos.FieldByName("nrContrato").AsInteger, q.Field("ID_TERMOADITIVO").AsInteger, Me.glfAnexos.FieldByName("nrTermoAditivo").AsInteger))
                  End If
                End Using
              End If
          End Select
        End If
      End If
      ' Without this MoveNext the While loop would never reach EOF.
      Me.glfAnexos.MoveNext()
    End While
  End Sub

  ''' <summary>
  ''' Runs only after MontaListasValidaAlteracoesFENRETEC has filled the flag and lists. With an edital
  ''' attachment, if the UF is not SC or the edital was not transmitted, this returns early. The
  ''' contracts and termos are then not validated, and no confirmation is shown.
  ''' </summary>
  Private Sub ValidaAlteracoesFENRETEC(ByVal temAnexoEdital As Boolean, ByVal listaContratos As List(Of clsFENRETEC_AlteraCancelaViewModel.clsFENRETEC_AlteraCancelaContrato), ByVal listaTermosAditivos As List(Of clsFENRETEC_AlteraCancelaViewModel.clsFENRETEC_AlteraCancelaTermoAditivo))
    If temAnexoEdital Then
      If (glbPrefeitura.sgUF <> "SC") OrElse Not clsFENRETEC_AlteraCancelaService.EditalTransmitido(modLCLIB.clsProcesso.PKID) Then
        Exit Sub
      End If
      ' The edital file is rebuilt in full from the current process and handed to the edital
      ' validation.
      Dim arquivo As clsFENRETEC_ArquivoPrePublicacao = clsFENRETEC_ArquivoPrePublicacaoFactory.MontaArquivoCompleto(modLCLIB.clsProcesso)
      clsFENRETEC_AlteraCancelaService.ValidaAlteracaoEdital(modLCLIB.clsProcesso.PKID, arquivo, True)
    End If
    For Each c As clsFENRETEC_AlteraCancelaViewModel.clsFENRETEC_AlteraCancelaContrato In listaContratos
      ' Passing 0 as the second argument builds the contract's own file; the termo loop below
      ' passes the termo id instead.
      clsFENRETEC_AlteraCancelaService.ValidaAlteracaoContrato(c.idContrato, clsFENRETEC_ArquivoContratoFactory.MontaArquivo(c.idContrato, 0), True)
    Next
    For Each t As clsFENRETEC_AlteraCancelaViewModel.clsFENRETEC_AlteraCancelaTermoAditivo In listaTermosAditivos
      clsFENRETEC_AlteraCancelaService.ValidaAlteracaoTermoAditivo(t.idTermoAditivo, clsFENRETEC_ArquivoContratoFactory.MontaArquivo(t.idContrato, t.idTermoAditivo), False)
    Next
    ' The confirmation is shown once, after every edital, contract and termo validation has run.
    clsFENRETEC_AlteraCancelaService.ApresentaConfirmaAlteracoes(False)
  End Sub

#Region "Controles de Navegação"

  ''' <summary>
  ''' Handles the button bar's clear action by resetting the whole form.
  ''' </summary>
  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Limpa_Form()
  End Sub

  ''' <summary>
  ''' Routes button-bar events by their caption text, so each Case string must match the button name
  ''' exactly, including the double space in the report caption. Any exception is shown through
  ''' ExibeException and swallowed, so the form stays open.
  ''' </summary>
  Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
    Try
      Select Case parEvento
        Case "Adiciona"
          Call ArquivoAdiciona()
        Case "Exporta"
          Call ArquivoExporta()
        Case "Visualiza"
          Call ArquivoVisualizaSelecionado()
        Case "Assinar Digitalmente"
          EnviarDocumentoParaAssinarDigitalmente()
        Case "Atualizar Situação"
          AtualizarStatus()
        Case "Cancelar Documento Digital"
          CancelarDocumentoDigital()
        Case "Assinantes"
          VisualizarAssinantes()
        Case "Relatório de Documentos  Digitais"
          ImprimirRelatorioDocumentoDigitais()
        Case "Processo Administrativo"
          ChamaTelaProcessoAdministrativo()
      End Select
    Catch ex As Exception
      Call ExibeException(Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Button permissions for the menu are reloaded before the screen is shown, and the Using block
  ''' disposes the screen once Show returns.
  ''' </summary>
  Private Sub ChamaTelaProcessoAdministrativo()
    Using tela As New frmProcessoAdmPrincipal
      tela.Inicializa(modLCLIB.clsProcesso, enuTipoTelaProcessoAdmPrincipal.Botao, False, modLCLIB.clsProcesso.IsProcessoHomologado)
      supLePermissoesFuncao(sbbButtonBar.Menu)
      tela.Show(1, Nothing)
    End Using
  End Sub

  ''' <summary>
  ''' The contract is built from the current glfAnexos row. The report is attempted only if that
  ''' contract initializes, and msg is shown only when ImprimirRelatorio returns False.
  ''' </summary>
  Private Sub ImprimirRelatorioDocumentoDigitais()
    Dim msg As String
    Dim contrato = New clsContrato
    If contrato.InicializaContainer(glfAnexos.FieldByName("ugContrato").AsShort, glfAnexos.FieldByName("dtAnoContrato").AsShort, glfAnexos.FieldByName("nrContrato").AsInteger) AndAlso Not clsDocumentoDigital.ImprimirRelatorio(modLCLIB.clsProcesso, contrato, msg) Then
      supSMsgBox(msg, 64)
    End If
  End Sub

  ''' <summary>
  ''' Only entity types 3 and 4 have signers; type 4 also needs its termo aditivo. When the contract
  ''' or the termo fails to initialize, nothing is shown.
  ''' </summary>
  Private Sub VisualizarAssinantes()
    If glfEntidade.FieldByName("cdTipo").AsInteger = 3 Or glfEntidade.FieldByName("cdTipo").AsInteger = 4 Then
      Dim contrato = New clsContrato
      If contrato.InicializaContainer(glfEntidade.FieldByName("ugContrato").AsShort, CShort(glfEntidade.FieldByName("dtAnoContrato").AsInteger), glfEntidade.FieldByName("nrContrato").AsInteger) Then
        Dim termoAditivo As clsTermoAditivo
        If glfEntidade.FieldByName("cdTipo").AsInteger = 4 Then
          termoAditivo = New clsTermoAditivo
          If Not termoAditivo.Inicializa(contrato.dtAnoInstrumentoContratual,
                 contrato.nrInstrumentoContratual, contrato.cdUnidadeGestora,
                 glfEntidade.FieldByName("nrTermoAditivo").AsInteger) Then
            Exit Sub
          End If
        End If
        ' The representative comes from the contract's integrante, and the responsible party is
        ' looked up by the contract's CPF/CNPJ with its mask removed.
        Dim repre As New clsIntegrante
        repre.InicializaPorCodigo(contrato.cdIntegrante)
        Dim tela = New frmContratoAssinante
        tela.Ordenador = contrato.cdOrdenador
        tela.Representante = repre.PKID
        tela.Responsavel = clsContratoAssinanteRepository.ConsultaIDRepresentanteByCPFCNPJ(CStr(FunTiraMascaraCPFCNPJ(contrato.nrCNPJCPF)))
        tela.Contrato = contrato.PKID
        If glfEntidade.FieldByName("cdTipo").AsInteger = 4 Then
          tela.TermoAditivo = termoAditivo.ID
          tela.NumeroTermoAditivo = termoAditivo.nrTermoAditivo
        End If
        tela.Show(0, Nothing)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Two passes over the attachments: the first adds each document to the signature list, the
  ''' second cancels each one under a progress window.
  ''' </summary>
  Private Sub CancelarDocumentoDigital()
    If Not ExisteDocumentoSelecionado() Then
      LancaMsgInterrupcao("Nenhum documento selecionado para cancelar.", Nothing)
    End If
    Controller.PercorrerAnexos(Sub() AdicionarDocumentoDigitalParaListaAssinatura())
    Try
      Using tela As New frmASGenericProgress("Cancelar Documentos Digitais", True, False)
        Controller.PercorrerAnexos(Sub() CancelarDocumentoDigital(tela))
      End Using
    Finally
      ' The grid is reloaded in Finally, so marks and situations are refreshed even when a
      ' cancellation throws. The success message is reached only when no exception escapes.
      Controller.RecarregarGridMantendoMarcacao()
    End Try
    clsMsg.Informacao("Documento(s) cancelado(s) na Plataforma de Assinatura.")
  End Sub

  ''' <summary>
  ''' One pass queries each attachment's status under a progress window. As with cancellation, the
  ''' grid reloads in Finally, and the message appears only on success.
  ''' </summary>
  Private Sub AtualizarStatus()
    If Not ExisteDocumentoSelecionado() Then
      LancaMsgInterrupcao("Nenhum documento selecionado para atualizar.", Nothing)
    End If
    Try
      Using tela As New frmASGenericProgress("Consultar Status de Documentos", True, False)
        Controller.PercorrerAnexos(Sub() AtualizarStatus(tela))
      End Using
    Finally
      Controller.RecarregarGridMantendoMarcacao()
    End Try
    clsMsg.Informacao("Situação do(s) documento(s) foi atualizada.")
  End Sub


  '   Comentários.: Gerencia as trocas coerentes de abas
  Private Sub TabPrincipal_Click(ByRef PreviousTab As Short) Handles tabPrincipal.Click

    ' Tab 0 is the documents tab. Documents are loaded only when trgFases has a row index above 0;
    ' otherwise the documents grid is emptied.
    If tabPrincipal.Tab = 0 Then

      'testa se tem ao menos 1 fase para gerar
      If trgFases.RowIndex > 0 Then

        'Gerenciamento dos Botões
        sbbButtonBar.set_ButtonEnabled("Adiciona", True)

        'Aqui pode preencher o trgDocumentos com o Container da Consulta
        Call subCarregaGridDocumentos()

        Exit Sub
      Else
        'aqui o grid somente precisaria ser limpo mesmo
        trgDocumentos.Clear()
        trgDocumentos.Refresh(0)
      End If

    Else

      'Gerenciamento dos Botões

      sbbButtonBar.set_ButtonEnabled("Adiciona", False)
      ' Leaving the documents tab disables adding and every digital signing action. The
      ' consultation grid is then cleared, reread with Leitura(0), and its select-all image reset
      ' to unchecked.
      sbbButtonBar.set_ButtonEnabled("Assinar Digitalmente", False)
      sbbButtonBar.set_ButtonEnabled("Atualizar Situação", False)
      sbbButtonBar.set_ButtonEnabled("Cancelar Documento Digital", False)
      sbbButtonBar.set_ButtonEnabled("Assinantes", False)

      'Faz limpeza do grid
      trgConsulta.Clear()
      trgConsulta.Refresh(0)

      'Faz a leitura da pesquisa
      Call Leitura(0)

      picSelectAllConsulta.Picture = picunChecked.Picture

      Exit Sub

    End If

  End Sub

#End Region

#Region "Tabs"
  '   Comentários.: Prepara para consulta
  Private Sub trgConsulta_ButtonClick() Handles trgConsulta.ButtonClick

    Try

      ' Column 3 opens the attachment type lookup, which returns its choice in the global
      ' glbItemSelect. An empty value means nothing was chosen and the row is left unchanged.
      If trgConsulta.ColumnIndex = 3 Then

        'Se for do tipo Anexo
        Call subConsultaTiposAnexo()
        If glbItemSelect <> "" Then
          'Muda pro Row que estava
          glfAnexos.Index = trgConsulta.RowIndex
          glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger = glbItemSelect
          ' glbItemSelect is reset after use so a later lookup does not reuse this choice, and the
          ' TAB forces the grid to validate the new value.
          trgConsulta.Text = glbItemSelect
          glbItemSelect = Null6
          '... Enviar uma tecla "TAB" como forma de forçar a validação das informações manualmente digitadas no Grid. 
          Call modRotinas.SendKeys("{TAB}", False)
        End If

      ElseIf (trgConsulta.ColumnIndex = 4) Then
        'Se for do tipo Anexo
        If glfAnexos.FieldByName("CD_FASE").AsInteger = 2 Then
          Call subConsultaProponente()
          glfAnexos.Index = trgDocumentos.RowIndex
          If glbItemSelect <> "" Then
            glfAnexos.FieldByName("CD_FORNECEDOR").AsInteger = glbItemSelect
            trgDocumentos.Text = glbItemSelect
            glbItemSelect = Null6
            '... Enviar uma tecla "TAB" como forma de forçar a validação das informações manualmente digitadas no Grid. 
            Call modRotinas.SendKeys("{TAB}", False)
          End If
        End If
      End If
      trgConsulta.Refresh(0)

    Catch ex As Exception
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try

  End Sub

  '   Comentários.: Permite que botões sejam habilitados após click em um determinado campo da trgConsulta
  Private Sub trgConsulta_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles trgConsulta.ClickOnPoint

    Dim strErro As String = ""

    Try

      ' A click on row 0 (the header) sorts by the clicked column instead of editing a row.
      If Row = 0 Then

        Call trgConsulta.set_ColumnScrollbar(2, SUGridScrollBar.sbNone)
        Call supVoltaCampo(sbbButtonBar)
        Call supVoltaCampo(trgConsulta)

        '... Então faz a ordenamento dos registros
        Call ClassificaArray(Col)

      Else

        '... Se marcou para gerar grade
        glfAnexos.Index = Row

        ' Column 1 cycles ASSINALADO: 0 when the row has no file, otherwise 1 goes to 2 and
        ' anything else goes to 1. The loop below then decides the select-all image.
        If Col = 1 Then

          'Se arquivo estava em branco não atribuiu-se a seleção
          If glfAnexos.FieldByName("NM_ARQUIVO").AsString = "" Then
            glfAnexos.FieldByName("ASSINALADO").AsInteger = 0
          Else
            'Se a caixa já estivesse assinalada então passa a ter o valor 2 de assinalada
            If glfAnexos.FieldByName("ASSINALADO").AsInteger = 1 Then
              glfAnexos.FieldByName("ASSINALADO").AsInteger = 2
            Else
              glfAnexos.FieldByName("ASSINALADO").AsInteger = 1
            End If
          End If
          'Controle dos checks
          Dim blnAll As Boolean = True

          ' SaveIndex/LoadIndex keep the clicked row current, because the scan moves the cursor.
          ' Example: three rows, two with files both at 2 and one without a file, gives blnAll
          ' True and the checked image.
          glfAnexos.SaveIndex()
          glfAnexos.MoveFirst()

          Do While Not glfAnexos.EOF

            If (glfAnexos.FieldByName("NM_ARQUIVO").AsString <> "" And glfAnexos.FieldByName("ASSINALADO").AsInteger <> 2) Then
              blnAll = False
            End If
            glfAnexos.MoveNext()

          Loop

          glfAnexos.LoadIndex()

          If blnAll Then
            picSelectAllConsulta.Picture = picChecked.Picture
          Else
            picSelectAllConsulta.Picture = picunChecked.Picture
          End If

          'Refresh da Row atual
          trgConsulta.Refresh(0)

        ElseIf Col = 14 Then

          ' Toggles publication: 0 becomes 1, and any other value becomes 0.
          If glfAnexos.FieldByName("IN_PUBLICA_TB").AsInteger = 0 Then
            glfAnexos.FieldByName("IN_PUBLICA_TB").AsInteger = 1
          Else
            glfAnexos.FieldByName("IN_PUBLICA_TB").AsInteger = 0
          End If

          trgConsulta.Refresh(0)

        ElseIf Col = 15 Then

          ' The flag is set to 1 first so the PR validation sees it. On failure it is reverted to
          ' 0, any message is shown, and Exit Sub skips the grid refresh.
          If glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 0 Then

            glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 1

            If (glbPrefeitura.UF = enuUF.PR AndAlso
                Not funValidaFL_ENVIAR_TCE(strErro)) Then
              If (strErro <> String.Empty) Then supSMsgBox(strErro, 48)
              glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 0
              Exit Sub
            End If

            ' For SC the attachment type is checked against TCE requirements after flagging.
            If (glbPrefeitura.UF = enuUF.SC) Then
              Me.TemTipoAnexoTCE()
            End If

          Else
            glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 0
          End If

          trgConsulta.Refresh(0)

        End If

      End If

    Catch ex As Exception
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try

  End Sub

  ''' <summary>
  ''' The grid fetches each cell on demand, so Row must be a valid glfAnexos index. Columns without
  ''' a Case, such as 11 to 13, leave Value as the grid passed it.
  ''' </summary>
  Private Sub trgConsulta_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgConsulta.Fetch

    Try

      glfAnexos.Index = Row

      Select Case Col
        Case 1
          'Usa uma gif para ficar com frescura GIF
          Value = glfAnexos.FieldByName("ASSINALADO").AsInteger

        Case 2
          Value = glfAnexos.FieldByName("DS_FASE").AsString
        Case 3
          Value = glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger
        Case 4
          Value = glfAnexos.FieldByName("CD_FORNECEDOR").AsInteger
        Case 5
          ' Event 0 or negative shows as a blank cell instead of a number.
          Value = If(glfAnexos.FieldByName("FK_EVENTO").AsInteger > 0, glfAnexos.FieldByName("FK_EVENTO").AsInteger, "")
        Case 6
          Value = glfAnexos.FieldByName("DS_DOCUMENTO").AsString
        Case 7
          Value = glfAnexos.FieldByName("NM_ARQUIVO").AsString
        Case 8
          Value = glfAnexos.FieldByName("DT_ARQUIVO").AsDate
        Case 9
          Value = glfAnexos.FieldByName("NR_TAMANHO").AsInteger
        Case 10
          Value = glfAnexos.FieldByName("DT_INCLUSAO").AsDate
        Case 14
          Value = glfAnexos.FieldByName("IN_PUBLICA_TB").AsInteger
        Case 15
          Value = glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger
      End Select


    Catch ex As Exception
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try

  End Sub


  Private Sub trgConsulta_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgConsulta.FetchToolTip

    Try

      glfAnexos.Index = Row

      Select Case Col

        Case 3

          ' Builds the tooltip text from the type code and description. For PR, when a TCE phase
          ' exists, it also adds the phase and the TCE attachment type.
          Value = "Tipo de Anexo: " & glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsString & " - " & glfAnexos.FieldByName("DS_TIPO_DOCUMENTO").AsString
          If (glbPrefeitura.UF = enuUF.PR AndAlso
              glfAnexos.FieldByName("DS_FASE").AsString <> String.Empty) Then
            Value &= vbNewLine & "Fase TCE: " & glfAnexos.FieldByName("DS_FASE").AsString &
                      vbNewLine & "Tipo de Anexo TCE: " & glfAnexos.FieldByName("DS_TIPO_DOCUMENTO_TCE").AsString
          End If

        Case 7
          ' Without DT_GRAVACAO the row has not been written yet, so the tooltip shows the source
          ' file name instead of the stored name.
          If (glfAnexos.FieldByName("DT_GRAVACAO").AsString = "") Then
            Value = glfAnexos.FieldByName("NM_ARQUIVO_ORIGEM").AsString
          Else
            Value = glfAnexos.FieldByName("NM_ARQUIVO").AsString
          End If
          Value &= vbNewLine & "Data do Arquivo: " & glfAnexos.FieldByName("DT_ARQUIVO").AsDate &
                 vbNewLine & "Data de Inclusão: " & glfAnexos.FieldByName("DT_INCLUSAO").AsDate &
                 vbNewLine & "Tamanho (KB): " & glfAnexos.FieldByName("NR_TAMANHO").AsInteger
        Case 14
          Value = "Havendo integração com o GARMETIX TB, este anexo será disponibilizado no ambiente do processo para consulta pública."
      End Select

    Catch ex As Exception
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try

  End Sub

  ''' <summary>
  ''' Copies typed text into the current dataset row as each key is released. In column 3 the text
  ''' is converted to Integer, so non-numeric input raises an error, which the Catch reports.
  ''' </summary>
  Private Sub trgConsulta_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgConsulta.KeyUp

    Try

      glfAnexos.Index = trgConsulta.RowIndex

      If (trgConsulta.ColumnIndex = 3) Then
        glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger = Me.trgConsulta.Text
      ElseIf (trgConsulta.ColumnIndex = 6) Then
        glfAnexos.FieldByName("DS_DOCUMENTO").AsString = trgConsulta.Text
      End If

    Catch ex As Exception
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try

  End Sub

#End Region

End Class
