' Manages a process's file attachments: it opens an attachment in the application associated with
' its file type, saves or deletes the checked ones, lets every row be checked or unchecked at
' once, and warns before the form closes with unsaved work. All methods share one cursor-based
' recordset, glfAnexos, and compare it against the snapshot glfAnexosOLD. The mode in
' glfMetodoGravacao decides whether changes stay in memory (Container) or go to the database. The
' state in glbPrefeitura.UF adds extra checks and follow-up calls. Form_Load must run first,
' because it sets locDiretorioTEMP, which viewing and saving use for temporary files.
Imports VBLibrary
Imports SULibrary
Imports [AS].Comum
Imports VisualBasic6_Support

Partial Public Class frmAnexosLC
    Inherits SUControls.SUForm


    ''' <summary>
    ''' Opens the attachment on row parRow and does nothing if that row has no file name. A file not
    ''' yet saved is opened from its original path on disk, but only after checking that the file
    ''' still matches what was attached. A saved file is read from the database into a temporary
    ''' file and opened from there.
    ''' </summary>
    Private Sub ArquivoVisualiza(ByVal parRow As Short)

        Dim lcNomeArquivo As String
        Dim lcNomeArquivoOriginal As String
        Dim lcSBArquivo As String
        Dim lcDataGravacao As Date
        Dim lcLCtamanho As String
        Dim lcDSExtensao As String
        Dim lcSBArquivoZip As String
        Dim i As Short

        lcNomeArquivo = ""
        lcNomeArquivoOriginal = ""
        lcSBArquivo = ""
        lcLCtamanho = ""
        lcDSExtensao = ""
        lcSBArquivoZip = ""

        ' Setting Index moves the shared glfAnexos cursor. ArquivoVisualizaSelecionado passes the
        ' row it is on, so its loop carries on from the same place after this call.
        glfAnexos.Index = parRow

        If Not glfAnexos.FieldByName("NM_ARQUIVO").AsString = "" Then
            ' An empty DT_GRAVACAO marks a row that has been added but not yet written to the
            ' database. Form_QueryUnload uses the same test to find unsaved work.
            If glfAnexos.FieldByName("DT_GRAVACAO").AsString = "" Then
                lcNomeArquivoOriginal = glfAnexos.FieldByName("NM_ARQUIVO_ORIGEM").AsString
                ' Dir6 returns an empty string when the file no longer exists, so the user is told
                ' and nothing is opened.
                lcNomeArquivo = VB6Methods.Dir6(lcNomeArquivoOriginal, FileAttribute.Normal)
                If lcNomeArquivo = "" Then
                    supSMsgBox("Arquivo " & lcNomeArquivoOriginal & " não encontrado!", vbExclamation)
                    Exit Sub
                Else
                    lcDataGravacao = VB6Methods.FileDateTime6(lcNomeArquivoOriginal)
                    lcLCtamanho = FileLen(lcNomeArquivoOriginal)
                    ' The extension is the text after the last dot, found by scanning backward
                    ' from the end. For "C:\docs\ata.final.pdf" (21 characters) the scan stops at
                    ' the dot in position 18, and Mid from 19 gives "pdf". The InStr check means
                    ' the scan only runs when a dot exists.
                    If InStr(lcNomeArquivoOriginal, ".") > 0 Then
                        For i = VB6Methods.Len6(lcNomeArquivoOriginal) To 0 Step -1
                            If Mid(lcNomeArquivoOriginal, i, 1) = "." Then
                                Exit For
                            End If
                        Next
                        lcDSExtensao = Mid(lcNomeArquivoOriginal, i + 1)
                    Else
                        lcDSExtensao = ""
                    End If
                    ' The file on disk must still have the date, size and extension recorded when
                    ' it was attached. Any difference means its content may have changed, so it is
                    ' refused instead of opened.
                    If (glfAnexos.FieldByName("DT_ARQUIVO").AsDate <> CStr(lcDataGravacao)) Or (glfAnexos.FieldByName("NR_TAMANHO").AsInteger <> lcLCtamanho) Or (glfAnexos.FieldByName("DS_EXTENSAO").AsString <> lcDSExtensao) Then
                        supSMsgBox("O Arquivo " & lcNomeArquivoOriginal & " está divergente do anexado!", vbExclamation)
                        Exit Sub
                    End If
                End If
            Else
                ' The query joins DOCUMENTO_ANEXO to ARQUIVO to fetch the binary column for this
                ' row's PKID_Documento. The key is joined into the query text as an integer.
                lcSBArquivo = "  SELECT A.SB_ARQUIVO  "
                lcSBArquivo = lcSBArquivo & "  FROM ARQUIVO AS A "
                lcSBArquivo = lcSBArquivo & "  INNER JOIN DOCUMENTO_ANEXO AS D  "
                lcSBArquivo = lcSBArquivo & "  ON D.FK_ARQUIVO = A.PKID "
                lcSBArquivo = lcSBArquivo & " WHERE D.PKID = " & glfAnexos.FieldByName("PKID_Documento").AsInteger
                ' Compressed attachments go through a fixed zip file first. Any old copy is
                ' deleted, and the error is ignored when none exists. The entry named NM_ARQUIVO
                ' is then extracted into a uniquely named file.
                If glfAnexos.FieldByName("IN_COMPACTADO").AsInteger = True Then
                    On Error Resume Next
                    Kill(locDiretorioTEMP & "TEMPLC.zip")
                    On Error GoTo 0
                    lcSBArquivoZip = ArquivoBancoDadosLer(lcSBArquivo, "sb_Arquivo", locDiretorioTEMP & "TEMPLC.zip")

                    ' The unique name is "TEMPLC", then 14 timestamp digits, then a random number
                    ' from 1 to 32000 (Rnd is below 1, so Int(32000*Rnd)+1 stays in that range),
                    ' then a dot and the stored extension. With random value 123 and extension
                    ' pdf, the name ends in "123.pdf". The random part keeps files opened in the
                    ' same second from overwriting each other.
                    lcNomeArquivoOriginal = locDiretorioTEMP & "TEMPLC" & VB6Methods.Format6(Now, "mmddyyyyhhmmss", 0, 0) & CStr(Int((32000 * Rnd()) + 1)) & "." & CStr(glfAnexos.FieldByName("DS_EXTENSAO").AsString)
                    ArquivoDescompacta(lcSBArquivoZip, glfAnexos.FieldByName("NM_ARQUIVO").AsString, lcNomeArquivoOriginal)
                Else
                    ' Uncompressed content is written straight to the unique temporary name. The
                    ' value returned by ArquivoBancoDadosLer becomes the path that is opened.
                    lcNomeArquivoOriginal = ArquivoBancoDadosLer(lcSBArquivo, "sb_Arquivo", locDiretorioTEMP & "TEMPLC" & VB6Methods.Format6(Now, "mmddyyyyhhmmss", 0, 0) & CStr(Int((32000 * Rnd()) + 1)) & "." & CStr(glfAnexos.FieldByName("DS_EXTENSAO").AsString))
                End If
            End If
            ' The hourglass covers the call that launches the external application and is reset
            ' right after it returns.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            lcNomeArquivo = ChamaAplicativoAssociado(Me, lcNomeArquivoOriginal)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If
    End Sub

    ''' <summary>
    ''' Asks the shell to "open" the path with window style 1 and turns the numeric result into True
    ''' or False. Values below 31 show a generic installation error that includes the code. Exactly
    ''' 31 shows a "no associated application" message. Any higher value counts as success.
    ''' </summary>
    Private Function ChamaAplicativoAssociado(ByVal Frm As VB6Form, ByVal URL As Object, Optional ByVal WindowStyle As Object = 0) As Object
        Dim lcRetorno As Object
        Dim lcReturnValue As Short
        lcReturnValue = ShellExecuteForExplore(Frm.hWnd, "open", CStr(URL), 0, 0, 1)
        If lcReturnValue < 31 Then
            supSMsgBox(" O seu aplicativo está com problemas. Verifique se o seu aplicativo esta corretamente instalado!(Error " & CStr(lcReturnValue) & ")", vbExclamation)
            lcRetorno = False
        Else
            If lcReturnValue = 31 Then
                supSMsgBox("Não há nenhum aplicativo associado a este formato de arquivo!", vbExclamation)
                lcRetorno = False
            Else
                lcRetorno = True
            End If
        End If

        ChamaAplicativoAssociado = lcRetorno

    End Function
    ''' <summary>
    ''' Opens every checked row that has a file. The user must have at least one selection and must
    ''' confirm first. A value of 2 in ASSINALADO means checked, the same value the select-all
    ''' handlers write. Any error is translated from Err and shown instead of being passed on.
    ''' </summary>
    Private Sub ArquivoVisualizaSelecionado()
        Try

            If Not ExisteDocumentoSelecionado() Then
                supSMsgBox("Nenhum documento selecionado para visualização!", vbOKOnly + vbExclamation)
                Exit Sub
            End If

            If supFMsgBox("Confirma a visualização dos documentos selecionados?", vbQuestion + vbYesNo, 0) = vbNo Then Exit Sub
            ' The loop starts at the first row. ArquivoVisualiza positions the cursor on the row
            ' it is given, so MoveNext still advances correctly.
            Call glfAnexos.MoveFirst()
            With glfAnexos
                While .EOF = False
                    If ((.FieldByName("NM_ARQUIVO").AsString <> "") And (.FieldByName("ASSINALADO").AsInteger = 2)) Then
                        Call Me.ArquivoVisualiza(.Index)
                    End If
                    .MoveNext()
                End While

            End With
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Prepares the form. It sets the temporary folder used by viewing and saving, clears the saved
    ''' flag that callers in Container mode check, and lays out tabs, grid columns and buttons for
    ''' the current mode and state. The form is cleared last, after the layout is in place.
    ''' </summary>
    Private Sub Form_Load()
        Try
            supAtribuiPermissaoBotoes(Me)
            supTornaLabelTransparente(Me)


            locDiretorioTEMP = DiretorioTemp()
            Call supCentralizaForm(Me)
            glfSalvouAnexosComissao = False

            ' Container mode edits attachments in memory only: the first tab is hidden and column
            ' 6 is editable. Visualizacao also hides the first tab but disables adding. Every
            ' other mode shows a read-only grid on the first tab.
            If glfMetodoGravacao = enuMetodoGravacao.Container Then
                Me.tabPrincipal.TabVisible(0) = False
                Me.tabPrincipal.Tab = 1
                Me.trgConsulta.ColumnVisible(14) = False
                Me.trgConsulta.ColumnWidth(2) = 25
                Me.trgConsulta.ColumnEditable(6) = True
                Me.sbbButtonBar.ButtonEnabled("Adiciona") = True
                Me.sbbButtonBar.ButtonEnabled("Exclui") = True
                Me.trgConsulta.ColumnVisible(4) = False
                Me.trgConsulta.ColumnVisible(5) = False
            ElseIf glfMetodoGravacao = enuMetodoGravacao.Visualizacao Then
                Me.tabPrincipal.TabVisible(0) = False
                Me.tabPrincipal.Tab = 1
                Me.sbbButtonBar.ButtonEnabled("Adiciona") = False
            Else
                Me.trgConsulta.Editable = False
                Me.tabPrincipal.Tab = 0
                Me.sbbButtonBar.ButtonEnabled("Adiciona") = False
            End If
            ' Outside RS, the state-specific columns are hidden in both grids, including column 18
            ' and consulta column 15, and columns 11–13 are shown instead.
            If glbPrefeitura.UF <> enuUF.RS Then
                Me.trgDocumentos.ColumnVisible(4) = False
                Me.trgDocumentos.ColumnVisible(7) = False
                Me.trgDocumentos.ColumnVisible(5) = False
                Me.trgDocumentos.ColumnVisible(6) = False
                Me.trgDocumentos.ColumnVisible(18) = False 'Selo-CREA/CAU
                Me.trgDocumentos.ColumnVisible(11) = True
                Me.trgDocumentos.ColumnVisible(12) = True
                Me.trgDocumentos.ColumnVisible(13) = True
                Me.trgDocumentos.ColumnWidth(8) = 30

                Me.trgConsulta.ColumnVisible(4) = False
                Me.trgConsulta.ColumnVisible(5) = False
                Me.trgConsulta.ColumnVisible(15) = False
                Me.trgConsulta.ColumnWidth(6) = 40

            End If

            ' This must come after the non-RS block, which hides these columns. SC and MG turn
            ' them back on.
            If glbPrefeitura.UF = enuUF.SC Or glbPrefeitura.UF = enuUF.MG Then
                Me.trgDocumentos.ColumnVisible(18) = True 'Selo-CREA/CAU
                Me.trgConsulta.ColumnVisible(15) = True 'Selo-CREA/CAU
            End If

            ' Columns 19 and 20 appear only when digital document management is integrated. The
            ' same flag turns on the status check in ValidaDocumentoDigital.
            glfGestaoDocumentoDigital = New clsGestaoDocumentos().Integrado
            trgDocumentos.ColumnVisible(19) = glfGestaoDocumentoDigital
            trgDocumentos.ColumnVisible(20) = glfGestaoDocumentoDigital

            'Verifica se utiliza Processo Administrativo
            sbbButtonBar.ButtonVisible("Processo Administrativo") = clsDocumentoDigital.UtilizaProcessoAdm1Doc
            Limpa_Form()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether closing needs a prompt. Container mode closes with no checks. Otherwise, any
    ''' row with a file but no DT_GRAVACAO counts as unsaved, and the user may cancel the close.
    ''' With no unsaved files, each file row is compared with the snapshot to set ClosingMessage.
    ''' Each row overwrites that flag, so the value left is the one for the last file row.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Dim lcExisteRegDesalva As Boolean
        lcExisteRegDesalva = False

        If glfMetodoGravacao = enuMetodoGravacao.Container Then
            Me.sbbButtonBar.ButtonEnabled("Grava") = False
            Me.sbbButtonBar.ClosingMessage = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        With glfAnexos
            .MoveFirst()
            While .EOF = False
                If (.FieldByName("NM_ARQUIVO").AsString <> "") And (.FieldByName("DT_GRAVACAO").AsString = "") Then
                    lcExisteRegDesalva = True
                End If
                .MoveNext()
            End While


        End With


        If lcExisteRegDesalva Then
            ' Answering No sets Cancel and keeps the form open. Answering Yes disables Grava so no
            ' second save prompt appears.
            If supFMsgBox("Os arquivos adicionados não foram gravados." & Chr(13) & "Deseja realmente abandonar o formulário?", vbQuestion + vbYesNo, 0) = vbYes Then
                Me.sbbButtonBar.ButtonEnabled("Grava") = False
                Me.sbbButtonBar.ClosingMessage = False
            Else
                Me.sbbButtonBar.ClosingMessage = False
                Cancel = True
            End If
        Else
            Me.sbbButtonBar.ClosingMessage = True
            lcExisteRegDesalva = False
            With glfAnexos
                .MoveFirst()
                While .EOF = False
                    If (.FieldByName("NM_ARQUIVO").AsString <> "") Then
                        Call glfAnexosOLD.MoveFirst()
                        With glfAnexosOLD
                            While .EOF = False
                                ' The flag is reset for each snapshot row, so only a match stops
                                ' the inner loop with it set.
                                lcExisteRegDesalva = False
                                ' A snapshot row with the same name, extension, date and size but
                                ' a different description means only the description was edited.
                                ' That still counts as a change needing the closing message.
                                If (.FieldByName("NM_ARQUIVO").AsString = glfAnexos.FieldByName("NM_ARQUIVO").AsString) And _
                                                (.FieldByName("DS_EXTENSAO").AsString = glfAnexos.FieldByName("DS_EXTENSAO").AsString) And _
                                                (.FieldByName("DT_ARQUIVO").AsDate = glfAnexos.FieldByName("DT_ARQUIVO").AsDate) And _
                                                (.FieldByName("NR_TAMANHO").AsInteger = glfAnexos.FieldByName("NR_TAMANHO").AsInteger) And _
                                                (.FieldByName("DS_DOCUMENTO").AsString <> glfAnexos.FieldByName("DS_DOCUMENTO").AsString) Then
                                    lcExisteRegDesalva = True
                                    Exit While
                                End If
                                .MoveNext()
                            End While
                        End With
                        If lcExisteRegDesalva Then
                            Me.sbbButtonBar.ClosingMessage = True
                        Else
                            Me.sbbButtonBar.ClosingMessage = False
                        End If
                    End If
                    .MoveNext()
                End While


            End With

        End If

    End Sub


    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    ''' <summary>
    ''' Checks or unchecks every file row from the documents grid's header picture. Comparing the
    ''' picture's hash with the unchecked image shows the current state: unchecked becomes 2
    ''' (checked), anything else becomes 1. Rows without a file keep their value. An empty grid just
    ''' resets the header to unchecked.
    ''' </summary>
    Private Sub picSeleciona_Click() Handles picSeleciona.Click
        Dim liStatus As Short

        If trgDocumentos.Rows = 0 Then
            picSeleciona.Picture = picunChecked.Picture
            Exit Sub
        End If

        If picSeleciona.Picture.GetHashCode = picunChecked.Picture.GetHashCode Then
            liStatus = 2
            picSeleciona.Picture = picChecked.Picture
        Else
            liStatus = 1
            picSeleciona.Picture = picunChecked.Picture
        End If

        With glfAnexos
            .MoveFirst()
            While .EOF = False
                If (.FieldByName("NM_ARQUIVO").AsString <> "") Then
                    .FieldByName("ASSINALADO").AsInteger = liStatus
                End If
                .MoveNext()
            End While
        End With
        Me.trgDocumentos.Refresh(0)
        If Me.trgDocumentos.Enabled Then
            supVoltaCampo(trgDocumentos)
        End If

    End Sub
    ''' <summary>
    ''' Same toggle for the consulta grid. It writes to the same glfAnexos recordset, so both grids
    ''' share one selection.
    ''' </summary>
    Private Sub picSelectAllConsulta_Click() Handles picSelectAllConsulta.Click
        Dim liStatus As Short

        If trgConsulta.Rows = 0 Then
            picSelectAllConsulta.Picture = picunChecked.Picture
            Exit Sub
        End If

        If picSelectAllConsulta.Picture.GetHashCode = picunChecked.Picture.GetHashCode Then
            liStatus = 2
            picSelectAllConsulta.Picture = picChecked.Picture
        Else
            liStatus = 1
            picSelectAllConsulta.Picture = picunChecked.Picture
        End If

        With glfAnexos
            .MoveFirst()
            While .EOF = False
                If (.FieldByName("NM_ARQUIVO").AsString <> "") Then
                    .FieldByName("ASSINALADO").AsInteger = liStatus
                End If
                .MoveNext()
            End While
        End With
        Me.trgConsulta.Refresh(0)
        If Me.trgConsulta.Enabled Then
            supVoltaCampo(trgConsulta)
        End If
    End Sub

    ''' <summary>
    ''' Deletes the checked attachments. It checks in order: a selection exists, the digital
    ''' document status allows it, the user confirms, and the user is authorized. In Container mode,
    ''' rows are removed only from memory. Otherwise, state-specific data is gathered before the
    ''' database delete and used after it. The Finally block clears the form on every path,
    ''' including the early Exit Sub returns inside the Try.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Dim lcAnexoExistente As Boolean
        '#4386
        Dim lcContrato As clsContrato
        Dim lcLicitaconRemessaDao As clsLicitaconRemessaDAO

        '#9755
        Dim listFENRETEC_AlteraCancelaContrato As List(Of clsFENRETEC_AlteraCancelaViewModel.clsFENRETEC_AlteraCancelaContrato) = New List(Of clsFENRETEC_AlteraCancelaViewModel.clsFENRETEC_AlteraCancelaContrato)
        Dim listFENRETEC_AlteraCancelaTermoAditivo As List(Of clsFENRETEC_AlteraCancelaViewModel.clsFENRETEC_AlteraCancelaTermoAditivo) = New List(Of clsFENRETEC_AlteraCancelaViewModel.clsFENRETEC_AlteraCancelaTermoAditivo)

        lcContrato = New clsContrato

        Try

            lcAnexoExistente = False

            If Not ExisteDocumentoSelecionado() Then
                supSMsgBox("Nenhum documento selecionado para exclusão.", vbOKOnly + vbExclamation)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            'Documento Digital
            If Not ValidaDocumentoDigital() Then
                supSMsgBox(MGSDocumentoDigitalExclusao, vbOKOnly + vbExclamation)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If supFMsgBox("Confirma a exclusão dos documentos selecionados?", vbQuestion + vbYesNo, 0) = vbNo Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If


            If Not sbbButtonBar.Menu Is Nothing Then
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If

            If glfMetodoGravacao = enuMetodoGravacao.Container Then


                'Elimina apenas do recordset
                Call glfAnexos.MoveFirst()
                With glfAnexos
                    While .EOF = False
                        If (.FieldByName("ASSINALADO").AsInteger = 2) Then

                            ' MoveNext runs only when a row is kept, so the loop relies on Delete
                            ' moving the cursor forward itself. Advancing after a delete too would
                            ' skip the next row.
                            Call .Delete()

                        Else
                            Call .MoveNext()
                        End If
                    End While


                End With


                ' The grid's row count is reset from the recordset, and the saved flag tells the
                ' caller the in-memory attachments changed.
                Me.trgConsulta.Rows = glfAnexos.Count()
                Me.trgConsulta.Refresh(0)
                glfSalvouAnexosComissao = True

                Exit Sub
            End If

            Dim lcVerificarRetificacao As Boolean = False

            Select Case glbPrefeitura.UF

                ' For MG, this must run before ExcluiAnexos, while the snapshot still holds the
                ' deleted rows. A checked row already stored (PKID_Documento not zero) whose
                ' original was flagged for sending to the TCE sets lcVerificarRetificacao. A row
                ' missing from the snapshot throws an exception, which stops the deletion.
                Case enuUF.MG

                    'Varre os documentos anexos selecionados para verificar envio TCE
                    'Finalidade: Atualizar pendencia de retificações
                    glfAnexos.MoveFirst()

                    With glfAnexos


                        Do While glfAnexos.EOF = False

                            If .FieldByName("ASSINALADO").AsInteger = 2 AndAlso .FieldByName("PKID_Documento").AsInteger <> 0 Then


                                If Not glfAnexosOLD.Locate("PKID_Documento", .Fields("PKID_Documento").AsInteger) Then
                                    Throw New Exception("Anexo não localizado na memória original")
                                End If

                                If glfAnexosOLD.FieldByName("FL_ENVIAR_TCE").AsBoolean Then

                                    lcVerificarRetificacao = True

                                End If

                            End If

                            .MoveNext()

                        Loop

                    End With

                ' For SC, the lists are built in deletion mode (True) before the rows are removed.
                ' They are consumed by ValidaAlteracoesFENRETEC once the deletion is done.
                Case enuUF.SC

                    MontaListasValidaAlteracoesFENRETEC(True, lcAnexoExistente, listFENRETEC_AlteraCancelaContrato, listFENRETEC_AlteraCancelaTermoAditivo)

            End Select

            TrataBoolEx(modAnexos.ExcluiAnexos(glfAnexos, 0, 0))

            RoteiroAtualiza_Icone(_KeyRoteiro, "Processo", True, True, enuTipoRoteiro.Obra)

            Select Case glbPrefeitura.UF

                ' For RS, the phase and contract fields are read from whatever row glfAnexos is on
                ' after the deletion. In the execution or accountability phase, the submission is
                ' built from the contract loaded by InicializaContainer. In any other phase it is
                ' built from the clsProcesso fields. If loading fails, the method returns without
                ' updating the submission.
                Case enuUF.RS

                    If glfAnexos.FieldByName("CD_FASE").AsInteger = enuFasesProcesso.Execucao Or glfAnexos.FieldByName("CD_FASE").AsInteger = enuFasesProcesso.Prestacao_de_Conta Then

                        'Carrega o contrato do processo
                        If Not lcContrato.InicializaContainer(glfAnexos.FieldByName("ugContrato").AsShort, _
                                                              glfAnexos.FieldByName("dtAnoContrato").AsShort, _
                                                              glfAnexos.FieldByName("nrContrato").AsInteger) Then

                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub

                        End If

                        lcLicitaconRemessaDao = New clsLicitaconRemessaDAO(lcContrato.Processo, lcContrato)

                    Else

                        'Inclusão do Container no DAO
                        lcLicitaconRemessaDao = New clsLicitaconRemessaDAO(clsProcesso.PKID,
                                                                           clsProcesso.cdUnidadeGestora,
                                                                           clsProcesso.DtAnoProcesso,
                                                                           clsProcesso.NrProcesso,
                                                                           clsProcesso.nrModalidade)
                    End If

                    'Atualiza a remessa do processo: Constante 3 para atualizar o processo e Constante 10 para atualizar o item da remessa
                    If Not lcLicitaconRemessaDao.AtualizarRemessa(Me.Caption, _
                                                                  glbPrefeitura.sgUF, _
                                                                  3, _
                                                                  10, _
                                                                  glbCdUsuario, _
                                                                  glbnmUsuario, _
                                                                  "") Then

                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub

                    End If

                    'Exibe a mensagem de retorno ao usuário caso exista
                    lcLicitaconRemessaDao.ExibirMensagemUsuario(glbPrefeitura.sgUF)

                Case enuUF.MG

                    ' The retification check runs only when a deleted attachment had been marked
                    ' for sending to the TCE, which was found before the deletion.
                    If lcVerificarRetificacao Then

                        clsSrv_Sicom_Modulo_Edital.VerificaRetificacao(clsProcesso.PKID, enuEventoFuncionalidade.Exclusao, enuFuncionalidade.Anexos)

                    End If

                Case enuUF.SC

                    ValidaAlteracoesFENRETEC(lcAnexoExistente, listFENRETEC_AlteraCancelaContrato, listFENRETEC_AlteraCancelaTermoAditivo)


            End Select

        Catch ex As Exception

            ExibeException(Nothing) ' #4380

        Finally

            'Limpa o formulário
            supLimpaForm(Me)

        End Try

    End Sub

    ''' <summary>
    ''' Returns False when digital document management is integrated and the current row's STATUS is
    ''' one of four blocked states. Only the row under the cursor is checked, not each checked row.
    ''' When integration is off, it always returns True.
    ''' </summary>
    Private Function ValidaDocumentoDigital() As Boolean
        If glfGestaoDocumentoDigital Then 'Condição para Gestão de Documento Digital
            If (glfAnexos.FieldByName("STATUS").AsInteger = enuStatusDocumento.RascunhoAguardandoAnexacaoDeArquivo) Or
                (glfAnexos.FieldByName("STATUS").AsInteger = enuStatusDocumento.Reprovado) Or
                (glfAnexos.FieldByName("STATUS").AsInteger = enuStatusDocumento.CancelamentoReprovado) Or
                (glfAnexos.FieldByName("STATUS").AsInteger = enuStatusDocumento.CancelamentoAguardandoAprovacao) Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Saves the attachments. For RS, only when neither glfAnexoComissao nor glfAnexoContAditivo is
    ''' set, every row is validated first, and the first failure exits before anything is written.
    ''' BANCO and Visualizacao write inside a transaction. Other modes only set the saved flag and
    ''' unload the form. After a database save, state follow-ups run and the form is cleared and
    ''' reloaded.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim wgMsgAdvertencia As String = String.Empty

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Try
            '#8020 - Ao excluir não percorre as linhas por TAB
            If glbPrefeitura.UF = enuUF.RS And (glfAnexoComissao Is Nothing And glfAnexoContAditivo Is Nothing) Then

                glfAnexos.MoveFirst()

                ' For each row, it checks in order: a type is required when the row goes to the
                ' TCE, the type/proponent/event combination must not repeat, a proponent is
                ' required and must be registered for the process when the type needs one, and any
                ' linked event must exist for the process.
                While Not glfAnexos.EOF

                    If glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger = 0 And glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger <> 0 Then
                        supSMsgBox("Campo Tipo é Obrigatório", vbOKOnly + vbExclamation)
                        ' The hourglass set on entry is reset by hand before each early return,
                        ' because no Finally restores it.
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    Else

                        If modAnexos.funValidaEnvioTCE(glfAnexos, True) Then
                            supSMsgBox("Para efetuar a Prestação de Contas o TCE-RS não permite que um 'Documento Anexo' contenha uma mesma combinação de chave: " &
                                           vbNewLine & "(Tipo de Anexo/Proponente/Evento).", vbOKOnly + vbExclamation)
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                    End If

                    'Validar preenchimento do proponente
                    If funValidarProponente(glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger) Then
                        'Terá que informar proponente
                        If glfAnexos.FieldByName("CD_FORNECEDOR").AsInteger = 0 Then
                            supSMsgBox("Campo Proponente com conteúdo Obrigatório.", vbOKOnly + vbExclamation)
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        Else

                            'valida se o proponente está pré cadastrado
                            If Not clsProponenteService.ProponenteCadastradoParaProcesso(glfEntidade.FieldByName("dtAnoProcesso").AsInteger,
                                                                        glfEntidade.FieldByName("cdTipoProcesso").AsInteger,
                                                                        glfEntidade.FieldByName("nrProcesso").AsInteger,
                                                                        glfAnexos.FieldByName("CD_FORNECEDOR").AsInteger) Then

                                supSMsgBox("Proponente não cadastrado (" & glfAnexos.FieldByName("CD_FORNECEDOR").AsString & ").", vbOKOnly + vbExclamation)
                                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                Exit Sub
                            End If
                        End If
                    End If

                    'Macro #8540
                    'Validar Vinculo de Evento
                    If glfAnexos.FieldByName("FK_EVENTO").AsInteger <> 0 Then
                        If Not funValidaEvento(glfAnexos.FieldByName("dtAnoProcesso").AsInteger, glfAnexos.FieldByName("nrProcesso").AsInteger, glfAnexos.FieldByName("FK_EVENTO").AsInteger) Then
                            If glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger > 0 Then
                                supSMsgBox("Evento não encontrado para este Tipo de Anexo.", vbOKOnly + vbExclamation)
                            Else
                                supSMsgBox("Evento não encontrado.", vbOKOnly + vbExclamation)
                            End If
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                    End If

                    glfAnexos.MoveNext()
                End While

            End If

            If Not sbbButtonBar.Menu Is Nothing Then
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If

            ' The validation loop leaves the cursor at EOF, so MoveFirst is needed before
            ' GravaAnexos reads the rows. GravaAnexos fills wgMsgAdvertencia, which is shown later
            ' for RS only.
            If glfMetodoGravacao = enuMetodoGravacao.BANCO Or glfMetodoGravacao = enuMetodoGravacao.Visualizacao Then
                Call supBeginTrans()

                glfAnexos.MoveFirst()
                ' #4398
                GravaAnexos(glfAnexosOLD, glfAnexos, locDiretorioTEMP, Me.Caption, enuOrigemChamada.FiltroProcesso, enuFasesProcesso.Nenhuma, 0, wgMsgAdvertencia)

                Call supCommitTrans()
            Else
                ' In modes other than BANCO and Visualizacao, nothing is written here. The form
                ' closes with glfSalvouAnexosComissao set to True.
                glfSalvouAnexosComissao = True
                VB6Methods.Unload6(Me)
                Exit Sub
            End If

            sbbButtonBar.ButtonEnabled("Grava") = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supSMsgBox("Documentos anexados com sucesso.", vbOKOnly + vbInformation)

            RoteiroAtualiza_Icone(_KeyRoteiro, "Processo", True, True, enuTipoRoteiro.Obra)

            'Mensagem adicional caso TCE-RS
            If glbPrefeitura.UF = enuUF.RS And wgMsgAdvertencia <> String.Empty Then
                supSMsgBox(wgMsgAdvertencia, vbOKOnly + vbExclamation)
            End If

            ' State checks and reloading apply only to BANCO. Visualizacao stops after the success
            ' message.
            If glfMetodoGravacao = enuMetodoGravacao.BANCO Then

                Select Case glbPrefeitura.UF

                    Case enuUF.MG

                        VerificaAlteracaoTCEMG()

                    Case enuUF.SC

                        VerificaAlteracaoFENRETEC()

                End Select

                'Limpa o formulário
                Call Limpa_Form()

                ' After clearing, when the second tab is active and phases are loaded, the row
                ' selected in trgFases is read again so the form shows the saved data. The Count
                ' check keeps Index from being set on an empty recordset.
                If tabPrincipal.Tab = 1 Then
                    If glfEntidade.Count > 0 Then
                        glfEntidade.Index = trgFases.RowIndex
                        Call Leitura(0)

                    End If
                End If
            End If


        Catch ex As Exception

            ExibeException(Nothing)

        End Try
    End Sub

    '#9755
    Private Sub VerificaAlteracaoFENRETEC()

        ' Runs the same SC list-and-validate pair as deletion, but in save mode (False) and in one
        ' step, since no rows are removed between building the lists and checking them.
        Dim lcAnexoExistente As Boolean = False
        Dim listFENRETEC_AlteraCancelaContrato As List(Of clsFENRETEC_AlteraCancelaViewModel.clsFENRETEC_AlteraCancelaContrato) = New List(Of clsFENRETEC_AlteraCancelaViewModel.clsFENRETEC_AlteraCancelaContrato)
        Dim listFENRETEC_AlteraCancelaTermoAditivo As List(Of clsFENRETEC_AlteraCancelaViewModel.clsFENRETEC_AlteraCancelaTermoAditivo) = New List(Of clsFENRETEC_AlteraCancelaViewModel.clsFENRETEC_AlteraCancelaTermoAditivo)

        MontaListasValidaAlteracoesFENRETEC(False, lcAnexoExistente, listFENRETEC_AlteraCancelaContrato, listFENRETEC_AlteraCancelaTermoAditivo)
        ValidaAlteracoesFENRETEC(lcAnexoExistente, listFENRETEC_AlteraCancelaContrato, listFENRETEC_AlteraCancelaTermoAditivo)

    End Sub

End Class
