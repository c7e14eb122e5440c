' Handles the save button of the concurso form. It checks the form fields and the cargo list shown
' in trgCargo, then writes the CONC_Concurso row, its cargos and the TCE trigger data inside one
' database transaction. Control runs through permission and field checks, four row-by-row cargo
' validations, and the trigger factory's ValidarCampos and Critica; only after those does the
' transaction open. Form-level fields carry state between the steps: glfID_Concurso chooses INSERT
' when zero or UPDATE otherwise, and after an insert it receives the new identity before
' GravarCargos runs and before it is copied into locParametrosTCE. Any failed write rolls back,
' shows or handles the error, and leaves the form open.
Imports SUControls
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports GP.Dominio
Imports VBLibrary

Partial Public Class clrConcurso
    Inherits SUControlador

    Public Sub sbbButtonBar_Grava()

        ' Reused twice: first for the message from Consistedados, later for the level description
        ' from BuscaDescricaoNivel.
        Dim locResposta As String

        ' The permission check comes before anything else, so a form that may not be saved keeps
        ' its cargo list untouched.
        If supPermiteGravacao(Me.Form, False, True) = False Then
            Exit Sub
        End If

        ' Drops cargo entries whose CdCargo is zero or negative, such as a blank row left at the
        ' end of the grid. Without this, the duplicate and level checks below would compare
        ' against rows that were never filled in.
        concursoCargos.RemoveAll(Function(c) c.CdCargo <= 0)
        ' Sets the grid row count to the list size. The validation loops walk iGrid from 1 to
        ' trgCargo.Rows and read concursoCargos(iGrid - 1), so these two must match or the index
        ' goes out of range.
        trgCargo.Rows = concursoCargos.Count

        trgCargo.Refresh(0)

        ' A publication path over 250 characters is rejected before any other check, and focus
        ' returns to that field.
        If VB6Methods.Len6(txtCaminhoArquivoPublicacao.Text) > 250 Then
            supSMsgBox("Caminho do Arquivo de Publicação inválido. O nome completo do arquivo incluindo as pastas, deve ter no máximo 250 caracteres.", 48)
            supVoltaCampo(txtCaminhoArquivoPublicacao)
            Exit Sub
        End If

        ' Consistedados yields an empty string when the form is consistent; any other text is the
        ' message to show, and saving stops.
        locResposta = CStr(Consistedados())

        If locResposta <> "" Then
            supSMsgBox(locResposta, vbExclamation)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Else
            Dim iCargo As Int16
            Dim iGrid, iGrid2 As Int16
            Dim CodigoGrid, CodigoCargo As String

            ' iCargo is the 1-based position of the outer item, matching the grid's RowIndex, so a
            ' duplicate can be selected in the grid.
            iCargo = 1

            For Each item_cargo_grid In concursoCargos
                For iGrid = 1 To trgCargo.Rows
                    Dim item_cargo As ConcursoCargo = concursoCargos(iGrid - 1)
                    ' Applies only when the outer row's level is zero. Example: rows 1 and 3 both
                    ' hold cargo 10 with level 0, so the keys "10-0" match at iGrid 3 while iCargo
                    ' is 1. Row 1 is selected and saving stops. Rows with a non-zero level are
                    ' left to the next loop.
                    If Val(item_cargo_grid.CdNivelCargo) = 0 AndAlso _
                        (item_cargo_grid.CdCargo & "-" & item_cargo_grid.CdNivelCargo = item_cargo.CdCargo & "-" & item_cargo.CdNivelCargo And _
                         iGrid <> iCargo) Then
                        supSMsgBox("Cargo possui Nível zero está sendo duplicado.", vbInformation)
                        supVoltaCampo(trgCargo)
                        trgCargo.RowIndex = iCargo
                        trgCargo.ColumnIndex = 1
                        Exit Sub
                    End If
                Next iGrid
                iCargo = iCargo + 1
            Next

            ' Resets the outer position counter, because the first loop left it at Count + 1.
            iCargo = 1

            For Each item_cargo_grid In concursoCargos
                For iGrid = 1 To trgCargo.Rows
                    Dim item_cargo As ConcursoCargo = concursoCargos(iGrid - 1)
                    ' The key is cargo, level and function. Two rows may share cargo and level if
                    ' their functions differ, but an identical triple at two positions is a
                    ' duplicate.
                    CodigoGrid = item_cargo_grid.CdCargo & "-" & item_cargo_grid.CdNivelCargo & "-" & item_cargo_grid.Funcao
                    CodigoCargo = item_cargo.CdCargo & "-" & item_cargo.CdNivelCargo & "-" & item_cargo.Funcao
                    ' Example: row 2 is "10-1-3" and row 4 is "10-1-3". The outer pass at iCargo 2
                    ' matches at iGrid 4, so row 2 is selected.
                    If CodigoGrid = CodigoCargo And iGrid <> iCargo Then
                        supSMsgBox("Códigos estão duplicados.", vbInformation)
                        supVoltaCampo(trgCargo)
                        trgCargo.RowIndex = iCargo
                        trgCargo.ColumnIndex = 1
                        Exit Sub
                    End If
                Next iGrid
                iCargo = iCargo + 1
            Next

            '-------Verifica se existe nível cadastrado Job. 6048.

            For Each item_cargo As ConcursoCargo In concursoCargos

                ' Only levels that ValidaCargoNivel accepts need to be registered. For those, an
                ' empty description from BuscaDescricaoNivel means the cargo/level pair does not
                ' exist.
                If ValidaCargoNivel(CShort(item_cargo.CdNivelCargo)) Then
                    locResposta = ""
                    locResposta = BuscaDescricaoNivel(item_cargo.CdCargo, item_cargo.CdNivelCargo)
                    If locResposta = "" Then
                        supSMsgBox("Nível não cadastrado.", vbInformation)
                        TrocaTab(picTabs, 2)
                        supVoltaCampo(trgCargo)
                        ' IndexOf is 0-based, while the grid row is 1-based; the level is in
                        ' column 3 on tab 2.
                        trgCargo.RowIndex = concursoCargos.IndexOf(item_cargo) + 1
                        trgCargo.ColumnIndex = 3
                        Exit Sub
                    End If
                End If

            Next

            ' iGrid is reused here as the outer 1-based position, paired with iGrid2 for the inner
            ' one.
            iGrid = 1

            For Each item_cargo_grid In concursoCargos
                For iGrid2 = 1 To concursoCargos.Count
                    Dim item_cargo2 As ConcursoCargo = concursoCargos(iGrid2 - 1)
                    If Val(item_cargo_grid.CdCargo) = Val(item_cargo2.CdCargo) And _
                    iGrid <> iGrid2 Then
                        ' Once a cargo has a row with a function, every other row of that cargo
                        ' must have one too. Example: row 1 is cargo 10 with function 2, and row 2
                        ' is cargo 10 with function 0. The outer pass at row 1 finds row 2, so row
                        ' 2 (the one missing its function) is selected in column 5.
                        If Val(item_cargo_grid.Funcao) > 0 And Val(item_cargo2.Funcao) = 0 Then
                            supSMsgBox("Função Obrigatória para Cargo que já existe outra Função Vinculada.", vbExclamation)
                            TrocaTab(picTabs, 2)
                            supVoltaCampo(trgCargo)
                            trgCargo.RowIndex = iGrid2
                            trgCargo.ColumnIndex = 5
                            trgCargo.Refresh(0)
                            Exit Sub

                        End If
                    End If
                Next iGrid2
                iGrid = iGrid + 1
            Next

            ' Loads the form objects into the TCE trigger factory, which its ValidarCampos and
            ' Critica calls below use. If either returns False, the method ends without opening a
            ' transaction.
            InformarObjetosParaTrigger(Nothing)

            If locFactoryTriggerTCE.ValidarCampos() Then
                If locFactoryTriggerTCE.Critica(locParametrosTCE) Then
                    Try
                        ' Switches back to the first tab so the required-field checks below can
                        ' focus their controls.
                        TrocaTab(picTabs, 0)

                        ' An Exit Sub inside the Try still runs the Finally block, which resets
                        ' the mouse pointer. No transaction is open yet, so there is nothing to
                        ' roll back.
                        If supCampoPreenchido(mskcdTipoCargo) = False Then Exit Sub
                        ' Only list index 0 of cboTipo requires an external entity code.
                        If cboTipo.ListIndex = 0 Then
                            If supCampoPreenchido(mskcdEntidadeExterna) = False Then Exit Sub
                        End If

                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                        ' The authorization check comes after the hourglass is shown, so it resets
                        ' the pointer itself before leaving.
                        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If

                        ' From here on, every early exit calls supRollback so that partial writes
                        ' are undone.
                        supBeginTrans()

                        '***************************************************************
                        '*       Busca código do ID_MOV_ATO_LEGAL_TAB (tabela)         *
                        '***************************************************************
                        glfIdMovAtoLegalTab = BuscarIdMovAtoLegal(glfID_Concurso, "ID_MOV_ATO_LEGAL_TAB")

                        '***************************************************************
                        '*       Busca código do ID_MOV_ATO_LEGAL_PRORROGACAO          *
                        '***************************************************************
                        glfIdMovAtoLegalProrrogacao = BuscarIdMovAtoLegal(glfID_Concurso, "ID_MOV_ATO_LEGAL_PRORROGACAO")

                        '***************************************************************
                        '*       Busca código do ID_ARQUIVO                            *
                        '***************************************************************
                        glfID_Arquivo = BuscaID_Arquivo(glfID_Concurso)

                        ' A file record is created only when a publication path was typed and no
                        ' file ID is linked to this concurso yet. Its description combines the
                        ' selected type text and the formatted concurso number.
                        If Trim(txtCaminhoArquivoPublicacao.Text) <> "" And glfID_Arquivo = 0 Then
                            glfclsArquivo.CaminhoArquivo = txtCaminhoArquivoPublicacao.Text
                            glfclsArquivo.DS_ARQUIVO = cboTipo.List(cboTipo.ListIndex) & " " & mskConcurso.FormattedText
                            glfclsArquivo.ID = glfID_Arquivo
                            ' A failed Grava stops the save only when TemErro is set; otherwise
                            ' execution continues and takes whatever ID the file object holds.
                            If Not glfclsArquivo.Grava Then
                                If glfclsArquivo.TemErro Then
                                    supSMsgBox(glfclsArquivo.ObtemErro, vbExclamation)
                                    supRollback()
                                    Exit Sub
                                End If
                            End If
                            ' Holds the file ID that was just stored, so the INSERT or UPDATE
                            ' below links to it.
                            glfID_Arquivo = glfclsArquivo.ID
                        End If

                        ' A zero concurso ID means a new record. Dates become "#mm/dd/yyyy#"
                        ' literals or NULL when empty, numbers pass through
                        ' supConverteNumeroFormatoAmericano, quotes in text are doubled, and zero
                        ' IDs become NULL. The law text and path fields are always quoted, so an
                        ' empty box is stored as an empty string rather than NULL.
                        If glfID_Concurso = 0 Then
                            locSQL = String.Format( _
                        "INSERT INTO CONC_Concurso " & vbNewLine & _
                        "                            (" & vbNewLine & _
                        "                               cdTipoConcurso," & vbNewLine & _
                        "                               cdNroAno," & vbNewLine & _
                        "                               cdLeiDecreto," & vbNewLine & _
                        "                               dtPublicacao," & vbNewLine & _
                        "                               cdLocalPublicacao," & vbNewLine & _
                        "                               dsCaminhoDocumentoDigital," & vbNewLine & _
                        "                               dtHomologacao," & vbNewLine & _
                        "                               dtValidade," & vbNewLine & _
                        "                               dtProrrogacao," & vbNewLine & _
                        "                               qtDiasVigencia," & vbNewLine & _
                        "                               nrTipoDocumentoLegal," & vbNewLine & _
                        "                               nrTipoCargo," & vbNewLine & _
                        "                               ID_ENTIDADEEXTERNA," & vbNewLine & _
                        "                               dsCaminhoTextoLeiEspecial," & vbNewLine & _
                        "                               dsDescricaoTextoLeiEspecial," & vbNewLine & _
                        "                               dsCaminhoTextoLeiLDO," & vbNewLine & _
                        "                               dsDescricaoTextoLeiLDO," & vbNewLine & _
                        "                               dsCaminhoTextoLeiLOA," & vbNewLine & _
                        "                               dsDescricaoTextoLeiLOA," & vbNewLine & _
                        "                               dsCaminhoTextoLeiPPA," & vbNewLine & _
                        "                               dsDescricaoTextoLeiPPA," & vbNewLine & _
                        "                               ID_MOV_ATO_LEGAL_TAB," & vbNewLine & _
                        "                               ID_MOV_ATO_LEGAL_PRORROGACAO," & vbNewLine & _
                        "                               ID_ARQUIVO " & vbNewLine & _
                        "                            ) " & vbNewLine & _
                        "                        VALUES " & vbNewLine & _
                        "                            (" & vbNewLine & _
                        "                                {0}" & vbNewLine & _
                        "                               ,{1}" & vbNewLine & _
                        "                               ,{2}" & vbNewLine & _
                        "                               ,{3}" & vbNewLine & _
                        "                               ,{4}                         " & vbNewLine & _
                        "                               ,{5}" & vbNewLine & _
                        "                               ,{6}" & vbNewLine & _
                        "                               ,{7}" & vbNewLine & _
                        "                               ,{8}" & vbNewLine & _
                        "                               , {9}" & vbNewLine & _
                        "                               , {10}" & vbNewLine & _
                        "                               , {11}" & vbNewLine & _
                        "                               ,{12}" & vbNewLine & _
                        "                               , ""{13}""" & vbNewLine & _
                        "                               , ""{14}""" & vbNewLine & _
                        "                               , ""{15}""" & vbNewLine & _
                        "                               , ""{16}""" & vbNewLine & _
                        "                               , ""{17}""" & vbNewLine & _
                        "                               , ""{18}""" & vbNewLine & _
                        "                               , ""{19}""" & vbNewLine & _
                        "                               , ""{20}""" & vbNewLine & _
                        "                               ,{21}" & vbNewLine & _
                        "                               ,{22}" & vbNewLine & _
                        "                               ,{23}" & vbNewLine & _
                        "                            )", _
                        cboTipo.ListIndex, _
                        supConverteNumeroFormatoAmericano(Val(mskConcurso.Text)), _
                        supConverteNumeroFormatoAmericano(Val(mskLeiDecreto.Text)), _
                        If(mskDataPublicacao.Text = "", "NULL", String.Format("#{0}#", VB6Methods.Format6(mskDataPublicacao.Text, "mm/dd/yyyy", 0, 0))), _
                        supConverteNumeroFormatoAmericano(Val(mskLocalPublicacao.Text)), _
                        If(txtCaminhoArquivoPublicacao.Text = "", "NULL", String.Format("""{0}""", supDuplicaAspas(txtCaminhoArquivoPublicacao.Text))), _
                        If(mskDataHomologacao.Text = "", "NULL", String.Format("#{0}#", VB6Methods.Format6(mskDataHomologacao.Text, "mm/dd/yyyy", 0, 0))), _
                        If(mskDatavalidade.Text = "", "NULL", String.Format("#{0}#", VB6Methods.Format6(mskDatavalidade.Text, "mm/dd/yyyy", 0, 0))), _
                        If(mskDataProrrogacao.Text = "", "NULL", String.Format("#{0}#", VB6Methods.Format6(mskDataProrrogacao.Text, "mm/dd/yyyy", 0, 0))), _
                        supConverteNumeroFormatoAmericano(Val(mskQtDias.Text)), _
                        supConverteNumeroFormatoAmericano(Val(mskcdTipoDocumentoLegal.Text)), _
                        supConverteNumeroFormatoAmericano(Val(mskcdTipoCargo.Text)), _
                        If(mskcdEntidadeExterna.Text = "", "NULL", String.Format("""{0}""", BuscaIDEntidadeExterna(CInt(Val(mskcdEntidadeExterna.Text))))), _
                        supDuplicaAspas(txtCaminhoArquivoEspecial.Text), _
                        supDuplicaAspas(txtLeiEspecial.Text), _
                        supDuplicaAspas(txtCaminhoArquivoLDO.Text), _
                        supDuplicaAspas(txtLeiLDO.Text), _
                        supDuplicaAspas(txtCaminhoArquivoLOA.Text), _
                        supDuplicaAspas(txtLeiLOA.Text), _
                        supDuplicaAspas(txtCaminhoArquivoPPA.Text), _
                        supDuplicaAspas(txtLeiPPA.Text), _
                        If(glfIdMovAtoLegalTab = 0, "NULL", CObj(glfIdMovAtoLegalTab)), _
                        If(glfIdMovAtoLegalProrrogacao = 0, "NULL", CObj(glfIdMovAtoLegalProrrogacao)), _
                        If(glfID_Arquivo = 0, "NULL", CObj(glfID_Arquivo)))
                        Else
                            ' Same 24 values and formatting as the INSERT, followed by
                            ' glfID_Concurso as {24} in the WHERE clause, so only the loaded
                            ' concurso row changes.
                            locSQL = String.Format( _
                        vbNewLine & "UPDATE CONC_Concurso SET" & vbNewLine & _
                        "    cdTipoConcurso = {0}," & vbNewLine & _
                        "    cdNroAno = {1}," & vbNewLine & _
                        "    cdLeiDecreto = {2}," & vbNewLine & _
                        "    dtPublicacao = {3}," & vbNewLine & _
                        "    cdLocalPublicacao = {4}," & vbNewLine & _
                        "    dsCaminhoDocumentoDigital = {5}," & vbNewLine & _
                        "    dtHomologacao = {6}," & vbNewLine & _
                        "    dtValidade = {7}," & vbNewLine & _
                        "    dtProrrogacao = {8}," & vbNewLine & _
                        "    qtDiasVigencia = {9}," & vbNewLine & _
                        "    nrTipoDocumentoLegal = {10}," & vbNewLine & _
                        "    nrTipoCargo = {11}," & vbNewLine & _
                        "    ID_ENTIDADEEXTERNA = {12}," & vbNewLine & _
                        "    dsCaminhoTextoLeiEspecial = ""{13}""," & vbNewLine & _
                        "    dsDescricaoTextoLeiEspecial = ""{14}""," & vbNewLine & _
                        "    dsCaminhoTextoLeiLDO = ""{15}""," & vbNewLine & _
                        "    dsDescricaoTextoLeiLDO = ""{16}""," & vbNewLine & _
                        "    dsCaminhoTextoLeiLOA = ""{17}""," & vbNewLine & _
                        "    dsDescricaoTextoLeiLOA = ""{18}""," & vbNewLine & _
                        "    dsCaminhoTextoLeiPPA = ""{19}""," & vbNewLine & _
                        "    dsDescricaoTextoLeiPPA = ""{20}""," & vbNewLine & _
                        "    ID_MOV_ATO_LEGAL_TAB = {21}," & vbNewLine & _
                        "    ID_MOV_ATO_LEGAL_PRORROGACAO = {22}," & vbNewLine & _
                        "    ID_ARQUIVO = {23}" & vbNewLine & _
                        "WHERE ID = {24}", _
                        cboTipo.ListIndex, _
                        supConverteNumeroFormatoAmericano(Val(mskConcurso.Text)), _
                        supConverteNumeroFormatoAmericano(Val(mskLeiDecreto.Text)), _
                        If(mskDataPublicacao.Text = "", "NULL", String.Format("#{0}#", VB6Methods.Format6(mskDataPublicacao.Text, "mm/dd/yyyy", 0, 0))), _
                        supConverteNumeroFormatoAmericano(Val(mskLocalPublicacao.Text)), _
                        If(txtCaminhoArquivoPublicacao.Text = "", "NULL", String.Format("""{0}""", supDuplicaAspas(txtCaminhoArquivoPublicacao.Text))), _
                        If(mskDataHomologacao.Text = "", "NULL", String.Format("#{0}#", VB6Methods.Format6(mskDataHomologacao.Text, "mm/dd/yyyy", 0, 0))), _
                        If(mskDatavalidade.Text = "", "NULL", String.Format("#{0}#", VB6Methods.Format6(mskDatavalidade.Text, "mm/dd/yyyy", 0, 0))), _
                        If(mskDataProrrogacao.Text = "", "NULL", String.Format("#{0}#", VB6Methods.Format6(mskDataProrrogacao.Text, "mm/dd/yyyy", 0, 0))), _
                        supConverteNumeroFormatoAmericano(Val(mskQtDias.Text)), _
                        supConverteNumeroFormatoAmericano(Val(mskcdTipoDocumentoLegal.Text)), _
                        supConverteNumeroFormatoAmericano(Val(mskcdTipoCargo.Text)), _
                        If(mskcdEntidadeExterna.Text = "", "NULL", String.Format("""{0}""", BuscaIDEntidadeExterna(CInt(Val(mskcdEntidadeExterna.Text))))), _
                        supDuplicaAspas(txtCaminhoArquivoEspecial.Text), _
                        supDuplicaAspas(txtLeiEspecial.Text), _
                        supDuplicaAspas(txtCaminhoArquivoLDO.Text), _
                        supDuplicaAspas(txtLeiLDO.Text), _
                        supDuplicaAspas(txtCaminhoArquivoLOA.Text), _
                        supDuplicaAspas(txtLeiLOA.Text), _
                        supDuplicaAspas(txtCaminhoArquivoPPA.Text), _
                        supDuplicaAspas(txtLeiPPA.Text), _
                        If(glfIdMovAtoLegalTab = 0, "NULL", CObj(glfIdMovAtoLegalTab)), _
                        If(glfIdMovAtoLegalProrrogacao = 0, "NULL", CObj(glfIdMovAtoLegalProrrogacao)), _
                        If(glfID_Arquivo = 0, "NULL", CObj(glfID_Arquivo)), _
                        glfID_Concurso)

                        End If

                        ' Runs the statement in execution mode. A failure rolls back the file
                        ' record as well, if one was created above.
                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If

                        If glfID_Concurso = 0 Then

                            ' Read right after the insert and before GravarCargos, so @@IDENTITY
                            ' returns the new concurso row rather than an identity from a later
                            ' insert.
                            locSQL = "SELECT @@IDENTITY AS ID"

                            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If

                            ' If no row or a null ID comes back, glfID_Concurso stays 0.
                            If Not glbSnapShot.EOF Then
                                If Not IsNull(glbSnapShot("ID").Value) Then
                                    glfID_Concurso = CInt(glbSnapShot("ID").Value)
                                End If
                            End If

                        End If

                        ' Saves the cargos only after the concurso ID is known. It receives the
                        ' type index and the raw concurso text.
                        GravarCargos(cboTipo.ListIndex, mskConcurso.Text)

                        ' The trigger parameters get the final concurso ID and the ID in
                        ' glfID_ConcursoExclui before Gravar is called.
                        locParametrosTCE.FieldByName("ID_CONCURSO").Value = glfID_Concurso
                        locParametrosTCE.FieldByName("ID_CONCURSO_EXCLUI").Value = glfID_ConcursoExclui

                        ' A failure in the trigger write rolls back the concurso and cargo changes
                        ' made in this transaction.
                        If Not locFactoryTriggerTCE.Gravar(False, locParametrosTCE) Then
                            supRollback()
                            Exit Sub
                        End If

                        ' Commits only after the concurso row, the cargos and the trigger data
                        ' have all been written.
                        supCommitTrans()

                        ' The log entry is written after the commit and records the type index and
                        ' the formatted concurso number.
                        supLogAtualizacao(sbbButtonBar.Menu, _
                                          "INC Concurso:" & _
                                          cboTipo.ListIndex & _
                                          " - " & _
                                          mskConcurso.FormattedText)
                        ' Called only after a successful commit.
                        SaidaGravacao()

                    Catch ex As Exception
                        ' Any exception thrown after the transaction opens, or during the checks
                        ' before it, lands here: it rolls back and passes Err to supTrataErro.
                        supRollback()

                        supTrataErro(Err, Nothing)

                    Finally
                        ' Runs on every path out of the Try, including each Exit Sub, so the
                        ' pointer never stays as an hourglass.
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    End Try


                End If
            End If

        End If
    End Sub

End Class
